' Turns the release of a canvas drag into a change of the plotted region: panning, box zoom,
' zooming in or out around a point or the view centre, re-centring, or rotation. The button and
' the exact set of Ctrl, Shift and Alt held at release choose the action. The drag runs from the
' press point (X0, Y0) to the latest point (X2, Y2), which the handler reads from class fields
' along with _Parametros, MBLienzo and the mode flags. Pixel distances become plane units through
' per-pixel scales, and the new bounds are written into _Parametros. The fractal is then redrawn
' unless nothing changed or the zoom limit was hit, and all but one path end by resetting the
' title, control box, pending pan and cursor.
Imports ComplexPlugin
Imports System.Linq
Imports System.Numerics
Imports FFExplorer.Enumeraciones
Imports FFExplorer.Fuentes.Fractales
Imports FFExplorer.Fuentes.Funciones
Imports FFExplorer.Fuentes.Animaciones

Partial Friend Class FRMLienzo
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Modifier keys are read from My.Computer.Keyboard at the moment of release, not from e, so
    ''' the keys held when the button comes up decide the action.
    ''' </summary>
    Private Sub PBLienzo_MouseUp(sender As Object, e As MouseEventArgs) Handles PBLienzo.MouseUp
        ' Branches set these two flags so the common tail knows whether to redraw: SinCambio means
        ' the view was left as it was, and LimiteAlcanzado means CompruebaLimiteZoom refused the
        ' new bounds.
        Dim LimiteAlcanzado As Boolean = False
        Dim SinCambio As Boolean = False
        Dim Divisor As Integer
        Dim Angulo As Double
        Dim Izquierda, Derecha, Superior, Inferior, Ancho, Alto As Integer
        Dim EscalaX, EscalaY As Double

        If Not InterrumpirSelector Then
            CreandoSeleccion = False
            ' With SinBarreras the drag is four times less sensitive: a 200-pixel horizontal drag
            ' gives 50 degrees instead of 200.
            Divisor = If(SinBarreras, 4, 1)
            ' The angle is the horizontal drag distance in pixels divided by Divisor, clamped to
            ' -360..360. For example, a 500-pixel drag with Divisor 1 gives 360, and a purely
            ' vertical drag gives 0.
            Angulo = If((X2 - X0) / Divisor > 0, Math.Min((X2 - X0) / Divisor, 360), If((X2 - X0) / Divisor < 0, Math.Max((X2 - X0) / Divisor, -360), 0))

            ' Nothing is done when the pointer did not move. It is also skipped when a
            ' right-button drag with exactly Ctrl or exactly Shift reached a full turn of ±360
            ' degrees, since that rotation returns to the start. Either case falls to the Else
            ' that only puts the stored image back.
            If Not (X0 = X2 And Y0 = Y2) And Not (e.Button = MouseButtons.Right And ((My.Computer.Keyboard.CtrlKeyDown AndAlso Not My.Computer.Keyboard.ShiftKeyDown And Not My.Computer.Keyboard.AltKeyDown) Or (My.Computer.Keyboard.ShiftKeyDown AndAlso Not My.Computer.Keyboard.CtrlKeyDown And Not My.Computer.Keyboard.AltKeyDown)) And Math.Abs(Angulo) = 360) Then
                ' Normalises the drag into a rectangle whatever its direction, so Izquierda <=
                ' Derecha and Superior <= Inferior.
                Izquierda = Math.Min(X0, X2)
                Derecha = Math.Max(X0, X2)
                Superior = Math.Min(Y0, Y2)
                Inferior = Math.Max(Y0, Y2)
                Ancho = MBLienzo.Width
                Alto = MBLienzo.Height
                ' Plane units per pixel. For example, a range of -2..2 on a 400-pixel-wide canvas
                ' gives 0.01 per pixel.
                EscalaX = (_Parametros.FXmax - _Parametros.FXmin) / Ancho
                EscalaY = (_Parametros.FYmax - _Parametros.FYmin) / Alto

                ' A one-time grid setting is used up by any action except a left-button pan with
                ' exactly Shift or exactly Ctrl, which keeps it for the next action.
                If Not (e.Button = MouseButtons.Left AndAlso ((My.Computer.Keyboard.ShiftKeyDown AndAlso Not My.Computer.Keyboard.CtrlKeyDown AndAlso Not My.Computer.Keyboard.AltKeyDown) OrElse (My.Computer.Keyboard.CtrlKeyDown AndAlso Not My.Computer.Keyboard.ShiftKeyDown AndAlso Not My.Computer.Keyboard.AltKeyDown))) Then
                    If UtilizarRejilla = TipoEjecucion.UNA_VEZ Then
                        UtilizarRejilla = TipoEjecucion.NUNCA
                    End If
                End If

                If e.Button = MouseButtons.Left AndAlso ((My.Computer.Keyboard.ShiftKeyDown AndAlso Not My.Computer.Keyboard.CtrlKeyDown AndAlso Not My.Computer.Keyboard.AltKeyDown) OrElse (My.Computer.Keyboard.CtrlKeyDown AndAlso Not My.Computer.Keyboard.ShiftKeyDown AndAlso Not My.Computer.Keyboard.AltKeyDown)) Then
                    ' Pan: the window moves opposite to the drag so the content follows the
                    ' cursor. Y is subtracted because screen rows grow downward while plane Y
                    ' grows upward. Dragging 50 pixels right at 0.01 per pixel lowers FXmin and
                    ' FXmax by 0.5.
                    _Parametros.FXmin += (X0 - X2) * EscalaX
                    _Parametros.FXmax += (X0 - X2) * EscalaX
                    _Parametros.FYmin -= (Y0 - Y2) * EscalaY
                    _Parametros.FYmax -= (Y0 - Y2) * EscalaY
                    If DesplazamientoRapido Then
                        ' Quick panning passes the start and end points so only the uncovered
                        ' strips need computing.
                        CalculaAreasVacias(New Point(X0, Y0), New Point(X2, Y2))
                    End If

                ElseIf e.Button = MouseButtons.Right AndAlso My.Computer.Keyboard.CtrlKeyDown AndAlso Not My.Computer.Keyboard.AltKeyDown AndAlso Not My.Computer.Keyboard.ShiftKeyDown AndAlso Consultas.EsAlgoritmoConRotacion(_Parametros.Algoritmo) Then
                    ' Right button with only Ctrl on an algorithm that supports rotation: rotate
                    ' about the view centre. Any existing computed image is rotated first as a
                    ' preview.
                    If Not IsNothing(MBCalculo) Then
                        MBCalculo = Imagenes.RotaImagen(MBCalculo, Angulo)
                    End If
                    If Interrupcion = 0 Then
                        ' A 180-degree turn, or a multiple of 90 on a square canvas, maps the
                        ' pixel grid onto itself. In those cases FRMEdicion rotates without
                        ' recalculating. Exit Sub then skips the closing steps at the end of this
                        ' method.
                        If Math.Abs(Angulo) = 180 OrElse (Ancho = Alto AndAlso Math.Abs(Angulo) Mod 90 = 0) Then
                            My.Forms.FRMEdicion.RotarSinCalcular(Angulo, Me)
                            If Modo = ModoLienzo.NORMAL Then
                                ActualizaTituloDescriptivo()
                                BloqueoCalculo(False)
                            End If
                            Exit Sub
                        End If
                    End If
                    ' The angle is negated and converted to radians, so a 90-degree drag becomes
                    ' -π/2, about -1.5708.
                    AplicarRotacion(New ComplexPlugin.RotacionEscenica(DameCentroSinRotar(), -Angulo * (Math.PI / 180)))

                ElseIf e.Button = MouseButtons.Right AndAlso My.Computer.Keyboard.ShiftKeyDown AndAlso Not My.Computer.Keyboard.AltKeyDown AndAlso Not My.Computer.Keyboard.CtrlKeyDown AndAlso Consultas.EsAlgoritmoConRotacion(_Parametros.Algoritmo) Then
                    ' Right button with only Shift: the same rotation, but about the press point.
                    Dim CentroRotacion As Complex
                    If Not IsNothing(MBCalculo) Then
                        MBCalculo = Imagenes.RotaImagen(MBCalculo, Angulo, New Point(X0, Y0))
                    End If
                    ' The press pixel is mapped to plane coordinates and then passed through
                    ' ComplexPlugin.Rotar with the current _Parametros.Rotacion before it becomes
                    ' the rotation centre.
                    CentroRotacion = ComplexPlugin.Rotar(_Parametros.FXmin + X0 * EscalaX, _Parametros.FYmax - Y0 * EscalaY, _Parametros.Rotacion)
                    AplicarRotacion(New ComplexPlugin.RotacionEscenica(CentroRotacion, -Angulo * (Math.PI / 180)))

                ElseIf e.Button = MouseButtons.Left Then
                    ' Left button with Alt+Ctrl: zoom in around the press point. Only the
                    ' selection width is used; the height comes from the canvas aspect. On a
                    ' 400x300 canvas a 100-pixel-wide selection gives a 100x75 zone.
                    If My.Computer.Keyboard.AltKeyDown AndAlso My.Computer.Keyboard.CtrlKeyDown AndAlso Not My.Computer.Keyboard.ShiftKeyDown Then
                        Dim CentroX, CentroY, NuevoXmin, NuevoXmax, NuevoYmin, NuevoYmax As Double
                        Dim Zona As RectangleF
                        CentroX = _Parametros.FXmin + X0 * EscalaX
                        CentroY = _Parametros.FYmax - Y0 * EscalaY
                        Zona.Size = New SizeF(Derecha - Izquierda, CInt((Derecha - Izquierda) / (Ancho / Alto)))
                        Zona.Width = Math.Min(Zona.Size.Width, Ancho)
                        Zona.Height = Math.Min(Zona.Size.Height, Alto)
                        ' If the zone covers the whole canvas, the view would not change, so the
                        ' stored image is shown again and SinCambio is set.
                        If Zona.Width = Ancho And Zona.Height = Alto Then
                            PBLienzo.Image = MBLienzo
                            SinCambio = True
                        Else
                            NuevoYmin = CentroY - Zona.Height / 2 * EscalaY
                            NuevoYmax = CentroY + Zona.Height / 2 * EscalaY
                            NuevoXmin = CentroX - Zona.Width / 2 * EscalaX
                            NuevoXmax = CentroX + Zona.Width / 2 * EscalaX
                            ' The new bounds are committed only when CompruebaLimiteZoom returns
                            ' False; otherwise _Parametros keeps its old window.
                            LimiteAlcanzado = CompruebaLimiteZoom(NuevoYmin, NuevoYmax, NuevoXmin, NuevoXmax)
                            If Not LimiteAlcanzado Then
                                _Parametros.FYmin = NuevoYmin
                                _Parametros.FYmax = NuevoYmax
                                _Parametros.FXmin = NuevoXmin
                                _Parametros.FXmax = NuevoXmax
                            End If
                        End If
                    ElseIf My.Computer.Keyboard.AltKeyDown AndAlso Not My.Computer.Keyboard.ShiftKeyDown And Not My.Computer.Keyboard.CtrlKeyDown Then
                        ' Left button with only Alt: the same aspect-kept zoom in, but centred on
                        ' the middle of the current view instead of the press point.
                        Dim CentroX, CentroY, NuevoXmin, NuevoXmax, NuevoYmin, NuevoYmax As Double
                        Dim Zona As RectangleF
                        CentroX = _Parametros.FXmax - (_Parametros.FXmax - _Parametros.FXmin) / 2
                        CentroY = _Parametros.FYmax - (_Parametros.FYmax - _Parametros.FYmin) / 2
                        Zona.Size = New SizeF(Derecha - Izquierda, CInt((Derecha - Izquierda) / (Ancho / Alto)))
                        Zona.Width = Math.Min(Zona.Size.Width, Ancho)
                        Zona.Height = Math.Min(Zona.Size.Height, Alto)
                        If Zona.Width = Ancho And Zona.Height = Alto Then
                            PBLienzo.Image = MBLienzo
                            SinCambio = True
                        Else
                            NuevoYmin = CentroY - Zona.Height / 2 * EscalaY
                            NuevoYmax = CentroY + Zona.Height / 2 * EscalaY
                            NuevoXmin = CentroX - Zona.Width / 2 * EscalaX
                            NuevoXmax = CentroX + Zona.Width / 2 * EscalaX
                            LimiteAlcanzado = CompruebaLimiteZoom(NuevoYmin, NuevoYmax, NuevoXmin, NuevoXmax)
                            If Not LimiteAlcanzado Then
                                _Parametros.FYmin = NuevoYmin
                                _Parametros.FYmax = NuevoYmax
                                _Parametros.FXmin = NuevoXmin
                                _Parametros.FXmax = NuevoXmax
                            End If
                        End If
                    Else
                        ' Plain left drag: the selected rectangle becomes the new window as drawn,
                        ' without keeping the aspect. NuevoXmax is taken from the old minimum
                        ' before NuevoXmin is shifted. With FXmin -2, 0.01 per pixel and a
                        ' selection of 100..200, the result is -1..0.
                        Dim NuevoXmin, NuevoXmax, NuevoYmin, NuevoYmax As Double
                        NuevoXmin = _Parametros.FXmin
                        NuevoYmax = _Parametros.FYmax
                        NuevoXmax = NuevoXmin + Derecha * EscalaX
                        NuevoXmin += Izquierda * EscalaX
                        NuevoYmin = NuevoYmax - Inferior * EscalaY
                        NuevoYmax -= Superior * EscalaY
                        LimiteAlcanzado = CompruebaLimiteZoom(NuevoYmin, NuevoYmax, NuevoXmin, NuevoXmax)
                        If Not LimiteAlcanzado Then
                            _Parametros.FXmax = NuevoXmax
                            _Parametros.FXmin = NuevoXmin
                            _Parametros.FYmin = NuevoYmin
                            _Parametros.FYmax = NuevoYmax
                        End If
                    End If

                ElseIf e.Button = MouseButtons.Middle OrElse e.Button = MouseButtons.Right Then
                    ' Right button with Alt+Ctrl: zoom out around the press point. A narrower
                    ' selection zooms out further. On a 400x300 canvas, a 100-pixel selection
                    ' gives Ampliacion 600 and a 1000x750 zone, 2.5 times the old span.
                    If e.Button = MouseButtons.Right AndAlso My.Computer.Keyboard.AltKeyDown AndAlso My.Computer.Keyboard.CtrlKeyDown AndAlso Not My.Computer.Keyboard.ShiftKeyDown Then
                        Dim CentroX, CentroY, NuevoXmin, NuevoXmax, NuevoYmin, NuevoYmax As Double
                        Dim Ampliacion As Integer
                        Dim Zona As RectangleF
                        CentroX = _Parametros.FXmin + X0 * EscalaX
                        CentroY = _Parametros.FYmax - Y0 * EscalaY
                        Ampliacion = Math.Max((Ancho - (Derecha - Izquierda)) * 2, 0)
                        ' A selection at least as wide as the canvas gives Ampliacion 0, which
                        ' means no zoom out.
                        If Ampliacion = 0 Then
                            PBLienzo.Image = MBLienzo
                            SinCambio = True
                        Else
                            Zona.Size = New SizeF(Ancho + Ampliacion, CInt((Ancho + Ampliacion) / (Ancho / Alto)))
                            NuevoXmax = CentroX + Zona.Width / 2 * EscalaX
                            NuevoXmin = CentroX - Zona.Width / 2 * EscalaX
                            NuevoYmin = CentroY - Zona.Height / 2 * EscalaY
                            NuevoYmax = CentroY + Zona.Height / 2 * EscalaY
                            LimiteAlcanzado = CompruebaLimiteZoom(NuevoYmin, NuevoYmax, NuevoXmin, NuevoXmax)
                            If Not LimiteAlcanzado Then
                                _Parametros.FYmin = NuevoYmin
                                _Parametros.FYmax = NuevoYmax
                                _Parametros.FXmin = NuevoXmin
                                _Parametros.FXmax = NuevoXmax
                            End If
                        End If
                    ElseIf e.Button = MouseButtons.Right And My.Computer.Keyboard.AltKeyDown AndAlso Not My.Computer.Keyboard.ShiftKeyDown And Not My.Computer.Keyboard.CtrlKeyDown Then
                        ' Right button with only Alt: the same zoom out, centred on the middle of
                        ' the current view.
                        Dim CentroX, CentroY, NuevoXmin, NuevoXmax, NuevoYmin, NuevoYmax As Double
                        Dim Ampliacion As Integer
                        Dim Zona As RectangleF
                        CentroX = _Parametros.FXmax - (_Parametros.FXmax - _Parametros.FXmin) / 2
                        CentroY = _Parametros.FYmax - (_Parametros.FYmax - _Parametros.FYmin) / 2
                        Ampliacion = Math.Max((Ancho - (Derecha - Izquierda)) * 2, 0)
                        If Ampliacion = 0 Then
                            PBLienzo.Image = MBLienzo
                            SinCambio = True
                        Else
                            Zona.Size = New SizeF(Ancho + Ampliacion, CInt((Ancho + Ampliacion) / (Ancho / Alto)))
                            NuevoXmax = CentroX + Zona.Width / 2 * EscalaX
                            NuevoXmin = CentroX - Zona.Width / 2 * EscalaX
                            NuevoYmin = CentroY - Zona.Height / 2 * EscalaY
                            NuevoYmax = CentroY + Zona.Height / 2 * EscalaY
                            LimiteAlcanzado = CompruebaLimiteZoom(NuevoYmin, NuevoYmax, NuevoXmin, NuevoXmax)
                            If Not LimiteAlcanzado Then
                                _Parametros.FYmin = NuevoYmin
                                _Parametros.FYmax = NuevoYmax
                                _Parametros.FXmin = NuevoXmin
                                _Parametros.FXmax = NuevoXmax
                            End If
                        End If
                    ElseIf e.Button = MouseButtons.Middle Or (e.Button = MouseButtons.Right AndAlso Not My.Computer.Keyboard.AltKeyDown And Not My.Computer.Keyboard.CtrlKeyDown And Not My.Computer.Keyboard.ShiftKeyDown) Then
                        ' Middle button with any keys, or right button with none: re-centre the
                        ' view on the selection centre while keeping the canvas span.
                        Dim CentroSeleccionX, CentroSeleccionY As Integer
                        CentroSeleccionX = CInt(Derecha - (Derecha - Izquierda) / 2)
                        CentroSeleccionY = CInt(Inferior - (Inferior - Superior) / 2)
                        ' FXmax is computed from the old FXmin before FXmin is overwritten, and
                        ' FYmin from the old FYmax. Reordering these lines would shift the window.
                        ' On a 400-pixel canvas with the centre at 250, the span becomes old FXmin
                        ' + 50..450 pixels.
                        _Parametros.FXmax = _Parametros.FXmin + (CentroSeleccionX + Math.Round(Ancho / 2)) * EscalaX
                        _Parametros.FXmin = _Parametros.FXmin + (CentroSeleccionX - Int(Ancho / 2)) * EscalaX
                        _Parametros.FYmin = _Parametros.FYmax - (CentroSeleccionY + Math.Round(Alto / 2)) * EscalaY
                        _Parametros.FYmax = _Parametros.FYmax - (CentroSeleccionY - Int(Alto / 2)) * EscalaY
                        ' The right button also zooms out around the new centre. Each axis grows
                        ' by twice what the selection lacks of the canvas size, so the aspect can
                        ' change. For example, a 100-pixel selection on a 400-pixel width makes
                        ' the span 1000 pixels.
                        If e.Button = MouseButtons.Right Then
                            Dim CentroX, CentroY As Double
                            Dim AmpliacionX, AmpliacionY As Integer
                            CentroX = _Parametros.FXmax - (_Parametros.FXmax - _Parametros.FXmin) / 2
                            CentroY = _Parametros.FYmax - (_Parametros.FYmax - _Parametros.FYmin) / 2
                            AmpliacionX = (Ancho - (Derecha - Izquierda)) * 2
                            AmpliacionY = (Alto - (Inferior - Superior)) * 2
                            Izquierda = CInt(Ancho / 2 - (Ancho + AmpliacionX) / 2)
                            Superior = CInt(Alto / 2 - (Alto + AmpliacionY) / 2)
                            Derecha = CInt(Ancho / 2 + (Ancho + AmpliacionX) / 2)
                            Inferior = CInt(Alto / 2 + (Alto + AmpliacionY) / 2)
                            _Parametros.FYmin = CentroY - (Inferior - Superior) / 2 * EscalaY
                            _Parametros.FYmax = CentroY + (Inferior - Superior) / 2 * EscalaY
                            _Parametros.FXmin = CentroX - (Derecha - Izquierda) / 2 * EscalaX
                            _Parametros.FXmax = CentroX + (Derecha - Izquierda) / 2 * EscalaX
                        ElseIf DesplazamientoRapido Then
                            ' Middle-button re-centring with quick panning moves content from the
                            ' selection centre to the canvas centre, so only the uncovered areas
                            ' are computed.
                            CalculaAreasVacias(New Point(CentroSeleccionX, CentroSeleccionY), New Point(CInt(Int(MBLienzo.Width / 2)), CInt(Int(MBLienzo.Height / 2))))
                        End If
                    Else
                        ' Any other combination changes nothing. This includes Ctrl or Shift with
                        ' the right button on an algorithm without rotation. It puts the stored
                        ' image back and goes on to the final reset below.
                        PBLienzo.Image = MBLienzo
                        SinCambio = True
                    End If
                End If

                ' Redraw only when a branch changed the bounds and the zoom limit did not block
                ' it.
                If Not SinCambio Then
                    If Not LimiteAlcanzado Then
                        ' The stored image is put back only when no modifier is held, or when the
                        ' button is none of the three. With a modifier held, the picture box keeps
                        ' what it currently shows.
                        If (e.Button <> MouseButtons.Left AndAlso e.Button <> MouseButtons.Middle AndAlso e.Button <> MouseButtons.Right) OrElse (Not My.Computer.Keyboard.CtrlKeyDown AndAlso Not My.Computer.Keyboard.ShiftKeyDown AndAlso Not My.Computer.Keyboard.AltKeyDown) Then
                            PBLienzo.Image = MBLienzo
                        End If
                        ' Focus is tried a second time if the first call returns False.
                        If Not Me.Focus() Then
                            Me.Focus()
                        End If
                        Select Case Modo
                            Case ModoLienzo.VISOR_JULIA
                                DibujaFractal_VisorJulia()
                            Case ModoLienzo.VISOR_JULITER
                                DibujaFractal_VisorJuliter()
                            Case Else
                                ' The first argument is True only when AreasVacias has exactly one
                                ' element and either Refresco is set or the picture box has no
                                ' image.
                                DibujaFractal(AreasVacias.Length = 1 AndAlso (Refresco OrElse IsNothing(PBLienzo.Image)), True, True, False)
                        End Select
                    ElseIf Not (X0 - X2 = 0 Or Y0 - Y2 = 0) Then
                        ' The zoom limit was hit on a drag with both width and height. The icon is
                        ' set in NORMAL mode, with a different resource when quick panning is on,
                        ' and the limit is shown.
                        If Modo = ModoLienzo.NORMAL Then
                            Icon = If(DesplazamientoRapido, My.Resources.FRMActivoNaranjaBlanco, My.Resources.FRMActivoNaranja)
                        End If
                        MuestraLimiteDeZoom()
                    End If
                End If
            Else
                ' Reached for a click without movement, or for a full-turn rotation: only the
                ' stored image is restored.
                PBLienzo.Image = MBLienzo
            End If
        Else
            ' The interrupted selection consumes this release; clearing the flag lets the next
            ' release be handled.
            InterrumpirSelector = False
        End If

        ' Closing steps run on every path except the early Exit Sub after an exact rotation.
        ActualizaTituloDescriptivo()
        ControlBox = True
        DesplazamientoPendiente = New Point(0, 0)
        ' The cursor position is reset to the screen centre, for example (960, 540) on a 1920x1080
        ' screen.
        PosicionCursor = New Point(CInt(My.Computer.Screen.Bounds.Width / 2), CInt(My.Computer.Screen.Bounds.Height / 2))
        AplicarDesplazamientoPendiente = False
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Leaving the canvas clears the tracked mouse coordinates. If the canvas is enabled and has an
    ''' image, MuestraCopiaLienzo is called, and in NORMAL mode the state is reported through
    ''' ComunicaEstado(True).
    ''' </summary>
    Private Sub PBLienzo_MouseLeave(sender As Object, e As EventArgs) Handles PBLienzo.MouseLeave
        CoordenadasRaton = Nothing
        If PBLienzo.Enabled AndAlso Not IsNothing(MBLienzo) Then
            MuestraCopiaLienzo()
            If Modo = ModoLienzo.NORMAL Then
                ComunicaEstado(True)
            End If
        End If
    End Sub

End Class
