' Handles mouse and keyboard input on the fractal canvas. Holding J, U or L while clicking a
' Mandelbrot-mode fractal turns the clicked point into a Julia or Juliter constant. O plots an
' orbit from the clicked point, and F or a double click recentres the view. The key-down handler
' records the held key in TeclaPulsada, which the click handler reads and clears. Mouse-down
' starts a drag selection on a copy of the canvas, and Escape, J or F pressed during the drag
' cancels it. MouseDown disables the ControlBox, and only an Escape key-up turns it back on.
Imports System.Numerics

Partial Friend Class FRMLienzo
    Inherits Form

#Region "Variables"

#End Region

#Region "Eventos"


    Private Sub PBLienzo_MouseClick(sender As Object, e As MouseEventArgs) Handles PBLienzo.MouseClick

        ' Both buttons choose the point. Only the left button also copies the viewer's zoom,
        ' centre and rotation; the right button keeps the current framing.
        If e.Button = Windows.Forms.MouseButtons.Left OrElse e.Button = Windows.Forms.MouseButtons.Right Then
            ' The clicked complex point becomes the Julia constant c. Each Mandelbrot-type
            ' algorithm is swapped for its Julia twin with the same variant suffix, for example
            ' NOVAMHI to NOVAJHI. An algorithm without a case keeps its value.
            If TeclaPulsada = Keys.J AndAlso Consultas.EsModoMandelbrot(_Parametros.Algoritmo) Then
                _Parametros.ConstanteC = CoordenadasRaton
                Select Case _Parametros.Algoritmo
                    Case Enumeraciones.AlgoritmoFractal.MANDELBROT : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.JULIA
                    Case Enumeraciones.AlgoritmoFractal.MANDELBROTI : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.JULIAI
                    Case Enumeraciones.AlgoritmoFractal.MANDELBROTM : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.JULIAM
                    Case Enumeraciones.AlgoritmoFractal.PHOENIXM : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.PHOENIXJ
                    Case Enumeraciones.AlgoritmoFractal.PHOENIXMI : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.PHOENIXJI
                    Case Enumeraciones.AlgoritmoFractal.PHOENIXMM : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.PHOENIXJM
                    Case Enumeraciones.AlgoritmoFractal.NOVAMN : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.NOVAJN
                    Case Enumeraciones.AlgoritmoFractal.NOVAMNI : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.NOVAJNI
                    Case Enumeraciones.AlgoritmoFractal.NOVAMNM : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.NOVAJNM
                    Case Enumeraciones.AlgoritmoFractal.NOVAMH : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.NOVAJH
                    Case Enumeraciones.AlgoritmoFractal.NOVAMHI : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.NOVAJHI
                    Case Enumeraciones.AlgoritmoFractal.NOVAMHM : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.NOVAJHM
                    Case Enumeraciones.AlgoritmoFractal.NOVAMHO : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.NOVAJHO
                    Case Enumeraciones.AlgoritmoFractal.NOVAMHOI : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.NOVAJHOI
                    Case Enumeraciones.AlgoritmoFractal.NOVAMHOM : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.NOVAJHOM
                    Case Enumeraciones.AlgoritmoFractal.NOVAMSC : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.NOVAJSC
                    Case Enumeraciones.AlgoritmoFractal.NOVAMSCI : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.NOVAJSCI
                    Case Enumeraciones.AlgoritmoFractal.NOVAMSCM : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.NOVAJSCM
                    Case Enumeraciones.AlgoritmoFractal.NOVAMW : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.NOVAJW
                    Case Enumeraciones.AlgoritmoFractal.NOVAMWI : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.NOVAJWI
                    Case Enumeraciones.AlgoritmoFractal.NOVAMWM : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.NOVAJWM
                    Case Enumeraciones.AlgoritmoFractal.NOVAMC : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.NOVAJC
                    Case Enumeraciones.AlgoritmoFractal.NOVAMCI : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.NOVAJCI
                    Case Enumeraciones.AlgoritmoFractal.NOVAMCM : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.NOVAJCM
                    Case Enumeraciones.AlgoritmoFractal.BURNINGSHIPM : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.BURNINGSHIPJ
                    Case Enumeraciones.AlgoritmoFractal.BURNINGSHIPMI : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.BURNINGSHIPJI
                    Case Enumeraciones.AlgoritmoFractal.BURNINGSHIPMM : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.BURNINGSHIPJM
                    Case Enumeraciones.AlgoritmoFractal.SPIDERM : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.SPIDERJ
                    Case Enumeraciones.AlgoritmoFractal.SPIDERMI : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.SPIDERJI
                    Case Enumeraciones.AlgoritmoFractal.SPIDERMM : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.SPIDERJM
                    Case Enumeraciones.AlgoritmoFractal.MANOWARM : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.MANOWARJ
                    Case Enumeraciones.AlgoritmoFractal.MANOWARMI : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.MANOWARJI
                    Case Enumeraciones.AlgoritmoFractal.MANOWARMM : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.MANOWARJM
                    Case Enumeraciones.AlgoritmoFractal.LAMBDAM : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.LAMBDAJ
                    Case Enumeraciones.AlgoritmoFractal.LAMBDAMI : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.LAMBDAJI
                    Case Enumeraciones.AlgoritmoFractal.LAMBDAMM : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.LAMBDAJM
                    Case Enumeraciones.AlgoritmoFractal.MAGNET1M : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.MAGNET1J
                    Case Enumeraciones.AlgoritmoFractal.MAGNET1MI : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.MAGNET1JI
                    Case Enumeraciones.AlgoritmoFractal.MAGNET1MM : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.MAGNET1JM
                    Case Enumeraciones.AlgoritmoFractal.MAGNET2M : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.MAGNET2J
                    Case Enumeraciones.AlgoritmoFractal.MAGNET2MI : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.MAGNET2JI
                    Case Enumeraciones.AlgoritmoFractal.MAGNET2MM : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.MAGNET2JM
                    Case Enumeraciones.AlgoritmoFractal.FORMULAM : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.FORMULAJ
                    Case Enumeraciones.AlgoritmoFractal.FORMULAMI : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.FORMULAJI
                    Case Enumeraciones.AlgoritmoFractal.FORMULAMM : _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.FORMULAJM
                End Select
                ' When the Julia viewer window exists, a drawing it has in progress is told to
                ' stop. Its zoom and centre are then mapped onto this canvas's size so the new
                ' fractal matches the viewer's framing. The bounds are kept only when
                ' CompruebaLimiteZoom reports no limit; otherwise the limit message is shown and
                ' the old bounds stay.
                If Comun.MainFormInstance.FRMLienzoDisponible(Comun.MainFormInstance.FRMLienzoVisorJulias) Then
                    If Comun.MainFormInstance.FRMLienzoVisorJulias.DibujandoJulia Then Comun.MainFormInstance.FRMLienzoVisorJulias.InterrumpirCalculo = True
                    If e.Button = System.Windows.Forms.MouseButtons.Left Then
                        Dim Zoom As Double = FRMParametros.DameZoom(Comun.MainFormInstance.FRMLienzoVisorJulias)
                        Dim CoordenadasCentrales As Complex = FRMParametros.DameCoordenadasCentrales(Comun.MainFormInstance.FRMLienzoVisorJulias)
                        Dim autoXmin As Double, autoXmax As Double, autoYmin As Double, autoYmax As Double
                        FRMParametros.EstableceCoordenadasZoom(Me, autoXmin, autoXmax, autoYmin, autoYmax, Zoom, CoordenadasCentrales)
                        If Not CompruebaLimiteZoom(autoYmin, autoYmax, autoXmin, autoXmax) Then
                            _Parametros.FXmin = autoXmin : _Parametros.FXmax = autoXmax
                            _Parametros.FYmin = autoYmin : _Parametros.FYmax = autoYmax
                            _Parametros.Rotacion = Comun.MainFormInstance.FRMLienzoVisorJulias._Parametros.Rotacion
                        Else
                            MuestraLimiteDeZoom()
                        End If
                    End If
                End If
                ' Redraws with the new algorithm, then clears the held key so the next click is an
                ' ordinary one.
                Call DibujaFractal(False, True, True, False) : TeclaPulsada = Keys.None
            ElseIf TeclaPulsada = Keys.U OrElse TeclaPulsada = Keys.L Then
                ' U and L both set the Juliter constant from the click and take the iteration
                ' count from the viewer's scroll bar. Only U also adopts the viewer's framing; L
                ' keeps the current view.
                If Consultas.EsModoMandelbrot(_Parametros.Algoritmo) Then
                    _Parametros.ConstanteJ = CoordenadasRaton
                    If Comun.MainFormInstance.FRMLienzoDisponible(Comun.MainFormInstance.FRMLienzoVisorJuliter) Then
                        If Comun.MainFormInstance.FRMLienzoVisorJuliter.DibujandoJuliter Then Comun.MainFormInstance.FRMLienzoVisorJuliter.InterrumpirCalculo = True
                        _Parametros.IteracionJ = Comun.MainFormInstance.FRMLienzoVisorJuliter.HSBIteracionJuliter.Value
                        If e.Button = System.Windows.Forms.MouseButtons.Left Then
                            Dim Zoom As Double = FRMParametros.DameZoom(Comun.MainFormInstance.FRMLienzoVisorJuliter)
                            Dim CoordenadasCentrales As Complex = FRMParametros.DameCoordenadasCentrales(Comun.MainFormInstance.FRMLienzoVisorJuliter)
                            Dim autoXmin As Double, autoXmax As Double, autoYmin As Double, autoYmax As Double
                            FRMParametros.EstableceCoordenadasZoom(Me, autoXmin, autoXmax, autoYmin, autoYmax, Zoom, CoordenadasCentrales)
                            If TeclaPulsada = Keys.U Then
                                If Not CompruebaLimiteZoom(autoYmin, autoYmax, autoXmin, autoXmax) Then
                                    _Parametros.FXmin = autoXmin : _Parametros.FXmax = autoXmax
                                    _Parametros.FYmin = autoYmin : _Parametros.FYmax = autoYmax
                                    _Parametros.Rotacion = Comun.MainFormInstance.FRMLienzoVisorJuliter._Parametros.Rotacion
                                Else
                                    MuestraLimiteDeZoom()
                                End If
                            End If
                        End If
                    Else
                        'Solo nos hemos ceñido a las iteraciones
                        _Parametros.IteracionJ = Math.Max(1, CInt(_Parametros.Iteraciones / 8))
                    End If
                    ' Colouring is switched on automatically only the first time, while it is
                    ' still undefined, and only if the Juliter iteration is below the maximum. A
                    ' value the user has already chosen is never overwritten.
                    _Parametros.ColoracionJ = If(_Parametros.ColoracionJ = Enumeraciones.EstadosColoracionJ.NO_DEFINIDO AndAlso _Parametros.IteracionJ < _Parametros.Iteraciones, Enumeraciones.EstadosColoracionJ.ACTIVADO, _Parametros.ColoracionJ)
                    Call DibujaFractal(False, True, True, False) : TeclaPulsada = Keys.None
                End If
            ElseIf TeclaPulsada = Keys.O AndAlso Consultas.EsFamiliaMandelbrot(_Parametros.Algoritmo) Then
                ' Orbits are drawn only for the Mandelbrot family, where the clicked point plays
                ' the role of c.
                Orbita(CoordenadasRaton) : TeclaPulsada = Keys.None
            ElseIf TeclaPulsada = Keys.F Then
                ' F plus a click reuses the double-click recentring. That handler reads X1 and Y1
                ' from the preceding MouseDown, not from this event's coordinates.
                PBLienzo_MouseDoubleClick(sender, e)
                TeclaPulsada = Keys.None
            End If
        End If
    End Sub

    ''' <summary>
    ''' Iterates z = z^ExponenteDeZ + c from ZInicial, with c taken from the clicked point, and
    ''' draws the path as a red polyline with a green marker on its last point.
    ''' </summary>
    Private Sub Orbita(Punto As Complex)

        Dim np0 As Complex = _Parametros.ZInicial               ' z0 -> este el punto del plano complejo (punto c de Mandelbrot o Julia) del cual sale la orbita
        Dim nc As Complex = Punto ' Autocorrección de la constante c
        ' Inverse algorithms iterate on 1/c, so the clicked point is inverted to match the
        ' rendered plane.
        If Consultas.EsModoInverso(_Parametros.Algoritmo) Then nc = Complex.Reciprocal(nc)
        Dim i As Integer                                        ' Número de iteraccione (contador)
        Dim COArbitrario As New Complex(_Parametros.XMin + (_Parametros.XMax - _Parametros.XMin) / 2,
                                        _Parametros.YMin + (_Parametros.YMax - _Parametros.YMin) / 2)
        ' Both centres are in complex units. Their difference, divided by the units-per-pixel
        ' steps DecX and DecY, gives the pixel offset that places the orbit's reference point
        ' CentroR on the canvas. The y axis is flipped because pixel rows grow downward.
        Dim COFractalVisor As New Complex(_Parametros.FXmin + (_Parametros.FXmax - _Parametros.FXmin) / 2 + np0.Real,
                                          _Parametros.FYmin + (_Parametros.FYmax - _Parametros.FYmin) / 2 + np0.Imaginary)
        Dim COFractalVisorR As Complex = ComplexPlugin.Rotar(np0, -_Parametros.Rotacion)
        Dim RecorridoOrbita As Complex = COArbitrario - COFractalVisor
        Dim DecX As Double = (_Parametros.FXmax - _Parametros.FXmin) / MBLienzo.Width
        Dim DecY As Double = (_Parametros.FYmax - _Parametros.FYmin) / MBLienzo.Height
        Dim CentroR As New PointF(CSng(MBLienzo.Width / 2 + (COFractalVisorR.Real + RecorridoOrbita.Real) / DecX),
                                  CSng(MBLienzo.Height / 2 - (COFractalVisorR.Imaginary + RecorridoOrbita.Imaginary) / DecY))
        ' The starting point is placed without rotation. Each later point is rotated by -Rotacion
        ' before conversion, so it lines up with the rotated render.
        Dim ArrCOrbitas() As PointF = {New PointF(CSng(CentroR.X + np0.Real / DecX), CSng(CentroR.Y - np0.Imaginary / DecY))}
        Dim ArrNOrbita() As Double = {New Complex(ArrCOrbitas(0).X, ArrCOrbitas(0).Y).Magnitude}

        ' The loop stops after Iteraciones steps or once Norma exceeds auxRadioEscape2, whichever
        ' comes first. A path therefore holds at most Iteraciones + 1 points.
        While i < _Parametros.Iteraciones AndAlso ComplexPlugin.Norma(np0) <= _Parametros.auxRadioEscape2

            np0 = Complex.Pow(np0, _Parametros.ExponenteDeZ) + nc
            COFractalVisorR = ComplexPlugin.Rotar(np0, -_Parametros.Rotacion)
            ' The array grows one slot per step through ReDim Preserve, so each step copies the
            ' whole array; the cost grows quadratically with the iteration count.
            ReDim Preserve ArrCOrbitas(ArrCOrbitas.Length)
            ArrCOrbitas(ArrCOrbitas.Length - 1) = New PointF(CSng(CentroR.X + COFractalVisorR.Real / DecX), CSng(CentroR.Y - COFractalVisorR.Imaginary / DecY))
            ReDim Preserve ArrNOrbita(ArrNOrbita.Length)
            ArrNOrbita(ArrNOrbita.Length - 1) = New Complex(ArrCOrbitas(ArrCOrbitas.Length - 1).X, ArrCOrbitas(ArrCOrbitas.Length - 1).Y).Magnitude
            i += 1

        End While

        ' The canvas is rebuilt from a clone of MBCalculo on every call, so an earlier orbit is
        ' wiped before the new one is drawn.
        ' Only the old Graphics is released: the old MBLienzo can still be shown by other
        ' panels (File, Export parameters) until they refresh.
        If GRMBLienzo IsNot Nothing Then GRMBLienzo.Dispose()
        MBLienzo = Imagenes.AjustarGamma(CType(MBCalculo.Clone(), Bitmap), _Parametros.CorreccionGamma)
        GRMBLienzo = Graphics.FromImage(MBLienzo)
        GRMBLienzo.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        GRMBLienzo.DrawLines(Pens.Red, ArrCOrbitas)

        ' The marker is centred on the last computed point, which is either where the orbit
        ' escaped or where the iteration cap was reached.
        Call GRMBLienzo.DrawImage(MapaDeBitsVisorVerde, New RectangleF(New Point(CInt(ArrCOrbitas(ArrCOrbitas.Length - 1).X - MapaDeBitsVisorVerde.Width / 2),
                                                                                 CInt(ArrCOrbitas(ArrCOrbitas.Length - 1).Y - MapaDeBitsVisorVerde.Height / 2)), MapaDeBitsVisorVerde.Size))
        PBLienzo.Image = MBLienzo

    End Sub

    ''' <summary>
    ''' Only the first of J, U, L, F or O is recorded; while one is held, other keys do not replace
    ''' it. The key-up handler clears it.
    ''' </summary>
    Private Sub PBLienzo_KeyDown(sender As Object, e As KeyEventArgs)

        If TeclaPulsada = Keys.None Then
            If e.KeyCode = Keys.J OrElse e.KeyCode = Keys.U OrElse e.KeyCode = Keys.L OrElse
               e.KeyCode = Keys.F OrElse e.KeyCode = Keys.O Then TeclaPulsada = e.KeyCode
        End If

        ' Escape, J or F pressed while a mouse button is down aborts the drag. MBOperaciones is
        ' repainted from the clean MBLienzo, plus any active framing guides, which erases the
        ' selection rectangle.
        If e.KeyCode = Keys.Escape OrElse e.KeyCode = Keys.J OrElse e.KeyCode = Keys.F Then
            If Windows.Forms.Control.MouseButtons <> System.Windows.Forms.MouseButtons.None Then
                PBLienzo.Cursor = Cursors.Default : InterrumpirSelector = True : CreandoSeleccion = False
                If GRMBOperaciones IsNot Nothing Then GRMBOperaciones.Dispose()
                GRMBOperaciones = Graphics.FromImage(MBOperaciones)
                GRMBOperaciones.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                GRMBOperaciones.DrawImage(MBLienzo, 0, 0)
                If MostrarGuiasMedios OrElse MostrarGuiasTercios OrElse MostrarGuiasAureasR OrElse MostrarGuiasAureasL OrElse MostrarGuiasCirculoMaximo OrElse MostrarGuiasCirculoTercio Then DibujaGuiasEncuadre()
                PBLienzo.Image = MBOperaciones
                Exit Sub
            End If
        End If

        ' F5 is ignored here so modifier handling does not run for it.
        If e.KeyCode = Keys.F5 Then
            Exit Sub
        ElseIf e.Control OrElse e.Shift OrElse e.Alt Then
            ' When the held modifier changes, the last mouse position (X2, Y2) is replayed through
            ' MouseMove. The drag preview then updates for the new modifier without the mouse
            ' moving.
            If TeclaControlPulsada <> e.KeyCode Then
                TeclaControlPulsada = e.KeyCode
                PBLienzo_MouseMove(Me, New MouseEventArgs(Windows.Forms.Control.MouseButtons, 1, X2, Y2, 0))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Releasing any key during a selection refreshes the preview the same way and keeps focus on
    ''' the canvas. Both held-key fields are always cleared.
    ''' </summary>
    Private Sub PBLienzo_KeyUp(sender As Object, e As KeyEventArgs)

        If CreandoSeleccion Then
            e.Handled = True : PBLienzo.Focus()
            PBLienzo_MouseMove(Me, New MouseEventArgs(Windows.Forms.Control.MouseButtons, 1, X2, Y2, 0))
        End If
        If e.KeyCode = Keys.Escape Then ControlBox = True
        TeclaPulsada = Keys.None
        TeclaControlPulsada = Keys.None

    End Sub

    ''' <summary>
    ''' Shifts the visible window so that the MouseDown point (X1, Y1) becomes the centre, keeping
    ''' the same width and height in pixels. For example, with a width of 800 and X1 = 500, the new
    ''' columns run 100..900, so FXmin moves right by 100 DecX.
    ''' </summary>
    Private Sub PBLienzo_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles PBLienzo.MouseDoubleClick

        If e.Button = Windows.Forms.MouseButtons.Left Then
            CoordenadasCentralesSeleccion = ComplexPlugin.Rotar(_Parametros.FXmin + (_Parametros.FXmax - _Parametros.FXmin) / MBLienzo.Width * e.X,
                                           _Parametros.FYmax - (_Parametros.FYmax - _Parametros.FYmin) / MBLienzo.Height * e.Y, _Parametros.Rotacion)
            Dim DecX As Double = (_Parametros.FXmax - _Parametros.FXmin) / MBLienzo.Width
            Dim DecY As Double = (_Parametros.FYmax - _Parametros.FYmin) / MBLienzo.Height
            Dim newXmin As Integer = CInt(X1 - Int(MBLienzo.Width / 2))
            Dim newYmin As Integer = CInt(Y1 - Int(MBLienzo.Height / 2))
            Dim newXmax As Integer = CInt(X1 + Math.Round(MBLienzo.Width / 2))
            Dim newYmax As Integer = CInt(Y1 + Math.Round(MBLienzo.Height / 2))
            ' FXmax must be set before FXmin, and FYmin before FYmax. Each of these lines uses the
            ' old FXmin or FYmax as its origin, and swapping the order would shift the second
            ' bound twice.
            _Parametros.FXmax = _Parametros.FXmin + newXmax * DecX
            _Parametros.FXmin = _Parametros.FXmin + newXmin * DecX
            _Parametros.FYmin = _Parametros.FYmax - newYmax * DecY
            _Parametros.FYmax = _Parametros.FYmax - newYmin * DecY
            ' In fast-pan mode, the areas uncovered by moving from the click to the centre are
            ' computed, so that only those areas need recalculating.
            If DesplazamientoRapido Then CalculaAreasVacias(New Point(X1, Y1), New Point(CInt(Int(MBLienzo.Width / 2)), CInt(Int(MBLienzo.Height / 2))))
            ' Viewer windows use their own redraw routines; any other mode uses the main canvas
            ' render.
            Select Case Modo
                Case Enumeraciones.ModoLienzo.VISOR_JULIA : Call DibujaFractal_VisorJulia()
                Case Enumeraciones.ModoLienzo.VISOR_JULITER : Call DibujaFractal_VisorJuliter()
                Case Else : Call DibujaFractal(False, True, True, False)
            End Select
        End If

    End Sub

    Private Sub PBLienzo_MouseDown(sender As Object, e As MouseEventArgs) Handles PBLienzo.MouseDown

        ' Focusing the form first and then the picture box leaves keyboard focus on the canvas
        ' during the drag. The held key is kept: under Mono this raises the form's LostFocus.
        Dim Tecla As Keys = TeclaPulsada : Me.Focus() : InterrumpirSelector = False : PBLienzo.Focus() : TeclaPulsada = Tecla
        CreandoSeleccion = True
        ' The complex point under the cursor, rotated with the view, is stored as the selection
        ' centre. The y value comes from FYmax downward because pixel rows grow downward.
        CoordenadasCentralesSeleccion = ComplexPlugin.Rotar(_Parametros.FXmin + (_Parametros.FXmax - _Parametros.FXmin) / MBLienzo.Width * e.X,
                                        _Parametros.FYmax - (_Parametros.FYmax - _Parametros.FYmin) / MBLienzo.Height * e.Y, _Parametros.Rotacion)
        ' A sender whose ToString is "AccesoDirecto" keeps the previous drag origin X0/Y0. Every
        ' other sender starts a new one. X1..Y2 are always reset to the press point.
        If sender.ToString <> "AccesoDirecto" Then X0 = e.X : Y0 = e.Y
        X1 = e.X : Y1 = e.Y : X2 = e.X : Y2 = e.Y
        RectanguloUbicacionVisorEspecial = New Rectangle(New Point(CInt(X1 - MapaDeBitsVisorEspecialAzul.Width / 2), CInt(Y1 - MapaDeBitsVisorEspecialAzul.Height / 2)), MapaDeBitsVisorEspecialAzul.Size)
        ' The drag draws on this copy, so the selection can be erased by repainting from MBLienzo.
        ' ControlBox stays disabled until Escape is released.
        MBOperaciones = New Bitmap(MBLienzo)
        If GRMBOperaciones IsNot Nothing Then GRMBOperaciones.Dispose()
        GRMBOperaciones = Graphics.FromImage(MBOperaciones)
        ControlBox = False

    End Sub

#End Region

End Class
