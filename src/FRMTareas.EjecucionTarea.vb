' Runs an animation task on the shared task canvas: a click either starts a loop or signals a
' running loop to stop. While running, each pass pumps the message queue, then for every ticked
' option nudges one group of fractal parameters on MainFormInstance.FRMLienzoTarea._Parametros by
' its slider's amount, clamping or wrapping each result to its allowed range. The sections run in
' a fixed order: palette, iterations, zoom, exponent, rotation, trap settings, initial Z, axis
' pan, C or J, Julia iteration, D and R. Iterations come before the Julia iteration because the
' Julia iteration is bounded by the new iteration count. At the end of each pass the configured
' parameters are serialized to JSON, and the fractal is redrawn only if that text differs from the
' last snapshot. A second click re-enters this handler through DoEvents and takes the stop branch,
' which puts the caption back to the start text that the loop checks.
Imports System.Numerics

Partial Friend Class FRMTareas
    Inherits Form

#Region "Eventos"

    'Inicia o detiene la tarea en el supuesto de que se pueda ejecutar
    Friend Sub BTNIniciar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNIniciar.Click
        ' The whole handler does nothing while the active canvas has zero width or height. The
        ' zoom step later divides by the task canvas size captured below.
        If Not (MainFormInstance.FRMActivo.MBLienzo.Width = 0 Or MainFormInstance.FRMActivo.MBLienzo.Height = 0) Then
            ' The button caption is the only run/stop flag shared with the loop. It is compared
            ' case-insensitively with the localized start text: a match means start, anything else
            ' means a loop is already running and must be stopped.
            If UCase(BTNIniciar.Text) = UCase(Recursos.GetString("General_Iniciar", CIRecursos)) Then
                ' Switching the caption away from the start text before entering the loop is what
                ' keeps the loop's exit check from firing at once. The stop branch below switches
                ' it back.
                BTNIniciar.Text = Recursos.GetString("General_Detener", CIRecursos)
                ' Deteniendo is cleared here and set to True by the stop branch. The loop itself
                ' does not read it; it reads the caption.
                Deteniendo = False
                ' Called with True before the loop and with False on the normal loop exit, so the
                ' two calls bracket the run.
                PrepararFormulario(True)
                Me.Text = Recursos.GetString("FRMTareas_Tareas", CIRecursos) & " - ID: " & MainFormInstance.FRMLienzoTarea.IdentificadorFRM

                'Variables para controlar el zoom
                Dim ZOTMP As Integer
                ' Zoom window in pixel coordinates of the task canvas. It is recomputed from the
                ' slider on every pass in which zoom is active.
                Dim ZOXIni As Double = 0.0R
                Dim ZOYIni As Double = 0.0R
                Dim ZOXFin As Double = 0.0R
                Dim ZOYFin As Double = 0.0R
                ' ZOAlto receives the canvas width and ZOAncho its height. All the zoom arithmetic
                ' below treats ZOAlto as the horizontal pixel count and ZOAncho as the vertical
                ' one. Both are captured once, so resizing the canvas during the run does not
                ' affect them.
                Dim ZOAlto As Integer = MainFormInstance.FRMLienzoTarea.MBLienzo.Width
                Dim ZOAncho As Integer = MainFormInstance.FRMLienzoTarea.MBLienzo.Height
                ' Aspect ratio, width over height. For an 800 x 600 canvas it is 1.3333, and the
                ' vertical shrink per pass is the horizontal one divided by it.
                Dim ZOProporcion As Double = ZOAlto / ZOAncho
                Dim ZOTamañoPixelX As Double = 0.0R
                Dim ZOTamañoPixelY As Double = 0.0R
                ' Pixels removed from the window width on each zoom pass. It is negative when
                ' zooming out.
                Dim ZOCantidadAumento As Integer = 0

                'Variables para controlar el Z inicial
                Dim ZZr As Double = 0.0R
                ' Per-pass step for the real and imaginary parts of the initial Z, scaled from the
                ' sliders by PosicionadorResto.
                Dim ZZi As Double = 0.0R

                'Variables para controlar el tamaño de la trampa orbital
                Dim TOCantidadAumento As Double = 0.0R
                ' The trap radii are read fresh from the trap on each size pass, so these
                ' variables carry no meaning between passes.
                Dim TORadioHorizontal As Double = 0.0R 'Radio horizontal de la trampa
                Dim TORadioVertical As Double = 0.0R 'Radio vertical de la trampa
                ' Lower floor for the driving trap radius. Shrinking stops here, so the radius can
                ' never reach zero or go negative.
                Dim TOTamañoMinimo As Double = 0.000001R 'Calc Radio mínimo de la trampa
                Dim TOPosicionXActualTrampa As Double = 0.0R 'Movimiento X actual
                Dim TOPosicionYActualTrampa As Double = 0.0R 'Movimiento Y actual
                ' Width/height ratio of the trap's pattern bitmap. It stays 0 for non-pattern
                ' traps, which sends the size step below down its second branch.
                Dim TOProporcionPatron As Double = 0.0R

                'Valores habituales de Trampa S
                Dim TIAlgoritmoActual As Enumeraciones.AlgoritmoTrampaOrbital = MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Tipo

                'SI la trampa actual es de tipo patrón, obtengo el MB para saber la proporción del patrón 
                'y limitar el radio (tamaño)
                If TIAlgoritmoActual = Enumeraciones.AlgoritmoTrampaOrbital.PATRON Then
                    ' The pattern bitmap is fetched once, only to read its aspect ratio (200 x 100
                    ' gives 2), and is then disposed. The trap type is also read only once, so a
                    ' type change during the run is not seen by the size and pan steps.
                    Dim TMPMB As Bitmap = DameMBPatronDeTrampa()
                    TOProporcionPatron = TMPMB.Size.Width / TMPMB.Size.Height
                    If Not IsNothing(TMPMB) Then
                        TMPMB.Dispose()
                    End If
                End If

                'Valores para ir incrementando
                Dim ZDDesplazamientoX As Double = 0.0D 'Desplazamiento en el eje X de los parámetros de ZD 
                ' Pan steps along the screen axes, scaled by PosicionadorResto; they are used only
                ' inside the rotated-frame pan.
                Dim ZDDesplazamientoY As Double = 0.0D 'Desplazamiento en el eje Y de los parámetros de ZD
                Dim ZROpacidadTI As Double = 0.0R 'Opacidad actual
                Dim TOPrecisionDesplazamientoX As Double = 0.0R 'Incremento +- X con el control deslizante
                Dim TOPrecisionDesplazamientoY As Double = 0.0R 'Incremento +- Y con el control deslizante

                'Valores para deltas
                Dim DeltaGrados As Double

                'BackUp de los parámetros aplicados en cada instante.
                Dim Estado_TMP As String = FRMExportarParametros.DameParametrosJSON(Enumeraciones.TipoParametros.APLICADOS, MainFormInstance.FRMLienzoTarea, False, "", "", "")
                ' The starting snapshot serializes the APLICADOS parameter set, while each pass
                ' serializes the CONFIGURADOS set. The first pass therefore redraws whenever those
                ' two serializations differ, even if no slider moved.
                Dim Estado_Actual As String = ""

                'Cuando detecta que el botón ha cambiado su valor el bucle se detiene y sale del mismo.

                While (True = True)
                    ' DoEvents keeps the form responsive and lets a second click on BTNIniciar run
                    ' this handler again, nested inside this call. That nested call takes the stop
                    ' branch and resets the caption. Without DoEvents the loop would freeze the UI
                    ' and never see the stop.
                    Application.DoEvents()
                    'Si el botón "iniciar" es diferente de "detener" - La tarea se detiene (Se sale del proceso)
                    If UCase(BTNIniciar.Text) = UCase(Recursos.GetString("General_Iniciar", CIRecursos)) Then 'Detenido - Break;
                        ' Both exits end the handler. When the task canvas is hidden, Exit While
                        ' drops straight to End Sub and skips PrepararFormulario(False). When it
                        ' is visible, the form is restored first and then the handler returns.
                        Me.Text = Recursos.GetString("FRMTareas_Tareas", CIRecursos)
                        If MainFormInstance.FRMLienzoTarea.Visible = False Then Exit While
                        PrepararFormulario(False)
                        Exit Sub
                    End If

                    'Inicio de paleta
                    If CHKDesplazarPaleta.Checked = True Then
                        ' A step of 0 changes nothing. A step whose size equals the palette length
                        ' is a full cycle that would leave the colours where they were, so both
                        ' are skipped.
                        If HSBDesplazarPaleta.Value <> 0 AndAlso Math.Abs(HSBDesplazarPaleta.Value) <> MainFormInstance.FRMLienzoTarea._Parametros.PaletaPrincipal.Longitud Then
                            ' The offset wraps within -(Longitud-1)..Longitud-1, assuming the step
                            ' is smaller than the length. With Longitud 256, offset 250 and step
                            ' 10, the sum 260 exceeds 255, so the offset becomes 250 + 10 - 256 =
                            ' 4.
                            If MainFormInstance.FRMLienzoTarea._Parametros.PaletaPrincipal.Desplazamiento + HSBDesplazarPaleta.Value > MainFormInstance.FRMLienzoTarea._Parametros.PaletaPrincipal.Longitud - 1 Then
                                MainFormInstance.FRMLienzoTarea._Parametros.PaletaPrincipal.Desplazamiento += HSBDesplazarPaleta.Value - MainFormInstance.FRMLienzoTarea._Parametros.PaletaPrincipal.Longitud
                            ElseIf MainFormInstance.FRMLienzoTarea._Parametros.PaletaPrincipal.Desplazamiento + HSBDesplazarPaleta.Value < 0 - MainFormInstance.FRMLienzoTarea._Parametros.PaletaPrincipal.Longitud + 1 Then
                                ' Negative wrap: with Longitud 256, offset -250 and step -10, the
                                ' sum -260 is below -255, so the offset becomes -250 - 10 + 256 =
                                ' -4.
                                MainFormInstance.FRMLienzoTarea._Parametros.PaletaPrincipal.Desplazamiento += HSBDesplazarPaleta.Value + MainFormInstance.FRMLienzoTarea._Parametros.PaletaPrincipal.Longitud
                            Else
                                MainFormInstance.FRMLienzoTarea._Parametros.PaletaPrincipal.Desplazamiento += HSBDesplazarPaleta.Value
                            End If
                        End If
                    End If

                    'Inicio de iteraciones
                    If CHKIterar.Checked = True Then
                        ' ZOTMP is reused here as scratch for the new iteration count. The sum is
                        ' first tested as Double so that adding near LimiteInteger cannot overflow
                        ' Integer. For example, Iteraciones = LimiteInteger - 3 with step 10
                        ' saturates to LimiteInteger.
                        If HSBIterar.Value <> 0 Then
                            'Si las iteraciones son mayores o iguales que el límite de iteraciones que prueba si puedo saturar el tope
                            If MainFormInstance.FRMLienzoTarea._Parametros.Iteraciones <= LimiteInteger AndAlso CDbl(MainFormInstance.FRMLienzoTarea._Parametros.Iteraciones) + CDbl(HSBIterar.Value) >= LimiteInteger Then
                                'Para que pueda llegar al máximo igualo el resultado a límite, sin pasar de él
                                ZOTMP = LimiteInteger
                            ElseIf MainFormInstance.FRMLienzoTarea._Parametros.Iteraciones > 0 AndAlso MainFormInstance.FRMLienzoTarea._Parametros.Iteraciones + HSBIterar.Value < 0 Then
                                ' Only a count that was positive and would go negative is floored
                                ' at 0.
                                ZOTMP = 0
                            Else
                                'Si las iteraciones sumadas son menor que el límite de iteraciones lo sumo normal.
                                ZOTMP = MainFormInstance.FRMLienzoTarea._Parametros.Iteraciones + HSBIterar.Value
                            End If
                            ' Out-of-range results are dropped and the iteration count stays as it
                            ' was.
                            If ZOTMP >= 0 AndAlso ZOTMP <= LimiteInteger Then
                                MainFormInstance.FRMLienzoTarea._Parametros.Iteraciones = ZOTMP 'NUEVO ITERACIONES
                                ' Any change to the iteration count resets the Julia iteration to
                                ' match it, with a minimum of 1. Because this runs before the C/J
                                ' section, an active iteration step leaves IteracionJ equal to
                                ' Iteraciones, and the ConstanteJ branch below is gated on those
                                ' two differing.
                                MainFormInstance.FRMLienzoTarea._Parametros.IteracionJ = Math.Max(MainFormInstance.FRMLienzoTarea._Parametros.Iteraciones, 1) 'Valor mínimo
                            End If
                        End If
                    End If

                    'INICIO DEL AUMENTO DEL ZOOM
                    If CHKZoom.Checked Then
                        ' Zoom keeps the current centre and rescales the complex window by the
                        ' pixel window computed from the slider. A positive value zooms in; a
                        ' negative value is doubled and zooms out.
                        If HSBZoom.Value <> 0 Then

                            'Para poder seguir el rastro del zoom real.
                            Dim ZRXFin As Double = MainFormInstance.FRMLienzoTarea._Parametros.FXmax - (MainFormInstance.FRMLienzoTarea._Parametros.FXmax - MainFormInstance.FRMLienzoTarea._Parametros.FXmin) / 2
                            ' ZRXFin and ZRYFin are the centre of the current complex window,
                            ' computed as max - (max - min) / 2.
                            Dim ZRYFin As Double = MainFormInstance.FRMLienzoTarea._Parametros.FYmax - (MainFormInstance.FRMLienzoTarea._Parametros.FYmax - MainFormInstance.FRMLienzoTarea._Parametros.FYmin) / 2

                            'Incrememento de zoom
                            If HSBZoom.Value > 0 Then
                                'If Incremento, maximo 1 pixel
                                ZOCantidadAumento = If(HSBZoom.Value = ZOAlto, HSBZoom.Value - 1, HSBZoom.Value)
                            Else
                                'If Incremento a... 
                                ZOCantidadAumento = If(HSBZoom.Value = ZOAlto, (HSBZoom.Value * 2) - 1, (HSBZoom.Value * 2))
                            End If

                            ' A positive amount equal to the canvas width is cut by 1, so at least
                            ' one pixel of width always remains. The pixel window is trimmed by
                            ' half the amount on each side. With 800 x 600 and an amount of 10, X
                            ' runs 5..795 (790 px) and Y runs 3.75..596.25 (592.5 px), which keeps
                            ' the aspect ratio.
                            ZOXIni = (ZOAlto / 2) - ((ZOAlto - (ZOCantidadAumento)) / 2)
                            ZOYIni = (ZOAncho / 2) - ((ZOAncho - (ZOCantidadAumento / ZOProporcion)) / 2)

                            'Limitaciones
                            ZOXFin = ZOXIni + ZOAlto - (ZOCantidadAumento)
                            ' The window ends are the start plus the canvas size minus the shrink
                            ' amount. A negative amount makes them fall outside the canvas, which
                            ' is what widens the view.
                            ZOYFin = ZOYIni + ZOAncho - (ZOCantidadAumento / ZOProporcion)

                            ' Complex units per pixel at the current zoom. For example, a span of
                            ' 3.2 over 800 px gives 0.004.
                            ZOTamañoPixelX = (MainFormInstance.FRMLienzoTarea._Parametros.FXmax - MainFormInstance.FRMLienzoTarea._Parametros.FXmin) / ZOAlto 'Medida en X de un pixel con el ZOOM actual
                            ZOTamañoPixelY = (MainFormInstance.FRMLienzoTarea._Parametros.FYmax - MainFormInstance.FRMLienzoTarea._Parametros.FYmin) / ZOAncho 'Medida en Y de un pixel con el ZOOM actual

                            'Para el FXmax-FXmin (Posición REAL) (Calculo de pixeles superior menos los pixeles centrales)
                            Dim ZRXmax As Double = ZRXFin + ((ZOXFin - ZOXIni) / 2) * ZOTamañoPixelX
                            ' The new half-width is half the pixel window times the pixel size,
                            ' applied around the same centre. Continuing the example, 395 x 0.004
                            ' = 1.58, so the span goes from 3.2 to 3.16.
                            Dim ZRXMin As Double = ZRXFin - ((ZOXFin - ZOXIni) / 2) * ZOTamañoPixelX

                            'Para el FYmax-FYmin (Posición REAL) (Calculo de pixeles superior menos los pixeles centrales)
                            Dim ZRYMin As Double = ZRYFin - ((ZOYFin - ZOYIni) / 2) * ZOTamañoPixelY
                            ' Same rescale for the vertical axis, using the vertical pixel size
                            ' and window.
                            Dim ZRYMax As Double = ZRYFin + ((ZOYFin - ZOYIni) / 2) * ZOTamañoPixelY

                            'Controlo el zoom
                            If Not MainFormInstance.FRMLienzoTarea.CompruebaLimiteZoom(ZRYMin, ZRYMax, ZRXMin, ZRXmax) Then
                                ' The four new bounds are written only when CompruebaLimiteZoom
                                ' reports no limit hit. Otherwise the window stays as it was.
                                MainFormInstance.FRMLienzoTarea._Parametros.FYmin = ZRYMin
                                MainFormInstance.FRMLienzoTarea._Parametros.FYmax = ZRYMax
                                MainFormInstance.FRMLienzoTarea._Parametros.FXmin = ZRXMin
                                MainFormInstance.FRMLienzoTarea._Parametros.FXmax = ZRXmax
                            Else
                                ' At the limit, the bounds are left unchanged, so zooming simply
                                ' stops. Only the canvas icon changes, with its variant chosen by
                                ' DesplazamientoRapido.
                                MainFormInstance.FRMLienzoTarea.Icon = If(MainFormInstance.FRMLienzoTarea.DesplazamientoRapido, My.Resources.FRMActivoNaranjaBlanco, My.Resources.FRMActivoNaranja)
                            End If
                        End If
                    End If

                    'Inicio Incremento del exponente
                    If CHKIncrementoExponente.Checked = True Then
                        If HSBIncrementoExponente.Value <> 0 Then
                            ' The exponent moves by the slider divided by PosicionadorComunes, so
                            ' fractional steps are possible. The result is clamped to
                            ' ±LimiteInteger.
                            MainFormInstance.FRMLienzoTarea._Parametros.ExponenteDeZ = Clamp(MainFormInstance.FRMLienzoTarea._Parametros.ExponenteDeZ + (HSBIncrementoExponente.Value / PosicionadorComunes), 0 - LimiteInteger, LimiteInteger)
                        End If
                    End If

                    'Inicio de rotación de los ángulos de paleta
                    If CHKIncrementarGrados.Checked = True Then
                        If HSBIncrementarRotacion.Value <> 0 Then
                            ' The slider sign is inverted, so a positive slider gives a negative
                            ' angle. A delta of 0 or a whole turn of ±360 is skipped because it
                            ' would leave the view unchanged.
                            DeltaGrados = (0 - HSBIncrementarRotacion.Value) / PosicionadorComunes
                            If DeltaGrados <> 0 And Not (Math.Abs(DeltaGrados) = 360) Then
                                ' The window centre is passed through Rotar with the current
                                ' rotation, and the delta is converted to radians. For example,
                                ' 1.5° becomes 0.02618 rad. Both are wrapped in RotacionEscenica
                                ' for AplicarRotacion.
                                MainFormInstance.FRMLienzoTarea.AplicarRotacion(New RotacionEscenica(Rotar(New System.Numerics.Complex(MainFormInstance.FRMLienzoTarea._Parametros.FXmax - (MainFormInstance.FRMLienzoTarea._Parametros.FXmax - MainFormInstance.FRMLienzoTarea._Parametros.FXmin) / 2, MainFormInstance.FRMLienzoTarea._Parametros.FYmax - (MainFormInstance.FRMLienzoTarea._Parametros.FYmax - MainFormInstance.FRMLienzoTarea._Parametros.FYmin) / 2), MainFormInstance.FRMLienzoTarea._Parametros.Rotacion), (DeltaGrados * (Math.PI / 180.0R))))
                            End If
                        End If
                    End If

                    'Inicio de Incremento de opacidad de TI
                    If CHKOpacidadTrampa.Checked = True Then
                        If HSBOpacidadTrampa.Value <> 0 Then
                            ' Opacity is kept in 0..255 and only the first trap is affected. Going
                            ' up past the top saturates, so 250 + 10 becomes 255.
                            If MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Opacidad < 255.0R And ((MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Opacidad + HSBOpacidadTrampa.Value) > 255.0R) Then
                                ZROpacidadTI = 255.0R
                            ElseIf MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Opacidad > 0.0R And ((MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Opacidad + HSBOpacidadTrampa.Value) < 0.0R) Then
                                ' Only a value that was above 0 and would go negative is floored
                                ' at 0.
                                ZROpacidadTI = 0.0R
                            Else
                                ZROpacidadTI = MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Opacidad + HSBOpacidadTrampa.Value
                            End If
                            ' A value that is already outside 0..255 and moving further out falls
                            ' to the plain sum, fails this check and is left unchanged.
                            If ZROpacidadTI >= 0.0R And ZROpacidadTI <= 255.0R Then
                                MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Opacidad = ZROpacidadTI 'NUEVA OPACIDAD
                            End If
                        End If
                    End If

                    'Inicio de Incremento del tamaño de TI
                    If CHKTamañoTrampa.Checked = True Then ' Aumentar el tamaño
                        If HSBTamañoTrampa.Value <> 0 Then

                            ' The current radii come from helpers that take the trap algorithm and
                            ' the pattern ratio. The ratio then decides which radius drives the
                            ' size change.
                            TORadioHorizontal = DameRadioHorizontalDeTrampa(TIAlgoritmoActual, TOProporcionPatron) 'Dame el Radio horizontal de la trampa (En el caso de las compuestas, del último algoritmo)
                            TORadioVertical = DameRadioVerticalDeTrampa(TIAlgoritmoActual, TOProporcionPatron) 'Dame el Radio vertical de la trampa (En el caso de las compuestas, del último algoritmo)

                            'Dame el nuevo radio + Valor en la posición actual del Slider

                            '--RADIO HORIZONTAL--
                            TOCantidadAumento = HSBTamañoTrampa.Value / PosicionadorTrampa

                            ' With a ratio of 1 or more, the horizontal radius is the one stepped
                            ' and stored in Radio, and the vertical radius is derived from it. For
                            ' example, ratio 2, radius 0.5 and step 0.1 give 0.6 horizontally and
                            ' 0.3 vertically.
                            If TOProporcionPatron >= 1 Then 'Proporción ancho mayor que alto
                                ' The driving radius is clamped to [TOTamañoMinimo, LimiteRE].
                                ' Hitting either end sets it exactly to that end.
                                If TORadioHorizontal + TOCantidadAumento >= LimiteRE Then
                                    TORadioHorizontal = LimiteRE
                                    MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Radio = TORadioHorizontal
                                ElseIf TORadioHorizontal + TOCantidadAumento <= TOTamañoMinimo Then
                                    TORadioHorizontal = TOTamañoMinimo
                                    MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Radio = TORadioHorizontal
                                ElseIf TOCantidadAumento <> 0 Then
                                    TORadioHorizontal += TOCantidadAumento
                                    MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Radio = TORadioHorizontal
                                End If
                                '--RADIO VERTICAL--
                                TORadioVertical = TORadioHorizontal / TOProporcionPatron
                            Else 'Proporción alto mayor que ancho

                                ' Taller patterns, and non-pattern traps whose ratio stays 0, step
                                ' the vertical radius instead, with the same clamp. The horizontal
                                ' radius is then the vertical one times the ratio.
                                If TORadioVertical + TOCantidadAumento >= LimiteRE Then
                                    TORadioVertical = LimiteRE
                                    MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Radio = TORadioVertical
                                ElseIf TORadioVertical + TOCantidadAumento <= TOTamañoMinimo Then
                                    TORadioVertical = TOTamañoMinimo
                                    MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Radio = TORadioVertical
                                ElseIf TOCantidadAumento <> 0 Then
                                    TORadioVertical += TOCantidadAumento
                                    MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Radio = TORadioVertical
                                End If
                                '--RADIO HORIZONTAL--
                                TORadioHorizontal = TORadioVertical * TOProporcionPatron

                            End If

                            'No se sale de los limites, ni del mínimo.
                            If MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Desplazamiento.Real < 0 - LimiteRE + TORadioHorizontal Then
                                ' After a resize, the trap centre is pushed back so the whole trap
                                ' stays inside ±LimiteRE. The real part is kept within [-LimiteRE
                                ' + horizontal radius, LimiteRE - horizontal radius]. For example,
                                ' an offset of LimiteRE - 0.2 with radius 0.5 becomes LimiteRE -
                                ' 0.5.
                                MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Desplazamiento = New System.Numerics.Complex(0 - LimiteRE + TORadioHorizontal, MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Desplazamiento.Imaginary)
                            ElseIf MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Desplazamiento.Real > LimiteRE - TORadioHorizontal Then
                                MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Desplazamiento = New System.Numerics.Complex(LimiteRE - TORadioHorizontal, MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Desplazamiento.Imaginary)
                            End If

                            'No se sale de los limites, ni del mínimo.
                            If MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Desplazamiento.Imaginary < 0 - LimiteRE + TORadioVertical Then
                                ' Same containment for the imaginary part, using the vertical
                                ' radius.
                                MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Desplazamiento = New System.Numerics.Complex(MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Desplazamiento.Real, 0 - LimiteRE + TORadioVertical)
                            ElseIf MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Desplazamiento.Imaginary > LimiteRE - TORadioVertical Then
                                MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Desplazamiento = New System.Numerics.Complex(MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Desplazamiento.Real, LimiteRE - TORadioVertical)
                            End If

                        End If
                    End If

                    'Inicio de Incremento del desplazamiento de la TI X Y
                    If CHKDesplazarTrampa.Checked = True Then
                        If HSBIncrementoTX.Value <> 0 OrElse HSBIncrementoTY.Value <> 0 Then

                            ' The pan bound is LimiteRE minus the radius on each axis, so the trap
                            ' edge cannot cross the limit.
                            TOPosicionXActualTrampa = LimiteRE - MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Radio
                            TOPosicionYActualTrampa = LimiteRE - MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Radio

                            'Saco el alto y ancho del patrón para saber los límites.
                            If MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Tipo = Enumeraciones.AlgoritmoTrampaOrbital.PATRON Then
                                ' For pattern traps, the vertical bound uses the vertical radius,
                                ' Radio / ratio. With ratio 2 and Radio 0.6, it is LimiteRE - 0.3.
                                TOPosicionYActualTrampa = LimiteRE - MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Radio / TOProporcionPatron
                            End If

                            'Calculo el incremento X Y / Precisión
                            TOPrecisionDesplazamientoX = (HSBIncrementoTX.Value / PosicionadorTrampa)
                            ' Pan steps are scaled by PosicionadorTrampa, independently per axis.
                            TOPrecisionDesplazamientoY = (HSBIncrementoTY.Value / PosicionadorTrampa)

                            '--REAL--
                            If MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Desplazamiento.Real + TOPrecisionDesplazamientoX >= TOPosicionXActualTrampa Then
                                ' The test is inclusive, so a step that lands exactly on the bound
                                ' snaps to it. Steps past the bound are clamped to ±bound.
                                MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Desplazamiento = New System.Numerics.Complex(TOPosicionXActualTrampa, MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Desplazamiento.Imaginary)
                            ElseIf MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Desplazamiento.Real + TOPrecisionDesplazamientoX <= -TOPosicionXActualTrampa Then
                                MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Desplazamiento = New System.Numerics.Complex(-TOPosicionXActualTrampa, MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Desplazamiento.Imaginary)
                            ElseIf TOPrecisionDesplazamientoX <> 0 Then
                                MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Desplazamiento = New System.Numerics.Complex(MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Desplazamiento.Real + TOPrecisionDesplazamientoX, MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Desplazamiento.Imaginary)
                            End If

                            'Aplico un constraint para evitar saltos raros.
                            '--IMAGINARIO--
                            If MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Desplazamiento.Imaginary + TOPrecisionDesplazamientoY >= TOPosicionYActualTrampa Then
                                ' Same clamp for the imaginary part, against the vertical bound.
                                MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Desplazamiento = New System.Numerics.Complex(MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Desplazamiento.Real, TOPosicionYActualTrampa)
                            ElseIf MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Desplazamiento.Imaginary + TOPrecisionDesplazamientoY <= -TOPosicionYActualTrampa Then
                                MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Desplazamiento = New System.Numerics.Complex(MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Desplazamiento.Real, -TOPosicionYActualTrampa)
                            ElseIf TOPrecisionDesplazamientoY <> 0 Then
                                MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Desplazamiento = New System.Numerics.Complex(MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Desplazamiento.Real, MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Desplazamiento.Imaginary + TOPrecisionDesplazamientoY)
                            End If

                        End If
                    End If

                    'Inicio de Incremento de rotación de la TI
                    If CHKRotacionTrampa.Checked = True Then
                        If HSBRotacionTrampa.Value <> 0 Then

                            ' The slider sign is inverted, and the step is scaled by
                            ' PosicionadorRotacionTrampa rather than the common scale.
                            DeltaGrados = (0 - HSBRotacionTrampa.Value) / PosicionadorRotacionTrampa

                            ' As with view rotation, a delta of 0 or exactly ±360 is ignored.
                            If DeltaGrados <> 0 And Not (Math.Abs(DeltaGrados) = 360) Then

                                Dim GradosSaturados As Double = MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Rotacion + DeltaGrados

                                ' A single ±360 correction keeps the angle inside (-360, 360),
                                ' assuming the step is less than a full turn. For example, 350 +
                                ' 15 = 365 becomes 5, and -355 - 10 = -365 becomes -5.
                                If Math.Abs(GradosSaturados) >= 360 Then GradosSaturados += (0 - Math.Sign(GradosSaturados)) * 360

                                MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Rotacion = GradosSaturados
                            End If

                        End If
                    End If

                    'Inicio de Incremento del desplazamiento de la paleta de TI
                    If CHKDesplazarPaletaTrampa.Checked = True Then
                        ' Same skip rule and wrap as the main palette, applied to the first trap's
                        ' palette.
                        If HSBDesplazarPaletaTrampa.Value <> 0 And Not (Math.Abs(HSBDesplazarPaletaTrampa.Value) = MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Paleta.Longitud) Then

                            ' The offset is adjusted on the local PaletaTrampa.
                            Dim PaletaTrampa As PaletaColor.Paleta = MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Paleta

                            If MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Paleta.Desplazamiento + HSBDesplazarPaletaTrampa.Value > MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Paleta.Longitud - 1 Then
                                PaletaTrampa.Desplazamiento += HSBDesplazarPaletaTrampa.Value - MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Paleta.Longitud
                            ElseIf MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Paleta.Desplazamiento + HSBDesplazarPaletaTrampa.Value < 0 - MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Paleta.Longitud + 1 Then
                                PaletaTrampa.Desplazamiento += HSBDesplazarPaletaTrampa.Value + MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Paleta.Longitud
                            Else
                                PaletaTrampa.Desplazamiento += HSBDesplazarPaletaTrampa.Value
                            End If

                            ' Assigning PaletaTrampa back to the trap's Paleta is what commits the
                            ' shifted offset.
                            MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Paleta = PaletaTrampa

                        End If
                    End If

                    'ZOOM de los Z iniciales
                    If CHKIncrementoZ.Checked Then
                        ' The prompt is reached only when the Z slider is non-zero, so the
                        ' matching prompt in the C section can still appear if Z is ticked with a
                        ' zero step.
                        If HSBIncrementoRZ.Value <> 0 OrElse HSBIncrementoIZ.Value <> 0 Then
                            If CHKIncrementoC.Checked Then
                                ' Stepping Z and C together triggers a modal question, which
                                ' pauses the loop. Yes unticks Z and jumps past this section, so
                                ' no Z step is applied on this pass. No unticks C, and the Z step
                                ' goes ahead.
                                Select Case MsgBox(Recursos.GetString("FRMTareas_Mensaje01", CIRecursos), MsgBoxStyle.Question + MsgBoxStyle.YesNo, Recursos.GetString("General_Atencion", CIRecursos))
                                    Case MsgBoxResult.Yes : CHKIncrementoZ.Checked = False 'Salgo porque existe un problema
                                        GoTo FINALFINAL
                                    Case MsgBoxResult.No : CHKIncrementoC.Checked = False
                                End Select
                            End If
                            
                            ' Z steps are scaled by PosicionadorResto.
                            ZZr = HSBIncrementoRZ.Value / PosicionadorResto
                            ZZi = HSBIncrementoIZ.Value / PosicionadorResto
                            'Controlo los limitesdel REAL
                            If MainFormInstance.FRMLienzoTarea._Parametros.ZInicial.Real + ZZr >= LimiteInteger Then
                                ' Each component is clamped independently to ±LimiteInteger, real
                                ' part first and then imaginary. Note that C and J below use
                                ' LimiteRE instead.
                                MainFormInstance.FRMLienzoTarea._Parametros.ZInicial = New System.Numerics.Complex(LimiteInteger, MainFormInstance.FRMLienzoTarea._Parametros.ZInicial.Imaginary)
                            ElseIf MainFormInstance.FRMLienzoTarea._Parametros.ZInicial.Real + ZZr <= 0 - LimiteInteger Then
                                MainFormInstance.FRMLienzoTarea._Parametros.ZInicial = New System.Numerics.Complex(0 - LimiteInteger, MainFormInstance.FRMLienzoTarea._Parametros.ZInicial.Imaginary)
                            ElseIf ZZr <> 0 Then
                                MainFormInstance.FRMLienzoTarea._Parametros.ZInicial = New System.Numerics.Complex(MainFormInstance.FRMLienzoTarea._Parametros.ZInicial.Real + ZZr, MainFormInstance.FRMLienzoTarea._Parametros.ZInicial.Imaginary)
                            End If

                            'Controlo los limitesdel IMAGINARIO
                            If MainFormInstance.FRMLienzoTarea._Parametros.ZInicial.Imaginary + ZZi >= LimiteInteger Then
                                ' The imaginary part is clamped the same way, reading the real
                                ' part that was just written.
                                MainFormInstance.FRMLienzoTarea._Parametros.ZInicial = New System.Numerics.Complex(MainFormInstance.FRMLienzoTarea._Parametros.ZInicial.Real, LimiteInteger)
                            ElseIf MainFormInstance.FRMLienzoTarea._Parametros.ZInicial.Imaginary + ZZi <= 0 - LimiteInteger Then
                                MainFormInstance.FRMLienzoTarea._Parametros.ZInicial = New System.Numerics.Complex(MainFormInstance.FRMLienzoTarea._Parametros.ZInicial.Real, 0 - LimiteInteger)
                            ElseIf ZZi <> 0 Then
                                MainFormInstance.FRMLienzoTarea._Parametros.ZInicial = New System.Numerics.Complex(MainFormInstance.FRMLienzoTarea._Parametros.ZInicial.Real, MainFormInstance.FRMLienzoTarea._Parametros.ZInicial.Imaginary + ZZi)
                            End If

                        End If
                    End If

' Target of the Z-conflict jump, so the pan and every later section still run on that pass.
FINALFINAL:
                    'Traslado de los ejes 
                    If CHKIncrementoXY.Checked Then
                        ' The pan moves along the on-screen axes. The window centre is rotated
                        ' into the view frame by Rotacion, shifted there, and rotated back by
                        ' -Rotacion. With Rotacion 0, this reduces to adding the steps directly.
                        If HSBIncrementoX.Value <> 0 OrElse HSBIncrementoY.Value <> 0 Then
                            'Aplico el desplazamiento mediante algebra compleja, CORRIGIENDO el ángulo-inverso-original
                            Dim FRMLA As Double = MainFormInstance.FRMLienzoTarea._Parametros.FXmax - MainFormInstance.FRMLienzoTarea._Parametros.FXmin
                            ' Spans saved before the move, so panning never changes the zoom
                            ' level.
                            Dim FRMLF As Double = MainFormInstance.FRMLienzoTarea._Parametros.FYmax - MainFormInstance.FRMLienzoTarea._Parametros.FYmin
                            ZDDesplazamientoX = (HSBIncrementoX.Value / PosicionadorResto)
                            ZDDesplazamientoY = (HSBIncrementoY.Value / PosicionadorResto)
                            Dim ZDRotado As Complex = Rotar(New System.Numerics.Complex(MainFormInstance.FRMLienzoTarea._Parametros.FXmax - (MainFormInstance.FRMLienzoTarea._Parametros.FXmax - MainFormInstance.FRMLienzoTarea._Parametros.FXmin) / 2, MainFormInstance.FRMLienzoTarea._Parametros.FYmax - (MainFormInstance.FRMLienzoTarea._Parametros.FYmax - MainFormInstance.FRMLienzoTarea._Parametros.FYmin) / 2), MainFormInstance.FRMLienzoTarea._Parametros.Rotacion)
                            ' ZDDesplazamiento is the new window centre in the complex plane.
                            Dim ZDDesplazamiento As Complex = Rotar(New System.Numerics.Complex(ZDRotado.Real + ZDDesplazamientoX, ZDRotado.Imaginary + ZDDesplazamientoY), -MainFormInstance.FRMLienzoTarea._Parametros.Rotacion)
                            'Aplico el límite al Eje X
                            If Math.Abs(Math.Max(ZDDesplazamiento.Real - FRMLA / 2, 0 - LimiteInteger)) > Math.Abs(Math.Min(ZDDesplazamiento.Real + FRMLA / 2, LimiteInteger)) Then
                                ' Each edge is clamped to ±LimiteInteger, and the edge with the
                                ' larger magnitude anchors the window, keeping the span. For
                                ' example, a centre of -0.5 with a span of 3 gives edges -2 and 1,
                                ' so FXmin = -2 and FXmax = 1.
                                MainFormInstance.FRMLienzoTarea._Parametros.FXmin = Math.Max(ZDDesplazamiento.Real - FRMLA / 2, 0 - LimiteInteger)
                                MainFormInstance.FRMLienzoTarea._Parametros.FXmax = MainFormInstance.FRMLienzoTarea._Parametros.FXmin + FRMLA
                            ElseIf Math.Abs(Math.Max(ZDDesplazamiento.Real - FRMLA / 2, 0 - LimiteInteger)) < Math.Abs(Math.Min(ZDDesplazamiento.Real + FRMLA / 2, LimiteInteger)) Then
                                ' When the right edge has the larger magnitude, it is anchored
                                ' instead, capped at LimiteInteger, and FXmin follows by
                                ' subtracting the span.
                                MainFormInstance.FRMLienzoTarea._Parametros.FXmax = Math.Min(ZDDesplazamiento.Real + FRMLA / 2, LimiteInteger)
                                MainFormInstance.FRMLienzoTarea._Parametros.FXmin = MainFormInstance.FRMLienzoTarea._Parametros.FXmax - FRMLA
                            Else
                                ' Equal magnitudes mean the window is symmetric about 0, so it is
                                ' simply centred on the new point.
                                MainFormInstance.FRMLienzoTarea._Parametros.FXmin = ZDDesplazamiento.Real - FRMLA / 2
                                MainFormInstance.FRMLienzoTarea._Parametros.FXmax = ZDDesplazamiento.Real + FRMLA / 2
                            End If
                            'Aplico el límite al Eje Y
                            If Math.Abs(Math.Max(ZDDesplazamiento.Imaginary - FRMLF / 2, 0 - LimiteInteger)) > Math.Abs(Math.Min(ZDDesplazamiento.Imaginary + FRMLF / 2, LimiteInteger)) Then
                                ' Same anchoring rule for the vertical axis, using the vertical
                                ' span.
                                MainFormInstance.FRMLienzoTarea._Parametros.FYmin = Math.Max(ZDDesplazamiento.Imaginary - FRMLF / 2, 0 - LimiteInteger)
                                MainFormInstance.FRMLienzoTarea._Parametros.FYmax = MainFormInstance.FRMLienzoTarea._Parametros.FYmin + FRMLF
                            ElseIf Math.Abs(Math.Max(ZDDesplazamiento.Imaginary - FRMLF / 2, 0 - LimiteInteger)) < Math.Abs(Math.Min(ZDDesplazamiento.Imaginary + FRMLF / 2, LimiteInteger)) Then
                                MainFormInstance.FRMLienzoTarea._Parametros.FYmax = Math.Min(ZDDesplazamiento.Imaginary + FRMLF / 2, LimiteInteger)
                                MainFormInstance.FRMLienzoTarea._Parametros.FYmin = MainFormInstance.FRMLienzoTarea._Parametros.FYmax - FRMLF
                            Else
                                MainFormInstance.FRMLienzoTarea._Parametros.FYmin = ZDDesplazamiento.Imaginary - FRMLF / 2
                                MainFormInstance.FRMLienzoTarea._Parametros.FYmax = ZDDesplazamiento.Imaginary + FRMLF / 2
                            End If
                        End If
                    End If

                    'Inicio del Incremento de C (R e I) - Controlo a la vez el Aumento de C y de la Constante de JuliaSet
                    Dim ZMCPrecisionR As Double
                    ' Per-pass step for C or J, whichever branch runs; both are scaled by
                    ' PosicionadorResto.
                    Dim ZMCPrecisionI As Double
                    If CHKIncrementoC.Checked Then
                        If HSBIncrementoRC.Value <> 0 OrElse HSBIncrementoIC.Value <> 0 Then
                            Dim TMP_Z_Alg As Enumeraciones.AlgoritmoFractal = MainFormInstance.FRMLienzoTarea._Parametros.Algoritmo
                            ' With the Julia-iteration option unticked, the step goes to
                            ' ConstanteC. With it ticked, the step goes to ConstanteJ.
                            If Not CHKIncrementoJuliter.Checked Then 'CONSTANTEC
                                'Controlo a la vez si EstadoJuliaSet está en los CHK
                                '-- Comprobar si está CHKJuliaConstanteZ y el de Julia de Mandelnosequé TAMBIÉN activo... por si acaso se rompe 
                                'porque vayan definidos en ejecución uno tras otro 
                                If CHKIncrementoZ.Checked Then
                                    ' Same Z/C conflict question as the Z section, with the
                                    ' answers mapped the other way. Yes unticks Z and continues
                                    ' stepping C. No unticks C and jumps to FINFIN, skipping C on
                                    ' this pass.
                                    Select Case MsgBox(Recursos.GetString("FRMTareas_Mensaje01", CIRecursos), MsgBoxStyle.Question + MsgBoxStyle.YesNo, Recursos.GetString("General_Atencion", CIRecursos))
                                        Case MsgBoxResult.Yes : CHKIncrementoZ.Checked = False
                                        Case MsgBoxResult.No : CHKIncrementoC.Checked = False 'Salgo porque existe un problema
                                            GoTo FINFIN
                                    End Select
                                End If

                                'ES ALGORITMO CONSTANTEC PERO NO JULIA 
                                'INFORMO AL CHKConstanteC
                                If Not EsModoJulia(TMP_Z_Alg) Then 'Constante C
                                    Select Case True
                                        Case EsFamiliaMandelbrot(TMP_Z_Alg) AndAlso EsModoMandelbrot(TMP_Z_Alg) 'J
                                            ' For a non-Julia algorithm in Mandelbrot mode, the
                                            ' Julia checkbox of its family on FRMParametros is
                                            ' ticked. Select Case True takes the first matching
                                            ' family, and none is ticked if no family matches.
                                            FRMParametros.CHKJuliaSet.CheckState = CheckState.Checked
                                        Case EsFamiliaPhoenix(TMP_Z_Alg) AndAlso EsModoMandelbrot(TMP_Z_Alg) 'JP
                                            FRMParametros.CHKJuliaPhoenix.CheckState = CheckState.Checked
                                        Case EsFamiliaNova(TMP_Z_Alg) AndAlso EsModoMandelbrot(TMP_Z_Alg) 'JN
                                            FRMParametros.CHKJuliaNova.CheckState = CheckState.Checked
                                        Case EsFamiliaBurningShip(TMP_Z_Alg) AndAlso EsModoMandelbrot(TMP_Z_Alg) 'JBS
                                            FRMParametros.CHKJuliaBShip.CheckState = CheckState.Checked
                                        Case EsFamiliaSpider(TMP_Z_Alg) AndAlso EsModoMandelbrot(TMP_Z_Alg) 'JS
                                            FRMParametros.CHKJuliaSpider.CheckState = CheckState.Checked
                                        Case EsFamiliaManowar(TMP_Z_Alg) AndAlso EsModoMandelbrot(TMP_Z_Alg) 'JM
                                            FRMParametros.CHKJuliaManowar.CheckState = CheckState.Checked
                                        Case EsFamiliaLambda(TMP_Z_Alg) AndAlso EsModoMandelbrot(TMP_Z_Alg) 'JL
                                            FRMParametros.CHKJuliaLambda.CheckState = CheckState.Checked
                                        Case EsFamiliaMagnet(TMP_Z_Alg) AndAlso EsModoMandelbrot(TMP_Z_Alg) 'JA
                                            FRMParametros.CHKJuliaMagnet.CheckState = CheckState.Checked
                                        Case EsFamiliaFormula(TMP_Z_Alg) AndAlso EsModoMandelbrot(TMP_Z_Alg) 'JF
                                            FRMParametros.CHKJuliaFormula.CheckState = CheckState.Checked
                                    End Select
                                End If

                                ' C moves by the scaled steps, and each component is clamped to
                                ' ±LimiteRE.
                                ZMCPrecisionR = HSBIncrementoRC.Value / PosicionadorResto
                                ZMCPrecisionI = HSBIncrementoIC.Value / PosicionadorResto
                                'Controlo los limites del REAL
                                If MainFormInstance.FRMLienzoTarea._Parametros.ConstanteC.Real + ZMCPrecisionR >= LimiteRE Then
                                    ' Real part first; the imaginary update below reads the
                                    ' freshly written real part.
                                    MainFormInstance.FRMLienzoTarea._Parametros.ConstanteC = New System.Numerics.Complex(LimiteRE, MainFormInstance.FRMLienzoTarea._Parametros.ConstanteC.Imaginary)
                                ElseIf MainFormInstance.FRMLienzoTarea._Parametros.ConstanteC.Real + ZMCPrecisionR <= 0 - LimiteRE Then
                                    MainFormInstance.FRMLienzoTarea._Parametros.ConstanteC = New System.Numerics.Complex(0 - LimiteRE, MainFormInstance.FRMLienzoTarea._Parametros.ConstanteC.Imaginary)
                                ElseIf ZMCPrecisionR <> 0 Then
                                    MainFormInstance.FRMLienzoTarea._Parametros.ConstanteC = New System.Numerics.Complex(MainFormInstance.FRMLienzoTarea._Parametros.ConstanteC.Real + ZMCPrecisionR, MainFormInstance.FRMLienzoTarea._Parametros.ConstanteC.Imaginary)
                                End If

                                'Controlo los limites del IMAGINARIO
                                If MainFormInstance.FRMLienzoTarea._Parametros.ConstanteC.Imaginary + ZMCPrecisionI >= LimiteRE Then
                                    ' The imaginary part is clamped the same way.
                                    MainFormInstance.FRMLienzoTarea._Parametros.ConstanteC = New System.Numerics.Complex(MainFormInstance.FRMLienzoTarea._Parametros.ConstanteC.Real, LimiteRE)
                                ElseIf MainFormInstance.FRMLienzoTarea._Parametros.ConstanteC.Imaginary + ZMCPrecisionI <= 0 - LimiteRE Then
                                    MainFormInstance.FRMLienzoTarea._Parametros.ConstanteC = New System.Numerics.Complex(MainFormInstance.FRMLienzoTarea._Parametros.ConstanteC.Real, 0 - LimiteRE)
                                ElseIf ZMCPrecisionI <> 0 Then
                                    MainFormInstance.FRMLienzoTarea._Parametros.ConstanteC = New System.Numerics.Complex(MainFormInstance.FRMLienzoTarea._Parametros.ConstanteC.Real, MainFormInstance.FRMLienzoTarea._Parametros.ConstanteC.Imaginary + ZMCPrecisionI)
                                End If

                            Else 'CONSTANTEJ
                                'Como es Julia sería conveniente que se desplace el parámetro que controle EstadoJuliaSet del P2_JC
                                '-- Comprobar si está CHKJuliaConstanteZ y el de Julia de Mandelnosequé TAMBIÉN activo... por si acaso se rompe 
                                'porque vayan definidos en ejecución uno tras otro

                                'Solo continuo si no está marcado el control ESTADOITERACIONJULIA(true)
                                If MainFormInstance.FRMLienzoTarea._Parametros.IteracionJ <> MainFormInstance.FRMLienzoTarea._Parametros.Iteraciones Then

                                    'ES ALGORITMO CONSTANTEJ ES JULIA pero no está puesta la opción...avisar 
                                    'PONGO EL PARÁMETRO A TRUE Y SALGO, YA EMPEZARÁ EL BUCLE DE NUEVO
                                    If EsModoJulia(TMP_Z_Alg) Then 'Es JULIA
                                        'INFORMO AL CHKConstanteJ
                                        Select Case True
                                            ' In Julia mode, the family's Julia checkbox is
                                            ' unticked instead. This whole J block runs only while
                                            ' IteracionJ differs from Iteraciones.
                                            Case EsFamiliaMandelbrot(TMP_Z_Alg) AndAlso EsModoJulia(TMP_Z_Alg) 'J
                                                FRMParametros.CHKJuliaSet.CheckState = CheckState.Unchecked
                                            Case EsFamiliaPhoenix(TMP_Z_Alg) AndAlso EsModoJulia(TMP_Z_Alg) 'JP
                                                FRMParametros.CHKJuliaPhoenix.CheckState = CheckState.Unchecked
                                            Case EsFamiliaNova(TMP_Z_Alg) AndAlso EsModoJulia(TMP_Z_Alg) 'JN
                                                FRMParametros.CHKJuliaNova.CheckState = CheckState.Unchecked
                                            Case EsFamiliaBurningShip(TMP_Z_Alg) AndAlso EsModoJulia(TMP_Z_Alg) 'JBS
                                                FRMParametros.CHKJuliaBShip.CheckState = CheckState.Unchecked
                                            Case EsFamiliaSpider(TMP_Z_Alg) AndAlso EsModoJulia(TMP_Z_Alg) 'JS
                                                FRMParametros.CHKJuliaSpider.CheckState = CheckState.Unchecked
                                            Case EsFamiliaManowar(TMP_Z_Alg) AndAlso EsModoJulia(TMP_Z_Alg) 'JM
                                                FRMParametros.CHKJuliaManowar.CheckState = CheckState.Unchecked
                                            Case EsFamiliaLambda(TMP_Z_Alg) AndAlso EsModoJulia(TMP_Z_Alg) 'JL
                                                FRMParametros.CHKJuliaLambda.CheckState = CheckState.Unchecked
                                            Case EsFamiliaMagnet(TMP_Z_Alg) AndAlso EsModoJulia(TMP_Z_Alg) 'JA
                                                FRMParametros.CHKJuliaMagnet.CheckState = CheckState.Unchecked
                                            Case EsFamiliaFormula(TMP_Z_Alg) AndAlso EsModoJulia(TMP_Z_Alg) 'JF
                                                FRMParametros.CHKJuliaFormula.CheckState = CheckState.Unchecked
                                        End Select
                                    End If

                                    ' J uses the same scaled steps and ±LimiteRE clamp as C.
                                    ZMCPrecisionR = HSBIncrementoRC.Value / PosicionadorResto
                                    ZMCPrecisionI = HSBIncrementoIC.Value / PosicionadorResto
                                    'Controlo los limites del REAL
                                    If MainFormInstance.FRMLienzoTarea._Parametros.ConstanteJ.Real + ZMCPrecisionR >= LimiteRE Then
                                        ' Real part of J first; the imaginary update follows.
                                        MainFormInstance.FRMLienzoTarea._Parametros.ConstanteJ = New System.Numerics.Complex(LimiteRE, MainFormInstance.FRMLienzoTarea._Parametros.ConstanteJ.Imaginary)
                                    ElseIf MainFormInstance.FRMLienzoTarea._Parametros.ConstanteJ.Real + ZMCPrecisionR <= 0 - LimiteRE Then
                                        MainFormInstance.FRMLienzoTarea._Parametros.ConstanteJ = New System.Numerics.Complex(0 - LimiteRE, MainFormInstance.FRMLienzoTarea._Parametros.ConstanteJ.Imaginary)
                                    ElseIf ZMCPrecisionR <> 0 Then
                                        MainFormInstance.FRMLienzoTarea._Parametros.ConstanteJ = New System.Numerics.Complex(MainFormInstance.FRMLienzoTarea._Parametros.ConstanteJ.Real + ZMCPrecisionR, MainFormInstance.FRMLienzoTarea._Parametros.ConstanteJ.Imaginary)
                                    End If

                                    'Controlo los limites del IMAGINARIO
                                    If MainFormInstance.FRMLienzoTarea._Parametros.ConstanteJ.Imaginary + ZMCPrecisionI >= LimiteRE Then
                                        ' The imaginary part of J is clamped the same way.
                                        MainFormInstance.FRMLienzoTarea._Parametros.ConstanteJ = New System.Numerics.Complex(MainFormInstance.FRMLienzoTarea._Parametros.ConstanteJ.Real, LimiteRE)
                                    ElseIf MainFormInstance.FRMLienzoTarea._Parametros.ConstanteJ.Imaginary + ZMCPrecisionI <= 0 - LimiteRE Then
                                        MainFormInstance.FRMLienzoTarea._Parametros.ConstanteJ = New System.Numerics.Complex(MainFormInstance.FRMLienzoTarea._Parametros.ConstanteJ.Real, 0 - LimiteRE)
                                    ElseIf ZMCPrecisionI <> 0 Then
                                        MainFormInstance.FRMLienzoTarea._Parametros.ConstanteJ = New System.Numerics.Complex(MainFormInstance.FRMLienzoTarea._Parametros.ConstanteJ.Real, MainFormInstance.FRMLienzoTarea._Parametros.ConstanteJ.Imaginary + ZMCPrecisionI)
                                    End If
                                End If

                            End If

                        End If
                    End If

' Target of the C-conflict jump; the Julia iteration, D and R sections still run.
FINFIN:
                    'CORRECCIÓN INCREMENTO C--------------------------------------------------------------------------------------------------------------------------

                    'Inicio del Incremento de IteraciónJuliter (Última que se Incrementa)
                    If CHKIncrementoJuliter.Checked = True Then
                        If HSBIncrementoJuliter.Value <> 0 Then
                            ' The Julia iteration is kept in [1, Iteraciones]. The sum is tested
                            ' in Double to avoid Integer overflow. With Iteraciones 500,
                            ' IteracionJ 495 and step 10, the result saturates to 500.
                            Dim NuevaIteracionJ As Integer
                            If MainFormInstance.FRMLienzoTarea._Parametros.IteracionJ <= MainFormInstance.FRMLienzoTarea._Parametros.Iteraciones AndAlso CDbl(MainFormInstance.FRMLienzoTarea._Parametros.IteracionJ) + CDbl(HSBIncrementoJuliter.Value) >= MainFormInstance.FRMLienzoTarea._Parametros.Iteraciones Then
                                NuevaIteracionJ = MainFormInstance.FRMLienzoTarea._Parametros.Iteraciones 'Limita al tope
                            ElseIf MainFormInstance.FRMLienzoTarea._Parametros.IteracionJ > 1 AndAlso MainFormInstance.FRMLienzoTarea._Parametros.IteracionJ + HSBIncrementoJuliter.Value < 1 Then
                                ' Only a value above 1 that would drop below 1 is floored at 1.
                                NuevaIteracionJ = 1 'Limita el mínimo
                            Else
                                NuevaIteracionJ = MainFormInstance.FRMLienzoTarea._Parametros.IteracionJ + HSBIncrementoJuliter.Value
                            End If
                            ' Out-of-range results are not committed; when Iteraciones is 0, no
                            ' value passes this check.
                            If NuevaIteracionJ >= 1 AndAlso NuevaIteracionJ <= MainFormInstance.FRMLienzoTarea._Parametros.Iteraciones Then
                                MainFormInstance.FRMLienzoTarea._Parametros.IteracionJ = NuevaIteracionJ 'NUEVA -IteraciónJ
                            End If
                        End If
                    End If

                    'Efecto Strobe - Realiza desplazamientos por el eje de coordenadas complejas
                    'Autocontrol con deltas para incrementar D-Real e Imaginario simultáneamente
                    If CHKIncrementoD.Checked Then
                        If HSBIncrementoRD.Value <> 0 OrElse HSBIncrementoID.Value <> 0 Then
                            ' D moves by both scaled steps at once, and each component is clamped
                            ' independently to ±LimiteInteger.
                            MainFormInstance.FRMLienzoTarea._Parametros.ConstanteD = New System.Numerics.Complex(Clamp(MainFormInstance.FRMLienzoTarea._Parametros.ConstanteD.Real + (HSBIncrementoRD.Value / PosicionadorResto), 0 - LimiteInteger, LimiteInteger), Clamp(MainFormInstance.FRMLienzoTarea._Parametros.ConstanteD.Imaginary + (HSBIncrementoID.Value / PosicionadorResto), 0 - LimiteInteger, LimiteInteger))
                        End If
                    End If

                    'Efecto Espejo - Realiza desplazamientos por el eje de coordenadas inversas (Variable externa"Realtype")
                    'Autocontrol con deltas para incrementar Real/TypeReal e Imaginario/TypeImaginario simultáneamente
                    If CHKIncrementoR.Checked Then
                        If HSBIncrementoRR.Value <> 0 OrElse HSBIncrementoIR.Value <> 0 Then
                            ' R is updated the same way, with each component clamped to
                            ' ±LimiteInteger.
                            MainFormInstance.FRMLienzoTarea._Parametros.ConstanteR = New System.Numerics.Complex(Clamp(MainFormInstance.FRMLienzoTarea._Parametros.ConstanteR.Real + (HSBIncrementoRR.Value / PosicionadorResto), 0 - LimiteInteger, LimiteInteger), Clamp(MainFormInstance.FRMLienzoTarea._Parametros.ConstanteR.Imaginary + (HSBIncrementoIR.Value / PosicionadorResto), 0 - LimiteInteger, LimiteInteger))
                        End If
                    End If

                    'Detección de cambios en los parámetros para redibujar el fractal
                    Estado_Actual = FRMExportarParametros.DameParametrosJSON(Enumeraciones.TipoParametros.CONFIGURADOS, MainFormInstance.FRMLienzoTarea, False, "", "", "")
                    ' A redraw happens only when the serialized configuration changed, so a pass
                    ' with every slider at 0 just spins on DoEvents. The snapshot is updated after
                    ' drawing, so the next pass compares against what was drawn.
                    If Estado_TMP <> Estado_Actual Then
                        MainFormInstance.FRMLienzoTarea.DibujaFractal(False, True, MainFormInstance.FRMLienzoProcesandose(), False)
                        Estado_TMP = Estado_Actual
                    End If

                End While

            Else
                'Detenida
                Deteniendo = True
                ' This branch runs in the nested click while the loop waits inside DoEvents.
                ' Disabling the button keeps a further click from re-entering before the loop has
                ' seen the stop.
                BTNIniciar.Enabled = False
                ' Restoring the start caption is the signal the running loop checks at the top of
                ' its next pass.
                BTNIniciar.Text = Recursos.GetString("General_Iniciar", CIRecursos)
                ' The task type is cleared on the active canvas form.
                MainFormInstance.FRMActivo.Tarea = Enumeraciones.TipoTarea.NINGUNA
            End If
        End If
    End Sub

#End Region

End Class
