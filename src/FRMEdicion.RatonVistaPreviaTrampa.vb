' Handles the mouse on the orbital trap preview of FRMEdicion: hovering highlights the edge zone
' under the pointer, and dragging with the left button moves the trap marker, which is committed
' when the button is released. MBTrampa is the base image and is never drawn on here. Each redraw
' is made on MBTrampaCopia through GraficosMBTrampaCopia, and that copy is what the picture box
' shows. During a drag the pending offset lives in NuevoDesplazamientoX/YTrampa, measured from
' X1T/Y1T. MouseUp adds it to DesplazamientoX/YTrampa and to the DXMinT…DYMaxT bounds, then calls
' DibujaTrampaOrbital. Calls whose sender is the string "AccesoDirecto" are synthetic: they
' continue a drag after the cursor is wrapped to the opposite screen edge.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Numerics
Imports FFExplorer.Enumeraciones

Partial Friend Class FRMEdicion
    Inherits System.Windows.Forms.Form

#Region "Variables"
#End Region

#Region "Trampa Orbital"
    ''' <summary>
    ''' Runs one of two paths. With no button pressed it does hover feedback. With a button pressed,
    ''' and the call either synthetic or MovimientoClick off, it does drag tracking.
    ''' </summary>
    Private Sub PBVistaPreviaTrampa_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PBVistaPreviaTrampa.MouseMove
        If e.Button = Windows.Forms.MouseButtons.None Then
            ' Cambiamos el cursor según el cuadrante en que estemos

            If PBVistaPreviaTrampa.Cursor = Cursors.Default = False Then
                ' The chained comparison evaluates left to right, so this block runs only while
                ' the cursor is not Cursors.Default. The base bitmap is created lazily at the
                ' box's client size if it is still missing.
                If IsNothing(MBTrampa) Then
                    MBTrampa = New Bitmap(PBVistaPreviaTrampa.ClientSize.Width, PBVistaPreviaTrampa.ClientSize.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
                End If
                ' The previous copy and its Graphics are disposed before being replaced, so
                ' repeated moves do not pile up undisposed GDI objects. The copy is never disposed
                ' when it is the same object as MBTrampa, because the base must stay usable.
                If Not IsNothing(GraficosMBTrampaCopia) Then GraficosMBTrampaCopia.Dispose()
                If Not IsNothing(MBTrampaCopia) AndAlso MBTrampaCopia IsNot MBTrampa Then MBTrampaCopia.Dispose()
                ' A fresh copy of the unmarked base is used for every hover, so a zone highlighted
                ' on an earlier move does not remain on screen.
                MBTrampaCopia = New Bitmap(MBTrampa)
                GraficosMBTrampaCopia = Graphics.FromImage(MBTrampaCopia)
                GraficosMBTrampaCopia.SmoothingMode = SmoothingMode.HighQuality
                ' The eight zone rectangles are tested clockwise from the top-left, and the first
                ' match wins. An overlap between two rectangles therefore goes to the one tested
                ' earlier.
                If RectanguloSueriorIzquierdo.Contains(PBVistaPreviaTrampa.PointToClient(Cursor.Position)) Then
                    PBVistaPreviaTrampa.Cursor = Cursors.PanNW
                    ' The fill uses alpha 96 of ColorAzulMuyOscuro, about 38% opacity (96/255), so
                    ' the preview stays visible under the highlight. A dashed outline follows.
                    Using BrochaZona As New SolidBrush(Color.FromArgb(96, ColorAzulMuyOscuro.R, ColorAzulMuyOscuro.G, ColorAzulMuyOscuro.B))
                        GraficosMBTrampaCopia.FillRectangle(BrochaZona, RectanguloSueriorIzquierdo)
                    End Using
                    GraficosMBTrampaCopia.DrawRectangle(LapizAzulDiscontinuoPersonalizado, RectanguloSueriorIzquierdo)
                    PBVistaPreviaTrampa.Image = MBTrampaCopia
                    ' The selector tooltip is hidden while the pointer is inside a zone, so it
                    ' does not cover the highlight.
                    TTSelectorTrampa.Hide(PBVistaPreviaTrampa)
                ElseIf RectanguloSuerior.Contains(PBVistaPreviaTrampa.PointToClient(Cursor.Position)) Then
                    PBVistaPreviaTrampa.Cursor = Cursors.PanNorth
                    Using BrochaZona As New SolidBrush(Color.FromArgb(96, ColorAzulMuyOscuro.R, ColorAzulMuyOscuro.G, ColorAzulMuyOscuro.B))
                        GraficosMBTrampaCopia.FillRectangle(BrochaZona, RectanguloSuerior)
                    End Using
                    GraficosMBTrampaCopia.DrawRectangle(LapizAzulDiscontinuoPersonalizado, RectanguloSuerior)
                    PBVistaPreviaTrampa.Image = MBTrampaCopia
                    TTSelectorTrampa.Hide(PBVistaPreviaTrampa)
                ElseIf RectanguloSueriorDerecho.Contains(PBVistaPreviaTrampa.PointToClient(Cursor.Position)) Then
                    PBVistaPreviaTrampa.Cursor = Cursors.PanNE
                    Using BrochaZona As New SolidBrush(Color.FromArgb(96, ColorAzulMuyOscuro.R, ColorAzulMuyOscuro.G, ColorAzulMuyOscuro.B))
                        GraficosMBTrampaCopia.FillRectangle(BrochaZona, RectanguloSueriorDerecho)
                    End Using
                    GraficosMBTrampaCopia.DrawRectangle(LapizAzulDiscontinuoPersonalizado, RectanguloSueriorDerecho)
                    PBVistaPreviaTrampa.Image = MBTrampaCopia
                    TTSelectorTrampa.Hide(PBVistaPreviaTrampa)
                ElseIf RectanguloDerecho.Contains(PBVistaPreviaTrampa.PointToClient(Cursor.Position)) Then
                    PBVistaPreviaTrampa.Cursor = Cursors.PanEast
                    Using BrochaZona As New SolidBrush(Color.FromArgb(96, ColorAzulMuyOscuro.R, ColorAzulMuyOscuro.G, ColorAzulMuyOscuro.B))
                        GraficosMBTrampaCopia.FillRectangle(BrochaZona, RectanguloDerecho)
                    End Using
                    GraficosMBTrampaCopia.DrawRectangle(LapizAzulDiscontinuoPersonalizado, RectanguloDerecho)
                    PBVistaPreviaTrampa.Image = MBTrampaCopia
                    TTSelectorTrampa.Hide(PBVistaPreviaTrampa)
                ElseIf RectanguloInferiorDerecho.Contains(PBVistaPreviaTrampa.PointToClient(Cursor.Position)) Then
                    PBVistaPreviaTrampa.Cursor = Cursors.PanSE
                    Using BrochaZona As New SolidBrush(Color.FromArgb(96, ColorAzulMuyOscuro.R, ColorAzulMuyOscuro.G, ColorAzulMuyOscuro.B))
                        GraficosMBTrampaCopia.FillRectangle(BrochaZona, RectanguloInferiorDerecho)
                    End Using
                    GraficosMBTrampaCopia.DrawRectangle(LapizAzulDiscontinuoPersonalizado, RectanguloInferiorDerecho)
                    PBVistaPreviaTrampa.Image = MBTrampaCopia
                    TTSelectorTrampa.Hide(PBVistaPreviaTrampa)
                ElseIf RectanguloInferior.Contains(PBVistaPreviaTrampa.PointToClient(Cursor.Position)) Then
                    PBVistaPreviaTrampa.Cursor = Cursors.PanSouth
                    Using BrochaZona As New SolidBrush(Color.FromArgb(96, ColorAzulMuyOscuro.R, ColorAzulMuyOscuro.G, ColorAzulMuyOscuro.B))
                        GraficosMBTrampaCopia.FillRectangle(BrochaZona, RectanguloInferior)
                    End Using
                    GraficosMBTrampaCopia.DrawRectangle(LapizAzulDiscontinuoPersonalizado, RectanguloInferior)
                    PBVistaPreviaTrampa.Image = MBTrampaCopia
                    TTSelectorTrampa.Hide(PBVistaPreviaTrampa)
                ElseIf RectanguloInferiorIzquierdo.Contains(PBVistaPreviaTrampa.PointToClient(Cursor.Position)) Then
                    PBVistaPreviaTrampa.Cursor = Cursors.PanSW
                    Using BrochaZona As New SolidBrush(Color.FromArgb(96, ColorAzulMuyOscuro.R, ColorAzulMuyOscuro.G, ColorAzulMuyOscuro.B))
                        GraficosMBTrampaCopia.FillRectangle(BrochaZona, RectanguloInferiorIzquierdo)
                    End Using
                    GraficosMBTrampaCopia.DrawRectangle(LapizAzulDiscontinuoPersonalizado, RectanguloInferiorIzquierdo)
                    PBVistaPreviaTrampa.Image = MBTrampaCopia
                    TTSelectorTrampa.Hide(PBVistaPreviaTrampa)
                ElseIf RectanguloIzquierdo.Contains(PBVistaPreviaTrampa.PointToClient(Cursor.Position)) Then
                    PBVistaPreviaTrampa.Cursor = Cursors.PanWest
                    Using BrochaZona As New SolidBrush(Color.FromArgb(96, ColorAzulMuyOscuro.R, ColorAzulMuyOscuro.G, ColorAzulMuyOscuro.B))
                        GraficosMBTrampaCopia.FillRectangle(BrochaZona, RectanguloIzquierdo)
                    End Using
                    GraficosMBTrampaCopia.DrawRectangle(LapizAzulDiscontinuoPersonalizado, RectanguloIzquierdo)
                    PBVistaPreviaTrampa.Image = MBTrampaCopia
                    TTSelectorTrampa.Hide(PBVistaPreviaTrampa)
                Else
                    ' Outside every zone, the NoMove2D cursor is set and the plain base image is
                    ' shown again, removing any earlier highlight.
                    PBVistaPreviaTrampa.Cursor = Cursors.NoMove2D
                    PBVistaPreviaTrampa.Image = MBTrampa
                End If
            End If
        ElseIf sender.ToString = "AccesoDirecto" Or MovimientoClick = False Then
            Dim BTrampa As String = DameNombreTrampaConfigurada()

            ' Right-button and middle-button drags are ignored, as is any drag while
            ' InterrumpirSelector is set.
            If Not InterrumpirSelector AndAlso e.Button = Windows.Forms.MouseButtons.Left Then
                ' Dragging needs the base image, an existing copy Graphics, and a configured trap
                ' other than Ninguna.
                If IsNothing(MBTrampa) = False AndAlso IsNothing(GraficosMBTrampaCopia) = False AndAlso BTrampa <> TipoTrampaNombre.Item(AlgoritmoTrampaOrbital.Ninguna) Then
                    ' Si está marcada la casilla de verificación, la desmarcamos para visualizar más cómodamente el desplazamiento al mover el radio
                    If CHKVerTrampaActual.Checked Then CHKVerTrampaActual.CheckState = CheckState.Indeterminate
                    ' X2T/Y2T hold the latest pointer position in client coordinates. MouseUp
                    ' compares them with X1T/Y1T to decide whether anything moved.
                    X2T = e.X
                    Y2T = e.Y
                    ' Screen-edge wrapping lets a drag continue past the screen border. It is
                    ' skipped in MovimientoClick mode. The axis that does not wrap is placed at
                    ' the screen centre.
                    If MovimientoClick = False Then
                        PosicionCursor = New Point(My.Computer.Screen.Bounds.Width / 2, My.Computer.Screen.Bounds.Height / 2)
                        AplicarDesplazamientoPendiente = False
                        ' For example, on a 1920-pixel-wide screen a cursor at x=1919 jumps to
                        ' x=0. This only happens while the right limit of +2 has not been hit,
                        ' because past the clamp further motion would have no effect.
                        If Cursor.Position.X = My.Computer.Screen.Bounds.Width - 1 AndAlso TocadoBordeDerecho = False Then
                            PosicionCursor = New Point(0, PosicionCursor.Y)
                            AplicarDesplazamientoPendiente = True
                        ElseIf Cursor.Position.X = 0 AndAlso TocadoBordeIzquierdo = False Then
                            PosicionCursor = New Point(My.Computer.Screen.Bounds.Width - 1, PosicionCursor.Y)
                            AplicarDesplazamientoPendiente = True
                        End If

                        ' Screen Y grows downward, and so does NuevoDesplazamientoYTrampa.
                        ' Wrapping at the bottom edge is therefore blocked by TocadoBordeSuperior,
                        ' the flag for the +2 limit of Y.
                        If Cursor.Position.Y = My.Computer.Screen.Bounds.Height - 1 AndAlso TocadoBordeSuperior = False Then
                            PosicionCursor = New Point(PosicionCursor.X, 0)
                            AplicarDesplazamientoPendiente = True
                        ElseIf Cursor.Position.Y = 0 AndAlso TocadoBordeInferior = False Then
                            PosicionCursor = New Point(PosicionCursor.X, My.Computer.Screen.Bounds.Height - 1)
                            AplicarDesplazamientoPendiente = True
                        End If

                        ' The distance dragged before the jump is added to
                        ' DesplazamientoPendiente. The cursor is then moved, and MouseDown is
                        ' re-invoked with the sentinel sender at the new client position, so the
                        ' drag carries on from there.
                        If AplicarDesplazamientoPendiente Then
                            DesplazamientoPendiente.X += X2T - X1T
                            DesplazamientoPendiente.Y += Y2T - Y1T
                            Cursor.Position = PosicionCursor
                            PBVistaPreviaTrampa_MouseDown("AccesoDirecto", New Windows.Forms.MouseEventArgs(MouseButtons.Left, 1, PBVistaPreviaTrampa.PointToClient(PosicionCursor).X, PBVistaPreviaTrampa.PointToClient(PosicionCursor).Y, 0))
                            AplicarDesplazamientoPendiente = False
                        End If
                    End If
                    ' Pixel travel is scaled by 10^-TBDecimal.Value. For example, 50 px with
                    ' TBDecimal at 2 gives 50 × 0.01 = 0.5.
                    NuevoDesplazamientoXTrampa = (X2T + DesplazamientoPendiente.X - X1T) * (1 / (10 ^ TBDecimal.Value))
                    NuevoDesplazamientoYTrampa = (Y2T + DesplazamientoPendiente.Y - Y1T) * (1 / (10 ^ TBDecimal.Value))

                    ' Both margins are zero, so the committed offset plus the pending offset is
                    ' kept within -2 to 2 on each axis.
                    Dim MargenMovimientoX As Double = 0
                    Dim MargenMovimientoY As Double = 0

                    ' Each limit is clamped by trimming the pending part and setting its border
                    ' flag. For example, a committed X of 1.8 plus a pending 0.5 gives 2.3. That
                    ' exceeds 2, so the pending part becomes 0.2 and TocadoBordeDerecho is set.
                    If NuevoDesplazamientoXTrampa + DesplazamientoXTrampa < -2 + MargenMovimientoX Then
                        NuevoDesplazamientoXTrampa = -2 + MargenMovimientoX - DesplazamientoXTrampa
                        TocadoBordeIzquierdo = True
                    Else
                        TocadoBordeIzquierdo = False
                    End If
                    If NuevoDesplazamientoXTrampa + DesplazamientoXTrampa > 2 - MargenMovimientoX Then
                        NuevoDesplazamientoXTrampa = 2 - MargenMovimientoX - DesplazamientoXTrampa
                        TocadoBordeDerecho = True
                    Else
                        TocadoBordeDerecho = False
                    End If
                    If NuevoDesplazamientoYTrampa + DesplazamientoYTrampa < -2 + MargenMovimientoY Then
                        NuevoDesplazamientoYTrampa = -2 + MargenMovimientoY - DesplazamientoYTrampa
                        TocadoBordeInferior = True
                    Else
                        TocadoBordeInferior = False
                    End If
                    If NuevoDesplazamientoYTrampa + DesplazamientoYTrampa > 2 - MargenMovimientoY Then
                        NuevoDesplazamientoYTrampa = 2 - MargenMovimientoY - DesplazamientoYTrampa
                        TocadoBordeSuperior = True
                    Else
                        TocadoBordeSuperior = False
                    End If
                    ' The copy is rebuilt each move: cleared to the exterior colour, the base
                    ' redrawn, then the marker painted on top. The base image itself is never
                    ' altered.
                    GraficosMBTrampaCopia.Clear(CDColorExterior.Color)
                    GraficosMBTrampaCopia.DrawImage(MBTrampa, 0, 0)
                    GraficosMBTrampaCopia.SmoothingMode = SmoothingMode.AntiAlias
                    'Dibujamos el indicador del punto actual de la trampa orbital. Ojo: en el caso de una trampa orbital elíptica, el atractor será una elipse
                    GraficosMBTrampaCopia.FillEllipse(New SolidBrush(Color.FromArgb(128, 0, 128, 0)), New Rectangle(New Point(MBTrampa.Width - (2.0 - (DesplazamientoXTrampa + NuevoDesplazamientoXTrampa)) * (MBTrampa.Width - 1) / 4.0 - 7.5 + CorreccionPosicionCirculo.X, MBTrampa.Height - (2.0 - (DesplazamientoYTrampa + NuevoDesplazamientoYTrampa)) * (MBTrampa.Height - 1) / 4.0 - 5.5 + CorreccionPosicionCirculo.Y), New Size(11, 11)))
                    ' The marker maps a total offset of -2..2 linearly onto 1..Width horizontally
                    ' (and likewise for height). It is then shifted by -7.5/-5.5 plus
                    ' CorreccionPosicionCirculo to centre the 11×11 circle. For example, with
                    ' Width 401 and a total of 0: 401 − 2×400/4 − 7.5 = 193.5, which is rounded to
                    ' an integer under Option Strict Off.
                    GraficosMBTrampaCopia.DrawEllipse(Pens.White, New Rectangle(New Point(MBTrampa.Width - (2.0 - (DesplazamientoXTrampa + NuevoDesplazamientoXTrampa)) * (MBTrampa.Width - 1) / 4.0 - 7.5 + CorreccionPosicionCirculo.X, MBTrampa.Height - (2.0 - (DesplazamientoYTrampa + NuevoDesplazamientoYTrampa)) * (MBTrampa.Height - 1) / 4.0 - 5.5 + CorreccionPosicionCirculo.Y), New Size(11, 11)))
                    PBVistaPreviaTrampa.Image = MBTrampaCopia
                    ' The label shows the live total. Y is negated so that moving the pointer
                    ' upward displays a positive y.
                    LBLValorDesplazamientoTrampa.Text = "x:" + FormateaNumero(DesplazamientoXTrampa + NuevoDesplazamientoXTrampa, 6, False) + ", y:" + FormateaNumero(-(DesplazamientoYTrampa + NuevoDesplazamientoYTrampa), 6, False)
                    ' The label is kept right-aligned with the preview box, since its width
                    ' changes with the text.
                    LBLValorDesplazamientoTrampa.Left = PBVistaPreviaTrampa.Left + PBVistaPreviaTrampa.Width - LBLValorDesplazamientoTrampa.Width
                ElseIf BTrampa <> TipoTrampaNombre.Item(AlgoritmoTrampaOrbital.Ninguna) And Not TemporizadorTrampa.Enabled Then
                    MBTrampaCopia = New Bitmap(MBTrampa)
                    GraficosMBTrampaCopia = Graphics.FromImage(MBTrampaCopia)
                    GraficosMBTrampaCopia.SmoothingMode = SmoothingMode.AntiAlias
                    'Dibujamos el indicador del punto actual de la trampa orbital. Ojo: en el caso de una trampa orbital elíptica, el atractor será una elipse
                    GraficosMBTrampaCopia.FillEllipse(New SolidBrush(Color.FromArgb(128, 0, 128, 0)), New Rectangle(New Point(MBTrampa.Width - (2.0 - DesplazamientoXTrampa) * (MBTrampa.Width - 1) / 4.0 - 7.5 + CorreccionPosicionCirculo.X, MBTrampa.Height - (2.0 - DesplazamientoYTrampa) * (MBTrampa.Height - 1) / 4.0 - 5.5 + CorreccionPosicionCirculo.Y), New Size(11, 11)))
                    GraficosMBTrampaCopia.DrawEllipse(Pens.White, New Rectangle(New Point(MBTrampa.Width - (2.0 - DesplazamientoXTrampa) * (MBTrampa.Width - 1) / 4.0 - 7.5 + CorreccionPosicionCirculo.X, MBTrampa.Height - (2.0 - DesplazamientoYTrampa) * (MBTrampa.Height - 1) / 4.0 - 5.5 + CorreccionPosicionCirculo.Y), New Size(11, 11)))
                    PBVistaPreviaTrampa.Image = MBTrampaCopia
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' On a left-button release, drag bookkeeping is always reset first. The pending offset is then
    ''' committed if the release qualifies. Finally, real events also clear the click-movement timer
    ''' state.
    ''' </summary>
    Private Sub PBVistaPreviaTrampa_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PBVistaPreviaTrampa.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Reseteamos las variables de control del movimiento del ratón
            DesplazamientoPendiente = New Point(0, 0)
            TocadoBordeDerecho = False
            TocadoBordeIzquierdo = False
            TocadoBordeSuperior = False
            TocadoBordeInferior = False
            PosicionCursor = New Point(My.Computer.Screen.Bounds.Width / 2, My.Computer.Screen.Bounds.Height / 2)
            AplicarDesplazamientoPendiente = False
            ' An interrupted selector consumes this release. The flag is cleared and nothing is
            ' committed or reset beyond the lines above.
            If InterrumpirSelector = True Then
                InterrumpirSelector = False : Exit Sub
            End If
            ' A commit needs a qualifying sender or mode, the base image, a configured trap, and
            ' movement on at least one axis. A click without movement changes nothing.
            If (sender.ToString = "AccesoDirecto" Or MovimientoClick = False) AndAlso IsNothing(MBTrampa) = False AndAlso DameNombreTrampaConfigurada() <> TipoTrampaNombre.Item(AlgoritmoTrampaOrbital.Ninguna) AndAlso Not (X1T = X2T And Y1T = Y2T) Then
                DesplazamientoXTrampa += NuevoDesplazamientoXTrampa
                DesplazamientoYTrampa += NuevoDesplazamientoYTrampa
                ' The X bounds shift opposite to the X offset, while the Y bounds shift with the Y
                ' offset. This follows the same sign convention as the negated y shown in the
                ' label.
                DXMinT -= NuevoDesplazamientoXTrampa
                DXMaxT -= NuevoDesplazamientoXTrampa
                DYMinT += NuevoDesplazamientoYTrampa
                DYMaxT += NuevoDesplazamientoYTrampa
                ' DibujaTrampaOrbital is called after the offsets and bounds are updated, so the
                ' redraw uses the new values.
                DibujaTrampaOrbital()
            End If
            ' Only real releases stop TemporizadorMovimientoClick, restore its 500 ms interval,
            ' clear the direction flags and zero the pending offset. Synthetic calls leave all of
            ' these in place.
            If sender.ToString <> "AccesoDirecto" Then
                MovimientoClick = False
                TemporizadorMovimientoClick.Tag = ""
                TemporizadorMovimientoClick.Stop()
                TemporizadorMovimientoClick.Interval = 500
                MovimientoArriba = False
                MovimientoAbajo = False
                MovimientoIzquierda = False
                MovimientoDerecha = False
                NuevoDesplazamientoXTrampa = 0
                NuevoDesplazamientoYTrampa = 0
            End If
        End If
    End Sub
#End Region
End Class
