' Computes the form's fractal image on a BackgroundWorker by splitting the work into actions run
' with Parallel.Invoke, then turns the results into a bitmap. BGW_DoWork picks one of five
' routines from the algorithm family in _Parametros. Each routine wraps the bitmap in FastImage,
' builds one shared calculation object, starts one action per thread or per colour channel, and
' records in Interrupcion where the work stopped so a later run can continue instead of
' restarting. The Buddhabrot, attractor and IFS routines keep hit counts in the form's MatrizA/B/C
' and maxValor fields, which DibujaMatrices_Buddhabrot, DibujaMatrices_Atractor and
' DibujaHistograma reuse to redraw MBLienzo without recomputing. InicializaBGW attaches the worker
' handlers and must run before the worker starts.
Imports System.ComponentModel

Partial Friend Class FRMLienzo
    Inherits System.Windows.Forms.Form

#Region "En proceso"

    ''' <summary>
    ''' Marks the worker as idle before any run and attaches its two events; attaching them a second
    ''' time would make every DoWork run the calculation twice.
    ''' </summary>
    Private Sub InicializaBGW()
        FinBGW = True

        ' Estos dos manejadores de eventos dan acceso a las dos actividades que se realizan durante el computo paralelo de los píxeles
        ' BGW_DoWork: actividad a realizar (calcular la imagen) y BGW_RunWorkerCompleted: actividad a realizar al finalizar la anterior.
        AddHandler BGW.DoWork, AddressOf BGW_DoWork
        AddHandler BGW.RunWorkerCompleted, AddressOf BGW_RunWorkerCompleted
    End Sub

    Private Sub BGW_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs)
        ' Declara al hilo trabajador
        Dim Worker As BackgroundWorker = TryCast(sender, BackgroundWorker)

        ' Select Case True takes the first test that holds, so the order matters: IFS is tested
        ' first, and the general pixel-by-pixel routine gets whatever no earlier test claims.
        ' Lyapunov components of the bifurcation family skip the bifurcation routine and fall
        ' through to the later tests.
        Select Case True
            Case Consultas.EsFamiliaIFS(_Parametros.Algoritmo)
                e.Result = CalculoMultiHilo_IFS(DirectCast(e.Argument, Bitmap), Worker, e)
            Case Consultas.EsFamiliaBuddhabrot(_Parametros.Algoritmo)
                e.Result = CalculoMultiHilo_BUDDHABROT(DirectCast(e.Argument, Bitmap), Worker, e)
            Case Consultas.EsFamiliaBifurcacion(_Parametros.Algoritmo) AndAlso Not Consultas.EsComponenteLyapunov(_Parametros.Algoritmo)
                ' The last argument is true only when the last-iteration colouring mode is
                ' PERSONALIZADA, together with ColorUltimaIteracion as the colour to use.
                e.Result = CalculoMultiHilo_BIFURCACION(DirectCast(e.Argument, Bitmap), Worker, e, _Parametros.ColorUltimaIteracion, _Parametros.ColoracionUltimaIteracion = Enumeraciones.ModoColoracionUltimaIteracion.PERSONALIZADA)
            Case Consultas.EsFamiliaAtractor(_Parametros.Algoritmo)
                e.Result = CalculoMultiHilo_ATRACTORES(DirectCast(e.Argument, Bitmap), Worker, e, _Parametros.ColorUltimaIteracion, _Parametros.ColoracionUltimaIteracion = Enumeraciones.ModoColoracionUltimaIteracion.PERSONALIZADA)
            Case Else
                e.Result = CalculoMultiHilo(DirectCast(e.Argument, Bitmap), Worker, e)
        End Select

        ' The result is also stored in MBCalculo; if cancellation was already pending, this is the
        ' input bitmap returned without any drawing.
        MBCalculo = DirectCast(e.Result, Bitmap)

    End Sub

    ''' <summary>
    ''' RunWorkerCompleted fires after a normal finish, a cancellation or an exception, so FinBGW
    ''' returns to true in all three cases.
    ''' </summary>
    Private Sub BGW_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
        FinBGW = True
    End Sub

#End Region

    ''' <summary>
    ''' Every HiloCalculoSeccion shares one HiloCalculoNormal that holds the FastImage and the form.
    ''' After the run, the per-thread progress in ProgresoSubprocesos decides whether the image is
    ''' complete or has a point to resume from.
    ''' </summary>
    Private Function CalculoMultiHilo(ByVal Imagen As Bitmap, ByVal Worker As BackgroundWorker, ByVal e As DoWorkEventArgs) As Bitmap
        Using CM As FastImage = FastImage.Create(Imagen)

            ' Si se cancela la actividad del hilo trabajador terminamos
            If Worker.CancellationPending Then
                e.Cancel = True
            Else
                ' If FastImage.Create returns Nothing, a 1×1 placeholder bitmap is returned
                ' instead of failing.
                If IsNothing(CM) Then
                    Return New Bitmap(1, 1)
                End If

                Dim HUH As New HiloCalculoNormal(CM, Me, New Integer() {})

                ' With exactly two empty areas, thread slot z gets the first column k, counting
                ' from AreasVacias(0).Width, whose remainder modulo NumeroHilos is z. Example with
                ' NumeroHilos = 4 and width 10: k = 10 gives 10/4 = 2.5, fraction 0.5 × 4 = 2, so
                ' AreasPV(2) = 10; then 11 goes to slot 3, 12 to slot 0 and 13 to slot 1.
                If AreasVacias.Length = 2 Then
                    ReDim HUH.AreasPV(NumeroHilos - 1)
                    For i = 0 To HUH.AreasPV.Length - 1
                        Dim k As Integer = AreasVacias(0).Width + i
                        Dim y As Double = k / NumeroHilos
                        ' CInt rounds the fraction times NumeroHilos to the nearest integer, which
                        ' absorbs small floating-point error in k / NumeroHilos.
                        Dim z As Integer = CInt((y - Math.Truncate(y)) * NumeroHilos)
                        HUH.AreasPV(z) = k
                    Next
                End If

                DLLBytes = CType(DLLBytes.Clone, Byte())

                ' ReDim Preserve grows the array by one element per pass, so it ends with
                ' NumeroHilos actions, one for each thread index i.
                Dim tareas() As System.Action = New System.Action() {}
                For i = 0 To NumeroHilos - 1
                    Dim HCL As New HiloCalculoSeccion(HUH, i)

                    ReDim Preserve tareas(tareas.Length)
                    tareas(tareas.Length - 1) = New System.Action(AddressOf HCL.Ejecutar)
                Next

                Try
                    ' Parallel.Invoke blocks the worker thread until every action has returned.
                    ' Any exception from an action is caught here: the stopwatch stops and the
                    ' calculation-error message box is shown from the worker thread.
                    Parallel.Invoke(tareas)
                Catch ex As Exception
                    Err.Clear()
                    Cronometro.Stop()
                    MsgBox(Recursos.GetString("General_ErrorCalculo", CIRecursos), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, Recursos.GetString("General_Atencion", CIRecursos))
                End Try

                ' Seteamos de nuevo
                Interrupcion = 0

                ' The copy is taken before Array.Sort reorders ProgresoSubprocesos in place, so
                ' InterrupcionSub keeps each thread's progress at its own index.
                InterrupcionSub = CType(ProgresoSubprocesos.Clone, Integer())
                Array.Sort(ProgresoSubprocesos)
                ' The sorted progress values are checked against CM.Width − (NumeroHilos − i), and
                ' the first value that differs becomes the resume point. Example: width 100 and 4
                ' threads are checked against 96, 97, 98 and 99. Progress {50, 97, 98, 99} sets
                ' Interrupcion = 50, while {96, 97, 98, 99} leaves it at 0. A smallest value of
                ' zero or less sets −1.
                If ProgresoSubprocesos(0) > 0 Then
                    ' Buscamos el punto de interrupción
                    For i = 0 To ProgresoSubprocesos.Length - 1
                        If ProgresoSubprocesos(i) <> (CM.Width - (NumeroHilos - i)) Then
                            Interrupcion = ProgresoSubprocesos(i)
                            Exit For
                        End If
                    Next
                Else
                    Interrupcion = -1
                End If


                ' The stop request is consumed here whatever the outcome.
                InterrumpirCalculo = False

                ' Zero means nothing is left to resume, so the saved per-thread progress is
                ' emptied; ReDim with an upper bound of −1 gives a zero-length array, not Nothing.
                If Interrupcion = 0 Then
                    ReDim InterrupcionSub(-1)
                End If
            End If

            ' ToBitmap runs inside the Using block, so the pixels are read before the FastImage is
            ' disposed.
            Return CM.ToBitmap
        End Using
    End Function

    ''' <summary>
    ''' Fills three hit-count matrices, one per colour task, and maps them to red, green and blue.
    ''' Homogeneous variants continue each colour from its own saved position; the others share a
    ''' single counter, InterrupcionNube.
    ''' </summary>
    Private Function CalculoMultiHilo_BUDDHABROT(ByVal Imagen As Bitmap, ByVal Worker As BackgroundWorker, ByVal e As DoWorkEventArgs) As Bitmap
        ' With zero iterations the input is cleared to black before it is wrapped, so the picture
        ' starts empty.
        If _Parametros.Iteraciones = 0 Then
            Using GR As Graphics = Graphics.FromImage(Imagen)
                GR.Clear(Color.Black)
            End Using
        End If


        Using CM As FastImage = FastImage.Create(Imagen)
            ' Si se cancela la actividad del hilo trabajador terminamos
            If Worker.CancellationPending Then
                e.Cancel = True
            Else
                If IsNothing(CM) Then
                    Return New Bitmap(1, 1)
                End If

                Dim HCB As New HiloCalculoBuddhabrot(Me)

                Dim HT As Boolean =
                _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.BUDDHABROT_HOMOGENEO OrElse
                _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.ANTIBUDDHABROT_HOMOGENEO

                ' The three iteration limits come from Tolerancia, divided by five twice and
                ' rounded by CInt; Tolerancia 5000 gives 5000, 1000 and 200.
                HCB.Iteraciones_Max = CInt(_Parametros.Tolerancia)
                HCB.It_Medias_Max = CInt(HCB.Iteraciones_Max / 5)
                HCB.It_Min = CInt(HCB.It_Medias_Max / 5)

                Dim w As Integer = CM.Width
                Dim h As Integer = CM.Height

                ' Zero means a fresh run: the matrices are reallocated to the image size and the
                ' maxima reset to 1, which keeps the later 561 / maxValor divisions finite. Any
                ' other value keeps the earlier counts, so the new work adds to them.
                If Interrupcion = 0 Then
                    ReDim MatrizA(w - 1, h - 1)
                    ReDim MatrizB(w - 1, h - 1)
                    ReDim MatrizC(w - 1, h - 1)
                    maxValorA = 1
                    maxValorB = 1
                    maxValorC = 1
                End If


                Dim tareas(2) As System.Action
                ' The last argument is 8 when more than one thread is configured and 4 otherwise.
                Dim HU As New Buddhabrot(w, h, _Parametros, If(NumeroHilos > 1, 8, 4))
                HCB.ML = HU

                If HT Then
                    Dim HCBC As New HiloCalculoBuddhabrot_C(HCB)

                    ReDim ProgresoSubprocesosComponentes(2)

                    ' Each colour starts from the shared resume point. If InterrupcionSub holds
                    ' exactly three entries, each colour instead resumes one step past its own
                    ' saved value.
                    HCBC.FSA = Interrupcion
                    HCBC.FSR = Interrupcion
                    HCBC.FSV = Interrupcion

                    If Not IsNothing(InterrupcionSub) AndAlso InterrupcionSub.Length = 3 Then
                        HCBC.FSA = InterrupcionSub(0) + 1
                        HCBC.FSR = InterrupcionSub(1) + 1
                        HCBC.FSV = InterrupcionSub(2) + 1
                    End If

                    HCBC.Progreso = 1

                    tareas(0) = New System.Action(AddressOf HCBC.AzulEjecutar)
                    tareas(1) = New System.Action(AddressOf HCBC.RojoEjecutar)
                    tareas(2) = New System.Action(AddressOf HCBC.VerdeEjecutar)
                Else
                    Dim HCBT As New HiloCalculoBuddhabrot_Normal(HCB)
                    InterrupcionNube = Interrupcion

                    ' MF is the iteration budget and FS the starting point taken from
                    ' InterrupcionNube. Progreso is a third while three tasks run concurrently,
                    ' and 1 when the budget is split in the single-thread case.
                    HCBT.MF = _Parametros.Iteraciones

                    HCBT.FS = CInt(InterrupcionNube)
                    HCBT.Progreso = 1 / 3

                    ' With one thread the budget is rounded up to a multiple of three and divided
                    ' among the colours: MF = 100 becomes 102 and then 34. FS is then reduced by
                    ' the remainder of the new MF modulo 3 and divided by three.
                    If NumeroHilos = 1 Then
                        HCBT.MF += If(HCBT.MF Mod 3 = 0, 0, 3 - HCBT.MF Mod 3)
                        HCBT.MF = CInt(HCBT.MF / 3)
                        HCBT.FS -= If(HCBT.MF Mod 3 = 0, 0, HCBT.MF Mod 3)
                        HCBT.FS = CInt(HCBT.FS / 3)
                        HCBT.Progreso = 1
                    End If

                    tareas(0) = New System.Action(AddressOf HCBT.AzulEjecutar)
                    tareas(1) = New System.Action(AddressOf HCBT.RojoEjecutar)
                    tareas(2) = New System.Action(AddressOf HCBT.VerdeEjecutar)

                End If

                Try
                    ' A cancellation exception stops the stopwatch and is cleared; the counts
                    ' gathered so far stay in the matrices and are still drawn below. Other
                    ' exceptions propagate out of DoWork.
                    Parallel.Invoke(tareas)
                Catch ex As OperationCanceledException
                    Cronometro.Stop()
                    Err.Clear()
                End Try

                If HT Then
                    ' Homogeneous variants store their per-colour resume points through
                    ' FijaInterrupcionComponentes, passing the image width.
                    FijaInterrupcionComponentes(CM.Width)

                Else
                    ' Capturas always receives the position reached. Interrupcion keeps that
                    ' position only when a stop was requested; otherwise it drops to 0, so the
                    ' next run starts fresh.
                    Interrupcion = System.Math.Min(CInt(InterrupcionNube), Integer.MaxValue)
                    Capturas = Interrupcion
                    If InterrumpirCalculo Then
                        InterrumpirCalculo = False
                    Else
                        Interrupcion = 0
                    End If
                End If

                ' Each channel is count × 561 / max, capped at 255, so counts above roughly 45% of
                ' that channel's maximum saturate. Example: with maxValorA = 1000, a count of 200
                ' gives red 112 and a count of 460 gives 255.
                Dim mult1 As Double = 561 / maxValorA
                Dim mult2 As Double = 561 / maxValorB
                Dim mult3 As Double = 561 / maxValorC


                For x = 0 To w - 1
                    For y = 0 To h - 1
                        ' Matrix row y is written to image row h − 1 − y, which puts the matrix
                        ' origin at the bottom of the picture; A feeds red, B green and C blue.
                        CM.SetPixel(x, h - 1 - y, Color.FromArgb(System.Math.Min(CInt(MatrizA(x, y) * mult1), 255),
                                                                 System.Math.Min(CInt(MatrizB(x, y) * mult2), 255),
                                                                 System.Math.Min(CInt(MatrizC(x, y) * mult3), 255)))
                    Next
                Next
            End If

            Return CM.ToBitmap
        End Using
    End Function

    ''' <summary>
    ''' Redraws MBLienzo from the stored matrices without recomputing, using the same scaling and
    ''' flip as the Buddhabrot routine. The matrices must be at least as large as the canvas.
    ''' </summary>
    Friend Sub DibujaMatrices_Buddhabrot()
        Using GR As Graphics = Graphics.FromImage(MBLienzo)
            GR.Clear(Color.Black)
        End Using


        Dim mult1 As Double = 561 / maxValorA
        Dim mult2 As Double = 561 / maxValorB
        Dim mult3 As Double = 561 / maxValorC

        ' These are the last indices, so the loops run inclusive and the flip uses h − y.
        Dim w As Integer = MBLienzo.Width - 1
        Dim h As Integer = MBLienzo.Height - 1

        For x = 0 To w
            ' DoEvents once per column lets the UI keep handling messages during the long SetPixel
            ' redraw.
            Application.DoEvents()
            For y = 0 To h
                MBLienzo.SetPixel(x, h - y, Color.FromArgb(System.Math.Min(CInt(MatrizA(x, y) * mult1), 255),
                                                           System.Math.Min(CInt(MatrizB(x, y) * mult2), 255),
                                                           System.Math.Min(CInt(MatrizC(x, y) * mult3), 255)))
            Next
        Next
    End Sub

    ''' <summary>
    ''' Fills per-channel counts and renders them in one of two ways: three normalised histograms,
    ''' or two histograms combined with a custom colour. It shares the resume rules of the
    ''' Buddhabrot routine.
    ''' </summary>
    Private Function CalculoMultiHilo_ATRACTORES(ByVal Imagen As Bitmap, ByVal Worker As BackgroundWorker, ByVal e As DoWorkEventArgs, ByVal color As Color, ByVal usarColor As Boolean) As Bitmap
        If _Parametros.Iteraciones = 0 Then
            Using GR As Graphics = Graphics.FromImage(Imagen)
                GR.Clear(Color.Black)
            End Using
        End If


        Using CM As FastImage = FastImage.Create(Imagen)
            ' Si se cancela la actividad del hilo trabajador terminamos
            If Worker.CancellationPending Then
                e.Cancel = True
            Else
                If IsNothing(CM) Then
                    Return New Bitmap(1, 1)
                End If

                Dim HCA As New HiloCalculoAtractores(Me)
                HCA.SaltosEtapa = 250
                HCA.ProgresoSimple = 50
                HCA.ImagRect = 10

                Dim w As Integer = CM.Width
                Dim h As Integer = CM.Height

                ' On a fresh run MatrizC is reallocated only for three-channel rendering; with a
                ' custom colour only A and B are filled and read.
                If Interrupcion = 0 Then
                    ReDim MatrizA(w - 1, h - 1)
                    ReDim MatrizB(w - 1, h - 1)
                    If Not usarColor Then
                        ReDim MatrizC(w - 1, h - 1)
                    End If
                End If

                HCA.Atr = New Atractores(w, h, _Parametros)

                InterrupcionNube = Interrupcion
                ' A custom colour uses two components and otherwise three; the iteration budget
                ' and the progress share are split by that number.
                Dim numeroComponentes As Integer = If(usarColor, 2, 3)
                HCA.Maximo = _Parametros.Iteraciones
                HCA.FS = CInt(InterrupcionNube)

                HCA.ProgresoComponente = 1 / numeroComponentes

                Dim tareas() As System.Action = New System.Action() {}
                ' Single-thread split, for example with a custom colour: Maximo = 101 rounds up to
                ' 102 and gives 51 per component.
                If NumeroHilos = 1 Then
                    HCA.Maximo += If(HCA.Maximo Mod numeroComponentes = 0, 0, numeroComponentes - HCA.Maximo Mod numeroComponentes)
                    HCA.Maximo = CInt(HCA.Maximo / numeroComponentes)
                    HCA.FS -= If(HCA.Maximo Mod numeroComponentes = 0, 0, HCA.Maximo Mod numeroComponentes)
                    HCA.FS = CInt(HCA.FS / numeroComponentes)
                    HCA.ProgresoComponente = 1
                End If

                Dim SoloVerde As Boolean = False
                ' The Simone attractor uses the plain colour tasks and every other attractor uses
                ' the Esfumado ones; with a custom colour only the red and blue tasks are queued.
                If _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.SIMONE_ATTRACTOR Then
                    If SoloVerde Then
                        ReDim tareas(0)
                        tareas(0) = New System.Action(AddressOf HCA.VerdeEjecutar)
                    Else
                        If usarColor Then
                            ReDim tareas(1)
                            tareas(0) = New System.Action(AddressOf HCA.RojoEjecutar)
                            tareas(1) = New System.Action(AddressOf HCA.AzulEjecutar)
                        Else
                            ReDim tareas(2)
                            tareas(0) = New System.Action(AddressOf HCA.AzulEjecutar)
                            tareas(1) = New System.Action(AddressOf HCA.RojoEjecutar)
                            tareas(2) = New System.Action(AddressOf HCA.VerdeEjecutar)
                        End If

                    End If

                Else
                    If usarColor Then
                        ReDim tareas(1)
                        tareas(0) = New System.Action(AddressOf HCA.EsfumadoRojoEjecutar)
                        tareas(1) = New System.Action(AddressOf HCA.EsfumadoAzulEjecutar)
                    Else
                        ReDim tareas(2)
                        tareas(0) = New System.Action(AddressOf HCA.EsfumadoAzulEjecutar)
                        tareas(1) = New System.Action(AddressOf HCA.EsfumadoRojoEjecutar)
                        tareas(2) = New System.Action(AddressOf HCA.EsfumadoVerdeEjecutar)
                    End If
                End If

                Try
                    Parallel.Invoke(tareas)
                Catch ex As OperationCanceledException
                    Cronometro.Stop()
                    Err.Clear()
                End Try

                ' Same resume rule as the Buddhabrot routine: a position is kept only when a stop
                ' was requested.
                Interrupcion = System.Math.Min(CInt(InterrupcionNube), Integer.MaxValue)
                Capturas = Interrupcion
                If InterrumpirCalculo Then
                    InterrumpirCalculo = False
                Else
                    Interrupcion = 0
                End If

                If _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.SIMONE_ATTRACTOR Then
                    If SoloVerde Then
                        Dim colorRojo As Color = Color.White
                        Dim colorAzul As Color = Color.Black

                        For x = 0 To w - 1
                            For y = 0 To h - 1
                                Dim r As Double = MatrizA(x, h - 1 - y) / 255
                                Dim colorCalculado As Color = Colores.MezclaColoresPorcentaje_RGB(colorRojo, r, colorAzul)
                                CM.SetPixel(x, y, Color.FromArgb(CInt(colorCalculado.R), CInt(colorCalculado.G), CInt(colorCalculado.B)))
                            Next
                        Next

                    ElseIf usarColor Then
                        ' Colores.AjustarColor combines the custom colour with the two normalised
                        ' histograms of A and B.
                        Dim HA As Integer(,) = HCA.Atr.NormalizarHistograma(MatrizA)
                        Dim HB As Integer(,) = HCA.Atr.NormalizarHistograma(MatrizB)

                        For x = 0 To w - 1
                            For y = 0 To h - 1
                                Dim R As Integer = HA(x, y)
                                Dim G As Integer = HB(x, y)
                                CM.SetPixel(x, h - 1 - y, Colores.AjustarColor(color, R, G))
                            Next
                        Next

                    Else
                        Dim HA As Integer(,) = HCA.Atr.NormalizarHistograma(MatrizA)
                        Dim HB As Integer(,) = HCA.Atr.NormalizarHistograma(MatrizB)
                        Dim HC As Integer(,) = HCA.Atr.NormalizarHistograma(MatrizC)

                        For x = 0 To w - 1
                            For y = 0 To h - 1
                                Dim R As Integer = HA(x, y)
                                Dim G As Integer = HB(x, y)
                                Dim B As Integer = HC(x, y)
                                ' Color.FromArgb throws unless each normalised value lies between
                                ' 0 and 255.
                                CM.SetPixel(x, h - 1 - y, Color.FromArgb(R, G, B))
                            Next
                        Next
                    End If
                ElseIf usarColor Then
                    Dim HA As Integer(,) = HCA.Atr.NormalizarHistograma(MatrizA)
                    Dim HB As Integer(,) = HCA.Atr.NormalizarHistograma(MatrizB)


                    For x = 0 To w - 1
                        For y = 0 To h - 1
                            Dim R As Integer = HA(x, y)
                            Dim G As Integer = HB(x, y)
                            CM.SetPixel(x, h - 1 - y, Colores.AjustarColor(color, R, G))
                        Next
                    Next

                Else
                    Dim HA As Integer(,) = HCA.Atr.NormalizarHistograma(MatrizA)
                    Dim HB As Integer(,) = HCA.Atr.NormalizarHistograma(MatrizB)
                    Dim HC As Integer(,) = HCA.Atr.NormalizarHistograma(MatrizC)

                    For x = 0 To w - 1
                        For y = 0 To h - 1
                            Dim R As Integer = HA(x, y)
                            Dim G As Integer = HB(x, y)
                            Dim B As Integer = HC(x, y)

                            ' For attractors other than Simone, the three normalised values go
                            ' through Colores.DameColorHSL instead of being used directly as RGB.
                            CM.SetPixel(x, h - 1 - y, Colores.DameColorHSL(R, G, B))
                        Next
                    Next
                End If
            End If

            Return CM.ToBitmap
        End Using
    End Function

    ''' <summary>
    ''' Redraws MBLienzo from the stored matrices using the colour settings now in _Parametros, not
    ''' those passed to the last calculation. A new Atractores is built only to normalise the
    ''' histograms.
    ''' </summary>
    Friend Sub DibujaMatrices_Atractor()
        Using GR As Graphics = Graphics.FromImage(MBLienzo)
            GR.Clear(Color.Black)
        End Using


        Dim w As Integer = MBLienzo.Width
        Dim h As Integer = MBLienzo.Height

        Dim cU As Color = _Parametros.ColorUltimaIteracion
        Dim mUC As Boolean = _Parametros.ColoracionUltimaIteracion = Enumeraciones.ModoColoracionUltimaIteracion.PERSONALIZADA

        Dim Atr As New Atractores(w, h, _Parametros)

        If _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.SIMONE_ATTRACTOR Then
            If mUC Then
                Dim HA As Integer(,) = Atr.NormalizarHistograma(MatrizA)
                Dim HB As Integer(,) = Atr.NormalizarHistograma(MatrizB)

                For x = 0 To w - 1
                    For y = 0 To h - 1
                        Dim r As Integer = HA(x, y)
                        Dim g As Integer = HB(x, y)
                        MBLienzo.SetPixel(x, h - 1 - y, Colores.AjustarColor(cU, r, g))
                    Next
                Next
            Else
                Dim HA As Integer(,) = Atr.NormalizarHistograma(MatrizA)
                Dim HB As Integer(,) = Atr.NormalizarHistograma(MatrizB)
                Dim HC As Integer(,) = Atr.NormalizarHistograma(MatrizC)

                For x = 0 To w - 1
                    For y = 0 To h - 1
                        Dim R As Integer = HA(x, y)
                        Dim G As Integer = HB(x, y)
                        Dim B As Integer = HC(x, y)
                        MBLienzo.SetPixel(x, h - 1 - y, Color.FromArgb(R, G, B))
                    Next
                Next
            End If
        Else
            If mUC Then
                Dim HA As Integer(,) = Atr.NormalizarHistograma(MatrizA)
                Dim HB As Integer(,) = Atr.NormalizarHistograma(MatrizB)


                For x = 0 To w - 1
                    For y = 0 To h - 1
                        Dim r As Integer = HA(x, y)
                        Dim g As Integer = HB(x, y)
                        MBLienzo.SetPixel(x, h - 1 - y, Colores.AjustarColor(cU, r, g))
                    Next
                Next

            Else
                Dim HA As Integer(,) = Atr.NormalizarHistograma(MatrizA)
                Dim HB As Integer(,) = Atr.NormalizarHistograma(MatrizB)
                Dim HC As Integer(,) = Atr.NormalizarHistograma(MatrizC)

                For x = 0 To w - 1
                    For y = 0 To h - 1
                        Dim r As Integer = HA(x, y)
                        Dim g As Integer = HB(x, y)
                        Dim b As Integer = HC(x, y)

                        MBLienzo.SetPixel(x, h - 1 - y, Colores.DameColorHSL(r, g, b))
                    Next
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Unlike the other routines, this one always clears the image to black. Every HiloCalculoIFS_L
    ''' shares one HiloCalculoIFS, and the per-thread peaks in CUNavesPV set maxValorA, which scales
    ''' a logarithmic colour ramp.
    ''' </summary>
    Private Function CalculoMultiHilo_IFS(ByVal Imagen As Bitmap, ByVal Worker As BackgroundWorker, ByVal e As DoWorkEventArgs) As Bitmap
        Using GR As Graphics = Graphics.FromImage(Imagen)
            GR.Clear(Color.Black)
        End Using


        Using CM As FastImage = FastImage.Create(Imagen)
            ' Si se cancela la actividad del hilo trabajador terminamos
            If Worker.CancellationPending Then
                e.Cancel = True
            Else
                If IsNothing(CM) Then
                    Return New Bitmap(1, 1)
                End If
                Dim HIFS As New HiloCalculoIFS(Me)
                Dim w As Integer = CM.Width
                Dim h As Integer = CM.Height

                If Interrupcion = 0 Then
                    ' ReDim takes upper bounds, so MatrizA is (w + 1) × (h + 1), one larger than
                    ' the image in each direction; maxValorA starts at 0 on a fresh run.
                    ReDim MatrizA(w, h)
                    maxValorA = 0
                End If

                ' The probability marks are set on the shared transformations once, before any
                ' thread starts.
                SistemaFuncionesIteradas.EstableceMarcasProbabilidadSistema(_Parametros.Transformaciones)

                Dim tareas() As System.Action = New System.Action() {}

                ' One slot per thread for its maximum count.
                ReDim HIFS.CUNavesPV(NumeroHilos - 1)

                InterrupcionNube = Interrupcion
                HIFS.BAtr = New SistemaFuncionesIteradas(w, h, _Parametros)

                For w0 As Integer = 0 To NumeroHilos - 1
                    Dim HCIFS As New HiloCalculoIFS_L(HIFS, w0)

                    ReDim Preserve tareas(tareas.Length)
                    tareas(tareas.Length - 1) = New System.Action(AddressOf HCIFS.Ejecutar)

                Next

                Try
                    Parallel.Invoke(tareas)
                Catch ex As OperationCanceledException
                    Cronometro.Stop()
                    Err.Clear()
                End Try
                Interrupcion = System.Math.Min(CInt(InterrupcionNube), Integer.MaxValue)
                Capturas = Interrupcion
                If InterrumpirCalculo Then
                    InterrumpirCalculo = False
                Else
                    Interrupcion = 0
                End If

                ' The overall maximum is the largest of the previous value and every thread's
                ' maximum, so a resumed run keeps the earlier peak.
                For x = 0 To NumeroHilos - 1
                    maxValorA = System.Math.Max(maxValorA, HIFS.CUNavesPV(x))
                Next

                ' Brightness is log base maxValorA of the count: a count of 1 gives 0, the maximum
                ' gives full ColorUltimaIteracion, and with maxValorA = 1000 a count of 10 gives a
                ' third of each channel. Zero counts, and a maxValorA of 1 or less (where the base
                ' makes the logarithm undefined), are skipped and stay black. Rows are not flipped
                ' here.
                For x = 0 To w - 1
                    For y = 0 To h - 1
                        If MatrizA(x, y) > 0 AndAlso maxValorA > 1 Then
                            Dim L As Double = Math.Log(MatrizA(x, y), maxValorA)
                            Dim C As Color = Color.FromArgb(CInt(L * _Parametros.ColorUltimaIteracion.R), CInt(L * _Parametros.ColorUltimaIteracion.G), CInt(L * _Parametros.ColorUltimaIteracion.B))
                            CM.SetPixel(x, y, C)
                        End If
                    Next
                Next
            End If

            Return CM.ToBitmap
        End Using
    End Function

    ''' <summary>
    ''' Redraws the IFS histogram onto MBLienzo with the same logarithmic ramp, reading the current
    ''' ColorUltimaIteracion; inclusive loop bounds fit inside MatrizA's extra row and column.
    ''' </summary>
    Friend Sub DibujaHistograma()
        Using GR As Graphics = Graphics.FromImage(MBLienzo)
            GR.Clear(Color.Black)
        End Using


        Dim w As Integer = MBLienzo.Width - 1
        Dim h As Integer = MBLienzo.Height - 1

        For x = 0 To w
            For y = 0 To h
                If MatrizA(x, y) > 0 AndAlso maxValorA > 1 Then
                    Dim L As Double = Math.Log(MatrizA(x, y), maxValorA)
                    Dim C As Color = Color.FromArgb(CInt(L * _Parametros.ColorUltimaIteracion.R), CInt(L * _Parametros.ColorUltimaIteracion.G), CInt(L * _Parametros.ColorUltimaIteracion.B))
                    MBLienzo.SetPixel(x, y, C)
                End If
            Next
        Next
    End Sub



#Region "Estado en el que se bloquea el diálogo."

    ''' <summary>
    ''' Puts the form into the Julia-viewer state with a new title and a fixed border that blocks
    ''' resizing. Maximise is disabled, the control box stays only when the window is not maximised,
    ''' and a balloon tooltip is added to PBLienzo before the viewer's own worker setup runs.
    ''' </summary>
    Friend Sub BloqueoCalculo_VisorJulias()
        TituloDescriptivo = New String() {"", Recursos.GetString("DLGVisorJulias_Titulo", CIRecursos), ""}
        ActualizaTituloDescriptivo()

        MaximizeBox = False
        ControlBox = Me.WindowState <> FormWindowState.Maximized
        FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle

        ' The tooltip shows after one second, stays twelve seconds, and reappears with no delay
        ' when the pointer moves between controls.
        Dim TTT As New ToolTip() With {
           .InitialDelay = 1000,
           .AutoPopDelay = 12000,
           .ReshowDelay = 0,
           .IsBalloon = True,
           .BackColor = ColorAzulClaro
       }

        ' Associa el texto del tooltip a un control
        TTT.SetToolTip(PBLienzo, Recursos.GetString("DLGVisorJulias_Ayuda", CIRecursos))

        InicializaBGW_VisorJulia()
    End Sub

#End Region

End Class
