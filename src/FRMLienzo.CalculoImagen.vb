' Renders the fractal view pixel by pixel with supersampled antialiasing, and manages the form
' state around each render. DibujaFractal drives the whole process. It resets or keeps the resume
' counters, prepares the MBLienzo and MBCalculo bitmaps, and chooses a path. The synchronous path
' is CalcularImagen, which paints into MBCalculo while the UI stays live. Otherwise the work goes
' to IniciarCalculoAsincrono, whose per-thread column workers are CalcularImagenRapida and its
' Parallel.For variant. After the render it saves the image, records history and applies gamma to
' produce the displayed MBLienzo. Progress is shared through Interrupcion, InterrupcionSub,
' ProgresoSubprocesos, ProgresoImagenRapida, InterrumpirCalculo and AreasVacias, and
' BloqueoCalculo locks the window on entry and unlocks it on exit.
Imports System.ComponentModel
Imports System.Math
Imports FFExplorer.Serializador

Partial Friend Class FRMLienzo
    Inherits Form

#Region "INTERFAZ GRÁFICA"

    ''' <summary>
    ''' Computes every empty area column by column on the UI thread, writing straight into
    ''' MBCalculo. Each finished column advances Interrupcion, so a stopped render can later resume
    ''' from the same column.
    ''' </summary>
    Private Sub CalcularImagen()

        ' The DoEvents calls here and once per column keep the window responsive, and they let a
        ' UI handler set InterrumpirCalculo, which is checked after each column.
        Application.DoEvents()
        Cronometro.Start()
        ' The form is registered as an active process for the length of the render and removed
        ' once the loops end.
        MainFormInstance.ProcesosActivos.AñadirProceso(IdentificadorFRM)
        ' The step spans the range so that column 0 maps to FXmin and column Width-1 maps to
        ' FXmax; for example, a range from -2 to 2 over 800 columns gives 4/799 ≈ 0.005006 per
        ' column.
        Dim SaltoX As Double = (_Parametros.FXmax - _Parametros.FXmin) / (MBCalculo.Width - 1)
        Dim SaltoY As Double = (_Parametros.FYmax - _Parametros.FYmin) / (MBCalculo.Height - 1)
        ' Each pixel is sampled on a Rejilla×Rejilla grid that starts at the pixel's own
        ' coordinate and steps right and down. With Rejilla 3 the sub-step is a third of a pixel
        ' step, and the samples cover offsets 0, 1/3 and 2/3.
        Dim SubSaltoX As Double = SaltoX / CInt(Rejilla), SubSaltoY As Double = SaltoY / CInt(Rejilla)
        Dim SubSaltoRealX As Double = SubSaltoX, SubSaltoRealY As Double = SubSaltoY
        Dim FX As Double = _Parametros.FXmin, FY As Double = _Parametros.FYmax
        Dim subFX As Double = FX, subFY As Double = FY
        Dim ColorPixelActual As Color = Color.Empty
        Dim BufferR As Double = 0, BufferG As Double = 0, BufferB As Double = 0
        ' This is the number of samples averaged per pixel, for example 9 for a 3×3 grid.
        Dim CuentaSub As Integer = CInt(Rejilla ^ 2)

        Dim AD As New AlgoritmoDibujo(_Parametros)
        Dim AlgoritmoEspecial As Boolean = False
        Dim SerieUnitariaR As String = Nothing, SerieBetaR As String = Nothing
        Dim IteracionInicialEspecial As String = Nothing
        ' The four values obtained here are read once and then passed unchanged to every DameColor
        ' call.
        _Parametros.DameDatosAlgoritmo(AlgoritmoEspecial, SerieUnitariaR, SerieBetaR, IteracionInicialEspecial)

        ' In differentiation lighting only the step handed to DameColor is scaled by
        ' ReguladorSalto, while the sampling walk itself still moves by the unscaled
        ' SubSaltoX/SubSaltoY.
        If _Parametros.ModoIluminacion = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then

            SubSaltoRealX *= AD.ReguladorSalto
            SubSaltoRealY *= AD.ReguladorSalto

        End If

        ' The drawing surface targets MBCalculo, so the progress marker lines and the computed
        ' pixels land in the same bitmap.
        Using GRMBTemporal As Graphics = Graphics.FromImage(MBCalculo)

            For Each Area As Rectangle In AreasVacias

                Dim ProgresoLocalX As Integer = 0

                ' With a single area, the render resumes at column Interrupcion from the top row.
                ' With several areas, each area starts at its own top-left corner, and
                ' Interrupcion simply keeps counting the columns that are done.
                If AreasVacias.Length = 1 Then
                    FX = _Parametros.FXmin + SaltoX * Interrupcion
                    FY = _Parametros.FYmax
                    ProgresoLocalX = Interrupcion
                Else
                    FX = _Parametros.FXmin + SaltoX * Area.X
                    FY = _Parametros.FYmax - SaltoY * Area.Y
                    ProgresoLocalX = Area.X
                End If

                ' Column progress depends on the FX value carried between iterations, and each
                ' column ends by recomputing FX from its column number.
                For CoordenadaX As Integer = ProgresoLocalX To Area.X + (Area.Width - 1)

                    Application.DoEvents()
                    ActualizaTituloDescriptivo(FormateaNumero(100 * Interrupcion / MBCalculo.Width, 2, False) & "% " & DameCadenaTiempo(InicializadorCronometro + Cronometro.ElapsedMilliseconds, Nothing))
                    ' A black line followed by a dashed amber line marks the column in progress,
                    ' and the SetPixel calls below overwrite that marker one row at a time.
                    GRMBTemporal.DrawLine(Pens.Black, New Point(CoordenadaX, Area.Y), New Point(CoordenadaX, Area.Y + Area.Height - 1))
                    GRMBTemporal.DrawLine(LapizAmbarDiscontinuo, New Point(CoordenadaX, Area.Y), New Point(CoordenadaX, Area.Y + Area.Height - 1))
                    PBLienzo.Refresh()

                    ' FY starts at the top of the area and drops by one SaltoY for each row.
                    For CoordenadaY As Integer = Area.Y To Area.Y + (Area.Height - 1)

                        subFX = FX : subFY = FY
                        BufferR = 0 : BufferG = 0 : BufferB = 0

                        ' The outer loop moves across in X and the inner loop moves down in Y, and
                        ' subFY is reset to the row's FY after each inner pass.
                        For lx As Integer = 0 To CInt(Rejilla) - 1

                            For ly As Integer = 0 To CInt(Rejilla) - 1

                                ColorPixelActual = DameColor(AD, subFX, subFY, SubSaltoRealX, SubSaltoRealY, AlgoritmoEspecial, SerieUnitariaR, SerieBetaR, IteracionInicialEspecial)
                                ' Samples are converted to linear light with exponent 2.2 before
                                ' they are averaged, so that mixed colours are not darkened.
                                BufferR += ((ColorPixelActual.R / 255) ^ 2.2)
                                BufferG += ((ColorPixelActual.G / 255) ^ 2.2)
                                BufferB += ((ColorPixelActual.B / 255) ^ 2.2)
                                subFY -= SubSaltoY

                            Next

                            ' Resetting subFY makes every sub-column begin at the same row height.
                            subFX += SubSaltoX : subFY = FY

                        Next

                        ' The average goes back through exponent 1/2.2. For example, one white
                        ' sample and one black sample give (1+0)/2 = 0.5, which maps to
                        ' 0.5^(1/2.2) ≈ 0.73, or about 186 rather than 128.
                        BufferR = ((BufferR / CuentaSub) ^ (1 / 2.2)) * 255
                        BufferG = ((BufferG / CuentaSub) ^ (1 / 2.2)) * 255
                        BufferB = ((BufferB / CuentaSub) ^ (1 / 2.2)) * 255
                        MBCalculo.SetPixel(CoordenadaX, CoordenadaY, Color.FromArgb(BufferR, BufferG, BufferB))
                        ' Advancing FY after the pixel is written moves it to the next row down.
                        FY -= SaltoY

                    Next

                    ' Interrupcion is incremented before the stop check, so it always holds the
                    ' number of the next column still to compute. That is the value the
                    ' single-area branch resumes from.
                    Interrupcion += 1 : If InterrumpirCalculo Then Exit For
                    ' FY went down one step per row, so it is put back to the top of the area for
                    ' the next column.
                    ' FX desde el número de columna, como al reanudar en Interrupcion.
                    FX = _Parametros.FXmin + SaltoX * (CoordenadaX + 1) : FY = _Parametros.FYmax - SaltoY * Area.Y

                Next

                ' The stop request also ends the loop over the remaining areas.
                If InterrumpirCalculo Then Exit For

            Next

            ' A stopped render keeps Interrupcion for resuming and clears only the request. A
            ' finished render sets Interrupcion to 0, which DibujaFractal reads as "complete".
            If InterrumpirCalculo Then
                InterrumpirCalculo = False
            Else
                Interrupcion = 0
            End If

            Cronometro.Stop()
            MainFormInstance.ProcesosActivos.QuitarProceso(IdentificadorFRM)

        End Using

    End Sub

    ''' <summary>
    ''' This is the worker for one thread out of NumeroHilos. It handles the columns NumeroHilo,
    ''' NumeroHilo+NumeroHilos, and so on, and computes the rows of each column concurrently with
    ''' Parallel.For.
    ''' </summary>
    Private Sub CalcularImagenRapida_parallel(ByVal Imagen As FastImage, ByVal NumeroHilo As Integer, ByVal NumeroHilos As Integer, ByVal PosicionesHilosArea2 As Integer())

        Dim SaltoX As Double = (_Parametros.FXmax - _Parametros.FXmin) / (Imagen.Width - 1)
        Dim SaltoY As Double = (_Parametros.FYmax - _Parametros.FYmin) / (Imagen.Height - 1)
        Dim SubSaltoX As Double = SaltoX / CInt(Rejilla), SubSaltoY As Double = SaltoY / CInt(Rejilla)
        Dim SubSaltoRealX As Double = SubSaltoX, SubSaltoRealY As Double = SubSaltoY
        ' FX is overwritten in the area loop below before it is first used.
        Dim FX As Double = _Parametros.FXmin + NumeroHilo * SaltoX, FY As Double = _Parametros.FYmax
        Dim NumeroPixelActual As Integer = 0
        Dim CuentaSub As Integer = CInt(Rejilla ^ 2)

        Dim AD As New AlgoritmoDibujo(_Parametros)
        Dim AlgoritmoEspecial As Boolean = False
        Dim SerieUnitariaR As String = Nothing, SerieBetaR As String = Nothing
        Dim IteracionInicialEspecial As String = Nothing
        _Parametros.DameDatosAlgoritmo(AlgoritmoEspecial, SerieUnitariaR, SerieBetaR, IteracionInicialEspecial)

        If _Parametros.ModoIluminacion = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then

            SubSaltoRealX *= AD.ReguladorSalto
            SubSaltoRealY *= AD.ReguladorSalto

        End If

        ' The counter tells the first area (flag = 0) apart from later ones, where the starting
        ' columns come from PosicionesHilosArea2 when it is supplied.
        Dim flag As Integer = 0

        For Each Area As Rectangle In AreasVacias

            If AreasVacias.Length = 1 Then

                ' Per-thread resume points are used only when there is exactly one per thread. An
                ' empty InterrupcionSub falls back to interleaving from Interrupcion; for example,
                ' with Interrupcion 100 and 4 threads, thread 2 starts at column 102.
                If Not IsNothing(InterrupcionSub) AndAlso InterrupcionSub.Length = NumeroHilos Then

                    NumeroPixelActual = InterrupcionSub(NumeroHilo)

                Else

                    NumeroPixelActual = Interrupcion + NumeroHilo

                End If

                FX = _Parametros.FXmin + SaltoX * NumeroPixelActual
                FY = _Parametros.FYmax

            Else

                If flag = 0 Then

                    NumeroPixelActual = Area.X + NumeroHilo

                ElseIf Not IsNothing(PosicionesHilosArea2) Then

                    NumeroPixelActual = PosicionesHilosArea2(NumeroHilo)

                End If

                FX = _Parametros.FXmin + SaltoX * NumeroPixelActual
                FY = _Parametros.FYmax - SaltoY * Area.Y

            End If

            flag += 1

            ' Stepping by NumeroHilos keeps the threads on disjoint columns; for example, with 4
            ' threads over 800 columns, thread 1 takes columns 1, 5, 9 and so on up to 797.
            For b As Integer = NumeroPixelActual To Area.X + (Area.Width - 1) Step NumeroHilos

                ' Rows may run in any order, so each row keeps its own local buffers and
                ' sub-coordinates instead of sharing the loop state used in CalcularImagen.
                Parallel.For(Area.Y, Area.Y + Area.Height, Sub(CoordenadaY)

                                                               Dim SubFX As Double = FX
                                                               ' The row height is derived from the row index
                                                               ' rather than accumulated, because no previous row
                                                               ' is guaranteed to have run first.
                                                               Dim SubFY As Double = FY - SaltoY * (CoordenadaY - Area.Y)
                                                               Dim BufferR As Double = 0, BufferG As Double = 0, BufferB As Double = 0
                                                               Dim ColorPixelActual As Color

                                                               For lx As Integer = 0 To CInt(Rejilla) - 1

                                                                   For ly As Integer = 0 To CInt(Rejilla) - 1

                                                                       ColorPixelActual = DameColor(AD, SubFX, SubFY, SubSaltoRealX, SubSaltoRealY, AlgoritmoEspecial, SerieUnitariaR, SerieBetaR, IteracionInicialEspecial)
                                                                       BufferR += ((ColorPixelActual.R / 255) ^ 2.2)
                                                                       BufferG += ((ColorPixelActual.G / 255) ^ 2.2)
                                                                       BufferB += ((ColorPixelActual.B / 255) ^ 2.2)
                                                                       SubFY -= SubSaltoY

                                                                   Next

                                                                   SubFX += SubSaltoX : SubFY = FY - SaltoY * (CoordenadaY - Area.Y)

                                                               Next

                                                               BufferR = ((BufferR / CuentaSub) ^ (1 / 2.2)) * 255
                                                               BufferG = ((BufferG / CuentaSub) ^ (1 / 2.2)) * 255
                                                               BufferB = ((BufferB / CuentaSub) ^ (1 / 2.2)) * 255

                                                               ' Every row writes to its own (b, CoordenadaY)
                                                               ' pixel, so no two iterations target the same pixel.
                                                               Imagen.SetPixel(b, CoordenadaY, Color.FromArgb(BufferR, BufferG, BufferB))

                                                           End Sub)

                ' FX changes only after Parallel.For returns, so every row of a column sees the
                ' same X; the stop flag is checked once per column.
                ' FX se calcula desde el número de columna, como al reanudar: sumar el salto
                ' acumulaba redondeos, y una columna reanudada no caía en la misma X.
                ProgresoSubprocesos(NumeroHilo) = b : If InterrumpirCalculo Then Exit Sub
                FX = _Parametros.FXmin + SaltoX * (b + NumeroHilos) : FY = _Parametros.FYmax - SaltoY * Area.Y : ProgresoImagenRapida += 1

            Next

        Next

        ' On completion each thread records a distinct final column; for example, with width 800
        ' and 4 threads, thread 0 records 796 and thread 3 records 799.
        ProgresoSubprocesos(NumeroHilo) = Imagen.Width - (NumeroHilos - NumeroHilo)

    End Sub

    ''' <summary>
    ''' This is the sequential counterpart of CalcularImagenRapida_parallel. It follows the same
    ''' interleaved column plan and the same resume rules, but computes the rows of each column one
    ''' after another on the calling thread.
    ''' </summary>
    Private Sub CalcularImagenRapida(ByVal Imagen As FastImage, ByVal NumeroHilo As Integer, ByVal NumeroHilos As Integer, ByVal PosicionesHilosArea2 As Integer())

        Dim SaltoX As Double = (_Parametros.FXmax - _Parametros.FXmin) / (Imagen.Width - 1)
        Dim SaltoY As Double = (_Parametros.FYmax - _Parametros.FYmin) / (Imagen.Height - 1)
        Dim SubSaltoX As Double = SaltoX / CInt(Rejilla), SubSaltoY As Double = SaltoY / CInt(Rejilla)
        Dim SubSaltoRealX As Double = SubSaltoX, SubSaltoRealY As Double = SubSaltoY
        Dim FX, FY, subFX, subFY As Double
        Dim NumeroPixelActual As Integer = 0
        Dim ColorPixelActual As Color
        Dim BufferR, BufferG, BufferB As Double
        Dim CuentaSub As Integer = CInt(Rejilla ^ 2)

        Dim AD As New AlgoritmoDibujo(_Parametros)
        Dim AlgoritmoEspecial As Boolean = False
        Dim SerieUnitariaR As String = Nothing, SerieBetaR As String = Nothing
        Dim IteracionInicialEspecial As String = Nothing
        _Parametros.DameDatosAlgoritmo(AlgoritmoEspecial, SerieUnitariaR, SerieBetaR, IteracionInicialEspecial)

        If _Parametros.ModoIluminacion = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then

            SubSaltoRealX *= AD.ReguladorSalto
            SubSaltoRealY *= AD.ReguladorSalto

        End If

        Dim flag As Integer = 0

        For Each Area As Rectangle In AreasVacias

            If AreasVacias.Length = 1 Then

                If Not IsNothing(InterrupcionSub) AndAlso InterrupcionSub.Length = NumeroHilos Then

                    NumeroPixelActual = InterrupcionSub(NumeroHilo)

                Else

                    NumeroPixelActual = Interrupcion + NumeroHilo

                End If

                FX = _Parametros.FXmin + SaltoX * NumeroPixelActual
                FY = _Parametros.FYmax

            Else

                If flag = 0 Then

                    NumeroPixelActual = Area.X + NumeroHilo

                ElseIf Not IsNothing(PosicionesHilosArea2) Then

                    NumeroPixelActual = PosicionesHilosArea2(NumeroHilo)

                End If

                FX = _Parametros.FXmin + SaltoX * NumeroPixelActual
                FY = _Parametros.FYmax - SaltoY * Area.Y

            End If

            flag += 1

            For b As Integer = NumeroPixelActual To Area.X + (Area.Width - 1) Step NumeroHilos

                For CoordenadaY As Integer = Area.Y To Area.Y + (Area.Height - 1)

                    ' As in the parallel version, subFY comes from the row offset, so its rounding
                    ' matches that worker's for the same pixel.
                    subFX = FX : subFY = FY - SaltoY * (CoordenadaY - Area.Y)
                    BufferR = 0 : BufferG = 0 : BufferB = 0

                    For lx As Integer = 0 To CInt(Rejilla) - 1

                        For ly As Integer = 0 To CInt(Rejilla) - 1

                            ColorPixelActual = DameColor(AD, subFX, subFY, SubSaltoRealX, SubSaltoRealY, AlgoritmoEspecial, SerieUnitariaR, SerieBetaR, IteracionInicialEspecial)
                            BufferR += ((ColorPixelActual.R / 255) ^ 2.2)
                            BufferG += ((ColorPixelActual.G / 255) ^ 2.2)
                            BufferB += ((ColorPixelActual.B / 255) ^ 2.2)
                            subFY -= SubSaltoY

                        Next

                        subFX += SubSaltoX : subFY = FY - SaltoY * (CoordenadaY - Area.Y)

                    Next

                    BufferR = ((BufferR / CuentaSub) ^ (1 / 2.2)) * 255
                    BufferG = ((BufferG / CuentaSub) ^ (1 / 2.2)) * 255
                    BufferB = ((BufferB / CuentaSub) ^ (1 / 2.2)) * 255

                    Imagen.SetPixel(b, CoordenadaY, Color.FromArgb(BufferR, BufferG, BufferB))

                Next

                ' FX desde el número de columna, como en la versión paralela.
                ProgresoSubprocesos(NumeroHilo) = b : If InterrumpirCalculo Then Exit Sub
                FX = _Parametros.FXmin + SaltoX * (b + NumeroHilos) : FY = _Parametros.FYmax - SaltoY * Area.Y : ProgresoImagenRapida += 1

            Next

        Next

        ProgresoSubprocesos(NumeroHilo) = Imagen.Width - (NumeroHilos - NumeroHilo)

    End Sub

    ''' <summary>
    ''' With True this locks the canvas and window chrome for a render, and with False it restores
    ''' them and may beep or shake the window to call attention to a finished render.
    ''' </summary>
    Friend Sub BloqueoCalculo(ByVal Activado As Boolean)

        If Activado Then

            CalculandoFractal = True
            InterrumpirCalculo = False
            Cursor = Cursors.WaitCursor
            PBLienzo.Enabled = False
            MaximizeBox = False
            ' The control box stays visible only when the child is not maximized, and the
            ' maximized case is handled through the parent and the main menu below.
            ControlBox = WindowState <> FormWindowState.Maximized
            FormBorderStyle = FormBorderStyle.FixedSingle

            If WindowState = FormWindowState.Maximized Then

                ParentForm.MaximizeBox = False
                ParentForm.FormBorderStyle = FormBorderStyle.FixedSingle
                MainFormInstance.SubmenuLienzoMinimizar.Enabled = True
                MainFormInstance.SubmenuLienzoCerrar.Enabled = True
                MainFormInstance.SubmenuLienzoRestaurar.Enabled = False

            End If

        ElseIf Not Activado Then

            Cursor = Cursors.Default
            PBLienzo.Enabled = True
            MaximizeBox = True
            ' Mono pinta él mismo los botones de la barra de título de una ventana MDI hija y deja el de
            ' maximizar inactivo (gris y sin respuesta al clic) desde que MaximizeBox fue False; volver
            ' a True no lo reactiva, así que su estado vuelve aquí a normal (Windows no tiene WindowManager).
            Dim GestorVentana As Object = GetType(Form).GetProperty("WindowManager", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(Me)
            If GestorVentana IsNot Nothing Then GestorVentana.TitleButtons.MaximizeButton.State = ButtonState.Normal
            ControlBox = True
            ' This records whether this canvas is the active MDI child, before any window states
            ' are changed below.
            Dim FormularioActivo As Boolean = Equals(ParentForm.ActiveMdiChild, Me)

            ' Attention is raised only when the form is inactive or minimized and the render took
            ' longer than TiempoEspera. When LlamarAtencion is False it is skipped once and
            ' re-armed.
            If LlamarAtencion Then

                If Not FormularioActivo OrElse WindowState = FormWindowState.Minimized Then

                    If Cronometro.ElapsedMilliseconds > TiempoEspera Then

                        Beep()
                        If WindowState = FormWindowState.Normal Then AgitarLienzo()

                    End If

                End If

            Else

                LlamarAtencion = True

            End If

            ' If another child is active and maximized, that child is minimized and this one is
            ' restored to normal size.
            If Not IsNothing(ParentForm.ActiveMdiChild) AndAlso Not FormularioActivo AndAlso ParentForm.ActiveMdiChild.WindowState = FormWindowState.Maximized Then

                ParentForm.ActiveMdiChild.WindowState = FormWindowState.Minimized
                WindowState = FormWindowState.Normal

            End If

            FormBorderStyle = FormBorderStyle.Sizable
            ' NoDibujar is set when the parent is minimized while this child is maximized.
            NoDibujar = ParentForm.WindowState = FormWindowState.Minimized AndAlso WindowState = FormWindowState.Maximized

            If Not ParentForm.MaximizeBox Then

                ParentForm.MaximizeBox = True
                ParentForm.FormBorderStyle = FormBorderStyle.Sizable

            End If

            If WindowState = FormWindowState.Maximized Then

                MainFormInstance.SubmenuLienzoMinimizar.Enabled = True
                MainFormInstance.SubmenuLienzoCerrar.Enabled = True
                MainFormInstance.SubmenuLienzoRestaurar.Enabled = True

            End If

            CalculandoFractal = False

        End If

    End Sub

    ''' <summary>
    ''' Moves the form two pixels right and left alternately, nine moves 100 ms apart (about 0.9 s),
    ''' kept inside the parent's client width and at or right of 0, and then returns it to its
    ''' original Left.
    ''' </summary>
    Public Sub AgitarLienzo()

        Dim PosicionOriginal As Integer = Left
        Dim PosicionMovida As Integer = PosicionOriginal + 2
        Dim PosicionM As Integer
        Dim PosicionM_2 As Integer

        ' The right position is clamped so that the form never extends past the parent's right
        ' edge.
        PosicionM = Min(PosicionMovida, Parent.ClientRectangle.Width - Size.Width)
        PosicionM_2 = Max(PosicionOriginal - 2, 0)

        For a As Integer = 0 To 8

            If a Mod 2 = 0 Then

                Left = PosicionM

            Else

                Left = PosicionM_2

            End If

            Application.DoEvents()
            Threading.Thread.Sleep(100)

        Next

        Left = PosicionOriginal

    End Sub

#End Region

    ''' <summary>
    ''' Starts or continues a render and then finishes it. That finishing covers saving, history,
    ''' gamma, the window unlock and the hibernation match check.
    ''' </summary>
    Friend Sub DibujaFractal(ByVal BorrarLienzo As Boolean, ByVal Registrar As Boolean, ByVal ComunicarEstado As Boolean, ByVal Continuar As Boolean)

        ' A call made while a render is running without a task (for example, one arriving through
        ' DoEvents) is ignored.
        If CalculandoFractal And Tarea = Enumeraciones.TipoTarea.NINGUNA Then Exit Sub
        If IsNothing(MBLienzo) Then Exit Sub
        If MBLienzo.Width = 0 OrElse MBLienzo.Height = 0 Then Exit Sub

        ' While a task runs, an image that is already complete is only shown and
        ' recorded, with no recalculation.
        If (Tarea = Enumeraciones.TipoTarea.INCREMENTO) Then

            ' A render counts as complete when Interrupcion has reached the width for column-based
            ' algorithms, or has reached Iteraciones for random-cloud algorithms.
            If (Not EsAlgoritmoNubeAleatoria(_Parametros.Algoritmo) AndAlso Interrupcion = MBLienzo.Width) OrElse _
               (EsAlgoritmoNubeAleatoria(_Parametros.Algoritmo) AndAlso _Parametros.Iteraciones > 0 AndAlso Interrupcion = _Parametros.Iteraciones) Then

                PBLienzo.Image = MBLienzo
                UltimosParametrosAplicadosJSON = FRMExportarParametros.DameParametrosJSON(Enumeraciones.TipoParametros.CONFIGURADOS, Me, False, "", "", "")
                If ComunicarEstado Then ComunicaEstado(False)
                Interrupcion = 0 : ProgresoImagenRapida = 0
                TituloDescriptivo(0) = "" : TituloDescriptivo(1) = Diccionarios.TipoAlgoritmoNombre(_Parametros.Algoritmo) & If(EsModoMandelbrot(_Parametros.Algoritmo) AndAlso _Parametros.IteracionJ < _Parametros.Iteraciones, " (Juliter)", "")
                ActualizaTituloDescriptivo() : Exit Sub

            End If

        End If

        ' A fresh start happens when not continuing or when every column is already counted. The
        ' empty InterrupcionSub then makes the workers fall back to Interrupcion+NumeroHilo.
        If Not Continuar OrElse ProgresoImagenRapida = MBLienzo.Width Then

            Interrupcion = 0 : ReDim InterrupcionSub(-1) : ProgresoImagenRapida = 0
            Cronometro.Reset() : InicializadorCronometro = 0

        End If

        ActualizaTituloDescriptivo()

        ' The canvas is rebuilt only when asked and when there is a visible client area with both
        ' sides above zero, so a minimized window keeps its old bitmaps.
        If BorrarLienzo And Not WindowState = FormWindowState.Minimized And PBLienzo.ClientSize.Width > 0 And PBLienzo.ClientSize.Height > 0 Then

            PBLienzo.Image = Nothing : PBLienzo.Refresh()
            MBLienzo = New Bitmap(PBLienzo.ClientSize.Width, PBLienzo.ClientSize.Height, Imaging.PixelFormat.Format24bppRgb)
            If Not IsNothing(GRMBLienzo) Then GRMBLienzo.Dispose()
            GRMBLienzo = Graphics.FromImage(MBLienzo) : GRMBLienzo.Clear(Color.Black)
            MBCalculo = MBLienzo.Clone

        End If

        If Refresco Then

            PBLienzo.Image = MBLienzo

        End If

        AjustaRelacionDeAspecto()

        If Not CalculandoFractal Then

            BloqueoCalculo(True)
            If ComunicarEstado Then ComunicaEstado(False)

        End If

        'Asigno un valor a C no variable en el modo Mandelbrot.
        If EsModoMandelbrot(_Parametros.Algoritmo) Then _Parametros.ConstanteC = Rotar(_Parametros.FXmin + (_Parametros.FXmax - _Parametros.FXmin) / 2, _Parametros.FYmax - (_Parametros.FYmax - _Parametros.FYmin) / 2, _Parametros.Rotacion)

        ' With no pending areas the whole canvas becomes a single area.
        If AreasVacias.Length = 0 Then

            AreasVacias = {New Rectangle(New Point(0, 0), MBLienzo.Size)}

        ElseIf AreasVacias(1).Width = 0 AndAlso AreasVacias(0).Height = MBLienzo.Height AndAlso AreasVacias(0).X > 0 Then

            ' A first area that is full height and starts at X > 0, with an empty second area, is
            ' treated as a single full area resumed at column X. For example, X = 300 sets
            ' Interrupcion and ProgresoImagenRapida to 300.
            Interrupcion = AreasVacias(0).X : ProgresoImagenRapida = Interrupcion
            AreasVacias = {New Rectangle(New Point(0, 0), MBLienzo.Size)}

        End If

        ' An antialias grid marked UNA_VEZ is used for one render and then becomes OTRA_VEZ, and
        ' the next fresh single-area render drops to x1. Continued or multi-area renders keep the
        ' grid so that their pixels match.
        If UtilizarRejilla = Enumeraciones.TipoEjecucion.OTRA_VEZ Then

            If AreasVacias.Length <= 1 AndAlso Not Continuar Then

                UtilizarRejilla = Enumeraciones.TipoEjecucion.NUNCA
                Rejilla = Enumeraciones.TamañoRejillaAntiAlias.x1

            End If

        ElseIf UtilizarRejilla = Enumeraciones.TipoEjecucion.NUNCA Then

            Rejilla = Enumeraciones.TamañoRejillaAntiAlias.x1

        End If

        ' MBCalculo must match the canvas size, because both calculators index it by the canvas
        ' coordinates.
        If IsNothing(MBCalculo) OrElse Not MBCalculo.Size = MBLienzo.Size Then MBCalculo = New Bitmap(MBLienzo.Width, MBLienzo.Height)

        ' Only refresh-capable algorithms render synchronously into a visible MBCalculo. Gamma 1
        ' leaves the colours as they are while the already-computed columns are kept.
        If Refresco AndAlso EsAlgoritmoConRefresco(_Parametros.Algoritmo) Then

            MBCalculo = AjustarGamma(MBCalculo.Clone, 1, Interrupcion)
            PBLienzo.Image = MBCalculo
            CalcularImagen()

        Else

            IniciarCalculoAsincrono()

        End If

        If UtilizarRejilla = Enumeraciones.TipoEjecucion.UNA_VEZ Then UtilizarRejilla = Enumeraciones.TipoEjecucion.OTRA_VEZ

        ' The finishing steps run only while the form is not closing. The closing case is handled
        ' in the Else branch.
        If Not IsNothing(MBCalculo) AndAlso Not Estado = Enumeraciones.EstadoFormulario.CERRANDO AndAlso Not Estado = Enumeraciones.EstadoFormulario.CERRANDO_DESDE_INICIO Then

            UltimosParametrosAplicadosJSON = FRMExportarParametros.DameParametrosJSON(Enumeraciones.TipoParametros.CONFIGURADOS, Me, False, "", "", "")
            Dim PaletasColor As PaletaColor.Paleta() = PaletaColor.DamePaletasVolatiles(Me)
            ' Clearing AreasVacias makes the next call cover the whole canvas again.
            ReDim AreasVacias(-1)

            ' Images are saved only for complete renders, because Interrupcion is 0 only after a
            ' render finishes.
            If GuardarImagenes AndAlso Interrupcion = 0 Then

                Try

                    Dim CarpetaDestino As New IO.DirectoryInfo(CarpetaImagenesUsuario & "\FFE-" & IdentificadorFRM)
                    If Not CarpetaDestino.Exists Then CarpetaDestino.Create()

                    ' The counter skips existing files, so a save never overwrites one; for
                    ' example, a counter value of 12 produces the suffix -0000012.png.
                    While IO.File.Exists(CarpetaDestino.FullName & "\FFE-" & IdentificadorFRM & "-" & Format(CuentaArchivos, "0000000") & ".png")

                        Application.DoEvents()
                        CuentaArchivos += 1

                    End While

                    Dim ParametrosImagen As String = ""
                    If (Tarea = Enumeraciones.TipoTarea.NINGUNA) Then ParametrosImagen = FRMExportarParametros.DameParametrosJSON(Enumeraciones.TipoParametros.AUTOMATICO, Me, True, "", "", "")
                    FRMArchivo.GuardaImagenEnArchivo(AjustarGamma(MBCalculo.Clone, _Parametros.CorreccionGamma), CarpetaDestino.FullName & "\FFE-" & IdentificadorFRM & "-" & Format(CuentaArchivos, "0000000") & ".png", ParametrosImagen) : CuentaArchivos += 1

                Catch

                    If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))

                End Try

            End If

            ' For the history entry, this holds the iteration or column count reached: the full
            ' count when complete and the resume point when stopped.
            Dim CuentaIteraciones As Integer = 0

            If EsAlgoritmoNubeAleatoria(_Parametros.Algoritmo) Then

                CuentaIteraciones = If(Interrupcion = 0, _Parametros.Iteraciones, Interrupcion)

            ElseIf Interrupcion >= 0 AndAlso Not IsNothing(MBLienzo) Then

                CuentaIteraciones = If(Interrupcion = 0, MBLienzo.Width, Interrupcion)

            End If

            ' Buddhabrot-family algorithms store their three accumulation matrices, IFS-family
            ' algorithms store MatrizA and maxValorA, and palettes are left out for algorithms
            ' with special or integrated colouring.
            Dim ObjetosBackup As HistorialCambiosJSON.Objetos = New HistorialCambiosJSON.Objetos(MBCalculo.Clone, CuentaIteraciones, InterrupcionSub, ProgresoImagenRapida, Cronometro.ElapsedMilliseconds, Rejilla, UtilizarRejilla,
                                                                                                    If(EsFamiliaBuddhabrot(_Parametros.Algoritmo), MatrizA, Nothing),
                                                                                                    If(EsFamiliaBuddhabrot(_Parametros.Algoritmo), MatrizB, Nothing),
                                                                                                    If(EsFamiliaBuddhabrot(_Parametros.Algoritmo), MatrizC, Nothing),
                                                                                                     If(EsAlgoritmoEspecial(_Parametros.Algoritmo) OrElse TieneColoracionIntegrada(_Parametros.Algoritmo), Nothing, PaletasColor),
                                                                                                     If(EsFamiliaIFS(_Parametros.Algoritmo), MatrizA, Nothing),
                                                                                                     If(EsFamiliaIFS(_Parametros.Algoritmo), maxValorA, 0))

            ActualizaHistorial(Not Registrar, ObjetosBackup)

            ' The Julia and Juliter viewer modes use their own unlock routines in place of
            ' BloqueoCalculo(False).
            Select Case Modo

                Case Enumeraciones.ModoLienzo.VISOR_JULIA

                    BloqueoCalculo_VisorJulias()

                Case Enumeraciones.ModoLienzo.VISOR_JULITER

                    BloqueoCalculo_VisorJuliter()

                Case Else

                    BloqueoCalculo(False)
                    ActualizaTituloDescriptivo()

            End Select

            If Not IsNothing(GRMBLienzo) Then GRMBLienzo.Dispose()
            ' The displayed bitmap is a gamma-corrected copy, while MBCalculo keeps the
            ' uncorrected values that later continuations start from.
            MBLienzo = AjustarGamma(MBCalculo.Clone, _Parametros.CorreccionGamma, Interrupcion) : GRMBLienzo = Graphics.FromImage(MBLienzo)
            PBLienzo.Image = MBLienzo

            If ComunicarEstado Then ComunicaEstado(False)

            ParametrosPendientes = False

            ' Saved hibernations are compared only against a complete render.
            If Interrupcion = 0 Then

                For Each Lineas As String In MainFormInstance.Hibernaciones

                    Dim ArrayHibernacion As String() = Split(Lineas, vbNewLine)
                    Dim Hibernacion As HibernacionPortable = DeserializaHibernacion(ArrayHibernacion(1))

                    ' An entry is considered only if it belongs to this form's identifier and
                    ' matches the canvas size.
                    If Not IsNothing(Hibernacion) AndAlso
                       Hibernacion.Identificador = IdentificadorFRM AndAlso
                       MBLienzo.Size = Hibernacion.DatosImagen.Tamaño Then

                        Dim ParametrosHibernacion As ParametrosPortables = DeserializaParametrosPortables(ArrayHibernacion(2))
                        ParametrosHibernacion.Informacion = Nothing

                        Dim ParamsHiberJSON As String = SerializaParametrosPortables(ParametrosHibernacion)
                        Dim ParamsUltimosJSON As ParametrosPortables = DeserializaParametrosPortables(UltimosParametrosAplicadosJSON)
                        ParamsUltimosJSON.Informacion = Nothing
                        Dim CadenaParamUltimosJSON As String = SerializaParametrosPortables(ParamsUltimosJSON)

                        ' Both parameter sets are compared with Informacion cleared, so that a
                        ' difference in that field alone does not prevent a match.
                        If ParamsHiberJSON = CadenaParamUltimosJSON Then

                            Dim Respuesta As MsgBoxResult = MsgBox(Replace(Recursos.GetString("FRMLienzo_Mensaje05", CIRecursos), "###", Hibernacion.Identificador), MsgBoxStyle.Question + MsgBoxStyle.YesNo, Recursos.GetString("General_Atencion", CIRecursos))

                            ' Answering No deletes the matching hibernation file, and the list is
                            ' refreshed immediately or after the load in progress.
                            If Respuesta = MsgBoxResult.No Then

                                IO.File.Delete(CarpetaHibernacionesFF & "\" & Split(ArrayHibernacion(0), "\")(0))

                                If FRMArchivo.auxCargandoHibernaciones Then

                                    FRMArchivo.auxActualizarHibernaciones = True

                                Else

                                    FRMArchivo.BuscarArchivosHibernacion()
                                End If

                            End If

                        End If

                    End If

                Next

            End If

            ' A negative Interrupcion is reset to 0 and shown as 0.00 %.
            If Interrupcion < 0 Then

                Interrupcion = 0 : ActualizaTituloDescriptivo("0.00% " & DameCadenaTiempo(InicializadorCronometro + Cronometro.ElapsedMilliseconds))

            End If

        Else

            ' In this branch MBCalculo is missing or the form is closing. The render is marked
            ' finished, and a close that was requested earlier is carried out now.
            CalculandoFractal = False

            If Estado = Enumeraciones.EstadoFormulario.CERRANDO Then Close()

        End If

        ' The icon reflects the current DesplazamientoRapido setting.
        Icon = If(DesplazamientoRapido, My.Resources.FRMActivoGrisBlanco, My.Resources.FRMActivoGris)

    End Sub

End Class
