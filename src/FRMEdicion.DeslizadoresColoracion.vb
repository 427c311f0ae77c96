' Handles the coloring controls of the edit form: the initial-distance slider, the two rotation
' sliders, the mouse-up that commits a drag of the distance-coloring preview, the palette combo's
' owner drawing and the separate-colors toggle. The two distance sliders format their labels and
' restart TemporizadorColoracion, whose Tick runs DibujaColoracion once and stops, so redrawing
' waits until the value stops changing. Shared form state controls the side effects:
' TraspasandoEstado and Reseteando suppress them while settings are loaded or reset. When the user
' edits a setting, a checked CHKVerColoracionActual or CHKVerTrampaActual is set to Indeterminate.
' Enter on a slider calls BTNAplicarColoracion_Click only while that button is enabled.
Partial Friend Class FRMEdicion
    Inherits System.Windows.Forms.Form

#Region "Declaraciones"

#Region "Flags de movimiento via teclado"
#End Region

#Region "Flags de movimiento via raton y desplazamiento en coloracion"
#End Region

#Region "Flags de movimiento via raton"
#End Region

#Region "Otros flags"
#End Region

#Region "Coloracion"

#End Region
#End Region

#Region "Eventos"

    ''' <summary>
    ''' Ends a left-button drag or shortcut move on the preview. It first clears the movement state,
    ''' then may apply the accumulated displacement to the distance coloring. Callers may pass an
    ''' object whose ToString is "AccesoDirecto" to apply without clearing the click-movement state.
    ''' </summary>
    Private Sub PBVistaPreviaColoracion_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PBVistaPreviaColoracion.MouseUp
        Dim AlgoritmoSeleccionado As Enumeraciones.AlgoritmoColoracion

        If e.Button = Windows.Forms.MouseButtons.Left Then
            DesplazamientoPendiente = New Point(0, 0)
            TocadoBordeDerecho = False
            TocadoBordeIzquierdo = False
            TocadoBordeSuperior = False
            TocadoBordeInferior = False
            ' Puts the reference cursor position back at the centre of the screen bounds, e.g.
            ' (960, 540) on a 1920x1080 screen.
            PosicionCursor = New Point(CInt(My.Computer.Screen.Bounds.Width / 2), CInt(My.Computer.Screen.Bounds.Height / 2))
            AplicarDesplazamientoPendiente = False
            IncrementoIndiceAnguloReferencia = 0

            'Si la coloracion aplicada es de distancia y ha habido efecto de desplazamiento via raton sobre un selector de area
            'vuelvo a redibujar para actualizar los margenes
            AlgoritmoSeleccionado = DameColoracionConfigurada()

            'Selectores interceptados con shift para paleta
            If InterrumpirSelector Then
                InterrumpirSelector = False
                Exit Sub
            End If

            ' Applies the displacement only for the shortcut caller or when no click movement is
            ' active, and only if MBColoracion exists and some algorithm is configured.
            If ((sender.ToString = "AccesoDirecto") Or (MovimientoClick = False)) _
            AndAlso (IsNothing(MBColoracion) = False) AndAlso (AlgoritmoSeleccionado <> Enumeraciones.AlgoritmoColoracion.NINGUNO) Then
                If (AlgoritmoSeleccionado = Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMA) OrElse _
                   (AlgoritmoSeleccionado = Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMULA) Then
                    ' When both corners match, the selection is a single point and the margins are
                    ' left unchanged.
                    If Not ((X1C = X2C) And (Y1C = Y2C)) Then
                        ' The X margins move opposite to the centre, but the Y margins move with
                        ' it. For example, X=3 and Y=2 give centre X +3 and DXMinC/DXMaxC -3,
                        ' centre Y +2 and DYMinC/DYMaxC +2.
                        DistanciaCentroX += NuevoDesplazamientoXDeColoracion
                        DistanciaCentroY += NuevoDesplazamientoYDeColoracion
                        DXMinC -= NuevoDesplazamientoXDeColoracion
                        DXMaxC -= NuevoDesplazamientoXDeColoracion
                        DYMinC += NuevoDesplazamientoYDeColoracion
                        DYMaxC += NuevoDesplazamientoYDeColoracion

                        ' Margins are updated even when the distance view is not selected, but
                        ' they are redrawn only when RBDistancia is checked.
                        If RBDistancia.Checked Then
                            DibujaColoracion()
                        End If
                    End If
                End If
            End If

            ' For the shortcut caller, the displacement values are not zeroed, so another such
            ' call adds them again.
            If sender.ToString <> "AccesoDirecto" Then
                MovimientoClick = False
                TemporizadorMovimientoClick.Tag = ""
                TemporizadorMovimientoClick.Stop()
                ' Leaves the timer at 500 ms for the next click movement. Its Tag is emptied and
                ' it is stopped first.
                TemporizadorMovimientoClick.Interval = 500
                MovimientoArriba = False
                MovimientoAbajo = False
                MovimientoIzquierda = False
                MovimientoDerecha = False
                NuevoDesplazamientoXDeColoracion = 0
                NuevoDesplazamientoYDeColoracion = 0
            End If

        End If

    End Sub

    Private Sub HSBDistanciaInicial_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles HSBDistanciaInicial.KeyDown
        ' Uses the non-short-circuit And, so both sides are evaluated. The apply handler receives
        ' this slider as sender and the key arguments as e.
        If (e.KeyCode = Keys.Enter) And (BTNAplicarColoracion.Enabled = True) Then
            BTNAplicarColoracion_Click(sender, e)
        End If
    End Sub

    Private Sub HSBDistanciaInicial_MouseEnter(sender As Object, e As EventArgs) Handles HSBDistanciaInicial.MouseEnter
        ' Highlights LBLDecimal while the pointer is over the slider. MouseLeave restores the
        ' system control color.
        LBLDecimal.BackColor = ColorAzulOscuro
    End Sub

    Private Sub HSBDistanciaInicial_MouseLeave(sender As Object, e As EventArgs) Handles HSBDistanciaInicial.MouseLeave
        LBLDecimal.BackColor = SystemColors.Control
    End Sub

    Private Sub HSBDistanciaInicial_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HSBDistanciaInicial.ValueChanged
        Dim AlgoritmoSeleccionado As Enumeraciones.AlgoritmoColoracion

        ' While state is being transferred, the view checkbox keeps its state.
        If TraspasandoEstado = False Then
            If CHKVerColoracionActual.Checked = True Then CHKVerColoracionActual.CheckState = CheckState.Indeterminate
        End If

        AlgoritmoSeleccionado = DameColoracionConfigurada()
        ' The slider holds scaled integers. For example, Value 250 with PosicionadorColoracion 100
        ' gives DistanciaInicial 2.5.
        DistanciaInicial = HSBDistanciaInicial.Value / PosicionadorColoracion

        ' Compares the enum with zero: the label is filled only for algorithms whose value is
        ' above zero, and blanked otherwise.
        If AlgoritmoSeleccionado > 0 Then
            ' Shows whole values without decimals. 300/100 displays "3", while 250/100 goes
            ' through FormateaNumero with TBDecimal.Maximum as the decimal count.
            If (CInt(HSBDistanciaInicial.Value / PosicionadorColoracion) - (HSBDistanciaInicial.Value / PosicionadorColoracion) = 0) Then
                LBLValorDistanciaInicial.Text = CInt(HSBDistanciaInicial.Value / PosicionadorColoracion).ToString
            Else
                LBLValorDistanciaInicial.Text = FormateaNumero(HSBDistanciaInicial.Value / PosicionadorColoracion, CByte(TBDecimal.Maximum), False)
            End If
            ' Right-aligns the label against the slider's left edge, so its width must be updated
            ' before Left is set.
            LBLValorDistanciaInicial.Left = HSBDistanciaInicial.Left - LBLValorDistanciaInicial.Width
        Else
            LBLValorDistanciaInicial.Text = ""
        End If

        If Reseteando = False Then
            If TraspasandoEstado = False Then
                ' Stopping before starting restarts the interval, so a run of changes leads to a
                ' single redraw once the slider settles.
                TemporizadorColoracion.Stop()
                TemporizadorColoracion.Start()
            End If
        End If

    End Sub

    Private Sub HSBDistanciaRotacion_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles HSBDistanciaRotacion.KeyDown
        If (e.KeyCode = Keys.Enter) And (BTNAplicarColoracion.Enabled = True) Then
            BTNAplicarColoracion_Click(sender, e)
        End If
    End Sub

    Private Sub HSBDistanciaRotacion_ValueChanged(sender As Object, e As EventArgs) Handles HSBDistanciaRotacion.ValueChanged

        If TraspasandoEstado = False Then
            If CHKVerColoracionActual.Checked = True Then CHKVerColoracionActual.CheckState = CheckState.Indeterminate
        End If

        ' The stored rotation is the slider value negated and divided by 100. For example, Value
        ' 4550 gives -45.5, while the label shows "+45.50 º" style text for the positive slider
        ' value.
        DistanciaRotacion = (-HSBDistanciaRotacion.Value) / 100

        ' Maximum - (LargeChange - 1) is the highest value a user can reach on a scroll bar. That
        ' top value and Minimum get fixed ±360 labels, and zero gets "0 º".
        If (HSBDistanciaRotacion.Value > 0) And (HSBDistanciaRotacion.Value < HSBDistanciaRotacion.Maximum - (HSBDistanciaRotacion.LargeChange - 1)) Then
            ' Convert.ToString(100).Length - 1 is 3 - 1, so two decimal places are requested.
            LBLValorDistanciaRotacion.Text = "+" & FormateaNumero(HSBDistanciaRotacion.Value / 100, CByte(System.Convert.ToString(100).Length - 1), False) & " º"
        Else
            If (HSBDistanciaRotacion.Value < 0) And (HSBDistanciaRotacion.Value > HSBDistanciaRotacion.Minimum) Then
                ' The sign is written separately, so FormateaNumero receives the absolute value.
                LBLValorDistanciaRotacion.Text = "-" & FormateaNumero(System.Math.Abs(HSBDistanciaRotacion.Value / 100), CByte(System.Convert.ToString(100).Length - 1), False) & " º"
            Else
                If HSBDistanciaRotacion.Value = HSBDistanciaRotacion.Maximum - (HSBDistanciaRotacion.LargeChange - 1) Then
                    LBLValorDistanciaRotacion.Text = "+360 º"
                Else
                    If HSBDistanciaRotacion.Value = HSBDistanciaRotacion.Minimum Then
                        LBLValorDistanciaRotacion.Text = "-360 º"
                    Else
                        LBLValorDistanciaRotacion.Text = "0 º"
                    End If
                End If
            End If
        End If
        LBLValorDistanciaRotacion.Left = HSBDistanciaRotacion.Left - LBLValorDistanciaRotacion.Width

        If Reseteando = False Then
            If TraspasandoEstado = False Then
                TemporizadorColoracion.Stop()
                TemporizadorColoracion.Start()
            End If
        End If

    End Sub

    Private Sub HSBEscapeRotacion_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles HSBEscapeRotacion.KeyDown

        If (e.KeyCode = Keys.Enter) And (BTNAplicarColoracion.Enabled = True) Then
            BTNAplicarColoracion_Click(sender, e)
        End If

    End Sub

    ''' <summary>
    ''' Same labelling rules as the distance rotation slider. This handler stores no value and does
    ''' not restart the coloring timer.
    ''' </summary>
    Private Sub HSBEscapeRotacion_ValueChanged(sender As Object, e As EventArgs) Handles HSBEscapeRotacion.ValueChanged

        If TraspasandoEstado = False Then
            If CHKVerColoracionActual.Checked = True Then CHKVerColoracionActual.CheckState = CheckState.Indeterminate
        End If

        If (HSBEscapeRotacion.Value > 0) And (HSBEscapeRotacion.Value < HSBEscapeRotacion.Maximum - (HSBEscapeRotacion.LargeChange - 1)) Then
            LBLValorEscapeRotacion.Text = "+" & FormateaNumero(HSBEscapeRotacion.Value / 100, CByte(System.Convert.ToString(100).Length - 1), False) & " º"
        Else
            If (HSBEscapeRotacion.Value < 0) And (HSBEscapeRotacion.Value > HSBEscapeRotacion.Minimum) Then
                LBLValorEscapeRotacion.Text = "-" & FormateaNumero(System.Math.Abs(HSBEscapeRotacion.Value / 100), CByte(System.Convert.ToString(100).Length - 1), False) & " º"
            Else
                If HSBEscapeRotacion.Value = HSBEscapeRotacion.Maximum - (HSBEscapeRotacion.LargeChange - 1) Then
                    LBLValorEscapeRotacion.Text = "+360 º"
                Else
                    If HSBEscapeRotacion.Value = HSBEscapeRotacion.Minimum Then
                        LBLValorEscapeRotacion.Text = "-360 º"
                    Else
                        LBLValorEscapeRotacion.Text = "0 º"
                    End If
                End If
            End If
        End If
        LBLValorEscapeRotacion.Left = HSBEscapeRotacion.Left - LBLValorEscapeRotacion.Width

    End Sub

    Private Sub TemporizadorColoracion_Tick(sender As Object, e As EventArgs) Handles TemporizadorColoracion.Tick
        ' Draws first and then stops, so each Start of the timer gives exactly one redraw.
        DibujaColoracion()
        TemporizadorColoracion.Stop()
    End Sub

    ''' <summary>
    ''' Clears CHKDecimal if it is checked, gives TBDecimal the focus and moves the mouse pointer
    ''' onto the slider.
    ''' </summary>
    Private Sub EnviaFocoAControlDecimal()
        If CHKDecimal.Checked Then
            CHKDecimal.Checked = False
        End If
        TBDecimal.Focus()
        ' Adds the GBDecimal offset to the TBDecimal location to get form client coordinates. The
        ' point is 12 pixels above the slider's middle, and PointToScreen converts it for
        ' Cursor.Position.
        Cursor.Position = PointToScreen(New Point(CInt(TBDecimal.Location.X + GBDecimal.Location.X + TBDecimal.Width / 2), _
                                                  CInt(TBDecimal.Location.Y + GBDecimal.Location.Y + TBDecimal.Height / 2 - 12)))
    End Sub

    ''' <summary>
    ''' The five decimal-label handlers below all share EnviaFocoAControlDecimal.
    ''' </summary>
    Private Sub LBLDesplazamientoColoracionDec_Click(sender As Object, e As EventArgs) Handles LBLDesplazamientoColoracionDec.Click
        EnviaFocoAControlDecimal()
    End Sub

    Private Sub LBLDesplazamientoTrampaDec_Click(sender As Object, e As EventArgs) Handles LBLDesplazamientoTrampaDec.Click
        EnviaFocoAControlDecimal()
    End Sub

    Private Sub LBLDistanciaDesplazamientoDec_Click(sender As Object, e As EventArgs) Handles LBLDistanciaDesplazamientoDec.Click
        EnviaFocoAControlDecimal()
    End Sub

    Private Sub LBLTamañoTrampaDec_Click(sender As Object, e As EventArgs) Handles LBLTamañoTrampaDec.Click
        EnviaFocoAControlDecimal()
    End Sub

    Private Sub LBLRotacionDec_Click(sender As Object, e As EventArgs) Handles LBLRotacionDec.Click
        EnviaFocoAControlDecimal()
    End Sub

    Private Sub ConfiguraCHKSepararColores()
        ' The button is usable only with multiple coloring checked, an enabled palette combo with
        ' a selection, and HSBDivisorTrampa at -1.
        CHKSepararColores.Enabled = (CHKMultiple.Checked) AndAlso (CBPaletas.Enabled) AndAlso (CBPaletas.SelectedIndex > -1) AndAlso (HSBDivisorTrampa.Value = -1)
        ' Unchecks the button if it has just been disabled. A checked state is kept only while the
        ' button stays enabled.
        CHKSepararColores.Checked = (CHKSepararColores.Checked) AndAlso (CHKSepararColores.Enabled)
        ' Called directly because CheckStateChanged fires only on an actual change. This refreshes
        ' the image, tooltip and smoothing checkbox even when the checked state did not change.
        CHKSepararColores_CheckStateChanged(Nothing, Nothing)
    End Sub

    Private Sub CHKSepararColores_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKSepararColores.CheckStateChanged

        ' The enabled branch marks the trap view checkbox Indeterminate when it is checked. It
        ' then sets the tooltip, image and smoothing checkbox for the checked or unchecked state.
        If CHKSepararColores.Enabled = True Then

            If TraspasandoEstado = False Then
                If CHKVerTrampaActual.Checked = True Then CHKVerTrampaActual.CheckState = CheckState.Indeterminate
            End If

            CHKSepararColores.FlatAppearance.BorderSize = 0

            ' CheckBox.Checked is also True when CheckState is Indeterminate, so that state takes
            ' this branch.
            If CHKSepararColores.Checked = True Then
                TTSepararColores.SetToolTip(Me.CHKSepararColores, Recursos.GetString("FRMEdicion_UnirColores", CIRecursos))
                ' Tag records the image currently shown ("S", "C" or "N"), so the image is
                ' replaced only when the state changes. If Tag is Nothing, no image is set.
                If Not IsNothing(CHKSepararColores.Tag) Then
                    If (CHKSepararColores.Tag.ToString <> "S") Then
                        CHKSepararColores.BackgroundImage = My.Resources.ColoresSeparados
                        CHKSepararColores.Tag = "S"
                    End If
                End If
                ' Separating colors excludes smoothing, so the smoothing checkbox is disabled and
                ' unchecked. It is enabled again only on the unchecked branch.
                CHKSuavizadoTrampa.Enabled = False
                CHKSuavizadoTrampa.Checked = False
            Else
                If CHKSepararColores.Checked = False Then
                    TTSepararColores.SetToolTip(Me.CHKSepararColores, Recursos.GetString("FRMEdicion_SepararColores", CIRecursos))
                    If Not IsNothing(CHKSepararColores.Tag) Then
                        If CHKSepararColores.Tag.ToString <> "C" Then
                            CHKSepararColores.BackgroundImage = My.Resources.ColoresContinuos
                            CHKSepararColores.Tag = "C"
                        End If
                    End If
                    CHKSuavizadoTrampa.Enabled = True
                End If
            End If
        Else
            CHKSepararColores.FlatAppearance.BorderSize = 1
            CHKSepararColores.BackgroundImage = Nothing
            ' Setting Tag to "N" makes sure that the next enabled pass loads the proper image.
            CHKSepararColores.Tag = "N"
        End If
    End Sub

    ''' <summary>
    ''' Owner-draws each palette entry as a 12x12 thumbnail followed by its name. The thumbnail list
    ''' in FRMArchivo is chosen by the palette type selected in CBTipoPaletaTrampa.
    ''' </summary>
    Private Sub CBPaletas_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles CBPaletas.DrawItem
        Const LADO_MINIATURA As Byte = 12
        Const MARGEN_IMAGEN As Byte = 2
        e.DrawBackground()
        ' Pinto un rectangulo blanco un punto mas grande que miniatura + margen para tapar horrores
        If e.Index >= 0 Then
            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            ' The white block covers the thumbnail column plus its margin and one extra pixel on
            ' each side.
            e.Graphics.FillRectangle(Brushes.White, New Rectangle(e.Bounds.Left - 1, e.Bounds.Top - 1, LADO_MINIATURA + MARGEN_IMAGEN + 1, CBPaletas.ItemHeight + 1))
            Select Case CBTipoPaletaTrampa.SelectedIndex
                Case Enumeraciones.TipoPaleta.INTEGRADA
                    ' An index past the selected list's image count draws nothing more than the
                    ' background and the white block.
                    If e.Index < FRMArchivo.ILMiniaturasPaletasIntegradas.Images.Count Then
                        ' The thumbnail is scaled into a new 12x12 bitmap, and the text is the
                        ' image list key at the same index. Using disposes the bitmap and brush
                        ' after each draw.
                        Using imagen As Bitmap = New Bitmap(FRMArchivo.ILMiniaturasPaletasIntegradas.Images(e.Index), New Size(LADO_MINIATURA, LADO_MINIATURA)), pincel As New SolidBrush(e.ForeColor)
                            e.Graphics.DrawImage(imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                            e.Graphics.DrawString(FRMArchivo.ILMiniaturasPaletasIntegradas.Images.Keys(e.Index), e.Font, pincel, e.Bounds.Left + LADO_MINIATURA + MARGEN_IMAGEN, e.Bounds.Top)
                        End Using
                    End If
                Case Enumeraciones.TipoPaleta.EXTERNA
                    If e.Index < FRMArchivo.ILMiniaturasPaletasExternas.Images.Count Then
                        Using imagen As Bitmap = New Bitmap(FRMArchivo.ILMiniaturasPaletasExternas.Images(e.Index), New Size(LADO_MINIATURA, LADO_MINIATURA)), pincel As New SolidBrush(e.ForeColor)
                            e.Graphics.DrawImage(imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                            e.Graphics.DrawString(FRMArchivo.ILMiniaturasPaletasExternas.Images.Keys(e.Index), e.Font, pincel, e.Bounds.Left + LADO_MINIATURA + MARGEN_IMAGEN, e.Bounds.Top)
                        End Using
                    End If
                Case Enumeraciones.TipoPaleta.PERSONALIZADA
                    If e.Index < FRMArchivo.ILMiniaturasPaletasPersonalizadas.Images.Count Then
                        Using imagen As Bitmap = New Bitmap(FRMArchivo.ILMiniaturasPaletasPersonalizadas.Images(e.Index), New Size(LADO_MINIATURA, LADO_MINIATURA)), pincel As New SolidBrush(e.ForeColor)
                            e.Graphics.DrawImage(imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                            e.Graphics.DrawString(FRMArchivo.ILMiniaturasPaletasPersonalizadas.Images.Keys(e.Index), e.Font, pincel, e.Bounds.Left + LADO_MINIATURA + MARGEN_IMAGEN, e.Bounds.Top)
                        End Using
                    End If
            End Select
            ' Ajusto ancho combo
            Dim ScrollWidth As Integer = If((CBPaletas.Items.Count > CBPaletas.MaxDropDownItems), SystemInformation.VerticalScrollBarWidth, 0)
            ' Starts from the combo's own width, so the drop-down is never narrower than the
            ' combo.
            Dim newWidth As Integer = CBPaletas.Width
            ' Every item must be a String for this loop. The width is recomputed on each item
            ' draw.
            For Each aString As String In CBPaletas.Items
                ' For example, a name measuring 150 pixels with a 17-pixel scroll bar needs 150 +
                ' 17 + 12 + 2 = 181 pixels.
                newWidth = Math.Max(CInt(e.Graphics.MeasureString(aString, e.Font).Width) + ScrollWidth + LADO_MINIATURA + MARGEN_IMAGEN, newWidth)
            Next
            CBPaletas.DropDownWidth = newWidth
        End If

    End Sub

#End Region

End Class
