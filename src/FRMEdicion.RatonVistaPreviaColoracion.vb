' Handles the mouse on the coloring preview picture box. Hovering highlights the edge zone under
' the cursor, and pressing in a zone starts stepped movement through AplicaMovimientoClick and
' TemporizadorMovimientoClick. Pressing inside the preview starts a drag: in the distance modes
' the drag moves a centre point that stays within -2..2 on each axis, and in the angle modes it
' steps AnguloReferencia through Divisores360. MouseDown and MouseMove share the anchors X1C/Y1C
' and X2C/Y2C, the Tocado* edge flags and MovimientoClick. When the cursor reaches the screen
' edge, MouseMove moves it and calls MouseDown with "AccesoDirecto" to re-anchor the drag. All
' overlays are drawn on MBColoracionCopia, so MBColoracion keeps the plain preview.
Imports System.Drawing.Drawing2D
Imports System.Numerics

Partial Friend Class FRMEdicion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on a real press and is also called from MouseMove with the string "AccesoDirecto" as
    ''' sender after the cursor has been moved.
    ''' </summary>
    Private Sub PBVistaPreviaColoracion_MouseDown(sender As Object, e As MouseEventArgs) Handles PBVistaPreviaColoracion.MouseDown
        Dim AlgoritmoColoracion As Enumeraciones.AlgoritmoColoracion

        ' The configured algorithm decides whether the distance branch or the angle branch runs. A
        ' press under NINGUNO, a non-left press, or a press before MBColoracion exists does
        ' nothing.
        AlgoritmoColoracion = DameColoracionConfigurada()
        If e.Button = MouseButtons.Left AndAlso Not IsNothing(MBColoracion) AndAlso AlgoritmoColoracion <> Enumeraciones.AlgoritmoColoracion.NINGUNO Then
            If AlgoritmoColoracion = Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMA OrElse AlgoritmoColoracion = Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMULA Then
                ' After a wrap the cursor sits at a screen edge or at the screen centre, which may
                ' be outside RectanguloInterior. The "AccesoDirecto" sender therefore skips the
                ' rectangle test so the drag can re-anchor there.
                If sender.ToString = "AccesoDirecto" OrElse RectanguloInterior.Contains(PBVistaPreviaColoracion.PointToClient(Cursor.Position)) Then
                    InterrumpirSelector = False
                    ' Both anchor pairs are set to the press point, so the next MouseMove measures
                    ' its offset from zero. Any distance dragged before a wrap has already been
                    ' saved in DesplazamientoPendiente.
                    RenuevaCopiaColoracion()
                    X1C = e.X
                    Y1C = e.Y
                    X2C = e.X
                    Y2C = e.Y
                Else
                    ' A press outside the interior counts as an edge-zone click. Two direction
                    ' flags together mean a corner. If no zone contains the cursor, no direction
                    ' is set, but AplicaMovimientoClick still runs.
                    MovimientoClick = True
                    If RectanguloSueriorIzquierdo.Contains(PBVistaPreviaColoracion.PointToClient(Cursor.Position)) Then
                        MovimientoArriba = True
                        MovimientoIzquierda = True
                    ElseIf RectanguloSuerior.Contains(PBVistaPreviaColoracion.PointToClient(Cursor.Position)) Then
                        MovimientoArriba = True
                    ElseIf RectanguloSueriorDerecho.Contains(PBVistaPreviaColoracion.PointToClient(Cursor.Position)) Then
                        MovimientoArriba = True
                        MovimientoDerecha = True
                    ElseIf RectanguloDerecho.Contains(PBVistaPreviaColoracion.PointToClient(Cursor.Position)) Then
                        MovimientoDerecha = True
                    ElseIf RectanguloInferiorDerecho.Contains(PBVistaPreviaColoracion.PointToClient(Cursor.Position)) Then
                        MovimientoAbajo = True
                        MovimientoDerecha = True
                    ElseIf RectanguloInferior.Contains(PBVistaPreviaColoracion.PointToClient(Cursor.Position)) Then
                        MovimientoAbajo = True
                    ElseIf RectanguloInferiorIzquierdo.Contains(PBVistaPreviaColoracion.PointToClient(Cursor.Position)) Then
                        MovimientoAbajo = True
                        MovimientoIzquierda = True
                    ElseIf RectanguloIzquierdo.Contains(PBVistaPreviaColoracion.PointToClient(Cursor.Position)) Then
                        MovimientoIzquierda = True
                    End If
                    ' The move is applied once at once. The timer starts only if it is not already
                    ' running, so a second press does not restart it, and its Tag names the mode
                    ' it serves.
                    AplicaMovimientoClick("COLORACION_DISTANCIA")
                    If Not TemporizadorMovimientoClick.Enabled Then
                        TemporizadorMovimientoClick.Tag = "COLORACION_DISTANCIA"
                        TemporizadorMovimientoClick.Start()
                    End If
                End If
            ElseIf AlgoritmoColoracion = Enumeraciones.AlgoritmoColoracion.ANGULOESCAPE OrElse AlgoritmoColoracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE Then
                If sender.ToString = "AccesoDirecto" OrElse RectanguloInteriorExtendido.Contains(PBVistaPreviaColoracion.PointToClient(Cursor.Position)) Then
                    InterrumpirSelector = False
                    RenuevaCopiaColoracion()
                    X1C = e.X
                    Y1C = e.Y
                    X2C = e.X
                    Y2C = e.Y
                    ' Array.IndexOf gives -1 when AnguloReferencia is not an element of
                    ' Divisores360. Later angle steps are counted from this index.
                    IndiceAnguloReferencia = Array.IndexOf(Divisores360, AnguloReferencia)
                Else
                    MovimientoClick = True
                    ' The angle modes have only left and right zones, because the angle moves
                    ' along one axis.
                    If RectanguloDerechoExtendido.Contains(PBVistaPreviaColoracion.PointToClient(Cursor.Position)) Then
                        MovimientoDerecha = True
                    ElseIf RectanguloIzquierdoExtendido.Contains(PBVistaPreviaColoracion.PointToClient(Cursor.Position)) Then
                        MovimientoIzquierda = True
                    End If
                    AplicaMovimientoClick("COLORACION_ANGULO")
                    If Not TemporizadorMovimientoClick.Enabled Then
                        TemporizadorMovimientoClick.Tag = "COLORACION_ANGULO"
                        TemporizadorMovimientoClick.Start()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows hover feedback when no button is held, and drives the drag when the left button is
    ''' held.
    ''' </summary>
    Private Sub PBVistaPreviaColoracion_MouseMove(sender As Object, e As MouseEventArgs) Handles PBVistaPreviaColoracion.MouseMove
        Dim GradosX As Double
        Dim GradosY As Double
        Dim AlgoritmoColoracion As Enumeraciones.AlgoritmoColoracion

        ' The hover path picks its mode from RBDistancia and RBAngulo instead of
        ' DameColoracionConfigurada, and it always ends at Exit Sub.
        If e.Button = MouseButtons.None Then
            If RBDistancia.Checked = True Then
                If IsNothing(MBColoracion) Then
                    ' The bitmap is created at the client size if it is missing, so a copy can be
                    ' made. MouseDown only reacts once MBColoracion exists.
                    MBColoracion = New Bitmap(PBVistaPreviaColoracion.ClientSize.Width, PBVistaPreviaColoracion.ClientSize.Height, Imaging.PixelFormat.Format32bppArgb)
                End If
                ' The copy is rebuilt from MBColoracion on every hover move. Only the zone now
                ' under the cursor appears highlighted, and earlier highlights are dropped.
                RenuevaCopiaColoracion()
                GraficosMBColoracionCopia.SmoothingMode = SmoothingMode.HighQuality
                If RectanguloSueriorIzquierdo.Contains(PBVistaPreviaColoracion.PointToClient(Cursor.Position)) Then
                    PBVistaPreviaColoracion.Cursor = Cursors.PanNW
                    ' The alpha of 96 lets the preview show through the fill, and the dashed
                    ' outline marks the zone. The tooltip is hidden so it does not cover the zone.
                    GraficosMBColoracionCopia.FillRectangle(New SolidBrush(Color.FromArgb(96, ColorAzulMuyOscuro.R, ColorAzulMuyOscuro.G, ColorAzulMuyOscuro.B)), RectanguloSueriorIzquierdo)
                    GraficosMBColoracionCopia.DrawRectangle(LapizAzulDiscontinuoPersonalizado, RectanguloSueriorIzquierdo)
                    PBVistaPreviaColoracion.Image = MBColoracionCopia
                    TTSelectorForma.Hide(PBVistaPreviaColoracion)
                ElseIf RectanguloSuerior.Contains(PBVistaPreviaColoracion.PointToClient(Cursor.Position)) Then
                    PBVistaPreviaColoracion.Cursor = Cursors.PanNorth
                    GraficosMBColoracionCopia.FillRectangle(New SolidBrush(Color.FromArgb(96, ColorAzulMuyOscuro.R, ColorAzulMuyOscuro.G, ColorAzulMuyOscuro.B)), RectanguloSuerior)
                    GraficosMBColoracionCopia.DrawRectangle(LapizAzulDiscontinuoPersonalizado, RectanguloSuerior)
                    PBVistaPreviaColoracion.Image = MBColoracionCopia
                    TTSelectorForma.Hide(PBVistaPreviaColoracion)
                ElseIf RectanguloSueriorDerecho.Contains(PBVistaPreviaColoracion.PointToClient(Cursor.Position)) Then
                    PBVistaPreviaColoracion.Cursor = Cursors.PanNE
                    GraficosMBColoracionCopia.FillRectangle(New SolidBrush(Color.FromArgb(96, ColorAzulMuyOscuro.R, ColorAzulMuyOscuro.G, ColorAzulMuyOscuro.B)), RectanguloSueriorDerecho)
                    GraficosMBColoracionCopia.DrawRectangle(LapizAzulDiscontinuoPersonalizado, RectanguloSueriorDerecho)
                    PBVistaPreviaColoracion.Image = MBColoracionCopia
                    TTSelectorForma.Hide(PBVistaPreviaColoracion)
                ElseIf RectanguloDerecho.Contains(PBVistaPreviaColoracion.PointToClient(Cursor.Position)) Then
                    PBVistaPreviaColoracion.Cursor = Cursors.PanEast
                    GraficosMBColoracionCopia.FillRectangle(New SolidBrush(Color.FromArgb(96, ColorAzulMuyOscuro.R, ColorAzulMuyOscuro.G, ColorAzulMuyOscuro.B)), RectanguloDerecho)
                    GraficosMBColoracionCopia.DrawRectangle(LapizAzulDiscontinuoPersonalizado, RectanguloDerecho)
                    PBVistaPreviaColoracion.Image = MBColoracionCopia
                    TTSelectorForma.Hide(PBVistaPreviaColoracion)
                ElseIf RectanguloInferiorDerecho.Contains(PBVistaPreviaColoracion.PointToClient(Cursor.Position)) Then
                    PBVistaPreviaColoracion.Cursor = Cursors.PanSE
                    GraficosMBColoracionCopia.FillRectangle(New SolidBrush(Color.FromArgb(96, ColorAzulMuyOscuro.R, ColorAzulMuyOscuro.G, ColorAzulMuyOscuro.B)), RectanguloInferiorDerecho)
                    GraficosMBColoracionCopia.DrawRectangle(LapizAzulDiscontinuoPersonalizado, RectanguloInferiorDerecho)
                    PBVistaPreviaColoracion.Image = MBColoracionCopia
                    TTSelectorForma.Hide(PBVistaPreviaColoracion)
                ElseIf RectanguloInferior.Contains(PBVistaPreviaColoracion.PointToClient(Cursor.Position)) Then
                    PBVistaPreviaColoracion.Cursor = Cursors.PanSouth
                    GraficosMBColoracionCopia.FillRectangle(New SolidBrush(Color.FromArgb(96, ColorAzulMuyOscuro.R, ColorAzulMuyOscuro.G, ColorAzulMuyOscuro.B)), RectanguloInferior)
                    GraficosMBColoracionCopia.DrawRectangle(LapizAzulDiscontinuoPersonalizado, RectanguloInferior)
                    PBVistaPreviaColoracion.Image = MBColoracionCopia
                    TTSelectorForma.Hide(PBVistaPreviaColoracion)
                ElseIf RectanguloInferiorIzquierdo.Contains(PBVistaPreviaColoracion.PointToClient(Cursor.Position)) Then
                    PBVistaPreviaColoracion.Cursor = Cursors.PanSW
                    GraficosMBColoracionCopia.FillRectangle(New SolidBrush(Color.FromArgb(96, ColorAzulMuyOscuro.R, ColorAzulMuyOscuro.G, ColorAzulMuyOscuro.B)), RectanguloInferiorIzquierdo)
                    GraficosMBColoracionCopia.DrawRectangle(LapizAzulDiscontinuoPersonalizado, RectanguloInferiorIzquierdo)
                    PBVistaPreviaColoracion.Image = MBColoracionCopia
                    TTSelectorForma.Hide(PBVistaPreviaColoracion)
                ElseIf RectanguloIzquierdo.Contains(PBVistaPreviaColoracion.PointToClient(Cursor.Position)) Then
                    PBVistaPreviaColoracion.Cursor = Cursors.PanWest
                    GraficosMBColoracionCopia.FillRectangle(New SolidBrush(Color.FromArgb(96, ColorAzulMuyOscuro.R, ColorAzulMuyOscuro.G, ColorAzulMuyOscuro.B)), RectanguloIzquierdo)
                    GraficosMBColoracionCopia.DrawRectangle(LapizAzulDiscontinuoPersonalizado, RectanguloIzquierdo)
                    PBVistaPreviaColoracion.Image = MBColoracionCopia
                    TTSelectorForma.Hide(PBVistaPreviaColoracion)
                Else
                    ' Outside every zone the unmarked MBColoracion is shown, which removes any
                    ' highlight.
                    PBVistaPreviaColoracion.Cursor = Cursors.NoMove2D
                    PBVistaPreviaColoracion.Image = MBColoracion
                End If
            ElseIf RBAngulo.Checked Then
                If IsNothing(MBColoracion) Then
                    MBColoracion = New Bitmap(PBVistaPreviaColoracion.ClientSize.Width, PBVistaPreviaColoracion.ClientSize.Height, Imaging.PixelFormat.Format32bppArgb)
                End If
                RenuevaCopiaColoracion()
                GraficosMBColoracionCopia.SmoothingMode = SmoothingMode.HighQuality
                If RectanguloDerechoExtendido.Contains(PBVistaPreviaColoracion.PointToClient(Cursor.Position)) Then
                    PBVistaPreviaColoracion.Cursor = Cursors.PanEast
                    GraficosMBColoracionCopia.FillRectangle(New SolidBrush(Color.FromArgb(96, ColorAzulMuyOscuro.R, ColorAzulMuyOscuro.G, ColorAzulMuyOscuro.B)), RectanguloDerechoExtendido)
                    GraficosMBColoracionCopia.DrawRectangle(LapizAzulDiscontinuoPersonalizado, RectanguloDerechoExtendido)
                    PBVistaPreviaColoracion.Image = MBColoracionCopia
                ElseIf RectanguloIzquierdoExtendido.Contains(PBVistaPreviaColoracion.PointToClient(Cursor.Position)) Then
                    PBVistaPreviaColoracion.Cursor = Cursors.PanWest
                    GraficosMBColoracionCopia.FillRectangle(New SolidBrush(Color.FromArgb(96, ColorAzulMuyOscuro.R, ColorAzulMuyOscuro.G, ColorAzulMuyOscuro.B)), RectanguloIzquierdoExtendido)
                    GraficosMBColoracionCopia.DrawRectangle(LapizAzulDiscontinuoPersonalizado, RectanguloIzquierdoExtendido)
                    PBVistaPreviaColoracion.Image = MBColoracionCopia
                Else
                    PBVistaPreviaColoracion.Image = MBColoracion
                    ' The cursor shows which directions are still open. At the first element of
                    ' Divisores360 only rightward is possible, at the last only leftward, and in
                    ' between both.
                    If AnguloReferencia = Divisores360(0) Then
                        PBVistaPreviaColoracion.Cursor = Cursors.PanEast
                    ElseIf AnguloReferencia = Divisores360(Divisores360.Length - 1) Then
                        PBVistaPreviaColoracion.Cursor = Cursors.PanWest
                    Else
                        PBVistaPreviaColoracion.Cursor = Cursors.NoMoveHoriz
                    End If
                End If
            End If
            Exit Sub
        End If
        ' The drag runs for an ordinary drag (MovimientoClick false) or for the call that
        ' re-enters after a wrap. Edge-click movement is left to AplicaMovimientoClick and the
        ' timer.
        If sender.ToString = "AccesoDirecto" Or Not MovimientoClick Then
            AlgoritmoColoracion = DameColoracionConfigurada()
            If Not InterrumpirSelector AndAlso e.Button = MouseButtons.Left AndAlso Not IsNothing(MBColoracion) AndAlso Not IsNothing(GraficosMBColoracionCopia) AndAlso AlgoritmoColoracion <> Enumeraciones.AlgoritmoColoracion.NINGUNO Then
                If AlgoritmoColoracion = Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMA OrElse AlgoritmoColoracion = Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMULA Then
                    If CHKVerColoracionActual.Checked Then
                        CHKVerColoracionActual.CheckState = CheckState.Indeterminate
                    End If
                    X2C = e.X
                    Y2C = e.Y
                    If Not MovimientoClick Then
                        ' The default wrap target is the screen centre. A cursor on the last pixel
                        ' column or row goes to the opposite edge, so the drag can go on past the
                        ' screen. Wrapping toward a side is skipped once the previous move clamped
                        ' the value on that side. An axis that did not wrap still lands at the
                        ' centre.
                        PosicionCursor.X = My.Computer.Screen.Bounds.Width / 2
                        PosicionCursor.Y = My.Computer.Screen.Bounds.Height / 2
                        AplicarDesplazamientoPendiente = False
                        If Cursor.Position.X = My.Computer.Screen.Bounds.Width - 1 AndAlso TocadoBordeDerecho = False Then
                            PosicionCursor.X = 0
                            AplicarDesplazamientoPendiente = True
                        ElseIf Cursor.Position.X = 0 AndAlso TocadoBordeIzquierdo = False Then
                            PosicionCursor.X = My.Computer.Screen.Bounds.Width - 1
                            AplicarDesplazamientoPendiente = True
                        End If
                        ' Moving down raises the internal Y, which is capped at +2 and sets
                        ' TocadoBordeSuperior. That flag therefore blocks the bottom-edge wrap,
                        ' and TocadoBordeInferior blocks the top-edge wrap.
                        If Cursor.Position.Y = My.Computer.Screen.Bounds.Height - 1 AndAlso TocadoBordeSuperior = False Then
                            PosicionCursor.Y = 0
                            AplicarDesplazamientoPendiente = True
                        ElseIf Cursor.Position.Y = 0 AndAlso TocadoBordeInferior = False Then
                            PosicionCursor.Y = My.Computer.Screen.Bounds.Height - 1
                            AplicarDesplazamientoPendiente = True
                        End If
                        ' The drag so far is banked before the recursive MouseDown resets both
                        ' anchors to the new cursor point. The next offset is then the banked
                        ' amount plus the new drag, with no jump. For example, an anchor at 100
                        ' and a wrap at 1919 bank 1819 px, and 50 px more after the wrap gives
                        ' 1869.
                        If AplicarDesplazamientoPendiente = True Then
                            DesplazamientoPendiente.X += (X2C - X1C)
                            DesplazamientoPendiente.Y += (Y2C - Y1C)
                            Cursor.Position = PosicionCursor
                            PBVistaPreviaColoracion_MouseDown("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, PBVistaPreviaColoracion.PointToClient(PosicionCursor).X, PBVistaPreviaColoracion.PointToClient(PosicionCursor).Y, 0))
                            AplicarDesplazamientoPendiente = False
                        End If
                    End If
                    ' Pixels become value units by scaling with 10^-TBDecimal.Value. At 2, a 150
                    ' px drag gives 1.5; at 3 it gives 0.15, so a higher setting gives finer
                    ' control.
                    NuevoDesplazamientoXDeColoracion = (X2C + DesplazamientoPendiente.X - X1C) * (1 / (10 ^ TBDecimal.Value))
                    NuevoDesplazamientoYDeColoracion = (Y2C + DesplazamientoPendiente.Y - Y1C) * (1 / (10 ^ TBDecimal.Value))
                    GradosX = 0
                    GradosY = 0
                    ' DistanciaCentroX plus the new offset is clamped to -2..2; GradosX at 0
                    ' leaves no margin. For example, 1.2 + 1.5 = 2.7 clamps the offset to 0.8 and
                    ' sets TocadoBordeDerecho, which stops the next rightward wrap.
                    If (NuevoDesplazamientoXDeColoracion + DistanciaCentroX) < (-2 + GradosX) Then
                        NuevoDesplazamientoXDeColoracion = (-2 + GradosX) - DistanciaCentroX
                        TocadoBordeIzquierdo = True
                    Else
                        TocadoBordeIzquierdo = False
                    End If
                    If (NuevoDesplazamientoXDeColoracion + DistanciaCentroX) > (2 - GradosX) Then
                        NuevoDesplazamientoXDeColoracion = (2 - GradosX) - DistanciaCentroX
                        TocadoBordeDerecho = True
                    Else
                        TocadoBordeDerecho = False
                    End If
                    If (NuevoDesplazamientoYDeColoracion + DistanciaCentroY) < (-2 + GradosY) Then
                        NuevoDesplazamientoYDeColoracion = (-2 + GradosY) - DistanciaCentroY
                        TocadoBordeInferior = True
                    Else
                        TocadoBordeInferior = False
                    End If
                    If (NuevoDesplazamientoYDeColoracion + DistanciaCentroY) > (2 - GradosY) Then
                        NuevoDesplazamientoYDeColoracion = (2 - GradosY) - DistanciaCentroY
                        TocadoBordeSuperior = True
                    Else
                        TocadoBordeSuperior = False
                    End If
                    ' The copy is redrawn from MBColoracion on every move, so the previous circle
                    ' disappears.
                    GraficosMBColoracionCopia.Clear(Color.Black)
                    GraficosMBColoracionCopia.DrawImage(MBColoracion, 0, 0)
                    GraficosMBColoracionCopia.SmoothingMode = SmoothingMode.AntiAlias
                    ' Maps the value v in -2..2 linearly across the bitmap. v = 2 gives Width -
                    ' 7.5 and v = -2 gives 1 - 7.5, both plus CorreccionPosicionCirculo, and the
                    ' result is converted to Integer for Point. For example, Width 401 and v = 0
                    ' give 401 - 2*400/4 - 7.5 = 193.5. Y uses 5.5, and a larger internal Y lands
                    ' lower on the bitmap.
                    GraficosMBColoracionCopia.FillEllipse(New SolidBrush(Color.FromArgb(128, 0, 128, 0)), New Rectangle(New Point(
                                     MBColoracion.Width - (2 - (DistanciaCentroX + NuevoDesplazamientoXDeColoracion)) * (MBColoracion.Width - 1) / 4 - 7.5 + CorreccionPosicionCirculo.X,
                                     MBColoracion.Height - (2 - (DistanciaCentroY + NuevoDesplazamientoYDeColoracion)) * (MBColoracion.Height - 1) / 4 - 5.5 + CorreccionPosicionCirculo.Y), New Size(11, 11)))
                    GraficosMBColoracionCopia.DrawEllipse(Pens.White, New Rectangle(New Point(
                                     MBColoracion.Width - (2 - (DistanciaCentroX + NuevoDesplazamientoXDeColoracion)) * (MBColoracion.Width - 1) / 4 - 7.5 + CorreccionPosicionCirculo.X,
                                     MBColoracion.Height - (2 - (DistanciaCentroY + NuevoDesplazamientoYDeColoracion)) * (MBColoracion.Height - 1) / 4 - 5.5 + CorreccionPosicionCirculo.Y), New Size(11, 11)))
                    PBVistaPreviaColoracion.Image = MBColoracionCopia
                    ' Y is shown negated, so upward movement on screen reads as positive. The
                    ' label is right-aligned to the picture box after its text changes.
                    LBLValorDesplazamientoColoracion.Text = "x:" & FormateaNumero(DistanciaCentroX + NuevoDesplazamientoXDeColoracion, 6, False) & ", y:" & FormateaNumero(-(DistanciaCentroY + NuevoDesplazamientoYDeColoracion), 6, False)
                    LBLValorDesplazamientoColoracion.Left = PBVistaPreviaColoracion.Left + PBVistaPreviaColoracion.Width - LBLValorDesplazamientoColoracion.Width
                ElseIf AlgoritmoColoracion = Enumeraciones.AlgoritmoColoracion.ANGULOESCAPE OrElse AlgoritmoColoracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE Then
                    If CHKVerColoracionActual.Checked Then
                        CHKVerColoracionActual.CheckState = CheckState.Indeterminate
                    End If
                    ' The angle modes use only horizontal motion and wrap only on X. Nothing is
                    ' banked: the recursive MouseDown re-anchors X1C and recomputes
                    ' IndiceAnguloReferencia from the current AnguloReferencia, so steps already
                    ' taken are kept.
                    X2C = e.X
                    If Not MovimientoClick Then
                        PosicionCursor.X = My.Computer.Screen.Bounds.Width / 2
                        PosicionCursor.Y = My.Computer.Screen.Bounds.Height / 2
                        AplicarDesplazamientoPendiente = False
                        If Cursor.Position.X = My.Computer.Screen.Bounds.Width - 1 AndAlso TocadoBordeDerecho = False Then
                            PosicionCursor.X = 0
                            AplicarDesplazamientoPendiente = True
                        ElseIf Cursor.Position.X = 0 AndAlso TocadoBordeIzquierdo = False Then
                            PosicionCursor.X = My.Computer.Screen.Bounds.Width - 1
                            AplicarDesplazamientoPendiente = True
                        End If
                        If AplicarDesplazamientoPendiente = True Then
                            Cursor.Position = PosicionCursor
                            PBVistaPreviaColoracion_MouseDown("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, PBVistaPreviaColoracion.PointToClient(PosicionCursor).X, PBVistaPreviaColoracion.PointToClient(PosicionCursor).Y, 0))
                            AplicarDesplazamientoPendiente = False
                        End If
                    End If
                    ' The drag divided by PixelesSaltoColoracion is clamped to -1..1, and only a
                    ' full ±1 changes the angle. With 20 px, a 10 px drag gives 0.5 and no step,
                    ' while 25 px gives 1. X1C is then reset, so the next step needs another 20
                    ' px.
                    IncrementoIndiceAnguloReferencia = Math.Max(-1.0, Math.Min(1.0, (X2C - X1C) / PixelesSaltoColoracion))
                    If Math.Abs(IncrementoIndiceAnguloReferencia) = 1 Then
                        X1C = X2C
                    End If
                    ' Checks the planned index. Reaching the last or first index sets the edge
                    ' flag that blocks wrapping that way. Truncation toward zero makes -0.5 count
                    ' as the left edge. A full step out of range, such as index 0 with -1, sets
                    ' the increment to zero and re-anchors, so nothing changes.
                    If Math.Truncate(IndiceAnguloReferencia + IncrementoIndiceAnguloReferencia) = Divisores360.Length - 1 Then
                        TocadoBordeDerecho = True
                    ElseIf Math.Truncate(IndiceAnguloReferencia + IncrementoIndiceAnguloReferencia) = 0 Then
                        TocadoBordeIzquierdo = True
                    ElseIf IndiceAnguloReferencia + IncrementoIndiceAnguloReferencia < 0 Or IndiceAnguloReferencia + IncrementoIndiceAnguloReferencia > Divisores360.Length - 1 Then
                        IncrementoIndiceAnguloReferencia = 0
                        X1C = X2C
                    Else
                        TocadoBordeDerecho = False
                        TocadoBordeIzquierdo = False
                    End If
                    ' The cursor changes only on a drag-driven step, not during edge-click
                    ' movement, and shows the directions still open as in the hover code.
                    If Math.Abs(IncrementoIndiceAnguloReferencia) = 1 Then
                        If Math.Truncate(IndiceAnguloReferencia + IncrementoIndiceAnguloReferencia) = Divisores360.Length - 1 Then
                            If Not MovimientoClick Then
                                PBVistaPreviaColoracion.Cursor = Cursors.PanWest
                            End If
                        ElseIf Math.Truncate(IndiceAnguloReferencia + IncrementoIndiceAnguloReferencia) = 0 Then
                            If Not MovimientoClick Then
                                PBVistaPreviaColoracion.Cursor = Cursors.PanEast
                            End If
                        Else
                            If Not MovimientoClick Then
                                PBVistaPreviaColoracion.Cursor = Cursors.NoMoveHoriz
                            End If
                        End If
                        ' AnguloReferencia is read from Divisores360 at the new index, and
                        ' DibujaColoracion redraws the preview with it.
                        IndiceAnguloReferencia += IncrementoIndiceAnguloReferencia
                        AnguloReferencia = Divisores360(IndiceAnguloReferencia)
                        DibujaColoracion()
                        ' The label is bold only when 360 / AnguloReferencia is an even whole
                        ' number. For example, 30 gives 12 and is bold, 120 gives 3 and is
                        ' regular, and a non-whole quotient is also regular.
                        If (360 / AnguloReferencia) Mod 2 = 0.0 Then
                            LBLValorDivisor.Font = New Font(LBLValorDivisor.Font, FontStyle.Bold)
                        Else
                            LBLValorDivisor.Font = New Font(LBLValorDivisor.Font, FontStyle.Regular)
                        End If
                        LBLValorDivisor.Text = AnguloReferencia & " º"
                        ' Keeps the label's right edge 4 px left of PInfoColoracionAngulo for the
                        ' new text.
                        LBLValorDivisor.Left = PInfoColoracionAngulo.Left - LBLValorDivisor.Width - 4
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces MBColoracionCopia and its Graphics with a fresh copy of MBColoracion and frees the
    ''' previous ones. If the previous copy is on screen, the new copy is shown in its place first.
    ''' </summary>
    Private Sub RenuevaCopiaColoracion()
        ' The old copy is kept so it can be disposed after its replacement is in place.
        Dim CopiaAnterior As Image = MBColoracionCopia
        If Not IsNothing(GraficosMBColoracionCopia) Then GraficosMBColoracionCopia.Dispose()
        ' MBColoracion must not be Nothing here. MouseDown checks it and the hover path creates it
        ' before calling.
        MBColoracionCopia = New Bitmap(MBColoracion)
        GraficosMBColoracionCopia = Graphics.FromImage(MBColoracionCopia)
        If Not IsNothing(CopiaAnterior) Then
            ' The picture box is switched to the new copy before the old bitmap is disposed, so it
            ' never holds a disposed image when it next paints.
            If PBVistaPreviaColoracion.Image Is CopiaAnterior Then PBVistaPreviaColoracion.Image = MBColoracionCopia
            CopiaAnterior.Dispose()
        End If
    End Sub

End Class
