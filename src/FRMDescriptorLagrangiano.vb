' Renders a DLD image of the active canvas's fractal parameters at a user-chosen size, shows it as
' a preview, and lets the user save it or load its parameters back into a canvas. BTNIniciar_Click
' snapshots the parameters into auxLienzoBackup, allocates mbDLD and calls
' IniciarCalculoAsincrono, which starts the BackgroundWorker and then loops on the UI thread,
' pumping messages and drawing progress until BGW_RunWorkerCompleted sets FinBGW. On the worker,
' CalculoMultiHilo runs NumeroHilos actions of DescriptorLagrangianoDiscreto over a shared byte
' grid and then colours each pixel from that grid. The threads and the UI share
' ProgresoSubprocesosEtapa, Etapa and Deteniendo; a confirmed Stop sets Deteniendo and the run's
' result is then discarded. Slider and text handlers keep tamañoRender, pNorma and magnitudEscape
' in step with their controls.
Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Math
Imports System.Threading
Imports System.Threading.Tasks
Imports FFExplorer.Enumeraciones
Imports FFExplorer.Serializador

Public Class FRMDescriptorLagrangiano

    Private anchoEstandar As Integer = 310            'Ancho del formulario cuando no se muestran los controles decimales
    Private decimalPNorma As Byte = 3                 'Número de cifras decimales a mostrar para el parámetro de normalización P
    ''' <summary>
    ''' pNorma equals HSBPNorma.Value / posicionador, so the default 0.25 sits at 25,000,000, the
    ''' highest reachable value (posicionador itself) gives 1, and the scroll bar minimum of 1 gives
    ''' 0.00000001.
    ''' </summary>
    Private posicionador As Integer = 100000000       'Número de posiciones disponibles para ajustar el parámetro P al deslizar el scroll

    'Imagen derivada de la aplicación del DLD
    Private mbDLD As Bitmap = Nothing

    ''' <summary>
    ''' Bitmap shown in PBVistaPreviaDLD; DameVistaPreviaDLD disposes and replaces it on each call.
    ''' </summary>
    Private mbVistaPrevia As Bitmap = Nothing

    ''' <summary>
    ''' Colours for the two-colour mix used when CHKUsarPaleta is unchecked; colorBase is passed as
    ''' the first colour of the mix and colorEstructura as the second.
    ''' </summary>
    Private colorBase As Color = Color.FromArgb(255, 255, 255)
    Private colorEstructura As Color = Color.FromArgb(0, 0, 0)

    ''' <summary>
    ''' Megapixel cap for the size slider; CBRejillas_SelectedIndexChanged lowers it as the
    ''' anti-alias grid grows and AjustarHSB turns it into the slider maximum.
    ''' </summary>
    Private megaPx As Integer = 256
    ''' <summary>
    ''' Width over height of the active canvas's plane window, set in ConfiguraFormulario; used for
    ''' the render size, the slider maximum and the fitted preview area.
    ''' </summary>
    Private relacionAspecto As Double
    ''' <summary>
    ''' Output size in pixels, derived from HSBTamaño and relacionAspecto in HSBTamaño_ValueChanged;
    ''' BTNIniciar_Click allocates mbDLD at this size.
    ''' </summary>
    Private tamañoRender As Size

    ''' <summary>
    ''' Set by DameVistaPreviaDLD to whether an actual image was passed in.
    ''' </summary>
    Private MostrandoImagen As Boolean

    ''' <summary>
    ''' Whether the escape magnitude is passed to the calculation as active; follows
    ''' CHKUsarMagintudEscape.
    ''' </summary>
    Private usarMagnitudEscape As Boolean = False
    ''' <summary>
    ''' Escape magnitude passed to DescriptorLagrangianoDiscreto; TXTMagnitudEscape_LostFocus keeps
    ''' it between 0 and Integer.MaxValue.
    ''' </summary>
    Private magnitudEscape As Double = Integer.MaxValue
    Private pNorma As Double = 0.25

    ''' <summary>
    ''' Parameters copied from the active canvas in ConfiguraFormulario; the previous instance is
    ''' disposed before each new copy.
    ''' </summary>
    Private _parametros As ParametrosAlgoritmo
    ''' <summary>
    ''' Anti-alias grid passed to every thread action and stored in auxLienzoBackup; set from
    ''' CBRejillas.
    ''' </summary>
    Private rejilla As TamañoRejillaAntiAlias = TamañoRejillaAntiAlias.x1
    Private cronometro As New Stopwatch

    'BACKUP
    Private auxLienzoBackup As New FRMLienzo

    ''' <summary>
    ''' Identifier of the canvas the parameters came from, copied into auxLienzoBackup at the start
    ''' of a run.
    ''' </summary>
    Private IdentificadorFRM As String

    'Controla el progreso de tareas internas en procesos largos (importa sobre todo al modificarse cuando el cálculo es multihilo)
    Private ProgresoSubprocesosEtapa(NumeroHilos - 1) As Integer
    ''' <summary>
    ''' Current stage of the run, written by the calculation threads and by the colouring pass and
    ''' read by the progress loop; any value other than NINGUNA is used directly as an index into
    ''' NombreEtapa, so it must lie between 0 and 3.
    ''' </summary>
    Private Etapa As EtapasDLD

    'Modificador de imágenes de alto rendimiento para accesos a nivel de píxel
    Private ImagenRapida As FastImage

    'Este segmento controla las llamadas a la función de cálculo en segundo plano
    Dim BGW As New BackgroundWorker
    ''' <summary>
    ''' True while no calculation is running; cleared in IniciarCalculoAsincrono and set in
    ''' InicializaBGW and BGW_RunWorkerCompleted. ConfiguraFormulario only reloads parameters while
    ''' it is True.
    ''' </summary>
    Dim FinBGW As Boolean = True

    'Maneja la interrupción de hilos para el cálculo en paralelo
    Friend ControlProcesos As CancellationTokenSource

    ''' <summary>
    ''' Set by a confirmed Stop click or a failed calculation and cleared at the start of each run;
    ''' BTNIniciar_Click discards the result while it is True.
    ''' </summary>
    Friend Deteniendo As Boolean

    ''' <summary>
    ''' Read once, when the form is constructed, from the main form's menu item; chooses between
    ''' CalculaDLD_parallel and CalculaDLD for every thread action.
    ''' </summary>
    Friend Paralelo As Boolean = MainFormInstance.SubmenuActivarCalculoParaleloPorDefecto.Checked

    ''' <summary>
    ''' Brings the controls into line with the active canvas and the run state. ACTUALIZADO rebuilds
    ''' _parametros from the active canvas only when idle, the canvas is available and the button
    ''' reads Iniciar; otherwise, or for an unsupported algorithm, it recurses once with
    ''' DESHABILITADO. The other modes grey the form out unless a run is in progress, so the Stop
    ''' button stays usable. Both paths end by refreshing the preview checkbox state and the result
    ''' buttons.
    ''' </summary>
    Friend Sub ConfiguraFormulario(ByVal Modo As ModoConfiguracionFormularios)

        Select Case Modo

            Case ModoConfiguracionFormularios.ACTUALIZADO

                If FinBGW = True AndAlso MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) = True Then

                    If BTNIniciar.Text = Recursos.GetString("General_Iniciar", CIRecursos) Then

                        ' Special algorithms are refused, except those in the Lyapunov component
                        ' and 2D Mandelbox families.
                        If EsAlgoritmoEspecial(MainFormInstance.FRMActivo._Parametros.Algoritmo) = True AndAlso EsComponenteLyapunov(MainFormInstance.FRMActivo._Parametros.Algoritmo) = False AndAlso EsFamiliaMandelbox2D(MainFormInstance.FRMActivo._Parametros.Algoritmo) = False Then
                            ConfiguraFormulario(ModoConfiguracionFormularios.DESHABILITADO)
                            Exit Sub
                        Else

                            Me.Icon = My.Resources.CuadradoSi

                            ' Kept so a change of aspect ratio can be detected below.
                            Dim previaRelacion As Double = relacionAspecto

                            ' Example: an x range of 3 over a y range of 2 gives 1.5. AjustarHSB
                            ' and HSBTamaño_ValueChanged read this value, so it has to be set
                            ' before AjustarHSB runs.
                            relacionAspecto = (MainFormInstance.FRMActivo._Parametros.FXmax - MainFormInstance.FRMActivo._Parametros.FXmin) / (MainFormInstance.FRMActivo._Parametros.FYmax - MainFormInstance.FRMActivo._Parametros.FYmin)

                            AjustarHSB()

                            If IsNothing(_parametros) = False Then
                                _parametros.Dispose()
                            End If

                            _parametros = New ParametrosAlgoritmo(MainFormInstance.FRMActivo)

                            Me.GBImagen.Enabled = True
                            Me.BTNIniciar.Enabled = True

                            IdentificadorFRM = MainFormInstance.FRMActivo.IdentificadorFRM

                            ' Both snapshots are exported with the same arguments, so equal JSON
                            ' strings mean the active canvas still holds the parameters of the
                            ' last run.
                            Dim parametrosRebuscarFrmActivo As String = FRMExportarParametros.DameParametrosJSON(TipoParametros.APLICADOS, MainFormInstance.FRMActivo, False, MainFormInstance.FRMActivo.IdentificadorFRM, _parametros.Comentario, Nothing)
                            Dim parametrosRebuscarAuxLienzo As String = FRMExportarParametros.DameParametrosJSON(TipoParametros.APLICADOS, auxLienzoBackup, False, auxLienzoBackup.IdentificadorFRM, _parametros.Comentario, Nothing)

                            ' The preview drops back to a blank box of the current ratio when
                            ' there is no image, the image no longer matches tamañoRender, the
                            ' ratio moved, or the canvas parameters differ from the last run.
                            If IsNothing(mbDLD) = True OrElse mbDLD.Size <> tamañoRender OrElse previaRelacion <> relacionAspecto OrElse parametrosRebuscarFrmActivo <> parametrosRebuscarAuxLienzo Then
                                MostrandoImagen = False
                                Me.PBVistaPreviaDLD.Image = DameVistaPreviaDLD(Nothing, MostrandoImagen)
                            End If

                        End If

                    End If

                    ' Selecting index 0 fires CBRejillas_SelectedIndexChanged, which sets the x1
                    ' grid and the 256-megapixel cap.
                    If Me.CBRejillas.SelectedIndex = -1 Then
                        Me.CBRejillas.SelectedIndex = 0
                    End If

                Else
                    ConfiguraFormulario(ModoConfiguracionFormularios.DESHABILITADO)
                End If

            Case ModoConfiguracionFormularios.DESHABILITADO, ModoConfiguracionFormularios.CALCULANDO, ModoConfiguracionFormularios.PROCESANDO

                ' While a run is in progress the button reads Detener and the form is left as it
                ' is.
                If BTNIniciar.Text <> Recursos.GetString("General_Detener", CIRecursos) Then

                    Me.Icon = My.Resources.CuadradoNo

                    BTNIniciar.Enabled = False
                    GBImagen.Enabled = False

                    ' Only when nothing is running does the title lose its size suffix and the
                    ' size label get emptied.
                    If Modo = ModoConfiguracionFormularios.DESHABILITADO AndAlso BTNIniciar.Text = Recursos.GetString("General_Iniciar", CIRecursos) Then
                        Me.Text = Recursos.GetString("FRMDescriptorLagrangiano_RenderizadorDLD", CIRecursos)
                        Me.LBLValorTamaño.Text = ""
                        Me.PBVistaPreviaDLD.Image = DameVistaPreviaDLD(Nothing, True)
                    End If

                    If Modo = ModoConfiguracionFormularios.DESHABILITADO Then
                        Me.PBVistaPreviaDLD.Image = DameVistaPreviaDLD(Nothing, True)
                    End If

                End If

        End Select

        ' With a Nothing sender this only restores the main form's background, and only when no
        ' preview box is checked anywhere.
        CHKPrevisualizarDLD_CheckStateChanged(Nothing, Nothing)

        ' The save, load and discard buttons need an image; with one, they are enabled only while
        ' no run is active.
        If IsNothing(mbDLD) = True Then
            Me.BTNGuardarImagen.Enabled = False
            Me.BTNObtenerLienzo.Enabled = False
            Me.BTNDescartar.Enabled = False
        Else
            If UCase(Me.BTNIniciar.Text) = UCase(Recursos.GetString("General_Iniciar", CIRecursos)) Then
                Me.BTNGuardarImagen.Enabled = True
                Me.BTNObtenerLienzo.Enabled = True
                Me.BTNDescartar.Enabled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Starts the worker and keeps the UI thread inside a polling loop until the run ends, so
    ''' BTNIniciar_Click continues only once the result is in place. Each pass reads a sorted
    ''' snapshot of the per-thread progress, updates the bar, the percentage with elapsed time and
    ''' the stage label, and then pumps messages.
    ''' </summary>
    Private Sub IniciarCalculoAsincrono()

        FinBGW = False
        cronometro.Restart()

        ' Limpia variables de control del progreso de subprocesos
        ReDim ProgresoSubprocesosEtapa(NumeroHilos - 1)

        ' The worker gets its own blank bitmap of the same size; mbDLD itself is only replaced
        ' when the run completes.
        BGW.RunWorkerAsync(New Bitmap(mbDLD.Width, mbDLD.Height))

        Dim progresoActual As Integer
        Dim progreso() As Integer
        ' Progress denominator; Max keeps it at 1 for a one-pixel-wide image so the divisions
        ' below never divide by zero.
        Dim maximoTotal As Integer = Max(1, mbDLD.Width - 1)
        Dim finCalculo As Boolean = False

        Dim NombreEtapa(0 To 3) As String

        NombreEtapa(0) = Recursos.GetString("FRMDescriptorLagrangiano_CampoDLD", CIRecursos)
        NombreEtapa(1) = Recursos.GetString("FRMDescriptorLagrangiano_Sobel", CIRecursos)
        NombreEtapa(2) = Recursos.GetString("FRMDescriptorLagrangiano_Normalizacion", CIRecursos)
        NombreEtapa(3) = Recursos.GetString("FRMDescriptorLagrangiano_Renderizado", CIRecursos)

        Dim de As String = Recursos.GetString("General_De", CIRecursos)
        Dim textoEtapa As String = Recursos.GetString("FRMDescriptorLagrangiano_Etapa", CIRecursos)
        Dim finalizado As String = Recursos.GetString("FRMDescriptorLagrangiano_Finalizado", CIRecursos)

        ' FinBGW is only set by BGW_RunWorkerCompleted, which runs on this UI thread through the
        ' message pump, so the DoEvents call at the end of each pass is what lets this loop end.
        Do

            If FinBGW = False Then
                progresoActual = 0
            Else

                LBLEtapa.Text = finalizado

                cronometro.Stop()

                ' After the worker finishes, one more pass runs with progresoActual starting at
                ' maximoTotal so the bar can reach 100%; the pass after that leaves the loop.
                If finCalculo = True Then Exit Do

                finCalculo = True
                progresoActual = maximoTotal ' Activa el bloque que ejecuta la igualación de progreso al final

            End If

            ' Controla el progreso de los subprocesos que ejecutan la fractalización

            progreso = CType(ProgresoSubprocesosEtapa.Clone(), Integer())
            ' Only the snapshot is sorted; the threads keep writing the shared array by slot.
            Array.Sort(progreso)

            ' Comprueba si ha finalizado todas las etapas de la fractalización

            For ele As Integer = 0 To progreso.Length - 1

                ' Slots already holding Width − (NumeroHilos − ele) are skipped; for a width of
                ' 1000 and four threads those values are 996, 997, 998 and 999. The first slot
                ' holding anything else becomes the progress shown, and if all match
                ' progresoActual keeps its earlier value.
                If progreso(ele) <> (mbDLD.Width - (NumeroHilos - ele)) Then
                    progresoActual = progreso(ele)
                    Exit For
                End If

            Next

            Dim progresoTotal As Double = progresoActual / maximoTotal

            ' Example: progresoActual 499 of maximoTotal 999 gives 49.95%, which CInt rounds to 50
            ' for the bar.
            PBProgreso.Value = CInt(100 * progresoActual / maximoTotal)
            LBLPorcentaje.Text = FormateaNumero(100 * progresoActual / maximoTotal, 2, False) & "% " & DameCadenaTiempo(cronometro.ElapsedMilliseconds, Nothing)

            If Etapa <> EtapasDLD.NINGUNA Then

                ' Etapa + 1 is the stage number shown out of four, while NombreEtapa is indexed by
                ' Etapa itself.
                LBLEtapa.Text = textoEtapa & " " & (Etapa + 1).ToString() & " " & de & " 4: " & NombreEtapa(Etapa)

            End If

            ' Also lets a Stop click reach BTNIniciar_Click while this loop runs.
            Application.DoEvents()

        Loop

    End Sub

    ''' <summary>
    ''' Wires the worker's events, called from the Load handler; calling it again would attach each
    ''' handler a second time.
    ''' </summary>
    Private Sub InicializaBGW()

        FinBGW = True
        AddHandler BGW.DoWork, AddressOf BGW_DoWork
        AddHandler BGW.RunWorkerCompleted, AddressOf BGW_RunWorkerCompleted

    End Sub

    ''' <summary>
    ''' Runs on a worker thread; the bitmap given to RunWorkerAsync arrives in e.Argument and the
    ''' finished bitmap goes back as e.Result.
    ''' </summary>
    Private Sub BGW_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs)

        Dim Worker As BackgroundWorker = TryCast(sender, BackgroundWorker)

        'COMENTAR LÍNEAS SEGUIDAS PARA INTERRUMPIR EL PROCESO
        e.Result = CalculoMultiHilo(DirectCast(e.Argument, Bitmap), Worker, e)

    End Sub

    ''' <summary>
    ''' Runs on the UI thread when the worker ends. A successful run swaps the result into mbDLD and
    ''' disposes the blank bitmap BTNIniciar_Click placed there; a cancelled run leaves mbDLD
    ''' untouched. Setting FinBGW last is what ends the polling loop in IniciarCalculoAsincrono.
    ''' </summary>
    Private Sub BGW_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

        If IsNothing(e.Error) = False Then
            ' A failed calculation leaves no usable image, so it is handled like a stopped run.
            If Deteniendo = False Then
                MsgBox(e.Error.Message, vbOKOnly + vbExclamation, Me.Text & " - " & Recursos.GetString("General_Atencion", CIRecursos))
            End If
            Deteniendo = True
        ElseIf e.Cancelled = False Then
            Dim anterior As Bitmap = Me.mbDLD
            Me.mbDLD = DirectCast(e.Result, Bitmap)
            If IsNothing(anterior) = False Then anterior.Dispose()
        End If

        FinBGW = True

    End Sub

    ''' <summary>
    ''' Does the whole calculation on the worker thread. It builds one DescriptorLagrangianoDiscreto
    ''' for the image size, runs NumeroHilos actions that fill the shared valores grid through the
    ''' calculation stages, and only after all of them return colours every pixel from valores into
    ''' a FastImage.
    ''' </summary>
    Private Function CalculoMultiHilo(ByVal Imagen As Bitmap, ByVal Worker As BackgroundWorker, ByVal e As DoWorkEventArgs) As Bitmap

        Dim vImagenRapida As FastImage = FastImage.Create(Imagen)

        Try

            ' With e.Cancel set the worker reports a cancelled run, so BGW_RunWorkerCompleted
            ' ignores the blank bitmap returned at the end.
            If Worker.CancellationPending Then

                e.Cancel = True    ' Cuando se ha solicitado que el trabajador de fondo detenga el proceso

            Else

                ' Without a FastImage there is nothing to draw into, so a 1×1 bitmap is returned;
                ' the Finally block skips disposal because the reference is Nothing.
                If IsNothing(vImagenRapida) = True Then
                    Return New Bitmap(1, 1)
                End If

                ' Kept in a field so InterrumpeSubprocesos can cancel it.
                Me.ControlProcesos = New CancellationTokenSource()

                Dim opcionesParalelo As New ParallelOptions()
                opcionesParalelo.MaxDegreeOfParallelism = Environment.ProcessorCount
                opcionesParalelo.CancellationToken = Me.ControlProcesos.Token

                Replace(Recursos.GetString("FRMRenderizador_Mensaje03_Deteniendo", CIRecursos), "#N#", NumeroHilos.ToString(), 1, 1)

                ' Rejillas de valores de desplazamiento para cálculos de gradientes (NO se activa _singleThread=true no se requieren esta rejilla auxiliar)
                Dim valores(Imagen.Width - 1, Imagen.Height - 1) As Byte

                ' Instancia la rejilla general de cálculo de número de veces visitada por una trayectoria del sistema caótico
                Dim dldd As New DescriptorLagrangianoDiscreto(Imagen.Width, Imagen.Height, _parametros, magnitudEscape, pNorma)

                ' valores, gradientes and gradientesMaximos are shared by every thread action
                ' below; the colouring pass afterwards reads only valores, one byte per pixel.
                Dim gradientes(Imagen.Width - 1, Imagen.Height - 1) As Double
                Dim gradientesSegunda(Imagen.Width - 1, Imagen.Height - 1) As Double ' Reserva del segunda rejilla para hallar las direcciones de máxima cuesta
                Dim gradientesExtremos(NumeroHilos - 1) As Double ' Búsqueda del elemento extremo del array con CMax
                Dim gradientesMaximos(NumeroHilos - 1) As Double ' Búsqueda del valor máximo en cada tramo del array

                ' The per-thread maxima start at zero before any action runs.
                For n As Integer = 0 To NumeroHilos - 1 Step 1
                    gradientesMaximos(n) = 0.0
                Next

                ' Inicializa la barrera antes de ejecutar cada subproceso
                Dim barrera As New Barrier(NumeroHilos)

                ' Implementa la lista de cada una de las acciones a ejecutar
                Dim accionesHilo() As Action = New Action(-1) {}

                ' Bucle externo, que ejecuta los distintos hilos de cálculo
                For n As Integer = 0 To NumeroHilos - 1

                    ' Each lambda must capture its own copy of the index; the For variable is one
                    ' variable shared by every iteration.
                    Dim idHilo As Integer = n

                    ' The array grows by one per iteration and ends with NumeroHilos actions,
                    ' matching the barrier's participant count.
                    ReDim Preserve accionesHilo(accionesHilo.Length)

                    accionesHilo(accionesHilo.Length - 1) = Sub()
                                                                ' Each action runs the whole staged calculation for
                                                                ' its thread index with the shared grids, progress
                                                                ' array, stage and barrier; Paralelo only picks
                                                                ' which of the two methods does it.
                                                                If Me.Paralelo Then
                                                                    dldd.CalculaDLD_parallel(Deteniendo, ProgresoSubprocesosEtapa, Etapa, barrera, valores, gradientes, gradientesMaximos, usarMagnitudEscape, idHilo, NumeroHilos, rejilla)
                                                                Else
                                                                    dldd.CalculaDLD(Deteniendo, ProgresoSubprocesosEtapa, Etapa, barrera, valores, gradientes, gradientesMaximos, usarMagnitudEscape, idHilo, NumeroHilos, rejilla)
                                                                End If
                                                            End Sub

                Next

                Try

                    ' Any exception from the threads, cancellation included, is passed on to the
                    ' worker, so colouring never runs on partly filled valores.
                    Parallel.Invoke(accionesHilo)

                Catch exc As Exception

                    ' Err.Clear resets the VB Err object, then Throw rethrows the
                    ' AggregateException from Parallel.Invoke, which reaches
                    ' BGW_RunWorkerCompleted as e.Error.
                    Err.Clear()
                    Throw

                End Try

                Dim bounds As New Rectangle(0, 0, vImagenRapida.Width, vImagenRapida.Height)
                Dim bmpDatos1 As Bitmap = vImagenRapida.ToBitmap()
                Dim bmpData As BitmapData = bmpDatos1.LockBits(bounds, ImageLockMode.WriteOnly, PixelFormat.Format24bppRgb)

                ' Obtiene especificaciones de almacenamiento del bitmap
                Dim stride As Integer = bmpData.Stride
                Dim strideAbs As Integer = Abs(stride)
                Dim bufferSize As Integer = strideAbs * vImagenRapida.Height

                bmpDatos1.UnlockBits(bmpData)
                bmpDatos1.Dispose()

                ' From here the progress label shows the rendering stage, and the one-slot array
                ' below carries the current column.
                Etapa = EtapasDLD.RENDERIZADO

                ' The polling loop sorts and scans this shorter array from now on; the next
                ' IniciarCalculoAsincrono restores NumeroHilos slots.
                Me.ProgresoSubprocesosEtapa = New Integer(0) {}

                ' Indica si la paleta, por sí misma está preparada para la representación cromática del conjunto o secuencia
                Dim PaletaEspecial As Boolean = TienePaletaEspecial(_parametros.Algoritmo)

                ' Dibuja los píxeles de la imagen de escaneo
                If CHKUsarPaleta.Checked = True AndAlso PaletaEspecial = False Then
                    ' Columns are taken in order so ProgresoSubprocesosEtapa(0) can report the
                    ' last finished column; the rows of one column are coloured in parallel, each
                    ' task writing a different pixel.
                    For x As Integer = 0 To Imagen.Width - 1 Step 1
                        Parallel.For(0, Imagen.Height, Sub(y)
                                                           ' Example: a byte of 128 with a palette Longitud of
                                                           ' 256 gives 128 / 255 × 256 ≈ 128.5, which CInt
                                                           ' turns into index 129; the index runs from 0 at
                                                           ' byte 0 up to Longitud at byte 255.
                                                           Dim valor As Double = valores(x, y) / 255
                                                           Dim Color As Color = Me._parametros.PaletaPrincipal.DameColor(CInt(valor * Me._parametros.PaletaPrincipal.Longitud))
                                                           vImagenRapida.SetPixel(x, y, System.Drawing.Color.FromArgb(Color.R, Color.G, Color.B))
                                                       End Sub)
                        ProgresoSubprocesosEtapa(0) = x
                    Next
                Else
                    ' Without the palette, the user's base and structure colours are mixed.
                    Dim colorBandoUno As Color = Me.colorBase
                    Dim colorBandoDos As Color = Me.colorEstructura

                    If CHKUsarPaleta.Checked = True Then ' En la bifurcación inferior PaletaEspecial siempre es True
                        ' Here the algorithm's own palette is special, so the mix runs from
                        ' ColorUltimaIteracion to black, or for Lyapunov components to its
                        ' complement, where 200,100,50 becomes 55,155,205.
                        colorBandoDos = System.Drawing.Color.Black
                        colorBandoUno = _parametros.ColorUltimaIteracion
                        If Consultas.EsComponenteLyapunov(_parametros.Algoritmo) Then
                            colorBandoDos = System.Drawing.Color.FromArgb(255 - colorBandoUno.R, 255 - colorBandoUno.G, 255 - colorBandoUno.B)
                        End If
                    End If

                    For x As Integer = 0 To Imagen.Width - 1 Step 1
                        Parallel.For(0, Imagen.Height, Sub(y)
                                                           ' Each byte becomes the weight passed to
                                                           ' MezclaColoresPorcentaje_RGB, from 0 at byte 0 to 1
                                                           ' at byte 255.
                                                           Dim factorUno As Double = valores(x, y) / 255 ' Obtiene el tercer plano del octante
                                                           Dim Color As Color = Colores.MezclaColoresPorcentaje_RGB(colorBandoUno, factorUno, colorBandoDos)
                                                           vImagenRapida.SetPixel(x, y, System.Drawing.Color.FromArgb(Color.R, Color.G, Color.B))
                                                       End Sub)
                        ProgresoSubprocesosEtapa(0) = x
                    Next
                End If

            End If

            ' Evaluated before the Finally block runs, so the returned bitmap outlives the
            ' disposed FastImage.
            Return vImagenRapida.ToBitmap()

        Finally

            ' Disposal runs on every path, including exceptions rethrown from the thread actions.
            If vImagenRapida IsNot Nothing Then

                vImagenRapida.Dispose()

            End If

        End Try

    End Function

    ''' <summary>
    ''' Cancels the token source created by the latest CalculoMultiHilo; before any run the field is
    ''' Nothing and nothing happens, and an exception from Cancel is discarded.
    ''' </summary>
    Private Sub InterrumpeSubprocesos()

        Try

            If IsNothing(Me.ControlProcesos) = False AndAlso IsNothing(Me.ControlProcesos.Token) = False Then
                Me.ControlProcesos.Cancel()
            End If

        Catch ex As Exception
            Err.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Acts as Start or Stop depending on the button text. Start snapshots the parameters, offers
    ''' to discard an earlier image, then blocks inside IniciarCalculoAsincrono while the message
    ''' pump keeps the form responsive; afterwards the result is discarded after a stop or failure,
    ''' or shown with an offer to save. Stop only asks for confirmation and sets Deteniendo; the
    ''' Start call still on the stack does the rest.
    ''' </summary>
    Private Sub BTNIniciar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNIniciar.Click

        ' Disabled first so a second click cannot re-enter while dialogs are open.
        Me.BTNIniciar.Enabled = False

        If UCase(Me.BTNIniciar.Text) = UCase(Recursos.GetString("General_Iniciar", CIRecursos)) Then

            ' auxLienzoBackup holds this run's parameters; saving, the PNG parameter JSON and
            ' loading into a canvas all read it, so later changes to the active canvas do not
            ' reach them.
            auxLienzoBackup._Parametros = _parametros
            auxLienzoBackup.IdentificadorFRM = IdentificadorFRM
            auxLienzoBackup.Rejilla = Me.rejilla
            auxLienzoBackup.UtilizarRejilla = TipoEjecucion.UNA_VEZ

            If Not IsNothing(mbDLD) Then
                ' Yes discards the current image and continues; No or Cancel skips the run and
                ' jumps to re-enabling the controls.
                Select Case New DLGMensajes(TipoDialogo.SI_NO, Recursos.GetString("General_ProcesoMensaje03", CIRecursos), DameImagenMSG(mbDLD, New Size(54, 54), Color.Transparent), "", 0, False).DialogResult

                    Case System.Windows.Forms.DialogResult.Yes
                        BTNDescartar_Click(Nothing, Nothing)

                    Case System.Windows.Forms.DialogResult.Cancel, System.Windows.Forms.DialogResult.No
                        Me.BTNIniciar.Text = Recursos.GetString("General_Iniciar", CIRecursos)
                        Me.BTNIniciar.Enabled = True
                        GoTo RestaurarControles

                End Select
            Else
                ' With no image this only resets the progress display and the preview.
                BTNDescartar_Click(Nothing, Nothing)
            End If

            Cursor = Cursors.WaitCursor
            Me.Deteniendo = False
            Me.BTNIniciar.Text = Recursos.GetString("General_Detener", CIRecursos)

            Me.GBImagen.Enabled = False
            Me.BTNResetearValores.Enabled = False

            Me.BTNGuardarImagen.Enabled = False
            Me.BTNObtenerLienzo.Enabled = True

            ConfiguraControles()

            ' A blank bitmap at the chosen size; IniciarCalculoAsincrono takes its size for the
            ' worker bitmap and the progress range, and BGW_RunWorkerCompleted replaces it.
            Me.mbDLD = New Bitmap(Me.tamañoRender.Width, Me.tamañoRender.Height, PixelFormat.Format32bppRgb)

            ' Returns only after the worker has finished.
            IniciarCalculoAsincrono()

            Me.PBVistaPreviaDLD.Image = DameVistaPreviaDLD(Me.mbDLD, False)
            Me.PBVistaPreviaDLD.Refresh()

            If MainFormInstance.WindowState <> FormWindowState.Minimized Then CHKPrevisualizarDLD_CheckStateChanged(Me.CHKPrevisualizarDLD, Nothing)

            ConfiguraControles()

            ' Stop was confirmed during the run, or the calculation failed, so the result is discarded.
            If Deteniendo = True Then

                BTNDescartar_Click(Nothing, Nothing)
                Me.BTNResetearValores.Enabled = True
                Me.BTNIniciar.Text = Recursos.GetString("General_Iniciar", CIRecursos)
                GoTo RestaurarCursor

            End If

            If IsNothing(mbDLD) Then
                'Calculo interrumpido
                GoTo RestaurarCursor
            Else

                Dim FRMTemp As FRMLienzo = MainFormInstance.FRMActivo

                ' Maximized canvas and tool windows are minimized so this form and the main form's
                ' background preview can be seen; CHKPrevisualizarDLD_CheckStateChanged shows the
                ' close-preview button only when none of them is maximized.
                If FRMTemp.WindowState = FormWindowState.Maximized Then
                    FRMTemp.WindowState = FormWindowState.Minimized
                End If

                If FRMFractalesLineales.Visible AndAlso FRMFractalesLineales.WindowState = FormWindowState.Maximized Then
                    FRMFractalesLineales.WindowState = FormWindowState.Minimized
                End If

                If FRMAutomataCelular.Visible AndAlso FRMAutomataCelular.WindowState = FormWindowState.Maximized Then
                    FRMAutomataCelular.WindowState = FormWindowState.Minimized
                End If

                If FRMLaberintos.Visible AndAlso FRMLaberintos.WindowState = FormWindowState.Maximized Then
                    FRMLaberintos.WindowState = FormWindowState.Minimized
                End If

                If Me.Visible = False Then
                    Me.Visible = True
                Else
                    If Me.WindowState = FormWindowState.Minimized Then
                        Me.WindowState = FormWindowState.Normal
                    Else
                        Me.BringToFront()
                    End If
                End If

                If MainFormInstance.WindowState = FormWindowState.Minimized Then
                    MainFormInstance.WindowState = MainFormInstance.AnteriorEstadoVentana
                End If

                ' OK saves through BTNGuardarImagen_Click with a real sender, so saving does not
                ' start another run.
                Select Case MsgBox(Recursos.GetString("General_ProcesoMensaje02", CIRecursos), vbOKCancel + vbInformation, Me.Text & " - " & Recursos.GetString("General_Atencion", CIRecursos))

                    Case MsgBoxResult.Ok
                        BTNGuardarImagen_Click(Me.BTNGuardarImagen, Nothing)

                    Case MsgBoxResult.Cancel

                End Select

            End If

' Also reached when the user declines to discard an earlier image.
RestaurarControles:
            Me.GBImagen.Enabled = True
            Me.BTNResetearValores.Enabled = True
            Me.BTNIniciar.Text = Recursos.GetString("General_Iniciar", CIRecursos)
            Me.BTNIniciar.Enabled = True
            Me.BTNDescartar.Enabled = True
            Me.BTNGuardarImagen.Enabled = True

' Reached directly after a stop, a failure or an interrupted run, keeping the controls as those
' paths left them.
RestaurarCursor:
            Cursor = Cursors.Default

        Else

            ' On Yes the flag is read by the Start path once IniciarCalculoAsincrono returns, and
            ' the button stays disabled until then; on No the run goes on.
            Select Case MsgBox(Recursos.GetString("General_ProcesoMensaje04", CIRecursos), vbYesNo + vbQuestion, Me.Text & " - " & Recursos.GetString("General_Atencion", CIRecursos))
                Case MsgBoxResult.Yes

                    Deteniendo = True

                    Me.BTNIniciar.Enabled = False

                    Me.BTNIniciar.Text = Recursos.GetString("General_Iniciar", CIRecursos)
                Case Else
                    Me.BTNIniciar.Enabled = True
            End Select

        End If

        ' If the active canvas is no longer available, the form is greyed out.
        If MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) = False Then
            ConfiguraFormulario(ModoConfiguracionFormularios.DESHABILITADO)
        End If

    End Sub

    ''' <summary>
    ''' Draws a translucent white box and, unless Limpiar is set, clears a centred area of the
    ''' canvas's ratio and draws Imagen, or a white placeholder when Imagen is Nothing, into it. The
    ''' area is fitted by height first and by width when too wide: a 200 × 100 box at ratio 2.5
    ''' gives 250 × 100 by height, so 200 × 80 at 0, 10 is used. Imagen stays owned by the caller;
    ''' only the placeholder is disposed here.
    ''' </summary>
    Private Function DameVistaPreviaDLD(Optional ByVal Imagen As Bitmap = Nothing, Optional ByVal Limpiar As Boolean = False) As Bitmap

        MostrandoImagen = Not IsNothing(Imagen)

        If IsNothing(mbVistaPrevia) = False Then mbVistaPrevia.Dispose()
        mbVistaPrevia = New Bitmap(PBVistaPreviaDLD.ClientSize.Width, PBVistaPreviaDLD.ClientSize.Height)
        Dim g As Graphics = Graphics.FromImage(mbVistaPrevia)
        g.Clear(Color.FromArgb(160, 255, 255, 255))

        If Limpiar = False Then

            Dim tamañoVista As New Size(CInt(PBVistaPreviaDLD.ClientSize.Height * relacionAspecto), PBVistaPreviaDLD.ClientSize.Height)

            If tamañoVista.Width > PBVistaPreviaDLD.ClientSize.Width Then
                tamañoVista.Width = Max(PBVistaPreviaDLD.ClientSize.Width, 1)
                tamañoVista.Height = Max(CInt(tamañoVista.Width / relacionAspecto), 1)
            End If

            Dim imagenProvisional As Boolean = IsNothing(Imagen)
            If IsNothing(Imagen) Then
                Imagen = New Bitmap(tamañoVista.Width, tamañoVista.Height)
                Using gProvisional As Graphics = Graphics.FromImage(Imagen)
                    gProvisional.Clear(Color.White)
                End Using
            End If

            Dim rect As New Rectangle(New Point(CInt(mbVistaPrevia.Width / 2 - tamañoVista.Width / 2), CInt(mbVistaPrevia.Height / 2 - tamañoVista.Height / 2)), tamañoVista)

            Dim regActivo As New Drawing.Region(rect)
            ' Clipping lets Clear make only the fitted area transparent, leaving the translucent
            ' border around it.
            g.SetClip(regActivo, Drawing2D.CombineMode.Replace)

            g.Clear(Color.Transparent)
            g.DrawImage(Imagen, rect)

            regActivo.Dispose()
            If imagenProvisional Then Imagen.Dispose()

        End If

        g.Dispose()

        Return mbVistaPrevia

    End Function

    ''' <summary>
    ''' Fills the controls from the field defaults, wires the worker and fixes the form size by
    ''' making minimum and maximum equal.
    ''' </summary>
    Private Sub FRMDescriptorLagrangiano_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.TXTMagnitudEscape.Text = Me.magnitudEscape.ToString()
        Me.PBVistaPreviaDLD.BackgroundImage = My.Resources.Transparencia

        Me.PColorBase.BackColor = Me.colorBase
        Me.PColorEstructura.BackColor = Me.colorEstructura

        InicializaBGW()

        Dim ToolTip1 As New ToolTip
        ToolTip1.InitialDelay = 1500
        ToolTip1.AutoPopDelay = 10000
        ToolTip1.ReshowDelay = 0
        ToolTip1.IsBalloon = True
        ToolTip1.BackColor = Comun.ColorAzulClaro
        ToolTip1.ToolTipIcon = ToolTipIcon.Info
        ToolTip1.ToolTipTitle = Recursos.GetString("General_ToolTipTitulo01", CIRecursos)

        ToolTip1.SetToolTip(LBLPNormaDec, Recursos.GetString("General_ToolTipTexto01", CIRecursos))

        'Establece el tamaño fijo del formulario
        Me.MinimumSize = New Size(anchoEstandar, Me.CHKDecimal.Location.Y + Me.CHKDecimal.Size.Height + 47)
        Me.MaximumSize = New Size(anchoEstandar, Me.CHKDecimal.Location.Y + Me.CHKDecimal.Size.Height + 47)

        ' 0.25 × 100,000,000 = 25,000,000; the handler is then called directly because
        ' ValueChanged does not fire for an unchanged value, and the P label must still be filled.
        HSBPNorma.Value = CInt(pNorma * posicionador)
        HSBPNorma_ValueChanged(Nothing, Nothing)
        HSBPNorma.Focus()

    End Sub

    Private Sub FRMDescriptorLagrangiano_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        BTNIniciar.Focus()
    End Sub

    Private Sub FRMDescriptorLagrangiano_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd

        MainFormInstance.CompruebaCampoMagnetico(New Form() {Me}, 35, 35)

    End Sub

    ''' <summary>
    ''' The menu item reads Checked while this form is active and Indeterminate while it is visible
    ''' but inactive.
    ''' </summary>
    Private Sub FRMDescriptorLagrangiano_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        MainFormInstance.SubmenuVerDiseñadorDLD.CheckState = CheckState.Checked
    End Sub

    Private Sub FRMDescriptorLagrangiano_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        If MainFormInstance.SubmenuVerDiseñadorDLD.Checked = True Then
            MainFormInstance.SubmenuVerDiseñadorDLD.CheckState = CheckState.Indeterminate
        End If
    End Sub

    ''' <summary>
    ''' A user close only hides the form, so its image and settings remain; other close reasons
    ''' proceed. The preview handler then restores the main background if no preview remains
    ''' checked.
    ''' </summary>
    Private Sub FRMDescriptorLagrangiano_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If e.CloseReason = CloseReason.UserClosing Then
            MainFormInstance.SubmenuVerDiseñadorDLD.Checked = False

            Me.Visible = False
            e.Cancel = True

            CHKPrevisualizarDLD_CheckStateChanged(Nothing, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' With a Nothing sender a successful save is followed by a new run; BTNIniciar_Click passes
    ''' the button itself, so its own save does not loop.
    ''' </summary>
    Friend Sub BTNGuardarImagen_Click(sender As Object, e As EventArgs) Handles BTNGuardarImagen.Click

        SFDGuardarDLD.CheckPathExists = True
        SFDGuardarDLD.AddExtension = True

        SFDGuardarDLD.FilterIndex = 1
        SFDGuardarDLD.Filter = Recursos.GetString("General_Filtro02", CIRecursos)

        ' The name joins the current ticks, the P value with "p", and, when the escape magnitude
        ' is in use, a space and the magnitude with "m", as in "-DLD - 0.25p".
        SFDGuardarDLD.FileName = "FFE-" & System.DateTime.Now.Ticks() & "-DLD - " & pNorma & "p" & If(usarMagnitudEscape = True, " " & magnitudEscape & "m", Nothing)

        ' Mostramos el cuadro de diálogo
        If SFDGuardarDLD.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            Dim objImagen As Bitmap = Me.mbDLD

            GuardarImagen(SFDGuardarDLD.FileName)

            ' The next dialog opens in the folder just used.
            SFDGuardarDLD.InitialDirectory = Path.GetDirectoryName(SFDGuardarDLD.FileName)

            If IsNothing(sender) Then
                BTNIniciar_Click(Nothing, Nothing)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Only PNG files get the JSON of auxLienzoBackup, the run's own parameters, passed for
    ''' embedding; every other format gets an empty string.
    ''' </summary>
    Private Sub GuardarImagen(ByVal Ruta As String)

        Dim bmpImagen As Bitmap = Me.mbDLD

        Dim parametros As String = ""

        If Path.GetExtension(Ruta).ToUpper = ".PNG" Then
            parametros = FRMExportarParametros.DameParametrosJSON(TipoParametros.AUTOMATICO, auxLienzoBackup, True, "", "", "")
        End If

        FRMArchivo.GuardaImagenEnArchivo(bmpImagen, Ruta, parametros)

    End Sub

    ''' <summary>
    ''' From the button it asks first and continues only on Yes; internal callers pass Nothing
    ''' because they already asked or need no question. It then frees mbDLD and resets progress,
    ''' preview and result buttons.
    ''' </summary>
    Private Sub BTNDescartar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNDescartar.Click

        If IsNothing(sender) = False Then
            Select Case New DLGMensajes(TipoDialogo.SI_NO, Recursos.GetString("General_ProcesoMensaje03", CIRecursos), DameImagenMSG(Me.mbDLD, New Size(54, 54), Color.Transparent), "", 0, False).DialogResult
                Case System.Windows.Forms.DialogResult.Cancel
                    Exit Sub
                Case System.Windows.Forms.DialogResult.Yes
                Case Else
                    Exit Sub
            End Select
        End If

        Me.PBProgreso.Value = 0
        Me.LBLPorcentaje.Text = "0 %"

        If Not IsNothing(Me.mbDLD) Then
            Me.mbDLD.Dispose()
            Me.mbDLD = Nothing
        End If

        ' Limpiar False with no image draws the white placeholder of the current ratio.
        Me.PBVistaPreviaDLD.Image = DameVistaPreviaDLD(Nothing, False)

        Me.BTNGuardarImagen.Enabled = False
        Me.BTNObtenerLienzo.Enabled = False
        Me.BTNDescartar.Enabled = False

        ' The main form's background was showing the image just disposed, so it is reset.
        If Me.CHKPrevisualizarDLD.Checked = True Then
            MainFormInstance.Espacio.BackgroundImage = ImagenFondo
        End If

        LBLEtapa.Text = "..."

    End Sub

    ''' <summary>
    ''' Stop must stay clickable during a run, so the button is enabled in both cases; the image
    ''' group is usable only once a stop was requested.
    ''' </summary>
    Private Sub ConfiguraControles()

        If Deteniendo = True Then

            Me.GBImagen.Enabled = True
            Me.BTNIniciar.Enabled = True

        Else

            Me.GBImagen.Enabled = False
            Me.BTNIniciar.Enabled = True

        End If

    End Sub

    ''' <summary>
    ''' Keeps at most one preview checkbox checked across the tool forms and shows mbDLD on the main
    ''' form's background. When this box is checked by its own click, every other form's handler is
    ''' called with this box as sender; the same kind of call arriving here from another form lands
    ''' in the second branch and unchecks this box. The third branch hides the close button once no
    ''' preview is checked.
    ''' </summary>
    Friend Sub CHKPrevisualizarDLD_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CHKPrevisualizarDLD.CheckStateChanged

        Dim chkSender As CheckBox = Nothing

        If IsNothing(sender) = False Then
            chkSender = DirectCast(sender, CheckBox)
        End If

        If CHKPrevisualizarDLD.Checked = True And IsNothing(chkSender) = False AndAlso chkSender.Name = CHKPrevisualizarDLD.Name Then

            FRMAgregado.CHKPrevisualizarAgregado_CheckStateChanged(Me.CHKPrevisualizarDLD, Nothing)
            FRMCaleidoscopio.CHKPrevisualizarCaleidoscopio_CheckStateChanged(Me.CHKPrevisualizarDLD, Nothing)
            FRMRenderizador.CHKPrevisualizarResolucion_CheckStateChanged(Me.CHKPrevisualizarDLD, Nothing)
            FRMSierpinski.CHKPrevisualizarSierpinski_CheckStateChanged(Me.CHKPrevisualizarDLD, Nothing)
            FRMPitagoras.CHKPrevisualizarPitagoras_CheckStateChanged(Me.CHKPrevisualizarDLD, Nothing)
            FRMCopos.CHKPrevisualizarCopos_CheckStateChanged(Me.CHKPrevisualizarDLD, Nothing)
            FRMRuido.CHKPrevisualizarRuido_CheckStateChanged(Me.CHKPrevisualizarDLD, Nothing)
            FRMDiagrama.CHKPrevisualizarDiagrama_CheckStateChanged(Me.CHKPrevisualizarDLD, Nothing)
            FRMMapaJulias.CHKPrevisualizarMapa_CheckStateChanged(Me.CHKPrevisualizarDLD, Nothing)
            FRMRiemann.CHKPrevisualizarEsfera_CheckStateChanged(Me.CHKPrevisualizarDLD, Nothing)

            ' Exits early so the background reset at the end is skipped; without an image the
            ' reset still runs.
            If IsNothing(Me.mbDLD) = False Then
                If MainFormInstance.WindowState <> FormWindowState.Minimized Then
                    MainFormInstance.Espacio.BackgroundImage = DameVistaPrevia(Me.mbDLD, New Size(MainFormInstance.ClientSize.Width, MainFormInstance.ClientSize.Height - MainFormInstance.MSPrincipal.Height))
                    ' The close-preview button is shown only when the active canvas and the
                    ' visible line, automaton and maze forms are all not maximized.
                    MainFormInstance.BTNCerrarVistaPrevia.Visible = (MainFormInstance.FRMActivo.WindowState <> FormWindowState.Maximized AndAlso (FRMFractalesLineales.Visible = False OrElse FRMFractalesLineales.WindowState <> FormWindowState.Maximized) AndAlso (FRMAutomataCelular.Visible = False OrElse FRMAutomataCelular.WindowState <> FormWindowState.Maximized) AndAlso (FRMLaberintos.Visible = False OrElse (FRMLaberintos.WindowState <> FormWindowState.Maximized)))
                End If
                Exit Sub
            End If

        ElseIf CHKPrevisualizarDLD.Checked = True And IsNothing(chkSender) = False AndAlso chkSender.Name <> CHKPrevisualizarDLD.Name Then

            CHKPrevisualizarDLD.Checked = False
            Exit Sub

        ElseIf FRMAgregado.CHKPrevisualizarAgregado.Checked = False And FRMCaleidoscopio.CHKPrevisualizarCaleidoscopio.Checked = False And FRMRenderizador.CHKPrevisualizarResolucion.Checked = False And FRMSierpinski.CHKPrevisualizarSierpinski.Checked = False And FRMPitagoras.CHKPrevisualizarPitagoras.Checked = False And FRMCopos.CHKPrevisualizarCopos.Checked = False And FRMRuido.CHKPrevisualizarRuido.Checked = False And FRMDiagrama.CHKPrevisualizarDiagrama.Checked = False And FRMMapaJulias.CHKPrevisualizarMapa.Checked = False And FRMRiemann.CHKPrevisualizarEsfera.Checked = False And CHKPrevisualizarDLD.Checked = False And MainFormInstance.BTNCerrarVistaPrevia.Visible = True Then

            MainFormInstance.BTNCerrarVistaPrevia.Visible = False

        Else

            ' Any other combination leaves the background alone.
            Exit Sub

        End If

        MainFormInstance.Espacio.BackgroundImage = Comun.ImagenFondo

    End Sub

    ''' <summary>
    ''' Enter starts a run when the button is enabled; focus returns to the combo box either way.
    ''' </summary>
    Private Sub CBRejillas_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CBRejillas.KeyDown

        If e.KeyCode = Keys.Enter And BTNIniciar.Enabled Then
            BTNIniciar_Click(sender, e)
        End If

        Me.CBRejillas.Focus()
    End Sub

    ''' <summary>
    ''' Each finer anti-alias grid gets a lower megapixel cap (x1 256, x2 128, x3 85, x4 64), and
    ''' AjustarHSB recomputes the size slider from it.
    ''' </summary>
    Private Sub CBRejillas_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBRejillas.SelectedIndexChanged

        Select Case Me.CBRejillas.SelectedIndex
            Case 3

                Me.rejilla = TamañoRejillaAntiAlias.x4
                megaPx = 64
            Case 2

                Me.rejilla = TamañoRejillaAntiAlias.x3
                megaPx = 85
            Case 1


                Me.rejilla = TamañoRejillaAntiAlias.x2
                megaPx = 128
            Case Else


                Me.rejilla = TamañoRejillaAntiAlias.x1
                megaPx = 256
        End Select

        AjustarHSB()

    End Sub

    ''' <summary>
    ''' Owner-draws each entry as a 12-pixel icon taken from the main menu's matching anti-alias
    ''' item followed by its text, and widens the drop-down to fit the longest entry.
    ''' </summary>
    Private Sub CBRejillas_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles CBRejillas.DrawItem

        Dim BordeIzquierdo As Byte = 2
        Dim AnchoIcono As Byte = 12
        Dim Izquierda As Integer
        Dim BordeSubmenu As Integer
        Dim Miniatura As Image
        e.DrawBackground()

        If e.Index >= 0 Then

            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

            e.Graphics.FillRectangle(Brushes.White, New Rectangle(New Point(e.Bounds.Left - 1, e.Bounds.Top - 1), New Size(AnchoIcono + BordeIzquierdo + 1, CBRejillas.ItemHeight + 1)))

            Miniatura = Nothing

            Select Case e.Index
                Case 3
                    Miniatura = New Bitmap(RecortaBordesImagen(CType(MainFormInstance.SubmenuActivarFiltroAntiAlias4x4.Image.Clone(), Bitmap)), New Size(AnchoIcono, AnchoIcono))
                Case 2
                    Miniatura = New Bitmap(RecortaBordesImagen(CType(MainFormInstance.SubmenuActivarFiltroAntiAlias3x3.Image.Clone(), Bitmap)), New Size(AnchoIcono, AnchoIcono))
                Case 1
                    Miniatura = New Bitmap(RecortaBordesImagen(CType(MainFormInstance.SubmenuActivarFiltroAntiAlias2x2.Image.Clone(), Bitmap)), New Size(AnchoIcono, AnchoIcono))
                Case 0
                    Miniatura = New Bitmap(RecortaBordesImagen(CType(MainFormInstance.SubmenuActivarFiltroAntiAlias1x1.Image.Clone(), Bitmap)), New Size(AnchoIcono, AnchoIcono))
                Case Else
                    Miniatura = New Bitmap(AnchoIcono, AnchoIcono)
            End Select

            e.Graphics.DrawImage(Miniatura, New PointF(e.Bounds.Left, e.Bounds.Top))

            e.Graphics.DrawString(CBRejillas.Items(e.Index).ToString(), e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoIcono + BordeIzquierdo, e.Bounds.Top)

            ' Obtenemos el ancho del submenú
            BordeSubmenu = If(CBRejillas.Items.Count > CBRejillas.MaxDropDownItems, System.Windows.Forms.SystemInformation.VerticalScrollBarWidth, 0) ' Si tiene una barra de scroll, el ancho de la barra

            ' Starting from the combo width keeps the drop-down at least as wide as the box; each
            ' item can widen it to text width plus scroll bar allowance, icon and margin.
            Izquierda = CBRejillas.Width

            ' Calculamos el ancho óptimo del submenú
            For Each Item As String In CBRejillas.Items
                Izquierda = Max(CInt(e.Graphics.MeasureString(Item, e.Font).Width) + BordeSubmenu + AnchoIcono + BordeIzquierdo, Izquierda)
            Next

            CBRejillas.DropDownWidth = Izquierda

        End If

    End Sub

    ''' <summary>
    ''' Sets the size slider range: the minimum is the canvas's longer side and the maximum comes
    ''' from the megapixel cap. Example: 256 megapixels at ratio 1.5 give sqrt(384,000,000) ≈ 19,596
    ''' wide and 13,064 high, so the highest reachable value is 19,596; Maximum adds LargeChange − 1
    ''' because a scroll bar only reaches Maximum − LargeChange + 1. The old value is clamped into
    ''' the new range and the size recomputed.
    ''' </summary>
    Private Sub AjustarHSB()

        If MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) = True Then

            HSBTamaño.Minimum = Max(MainFormInstance.FRMActivo.MBLienzo.Width, MainFormInstance.FRMActivo.MBLienzo.Height)

            Dim valorAnterior As Integer = HSBTamaño.Value

            Dim ancho As Integer = CInt(Sqrt(Me.megaPx * 1000000 * Me.relacionAspecto))
            Dim alto As Integer = CInt(ancho / Me.relacionAspecto)

            HSBTamaño.Maximum = Max(ancho, alto) + HSBTamaño.LargeChange - 1

            HSBTamaño.Value = Clamp(valorAnterior, HSBTamaño.Minimum, HSBTamaño.Maximum - (HSBTamaño.LargeChange - 1))

            HSBTamaño_ValueChanged(Nothing, Nothing)

        End If

    End Sub

    ''' <summary>
    ''' The slider sets the longer side and the other follows the ratio: 2000 at ratio 1.5 gives
    ''' 2000 × 1333, and at ratio 0.5 gives 1000 × 2000. The title shows the product in whole
    ''' megapixels, so 2000 × 1333 reads 3 Mpx.
    ''' </summary>
    Private Sub HSBTamaño_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HSBTamaño.ValueChanged

        If Me.relacionAspecto >= 1 Then
            Me.tamañoRender = New Size(HSBTamaño.Value, CInt(HSBTamaño.Value / Me.relacionAspecto))
        Else
            Me.tamañoRender = New Size(CInt(HSBTamaño.Value * Me.relacionAspecto), HSBTamaño.Value)
        End If

        LBLValorTamaño.Left = LBLTamaño.Left + LBLTamaño.Width
        LBLValorTamaño.Text = Me.tamañoRender.Width & " x " & Me.tamañoRender.Height & " " & "px"

        Me.Text = Recursos.GetString("FRMDescriptorLagrangiano_RenderizadorDLD", CIRecursos) & ": " & CInt(Me.tamañoRender.Width * Me.tamañoRender.Height / 1000000).ToString() & " Mpx"

    End Sub

#Region "PARÁMETROS DLD"

    ' ** Área de código que controla los parámetros numéricos del cálculo del DLD **

    Private Sub TXTMagnitudEscape_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTMagnitudEscape.KeyPress

        ' Length the text would have with the key appended, so 1 means the box is empty.
        Dim lonCadena As Integer = Len(TXTMagnitudEscape.Text & e.KeyChar)
        Dim longitudMaxDecimales As Integer = 17

        ' Enter commits the text through the LostFocus normalisation and then starts a run.
        If e.KeyChar = ChrW(13) Then
            TXTMagnitudEscape_LostFocus(Nothing, Nothing)
            BTNIniciar_Click(Nothing, Nothing)
            Exit Sub
        End If

        'Si evento sucede cuando la cadena de la caja de texto está vacía y se pulsa un separador decimal podemos rectificarlo así quizás con buenos resultados
        If e.KeyChar = "," Or e.KeyChar = "." Then
            ' Either separator key becomes the display culture's separator before the checks
            ' below.
            e.KeyChar = Comun.SeparadorDecimal
        End If

        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '+++ Aceptar números arábigos del teclado, retroceso, SUPR +++
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

        If Char.IsDigit(e.KeyChar) Or e.KeyChar = Comun.SeparadorDecimal Or Char.IsControl(e.KeyChar) Then
            e.Handled = False
        Else
            e.Handled = True
            Exit Sub
        End If

        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '+++ Si se pulsa separador decimal de acuerdo a varios casos +++
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

        If e.KeyChar = Comun.SeparadorDecimal Then
            ' A separator is refused as the first character, while text is selected, when one is
            ' already present, or when the caret sits more than 17 characters before the end,
            ' which would leave over 17 decimals.
            If lonCadena = 1 And e.KeyChar = Comun.SeparadorDecimal Then
                e.Handled = True
            ElseIf Me.TXTMagnitudEscape.SelectedText <> "" Then
                If e.KeyChar = Comun.SeparadorDecimal Then e.Handled = True
            ElseIf InStr(Me.TXTMagnitudEscape.Text, Comun.SeparadorDecimal) <> 0 Then
                e.Handled = True
            ElseIf Me.TXTMagnitudEscape.SelectionStart < Len(Me.TXTMagnitudEscape.Text) - longitudMaxDecimales Then
                e.Handled = True
            Else
                e.Handled = False
            End If

            '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            '+++ Si se pulsa un dígito por encima de longitudMaxDecimales de decimales +++
            '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

        ElseIf Char.IsNumber(e.KeyChar) Then
            ' A digit replacing the whole text is accepted; after the separator it is refused once
            ' 17 decimals are present and nothing is selected.
            If Me.TXTMagnitudEscape.SelectedText = Me.TXTMagnitudEscape.Text Then
                e.Handled = False
            ElseIf InStr(Me.TXTMagnitudEscape.Text, Comun.SeparadorDecimal) > 0 And Me.TXTMagnitudEscape.SelectionStart >= InStr(Me.TXTMagnitudEscape.Text, Comun.SeparadorDecimal) Then
                If Len(Mid(Me.TXTMagnitudEscape.Text, InStr(Me.TXTMagnitudEscape.Text, Comun.SeparadorDecimal) + 1)) = longitudMaxDecimales And Me.TXTMagnitudEscape.SelectedText = "" Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            Else
                e.Handled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Normalises the text and stores it in magnitudEscape. Either separator becomes the culture's;
    ''' a lone separator becomes 0, a leading one gets a 0 in front (".5" becomes "0.5") and a
    ''' trailing one is dropped. Empty, non-numeric or zero text becomes 0; any other value is
    ''' capped at Integer.MaxValue and formatted with 17 decimals.
    ''' </summary>
    Private Sub TXTMagnitudEscape_LostFocus(sender As Object, e As EventArgs) Handles TXTMagnitudEscape.LostFocus

        Me.TXTMagnitudEscape.Text = Replace(TXTMagnitudEscape.Text, ",", Comun.SeparadorDecimal)
        Me.TXTMagnitudEscape.Text = Replace(TXTMagnitudEscape.Text, ".", Comun.SeparadorDecimal)

        If Me.TXTMagnitudEscape.Text <> "" Then
            If Me.TXTMagnitudEscape.Text = Comun.SeparadorDecimal Then
                Me.TXTMagnitudEscape.Text = "0"
            ElseIf InStr(Me.TXTMagnitudEscape.Text, Comun.SeparadorDecimal) = 1 Then
                Me.TXTMagnitudEscape.Text = Replace(Me.TXTMagnitudEscape.Text, Comun.SeparadorDecimal, "0" & Comun.SeparadorDecimal)
            ElseIf InStr(Me.TXTMagnitudEscape.Text, Comun.SeparadorDecimal) = Len(Me.TXTMagnitudEscape.Text) Then
                Me.TXTMagnitudEscape.Text = Strings.Left(Me.TXTMagnitudEscape.Text, Len(Me.TXTMagnitudEscape.Text) - 1)
            End If

            If ConvertibleADouble(Me.TXTMagnitudEscape.Text, Comun.CIMostrar) = False OrElse StringToDouble(Me.TXTMagnitudEscape.Text, Comun.CIMostrar) = 0 Then
                Me.TXTMagnitudEscape.Text = "0"
            Else
                Me.TXTMagnitudEscape.Text = Comun.FormateaNumero(Min(StringToDouble(Me.TXTMagnitudEscape.Text, Comun.CIMostrar), StringToDouble(Integer.MaxValue.ToString, Comun.CIMostrar)), 17, True)
            End If
        Else
            Me.TXTMagnitudEscape.Text = "0"
        End If

        magnitudEscape = Comun.StringToDouble(Me.TXTMagnitudEscape.Text, Comun.CIMostrar)
        Dim tamTexto As Size = TextRenderer.MeasureText(Me.TXTMagnitudEscape.Text, TXTMagnitudEscape.Font)
        ' When the text is wider than the box, the caret moves to the start so the leading digits
        ' are shown.
        If tamTexto.Width > TXTMagnitudEscape.ClientSize.Width Then
            Me.TXTMagnitudEscape.Select(0, 0)
        End If

    End Sub

    ''' <summary>
    ''' Opens the colour dialog at the current base colour and keeps the choice only on OK.
    ''' </summary>
    Private Sub PColorBase_Click(ByVal sender As Object, ByVal e As EventArgs) _
   Handles PColorBase.Click
        Me.CDColor.Color = Me.colorBase
        If Me.CDColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.PColorBase.BackColor = Me.CDColor.Color
            Me.colorBase = Me.CDColor.Color
        End If

    End Sub

    ''' <summary>
    ''' Same as the base colour picker, for the structure colour.
    ''' </summary>
    Private Sub PColorEstructura_Click(ByVal sender As Object, ByVal e As EventArgs) _
   Handles PColorEstructura.Click
        Me.CDColor.Color = Me.colorEstructura
        If Me.CDColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.PColorEstructura.BackColor = Me.CDColor.Color
            Me.colorEstructura = Me.CDColor.Color
        End If

    End Sub

    ''' <summary>
    ''' Checked shows the compact layout ending below CHKDecimal; unchecked extends the form to
    ''' below GBDecimal. Setting minimum, maximum and size to one value holds the form at that
    ''' height.
    ''' </summary>
    Private Sub CHKDecimal_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHKDecimal.CheckedChanged

        If Me.CHKDecimal.Checked = True Then
            Me.MinimumSize = New Size(anchoEstandar, Me.CHKDecimal.Location.Y + Me.CHKDecimal.Size.Height + 47)
            CHKDecimal.Text = ">>"
        Else
            Me.MinimumSize = New Size(anchoEstandar, Me.GBDecimal.Location.Y + Me.GBDecimal.Size.Height + 47)
            CHKDecimal.Text = "<<"
        End If

        Me.MaximumSize = Me.MinimumSize
        Me.Size = Me.MaximumSize

        Me.GBDecimal.Visible = Not Me.CHKDecimal.Checked
        Me.LBLControlDecimal.Visible = Me.CHKDecimal.Checked

    End Sub

    ''' <summary>
    ''' Highlights the decimal label and slider while the pointer is over the P decimal label;
    ''' MouseLeave undoes it.
    ''' </summary>
    Private Sub LBLPNormaDec_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles LBLPNormaDec.MouseEnter

        Me.LBLDecimal.Font = New Font(Me.LBLDecimal.Font, FontStyle.Bold)
        Me.TBDecimal.BackColor = ColorAzulOscuro

    End Sub

    Private Sub LBLPNormaDec_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles LBLPNormaDec.MouseLeave

        Me.LBLDecimal.Font = New Font(Me.LBLDecimal.Font, FontStyle.Regular)
        Me.TBDecimal.BackColor = SystemColors.Control

    End Sub

    Private Sub LBLPNormaDec_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LBLPNormaDec.Click

        EnviaFocoAControlDecimal()

    End Sub

    ''' <summary>
    ''' Opens the decimal panel if needed, focuses TBDecimal and moves the pointer onto it;
    ''' TBDecimal's location is relative to GBDecimal, so the group's location is added, and the
    ''' point is centred and raised 12 pixels.
    ''' </summary>
    Private Sub EnviaFocoAControlDecimal()

        If Me.CHKDecimal.Checked = True Then
            Me.CHKDecimal.Checked = False
        End If

        Me.TBDecimal.Focus()

        System.Windows.Forms.Cursor.Position = Me.PointToScreen(New Point(CInt(Me.TBDecimal.Location.X + Me.GBDecimal.Location.X + Me.TBDecimal.Width / 2), CInt(Me.TBDecimal.Location.Y + Me.GBDecimal.Location.Y + Me.TBDecimal.Height / 2 - 12)))

    End Sub

    ''' <summary>
    ''' Restores the defaults the fields start with. Setting the combo box and the P slider goes
    ''' through their change handlers, which update rejilla, megaPx, the size slider and pNorma.
    ''' </summary>
    Private Sub BTNResetearValores_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNResetearValores.Click

        Me.magnitudEscape = Integer.MaxValue
        Me.TXTMagnitudEscape.Text = magnitudEscape.ToString()
        Me.CHKUsarMagintudEscape.Checked = False

        Me.CHKUsarPaleta.Checked = True

        Me.CBRejillas.SelectedIndex = 0

        Me.pNorma = 0.25
        Me.HSBPNorma.Value = CInt(pNorma * posicionador)

        Me.colorBase = Color.FromArgb(255, 255, 255)
        Me.CDColor.Color = Me.colorBase
        Me.PColorBase.BackColor = colorBase

        Me.colorEstructura = Color.FromArgb(0, 0, 0)
        Me.CDColor.Color = Me.colorEstructura
        Me.PColorEstructura.BackColor = colorEstructura

    End Sub

#End Region

    ''' <summary>
    ''' Builds the decimal label by formatting 10^−Value and replacing its digit 1 with " * ", which
    ''' marks the chosen decimal place; the spaces beside the separator are then removed, and the P
    ''' slider steps are rescaled for that place.
    ''' </summary>
    Private Sub TBDecimal_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TBDecimal.ValueChanged

        Dim cadenaDecimales As String = Replace(FormateaNumero(1 / (10 ^ Me.TBDecimal.Value), CByte(TBDecimal.Maximum), False), "1", " * ")

        cadenaDecimales = Replace(cadenaDecimales, " " & Comun.SeparadorDecimal, Comun.SeparadorDecimal, 1, 1)
        cadenaDecimales = Replace(cadenaDecimales, Comun.SeparadorDecimal & " ", Comun.SeparadorDecimal, 1, 1)

        Me.LBLDecimal.Text = "Decimal: " & cadenaDecimales

        AjustarValoresHSB()

        decimalPNorma = CByte(TBDecimal.Value)

    End Sub

    ''' <summary>
    ''' The step in slider units is 10^(Maximum − Value), so with a difference of 5 each step is
    ''' 100,000 units, 0.001 in P. Maximum adds LargeChange − 1 so the reachable top stays at
    ''' posicionador.
    ''' </summary>
    Private Sub AjustarValoresHSB()

        HSBPNorma.LargeChange = CInt(10 ^ (TBDecimal.Maximum - TBDecimal.Value))

        HSBPNorma.Maximum = posicionador + HSBPNorma.LargeChange - 1
        HSBPNorma.Minimum = 1
        HSBPNorma.SmallChange = HSBPNorma.LargeChange

    End Sub

    ''' <summary>
    ''' pNorma is the slider value divided by posicionador; a whole number is shown without
    ''' decimals, anything else with TBDecimal.Maximum decimals.
    ''' </summary>
    Private Sub HSBPNorma_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles HSBPNorma.ValueChanged

        If HSBPNorma.Value >= 0 And HSBPNorma.Value <= HSBPNorma.Maximum Then

            pNorma = CDbl(HSBPNorma.Value) / CDbl(posicionador)

            LBLPNorma.Text = Recursos.GetString("FRMDescriptorLagrangiano_PNorma", CIRecursos) & ": " & If((CInt(pNorma) - pNorma) = 0, CInt(pNorma).ToString(), FormateaNumero(pNorma, CByte(TBDecimal.Maximum), True))

        End If

    End Sub

    ''' <summary>
    ''' Enables the text box only while the escape magnitude is in use and puts the caret at its
    ''' end.
    ''' </summary>
    Private Sub CHKUsarMagintudEscape_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CHKUsarMagintudEscape.CheckStateChanged

        usarMagnitudEscape = Me.CHKUsarMagintudEscape.Checked

        Me.TXTMagnitudEscape.Enabled = usarMagnitudEscape

        If usarMagnitudEscape = True Then
            Me.TXTMagnitudEscape.Focus()
            Me.TXTMagnitudEscape.SelectionStart = Me.TXTMagnitudEscape.Text.Length
        End If

    End Sub

    ''' <summary>
    ''' Loads the last run's parameters into a canvas: auxLienzoBackup is exported to JSON, read
    ''' back as portable parameters and registered as "tmp", then loaded as a copy. Before loading,
    ''' palettes for which EsPaletaVolatil is true, the main palette and each orbit trap palette,
    ''' are appended to FRMArchivo's lists, each array growing by one.
    ''' </summary>
    Private Sub BTNObtenerLienzo_Click(sender As Object, e As EventArgs) Handles BTNObtenerLienzo.Click

        ' Crea un backup de los parámetros disponibles en el formulario
        Dim tmpParams As ParametrosPortables = Serializador.DeserializaParametrosPortables(FRMExportarParametros.DameParametrosJSON(TipoParametros.AUTOMATICO, auxLienzoBackup, False, "", "", ""))

        FRMArchivo.RegistrarParametros("tmp", True, tmpParams)

        ' Verifica si la paleta de coloración es un objeto muerto
        If EsPaletaVolatil(auxLienzoBackup._Parametros.PaletaPrincipal.Nombre) = True Then

            ReDim Preserve FRMArchivo.PaletasVolatilesColoracion(FRMArchivo.PaletasVolatilesColoracion.Length)

            FRMArchivo.PaletasVolatilesColoracion(FRMArchivo.PaletasVolatilesColoracion.Length - 1) = auxLienzoBackup._Parametros.PaletaPrincipal

        End If

        ' Comprueba si se han cargado objetos muertos de paleta en algún divisor de órbita
        For Each itemTrampa As Trampa In auxLienzoBackup._Parametros.TrampaOrbital.Trampas
            If EsPaletaVolatil(itemTrampa.Paleta.Nombre) = True Then

                ReDim Preserve FRMArchivo.PaletasVolatilesTrampa(FRMArchivo.PaletasVolatilesTrampa.Length)

                FRMArchivo.PaletasVolatilesTrampa(FRMArchivo.PaletasVolatilesTrampa.Length - 1) = itemTrampa.Paleta

            End If
        Next

        ' Carga los parámetros del sistema en el lienzo
        FRMArchivo.CargarParametros(-1, OrigenCargaParametros.COPIA)

        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' The base and structure colours only matter with the palette off, so their controls are
    ''' enabled only then.
    ''' </summary>
    Private Sub CHKUsarPaleta_CheckedChanged(sender As Object, e As EventArgs) Handles CHKUsarPaleta.CheckedChanged

        LBLColorBase.Enabled = Not CHKUsarPaleta.Checked
        LBLColorEstructura.Enabled = Not CHKUsarPaleta.Checked
        PColorBase.Enabled = Not CHKUsarPaleta.Checked
        PColorEstructura.Enabled = Not CHKUsarPaleta.Checked

    End Sub

End Class
