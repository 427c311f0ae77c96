' Handles mouse input on two preview picture boxes of the editing form. Over the palette preview,
' hovering highlights the left or right edge zone and picks a pan cursor. A left-button drag turns
' horizontal travel into a whole-step palette offset, kept within plus or minus the palette
' length, and draws start and end rays on a copy of the palette bitmap; release commits the offset
' and redraws the colour map. When a drag reaches a screen edge, the cursor is wrapped to the
' opposite edge and the distance already dragged is kept in a pending offset. The trap preview's
' mouse-down either starts a drag from its inner area or, from one of eight border zones, sets
' direction flags and starts a repeating timer.
Imports System.Numerics
Imports System.Math
Imports System.Drawing.Imaging
Imports System.Windows.Forms.ToolStripStatusLabel
Partial Friend Class FRMEdicion
    Inherits System.Windows.Forms.Form

    Private Sub PBVistaPreviaPaleta_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PBVistaPreviaPaleta.MouseMove

        ' A non-default cursor marks the preview as accepting input; with no button held this is
        ' only a hover update, and the method ends after it.
        If PBVistaPreviaPaleta.Cursor <> Cursors.Default AndAlso e.Button = MouseButtons.None Then

            If IsNothing(MBPaleta) Then
                MBPaleta = New Bitmap(PBVistaPreviaPaleta.ClientSize.Width, PBVistaPreviaPaleta.ClientSize.Height, PixelFormat.Format32bppArgb)
            End If

            ' The copy is rebuilt from the clean palette on every hover move so highlights never
            ' stack; its Graphics is disposed before the bitmap it draws on.
            If Not IsNothing(GraficosMBPaletaCopia) Then GraficosMBPaletaCopia.Dispose()
            If Not IsNothing(MBPaletaCopia) Then MBPaletaCopia.Dispose()
            MBPaletaCopia = New Bitmap(MBPaleta)

            GraficosMBPaletaCopia = Graphics.FromImage(MBPaletaCopia)
            GraficosMBPaletaCopia.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            If RectanguloDerechoExtendido.Contains(PBVistaPreviaPaleta.PointToClient(Cursor.Position)) Then
                PBVistaPreviaPaleta.Cursor = Cursors.PanEast
                ' Alpha 96 of 255 gives a translucent tint, so the palette under the zone stays
                ' visible.
                Using PincelResalte As New SolidBrush(Color.FromArgb(96, ColorAzulMuyOscuro.R, ColorAzulMuyOscuro.G, ColorAzulMuyOscuro.B))
                    GraficosMBPaletaCopia.FillRectangle(PincelResalte, RectanguloDerechoExtendido)
                End Using
                GraficosMBPaletaCopia.DrawRectangle(LapizAzulDiscontinuoPersonalizado, RectanguloDerechoExtendido)
                PBVistaPreviaPaleta.Image = MBPaletaCopia
                TTSelectorPaleta.Hide(PBVistaPreviaPaleta)
            ElseIf RectanguloIzquierdoExtendido.Contains(PBVistaPreviaPaleta.PointToClient(Cursor.Position)) Then
                PBVistaPreviaPaleta.Cursor = Cursors.PanWest
                Using PincelResalte As New SolidBrush(Color.FromArgb(96, ColorAzulMuyOscuro.R, ColorAzulMuyOscuro.G, ColorAzulMuyOscuro.B))
                    GraficosMBPaletaCopia.FillRectangle(PincelResalte, RectanguloIzquierdoExtendido)
                End Using
                GraficosMBPaletaCopia.DrawRectangle(LapizAzulDiscontinuoPersonalizado, RectanguloIzquierdoExtendido)
                PBVistaPreviaPaleta.Image = MBPaletaCopia
                TTSelectorPaleta.Hide(PBVistaPreviaPaleta)
            Else
                PBVistaPreviaPaleta.Image = MBPaleta
                ' At a limit only one direction remains: at -Longitud the cursor offers east, at
                ' +Longitud west.
                If DesplazamientoPaletaPrincipal = -PaletaPrincipal.Longitud Then
                    PBVistaPreviaPaleta.Cursor = Cursors.PanEast
                ElseIf DesplazamientoPaletaPrincipal = PaletaPrincipal.Longitud Then
                    PBVistaPreviaPaleta.Cursor = Cursors.PanWest
                Else
                    PBVistaPreviaPaleta.Cursor = Cursors.NoMoveHoriz
                End If
            End If
            Exit Sub

        End If

        ' Runs for a real left-button drag when no click-movement is active, or for a synthetic
        ' call whose sender is the string "AccesoDirecto"; a palette of length 1 or less is never
        ' shifted.
        If (sender.ToString = "AccesoDirecto" Or Not MovimientoClick) AndAlso Not InterrumpirSelector AndAlso e.Button = MouseButtons.Left AndAlso Not IsNothing(MBPaleta) AndAlso LBPaletas.SelectedIndex > -1 AndAlso PaletaPrincipal.Longitud > 1 Then

            If CHKVerPaletaActual.Checked Then
                CHKVerPaletaActual.CheckState = CheckState.Indeterminate
            End If
            X2P = e.X

            If MovimientoClick = False Then
                PosicionCursor = New Point(My.Computer.Screen.Bounds.Width / 2, My.Computer.Screen.Bounds.Height / 2)
                AplicarDesplazamientoPendiente = False
                ' Screen wrap: at the right screen edge the cursor jumps to x = 0 at mid-height,
                ' and at x = 0 to the right edge, unless the offset has already hit that side's
                ' limit.
                If Cursor.Position.X = My.Computer.Screen.Bounds.Width - 1 AndAlso TocadoBordeDerecho = False Then
                    PosicionCursor = New Point(0, PosicionCursor.Y)
                    AplicarDesplazamientoPendiente = True
                ElseIf Cursor.Position.X = 0 AndAlso TocadoBordeIzquierdo = False Then
                    PosicionCursor = New Point(My.Computer.Screen.Bounds.Width - 1, PosicionCursor.Y)
                    AplicarDesplazamientoPendiente = True
                End If
                If AplicarDesplazamientoPendiente Then
                    ' Keeps the distance dragged so far, because the drag restarts at the wrapped
                    ' cursor position.
                    DesplazamientoPendiente.X += (X2P - X1P)
                    Cursor.Position = PosicionCursor
                    ' Re-enters the mouse-down handler with a synthetic sender at the new client
                    ' position, as if the button had just been pressed there.
                    PBVistaPreviaPaleta_MouseDown("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, PBVistaPreviaPaleta.PointToClient(PosicionCursor).X, PBVistaPreviaPaleta.PointToClient(PosicionCursor).Y, 0))
                    AplicarDesplazamientoPendiente = False
                End If
            End If

            If IsNothing(MBPaletaCopia) Then
                MBPaletaCopia = New Bitmap(MBPaleta)
                GraficosMBPaletaCopia = Graphics.FromImage(MBPaletaCopia)
                GraficosMBPaletaCopia.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            End If
            ' Example: X1P 100, X2P 130, pending 0 and PixelesSaltoPaleta 10 give 3 steps; CInt
            ' rounds halves to even, so 2.5 steps become 2.
            NuevoDesplazamientoPaletaPrincipal = CInt(((X2P + DesplazamientoPendiente.X) - X1P) / PixelesSaltoPaleta)
            ' Keeps the running total within [-Longitud, Longitud]; with Longitud 256, current
            ' offset 250 and 10 new steps, the new steps are cut to 6.
            If DesplazamientoPaletaPrincipal + NuevoDesplazamientoPaletaPrincipal >= PaletaPrincipal.Longitud Then
                NuevoDesplazamientoPaletaPrincipal = PaletaPrincipal.Longitud - DesplazamientoPaletaPrincipal
                If MovimientoClick = False Then
                    PBVistaPreviaPaleta.Cursor = Cursors.PanWest
                End If
                ' These flags stop the screen wrap on the side already at its limit and are
                ' cleared once the total is back inside the range.
                TocadoBordeDerecho = True
            ElseIf DesplazamientoPaletaPrincipal + NuevoDesplazamientoPaletaPrincipal <= -PaletaPrincipal.Longitud Then
                NuevoDesplazamientoPaletaPrincipal = -PaletaPrincipal.Longitud - DesplazamientoPaletaPrincipal
                If MovimientoClick = False Then
                    PBVistaPreviaPaleta.Cursor = Cursors.PanEast
                End If
                TocadoBordeIzquierdo = True
            Else
                If MovimientoClick = False Then
                    PBVistaPreviaPaleta.Cursor = Cursors.NoMoveHoriz
                End If
                TocadoBordeDerecho = False
                TocadoBordeIzquierdo = False
            End If

            'Magnitud X del complejo c=1.5*mag
            Dim mag As Double = 2

            ' The origin lies at 1.5 times mag, outside the mapped square from -mag to +mag, so a
            ' ray from the centre reaches past the bitmap edge.
            Dim Origen As Complex = New Complex(mag * 1.5, 0)

            ' Each step is 360 / Longitud degrees, converted to radians and negated; the start ray
            ' uses the committed offset and the end ray adds the new steps.
            Dim PuntoInicial As Complex = ComplexPlugin.Rotar(Origen, -(360 / PaletaPrincipal.Longitud * DesplazamientoPaletaPrincipal) * PI / 180)
            Dim PuntoFinal As Complex = ComplexPlugin.Rotar(Origen, -(360 / PaletaPrincipal.Longitud * (DesplazamientoPaletaPrincipal + NuevoDesplazamientoPaletaPrincipal)) * PI / 180)

            Dim PCentro As Point = New Point(MBPaletaCopia.Width / 2, MBPaletaCopia.Height / 2)

            ' Maps [-mag, mag] on both axes onto the bitmap with the imaginary axis pointing up;
            ' for 3+0i on a 200 by 200 bitmap: x = 5 / 0.02 = 250, y = -2 / -0.02 = 100, the
            ' centre row past the right edge.
            Dim PInicial As Point = New Point((PuntoInicial.Real - (-mag)) / ((mag * 2) / MBPaletaCopia.Width), (PuntoInicial.Imaginary - (mag)) / (-(mag * 2) / MBPaletaCopia.Height))
            Dim PFinal As Point = New Point((PuntoFinal.Real - (-mag)) / ((mag * 2) / MBPaletaCopia.Width), (PuntoFinal.Imaginary - (mag)) / (-(mag * 2) / MBPaletaCopia.Height))

            ' Repainting the clean palette first wipes the rays of the previous move.
            GraficosMBPaletaCopia.DrawImage(MBPaleta, New Point(0, 0))
            Using LapizInicial As New Pen(Brushes.DarkOrange, 2)
                GraficosMBPaletaCopia.DrawLine(LapizInicial, PCentro, PInicial)
            End Using
            ' A white dashed pen over each solid ray keeps it visible on both dark and light
            ' colours.
            GraficosMBPaletaCopia.DrawLine(LapizBlancoDiscontinuoPersonalizadoLargo, PCentro, PInicial)
            Using LapizFinal As New Pen(Brushes.Lime, 2)
                GraficosMBPaletaCopia.DrawLine(LapizFinal, PCentro, PFinal)
            End Using
            GraficosMBPaletaCopia.DrawLine(LapizBlancoDiscontinuoPersonalizadoLargo, PCentro, PFinal)
            PBVistaPreviaPaleta.Image = MBPaletaCopia

            ' Positive totals get an explicit "+"; negatives carry their own sign and zero shows
            ' as "0".
            LBLValorDesplazamientoPaleta.Text = If(DesplazamientoPaletaPrincipal + NuevoDesplazamientoPaletaPrincipal > 0, "+", "") & DesplazamientoPaletaPrincipal + NuevoDesplazamientoPaletaPrincipal
            ' Keeps the label right-aligned to the preview as its text width changes.
            LBLValorDesplazamientoPaleta.Left = PBVistaPreviaPaleta.Left + PBVistaPreviaPaleta.Width - LBLValorDesplazamientoPaleta.Width

        End If


    End Sub
    Private Sub PBVistaPreviaPaleta_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PBVistaPreviaPaleta.MouseUp
        ' Only a left-button release on an active preview ends a drag.
        If PBVistaPreviaPaleta.Cursor = Cursors.Default Then Exit Sub
        If e.Button <> MouseButtons.Left Then Exit Sub
        ' Resets the wrap state so the next drag starts with no pending distance or edge flags.
        DesplazamientoPendiente = New Point(0, 0)
        TocadoBordeDerecho = False
        TocadoBordeIzquierdo = False
        PosicionCursor = New Point(My.Computer.Screen.Bounds.Width / 2, My.Computer.Screen.Bounds.Height / 2)
        AplicarDesplazamientoPendiente = False
        ' An interrupted drag is discarded: the flag is cleared and no offset is committed.
        If InterrumpirSelector Then
            InterrumpirSelector = False
            Exit Sub
        End If
        ' Comparisons are evaluated left to right, so the final test is (X1P <> X2P) = True; a
        ' press with no horizontal travel commits nothing and shows the clean palette again.
        If ((sender.ToString = "AccesoDirecto" Or Not MovimientoClick) AndAlso Not IsNothing(MBPaleta) AndAlso LBPaletas.SelectedIndex > -1) And X1P <> X2P = True Then
            DesplazamientoPaletaPrincipal += NuevoDesplazamientoPaletaPrincipal
            DibujaMapaColor()
        Else
            PBVistaPreviaPaleta.Image = MBPaleta
        End If
        ' Click-movement state and the pending step count are reset only for a release from the
        ' real control, not for a synthetic call.
        If sender.ToString <> "AccesoDirecto" Then
            MovimientoClick = False
            TemporizadorMovimientoClick.Tag = ""
            TemporizadorMovimientoClick.Stop()
            ' Restores the timer's starting interval for the next click-movement.
            TemporizadorMovimientoClick.Interval = 500
            MovimientoIzquierda = False
            MovimientoDerecha = False
            NuevoDesplazamientoPaletaPrincipal = 0
        End If

    End Sub

    Private Sub PBVistaPreviaTrampa_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PBVistaPreviaTrampa.MouseDown
        If e.Button <> MouseButtons.Left Then Exit Sub
        If IsNothing(MBTrampa) Then Exit Sub
        ' Nothing happens when no trap is configured.
        If DameNombreTrampaConfigurada() = TipoTrampaNombre(AlgoritmoTrampaOrbital.NINGUNA) Then Exit Sub


        ' A synthetic call or a press inside the inner rectangle starts a drag on a fresh copy of
        ' the trap bitmap.
        If sender.ToString = "AccesoDirecto" OrElse RectanguloInterior.Contains(PBVistaPreviaTrampa.PointToClient(Cursor.Position)) Then
            InterrumpirSelector = False
            MBTrampaCopia = New Bitmap(MBTrampa)
            GraficosMBTrampaCopia = Graphics.FromImage(MBTrampaCopia)
            ' Start and current points begin equal, so a press without movement holds a
            ' zero-length drag.
            X1T = e.X
            Y1T = e.Y
            X2T = e.X
            Y2T = e.Y
        Else
            MovimientoClick = True

            ' Zones are tested in order and the first match wins; corner zones set two direction
            ' flags.
            If RectanguloSueriorIzquierdo.Contains(PBVistaPreviaTrampa.PointToClient(Cursor.Position)) Then
                MovimientoArriba = True
                MovimientoIzquierda = True
            ElseIf RectanguloSuerior.Contains(PBVistaPreviaTrampa.PointToClient(Cursor.Position)) Then
                MovimientoArriba = True
            ElseIf RectanguloSueriorDerecho.Contains(PBVistaPreviaTrampa.PointToClient(Cursor.Position)) Then
                MovimientoArriba = True
                MovimientoDerecha = True
            ElseIf RectanguloDerecho.Contains(PBVistaPreviaTrampa.PointToClient(Cursor.Position)) Then
                MovimientoDerecha = True
            ElseIf RectanguloInferiorDerecho.Contains(PBVistaPreviaTrampa.PointToClient(Cursor.Position)) Then
                MovimientoAbajo = True
                MovimientoDerecha = True
            ElseIf RectanguloInferior.Contains(PBVistaPreviaTrampa.PointToClient(Cursor.Position)) Then
                MovimientoAbajo = True
            ElseIf RectanguloInferiorIzquierdo.Contains(PBVistaPreviaTrampa.PointToClient(Cursor.Position)) Then
                MovimientoAbajo = True
                MovimientoIzquierda = True
            ElseIf RectanguloIzquierdo.Contains(PBVistaPreviaTrampa.PointToClient(Cursor.Position)) Then
                MovimientoIzquierda = True
            End If
            ' Applies one movement step at once; the timer then repeats it while it runs.
            AplicaMovimientoClick("TRAMPA")

            ' The tag tells the timer's handler which preview to move, and a running timer is not
            ' restarted.
            If TemporizadorMovimientoClick.Enabled = False Then
                TemporizadorMovimientoClick.Tag = "TRAMPA"
                TemporizadorMovimientoClick.Start()
            End If

        End If

    End Sub


End Class
