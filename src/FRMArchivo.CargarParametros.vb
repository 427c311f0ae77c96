' Restores a fractal canvas from one of several stored sources and then runs a shared setup. The
' sources are the RegistroParametros list, a one-shot copy, a recovered history, the active
' canvas's per-algorithm history, its last applied settings, an imported text line, or a
' hibernation or backup package on disk. The first Select Case only obtains a ParametrosPortables
' and decides which FRMLienzo becomes Comun.MainFormInstance.FRMActivo. The tail runs only when
' parameters were obtained: it rebuilds _Parametros, sizes the canvas, and then redraws, shows or
' leaves it. Comun.TraspasandoEstado stays raised for the whole call and is restored at Finalizar,
' which render backups also reach by jumping there after being handed to
' ReanudarBackupRenderizador.
Imports System.IO
Partial Friend Class FRMArchivo
    Inherits Form

    ''' <summary>
    ''' Carga los parámetros de imagen almacenados Registro/Historial
    ''' </summary>
    ''' <param name="Indice">Posición en Registro/Historial/Descartados de los parámetros a evaluar</param>
    ''' <param name="Origen">Tipo de acceso a la estructura de datos solicitada</param>
    Friend Sub CargarParametros(
    ByVal Indice As Integer,
    ByVal Origen As Enumeraciones.OrigenCargaParametros)
        'Con acciones que impliquen multitarea, evitar cambiar el estado
        'cuando aún no se ha terminado la operación anterior.
        Dim Concurrencia As Boolean
        ' The previous flag value is kept so that Finalizar restores it rather than forcing False;
        ' a load that runs inside another state transfer therefore leaves the flag as it found it.
        Concurrencia = Comun.TraspasandoEstado
        Comun.TraspasandoEstado = True

        ' DialogosExternos starts as an empty object rather than Nothing, so DameParametros always
        ' receives an instance. Only the HISTORIAL branch replaces it with stored snapshot data.
        Dim Parametros As ParametrosPortables = Nothing, DialogosExternos As HistorialCambiosJSON.Objetos
        DialogosExternos = New HistorialCambiosJSON.Objetos
        ' NuevoLienzo records whether a fresh canvas was made the active one; the final Case Else
        ' uses it to decide whether that canvas must be shown.
        Dim NuevoLienzo As Boolean
        NuevoLienzo = False

        ' RestauraLienzo is filled only by the hibernation branch, and the formula check further
        ' down discards it if the loaded formula does not match.
        Dim RestauraLienzo As FRMLienzo = Nothing

        ' REGISTRO, COPIA, DESCARTADOS and EXTERNOS open a new canvas. HIBERNADOS and
        ' EXTERNOS_F2ZH build one from disk. HISTORIAL and APLICADOS reload into the canvas that
        ' is already active.
        Select Case Origen
            Case Enumeraciones.OrigenCargaParametros.REGISTRO
                ' Maximized windows are minimized first, so that none of them stays maximized over
                ' the new canvas, which is created in Normal state.
                If Comun.MainFormInstance.FRMActivo.WindowState = FormWindowState.Maximized Then Comun.MainFormInstance.FRMActivo.WindowState = FormWindowState.Minimized
                If FRMFractalesLineales.Visible Then If FRMFractalesLineales.WindowState = FormWindowState.Maximized Then FRMFractalesLineales.WindowState = FormWindowState.Minimized
                If FRMAutomataCelular.Visible Then If FRMAutomataCelular.WindowState = FormWindowState.Maximized Then FRMAutomataCelular.WindowState = FormWindowState.Minimized
                If FRMLaberintos.Visible Then If FRMLaberintos.WindowState = FormWindowState.Maximized Then FRMLaberintos.WindowState = FormWindowState.Minimized
                ' The new canvas becomes FRMActivo before any parameters exist, so every later
                ' step that writes to FRMActivo targets it.
                Comun.MainFormInstance.FRMActivo = New FRMLienzo With {
                   .MdiParent = Comun.MainFormInstance,
                   .WindowState = FormWindowState.Normal} : NuevoLienzo = True

                Parametros = Comun.MainFormInstance.RegistroParametros(Indice)
            Case Enumeraciones.OrigenCargaParametros.COPIA
                If Comun.MainFormInstance.FRMActivo.WindowState = FormWindowState.Maximized Then Comun.MainFormInstance.FRMActivo.WindowState = FormWindowState.Minimized
                If FRMFractalesLineales.Visible Then If FRMFractalesLineales.WindowState = FormWindowState.Maximized Then FRMFractalesLineales.WindowState = FormWindowState.Minimized
                If FRMAutomataCelular.Visible Then If FRMAutomataCelular.WindowState = FormWindowState.Maximized Then FRMAutomataCelular.WindowState = FormWindowState.Minimized
                If FRMLaberintos.Visible Then If FRMLaberintos.WindowState = FormWindowState.Maximized Then FRMLaberintos.WindowState = FormWindowState.Minimized
                Comun.MainFormInstance.FRMActivo = New FRMLienzo With {
                   .MdiParent = Comun.MainFormInstance,
                   .WindowState = FormWindowState.Normal} : NuevoLienzo = True

                ' The stored copy is consumed once and then cleared. A second COPIA load finds
                ' Nothing, so the shared setup after the Select is skipped.
                Parametros = CopiaParametros
                CopiaParametros = Nothing
            Case Enumeraciones.OrigenCargaParametros.DESCARTADOS
                If Comun.MainFormInstance.FRMActivo.WindowState = FormWindowState.Maximized Then Comun.MainFormInstance.FRMActivo.WindowState = FormWindowState.Minimized
                If FRMFractalesLineales.Visible Then If FRMFractalesLineales.WindowState = FormWindowState.Maximized Then FRMFractalesLineales.WindowState = FormWindowState.Minimized
                If FRMAutomataCelular.Visible Then If FRMAutomataCelular.WindowState = FormWindowState.Maximized Then FRMAutomataCelular.WindowState = FormWindowState.Minimized
                If FRMLaberintos.Visible Then If FRMLaberintos.WindowState = FormWindowState.Maximized Then FRMLaberintos.WindowState = FormWindowState.Minimized
                Comun.MainFormInstance.FRMActivo = New FRMLienzo With {
                   .MdiParent = Comun.MainFormInstance,
                   .WindowState = FormWindowState.Normal} : NuevoLienzo = True

                ' Recovered entries are stored as JSON text and are deserialized here; a text that
                ' fails to deserialize leaves Parametros as Nothing.
                Parametros = Serializador.DeserializaParametrosPortables(Comun.MainFormInstance.HistorialRecuperar.Historial(Indice))
            Case Enumeraciones.OrigenCargaParametros.HISTORIAL
                Dim Algoritmo As Enumeraciones.AlgoritmoFractal
                ' The algorithm currently configured in FRMParametros selects which of the active
                ' canvas's histories is read. Indice must therefore be a position in that history.
                Algoritmo = FRMParametros.DameTipoAlgoritmoConfigurado

                Dim Historial As HistorialCambiosJSON
                Historial = Comun.MainFormInstance.FRMActivo.DameHistorialActivo(Algoritmo)
                Parametros = Serializador.DeserializaParametrosPortables(Historial.Historial(Indice))
                'Aquí se le cargan al lienzo actual los parámetros en cuestión
                If Not IsNothing(Parametros) Then
                    ' ObjetosHistorial at the same index holds the snapshot saved with that entry.
                    ' If it carries an image, the computed state is restored instead of starting
                    ' over.
                    DialogosExternos = Historial.ObjetosHistorial(Indice)
                    If Not IsNothing(DialogosExternos.Imagen) Then
                        ' MBCalculo keeps an uncorrected clone, while MBLienzo receives a separate
                        ' clone with the parameters' gamma applied. GRMBLienzo is recreated
                        ' because the bitmap it drew on has just been replaced.
                        Comun.MainFormInstance.FRMActivo.MBCalculo = DialogosExternos.Imagen.Clone
                        Comun.MainFormInstance.FRMActivo.MBLienzo = Imagenes.AjustarGamma(DialogosExternos.Imagen.Clone, Parametros.Coloracion.CorreccionGamma)
                        Comun.MainFormInstance.FRMActivo.GRMBLienzo = Graphics.FromImage(Comun.MainFormInstance.FRMActivo.MBLienzo)
                        Comun.MainFormInstance.FRMActivo.Interrupcion = DialogosExternos.Interrupcion
                        Comun.MainFormInstance.FRMActivo.InterrupcionSub = DialogosExternos.InterrupcionSub
                        Comun.MainFormInstance.FRMActivo.ProgresoImagenRapida = DialogosExternos.ProgresoImagenRapida
                        Comun.MainFormInstance.FRMActivo.InicializadorCronometro = DialogosExternos.InicializadorCronometro
                        ' The stopwatch restarts from zero, while the stored starting value is
                        ' carried over in InicializadorCronometro.
                        Comun.MainFormInstance.FRMActivo.Cronometro.Reset()
                        Comun.MainFormInstance.FRMActivo.Rejilla = DialogosExternos.Rejilla
                        Comun.MainFormInstance.FRMActivo.UtilizarRejilla = DialogosExternos.UtilizarRejilla
                        ' Buddhabrot-type algorithms restore three channel matrices (R, G, B into
                        ' A, B, C). IFS-type algorithms restore a single histogram with its
                        ' maximum hit count. Other families keep no matrices.
                        If Consultas.EsFamiliaBuddhabrot(Algoritmo) Then
                            Comun.MainFormInstance.FRMActivo.MatrizA = DialogosExternos.MatrizR
                            Comun.MainFormInstance.FRMActivo.MatrizB = DialogosExternos.MatrizG
                            Comun.MainFormInstance.FRMActivo.MatrizC = DialogosExternos.MatrizB
                        ElseIf Consultas.EsFamiliaIFS(Algoritmo) Then
                            Comun.MainFormInstance.FRMActivo.MatrizA = DialogosExternos.Histograma
                            Comun.MainFormInstance.FRMActivo.maxValorA = DialogosExternos.MaxHits
                        End If
                    Else 'cuando se renderiza la imagen por primera vez y no ha interrupción aún
                        ' With no stored image, the interruption point is reset and the
                        ' quick-preview progress is set to the full canvas width.
                        Comun.MainFormInstance.FRMActivo.Interrupcion = 0
                        Comun.MainFormInstance.FRMActivo.ProgresoImagenRapida = Comun.MainFormInstance.FRMActivo.Ancho
                    End If
                End If
            Case Enumeraciones.OrigenCargaParametros.APLICADOS
                ' The last parameters applied to the active canvas are re-read from its JSON. Only
                ' the icon changes here, choosing the grey variant that matches whether fast
                ' scrolling is on.
                Parametros = Serializador.DeserializaParametrosPortables(Comun.MainFormInstance.FRMActivo.UltimosParametrosAplicadosJSON)
                If Not IsNothing(Parametros) Then
                    If Comun.MainFormInstance.FRMActivo.DesplazamientoRapido Then
                        Comun.MainFormInstance.FRMActivo.Icon = My.Resources.FRMActivoGrisBlanco
                    Else
                        Comun.MainFormInstance.FRMActivo.Icon = My.Resources.FRMActivoGris
                    End If
                End If
            Case Enumeraciones.OrigenCargaParametros.EXTERNOS
                If Comun.MainFormInstance.FRMActivo.WindowState = FormWindowState.Maximized Then Comun.MainFormInstance.FRMActivo.WindowState = FormWindowState.Minimized
                If FRMFractalesLineales.Visible Then If FRMFractalesLineales.WindowState = FormWindowState.Maximized Then FRMFractalesLineales.WindowState = FormWindowState.Minimized
                If FRMAutomataCelular.Visible Then If FRMAutomataCelular.WindowState = FormWindowState.Maximized Then FRMAutomataCelular.WindowState = FormWindowState.Minimized
                If FRMLaberintos.Visible Then If FRMLaberintos.WindowState = FormWindowState.Maximized Then FRMLaberintos.WindowState = FormWindowState.Minimized
                Comun.MainFormInstance.FRMActivo = New FRMLienzo With {
                   .MdiParent = Comun.MainFormInstance,
                   .WindowState = FormWindowState.Normal} : NuevoLienzo = True

                ' Imported parameters arrive as a single JSON line held by the main form.
                Parametros = Serializador.DeserializaParametrosPortables(Comun.MainFormInstance.LineaParametrosImportar)

            Case Enumeraciones.OrigenCargaParametros.HIBERNADOS,
                Enumeraciones.OrigenCargaParametros.EXTERNOS_F2ZH

                If Comun.MainFormInstance.FRMActivo.WindowState = FormWindowState.Maximized Then Comun.MainFormInstance.FRMActivo.WindowState = FormWindowState.Minimized
                If FRMFractalesLineales.Visible Then If FRMFractalesLineales.WindowState = FormWindowState.Maximized Then FRMFractalesLineales.WindowState = FormWindowState.Minimized
                If FRMAutomataCelular.Visible Then If FRMAutomataCelular.WindowState = FormWindowState.Maximized Then FRMAutomataCelular.WindowState = FormWindowState.Minimized
                If FRMLaberintos.Visible Then If FRMLaberintos.WindowState = FormWindowState.Maximized Then FRMLaberintos.WindowState = FormWindowState.Minimized

                ' A hibernation record is expected to be three CRLF-separated lines: folder name,
                ' hibernation JSON and parameters JSON. The array starts empty, so a missing
                ' record fails the length check below and nothing is loaded.
                Dim Resultado2 As String()
                Resultado2 = {}
                Select Case Origen
                    Case Enumeraciones.OrigenCargaParametros.HIBERNADOS
                        ' Indice here is a position in the main form's Hibernaciones list.
                        Resultado2 = Split(Comun.MainFormInstance.Hibernaciones(Indice), vbCrLf)
                    Case Enumeraciones.OrigenCargaParametros.EXTERNOS_F2ZH
                        If Not IsNothing(FRMImportarParametros.ReanudacionHibernacion) Then
                            Resultado2 = Split(FRMImportarParametros.ReanudacionHibernacion, vbCrLf)
                        End If
                End Select
                ' Any record that does not split into exactly three lines is ignored. In that case
                ' Parametros stays Nothing and FRMActivo is left unchanged.
                If Resultado2.Length = 3 Then
                    Dim Hibernado As HibernacionPortable
                    Hibernado = Serializador.DeserializaHibernacion(Resultado2(1))
                    If Not IsNothing(Hibernado) Then
                        Dim NombreCarpeta As String
                        NombreCarpeta = Resultado2(0)
                        ' Hibernations and canvas backups are rebuilt here into RestauraLienzo.
                        ' Render backups are delegated. Any other event type loads nothing.
                        Select Case Hibernado.Evento
                            Case Enumeraciones.TipoExportacion.HIBERNAR_CIERRE_LIENZO, Enumeraciones.TipoExportacion.HIBERNAR_CIERRE_FFE,
                                Enumeraciones.TipoExportacion.BACKUP_LIENZO
                                Parametros = Serializador.DeserializaParametrosPortables(Resultado2(2)) 'PropiedadJSON
                                ' Exit Select leaves only the inner Select on Hibernado.Evento.
                                ' With Parametros Nothing, the shared setup is then skipped.
                                If IsNothing(Parametros) Then Exit Select
                                RestauraLienzo = New FRMLienzo
                                Dim Identificador As String
                                Identificador = Hibernado.Identificador
                                'Compruebo que el identificador corresponde a un archivo que no está abierto
                                For Each Ventana As Form In Comun.MainFormInstance.MdiChildren
                                    System.Windows.Forms.Application.DoEvents() 'Espero para permitir que otros threads progresen
                                    If Comun.MainFormInstance.FRMEsLienzo(Ventana) Then
                                        If CType(Ventana, FRMLienzo).IdentificadorFRM = Hibernado.Identificador Then
                                            Dim Mensaje As String
                                            ' Replace with start 1 and count 1 substitutes only
                                            ' the first "###" in the resource text.
                                            Mensaje = Replace(Comun.Recursos.GetString("FRMArchivo_Mensaje07", Comun.CIRecursos), "###", Hibernado.Identificador, 1, 1)
                                            Dim Dialogo As New DLGMensajes(Enumeraciones.TipoDialogo.INFORMACION, Mensaje, SystemIcons.Information.ToBitmap, Comun.Recursos.GetString("General_Atencion", Comun.CIRecursos), 5, True)
                                            Identificador = Date.Now.Ticks.ToString
                                            Exit For
                                        End If
                                    End If
                                Next
                                ' Only the window receives the possibly renamed identifier. The
                                ' files below are still located by Hibernado.Identificador, the
                                ' name they were saved under.
                                RestauraLienzo.IdentificadorFRM = Identificador
                                RestauraLienzo.Ancho = Hibernado.DatosImagen.Tamaño.Width
                                RestauraLienzo.Alto = Hibernado.DatosImagen.Tamaño.Height
                                RestauraLienzo.Interrupcion = Hibernado.DatosParametros.Interrupcion
                                RestauraLienzo.InterrupcionSub = Hibernado.DatosParametros.InterrupcionSub
                                RestauraLienzo.ProgresoImagenRapida = Hibernado.DatosParametros.ProgresoImagenRapida
                                ' A stored quick-preview progress of 0 falls back to the
                                ' interruption point, so the preview resumes from where the
                                ' calculation stopped.
                                If RestauraLienzo.ProgresoImagenRapida = 0 Then RestauraLienzo.ProgresoImagenRapida = RestauraLienzo.Interrupcion
                                RestauraLienzo.InicializadorCronometro = Hibernado.DatosParametros.Tiempo
                                RestauraLienzo.UtilizarRejilla = Hibernado.OpcionesCalculo.Antialias
                                RestauraLienzo.Rejilla = Hibernado.OpcionesCalculo.Rejilla
                                RestauraLienzo.GuardarImagenes = Hibernado.OpcionesCalculo.Guardar
                                RestauraLienzo.Refresco = Hibernado.OpcionesCalculo.Refrescar
                                RestauraLienzo.Paralelo = Hibernado.OpcionesCalculo.Paralelo

                                'Descarga y restauración de lo archivos de disco
                                Dim NombreCarpetaArchivo As String, ArchivosAntialias As Empaquetado

                                ' The package in the hibernation folder is extracted into a
                                ' temporary folder named after the archive file without its
                                ' extension. All file paths below are built on that folder.
                                ArchivosAntialias = New Empaquetado(Rutas.CarpetaHibernacionesFF & "\" & NombreCarpeta)

                                NombreCarpetaArchivo = System.IO.Path.GetFileNameWithoutExtension(ArchivosAntialias.RutaZip)
                                ArchivosAntialias.Descomprimir(Rutas.CarpetaTemporalHibernacionesFF & "\" & NombreCarpetaArchivo)

                                ' The .F2B file holds the saved bitmap. It is copied into a new
                                ' Bitmap so the result does not depend on the stream once the
                                ' Using block closes it.
                                Using FStream As FileStream = New FileStream(Rutas.CarpetaTemporalHibernacionesFF & "\" & NombreCarpetaArchivo & "\" &
                            Hibernado.Identificador & ".F2B", FileMode.Open, FileAccess.Read)

                                    ' With default refresh on, the working image gets a neutral
                                    ' gamma of 1.0 and the initial image is a clone of it.
                                    ' Otherwise the working image stays raw and only the initial
                                    ' image gets the parameters' gamma. Both paths pass the
                                    ' interruption point to AjustarGamma.
                                    If Comun.MainFormInstance.SubmenuActivarRefrescoDeImagenPorDefecto.Checked Then
                                        RestauraLienzo.MBCalculo = Imagenes.AjustarGamma(New Bitmap(Bitmap.FromStream(FStream)), 1.0F, Hibernado.DatosParametros.Interrupcion)
                                        RestauraLienzo.MBInicial = RestauraLienzo.MBCalculo.Clone
                                    Else
                                        RestauraLienzo.MBCalculo = New Bitmap(Bitmap.FromStream(FStream))
                                        RestauraLienzo.MBInicial = Imagenes.AjustarGamma(RestauraLienzo.MBCalculo.Clone, Parametros.Coloracion.CorreccionGamma, Hibernado.DatosParametros.Interrupcion)
                                    End If
                                    FStream.Close()
                                End Using

                                ' An .F2MZ archive holds the Buddhabrot channel matrices. It is
                                ' extracted into a tick-named subfolder so repeated restores do
                                ' not collide, and each matrix is read at the restored Ancho by
                                ' Alto.
                                If System.IO.File.Exists(Rutas.CarpetaTemporalHibernacionesFF & "\" & NombreCarpetaArchivo & "\" &
                                        Hibernado.Identificador & ".F2MZ") Then
                                    Dim DescompresorZIP As Empaquetado, CarpetaMatrices As DirectoryInfo
                                    DescompresorZIP = New Empaquetado(Rutas.CarpetaTemporalHibernacionesFF & "\" & NombreCarpetaArchivo & "\" &
                                        Hibernado.Identificador & ".F2MZ")
                                    CarpetaMatrices = New DirectoryInfo(Rutas.CarpetaTemporalHibernacionesFF & "\" & NombreCarpetaArchivo & "\" & Date.Now.Ticks)
                                    DescompresorZIP.Descomprimir(CarpetaMatrices.FullName)
                                    RestauraLienzo.MatrizA = VuelcaArchivoEnMatriz(RestauraLienzo.Ancho, RestauraLienzo.Alto, CarpetaMatrices.FullName & "\" & Hibernado.Identificador & ".F2MR")
                                    RestauraLienzo.MatrizB = VuelcaArchivoEnMatriz(RestauraLienzo.Ancho, RestauraLienzo.Alto, CarpetaMatrices.FullName & "\" & Hibernado.Identificador & ".F2MG")
                                    Dim FIMatrizB As FileInfo
                                    FIMatrizB = New FileInfo(CarpetaMatrices.FullName & "\" & Hibernado.Identificador & ".F2MB")
                                    ' Only two channels need no C matrix, so MatrizC is left
                                    ' untouched when the .F2MB file is absent.
                                    If FIMatrizB.Exists Then 'Si trabaja con únicamente 2 canales no es necesavia la matriz C
                                        RestauraLienzo.MatrizC = VuelcaArchivoEnMatriz(RestauraLienzo.Ancho, RestauraLienzo.Alto, FIMatrizB.FullName)
                                    End If
                                    RestauraLienzo.maxValorA = Hibernado.DatosBuddhabrot.ValorR
                                    RestauraLienzo.maxValorB = Hibernado.DatosBuddhabrot.ValorG
                                    RestauraLienzo.maxValorC = Hibernado.DatosBuddhabrot.ValorB
                                ElseIf System.IO.File.Exists(Rutas.CarpetaTemporalHibernacionesFF & "\" & NombreCarpetaArchivo & "\" &
                                        Hibernado.Identificador & ".F2MH") Then
                                    RestauraLienzo.MatrizA = VuelcaArchivoEnMatriz(RestauraLienzo.Ancho, RestauraLienzo.Alto, Rutas.CarpetaTemporalHibernacionesFF & "\" & NombreCarpetaArchivo & "\" &
                                        Hibernado.Identificador & ".F2MH")
                                    RestauraLienzo.maxValorA = Hibernado.DatosIFS.MaxHits
                                End If
                                ' The whole temporary hibernation folder is removed once the
                                ' bitmap and matrices have been read. Any failure while deleting
                                ' is cleared and ignored, so it cannot stop the restore.
                                Try
                                    Dim CarpetaTemporal As DirectoryInfo
                                    CarpetaTemporal = New DirectoryInfo(Rutas.CarpetaTemporalHibernacionesFF)
                                    If CarpetaTemporal.Exists Then CarpetaTemporal.Delete(True)
                                Catch ex As System.Exception
                                    Err.Clear()
                                End Try

                                ' The restored canvas becomes active only after it is fully
                                ' populated, and it is attached to the main MDI form afterwards.
                                Comun.MainFormInstance.FRMActivo = RestauraLienzo
                                Comun.MainFormInstance.FRMActivo.MdiParent = Comun.MainFormInstance
                                NuevoLienzo = True

                            Case Enumeraciones.TipoExportacion.BACKUP_RENDER
                                ' Render backups are resumed by a separate method that runs
                                ' asynchronously. The GoTo skips all the shared setup below and
                                ' goes straight to the refresh and flag restore.
                                Parametros = Serializador.DeserializaParametrosPortables(Resultado2(2)) 'PropiedadJSON
                                If Not IsNothing(Parametros) Then
                                    'Proceso para restaurar la imagen y las matrices

                                    'Necesidad de un metodo independiente por asincronía
                                    ReanudarBackupRenderizador(NombreCarpeta, Hibernado, Parametros)
                                    GoTo Finalizar
                                End If
                        End Select
                    End If
                End If
        End Select

        ' Everything from here on runs only if some branch produced parameters. A failed
        ' deserialization leaves any newly created canvas hidden.
        If Not IsNothing(Parametros) Then
            ' The old _Parametros object is disposed before it is replaced with the one built from
            ' the portable parameters and the history snapshot.
            If Not IsNothing(Comun.MainFormInstance.FRMActivo._Parametros) Then Comun.MainFormInstance.FRMActivo._Parametros.Dispose()
            Comun.MainFormInstance.FRMActivo._Parametros = DameParametros(Parametros, DialogosExternos, Origen, True)

            Dim MantenerPreviaFormulada As Boolean
            MantenerPreviaFormulada = False

            ' For formula algorithms, a formula name in the rebuilt parameters that differs from
            ' the stored one resets all progress and timing. It also sets MantenerPreviaFormulada,
            ' which changes how the canvas is handled below.
            If Consultas.EsFamiliaFormula(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo) Then
                If Comun.MainFormInstance.FRMActivo._Parametros.Formula.Nombre <> Parametros.Fractal.ParametrosFormula.Nombre Then
                    Comun.MainFormInstance.FRMActivo.Interrupcion = 0
                    Comun.MainFormInstance.FRMActivo.InterrupcionSub = Nothing
                    Comun.MainFormInstance.FRMActivo.ProgresoImagenRapida = 0
                    Comun.MainFormInstance.FRMActivo.InicializadorCronometro = 0
                    MantenerPreviaFormulada = True
                End If
            End If
            If MantenerPreviaFormulada Then
                ' On a formula mismatch, any restored canvas is dropped and a fresh blank canvas
                ' becomes active. Case Else below does not show this canvas.
                If Not IsNothing(RestauraLienzo) Then RestauraLienzo.Parent = Nothing : RestauraLienzo = Nothing
                Comun.MainFormInstance.FRMActivo = New FRMLienzo With {.MdiParent = Comun.MainFormInstance, .WindowState = FormWindowState.Normal}
            Else
                ' Hibernated canvases keep the Ancho and Alto read from the file. Every other
                ' source sizes the canvas from the aspect ratio of the fractal's coordinate
                ' window.
                If Not (Origen = Enumeraciones.OrigenCargaParametros.HIBERNADOS Or Origen = Enumeraciones.OrigenCargaParametros.EXTERNOS_F2ZH) Then
                    'Cuando se crea un nuevo lienzo se asume la resolución del fractal a cargar
                    Dim Proporcion As Double, nOpcionResolucion As Byte, PorcentajeZoom As Double
                    ' Proporcion is the width-to-height ratio of the complex-plane window; for
                    ' example, X from -2 to 2 and Y from -1.5 to 1.5 gives 4/3.
                    Proporcion = (Comun.MainFormInstance.FRMActivo._Parametros.FXmax - Comun.MainFormInstance.FRMActivo._Parametros.FXmin) / (Comun.MainFormInstance.FRMActivo._Parametros.FYmax - Comun.MainFormInstance.FRMActivo._Parametros.FYmin)
                    nOpcionResolucion = 0
                    ' Preset tables are indexed by nOpcionResolucion, which is 1 when more than
                    ' one thread is available or parallel calculation is on by default, and 0
                    ' otherwise.
                    If Comun.NumeroHilos > 1 OrElse Comun.MainFormInstance.SubmenuActivarCalculoParaleloPorDefecto.Checked Then nOpcionResolucion = 1
                    ' The ratio is formatted to three decimals, cut to its first four characters
                    ' and scaled by 100. For example, text starting "1.33" becomes 133, which is
                    ' matched against the preset aspect percentages below.
                    PorcentajeZoom = Comun.StringToDouble(Strings.Left(Comun.FormateaNumero(Proporcion, 3, False), 4), Comun.CIMostrar) * 100
                    Dim PrimeraResolucion As Size
                    Select Case PorcentajeZoom
                        Case 100
                            PrimeraResolucion = FRMTamaño.Resoluciones100(nOpcionResolucion)
                        Case 133
                            PrimeraResolucion = FRMTamaño.Resoluciones133(nOpcionResolucion)
                        Case 150
                            PrimeraResolucion = FRMTamaño.Resoluciones150(nOpcionResolucion)
                        Case 160
                            PrimeraResolucion = FRMTamaño.Resoluciones160(nOpcionResolucion)
                        Case 177
                            PrimeraResolucion = FRMTamaño.Resoluciones177(nOpcionResolucion)
                        Case 239 'La resolución real es 238.956521 incrementado automáticamente a 239
                            PrimeraResolucion = FRMTamaño.Resoluciones239(nOpcionResolucion)
                        ' Wider ratios with no preset keep the 100 table's width, never less than
                        ' the minimum window width. Height is width divided by the ratio, at least
                        ' 1; with a width of 800 and a ratio of 2 this gives 800 by 400.
                        Case Is > 100
                            Dim PrimeraAnchura As Integer
                            PrimeraAnchura = System.Math.Max(FRMTamaño.Resoluciones100(nOpcionResolucion).Width, SystemInformation.MinimumWindowSize.Width)
                            PrimeraResolucion = New Size(PrimeraAnchura, CInt(Math.Max(PrimeraAnchura / Proporcion, 1)))
                        ' Taller ratios scale the 100 table's width by the ratio, then clamp it to
                        ' the minimum window width. With 800 and a ratio of 0.5 the width is 400
                        ' and the height is 400 / 0.5 = 800.
                        Case Is < 100
                            Dim PrimeraAnchura As Integer
                            PrimeraAnchura = CInt(FRMTamaño.Resoluciones100(nOpcionResolucion).Width * Proporcion)
                            PrimeraAnchura = System.Math.Max(PrimeraAnchura, SystemInformation.MinimumWindowSize.Width)
                            PrimeraResolucion = New Size(PrimeraAnchura, CInt(Math.Max(PrimeraAnchura / Proporcion, 1)))
                    End Select
                    Comun.MainFormInstance.FRMActivo.Ancho = PrimeraResolucion.Width
                    Comun.MainFormInstance.FRMActivo.Alto = PrimeraResolucion.Height
                End If

                ' Mandelbox 2D and Lyapunov-component algorithms always get a forced x2 antialias
                ' grid, overriding any grid restored from history or hibernation.
                If Consultas.EsFamiliaMandelbox2D(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo) Or Consultas.EsComponenteLyapunov(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo) Then
                    Comun.MainFormInstance.FRMActivo.UtilizarRejilla = Enumeraciones.TipoEjecucion.SIEMPRE
                    Comun.MainFormInstance.FRMActivo.Rejilla = Enumeraciones.TamañoRejillaAntiAlias.x2
                End If

                ' Every source except HISTORIAL takes the menu defaults for guides, scrolling,
                ' refresh and parallelism. For hibernated canvases, this replaces the Refresco and
                ' Paralelo values read from the file.
                If Origen <> Enumeraciones.OrigenCargaParametros.HISTORIAL Then
                    Comun.MainFormInstance.FRMActivo.MostrarGuiasMedios = Comun.MainFormInstance.SubmenuMostrarGuiasMediosPorDefecto.Checked
                    Comun.MainFormInstance.FRMActivo.MostrarGuiasTercios = Comun.MainFormInstance.SubmenuMostrarGuiasTerciosPorDefecto.Checked
                    Comun.MainFormInstance.FRMActivo.MostrarGuiasAureasR = Comun.MainFormInstance.SubmenuMostrarGuiasAureasRPorDefecto.Checked
                    Comun.MainFormInstance.FRMActivo.MostrarGuiasAureasL = Comun.MainFormInstance.SubmenuMostrarGuiasAureasLPorDefecto.Checked
                    Comun.MainFormInstance.FRMActivo.MostrarGuiasCirculoMaximo = Comun.MainFormInstance.SubmenuMostrarGuiasCirculoMaximoPorDefecto.Checked
                    Comun.MainFormInstance.FRMActivo.MostrarGuiasCirculoTercio = Comun.MainFormInstance.SubmenuMostrarGuiasCirculoTercioPorDefecto.Checked
                    Comun.MainFormInstance.FRMActivo.SinBarreras = Comun.MainFormInstance.SubmenuActivarDesplazamientoSinBarrerasPorDefecto.Checked

                    ' Fast scrolling needs the default to be on and the algorithm to be
                    ' non-special; Lyapunov components count as non-special.
                    Comun.MainFormInstance.FRMActivo.DesplazamientoRapido = Comun.MainFormInstance.SubmenuActivarDesplazamientoRapidoPorDefecto.Checked And (Not Consultas.EsAlgoritmoEspecial(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo) Or Consultas.EsComponenteLyapunov(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo))
                    Comun.MainFormInstance.FRMActivo.Refresco = Comun.MainFormInstance.SubmenuActivarRefrescoDeImagenPorDefecto.Checked
                    Comun.MainFormInstance.FRMActivo.Paralelo = Comun.MainFormInstance.SubmenuActivarCalculoParaleloPorDefecto.Checked
                End If
            End If
            ' HISTORIAL reconciles the window state of the active canvas and the main form with
            ' the size of the restored image. The Dibujar flags are always set before WindowState
            ' changes, so they are already in place when the state change is handled.
            Select Case Origen
                Case Enumeraciones.OrigenCargaParametros.HISTORIAL
                    If Comun.MainFormInstance.FRMActivo.WindowState = FormWindowState.Minimized Then
                        Comun.MainFormInstance.FRMActivo.DibujarNormal = False : Comun.MainFormInstance.FRMActivo.DibujarMax = True
                        Comun.MainFormInstance.FRMActivo.WindowState = FormWindowState.Normal
                    End If
                    ' An image the size of the screen in a maximized child under a normal main
                    ' form maximizes the main form instead, with no explicit redraw.
                    If Comun.MainFormInstance.FRMActivo.WindowState = FormWindowState.Maximized AndAlso Comun.MainFormInstance.WindowState = FormWindowState.Normal Then
                        If Comun.MainFormInstance.FRMActivo.MBLienzo.Size = My.Computer.Screen.Bounds.Size Then
                            Comun.MainFormInstance.FRMActivo.DibujarMax = True : Comun.MainFormInstance.DibujarMax = False
                            Comun.MainFormInstance.FRMActivo.DibujarNormal = False : Comun.MainFormInstance.DibujarNormal = True
                            Comun.MainFormInstance.WindowState = FormWindowState.Maximized
                            Exit Select
                        End If
                    End If
                    ' A normal child showing a screen-sized image maximizes both windows.
                    If Comun.MainFormInstance.FRMActivo.WindowState = FormWindowState.Normal Then
                        If Comun.MainFormInstance.FRMActivo.MBLienzo.Size = My.Computer.Screen.Bounds.Size Then
                            Comun.MainFormInstance.FRMActivo.DibujarMax = True : Comun.MainFormInstance.DibujarMax = False
                            Comun.MainFormInstance.FRMActivo.DibujarNormal = False : Comun.MainFormInstance.DibujarNormal = True
                            Comun.MainFormInstance.WindowState = FormWindowState.Maximized
                            Comun.MainFormInstance.FRMActivo.WindowState = FormWindowState.Maximized
                            Exit Select
                        End If
                    End If

                    ' When both windows are maximized but the image is not screen-sized, the child
                    ' returns to Normal, is resized to the image and is redrawn.
                    If Comun.MainFormInstance.FRMActivo.WindowState = FormWindowState.Maximized AndAlso Comun.MainFormInstance.WindowState = FormWindowState.Maximized Then
                        If Comun.MainFormInstance.FRMActivo.MBLienzo.Size <> My.Computer.Screen.Bounds.Size Then
                            Comun.MainFormInstance.FRMActivo.DibujarMax = True : Comun.MainFormInstance.FRMActivo.DibujarNormal = False
                            Comun.MainFormInstance.FRMActivo.WindowState = FormWindowState.Normal
                            Comun.MainFormInstance.FRMActivo.AjustaTamañoDelLienzo(Comun.MainFormInstance.FRMActivo.MBLienzo.Width, Comun.MainFormInstance.FRMActivo.MBLienzo.Height)
                            Comun.MainFormInstance.FRMActivo.DibujaFractal(False, False, True, True)
                            Exit Select
                        End If
                    End If

                    If Comun.MainFormInstance.FRMActivo.WindowState = FormWindowState.Maximized AndAlso Comun.MainFormInstance.WindowState = FormWindowState.Normal Then
                        'Alguna tarde calva Comun.MainFormInstance.FRMActivo entró en bucle entre este punto y FRMLienzo_ResizeEnd,
                        'por dejar MainForm normal
                        Comun.MainFormInstance.FRMActivo.DibujarMax = True : Comun.MainFormInstance.FRMActivo.DibujarNormal = False
                        Comun.MainFormInstance.FRMActivo.WindowState = FormWindowState.Normal
                        Comun.MainFormInstance.FRMActivo.AjustaTamañoDelLienzo(Comun.MainFormInstance.FRMActivo.MBLienzo.Width, Comun.MainFormInstance.FRMActivo.MBLienzo.Height)
                        Comun.MainFormInstance.FRMActivo.DibujaFractal(False, False, True, True)
                    Else
                        ' In every other state, the canvas is resized to the image dimensions and
                        ' redrawn with the same DibujaFractal arguments as the other paths.
                        Comun.MainFormInstance.FRMActivo.AjustaTamañoDelLienzo(Comun.MainFormInstance.FRMActivo.MBLienzo.Width, Comun.MainFormInstance.FRMActivo.MBLienzo.Height)
                        Comun.MainFormInstance.FRMActivo.DibujaFractal(False, False, True, True)
                    End If
                Case Enumeraciones.OrigenCargaParametros.APLICADOS
                    'Procedente el rexaplicar inmediato el código es de relleno
                Case Else
                    ' A newly created canvas is shown here unless the formula mismatch replaced
                    ' it. A canvas already marked as closing from start is then closed.
                    If NuevoLienzo Then If Not MantenerPreviaFormulada Then Comun.MainFormInstance.FRMActivo.Show()
                    If Comun.MainFormInstance.FRMActivo.Estado = Enumeraciones.EstadoFormulario.CERRANDO_DESDE_INICIO Then
                        Comun.MainFormInstance.FRMActivo.Close()
                    End If
            End Select
        End If
' Finalizar is reached by normal flow and by the render-backup jump. Both paths refresh this form
' and put TraspasandoEstado back to its saved value.
Finalizar:
        Me.Refresh()
        Comun.TraspasandoEstado = Concurrencia
    End Sub

End Class
