' Drives the rotation preview of the editing form and the press-and-hold stepping that several
' preview boxes share, and it also rotates the canvas image and paints the trap palette strip. A
' press outside the inner area of a preview starts click mode: AplicaMovimientoClick fakes a
' one-step MouseDown, MouseMove, MouseUp sequence with the string "AccesoDirecto" as sender, and
' TemporizadorMovimientoClick repeats that sequence while the button stays down. A drag inside the
' rotation preview turns the horizontal pixel delta into degrees, clamps the running total to ±360
' and commits it on release through MostrarRotacion. RotarSinCalcular turns the canvas bitmap by
' right angles without recomputing it, and DibujaTiraColor paints the palette as a colour strip.
Imports System.Windows.Forms
Imports System.Drawing.Imaging
Imports FFExplorer.Comun
Imports FFExplorer.Modulos
Imports FFExplorer.Enumeraciones
Imports System.Runtime.InteropServices
Imports ComplexPlugin
Imports System.Math

Partial Friend Class FRMEdicion
    Inherits System.Windows.Forms.Form

#Region "Variables Generales - Edición"
    ' OPCIONES DE EDICION EN PANTALLA

#End Region

#Region "Variables Generales - Rotación"

#End Region

#Region "Variables Generales - Tira de color"

#End Region

    ''' <summary>
    ''' Controla el funcionamiento de los botones que se mantienen pulsados desde el lienzo
    ''' </summary>
    ''' <param name="Tag">Valor del Tag que se ha pasado por parámetro, indica sobre que gestor se realiza el movimiento de click</param>
    ''' <remarks></remarks>
    Private Sub AplicaMovimientoClick(ByVal Tag As String)

        ' Each step is a synthetic down at X=0,Y=0, then a move and an up at the step offset, so
        ' the handler sees a drag of exactly that offset. The handler then commits it on its own
        ' MouseUp.
        Select Case Tag
            ' Trap and distance cases test every direction flag separately, so two flags set
            ' together produce two steps in one call.
            Case "TRAMPA"
                If MovimientoArriba Then
                    PBVistaPreviaTrampa_MouseDown("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                    PBVistaPreviaTrampa_MouseMove("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, 0, -1, 0))
                    PBVistaPreviaTrampa_MouseUp("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, 0, -1, 0))
                End If
                If MovimientoAbajo Then
                    PBVistaPreviaTrampa_MouseDown("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                    PBVistaPreviaTrampa_MouseMove("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, 0, 1, 0))
                    PBVistaPreviaTrampa_MouseUp("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, 0, 1, 0))
                End If
                If MovimientoIzquierda Then
                    PBVistaPreviaTrampa_MouseDown("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                    PBVistaPreviaTrampa_MouseMove("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, -1, 0, 0))
                    PBVistaPreviaTrampa_MouseUp("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, -1, 0, 0))
                End If
                If MovimientoDerecha Then
                    PBVistaPreviaTrampa_MouseDown("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                    PBVistaPreviaTrampa_MouseMove("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, 1, 0, 0))
                    PBVistaPreviaTrampa_MouseUp("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, 1, 0, 0))
                End If
            Case "COLORACION_DISTANCIA"
                If MovimientoArriba Then
                    PBVistaPreviaColoracion_MouseDown("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                    PBVistaPreviaColoracion_MouseMove("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, 0, -1, 0))
                    PBVistaPreviaColoracion_MouseUp("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, 0, -1, 0))
                End If
                If MovimientoAbajo Then
                    PBVistaPreviaColoracion_MouseDown("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                    PBVistaPreviaColoracion_MouseMove("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, 0, 1, 0))
                    PBVistaPreviaColoracion_MouseUp("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, 0, 1, 0))
                End If
                If MovimientoIzquierda Then
                    PBVistaPreviaColoracion_MouseDown("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                    PBVistaPreviaColoracion_MouseMove("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, -1, 0, 0))
                    PBVistaPreviaColoracion_MouseUp("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, -1, 0, 0))
                End If
                If MovimientoDerecha Then
                    PBVistaPreviaColoracion_MouseDown("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                    PBVistaPreviaColoracion_MouseMove("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, 1, 0, 0))
                    PBVistaPreviaColoracion_MouseUp("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, 1, 0, 0))
                End If
            ' The angle, palette, strip and rotation cases use ElseIf, so left wins when both
            ' horizontal flags are set.
            Case "COLORACION_ANGULO"
                If MovimientoIzquierda Then
                    PBVistaPreviaColoracion_MouseDown("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                    PBVistaPreviaColoracion_MouseMove("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, -PixelesSaltoColoracion, 0, 0))
                    PBVistaPreviaColoracion_MouseUp("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, -PixelesSaltoColoracion, 0, 0))
                ElseIf MovimientoDerecha Then
                    PBVistaPreviaColoracion_MouseDown("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                    PBVistaPreviaColoracion_MouseMove("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, PixelesSaltoColoracion, 0, 0))
                    PBVistaPreviaColoracion_MouseUp("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, PixelesSaltoColoracion, 0, 0))
                End If
            Case "PALETA"
                If MovimientoIzquierda Then
                    PBVistaPreviaPaleta_MouseDown("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                    PBVistaPreviaPaleta_MouseMove("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, -PixelesSaltoPaleta, 0, 0))
                    PBVistaPreviaPaleta_MouseUp("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, -PixelesSaltoPaleta, 0, 0))
                ElseIf MovimientoDerecha Then
                    PBVistaPreviaPaleta_MouseDown("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                    PBVistaPreviaPaleta_MouseMove("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, PixelesSaltoPaleta, 0, 0))
                    PBVistaPreviaPaleta_MouseUp("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, PixelesSaltoPaleta, 0, 0))
                End If
            ' The colour strip reuses the palette step size, PixelesSaltoPaleta.
            Case "TIRACOLOR"
                If MovimientoIzquierda Then
                    PBVistaPreviaTiraColor_MouseDown("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                    PBVistaPreviaTiraColor_MouseMove("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, -PixelesSaltoPaleta, 0, 0))
                    PBVistaPreviaTiraColor_MouseUp("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, -PixelesSaltoPaleta, 0, 0))
                ElseIf MovimientoDerecha Then
                    PBVistaPreviaTiraColor_MouseDown("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                    PBVistaPreviaTiraColor_MouseMove("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, PixelesSaltoPaleta, 0, 0))
                    PBVistaPreviaTiraColor_MouseUp("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, PixelesSaltoPaleta, 0, 0))
                End If
            Case "ROTACION"

                ' The synthetic down sets X1R to 0 and the move sets X2R to ±1, so one step is
                ' 1/10^TBDecimal degrees, for example 0.01° when TBDecimal is 2.
                If MovimientoIzquierda Then
                    PBVistaPreviaRotacion_MouseDown("AccesoDirecto", New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, 0, 0, 0))
                    PBVistaPreviaRotacion_MouseMove("AccesoDirecto", New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, -1, 0, 0))
                    PBVistaPreviaRotacion_MouseUp("AccesoDirecto", New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, -1, 0, 0))
                ElseIf MovimientoDerecha Then
                    PBVistaPreviaRotacion_MouseDown("AccesoDirecto", New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, 0, 0, 0))
                    PBVistaPreviaRotacion_MouseMove("AccesoDirecto", New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, 1, 0, 0))
                    PBVistaPreviaRotacion_MouseUp("AccesoDirecto", New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, 1, 0, 0))
                End If

        End Select

    End Sub

    Private Sub TemporizadorMovimientoClick_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TemporizadorMovimientoClick.Tick

        ' MouseUp puts the interval back to 500 ms, so after a press the first repeat waits 500 ms
        ' and each later one waits 20 ms.
        TemporizadorMovimientoClick.Interval = 20

        ' After a release the Tag is "", which matches no case, so a stray tick does nothing.
        If Not IsNothing(TemporizadorMovimientoClick.Tag) Then

            Select Case TemporizadorMovimientoClick.Tag.ToString
                Case "TRAMPA"
                    AplicaMovimientoClick("TRAMPA")
                Case "COLORACION_DISTANCIA"
                    AplicaMovimientoClick("COLORACION_DISTANCIA")
                Case "COLORACION_ANGULO"
                    AplicaMovimientoClick("COLORACION_ANGULO")
                Case "PALETA"
                    AplicaMovimientoClick("PALETA")
                Case "TIRACOLOR"
                    AplicaMovimientoClick("TIRACOLOR")
                Case "ROTACION"
                    AplicaMovimientoClick("ROTACION")
            End Select

        End If

    End Sub

    Private Sub PBVistaPreviaRotacion_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBVistaPreviaRotacion.MouseDown

        If e.Button = Windows.Forms.MouseButtons.Left Then

            ' Synthetic calls and presses in the inner area start a drag. Any other press,
            ' including one on a side rectangle, starts click mode.
            If sender.ToString = "AccesoDirecto" OrElse RectanguloInteriorExtendido.Contains(PBVistaPreviaRotacion.PointToClient(Cursor.Position)) Then
                InterrumpirSelector = False

                ' A drag measures from this X. Setting both ends equal keeps MouseUp from
                ' committing when the pointer never moved.
                X1R = e.X
                X2R = e.X
            Else
                ' MovimientoClick keeps the real mouse moves out of the drag branch while
                ' synthetic steps do the work.
                MovimientoClick = True

                If RectanguloDerechoExtendido.Contains(PBVistaPreviaRotacion.PointToClient(Cursor.Position)) Then
                    MovimientoDerecha = True
                ElseIf RectanguloIzquierdoExtendido.Contains(PBVistaPreviaRotacion.PointToClient(Cursor.Position)) Then
                    MovimientoIzquierda = True
                End If

                ' One step is applied at once, so a short click moves once even if the timer never
                ' ticks.
                AplicaMovimientoClick("ROTACION")

                ' The running timer is not restarted, so holding the button does not reset its
                ' countdown.
                If Not TemporizadorMovimientoClick.Enabled Then
                    TemporizadorMovimientoClick.Tag = "ROTACION"
                    TemporizadorMovimientoClick.Start()
                End If
            End If

        End If

    End Sub

    Private Sub PBVistaPreviaRotacion_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBVistaPreviaRotacion.MouseMove

        ' With no button pressed this only draws the hover highlight and sets the cursor.
        If e.Button = Windows.Forms.MouseButtons.None Then
            ' The previous copy is disposed only after the picture box has been given the new
            ' image, so the box never shows a disposed bitmap.
            Dim MBRotacionCopiaAnterior As Image = MBRotacionCopia
            If Not IsNothing(GraficosMBRotacionCopia) Then GraficosMBRotacionCopia.Dispose()
            MBRotacionCopia = New Bitmap(MBRotacion)
            GraficosMBRotacionCopia = Graphics.FromImage(MBRotacionCopia)
            GraficosMBRotacionCopia.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

            If RectanguloDerechoExtendido.Contains(PBVistaPreviaRotacion.PointToClient(Cursor.Position)) Then
                PBVistaPreviaRotacion.Cursor = Cursors.PanEast
                ' Alpha 96 makes the highlight translucent over the preview.
                Using Pincel As New SolidBrush(Color.FromArgb(96, ColorAzulMuyOscuro.R, ColorAzulMuyOscuro.G, ColorAzulMuyOscuro.B))
                    GraficosMBRotacionCopia.FillRectangle(Pincel, RectanguloDerechoExtendido)
                End Using
                GraficosMBRotacionCopia.DrawRectangle(LapizAzulDiscontinuoPersonalizado, RectanguloDerechoExtendido)
                PBVistaPreviaRotacion.Image = MBRotacionCopia
            ElseIf RectanguloIzquierdoExtendido.Contains(PBVistaPreviaRotacion.PointToClient(Cursor.Position)) Then
                PBVistaPreviaRotacion.Cursor = Cursors.PanWest
                Using Pincel As New SolidBrush(Color.FromArgb(96, ColorAzulMuyOscuro.R, ColorAzulMuyOscuro.G, ColorAzulMuyOscuro.B))
                    GraficosMBRotacionCopia.FillRectangle(Pincel, RectanguloIzquierdoExtendido)
                End Using
                GraficosMBRotacionCopia.DrawRectangle(LapizAzulDiscontinuoPersonalizado, RectanguloIzquierdoExtendido)
                PBVistaPreviaRotacion.Image = MBRotacionCopia
            Else
                PBVistaPreviaRotacion.Image = MBRotacion

                ' At a ±360 limit the cursor shows the only direction still allowed.
                If DesplazamientoRotacion = -360 Then
                    PBVistaPreviaRotacion.Cursor = Cursors.PanEast
                ElseIf DesplazamientoRotacion = 360 Then
                    PBVistaPreviaRotacion.Cursor = Cursors.PanWest
                Else
                    PBVistaPreviaRotacion.Cursor = Cursors.NoMoveHoriz
                End If
            End If

            If Not IsNothing(MBRotacionCopiaAnterior) Then MBRotacionCopiaAnterior.Dispose()
        Else
            ' Real moves count only in drag mode. Synthetic moves always count. A pending
            ' InterrumpirSelector blocks both.
            If (sender.ToString = "AccesoDirecto" Or Not MovimientoClick) AndAlso Not InterrumpirSelector AndAlso e.Button = Windows.Forms.MouseButtons.Left Then

                ' Indeterminate marks the displayed rotation as an unsaved preview while dragging.
                If CHKVerRotacionActual.Checked Then
                    CHKVerRotacionActual.CheckState = CheckState.Indeterminate
                End If

                X2R = e.X

                ' In drag mode the pointer wraps around the screen edges, so a drag is not limited
                ' by screen width.
                If Not MovimientoClick Then
                    PosicionCursor = New Point(My.Computer.Screen.Bounds.Width / 2, My.Computer.Screen.Bounds.Height / 2)
                    AplicarDesplazamientoPendiente = False
                    '.: Se situa el raton al entrar por un extremo
                    If Cursor.Position.X = My.Computer.Screen.Bounds.Width - 1 AndAlso Not TocadoBordeDerecho Then
                        ' At the right edge, unless the right limit was already hit, the pointer
                        ' jumps to X=0. The left edge works the same way in reverse.
                        PosicionCursor.X = 0
                        AplicarDesplazamientoPendiente = True
                    ElseIf Cursor.Position.X = 0 AndAlso Not TocadoBordeIzquierdo Then
                        PosicionCursor.X = My.Computer.Screen.Bounds.Width - 1
                        AplicarDesplazamientoPendiente = True
                    End If

                    If AplicarDesplazamientoPendiente Then
                        ' The delta dragged so far is banked before the pointer jumps, so no
                        ' rotation is lost.
                        DesplazamientoPendiente.X += (X2R - X1R)
                        Cursor.Position = PosicionCursor
                        ' The synthetic MouseDown resets X1R and X2R to the new pointer position,
                        ' so after the jump the delta equals the banked amount.
                        PBVistaPreviaRotacion_MouseDown("AccesoDirecto", New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, PBVistaPreviaRotacion.PointToClient(PosicionCursor).X, PBVistaPreviaRotacion.PointToClient(PosicionCursor).Y, 0))
                        AplicarDesplazamientoPendiente = False
                    End If
                End If

                ' The pixel delta is scaled by 10^-TBDecimal. With TBDecimal = 1, a 50 px drag
                ' plus 20 banked gives 7°.
                NuevoDesplazamientoRotacion = (X2R + DesplazamientoPendiente.X - X1R) * (1 / 10 ^ TBDecimal.Value)

                ' Se establecen los límites
                If DesplazamientoRotacion + NuevoDesplazamientoRotacion >= 360 Then
                    TocadoBordeDerecho = True
                    ' The step is clamped so the total is exactly the limit. With a total of 350
                    ' and a step of 15, the step becomes 10.
                    NuevoDesplazamientoRotacion = 360 - DesplazamientoRotacion
                    If Not MovimientoClick Then
                        PBVistaPreviaRotacion.Cursor = Cursors.PanWest
                    End If
                ElseIf DesplazamientoRotacion + NuevoDesplazamientoRotacion <= -360 Then
                    TocadoBordeIzquierdo = True
                    NuevoDesplazamientoRotacion = -360 - DesplazamientoRotacion
                    If Not MovimientoClick Then
                        PBVistaPreviaRotacion.Cursor = Cursors.PanEast
                    End If
                Else
                    ' Moving back inside the range clears both edge flags, which lets the pointer
                    ' wrap again.
                    TocadoBordeDerecho = False
                    TocadoBordeIzquierdo = False
                    If Not MovimientoClick Then
                        PBVistaPreviaRotacion.Cursor = Cursors.NoMoveHoriz
                    End If
                End If

                Dim GradosRotacionActual As Double

                ' The canvas rotation is kept in radians and converted here. It counts as zero
                ' when the canvas form is hidden, so the preview shows the total relative to what
                ' is already applied.
                GradosRotacionActual = If(MainFormInstance.FRMActivo.Visible = True, MainFormInstance.FRMActivo._Parametros.Rotacion * (180 / PI), 0)

                PBVistaPreviaRotacion.BackColor = Color.White

                ' If no radio button is checked, the preview picture is left as it was.
                If RBEje.Checked Then
                    PonRotacion(My.Resources.EjeCoordenadas, DesplazamientoRotacion + NuevoDesplazamientoRotacion - GradosRotacionActual)
                ElseIf RBEstrella.Checked Then
                    PonRotacion(My.Resources.PuntosCardinales, DesplazamientoRotacion + NuevoDesplazamientoRotacion - GradosRotacionActual)
                ElseIf RBMapa.Checked Then
                    PonRotacion(My.Resources.Mapamundi, DesplazamientoRotacion + NuevoDesplazamientoRotacion - GradosRotacionActual)
                ElseIf RBMandelbrot.Checked Then
                    PonRotacion(My.Resources.MandelbrotByN, DesplazamientoRotacion + NuevoDesplazamientoRotacion - GradosRotacionActual)
                End If


                Dim ValorItem As Double = DesplazamientoRotacion + NuevoDesplazamientoRotacion

                ' The sign is written explicitly and the magnitude formatted with the maximum
                ' number of decimals. An exact 0 falls to the last branch.
                If ValorItem > 0 And ValorItem < 360 Then
                    LBLValorRotacion.Text = "+" + FormateaNumero(ValorItem, TBDecimal.Maximum, False) + " º"
                ElseIf ValorItem < 0 And ValorItem > -360 Then
                    LBLValorRotacion.Text = "-" + FormateaNumero(Math.Abs(ValorItem), TBDecimal.Maximum, False) + " º"
                ElseIf ValorItem = 360 Then
                    LBLValorRotacion.Text = "+360 º"
                ElseIf ValorItem = -360 Then
                    LBLValorRotacion.Text = "-360 º"
                Else
                    LBLValorRotacion.Text = "0 º"
                End If

                ' Right-aligns the label with the preview border, because its width changes with
                ' the text.
                LBLValorRotacion.Left = PBordeVistaPreviaRotacion.Left + PBordeVistaPreviaRotacion.Width - LBLValorRotacion.Width
            End If
        End If

    End Sub


    Private Sub PBVistaPreviaRotacion_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBVistaPreviaRotacion.MouseUp

        If e.Button = Windows.Forms.MouseButtons.Left Then

            ' The wrap state is cleared on every left release, synthetic ones included, so the
            ' next step starts fresh.
            DesplazamientoPendiente = New Point(0, 0)
            TocadoBordeDerecho = False
            TocadoBordeIzquierdo = False
            PosicionCursor = New Point(My.Computer.Screen.Bounds.Width / 2, My.Computer.Screen.Bounds.Height / 2)
            AplicarDesplazamientoPendiente = False

            ' An interrupted selection ends here without committing the pending delta.
            If InterrumpirSelector Then
                InterrumpirSelector = False
                Exit Sub
            End If

            ' A real release in click mode commits nothing here, because each synthetic step
            ' already committed its own delta.
            If (sender.ToString = "AccesoDirecto" Or Not MovimientoClick) AndAlso e.Button = Windows.Forms.MouseButtons.Left AndAlso X1R <> X2R Then
                DesplazamientoRotacion += NuevoDesplazamientoRotacion

                ' TraspasandoEstado is forced to True during the display update and restored
                ' afterwards, so nested calls see the earlier value again.
                Dim TmpTraspasandoEstado As Boolean = TraspasandoEstado
                TraspasandoEstado = True

                MostrarRotacion(DesplazamientoRotacion, False)

                TraspasandoEstado = TmpTraspasandoEstado
            End If

            ' Only a real release ends click mode. It stops repetition, restores the 500 ms
            ' first-repeat delay and clears both directions.
            If sender.ToString <> "AccesoDirecto" Then
                MovimientoClick = False

                TemporizadorMovimientoClick.Tag = ""
                TemporizadorMovimientoClick.Stop()
                TemporizadorMovimientoClick.Interval = 500
                MovimientoIzquierda = False
                MovimientoDerecha = False
            End If

        End If

    End Sub

    Friend Sub MostrarRotacion(ByVal Grados As Double, Optional ByVal ActualizarDesplazamiento As Boolean = False)
        ' Takes the remainder of division by 360 and keeps the sign. 370 becomes 10 and -370
        ' becomes -10.
        Grados = ((Grados / 360) - Truncate(Grados / 360)) * 360

        ' Residues under 0.01° are treated as zero, which hides floating-point leftovers.
        If Abs(Grados) < 0.01 OrElse Abs(Grados) = 360 Then Grados = 0

        If Grados > 0 And Grados < 360 Then
            LBLValorRotacion.Text = "+" + FormateaNumero(Grados, TBDecimal.Maximum, False) + " º"
        ElseIf Grados < 0 And Grados > -360 Then
            LBLValorRotacion.Text = "-" + FormateaNumero(Math.Abs(Grados), TBDecimal.Maximum, False) + " º"
        ElseIf Grados = 360 Then
            LBLValorRotacion.Text = "+360 º"
        ElseIf Grados = -360 Then
            LBLValorRotacion.Text = "-360 º"
        Else
            LBLValorRotacion.Text = "0 º"
        End If

        LBLValorRotacion.Left = PBordeVistaPreviaRotacion.Left + PBordeVistaPreviaRotacion.Width - LBLValorRotacion.Width

        ' The stored total is overwritten only on request. MouseUp passes False because it has
        ' already updated the total.
        If ActualizarDesplazamiento Then DesplazamientoRotacion = Grados

        ' Stop then Start restarts the countdown, so the rotation timer ticks one interval after
        ' the latest call.
        TemporizadorRotacion.Stop()
        TemporizadorRotacion.Start()
    End Sub

    Friend Sub RotarSinCalcular(ByVal Grados As Double, ByVal FRM As FRMLienzo)
        ' Rotation is applied around the unrotated centre, with the sign flipped and converted to
        ' radians.
        FRM.AplicarRotacion(New ComplexPlugin.RotacionEscenica(FRM.DameCentroSinRotar, -Grados * (PI / 180)))
        FRM.UltimosParametrosAplicadosJSON = FRMExportarParametros.DameParametrosJSON(TipoParametros.CONFIGURADOS, FRM, False, "", "", "")

        Dim HistorialJSON As HistorialCambiosJSON = FRM.DameHistorialActivo()
        ' Takes the history entry at the current undo position, which is the state the user
        ' currently sees.
        Dim HistorialJSONObjeto As HistorialCambiosJSON.Objetos = HistorialJSON.ObjetosHistorial(HistorialJSON.PosicionDeshacer)

        Dim Bmp As Bitmap = Nothing
        ' HistorialActivo means the bitmap came from history and must be written back. Calculando
        ' = False means only the displayed canvas image was available.
        Dim HistorialActivo As Boolean = False
        Dim Calculando As Boolean = True

        ' Podremos utilizar la imagen del historial o la imagen de preliminar, la última, nunca la del lienzo porque el usuario
        ' ha interactuado con el ratón y la imagen original ya no está.
        If Not IsNothing(HistorialJSONObjeto.Imagen) Then
            Bmp = CType(HistorialJSONObjeto.Imagen.Clone, Bitmap)
            HistorialActivo = True
        ElseIf Not IsNothing(FRM.MBCalculo) Then
            Bmp = CType(FRM.MBCalculo.Clone, Bitmap)
        ElseIf Not IsNothing(FRM.MBLienzo) Then
            Bmp = CType(FRM.MBLienzo.Clone, Bitmap)
            Calculando = False
        End If

        If Not IsNothing(Bmp) Then
            ' RotateFlip turns clockwise, so -90 maps to 270 and -270 to 90. Angles that are not
            ' right angles leave the bitmap unchanged.
            Select Case True
                Case Grados = -90
                    Bmp.RotateFlip(RotateFlipType.Rotate270FlipNone)
                Case Grados = 90
                    Bmp.RotateFlip(RotateFlipType.Rotate90FlipNone)
                Case Grados = 180 OrElse Grados = -180
                    Bmp.RotateFlip(RotateFlipType.Rotate180FlipNone)
                Case Grados = -270
                    Bmp.RotateFlip(RotateFlipType.Rotate90FlipNone)
                Case Grados = 270
                    Bmp.RotateFlip(RotateFlipType.Rotate270FlipNone)
            End Select

            If HistorialActivo Then
                HistorialJSONObjeto.Imagen = Bmp
            End If

            FRM.ActualizaHistorial(False, HistorialJSONObjeto)

            ' When a calculated image exists, MBCalculo keeps the raw result and the canvas shows
            ' a gamma-corrected copy. Otherwise the bitmap is shown as it is.
            If Calculando Then
                FRM.MBCalculo = CType(Bmp.Clone, Bitmap)

                FRM.MBLienzo = AjustarGamma(CType(Bmp.Clone, Bitmap), FRM._Parametros.CorreccionGamma)
            Else
                FRM.MBLienzo = CType(Bmp.Clone, Bitmap)
            End If

            ' The canvas is redrawn at once, and ComunicaEstado(False) reports the new state.
            FRM.PBLienzo.Image = FRM.MBLienzo
            FRM.PBLienzo.Refresh()
            FRM.ComunicaEstado(False)
        End If
    End Sub

#Region "Tira de Color"
    Private Sub DibujaTiraColor()
        ' A new 32-bit ARGB bitmap matching the box's client size is built on each call.
        MBTiraColor = New Bitmap(PBVistaPreviaTiraColor.ClientSize.Width, PBVistaPreviaTiraColor.ClientSize.Height, PixelFormat.Format32bppArgb)
        Dim GraphicMB As Graphics = Graphics.FromImage(MBTiraColor)

        ' Maps each column to a palette index. With length 256 and width 128 the ratio is 2, so
        ' column 10 takes colour 20.
        Dim Relacion As Double = PaletaTrampa.Longitud / MBTiraColor.Width

        For X = 0 To MBTiraColor.Width - 1
            Using Lapiz As New Pen(PaletaTrampa.DameColor(Floor(X * Relacion)), 1)
                GraphicMB.DrawLine(Lapiz, X, 0, X, MBTiraColor.Height - 1)
            End Using
        Next
        GraphicMB.Dispose()

        PBVistaPreviaTiraColor.Image = MBTiraColor

        ' A positive offset gets an explicit "+". A negative number already carries its own "-".
        ' The label sits just left of the strip.
        LBLValorDesplazamientoPaletaTrampa.Text = If(DesplazamientoPaletaTrampa > 0, "+", "") & DesplazamientoPaletaTrampa
        LBLValorDesplazamientoPaletaTrampa.Left = PBVistaPreviaTiraColor.Left - LBLValorDesplazamientoPaletaTrampa.Width

        ' The displayed offset is stored in the palette, so both stay in step.
        PaletaTrampa.Desplazamiento = DesplazamientoPaletaTrampa
    End Sub
#End Region

End Class
