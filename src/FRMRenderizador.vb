' Renders the active fractal canvas again at a larger chosen size, with optional supersampling,
' shows a scaled preview, and can save, back up or resume the result. A start click takes one of
' two paths. The first is a single-threaded column loop that pumps messages between samples. The
' second hands a copy of the target bitmap to a BackgroundWorker whose threads fill interleaved
' columns while the UI thread polls their progress; IFS algorithms go through a hit histogram
' instead. Form fields carry the shared state: plane bounds, render size, start column, stop and
' backup flags, and the per-thread progress array. ConfiguraFormulario must copy the active
' canvas's parameters before a start, and a stop is a second click on the same button, handled
' inside the running start call.
Imports System.Threading
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports System.IO.Compression
Imports System.Math

Partial Friend Class FRMRenderizador

#Region "Definiciones Públicas"
    ''' <summary>
    ''' Private copy of the active canvas's parameters. ConfiguraFormulario rebuilds it and
    ''' ReanudaHibernacion replaces it; the algorithm choice in DameColor and the gamma value are
    ''' read from it.
    ''' </summary>
    Private _Parametros As ParametrosAlgoritmo
    ''' <summary>
    ''' Drawing engine built from _Parametros. DameColor calls its per-algorithm methods, so it is
    ''' rebuilt whenever _Parametros is replaced.
    ''' </summary>
    Private _Dibujo As AlgoritmoDibujo
    ''' <summary>
    ''' Clock ticks taken when a fresh render starts, or the saved identifier on resume. It names
    ''' the backup file &lt;Identificador&gt;.F2ZH and the default image name
    ''' FFE-&lt;Identificador&gt;. RestauraControlesBackup sets it to Nothing.
    ''' </summary>
    Private Identificador As String
    ''' <summary>
    ''' Placeholder bitmap the size of the canvas, built by ConfiguraFormulario.
    ''' </summary>
    Private ImagenRefrescoMultihilo As Bitmap
    ''' <summary>
    ''' Full-size result. The single-threaded path leaves raw colors in it, and gamma is applied
    ''' when it is shown or saved. After the worker path it has already gone through AjustarGamma,
    ''' which is why callers pass gamma 1 when MultiprocesoUsado is set.
    ''' </summary>
    Private MBRenderizador As Bitmap = Nothing
    ''' <summary>
    ''' Records which path produced MBRenderizador, which decides whether gamma must still be
    ''' applied when it is shown or saved.
    ''' </summary>
    Private MultiprocesoUsado As Boolean = False
    Private Mensaje03 As DLGMensajes = Nothing
    ''' <summary>
    ''' Cap, in megapixels, on the largest size the slider allows. CBRejillas_SelectedIndexChanged
    ''' lowers it as the supersampling grid grows.
    ''' </summary>
    Private MegaPx As Integer = 256
    ''' <summary>
    ''' Width divided by height of the active canvas, or of the resumed image. Both slider limits
    ''' and the preview box are derived from it.
    ''' </summary>
    Private RelacionAspecto As Double
    ''' <summary>
    ''' Pixel size of the next render, derived from the slider in HSBTamaño_ValueChanged.
    ''' </summary>
    Private TamañoRender As Size
    ''' <summary>
    ''' Whether the preview box shows a real image rather than a placeholder. HSBTamaño_ValueChanged
    ''' uses it to blank a preview that no longer matches the size.
    ''' </summary>
    Private MostrandoImagen As Boolean
    ''' <summary>
    ''' Point count for IFS runs. It starts as the canvas's Iteraciones and is rescaled by pixel
    ''' area when a render starts.
    ''' </summary>
    Private IFS_Iteraciones As Decimal
    ''' <summary>
    ''' Pixel count (width times height) of the canvas when its parameters were copied; it is the
    ''' denominator of that rescaling.
    ''' </summary>
    Private IFS_MegaPxOriginal As Double
    Private FXmin As Double = 0, FXmax As Double = 0
    Private FYmin As Double = 0, FYmax As Double = 0
    Private Rejilla As TamañoRejillaAntiAlias = TamañoRejillaAntiAlias.x1
    ''' <summary>
    ''' Milliseconds spent in earlier sessions of a resumed render. They are added to the stopwatch
    ''' in every time display.
    ''' </summary>
    Private InicializadorCronometro As Long = 0
    ''' <summary>
    ''' BackupSolicitado is set by the backup button or by a stop; the running loop takes a backup
    ''' at its next chance and HacerBackup clears the flag. BackupRealizado means a backup file
    ''' exists for Identificador.
    ''' </summary>
    Private BackupSolicitado As Boolean = False
    Private BackupRealizado As Boolean = False
    ''' <summary>
    ''' First column to compute. It is nonzero only when resuming a hibernation and is reset to 0
    ''' after the run.
    ''' </summary>
    Private PuntoArranque As Integer
    ''' <summary>
    ''' Set by ReanudaHibernacion so the next start keeps the loaded bitmap and start column instead
    ''' of creating a new render; it is cleared after the run.
    ''' </summary>
    Private Continuar As Boolean
    Private Cronometro As New Stopwatch
    ''' <summary>
    ''' Hidden canvas used only to carry parameters, identifier, grid and image when exporting
    ''' backups, PNG metadata and the canvas copy.
    ''' </summary>
    Private auxLienzoBackup As New FRMLienzo
    ''' <summary>
    ''' Whether the canvas algorithm belongs to the IFS family. Such renders skip supersampling,
    ''' backups and the threads option.
    ''' </summary>
    Private auxIFS As Boolean = False

#End Region

#Region "Definiciones Privadas"
    Private IdentificadorFRM As String
    ''' <summary>
    ''' For each worker thread, the last column it finished. Each thread writes only its own slot,
    ''' and the UI thread reads a sorted copy to find the lowest unfinished point.
    ''' </summary>
    Private ProgresoSubprocesos(Comun.NumeroHilos - 1) As Integer
    Private ProgresoImagenRapida As Integer = 0
    ''' <summary>
    ''' Column to the left of which the worker's image is complete; 0 when the run finished.
    ''' </summary>
    Private PosicionInterrupcion As Integer
    ''' <summary>
    ''' Shared pixel buffer that the worker threads write to. The UI thread reads it for backups and
    ''' refreshes during the run.
    ''' </summary>
    Private ImagenRapida As FastImage
    Private BGW As New System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' True while no worker is running. IniciarCalculoAsincrono clears it and the
    ''' RunWorkerCompleted handler sets it again, which ends the polling loop.
    ''' </summary>
    Private FinBGW As Boolean = True
    ''' <summary>
    ''' Token source for the current worker run. It is created for each run and cancelled by
    ''' InterrumpeSubprocesos.
    ''' </summary>
    Friend ControlProcesos As CancellationTokenSource
    ''' <summary>
    ''' Stop flag that the compute loops check after each pixel or column; a stop click sets it.
    ''' </summary>
    Friend Deteniendo As Boolean
    ''' <summary>
    ''' Whether each thread spreads the rows of a column over Parallel.For. It is read once from the
    ''' main menu when the form is created.
    ''' </summary>
    Friend Paralelo As Boolean = Comun.MainFormInstance.SubmenuActivarCalculoParaleloPorDefecto.Checked
    Private ProgresoNube As Double
    ''' <summary>
    ''' Hit count per pixel of the IFS image, filled by the threads of CalculoMultiHilo_IFS; MaxHits
    ''' holds the largest count after they end.
    ''' </summary>
    Private Histograma(,) As Integer = {}
    Private MaxHits As Integer = 0
#End Region

#Region "Eventos"
    ''' <summary>
    ''' While this form is active the menu entry is Checked. On deactivation it drops to
    ''' Indeterminate, not to unchecked, so the entry still shows that the window is open.
    ''' </summary>
    Private Sub FRMRenderizador_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        Comun.MainFormInstance.SubmenuVerRenderizador.CheckState = CheckState.Checked
    End Sub
    Private Sub FRMRenderizador_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        If Comun.MainFormInstance.SubmenuVerRenderizador.Checked Then Comun.MainFormInstance.SubmenuVerRenderizador.CheckState = CheckState.Indeterminate
    End Sub
    ''' <summary>
    ''' The transparency pattern shows through the preview wherever the render is transparent.
    ''' InicializaBGW adds a new pair of handlers on each call, so it runs here, once per form.
    ''' </summary>
    Private Sub FRMRenderizador_Load(sender As Object, e As EventArgs) Handles Me.Load
        PBVistaPreviaAltaResolucion.BackgroundImage = My.Resources.Transparencia
        InicializaBGW()
    End Sub
    Private Sub FRMRenderizador_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        Comun.MainFormInstance.CompruebaCampoMagnetico({Me}, 35, 35)
    End Sub

#End Region

#Region "Procedimientos"
    ''' <summary>
    ''' Discards the current render. getCancelado reports a refusal back to internal callers that
    ''' pass Nothing. BTNIniciar as sender comes from the stop dialog's discard choice. BTNDescartar
    ''' as sender is the user's own click.
    ''' </summary>
    Private Sub BTNDescartar_Click(sender As Object, e As EventArgs, Optional ByRef getCancelado As Boolean = False) Handles BTNDescartar.Click
        Dim EliminarBackup As Boolean = False
        ' The first confirmation is asked of every caller except BTNIniciar. No or Cancel aborts
        ' and reports it. Yes goes on without marking the backup, so the next question covers it;
        ' any other result marks the backup for deletion. With no image there is nothing to
        ' confirm, and the backup is marked directly.
        If IsNothing(sender) OrElse
            Not Object.Equals(sender, BTNIniciar) Then
            If Not IsNothing(MBRenderizador) Then
                Select Case New DLGMensajes(TipoDialogo.SI_NO, Comun.Recursos.GetString("General_ProcesoMensaje03", CIRecursos), DameImagenMSG(AjustarGamma(MBRenderizador.Clone, If(MultiprocesoUsado, 1, _Parametros.CorreccionGamma)), New Size(54, 54), Color.Transparent), "", 0, False).DialogResult
                    Case DialogResult.Cancel, DialogResult.No
                        getCancelado = True
                        Exit Sub
                    Case DialogResult.Yes
                    Case Else
                        EliminarBackup = True
                End Select
            Else
                EliminarBackup = True
            End If
        End If
        ' The second question is asked only if a backup exists and is not yet marked. Yes marks it
        ' for deletion. No or Cancel keeps the file, and for internal calls also clears it from
        ' the controls so the next render gets a new identifier.
        If BackupRealizado AndAlso Not EliminarBackup Then
            Select Case New DLGMensajes(TipoDialogo.SI_NO, Comun.Recursos.GetString("FRMRenderizador_Mensaje02", CIRecursos) & vbCrLf & vbCrLf & LBLUltimoBackup.Text, DameImagenMSG(AjustarGamma(MBRenderizador.Clone, If(MultiprocesoUsado, 1, _Parametros.CorreccionGamma)), New Size(54, 54), Color.Transparent), "", 0, False).DialogResult
                Case DialogResult.Cancel, DialogResult.No
                    If IsNothing(sender) Then RestauraControlesBackup()
                Case DialogResult.Yes
                    EliminarBackup = True
            End Select
        End If
        ' When the user clicked Discard, a marked backup is removed through the hibernation list
        ' so that list and its images update; otherwise the file is deleted directly. Without a
        ' backup only the controls are reset.
        If EliminarBackup Then
            If BackupRealizado Then
                If Not IsNothing(sender) AndAlso
                    Object.Equals(sender, BTNDescartar) Then
                    FRMArchivo.DescartarHibernacion(FRMArchivo.LVHibernaciones.Items.IndexOfKey(Identificador & ".F2ZH"))
                    FRMArchivo.ReorganizarImagenesHibernaciones()
                Else
                    BorrarBackup()
                End If
            Else
                RestauraControlesBackup()
            End If
        End If
        PBProgreso.Value = 0
        LBLPorcentaje.Text = "0 %"
        If Not IsNothing(MBRenderizador) Then MBRenderizador.Dispose() : MBRenderizador = Nothing
        ' The aspect ratio is taken from the active canvas again so the empty preview box matches
        ' what the next render will produce.
        RelacionAspecto = Comun.MainFormInstance.FRMActivo.MBLienzo.Width / Comun.MainFormInstance.FRMActivo.MBLienzo.Height
        PBVistaPreviaAltaResolucion.Image = DameVistaPreviaRenderizador(Nothing, False)
        BTNGuardarImagen.Enabled = False
        BTNObtenerLienzo.Enabled = False
        BTNDescartar.Enabled = False
        ' If the main-window preview is on, it returns to the plain background because no image is
        ' left.
        If CHKPrevisualizarResolucion.Checked Then Comun.MainFormInstance.Espacio.BackgroundImage = ImagenFondo
    End Sub
    ''' <summary>
    ''' After a stop, the image settings and Discard become usable again; while running, only the
    ''' Start/Stop button stays enabled. Once a backup exists its button is left disabled here;
    ''' HacerBackup or the end of the run re-enables it.
    ''' </summary>
    Private Sub ConfiguraControles()
        If Deteniendo Then
            GBImagen.Enabled = True
            BTNDescartar.Enabled = True
            BTNIniciar.Enabled = True
        Else
            GBImagen.Enabled = False
            BTNIniciar.Enabled = True
        End If
        If BackupRealizado Then BTNBackup.Enabled = False
    End Sub
    ''' <summary>
    ''' Syncs the form with the active canvas. ACTUALIZADO copies parameters only while no worker
    ''' runs, the canvas has a positive client size and the button reads Start; otherwise it falls
    ''' back to DESHABILITADO. PROCESANDO and DESHABILITADO show the red icon and lock the settings
    ''' unless a render is running, so Stop stays usable.
    ''' </summary>
    Friend Sub ConfiguraFormulario(ByVal Modo As ModoConfiguracionFormularios)
        Select Case Modo
            Case ModoConfiguracionFormularios.ACTUALIZADO
                If FinBGW AndAlso Comun.MainFormInstance.FRMLienzoDisponible(Comun.MainFormInstance.FRMActivo) Then
                    If Comun.MainFormInstance.FRMActivo.PBLienzo.ClientSize.Width > 0 Then
                        If Comun.MainFormInstance.FRMActivo.PBLienzo.ClientSize.Height > 0 Then
                            If BTNIniciar.Text = Comun.Recursos.GetString("General_Iniciar", CIRecursos) Then
                                ' Special algorithms are refused unless they are Lyapunov
                                ' components or IFS; those two can still be rendered here.
                                If Consultas.EsAlgoritmoEspecial(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo) AndAlso
                                   Not Consultas.EsComponenteLyapunov(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo) AndAlso
                                   Not Consultas.EsFamiliaIFS(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo) Then
                                    ConfiguraFormulario(ModoConfiguracionFormularios.DESHABILITADO)
                                    Exit Sub
                                Else
                                    ' Static, so the icon handle is created once and reused
                                    ' instead of on every refresh.
                                    Static IconoVerde As Icon = Icon.FromHandle(My.Resources.ValidadoVerde.GetHicon)
                                    Me.Icon = IconoVerde
                                    Dim RelacionAspectoAnterior As Double = RelacionAspecto
                                    RelacionAspecto = Comun.MainFormInstance.FRMActivo.MBLienzo.Width / Comun.MainFormInstance.FRMActivo.MBLienzo.Height
                                    ' The old parameter object is disposed before being replaced,
                                    ' and the drawing engine is rebuilt from the new one.
                                    If Not IsNothing(_Parametros) Then _Parametros.Dispose()
                                    _Parametros = New ParametrosAlgoritmo(Comun.MainFormInstance.FRMActivo)
                                    _Dibujo = New AlgoritmoDibujo(_Parametros)
                                    IFS_Iteraciones = Comun.MainFormInstance.FRMActivo._Parametros.Iteraciones
                                    ' Canvas pixel count, used to scale IFS iterations. Example:
                                    ' an 800 x 600 canvas gives 480000.
                                    IFS_MegaPxOriginal = Comun.MainFormInstance.FRMActivo.MBLienzo.Width * Comun.MainFormInstance.FRMActivo.MBLienzo.Height
                                    AjustarHSB()
                                    IdentificadorFRM = Comun.MainFormInstance.FRMActivo.IdentificadorFRM
                                    Dim ParametrosRefresco As String = Nothing, ParametrosAuxLienzoBackup As String = Nothing
                                    ' Both sides are serialized the same way, so comparing the
                                    ' strings shows whether the canvas parameters differ from
                                    ' those of the last render held in auxLienzoBackup.
                                    ParametrosRefresco = FRMExportarParametros.DameParametrosJSON(TipoParametros.APLICADOS,
                                                                                                             Comun.MainFormInstance.FRMActivo,
                                                                                                             False,
                                                                                                             Comun.MainFormInstance.FRMActivo.IdentificadorFRM,
                                                                                                             _Parametros.Comentario,
                                                                                                             Nothing)
                                    ParametrosAuxLienzoBackup = FRMExportarParametros.DameParametrosJSON(TipoParametros.APLICADOS,
                                                                                                             auxLienzoBackup,
                                                                                                             False,
                                                                                                             auxLienzoBackup.IdentificadorFRM,
                                                                                                             _Parametros.Comentario,
                                                                                                             Nothing)
                                    ' The preview drops its image when no render exists, or when
                                    ' the render's size, aspect ratio or parameters no longer
                                    ' match the canvas, so it never shows a result made with other
                                    ' settings.
                                    If IsNothing(MBRenderizador) OrElse
                                       MBRenderizador.Size <> TamañoRender OrElse
                                       RelacionAspectoAnterior <> RelacionAspecto OrElse ' Relación de Aspecto ha cambiado
                                       ParametrosRefresco <> ParametrosAuxLienzoBackup Then
                                        MostrandoImagen = False
                                        PBVistaPreviaAltaResolucion.Image = DameVistaPreviaRenderizador(Nothing, MostrandoImagen)
                                    End If
                                    ' Builds a canvas-sized placeholder: white, with a resource
                                    ' image in a centered square of the shorter side. For 800 x
                                    ' 600 the square is 600 wide and starts at x 100.
                                    Dim VentanaWidth As Integer = Comun.MainFormInstance.FRMActivo.MBLienzo.Width, VentanaHeight As Integer = Comun.MainFormInstance.FRMActivo.MBLienzo.Height
                                    Dim Menor As Integer = Min(VentanaHeight, VentanaWidth)
                                    If Not IsNothing(ImagenRefrescoMultihilo) Then ImagenRefrescoMultihilo.Dispose()
                                    ImagenRefrescoMultihilo = New Bitmap(VentanaWidth, VentanaHeight)
                                    Dim Gra As Graphics = Graphics.FromImage(ImagenRefrescoMultihilo)
                                    Gra.Clear(Color.White)
                                    Gra.DrawImage(My.Resources.MandelbrotByN, New RectangleF(New PointF(((VentanaWidth - Menor) / 2), ((VentanaHeight - Menor) / 2)), New SizeF(Menor, Menor)))
                                    Gra.Dispose()
                                    ' Plane bounds are copied into fields so the compute loops
                                    ' read them without going through _Parametros.
                                    FXmin = _Parametros.FXmin : FXmax = _Parametros.FXmax : FYmin = _Parametros.FYmin : FYmax = _Parametros.FYmax
                                    GBImagen.Enabled = True
                                    BTNIniciar.Enabled = True
                                    CHKUsarSubprocesos.Enabled = True
                                End If
                            End If
                            ' IFS renders use no supersampling, threads option or backups, so
                            ' those controls are disabled for them on every ACTUALIZADO pass.
                            auxIFS = Consultas.EsFamiliaIFS(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo)
                            LBLAntialias.Enabled = Not auxIFS
                            CBRejillas.Enabled = Not auxIFS
                            ' If nothing is chosen, the first grid entry is selected, which also
                            ' runs its change handler.
                            If CBRejillas.SelectedIndex = -1 Then CBRejillas.SelectedIndex = 0 : HSBTamaño.Focus()
                            CHKUsarSubprocesos.Enabled = Not auxIFS
                            CHKBackup.Enabled = Not auxIFS
                            LBLUltimoBackup.Enabled = Not auxIFS
                        Else
                            ConfiguraFormulario(ModoConfiguracionFormularios.DESHABILITADO)
                        End If
                    Else
                        ConfiguraFormulario(ModoConfiguracionFormularios.DESHABILITADO)
                    End If
                Else
                    ConfiguraFormulario(ModoConfiguracionFormularios.DESHABILITADO)
                End If
            Case ModoConfiguracionFormularios.PROCESANDO, ModoConfiguracionFormularios.DESHABILITADO
                ' While a render runs the button reads Stop and must stay clickable, so the
                ' controls are locked only when it does not.
                If BTNIniciar.Text <> Comun.Recursos.GetString("General_Detener", CIRecursos) Then
                    Static IconoRojo As Icon = Icon.FromHandle(My.Resources.ValidadoRojo.GetHicon)
                    Me.Icon = IconoRojo
                    BTNIniciar.Enabled = False
                    GBImagen.Enabled = False
                End If
                ' When disabled while idle, the title loses its size and the preview is cleared.
                If Modo = ModoConfiguracionFormularios.DESHABILITADO AndAlso
                    BTNIniciar.Text = Comun.Recursos.GetString("General_Iniciar", CIRecursos) Then
                    Me.Text = Comun.Recursos.GetString("FRMRenderizador_Renderizador", CIRecursos)
                    LBLValorTamaño.Text = ""
                    PBVistaPreviaAltaResolucion.Image = DameVistaPreviaRenderizador(Nothing, True)
                End If
        End Select
        ' With Nothing as sender, the preview handler only tears down the main-window preview when
        ' no window still asks for one.
        CHKPrevisualizarResolucion_CheckStateChanged(Nothing, Nothing)
        ' Save, copy and discard need an image. They are offered only when no worker runs and the
        ' button reads Start.
        If IsNothing(MBRenderizador) Then
            BTNGuardarImagen.Enabled = False
            BTNObtenerLienzo.Enabled = False
            BTNDescartar.Enabled = False
        Else
            If FinBGW AndAlso
                UCase(BTNIniciar.Text) = UCase(Comun.Recursos.GetString("General_Iniciar", CIRecursos)) Then
                BTNGuardarImagen.Enabled = True
                BTNObtenerLienzo.Enabled = True
                BTNDescartar.Enabled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets the slider range for the longer side of the render. The minimum is the canvas's longer
    ''' side, so a render is never smaller than the canvas. The maximum comes from the megapixel
    ''' cap: with MegaPx 256 and ratio 1.5, MaxAncho = sqrt(384000000) ≈ 19596 and MaxAlto = 13064.
    ''' A scrollbar only reaches Maximum − LargeChange + 1, so LargeChange − 1 is added to make
    ''' 19596 reachable, and the current value is clamped into that range.
    ''' </summary>
    Private Sub AjustarHSB()
        If Comun.MainFormInstance.FRMLienzoDisponible(Comun.MainFormInstance.FRMActivo) Then
            HSBTamaño.Minimum = Max(Comun.MainFormInstance.FRMActivo.MBLienzo.Width, Comun.MainFormInstance.FRMActivo.MBLienzo.Height)
            Dim Valor As Integer = HSBTamaño.Value
            Dim MaxAncho As Integer = Sqrt(MegaPx * 1000000 * RelacionAspecto),
                MaxAlto As Integer = MaxAncho / RelacionAspecto
            HSBTamaño.Maximum = Max(MaxAncho, MaxAlto) + HSBTamaño.LargeChange - 1
            HSBTamaño.Value = Clamp(Valor, HSBTamaño.Minimum, HSBTamaño.Maximum - (HSBTamaño.LargeChange - 1))
            HSBTamaño_ValueChanged(Nothing, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Proposes FFE-&lt;Identificador&gt; as the file name, plus the percentage when the run
    ''' stopped short of 100 %, and remembers the chosen folder. A Nothing sender is an internal
    ''' call that continues to BTNIniciar_Click after saving.
    ''' </summary>
    Private Sub BTNGuardarImagen_Click(sender As Object, e As EventArgs) Handles BTNGuardarImagen.Click
        SFDGuardarImagen.CheckPathExists = True
        SFDGuardarImagen.AddExtension = True
        SFDGuardarImagen.FilterIndex = 1
        SFDGuardarImagen.Filter = Comun.Recursos.GetString("General_Filtro02", CIRecursos)
        SFDGuardarImagen.FileName = "FFE-" & Identificador & If(PBProgreso.Value <> 100, " " & LBLPorcentaje.Text, "")
        If SFDGuardarImagen.ShowDialog = DialogResult.OK Then
            GuardarImagen(SFDGuardarImagen.FileName)
            SFDGuardarImagen.InitialDirectory = Path.GetDirectoryName(SFDGuardarImagen.FileName)
            If IsNothing(sender) Then BTNIniciar_Click(Nothing, Nothing)
        End If
    End Sub
    Private Sub GuardarImagen(ByVal Ruta As String)
        ' Gamma is applied only to a render from the single-threaded path, because the worker
        ' path's image already carries it.
        Dim ImagenGuardar As Bitmap = AjustarGamma(MBRenderizador.Clone, If(MultiprocesoUsado, 1, _Parametros.CorreccionGamma))
        Dim ParametrosJSON As String = ""
        ' Only PNG files get the parameters JSON; ToUpper makes the extension test
        ' case-insensitive.
        If (Path.GetExtension(Ruta).ToUpper = ".PNG") Then ParametrosJSON = FRMExportarParametros.DameParametrosJSON(TipoParametros.AUTOMATICO, auxLienzoBackup, True, "", "", "")
        FRMArchivo.GuardaImagenEnArchivo(ImagenGuardar, Ruta, ParametrosJSON)
    End Sub
    ''' <summary>
    ''' Builds the preview-box bitmap: a translucent white backdrop and, unless Limpiar is set, the
    ''' image or a white placeholder fitted to the aspect ratio and centered. MostrandoImagen
    ''' records whether a real image was given. Example: a 200 x 150 box with ratio 2 first gives
    ''' 300 x 150, which is too wide, so it becomes 200 x 100 placed at y 25.
    ''' </summary>
    Private Function DameVistaPreviaRenderizador(Optional ByVal Imagen As Bitmap = Nothing, Optional ByVal Limpiar As Boolean = False, Optional ByVal Porcentaje As Integer = 100) As Bitmap
        MostrandoImagen = Not IsNothing(Imagen)
        Dim BMPVistaPrevia As New Bitmap(PBVistaPreviaAltaResolucion.ClientSize.Width, PBVistaPreviaAltaResolucion.ClientSize.Height)
        Dim GraVistaPrevia As Graphics = Graphics.FromImage(BMPVistaPrevia)
        GraVistaPrevia.Clear(Color.FromArgb(160, 255, 255, 255))
        If Not Limpiar Then
            Dim TamañoImagen As New Size(PBVistaPreviaAltaResolucion.ClientSize.Height * RelacionAspecto, PBVistaPreviaAltaResolucion.ClientSize.Height)
            ' Width and height are kept at 1 or more, because a Bitmap cannot be created with a
            ' zero side.
            If TamañoImagen.Width > PBVistaPreviaAltaResolucion.ClientSize.Width Then : TamañoImagen.Width = Max(PBVistaPreviaAltaResolucion.ClientSize.Width, 1) : TamañoImagen.Height = Max(TamañoImagen.Width / RelacionAspecto, 1) : End If
            If IsNothing(Imagen) Then
                Imagen = New Bitmap(TamañoImagen.Width, TamañoImagen.Height)
                Using GraImagen As Graphics = Graphics.FromImage(Imagen)
                    GraImagen.Clear(Color.White)
                End Using
            End If
            Dim RectanguloImagen As New Rectangle(New Point((BMPVistaPrevia.Width / 2) - (TamañoImagen.Width / 2), (BMPVistaPrevia.Height / 2) - (TamañoImagen.Height / 2)), TamañoImagen)
            Dim Zona As Region = New Region(RectanguloImagen)
            ' The image area is cleared to transparent through the clip, so the form's
            ' transparency pattern shows wherever the render itself is transparent, such as
            ' blanked unfinished columns.
            GraVistaPrevia.SetClip(Zona, CombineMode.Replace)
            GraVistaPrevia.Clear(Color.Transparent)
            GraVistaPrevia.DrawImage(Imagen, RectanguloImagen)
            Zona.Dispose()
        End If
        GraVistaPrevia.Dispose()
        DameVistaPreviaRenderizador = BMPVistaPrevia
    End Function
    ''' <summary>
    ''' One button both starts and stops. A start runs the whole render inside this call. Because
    ''' the loops pump messages, the Stop click arrives as a nested call of this same method: it
    ''' takes the Else branch and sets Deteniendo, which the outer call then sees.
    ''' </summary>
    Private Sub BTNIniciar_Click(sender As Object, e As EventArgs) Handles BTNIniciar.Click
        If UCase(BTNIniciar.Text) = UCase(Comun.Recursos.GetString("General_Iniciar", CIRecursos)) Then
            BTNIniciar.Enabled = False
            ' A fresh start, as opposed to a resume, first asks about the existing image; if that
            ' is cancelled, the button is re-enabled and nothing starts. Without an image, the old
            ' backup state is simply reset.
            If Not Continuar Then
                If Not IsNothing(MBRenderizador) Then
                    Dim Cancelado As Boolean = False
                    BTNDescartar_Click(Nothing, Nothing, Cancelado)
                    If Cancelado Then
                        BTNIniciar.Enabled = True
                        Exit Sub
                    End If
                Else
                    RestauraControlesBackup()
                End If
                ' Clock ticks give each render a distinct identifier, and with it a distinct
                ' backup file name.
                Identificador = DateTime.Now.Ticks.ToString
                MBRenderizador = New Bitmap(TamañoRender.Width, TamañoRender.Height)
                ' The IFS point count is scaled by area. Example: 1000000 iterations on an 800 x
                ' 600 canvas and a 4000 x 3000 render give 12000000 / 480000 = 25 times, so
                ' 25000000 points; the result is floored and capped at Integer.MaxValue times the
                ' thread count.
                IFS_Iteraciones = CDbl(TamañoRender.Width * TamañoRender.Height * IFS_Iteraciones) / IFS_MegaPxOriginal
                IFS_Iteraciones = Math.Floor(IFS_Iteraciones)
                IFS_Iteraciones = Math.Min(CDbl(IFS_Iteraciones), CDbl(Integer.MaxValue) * Comun.NumeroHilos)
                ' The new bitmap starts white, so columns not yet computed read as white.
                Using MBDestino As Graphics = Graphics.FromImage(MBRenderizador)
                    MBDestino.Clear(Color.White)
                End Using
                InicializadorCronometro = 0
                PuntoArranque = 0
            End If
            Me.Cursor = Cursors.WaitCursor
            CHKUsarSubprocesos.Enabled = False
            Deteniendo = False
            BTNIniciar.Text = Comun.Recursos.GetString("General_Detener", CIRecursos)
            GBImagen.Enabled = False
            BTNObtenerLienzo.Enabled = True
            ConfiguraControles()
            ' InterrupcionPausa starts at the width, meaning no unfinished columns; a stop lowers
            ' it to the column being computed.
            Dim AuxContador As Integer = 0, InterrupcionPausa As Integer = MBRenderizador.Width
            ' The backup carrier receives the run's parameters, grid and earlier elapsed time now,
            ' so a backup or export made during the run describes this render.
            auxLienzoBackup._Parametros = _Parametros
            auxLienzoBackup.IdentificadorFRM = IdentificadorFRM
            auxLienzoBackup.Rejilla = Rejilla
            auxLienzoBackup.UtilizarRejilla = TipoEjecucion.UNA_VEZ
            auxLienzoBackup.InicializadorCronometro = InicializadorCronometro
            GC.Collect()
            ' ***************************************************
            ' * GESTIÓN BACKUP Y BOTÓN EXPORTAR LIENZO DE USUARIO
            '****************************************************
            BTNBackup.Enabled = Not auxIFS
            LBLUltimoBackup.Enabled = Not auxIFS
            BTNGuardarImagen.Enabled = Not auxIFS
            ' IFS always uses the worker; otherwise the threads checkbox decides.
            ' MultiprocesoUsado records the path for the later gamma handling.
            If CHKUsarSubprocesos.Checked OrElse auxIFS Then
                MultiprocesoUsado = True
                IniciarCalculoAsincrono()
            Else
                MultiprocesoUsado = False
                LBLUltimoBackup.Enabled = True
                Dim PuntosBackup() As Integer = DamePuntosBackup()
                ' Dividing by width − 1 puts column 0 on FXmin and the last column on FXmax. Rows
                ' start at FYmax, so row 0 is the top. The sub-steps split a pixel into a Rejilla
                ' by Rejilla set of samples starting at its corner: with grid 2 and spacing 0.01,
                ' samples sit at +0 and +0.005 on each axis.
                Dim SaltoX As Double = (FXmax - FXmin) / (MBRenderizador.Width - 1)
                Dim SaltoY As Double = (FYmax - FYmin) / (MBRenderizador.Height - 1)
                Dim SaltoXSub As Double = SaltoX / (Rejilla)
                Dim SaltoYSub As Double = SaltoY / (Rejilla)
                Dim SaltoXSubSpriteG As Double = SaltoXSub
                Dim SaltoYSubSpriteG As Double = SaltoYSub
                ' A resumed run starts at PuntoArranque; earlier columns come from the loaded
                ' bitmap.
                Dim XNumero As Double = FXmin + (SaltoX * PuntoArranque)
                Dim YNumero As Double = FYmax
                Dim SubX As Double = XNumero, SubY As Double = YNumero
                Dim MiColor As Color = Nothing, RFin As Double = 0, VFin As Double = 0, AFin As Double = 0
                Dim PorSubdiv As Integer = (Rejilla) ^ 2
                Dim FormulaRadioEscape As Boolean = False,
                    NombreVariableI As String = Nothing,
                    NombreVariableP As String = Nothing,
                    NombreVariableT As String = Nothing
                _Parametros.DameDatosAlgoritmo(FormulaRadioEscape, NombreVariableI, NombreVariableP, NombreVariableT)
                ' In DIFERENCIACION lighting, the step passed to the algorithms is scaled by the
                ' engine's ReguladorSalto, while sample positions still use the unscaled
                ' sub-steps.
                If _Parametros.ModoIluminacion = TipoIluminacionBase.DIFERENCIACION Then
                    SaltoXSubSpriteG *= _Dibujo.ReguladorSalto
                    SaltoYSubSpriteG *= _Dibujo.ReguladorSalto
                End If
                Cronometro.Restart()
                For XActual As Integer = PuntoArranque To MBRenderizador.Width - 1
                    For YActual = 0 To MBRenderizador.Height - 1
                        ' Each pixel restarts its samples at the pixel's corner and resets its
                        ' channel sums to zero.
                        SubX = XNumero : SubY = YNumero : RFin = 0 : VFin = 0 : AFin = 0
                        For SubX1 As Integer = 0 To CInt(Rejilla) - 1
                            For SubY1 As Integer = 0 To CInt(Rejilla) - 1
                                System.Windows.Forms.Application.DoEvents() ' <- CLAVE : POSIBILITA CANCELAR ASÍNCRONO
                                MiColor = DameColor(SubX, SubY, SaltoXSubSpriteG, SaltoYSubSpriteG, FormulaRadioEscape, NombreVariableI, NombreVariableP, NombreVariableT)
                                ' Samples are averaged in linear light: each channel is raised to
                                ' 2.2, summed, averaged and raised back to 1/2.2. Example with
                                ' grid 2: two white and two black samples give 2/4 = 0.5, and
                                ' 0.5^(1/2.2) × 255 ≈ 186 rather than 128.
                                RFin += (MiColor.R / 255) ^ 2.2
                                VFin += (MiColor.G / 255) ^ 2.2
                                AFin += (MiColor.B / 255) ^ 2.2
                                SubY -= SaltoYSub
                            Next
                            SubX += SaltoXSub : SubY = YNumero
                        Next
                        RFin = (RFin / PorSubdiv) ^ (1 / 2.2) * 255
                        VFin = (VFin / PorSubdiv) ^ (1 / 2.2) * 255
                        AFin = (AFin / PorSubdiv) ^ (1 / 2.2) * 255
                        MBRenderizador.SetPixel(XActual, YActual, Color.FromArgb(RFin, VFin, AFin))
                        ' A stop is checked after each pixel. The column it happened in is
                        ' remembered so it can be blanked after the loop.
                        If Deteniendo Then InterrupcionPausa = XActual : Exit For
                        YNumero -= SaltoY
                    Next YActual
                    If Deteniendo Then Exit For
                    ' Progress is the column divided by width − 1, so the last column reads 100 %.
                    ' The time shown adds earlier sessions to the stopwatch.
                    PBProgreso.Value = Math.Round((XActual * 100) / (MBRenderizador.Width - 1))
                    LBLPorcentaje.Text = FormateaNumero((XActual * 100) / (MBRenderizador.Width - 1), 2, False) & "% " & DameCadenaTiempo(InicializadorCronometro + Cronometro.ElapsedMilliseconds, Nothing)
                    'HACER BACKUP
                    If BackupSolicitado OrElse
                        (CHKBackup.Checked AndAlso
                         Array.IndexOf(PuntosBackup, XActual) >= 0) Then
                        HacerBackup(XActual, MBRenderizador.Clone)
                    End If
                    ' The preview box, and the main-window preview if enabled, are refreshed every
                    ' 10 finished columns.
                    AuxContador += 1
                    If AuxContador = 10 Then
                        AuxContador = 0
                        PBVistaPreviaAltaResolucion.Image = DameVistaPreviaRenderizador(AjustarGamma(MBRenderizador.Clone, _Parametros.CorreccionGamma))
                        If Comun.MainFormInstance.WindowState <> FormWindowState.Minimized AndAlso
                            CHKPrevisualizarResolucion.Checked Then CHKPrevisualizarResolucion_CheckStateChanged(CHKPrevisualizarResolucion, Nothing)
                    End If
                    ' X from the column number, as a resumed run starts, so no roundings add up.
                    XNumero = FXmin + SaltoX * (XActual + 1)
                    YNumero = FYmax
                Next XActual
                Cronometro.Stop()
                ' Columns from the stop column to the right edge are cleared to fully transparent,
                ' so a stopped render never shows half-computed columns. After a full run
                ' InterrupcionPausa equals the width and the rectangle is empty.
                Dim rect As New Rectangle(New Point(InterrupcionPausa, 0), New Size(MBRenderizador.Width - InterrupcionPausa, MBRenderizador.Height))
                Dim Path As New Drawing2D.GraphicsPath()
                Path.AddRectangle(rect)
                Dim Zona As Region = New Region(Path)
                Using MBDestino As Graphics = Graphics.FromImage(MBRenderizador)
                    MBDestino.SetClip(Zona, CombineMode.Replace)
                    MBDestino.Clear(Color.FromArgb(0, 255, 255, 255))
                End Using
                PBVistaPreviaAltaResolucion.Image = DameVistaPreviaRenderizador(AjustarGamma(MBRenderizador.Clone, _Parametros.CorreccionGamma))
                PBVistaPreviaAltaResolucion.Refresh()
                If Comun.MainFormInstance.WindowState <> FormWindowState.Minimized AndAlso
                     CHKPrevisualizarResolucion.Checked Then CHKPrevisualizarResolucion_CheckStateChanged(CHKPrevisualizarResolucion, Nothing)
            End If
            ' The resume state is used up here, so the next start is a fresh render unless
            ' ReanudaHibernacion sets it again.
            ConfiguraControles()
            PuntoArranque = 0
            Continuar = False
            ' After a stop the user chooses to keep the partial image, save it, or discard it
            ' (Abort). Discard passes BTNIniciar as sender so the discard confirmation is skipped.
            If Deteniendo Then
                Select Case New DLGMensajes(TipoDialogo.SI_NO_DESCARTAR, Comun.Recursos.GetString("General_ProcesoMensaje01A", CIRecursos) & vbCrLf & Comun.Recursos.GetString("General_ProcesoMensaje01B", CIRecursos), DameImagenMSG(AjustarGamma(MBRenderizador.Clone, If(MultiprocesoUsado, 1, _Parametros.CorreccionGamma)), New Size(54, 54), Color.Transparent), "", 0, False).DialogResult
                    Case DialogResult.No, DialogResult.Cancel
                    Case DialogResult.Yes : BTNGuardarImagen_Click(sender, Nothing)
                    Case DialogResult.Abort : BTNDescartar_Click(BTNIniciar, Nothing)
                End Select
            Else
                ' On completion, maximized windows that would hide the main-window preview are
                ' minimized, and this form is brought forward before the save prompt.
                If Not IsNothing(MBRenderizador) Then
                    If Comun.MainFormInstance.FRMActivo.WindowState = FormWindowState.Maximized Then
                        Comun.MainFormInstance.FRMActivo.WindowState = FormWindowState.Minimized
                    End If
                    If FRMFractalesLineales.Visible AndAlso FRMFractalesLineales.WindowState = FormWindowState.Maximized Then FRMFractalesLineales.WindowState = FormWindowState.Minimized
                    If FRMAutomataCelular.Visible AndAlso FRMAutomataCelular.WindowState = FormWindowState.Maximized Then FRMAutomataCelular.WindowState = FormWindowState.Minimized
                    If FRMLaberintos.Visible AndAlso FRMLaberintos.WindowState = FormWindowState.Maximized Then FRMLaberintos.WindowState = FormWindowState.Minimized
                    If Not Visible Then
                        Visible = True
                    Else
                        If WindowState = FormWindowState.Minimized Then WindowState = FormWindowState.Normal Else BringToFront()
                    End If
                    If Comun.MainFormInstance.WindowState = FormWindowState.Minimized Then
                        Comun.MainFormInstance.WindowState = Comun.MainFormInstance.AnteriorEstadoVentana
                    End If
                    ' With auto-save on, the PNG goes to the user image folder as
                    ' FFE-<Identificador>.png, and OK opens the image browser; otherwise OK opens
                    ' the save dialog.
                    If CHKGuardar.Checked Then
                        Dim NombreImagen As String = "FFE-" & Identificador & ".png"
                        GuardarImagen(Rutas.CarpetaImagenesUsuario & "\" & NombreImagen)
                        Select Case MsgBox(Comun.Recursos.GetString("FRMRenderizador_Mensaje05", CIRecursos), vbInformation + vbOKCancel, Text & " - " & Comun.Recursos.GetString("General_Atencion", CIRecursos))
                            Case Microsoft.VisualBasic.MsgBoxResult.Cancel
                            Case MsgBoxResult.Ok : FRMArchivo.BTNAbrirImagenes_Click(Nothing, Nothing)

                        End Select
                    Else
                        Select Case MsgBox(Comun.Recursos.GetString("General_ProcesoMensaje02", CIRecursos), vbInformation + vbOKCancel, Text & " - " & Comun.Recursos.GetString("General_Atencion", CIRecursos))
                            Case MsgBoxResult.Ok : BTNGuardarImagen_Click(sender, Nothing)
                            Case Microsoft.VisualBasic.MsgBoxResult.Cancel
                        End Select
                    End If
                    GBImagen.Enabled = True
                    BTNIniciar.Text = Comun.Recursos.GetString("General_Iniciar", CIRecursos)
                    BTNIniciar.Enabled = True
                End If
                ConfiguraFormulario(ModoConfiguracionFormularios.ACTUALIZADO)
                BTNBackup.Enabled = False
            End If
            ' A backup made during the run turns the backup button into a resume button.
            If BackupRealizado Then
                BTNBackup.Text = Comun.Recursos.GetString("FRMRenderizador_ReanudarBackup", CIRecursos)
                BTNBackup.Enabled = True
            Else
                BTNBackup.Enabled = False
            End If
            ' The hibernation list is rescanned because the run may have written or removed backup
            ' files.
            FRMArchivo.BuscarArchivosHibernacion()
            Me.Cursor = Cursors.Default
        Else
            ' The text warns differently depending on whether a backup exists.
            If MsgBox((If(BackupRealizado, LBLUltimoBackup.Text, Comun.Recursos.GetString("FRMRenderizador_Mensaje01_Backup", CIRecursos)) & "." & vbCrLf & vbCrLf & Comun.Recursos.GetString("FRMRenderizador_Mensaje01_Proceso", CIRecursos)), MsgBoxStyle.YesNo + If(BackupRealizado, MsgBoxStyle.Question, MsgBoxStyle.Exclamation), Text & " - " & Comun.Recursos.GetString("General_Atencion", CIRecursos)) = MsgBoxResult.Yes Then
                ' Cancels the worker threads' token, then raises the flag the loops check. On the
                ' worker path a waiting message is shown, which cancelled threads update with
                ' their count. The button returns to Start but stays disabled until the outer call
                ' re-enables it. With automatic backups on, a backup is requested for the stop
                ' point.
                InterrumpeSubprocesos()
                Deteniendo = True
                If CHKUsarSubprocesos.Checked Then Mensaje03 = New DLGMensajes(TipoDialogo.ACTIVIDAD, Comun.Recursos.GetString("FRMRenderizador_Mensaje03_Esperando", CIRecursos), My.Resources.FFExplorer.ToBitmap, Text, 0, False)
                BTNIniciar.Enabled = False
                CHKUsarSubprocesos.Enabled = Not auxIFS
                BTNIniciar.Text = Comun.Recursos.GetString("General_Iniciar", CIRecursos)
                If CHKBackup.Checked Then BackupSolicitado = True
            Else : BTNIniciar.Enabled = True
            End If
        End If
        ' If the active canvas disappears during the run, the form is left disabled.
        If Not Comun.MainFormInstance.FRMLienzoDisponible(Comun.MainFormInstance.FRMActivo) Then ConfiguraFormulario(ModoConfiguracionFormularios.DESHABILITADO)
    End Sub
    ''' <summary>
    ''' Automatic backup points for the worker path, as whole percentages compared with the progress
    ''' bar. The step is 100 divided by the megapixels (at least 1 Mpx) and is never below 5 %.
    ''' Example: 12 Mpx gives 8.33 %; PorActual is an Integer, so each sum is rounded: 8, 16, …, 96,
    ''' twelve points. Under 1 Mpx the step is 100 and the list is empty.
    ''' </summary>
    Private Function DamePuntosBackupMultihilo() As Integer()
        Dim PorcentajesBackup As Double = 100 / Max(TamañoRender.Width * TamañoRender.Height / 1000000, 1) ' Megapíxels = Número de Backups
        PorcentajesBackup = Max(PorcentajesBackup, 5) ' *** Mín cada 5% ***
        Dim ArrBackups(-1) As Integer
        Dim PorActual As Integer = 0
        If PorcentajesBackup > 0 Then
            Do While PorActual + PorcentajesBackup < 100
                PorActual += PorcentajesBackup
                ReDim Preserve ArrBackups(ArrBackups.Length)
                ArrBackups(ArrBackups.Length - 1) = PorActual
            Loop
        End If
        Return ArrBackups
    End Function
    ''' <summary>
    ''' Same spacing for the single-threaded path, but as column numbers. Example: 4000 x 3000 is 12
    ''' Mpx; a step of 8.33 % of 4000 is 333 columns, giving 333, 666, …, 3996. Renders of 1 Mpx or
    ''' less get a step of the full width and no points.
    ''' </summary>
    Private Function DamePuntosBackup() As Integer()
        Dim PorcentajesBackup As Double = 100 / Max(TamañoRender.Width * TamañoRender.Height / 1000000, 1)
        Dim PixelesSalto As Integer = TamañoRender.Width * PorcentajesBackup / 100
        Dim ArrBackups(-1) As Integer
        Dim PorActual As Integer = 0
        If PixelesSalto > 0 Then
            Do While PorActual + PixelesSalto < TamañoRender.Width
                PorActual += PixelesSalto
                ReDim Preserve ArrBackups(ArrBackups.Length)
                ArrBackups(ArrBackups.Length - 1) = PorActual
            Loop
        End If
        Return ArrBackups
    End Function
    ''' <summary>
    ''' Work for one thread, with the rows of each column spread over Parallel.For. Thread Hilo
    ''' takes column PuntoArranque + Hilo, then every NumeroHilos-th column after it, so with 4
    ''' threads thread 1 gets 1, 5, 9, …. Each row computes its Y from its index rather than by
    ''' stepping, because rows run in any order; the shared XNumero changes only after Parallel.For
    ''' returns.
    ''' </summary>
    Private Sub CalcularImagenRapida_parallel(ByVal Imagen As FastImage, Hilo As Integer, NumeroHilos As Integer)
        Dim SaltoX As Double = (FXmax - FXmin) / (Imagen.Width - 1)
        Dim SaltoY As Double = (FYmax - FYmin) / (Imagen.Height - 1)
        Dim SaltoXSub As Double = SaltoX / (Rejilla)
        Dim SaltoYSub As Double = SaltoY / (Rejilla)
        Dim SaltoXSubSprite, SaltoYSubSprite As Double
        SaltoXSubSprite = SaltoXSub : SaltoYSubSprite = SaltoYSub
        Dim XNumero As Double = FXmin + ((PuntoArranque + Hilo) * SaltoX)
        Dim YNumero As Double = FYmax
        Dim PorSubdiv As Integer = (Rejilla) ^ 2
        Dim SubDibujo As New AlgoritmoDibujo(_Parametros)
        Dim FormulaRadioEscape As Boolean = False,
            NombreVariableI As String = Nothing,
            NombreVariableP As String = Nothing,
            NombreVariableT As String = Nothing
        _Parametros.DameDatosAlgoritmo(FormulaRadioEscape, NombreVariableI, NombreVariableP, NombreVariableT)
        If _Parametros.ModoIluminacion = TipoIluminacionBase.DIFERENCIACION Then
            SaltoXSubSprite *= SubDibujo.ReguladorSalto
            SaltoYSubSprite *= SubDibujo.ReguladorSalto
        End If
        For XActual As Integer = (PuntoArranque + Hilo) To Imagen.Width - 1 Step NumeroHilos
            System.Threading.Tasks.Parallel.For(0, Imagen.Height, Sub(YActual As Integer)
                                                                      Dim SubX As Double = XNumero, SubY As Double = YNumero - SaltoY * YActual
                                                                      Dim R As Double = 0, V As Double = 0, A As Double = 0
                                                                      Dim MiColor As Color = Nothing
                                                                      For SubX1 As Integer = 0 To CInt(Rejilla) - 1
                                                                          For SubY1 As Integer = 0 To CInt(Rejilla) - 1
                                                                              MiColor = DameColor(SubX, SubY, SaltoXSubSprite, SaltoYSubSprite, FormulaRadioEscape, NombreVariableI, NombreVariableP, NombreVariableT)
                                                                              R += (MiColor.R / 255) ^ 2.2
                                                                              V += (MiColor.G / 255) ^ 2.2
                                                                              A += (MiColor.B / 255) ^ 2.2
                                                                              SubY -= SaltoYSub
                                                                          Next
                                                                          SubX += SaltoXSub : SubY = YNumero - SaltoY * YActual
                                                                      Next
                                                                      R = (R / PorSubdiv) ^ (1 / 2.2) * 255
                                                                      V = (V / PorSubdiv) ^ (1 / 2.2) * 255
                                                                      A = (A / PorSubdiv) ^ (1 / 2.2) * 255
                                                                      Imagen.SetPixel(XActual, YActual, Color.FromArgb(R, V, A))
                                                                  End Sub)
            ' The slot is written before the stop check, so it names the last column this thread
            ' completed.
            ProgresoSubprocesos(Hilo) = XActual
            If Deteniendo Then Exit For
            ' X jumps NumeroHilos columns and is rebuilt from the column number rather than added
            ' to.
            XNumero = FXmin + SaltoX * (XActual + NumeroHilos)
            YNumero = FYmax
            ProgresoImagenRapida += 1
        Next
    End Sub
    ''' <summary>
    ''' Uses the same interleaved column split as CalcularImagenRapida_parallel, but each thread
    ''' walks the rows of its column in order, stepping Y down by SaltoY.
    ''' </summary>
    Private Sub CalcularImagenRapida(ByVal Imagen As FastImage, Hilo As Integer, NumeroHilos As Integer)
        Dim SaltoX As Double = (FXmax - FXmin) / (Imagen.Width - 1)
        Dim SaltoY As Double = (FYmax - FYmin) / (Imagen.Height - 1)
        Dim SaltoXSub As Double = SaltoX / (Rejilla)
        Dim SaltoYSub As Double = SaltoY / (Rejilla)
        Dim SaltoXSubSprite, SaltoYSubSprite As Double
        SaltoXSubSprite = SaltoXSub : SaltoYSubSprite = SaltoYSub
        Dim XNumero As Double = FXmin + ((PuntoArranque + Hilo) * SaltoX)
        Dim YNumero As Double = FYmax
        Dim SubX As Double = XNumero, SubY As Double = YNumero
        Dim MiColor As Color = Nothing, RFin As Double = 0, VFin As Double = 0, AFin As Double = 0
        Dim PorSubdiv As Integer = (Rejilla) ^ 2
        Dim SubDibujo As New AlgoritmoDibujo(_Parametros)
        Dim FormulaRadioEscape As Boolean = False,
            NombreVariableI As String = Nothing,
            NombreVariableP As String = Nothing,
            NombreVariableT As String = Nothing
        _Parametros.DameDatosAlgoritmo(FormulaRadioEscape, NombreVariableI, NombreVariableP, NombreVariableT)
        If _Parametros.ModoIluminacion = TipoIluminacionBase.DIFERENCIACION Then
            SaltoXSubSprite *= SubDibujo.ReguladorSalto
            SaltoYSubSprite *= SubDibujo.ReguladorSalto
        End If
        For XActual As Integer = (PuntoArranque + Hilo) To Imagen.Width - 1 Step NumeroHilos
            For YActual = 0 To Imagen.Height - 1
                SubX = XNumero : SubY = YNumero : RFin = 0 : VFin = 0 : AFin = 0
                For SubX1 As Integer = 0 To CInt(Rejilla) - 1
                    For SubY1 As Integer = 0 To CInt(Rejilla) - 1
                        MiColor = DameColor(SubX, SubY, SaltoXSubSprite, SaltoYSubSprite, FormulaRadioEscape, NombreVariableI, NombreVariableP, NombreVariableT)
                        RFin += (MiColor.R / 255) ^ 2.2
                        VFin += (MiColor.G / 255) ^ 2.2
                        AFin += (MiColor.B / 255) ^ 2.2
                        SubY -= SaltoYSub
                    Next
                    SubX += SaltoXSub : SubY = YNumero
                Next
                RFin = (RFin / PorSubdiv) ^ (1 / 2.2) * 255
                VFin = (VFin / PorSubdiv) ^ (1 / 2.2) * 255
                AFin = (AFin / PorSubdiv) ^ (1 / 2.2) * 255
                Imagen.SetPixel(XActual, YActual, Color.FromArgb(RFin, VFin, AFin))
                YNumero -= SaltoY
            Next
            ProgresoSubprocesos(Hilo) = XActual
            If Deteniendo Then Exit For
            XNumero = FXmin + SaltoX * (XActual + NumeroHilos)
            YNumero = FYmax
            ProgresoImagenRapida += 1
        Next
    End Sub
    ''' <summary>
    ''' Maps the algorithm to the engine method that colors one sample. Each family's three enum
    ''' members share a method. The Lyapunov and Mandelbox cases also pass the algorithm to pick the
    ''' variant. Formula algorithms choose the escape-radius (_E) or the _T method from
    ''' FormulaRadioEscape. An algorithm not listed leaves the default Color, whose channels are 0
    ''' and count as black.
    ''' </summary>
    Private Function DameColor(SubX As Double, SubY As Double, SubSaltoXF As Double, SubSaltoYF As Double, FormulaRadioEscape As Boolean, NombreVariableI As String, NombreVariableP As String, NombreVariableT As String) As Color
        Dim MiColor As Color
        Select Case _Parametros.Algoritmo
            Case AlgoritmoFractal.MANDELBROT, AlgoritmoFractal.MANDELBROTI, AlgoritmoFractal.MANDELBROTM : MiColor = _Dibujo.MANDELBROT(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.JULIA, AlgoritmoFractal.JULIAI, AlgoritmoFractal.JULIAM : MiColor = _Dibujo.JULIA(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.PHOENIXM, AlgoritmoFractal.PHOENIXMI, AlgoritmoFractal.PHOENIXMM : MiColor = _Dibujo.PHOENIXM(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.PHOENIXJ, AlgoritmoFractal.PHOENIXJI, AlgoritmoFractal.PHOENIXJM : MiColor = _Dibujo.PHOENIXJ(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.BURNINGSHIPM, AlgoritmoFractal.BURNINGSHIPMI, AlgoritmoFractal.BURNINGSHIPMM : MiColor = _Dibujo.BURNINGSHIPM(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.BURNINGSHIPJ, AlgoritmoFractal.BURNINGSHIPJI, AlgoritmoFractal.BURNINGSHIPJM : MiColor = _Dibujo.BURNINGSHIPJ(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.SPIDERM, AlgoritmoFractal.SPIDERMI, AlgoritmoFractal.SPIDERMM : MiColor = _Dibujo.SPIDERM(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.SPIDERJ, AlgoritmoFractal.SPIDERJI, AlgoritmoFractal.SPIDERJM : MiColor = _Dibujo.SPIDERJ(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.MANOWARM, AlgoritmoFractal.MANOWARMI, AlgoritmoFractal.MANOWARMM : MiColor = _Dibujo.MANOWARM(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.MANOWARJ, AlgoritmoFractal.MANOWARJI, AlgoritmoFractal.MANOWARJM : MiColor = _Dibujo.MANOWARJ(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.LAMBDAM, AlgoritmoFractal.LAMBDAMI, AlgoritmoFractal.LAMBDAMM : MiColor = _Dibujo.LAMBDAM(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.LAMBDAJ, AlgoritmoFractal.LAMBDAJI, AlgoritmoFractal.LAMBDAJM : MiColor = _Dibujo.LAMBDAJ(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.MAGNET1M, AlgoritmoFractal.MAGNET1MI, AlgoritmoFractal.MAGNET1MM : MiColor = _Dibujo.MAGNET1M(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.MAGNET1J, AlgoritmoFractal.MAGNET1JI, AlgoritmoFractal.MAGNET1JM : MiColor = _Dibujo.MAGNET1J(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.MAGNET2M, AlgoritmoFractal.MAGNET2MI, AlgoritmoFractal.MAGNET2MM : MiColor = _Dibujo.MAGNET2M(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.MAGNET2J, AlgoritmoFractal.MAGNET2JI, AlgoritmoFractal.MAGNET2JM : MiColor = _Dibujo.MAGNET2J(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.NEWTON, AlgoritmoFractal.NEWTONI, AlgoritmoFractal.NEWTONM : MiColor = _Dibujo.NEWTON(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.HALLEY, AlgoritmoFractal.HALLEYI, AlgoritmoFractal.HALLEYM : MiColor = _Dibujo.HALLEY(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.SECANTE, AlgoritmoFractal.SECANTEI, AlgoritmoFractal.SECANTEM : MiColor = _Dibujo.SECANTE(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.HOUSEHOLDER, AlgoritmoFractal.HOUSEHOLDERI, AlgoritmoFractal.HOUSEHOLDERM : MiColor = _Dibujo.HOUSEHOLDER(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.SCHRODER, AlgoritmoFractal.SCHRODERI, AlgoritmoFractal.SCHRODERM : MiColor = _Dibujo.SCHRODER(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.STEFFENSEN, AlgoritmoFractal.STEFFENSENI, AlgoritmoFractal.STEFFENSENM : MiColor = _Dibujo.STEFFENSEN(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.LAGUERRE, AlgoritmoFractal.LAGUERREI, AlgoritmoFractal.LAGUERREM : MiColor = _Dibujo.LAGUERRE(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.MULLER, AlgoritmoFractal.MULLERI, AlgoritmoFractal.MULLERM : MiColor = _Dibujo.MULLER(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.PARHALLEY, AlgoritmoFractal.PARHALLEYI, AlgoritmoFractal.PARHALLEYM : MiColor = _Dibujo.PARHALLEY(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.WHITTAKER, AlgoritmoFractal.WHITTAKERI, AlgoritmoFractal.WHITTAKERM : MiColor = _Dibujo.WHITTAKER(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.CHEBYSHEV, AlgoritmoFractal.CHEBYSHEVI, AlgoritmoFractal.CHEBYSHEVM : MiColor = _Dibujo.CHEBYSHEV(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.NOVAMN, AlgoritmoFractal.NOVAMNI, AlgoritmoFractal.NOVAMNM : MiColor = _Dibujo.NOVAMN(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.NOVAJN, AlgoritmoFractal.NOVAJNI, AlgoritmoFractal.NOVAJNM : MiColor = _Dibujo.NOVAJN(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.NOVAMH, AlgoritmoFractal.NOVAMHI, AlgoritmoFractal.NOVAMHM : MiColor = _Dibujo.NOVAMH(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.NOVAJH, AlgoritmoFractal.NOVAJHI, AlgoritmoFractal.NOVAJHM : MiColor = _Dibujo.NOVAJH(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.NOVAMHO, AlgoritmoFractal.NOVAMHOI, AlgoritmoFractal.NOVAMHOM : MiColor = _Dibujo.NOVAMHO(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.NOVAJHO, AlgoritmoFractal.NOVAJHOI, AlgoritmoFractal.NOVAJHOM : MiColor = _Dibujo.NOVAJHO(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.NOVAMSC, AlgoritmoFractal.NOVAMSCI, AlgoritmoFractal.NOVAMSCM : MiColor = _Dibujo.NOVAMSC(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.NOVAJSC, AlgoritmoFractal.NOVAJSCI, AlgoritmoFractal.NOVAJSCM : MiColor = _Dibujo.NOVAJSC(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.NOVAMW, AlgoritmoFractal.NOVAMWI, AlgoritmoFractal.NOVAMWM : MiColor = _Dibujo.NOVAMW(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.NOVAJW, AlgoritmoFractal.NOVAJWI, AlgoritmoFractal.NOVAJWM : MiColor = _Dibujo.NOVAJW(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.NOVAMC, AlgoritmoFractal.NOVAMCI, AlgoritmoFractal.NOVAMCM : MiColor = _Dibujo.NOVAMC(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.NOVAJC, AlgoritmoFractal.NOVAJCI, AlgoritmoFractal.NOVAJCM : MiColor = _Dibujo.NOVAJC(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.FATOU, AlgoritmoFractal.FATOUI, AlgoritmoFractal.FATOUM : MiColor = _Dibujo.FATOU(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.COLLATZ, AlgoritmoFractal.COLLATZI, AlgoritmoFractal.COLLATZM : MiColor = _Dibujo.COLLATZ(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.BIFLYAPUNOVL, AlgoritmoFractal.BIFLYAPUNOVM : MiColor = _Dibujo.BIFLYAPUNOV(New Numerics.Complex(SubX, SubY), _Parametros.Algoritmo, SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.MANDELBOX2DORIGINAL, AlgoritmoFractal.MANDELBOX2DORIGINALXRAY : MiColor = _Dibujo.MANDELBOX2DOriginal(New Numerics.Complex(SubX, SubY), _Parametros.Algoritmo, SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.MANDELBOX2DROUNDED, AlgoritmoFractal.MANDELBOX2DSQUARED,
                 AlgoritmoFractal.MANDELBOX2DROUNDEDXRAY, AlgoritmoFractal.MANDELBOX2DSQUAREDXRAY : MiColor = _Dibujo.MANDELBOX2D(New Numerics.Complex(SubX, SubY), _Parametros.Algoritmo, SubSaltoXF, SubSaltoYF)
            Case AlgoritmoFractal.FORMULAM, AlgoritmoFractal.FORMULAMI, AlgoritmoFractal.FORMULAMM
                If FormulaRadioEscape Then
                    MiColor = _Dibujo.FORMULAM_E(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF, NombreVariableI, NombreVariableP)
                Else
                    MiColor = _Dibujo.FORMULAM_T(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF, NombreVariableI, NombreVariableP, NombreVariableT)
                End If
            Case AlgoritmoFractal.FORMULAJ, AlgoritmoFractal.FORMULAJI, AlgoritmoFractal.FORMULAJM
                If FormulaRadioEscape Then
                    MiColor = _Dibujo.FORMULAJ_E(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF, NombreVariableI, NombreVariableP)
                Else
                    MiColor = _Dibujo.FORMULAJ_T(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF, NombreVariableI, NombreVariableP, NombreVariableT)
                End If
        End Select
        Return MiColor
    End Function
    ''' <summary>
    ''' Stores the image, the column reached and the stopwatch on the carrier canvas and exports it
    ''' as a render backup. The label shows column × 100 / (width − 1). The request flag is cleared
    ''' and a backup is marked as existing.
    ''' </summary>
    Private Sub HacerBackup(PosicionInterrupcion As Integer, ByVal Imagen As Bitmap)
        auxLienzoBackup.IdentificadorFRM = Identificador
        auxLienzoBackup.MBCalculo = Imagen
        auxLienzoBackup.Interrupcion = PosicionInterrupcion
        auxLienzoBackup.Cronometro = Cronometro
        FRMExportarParametros.ExportarParametros(auxLienzoBackup, TipoExportacion.BACKUP_RENDER, "", "")
        LBLUltimoBackup.Text = Comun.Recursos.GetString("FRMRenderizador_UltimoBackup", CIRecursos) & ": " & FormateaNumero((PosicionInterrupcion * 100) / (MBRenderizador.Width - 1), 2, False) & "%"
        BackupSolicitado = False
        BackupRealizado = True
        BTNBackup.Enabled = True
    End Sub
    ''' <summary>
    ''' Without an identifier, deletes the current render's .F2ZH file from the hibernation folder;
    ''' a given identifier deletes nothing here. When idle, and the identifier is empty or the
    ''' current one, the backup controls are reset.
    ''' </summary>
    Friend Sub BorrarBackup(Optional ByVal IdHibernacion As String = Nothing)
        If String.IsNullOrEmpty(IdHibernacion) Then
            Dim FicheroF2ZH As New FileInfo(Rutas.CarpetaHibernacionesFF & "\" & Identificador & ".F2ZH")
            If FicheroF2ZH.Exists Then FicheroF2ZH.Delete()
        End If
        If UCase(BTNIniciar.Text) = UCase(Comun.Recursos.GetString("General_Iniciar", CIRecursos)) Then
            If String.IsNullOrEmpty(IdHibernacion) OrElse
               IdHibernacion = Identificador Then
                RestauraControlesBackup()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Forgets the current backup: the next fresh start draws a new identifier, and the backup
    ''' button returns to its make-backup text, disabled.
    ''' </summary>
    Private Sub RestauraControlesBackup()
        Identificador = Nothing
        LBLUltimoBackup.Text = Comun.Recursos.GetString("FRMRenderizador_UltimoBackup", CIRecursos) & ": ..."
        BTNBackup.Text = Comun.Recursos.GetString("FRMRenderizador_HacerBackup", CIRecursos)
        BTNBackup.Enabled = False
        BackupRealizado = False
    End Sub
    ''' <summary>
    ''' Shows the render in the main window's background. A call with this checkbox as sender while
    ''' it is checked passes it to the same handler of each preview form listed, then draws the
    ''' render if there is one and exits. A call from another form's checkbox while this one is
    ''' checked unchecks it. Otherwise, if no preview box anywhere is checked and the close button
    ''' shows, the button is hidden and the plain background restored; in any other case nothing
    ''' changes.
    ''' </summary>
    Friend Sub CHKPrevisualizarResolucion_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKPrevisualizarResolucion.CheckStateChanged
        Dim SenderAux As CheckBox = Nothing
        If Not IsNothing(sender) Then SenderAux = CType(sender, CheckBox)
        If CHKPrevisualizarResolucion.Checked AndAlso Not IsNothing(SenderAux) AndAlso SenderAux.Name = CHKPrevisualizarResolucion.Name Then ' ACTIVAR
            ' Iniciar renderizado vista previa
            FRMAgregado.CHKPrevisualizarAgregado_CheckStateChanged(CHKPrevisualizarResolucion, Nothing)
            FRMCaleidoscopio.CHKPrevisualizarCaleidoscopio_CheckStateChanged(CHKPrevisualizarResolucion, Nothing)
            FRMSierpinski.CHKPrevisualizarSierpinski_CheckStateChanged(CHKPrevisualizarResolucion, Nothing)
            FRMPitagoras.CHKPrevisualizarPitagoras_CheckStateChanged(CHKPrevisualizarResolucion, Nothing)
            FRMCopos.CHKPrevisualizarCopos_CheckStateChanged(CHKPrevisualizarResolucion, Nothing)
            FRMRuido.CHKPrevisualizarRuido_CheckStateChanged(CHKPrevisualizarResolucion, Nothing)
            FRMDiagrama.CHKPrevisualizarDiagrama_CheckStateChanged(CHKPrevisualizarResolucion, Nothing)
            FRMMapaJulias.CHKPrevisualizarMapa_CheckStateChanged(CHKPrevisualizarResolucion, Nothing)
            FRMRiemann.CHKPrevisualizarEsfera_CheckStateChanged(CHKPrevisualizarResolucion, Nothing)
            FRMDescriptorLagrangiano.CHKPrevisualizarDLD_CheckStateChanged(CHKPrevisualizarResolucion, Nothing)
            If Not IsNothing(MBRenderizador) Then
                If Comun.MainFormInstance.WindowState <> FormWindowState.Minimized Then
                    ' The image is sized to the main client area below its menu strip; gamma is
                    ' applied only to a single-threaded render.
                    Comun.MainFormInstance.Espacio.BackgroundImage = DameVistaPrevia(AjustarGamma(MBRenderizador.Clone, If(MultiprocesoUsado, 1, _Parametros.CorreccionGamma)), New Size(Comun.MainFormInstance.ClientSize.Width, Comun.MainFormInstance.ClientSize.Height - Comun.MainFormInstance.MSPrincipal.Height))
                    ' The close button shows only when no maximized window covers the background.
                    Comun.MainFormInstance.BTNCerrarVistaPrevia.Visible = (Comun.MainFormInstance.FRMActivo.WindowState <> FormWindowState.Maximized AndAlso
                                                                      Not (FRMFractalesLineales.Visible AndAlso FRMFractalesLineales.WindowState = FormWindowState.Maximized) AndAlso
                                                                      Not (FRMAutomataCelular.Visible AndAlso FRMAutomataCelular.WindowState = FormWindowState.Maximized) AndAlso
                                                                      Not (FRMLaberintos.Visible AndAlso FRMLaberintos.WindowState = FormWindowState.Maximized))
                End If
                Exit Sub
            End If
        ElseIf CHKPrevisualizarResolucion.Checked AndAlso Not IsNothing(sender) AndAlso SenderAux.Name <> CHKPrevisualizarResolucion.Name Then
            CHKPrevisualizarResolucion.Checked = False
        ElseIf Not FRMAgregado.CHKPrevisualizarAgregado.Checked And Not FRMCaleidoscopio.CHKPrevisualizarCaleidoscopio.Checked And Not CHKPrevisualizarResolucion.Checked And
               Not FRMSierpinski.CHKPrevisualizarSierpinski.Checked And Not FRMPitagoras.CHKPrevisualizarPitagoras.Checked And Not FRMCopos.CHKPrevisualizarCopos.Checked And
               Not FRMRuido.CHKPrevisualizarRuido.Checked And Not FRMDiagrama.CHKPrevisualizarDiagrama.Checked And Not FRMMapaJulias.CHKPrevisualizarMapa.Checked And
               Not FRMRiemann.CHKPrevisualizarEsfera.Checked And Not FRMDescriptorLagrangiano.CHKPrevisualizarDLD.Checked And
               Comun.MainFormInstance.BTNCerrarVistaPrevia.Visible Then ' DESACTIVAR
            Comun.MainFormInstance.BTNCerrarVistaPrevia.Visible = False
        Else
            Exit Sub
        End If
        Comun.MainFormInstance.Espacio.BackgroundImage = ImagenFondo
    End Sub
    ''' <summary>
    ''' Enter starts the render if the button allows it, and focus returns to the combo box.
    ''' </summary>
    Private Sub CBRejillas_KeyDown(sender As Object, e As KeyEventArgs) Handles CBRejillas.KeyDown
        If e.KeyCode = Keys.Enter And BTNIniciar.Enabled Then BTNIniciar_Click(sender, e)
        CBRejillas.Focus()
    End Sub
    ''' <summary>
    ''' A user close only hides the form, so the render and its backup state survive; the menu entry
    ''' is unchecked and the main-window preview is released.
    ''' </summary>
    Private Sub FRMRenderizador_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            Comun.MainFormInstance.SubmenuVerRenderizador.Checked = False
            Me.Hide() : e.Cancel = True
            CHKPrevisualizarResolucion_CheckStateChanged(Nothing, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Grid entries 0 to 3 select x1 to x4 and lower the megapixel cap to 256, 128, 85 and 64.
    ''' Those are 256 divided by 1 to 4, with 85 rounded down. The slider range is then recomputed.
    ''' </summary>
    Private Sub CBRejillas_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBRejillas.SelectedIndexChanged
        Select Case CBRejillas.SelectedIndex
            Case 3 : Rejilla = TamañoRejillaAntiAlias.x4 : MegaPx = 64
            Case 2 : Rejilla = TamañoRejillaAntiAlias.x3 : MegaPx = 85
            Case 1 : Rejilla = TamañoRejillaAntiAlias.x2 : MegaPx = 128
            Case Else : Rejilla = TamañoRejillaAntiAlias.x1 : MegaPx = 256
        End Select
        AjustarHSB()
    End Sub
    ''' <summary>
    ''' The slider value is the longer side. Landscape: 19596 with ratio 1.5 gives 19596 x 13064.
    ''' Portrait: ratio 0.75 and value 18475 give 13856 x 18475. The title shows the rounded
    ''' megapixels, and a preview image that no longer matches this size is replaced by a blank box.
    ''' </summary>
    Private Sub HSBTamaño_ValueChanged(sender As Object, e As EventArgs) Handles HSBTamaño.ValueChanged
        If RelacionAspecto >= 1 Then
            TamañoRender = New Size(HSBTamaño.Value, HSBTamaño.Value / RelacionAspecto)
        Else
            TamañoRender = New Size(HSBTamaño.Value * RelacionAspecto, HSBTamaño.Value)
        End If
        LBLValorTamaño.Left = LBLTamaño.Left + LBLTamaño.Width
        LBLValorTamaño.Text = TamañoRender.Width & " x " & TamañoRender.Height & " px"
        Me.Text = Comun.Recursos.GetString("FRMRenderizador_Renderizador", CIRecursos) & ": " & CInt(TamañoRender.Width * TamañoRender.Height / 1000000).ToString & " Mpx"
        If MostrandoImagen AndAlso (IsNothing(MBRenderizador) OrElse MBRenderizador.Size <> TamañoRender) Then PBVistaPreviaAltaResolucion.Image = DameVistaPreviaRenderizador(Nothing, False)
    End Sub
    ''' <summary>
    ''' While idle with a backup, the button resumes it by importing its .F2ZH file and stays
    ''' enabled afterwards only if the backup still exists. During a run it requests a backup, taken
    ''' after the next finished column or on the next polling pass.
    ''' </summary>
    Private Sub BTNBackup_Click(sender As Object, e As EventArgs) Handles BTNBackup.Click
        If BackupRealizado AndAlso
            UCase(BTNIniciar.Text) = UCase(Comun.Recursos.GetString("General_Iniciar", CIRecursos)) Then
            BTNBackup.Enabled = False
            FRMImportarParametros.BTNImportar_Click({Rutas.CarpetaHibernacionesFF & "\" & Identificador & ".F2ZH"}, Nothing)
            If BackupRealizado Then
                BTNBackup.Text = Comun.Recursos.GetString("FRMRenderizador_ReanudarBackup", CIRecursos)
                BTNBackup.Enabled = True
            Else
                BTNBackup.Enabled = False
            End If
        Else
            BTNBackup.Enabled = False : BackupSolicitado = True
        End If
    End Sub
    ''' <summary>
    ''' Loads a hibernation and continues it. An existing render is discarded first with
    ''' BackupRealizado cleared, so BTNDescartar_Click neither asks about nor deletes the current
    ''' backup; if the user cancels, the old flag is restored and nothing loads. Answering No to the
    ''' threads question switches to the single-threaded path.
    ''' </summary>
    Friend Sub ReanudaHibernacion(ByVal ArchivoF2ZH As String,
                                  ByVal Hibernacion As HibernacionPortable,
                                  ByVal Parametros As ParametrosPortables)
        If Not IsNothing(MBRenderizador) Then
            If Not IsNothing(MBRenderizador) Then
                Dim BackupPrevio As Boolean = BackupRealizado
                BackupRealizado = False
                Dim Cancelado As Boolean = False
                BTNDescartar_Click(Nothing, Nothing, Cancelado)
                BackupRealizado = True
                If Cancelado Then BackupRealizado = BackupPrevio : Exit Sub
            Else
                RestauraControlesBackup()
            End If
        End If
        If CHKUsarSubprocesos.Checked Then
            Select Case MsgBox(Comun.Recursos.GetString("FRMRenderizador_Mensaje04_Reanudar", CIRecursos), vbQuestion + vbYesNo, Text & " - " & Comun.Recursos.GetString("General_Atencion", CIRecursos))
                Case MsgBoxResult.Yes
                Case MsgBoxResult.No : CHKUsarSubprocesos.Checked = False
                Case MsgBoxResult.Cancel
            End Select
        End If
        ' Parameters, plane bounds, identifier, start column and earlier time come from the saved
        ' data; the aspect ratio comes from the saved image size.
        _Parametros = FRMArchivo.DameParametros(Parametros, Nothing, OrigenCargaParametros.EXTERNOS_F2ZH, False)
        _Dibujo = New AlgoritmoDibujo(_Parametros)
        FXmin = _Parametros.FXmin
        FXmax = _Parametros.FXmax
        FYmin = _Parametros.FYmin
        FYmax = _Parametros.FYmax
        Identificador = Hibernacion.Identificador
        PuntoArranque = Hibernacion.DatosParametros.Interrupcion
        InicializadorCronometro = Hibernacion.DatosParametros.Tiempo
        RelacionAspecto = Hibernacion.DatosImagen.Tamaño.Width / Hibernacion.DatosImagen.Tamaño.Height
        ' The package is unpacked into a temporary folder and the partial image is read from its
        ' .F2B file. The temporary folder is removed afterwards, and a failure to remove it is
        ' ignored.
        Dim empaquetado As New Empaquetado(Rutas.CarpetaHibernacionesFF & "\" & ArchivoF2ZH)
        Dim CarpetaBackupF2B As String = Path.GetFileNameWithoutExtension(empaquetado.RutaZip)
        empaquetado.Descomprimir(Rutas.CarpetaTemporalHibernacionesFF & "\" & CarpetaBackupF2B)
        Using lee As New FileStream(Rutas.CarpetaTemporalHibernacionesFF & "\" & CarpetaBackupF2B & "\" & Hibernacion.Identificador & ".F2B", FileMode.Open, FileAccess.Read)
            MBRenderizador = AjustarGamma(Image.FromStream(lee), 1, PuntoArranque, Color.White, PixelFormat.Format24bppRgb)
            lee.Close()
        End Using
        Try
            Dim DirectorioTemporal As New DirectoryInfo(Rutas.CarpetaTemporalHibernacionesFF)
            If DirectorioTemporal.Exists Then DirectorioTemporal.Delete(True)
        Catch ex As Exception
            Err.Clear()
        End Try
        ' A change of grid entry runs its change handler, which sets Rejilla and MegaPx before the
        ' slider limits below use them.
        Select Case Hibernacion.OpcionesCalculo.Rejilla
            Case TamañoRejillaAntiAlias.x4 : CBRejillas.SelectedIndex = 3
            Case TamañoRejillaAntiAlias.x3 : CBRejillas.SelectedIndex = 2
            Case TamañoRejillaAntiAlias.x2 : CBRejillas.SelectedIndex = 1
            Case Else : CBRejillas.SelectedIndex = 0
        End Select
        ' With the slider minimum and value both set to the saved image's longer side,
        ' TamañoRender comes out at the saved size.
        HSBTamaño.Minimum = Max(Hibernacion.DatosImagen.Tamaño.Width, Hibernacion.DatosImagen.Tamaño.Height)
        Dim MaxAncho As Integer = Sqrt(MegaPx * 1000000 * RelacionAspecto),
            MaxAlto As Integer = MaxAncho / RelacionAspecto
        HSBTamaño.Maximum = Max(MaxAncho, MaxAlto) + HSBTamaño.LargeChange - 1
        HSBTamaño.Value = HSBTamaño.Minimum
        HSBTamaño_ValueChanged(Nothing, Nothing)
        BTNBackup.Text = Comun.Recursos.GetString("FRMRenderizador_HacerBackup", CIRecursos)
        LBLUltimoBackup.Text = Comun.Recursos.GetString("FRMRenderizador_UltimoBackup", CIRecursos) & ": " & FormateaNumero((PuntoArranque * 100) / (MBRenderizador.Width - 1), 2, False) & "%"
        ' Marks the backup as existing and the run as a resume, then starts it as if Start were
        ' clicked.
        BackupRealizado = True
        Continuar = True
        BTNIniciar_Click(BTNIniciar, Nothing)
    End Sub
    ''' <summary>
    ''' Copies the render's parameters back into a canvas. They are exported from the carrier as
    ''' JSON and registered under "tmp". Any volatile main or trap palettes are appended to
    ''' FRMArchivo's lists before loading.
    ''' </summary>
    Private Sub BTNObtenerLienzo_Click(sender As Object, e As EventArgs) Handles BTNObtenerLienzo.Click
        Dim ParametrosPortables As ParametrosPortables = Serializador.DeserializaParametrosPortables(FRMExportarParametros.DameParametrosJSON(TipoParametros.AUTOMATICO, auxLienzoBackup, False, "", "", ""))
        FRMArchivo.RegistrarParametros("tmp", True, ParametrosPortables)
        If EsPaletaVolatil(auxLienzoBackup._Parametros.PaletaPrincipal.Nombre) Then
            ReDim Preserve FRMArchivo.PaletasVolatilesColoracion(FRMArchivo.PaletasVolatilesColoracion.Length)
            FRMArchivo.PaletasVolatilesColoracion(FRMArchivo.PaletasVolatilesColoracion.Length - 1) = auxLienzoBackup._Parametros.PaletaPrincipal
        End If
        For Each Trampa As Trampa In auxLienzoBackup._Parametros.TrampaOrbital.Trampas
            If EsPaletaVolatil(Trampa.Paleta.Nombre) Then
                ReDim Preserve FRMArchivo.PaletasVolatilesTrampa(FRMArchivo.PaletasVolatilesTrampa.Length)
                FRMArchivo.PaletasVolatilesTrampa(FRMArchivo.PaletasVolatilesTrampa.Length - 1) = Trampa.Paleta
            End If
        Next
        FRMArchivo.CargarParametros(-1, OrigenCargaParametros.COPIA)
        System.Windows.Forms.Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Owner-drawn grid entries. Each gets the matching antialias menu item's image, trimmed and
    ''' scaled to 12 x 12, with the text 2 pixels to its right. The dropdown is widened to the
    ''' widest entry plus icon and margin, and plus a scrollbar when there are more entries than
    ''' MaxDropDownItems.
    ''' </summary>
    Private Sub CBRejillas_DrawItem(sender As Object, e As DrawItemEventArgs) Handles CBRejillas.DrawItem
        Dim MargenImagen As Byte = 2 ' entre el borde y texto del TextoItem
        Dim TamañoImagen As Byte = 12 ' Ancho == Largo
        e.DrawBackground()
        If e.Index >= 0 Then
            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            ' White square behind the icon area, one pixel larger on the top and left.
            e.Graphics.FillRectangle(Brushes.White, New Rectangle(New Point(e.Bounds.Left - 1, e.Bounds.Top - 1), New Size(TamañoImagen + MargenImagen + 1, CBRejillas.ItemHeight + 1)))
            Dim ImageItem As Image = Nothing
            Select Case e.Index
                Case 3 : Using Imagen4x4 As Bitmap = Comun.MainFormInstance.SubmenuActivarFiltroAntiAlias4x4.Image.Clone, Recorte As Bitmap = RecortaBordesImagen(Imagen4x4) : ImageItem = New Bitmap(Recorte, New Size(TamañoImagen, TamañoImagen)) : End Using
                Case 2 : Using Imagen3x3 As Bitmap = Comun.MainFormInstance.SubmenuActivarFiltroAntiAlias3x3.Image.Clone, Recorte As Bitmap = RecortaBordesImagen(Imagen3x3) : ImageItem = New Bitmap(Recorte, New Size(TamañoImagen, TamañoImagen)) : End Using
                Case 1 : Using Imagen2x2 As Bitmap = Comun.MainFormInstance.SubmenuActivarFiltroAntiAlias2x2.Image.Clone, Recorte As Bitmap = RecortaBordesImagen(Imagen2x2) : ImageItem = New Bitmap(Recorte, New Size(TamañoImagen, TamañoImagen)) : End Using
                Case 0 : Using Imagen1x1 As Bitmap = Comun.MainFormInstance.SubmenuActivarFiltroAntiAlias1x1.Image.Clone, Recorte As Bitmap = RecortaBordesImagen(Imagen1x1) : ImageItem = New Bitmap(Recorte, New Size(TamañoImagen, TamañoImagen)) : End Using
                Case Else : ImageItem = New Bitmap(TamañoImagen, TamañoImagen)
            End Select
            e.Graphics.DrawImage(ImageItem, New PointF(e.Bounds.Left, e.Bounds.Top))
            ImageItem.Dispose()
            Using PincelTexto As New SolidBrush(e.ForeColor)
                e.Graphics.DrawString(CBRejillas.Items(e.Index).ToString(), e.Font, PincelTexto, e.Bounds.Left + TamañoImagen + MargenImagen, e.Bounds.Top)
            End Using
            Dim VerticalScroll As Integer = If(CBRejillas.Items.Count > CBRejillas.MaxDropDownItems, System.Windows.Forms.SystemInformation.VerticalScrollBarWidth, 0)
            Dim MaxItemWidth As Integer = CBRejillas.Width
            For Each CadenaElemento As String In CBRejillas.Items
                MaxItemWidth = Max(CInt(e.Graphics.MeasureString(CadenaElemento, e.Font).Width) + VerticalScroll + TamañoImagen + MargenImagen, MaxItemWidth)
            Next
            CBRejillas.DropDownWidth = MaxItemWidth
        End If
    End Sub
    ''' <summary>
    ''' Runs the worker path from the UI thread. The worker gets a copy of the render bitmap, so
    ''' resumed columns are kept while the UI holds its own image. The loop polls until
    ''' RunWorkerCompleted sets FinBGW, and DoEvents lets that event and the Stop click through.
    ''' Each pass turns the threads' progress into a percentage, takes automatic or requested
    ''' backups, and refreshes the preview.
    ''' </summary>
    Private Sub IniciarCalculoAsincrono()
        FinBGW = False
        Cronometro.Restart()
        ReDim ProgresoSubprocesos(Comun.NumeroHilos - 1)
        BGW.RunWorkerAsync(MBRenderizador.Clone)
        Dim PuntosBackup() As Integer = DamePuntosBackupMultihilo()
        Dim PosicionBackup As Integer
        Dim Total As Integer = Max(1, MBRenderizador.Width - 1)
        Dim BackupParcial As Boolean = False
        ProgresoImagenRapida = PuntoArranque
        ProgresoNube = 0
        Do While Not FinBGW
            PosicionBackup = 0
L01:
            ' Finds the lowest unfinished point. Once sorted, the last columns of N finished
            ' threads are exactly width − N to width − 1; with width 10 and 4 threads they are 6,
            ' 7, 8, 9. The first slot off that pattern is taken; if there is none, the value stays
            ' at its preset.
            Dim ProgresoSubprocesosAux() As Integer = ProgresoSubprocesos.Clone
            Array.Sort(ProgresoSubprocesosAux)
            For J As Integer = 0 To ProgresoSubprocesosAux.Length - 1
                If ProgresoSubprocesosAux(J) <> MBRenderizador.Width - (Comun.NumeroHilos - J) Then PosicionBackup = ProgresoSubprocesosAux(J) : Exit For
            Next J
            ' Random cloud algorithms instead report points done against IFS_Iteraciones, and show
            ' a processing text while none have been counted.
            If Not EsAlgoritmoNubeAleatoria(_Parametros.Algoritmo) Then
                PBProgreso.Value = (100 * PosicionBackup) / Total
                LBLPorcentaje.Text = FormateaNumero((100 * PosicionBackup) / Total, 2, False) & "% " & DameCadenaTiempo(InicializadorCronometro + Cronometro.ElapsedMilliseconds, Nothing)
                If BackupSolicitado OrElse
                  (CHKBackup.Checked AndAlso
                   Array.IndexOf(PuntosBackup, PBProgreso.Value) >= 0) Then
                    ' Backups here compare the bar's whole percentage with the percentage points,
                    ' and the image is copied out of the shared fast image with alpha removed.
                    Using ImagenLimpia As Bitmap = ImagenRapida.ToBitmap
                        HacerBackup(PosicionBackup, EliminarAlpha(ImagenRapida.ToBitmap))
                    End Using
                End If
            Else
                PBProgreso.Value = 100 * ProgresoNube / CDbl(IFS_Iteraciones)
                LBLPorcentaje.Text = If(ProgresoNube > 0, FormateaNumero((100 * ProgresoNube) / CDbl(IFS_Iteraciones), 2, False) & "%" & " ", Comun.Recursos.GetString("General_Procesando", CIRecursos) & " ") & DameCadenaTiempo(InicializadorCronometro + Cronometro.ElapsedMilliseconds, Nothing)
            End If
            ' The refresh runs on passes where the bar is at 10, 20, … 100 %; Max with 1 keeps 0 %
            ' out. IFS images are shown only at the end.
            If Not auxIFS AndAlso Max(PBProgreso.Value, 1) Mod 10 = 0 Then
                Refrescar(PosicionBackup)
            End If
            System.Windows.Forms.Application.DoEvents()
        Loop
        Cronometro.Stop()
        If Not IsNothing(Mensaje03) Then Mensaje03.Close()
        ' After the worker ends, one more pass through the update code runs with PosicionBackup
        ' preset to the full width, so a finished run reports 100 %.
        If Not BackupParcial Then BackupParcial = True : PosicionBackup = Total : GoTo L01
        ' The IFS result gets gamma here and is shown once the worker is done.
        If auxIFS Then
            PBProgreso.Value = 100 * ProgresoNube / CDbl(IFS_Iteraciones)
            LBLPorcentaje.Text = FormateaNumero((100 * ProgresoNube) / CDbl(IFS_Iteraciones), 2, False) & "%" & " " & DameCadenaTiempo(InicializadorCronometro + Cronometro.ElapsedMilliseconds, Nothing)
            MBRenderizador = AjustarGamma(MBRenderizador.Clone, _Parametros.CorreccionGamma)
            PBVistaPreviaAltaResolucion.Image = DameVistaPreviaRenderizador(MBRenderizador, False, PosicionBackup)
            If Comun.MainFormInstance.WindowState <> FormWindowState.Minimized AndAlso
                CHKPrevisualizarResolucion.Checked Then CHKPrevisualizarResolucion_CheckStateChanged(CHKPrevisualizarResolucion, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Copies columns 0 to Progreso of the shared fast image onto a white bitmap, so unfinished
    ''' columns show white. It then applies gamma, makes the result the render while disposing the
    ''' previous one, and updates both previews.
    ''' </summary>
    Private Sub Refrescar(ByVal Progreso As Integer)
        Using ImagenAuxiliar As New Bitmap(ImagenRapida.Width, ImagenRapida.Height, PixelFormat.Format32bppArgb)
            Using Gr As Graphics = Graphics.FromImage(ImagenAuxiliar)
                Gr.Clear(Color.White)
                Using ImagenConvertida As Bitmap = ImagenRapida.ToBitmap
                    Gr.DrawImage(ImagenConvertida, New Rectangle(New Point(0, 0), New Size(Progreso + 1, ImagenAuxiliar.Height)), New Rectangle(New Point(0, 0), New Size(Progreso + 1, ImagenAuxiliar.Height)), GraphicsUnit.Pixel)
                End Using
            End Using
            Dim MBAnterior As Bitmap = MBRenderizador
            MBRenderizador = AjustarGamma(ImagenAuxiliar.Clone, _Parametros.CorreccionGamma)
            If Not IsNothing(MBAnterior) Then MBAnterior.Dispose()
            PBVistaPreviaAltaResolucion.Image = DameVistaPreviaRenderizador(MBRenderizador, False, Progreso)
            If Comun.MainFormInstance.WindowState <> FormWindowState.Minimized AndAlso
            CHKPrevisualizarResolucion.Checked Then CHKPrevisualizarResolucion_CheckStateChanged(CHKPrevisualizarResolucion, Nothing)
        End Using
    End Sub
    ''' <summary>
    ''' FinBGW starts true so ConfiguraFormulario sees no running worker.
    ''' </summary>
    Private Sub InicializaBGW()
        FinBGW = True
        AddHandler BGW.DoWork, AddressOf BGW_DoWork
        AddHandler BGW.RunWorkerCompleted, AddressOf BGW_RunWorkerCompleted
    End Sub
    ''' <summary>
    ''' Runs on the worker thread. The bitmap argument is the copy made in IniciarCalculoAsincrono,
    ''' and the result replaces MBRenderizador.
    ''' </summary>
    Private Sub BGW_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Select Case Consultas.EsFamiliaIFS(_Parametros.Algoritmo)
            Case False : MBRenderizador = CalculoMultiHilo(CType(e.Argument, Bitmap), TryCast(sender, System.ComponentModel.BackgroundWorker), e)
            Case Else : MBRenderizador = CalculoMultiHilo_IFS(CType(e.Argument, Bitmap), TryCast(sender, System.ComponentModel.BackgroundWorker), e)
        End Select
    End Sub
    Private Sub BGW_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        FinBGW = True
    End Sub
    ''' <summary>
    ''' Wraps the copy in a fast image that the threads write to and the UI reads for progress and
    ''' refresh. A fresh token source lets InterrumpeSubprocesos cancel, and one action per thread
    ''' runs through Parallel.Invoke, which returns when all have ended. The stopped position is
    ''' found as in the polling loop. A finished run returns the whole image with gamma; a stopped
    ''' one returns only the columns left of that position, with the rest transparent.
    ''' </summary>
    Private Function CalculoMultiHilo(ByVal Imagen As Bitmap, ByVal Worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs) As Bitmap
        ImagenRapida = FastImage.Create(Imagen)
        If Worker.CancellationPending Then
            e.Cancel = True
        Else
            If IsNothing(ImagenRapida) Then Return New Bitmap(1, 1)
            ControlProcesos = New CancellationTokenSource
            Dim po As New ParallelOptions
            po.MaxDegreeOfParallelism = Environment.ProcessorCount
            po.CancellationToken = ControlProcesos.Token
            Dim ExcepcionCount As Integer = 0, ExcepcionTexto As String = Comun.Recursos.GetString("FRMRenderizador_Mensaje03_Deteniendo", CIRecursos)
            ' The message holds two markers: #N# becomes the thread count now, and #n# later
            ' becomes the number of threads stopped so far. Replace compares case-sensitively by
            ' default, so the two do not collide.
            ExcepcionTexto = Replace(ExcepcionTexto, "#N#", Comun.NumeroHilos.ToString, 1, 1)
            Dim Acciones(-1) As Action
            For I As Integer = 0 To Comun.NumeroHilos - 1
                ' Copying the loop variable gives each action its own thread index.
                Dim Hilo As Integer = I
                ReDim Preserve Acciones(Acciones.Length)
                Acciones(Acciones.Length - 1) = Sub()
                                                    Try
                                                        If Paralelo Then CalcularImagenRapida_parallel(ImagenRapida, Hilo, Comun.NumeroHilos) Else CalcularImagenRapida(ImagenRapida, Hilo, Comun.NumeroHilos)
                                                        ' A cancelled token makes the action throw once its
                                                        ' loop ends. The catch counts stopped threads with
                                                        ' Interlocked, since the actions run at the same
                                                        ' time, and posts the label update to the UI thread
                                                        ' with BeginInvoke.
                                                        po.CancellationToken.ThrowIfCancellationRequested()
                                                    Catch ex As OperationCanceledException
                                                        Dim CuentaActual As Integer = Interlocked.Increment(ExcepcionCount)
                                                        Me.BeginInvoke(New MethodInvoker(Sub()
                                                                                             If Not IsNothing(Mensaje03) AndAlso Not Mensaje03.IsDisposed Then Mensaje03.LBLMensaje.Text = Replace(ExcepcionTexto, "#n#", CuentaActual.ToString, 1, 1)
                                                                                         End Sub))
                                                        Err.Clear()
                                                    End Try
                                                End Sub
            Next
            ' A token cancelled before the actions start makes Parallel.Invoke throw
            ' OperationCanceledException; the stopwatch is stopped in that case.
            Try
                System.Threading.Tasks.Parallel.Invoke(po, Acciones)
            Catch ex As OperationCanceledException
                Cronometro.Stop()
                Err.Clear()
            End Try
            ControlProcesos.Dispose()
            PosicionInterrupcion = 0
            Array.Sort(ProgresoSubprocesos)
            For i As Integer = 0 To ProgresoSubprocesos.Length - 1
                If ProgresoSubprocesos(i) <> ImagenRapida.Width - (Comun.NumeroHilos - i) Then
                    PosicionInterrupcion = ProgresoSubprocesos(i) : Exit For
                End If
            Next
        End If
        ' 0 remains when every thread's last column matched the finished pattern.
        If PosicionInterrupcion = 0 Then
            Return AjustarGamma(ImagenRapida.ToBitmap, _Parametros.CorreccionGamma)
        Else
            Dim ImagenDevolver As New Bitmap(ImagenRapida.Width, ImagenRapida.Height)
            Using GA As Graphics = Graphics.FromImage(ImagenDevolver)
                GA.Clear(Color.Transparent)
                GA.DrawImage(AjustarGamma(ImagenRapida.ToBitmap, _Parametros.CorreccionGamma),
                             New Rectangle(New Point(0, 0), New Size(PosicionInterrupcion, ImagenDevolver.Height)),
                             New Rectangle(New Point(0, 0), New Size(PosicionInterrupcion, ImagenDevolver.Height)),
                             GraphicsUnit.Pixel)
            End Using
            Return ImagenDevolver
        End If
    End Function
    ''' <summary>
    ''' Cancels only when the threads option is on and a token source exists. Any exception is
    ''' cleared, such as one from a source already disposed after an earlier run.
    ''' </summary>
    Private Sub InterrumpeSubprocesos()
        Try
            If CHKUsarSubprocesos.Checked AndAlso
               Not IsNothing(ControlProcesos) AndAlso
               Not IsNothing(ControlProcesos.Token) Then ControlProcesos.Cancel()
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
    ''' <summary>
    ''' IFS path. The copy is cleared to black and wrapped in a fast image. Each thread runs
    ''' CalculaIFS on one shared instance with its own index, adding hits to the shared histogram
    ''' and recording its own maximum in MaxHitsHilos. After all threads end, the overall maximum
    ''' sets the log scale used to color each pixel.
    ''' </summary>
    Private Function CalculoMultiHilo_IFS(ByVal Imagen As Bitmap, ByVal Worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs) As Bitmap
        Using GR As Graphics = Graphics.FromImage(Imagen)
            GR.Clear(Color.Black)
        End Using
        Using ImagenRapidaIF As FastImage = FastImage.Create(Imagen)
            If Worker.CancellationPending Then
                e.Cancel = True
            Else
                If IsNothing(ImagenRapidaIF) Then Return New Bitmap(1, 1)
                Dim AncProgImg As Integer = ImagenRapidaIF.Width, AltProgImg As Integer = ImagenRapidaIF.Height
                ReDim Histograma(AncProgImg, AltProgImg)
                MaxHits = 0
                Dim PorTam As Double = (_Parametros.FXmax - _Parametros.FXmin) / AncProgImg
                Dim PorAlto As Double = (_Parametros.FYmax - _Parametros.FYmin) / AltProgImg
                Dim XMUN As Double = _Parametros.FXmin / PorTam
                Dim YMUN As Double = _Parametros.FYmin / PorAlto
                SistemaFuncionesIteradas.EstableceMarcasProbabilidadSistema(_Parametros.Transformaciones)
                Dim Acciones(-1) As Action
                Dim MaxHitsHilos(Comun.NumeroHilos - 1) As Integer
                ProgresoNube = 0
                Dim SFI As SistemaFuncionesIteradas = New SistemaFuncionesIteradas(AncProgImg, AltProgImg, _Parametros)
                For I As Integer = 0 To Comun.NumeroHilos - 1
                    Dim Hilo As Integer = I
                    ReDim Preserve Acciones(Acciones.Length)
                    Acciones(Acciones.Length - 1) = Sub()
                                                        SFI.CalculaIFS(Hilo, Comun.NumeroHilos, 0, Deteniendo, 0, Histograma, MaxHitsHilos)
                                                    End Sub
                Next
                Try
                    System.Threading.Tasks.Parallel.Invoke(Acciones)
                Catch ex As OperationCanceledException
                    Cronometro.Stop()
                    Err.Clear()
                End Try
                For Hilo As Integer = 0 To Comun.NumeroHilos - 1
                    MaxHits = Max(MaxHits, MaxHitsHilos(Hilo))
                Next
                For X As Integer = 0 To AncProgImg - 1
                    For Y As Integer = 0 To AltProgImg - 1
                        ' Brightness is the logarithm of the hit count in base MaxHits, from 0 to
                        ' 1. With MaxHits 1000, a pixel hit 10 times gets log 10 / log 1000 = 1/3
                        ' of each channel of ColorUltimaIteracion. Pixels never hit stay black,
                        ' and with MaxHits of 1 or less nothing is colored.
                        If Histograma(X, Y) > 0 AndAlso MaxHits > 1 Then
                            Dim Porcentaje As Double = Math.Log(Histograma(X, Y), MaxHits)
                            Dim ColorIFS As Color = Color.FromArgb(CInt(Porcentaje * _Parametros.ColorUltimaIteracion.R),
                                                                   CInt(Porcentaje * _Parametros.ColorUltimaIteracion.G),
                                                                   CInt(Porcentaje * _Parametros.ColorUltimaIteracion.B))
                            ImagenRapidaIF.SetPixel(X, Y, ColorIFS)
                        End If
                    Next
                Next
                ' The stop flag is cleared once the image is built.
                If Deteniendo Then Deteniendo = False
            End If
            Return ImagenRapidaIF.ToBitmap
        End Using
    End Function

#End Region

End Class
