' Handles the name box and button that register the current parameters, imports palette files into
' the palette folder, and converts WebP, SVG and GIF pattern images into temporary PNG files.
' Registering sanitizes the name and looks it up in MainFormInstance.RegistroParametros. On a
' match it asks with a thumbnail preview before replacing the entry. It then calls
' RegistrarParametros, retries leftover files in CarpetaTemporalSalidaFF through SubeArchivo, and
' optionally exports and publishes. Importing first gathers candidate files, unpacking .F2CZ
' packages into CarpetaTemporalPaletasFF. It then validates, compares and copies each candidate,
' and finally deletes that temporary folder.
Imports System.ComponentModel

Imports System.Drawing.Drawing2D
Imports System.Globalization
Imports System.IO
Imports FFExplorer.Serializador

Partial Friend Class FRMArchivo
    Inherits System.Windows.Forms.Form

#Region "Variables de entorno"

    ' Variables para paletas volátiles (temporales)
#End Region

#Region "Menús contextuales"

#End Region

#Region "Eventos de los controles del formulario"
    ''' <summary>
    ''' Refreshes the registration form on every key release, except while TraspasandoEstado is
    ''' True.
    ''' </summary>
    Private Sub TXTNombreParametros_KeyUp(sender As Object, e As KeyEventArgs) Handles TXTNombreParametros.KeyUp
        ' Actualiza el formulario de parámetros de exportación
        If Not TraspasandoEstado Then FRMRegistrarParametros.ConfiguraFormulario(ModoConfiguracionFormularios.ACTUALIZADO)
    End Sub
    Private Sub TXTNombreParametros_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXTNombreParametros.LostFocus
        ' VB treats an empty string as equal to Nothing, so a cleared box also gets the grey
        ' placeholder text when it loses focus.
        If TXTNombreParametros.Text = Nothing Then
            TXTNombreParametros.ForeColor = Color.FromArgb(128, 128, 128)
            TXTNombreParametros.Text = Recursos.GetString("General_Nombre", CIRecursos)
        End If
    End Sub
    Private Sub TXTNombreParametros_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTNombreParametros.TextChanged
        ' La longitud máxima de los nombres de los archivos de parámetros es 64 caracteres
        If TXTNombreParametros.Text.Length > 64 Then
            ' Assigning Text moves the caret, so its position is saved and restored. The
            ' assignment raises TextChanged again, but the text is then exactly 64 characters
            ' long, so it does not truncate a second time.
            Dim PosicionCursor As Integer = TXTNombreParametros.SelectionStart
            TXTNombreParametros.Text = Microsoft.VisualBasic.Left(TXTNombreParametros.Text, 64)
            TXTNombreParametros.SelectionStart = PosicionCursor
        End If
        If Not TraspasandoEstado Then
            ' The placeholder test ignores case, so typing the placeholder word in any casing
            ' counts as no name. The ElseIf is the exact complement, so one of the two branches
            ' always runs and the register button is enabled only for a real, non-empty name.
            If UCase(TXTNombreParametros.Text) <> UCase(Recursos.GetString("General_Nombre", CIRecursos)) And TXTNombreParametros.Text <> Nothing Then
                ' Escriptura normal, se prepara el control
                TXTNombreParametros.ForeColor = Color.Black
                BTNRegistrarParametros.Enabled = True
            ElseIf UCase(TXTNombreParametros.Text) = UCase(Recursos.GetString("General_Nombre", CIRecursos)) Or TXTNombreParametros.Text = Nothing Then
                ' Aviso: mensaje de color gris, sin guardado disponible
                TXTNombreParametros.ForeColor = Color.FromArgb(128, 128, 128)
                BTNRegistrarParametros.Enabled = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Registers the current parameters under the typed name. It warns first when the applied
    ''' colouring uses an editor palette, and the environment stays locked from the name lookup
    ''' until the end. Every exit path after the lock calls BloquearEntornoDeParametros(False).
    ''' </summary>
    Friend Sub BTNRegistrarParametros_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNRegistrarParametros.Click
        ' Primero, alguna advertencia relacionada con la paleta del editor
        If TienePaletaEditor(DeserializaParametrosPortables(MainFormInstance.FRMActivo.UltimosParametrosAplicadosJSON).Coloracion) Then
            ' Answering No leaves before the environment is locked, so nothing needs to be undone.
            Select Case MsgBox(Recursos.GetString("General_AdvertenciaPaleta", CIRecursos), MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.Question, Recursos.GetString("General_Atencion", CIRecursos))
                Case MsgBoxResult.No
                    Exit Sub
            End Select
        End If

        ' Bloqueamos la aplicación
        BloquearEntornoDeParametros(True)

        ' Buscamos una coincidencia con el nombre de archivo que se va a guardar
        TXTNombreParametros.Text = Trim(SustituyeCaracteresNoValidosRuta(TXTNombreParametros.Text, "_"c))
        ' The name is sanitized and trimmed before the search, so the lookup uses the same name
        ' that is later registered. A result of -1 means no entry has that name, and the index is
        ' kept in the form field ResultadoBusquedaRegistrar.
        ResultadoBusquedaRegistrar = Array.FindIndex(MainFormInstance.RegistroParametros, AddressOf EsIgualA_TXTNombreParametros_Text)
        Dim ParametrosPortablesAI As ParametrosPortables = Nothing
        If ResultadoBusquedaRegistrar > -1 Then
            ' The preview is 54x54. With a half-width of 27, R1 starts at (5,5) and is 24x24 for
            ' the stored thumbnail with a red border. R2 starts at (21,21) and is 32x32 for the
            ' current canvas with a green border, overlapping the first.
            Dim MB As New Bitmap(54, 54)
            Dim G As Graphics = Graphics.FromImage(MB)
            Dim R1 As New Rectangle(New Point((MB.Width / 2) - 22, (MB.Height / 2) - 22), New Size(24, 24))
            Dim R2 As New Rectangle(New Point((MB.Width / 2) - 6, (MB.Height / 2) - 6), New Size(32, 32))
            G.InterpolationMode = InterpolationMode.HighQualityBicubic
            G.DrawImage(ILMiniaturasPuntos.Images(TXTNombreParametros.Text), R1)
            G.DrawRectangle(Pens.Red, R1)
            Using BMPLienzo As New Bitmap(MainFormInstance.FRMActivo.MBLienzo, New Size(32, 32))
                G.DrawImage(BMPLienzo, R2)
            End Using
            G.DrawRectangle(Pens.LimeGreen, R2)
            G.Dispose()
            ' On Yes, the new parameters are built into ParametrosPortablesAI before the old entry
            ' and its thumbnails are deleted, and the same name is then registered again. No or
            ' Cancel unlocks, frees the preview and leaves with nothing changed.
            Select Case New DLGMensajes(TipoDialogo.SI_NO, Replace(Recursos.GetString("FRMArchivo_Mensaje03", CIRecursos), "###", UCase(TXTNombreParametros.Text)), MB, "", 0, False).DialogResult
                Case System.Windows.Forms.DialogResult.Yes
                    ' Actualizamos el archivo con los parámetros actuales
                    ParametrosPortablesAI = DeserializaParametrosPortables(FRMExportarParametros.DameParametrosJSON(TipoParametros.AUTOMATICO, MainFormInstance.FRMActivo, False, Nothing, TXTComentarioParametros.Text, Imagenes.DameB64Imagen(MainFormInstance.FRMActivo.MBLienzo, True, Enumeraciones.TamañosDeMiniatura.x24)))
                    ' Borramos los parámetros y eliminamos las miniaturas
                    BorrarParametros(ResultadoBusquedaRegistrar, True)
                    ReorganizarImagenesParametros()
                    ResultadoBusquedaRegistrar = -1
                Case System.Windows.Forms.DialogResult.No, System.Windows.Forms.DialogResult.Cancel
                    BloquearEntornoDeParametros(False)
                    MB.Dispose()
                    Exit Sub
            End Select
            MB.Dispose()
        End If
        ' ParametrosPortablesAI is Nothing for a new name and holds the freshly built parameters
        ' when an existing entry was replaced.
        RegistrarParametros(TXTNombreParametros.Text, False, ParametrosPortablesAI)
        ' Select-all is only usable when the list holds at least one item.
        CHKSeleccionarTodosLosParametrosRegistrados.Enabled = LVParametrosRegistrados.Items.Count > 0

        ' Al final, el almacenamiento temporal debería estar vacío
        Dim DI As New DirectoryInfo(CarpetaTemporalSalidaFF)
        If DI.Exists Then
            ' Each leftover file is passed to SubeArchivo and deleted only when that returns True.
            ' Delete failures are swallowed so a locked file does not stop the registration.
            For Each SingleFile As FileInfo In DI.GetFiles
                If SubeArchivo(SingleFile.FullName) Then
                    Try
                        SingleFile.Delete()
                    Catch ex As Exception
                        Err.Clear()
                    End Try
                End If
            Next
            ' The folder is removed only if the pass above emptied it. Files for which SubeArchivo
            ' returned False stay for the next registration.
            If DI.GetFiles.Length = 0 Then
                Try
                    DI.Delete(True)
                Catch ex As Exception
                    Err.Clear()
                End Try
            End If
        End If

        ' Exportamos el archivo en la ruta temporal
        If CHKPublicar.Checked Then
            ' The export description has four lines: the algorithm name, the parameter name, the
            ' comment with its line breaks flattened to spaces, and the version. The version uses
            ' the invariant culture, so version 3.2.15 gives "v3.2.15".
            Dim AFR As FileInfo = New FileInfo(FRMExportarParametros.ExportarParametros(MainFormInstance.FRMActivo, Enumeraciones.TipoExportacion.ENVIAR, Nothing, Diccionarios.TipoAlgoritmoNombre(MainFormInstance.FRMActivo._Parametros.Algoritmo) + vbNewLine + TXTNombreParametros.Text + vbNewLine + Replace(TXTComentarioParametros.Text, vbNewLine, " ") + vbNewLine + "v" + String.Format(CultureInfo.InvariantCulture, "{0}.{1}.{2}", My.Application.Info.Version.Major,
                                                                                                                                                                                                                                                                                          My.Application.Info.Version.Minor,
                                                                                                                                                                                                                                                                                          My.Application.Info.Version.Build)))
            ' A returned path whose file name is exactly "error" is treated as a failed export,
            ' and nothing is published.
            If AFR.Name <> "error" Then
                If SubeArchivo(AFR.FullName) Then
                    Try
                        AFR.Delete()
                    Catch ex As Exception
                        Err.Clear()
                    End Try
                Else
                    ' Finalmente, movemos el archivo al directorio temporal definitivo, si es posible
                    DI.Refresh()
                    ' Refresh is needed because the folder may have been deleted above, leaving
                    ' the cached Exists value stale.
                    If Not DI.Exists Then DI.Create()
                    ' A file whose upload failed is parked in the temporary output folder so the
                    ' loop above retries it on the next registration. MoveTo fails on an existing
                    ' target, so the old copy is deleted first. A file that ExportarParametros
                    ' already wrote there is that same file, and it stays as it is.
                    Try
                        Dim AFR_FULL As FileInfo = New FileInfo(DI.FullName + "\" + AFR.Name)
                        If Not String.Equals(AFR_FULL.FullName, AFR.FullName, StringComparison.OrdinalIgnoreCase) Then
                            If AFR_FULL.Exists Then AFR_FULL.Delete()
                            AFR.MoveTo(AFR_FULL.FullName)
                        End If
                    Catch ex As Exception
                        Err.Clear()
                    End Try
                End If
            End If
        End If

        ' Clearing Text raises TextChanged, which greys the box and disables the register button
        ' unless TraspasandoEstado is set.
        TXTNombreParametros.ForeColor = Color.FromArgb(128, 128, 128)
        TXTNombreParametros.Text = Nothing
        FRMRegistrarParametros.TXTNombreParametros.Clear()

        ' If the name box still holds focus, moving focus to the preview raises its LostFocus,
        ' which shows the grey placeholder again.
        PBVistaPrevia.Focus()
        BloquearEntornoDeParametros(False)
    End Sub
#End Region

#Region "Importar paletas"
    ''' <summary>
    ''' Imports palettes in two passes. The first pass sorts input by extension: .F2CZ packages are
    ''' unpacked, plain .F2C/.F2CC/.TXT/.MAP files are queued in Origen, and other extensions are
    ''' ignored without notice. The second pass validates each queued file, skips exact duplicates,
    ''' resolves conflicts with the user and copies the result into CarpetaPaletasFF. NombreArchivo,
    ''' when given, labels the dialogs and suppresses the final success message.
    ''' </summary>
    Friend Sub ImportarPaletas(ByVal Archivos() As String, Optional ByVal NombreArchivo As String = Nothing)
        TPPaletas.Cursor = Cursors.WaitCursor

        ' MostrarDialogosOverwrite acts as "overwrite all" and MaintainNoOverwrite as "skip all".
        ' Once either is set, no further conflict dialog is shown. Overwrite keeps its value
        ' between iterations.
        Dim MostrarDialogosOverwrite, MaintainNoOverwrite As Boolean
        Dim ArchivoActual As FileInfo = Nothing
        Dim Overwrite As Boolean = True
        Dim ConteoCopiados As Integer = 0

        ' Variables de implementación
        Dim PaletasNoImportadas As String() = New String() {}

        Dim Extension As String = Nothing

        Dim Origen As String() = New String() {}
        For Each SingleFile As String In Archivos
            Application.DoEvents()
            Extension = UCase(Path.GetExtension(SingleFile))
            If Extension = ".F2CZ" Then
                ' Each package is unpacked into a folder named after it, below the temporary
                ' palette folder that is deleted at the end.
                Dim DI_CarpetaDescomprimir As New DirectoryInfo(CarpetaTemporalPaletasFF + "\" + Path.GetFileNameWithoutExtension(SingleFile))
                Dim F2CZ As New Empaquetado(SingleFile)
                F2CZ.Descomprimir(DI_CarpetaDescomprimir.FullName)
                For Each DescompressedFile As String In Directory.GetFiles(DI_CarpetaDescomprimir.FullName, "*.F2C*")
                    ' EndsWith compares case-sensitively, so only members with upper-case
                    ' extensions reach these branches. A name ending ".F2CP" does not end with
                    ' ".F2C", so the first two tests never overlap.
                    If DescompressedFile.EndsWith(".F2C") Then
                        ' Es una paleta normal
                        ReDim Preserve Origen(Origen.Length)
                        Origen(Origen.Length - 1) = DescompressedFile
                    ElseIf DescompressedFile.EndsWith(".F2CP") Then
                        ' Es una paleta volátil REGISTRADA de coloración
                        ReDim Preserve PaletasVolatilesColoracion(PaletasVolatilesColoracion.Length)
                        PaletasVolatilesColoracion(PaletasVolatilesColoracion.Length - 1) = PaletaColor.DamePaletaDesdeArchivo(DescompressedFile, Nothing, 0, -1)
                    ElseIf Path.GetExtension(DescompressedFile).Contains(".F2CT_") Then
                        ' Es una paleta volátil REGISTRADA de trampas
                        Dim Index As Integer = Val(Mid(DescompressedFile, InStrRev(DescompressedFile, "_") + 1))
                        ReDim Preserve PaletasVolatilesTrampa(PaletasVolatilesTrampa.Length)
                        PaletasVolatilesTrampa(PaletasVolatilesTrampa.Length - 1) = PaletaColor.DamePaletaDesdeArchivo(DescompressedFile, Nothing, 0, Index)
                    End If
                Next
            ElseIf Extension = ".F2C" Or Extension = ".F2CC" Or Extension = ".TXT" Or Extension = ".MAP" Then
                ' Directly selected palette files join the same queue as those taken from
                ' packages.
                ReDim Preserve Origen(Origen.Length)
                Origen(Origen.Length - 1) = SingleFile
            End If
        Next
        ' Exportar paletas válidas
        For Each SingleFile As String In Origen
            ' Refrescamos el formulario
            Application.DoEvents()
            ' Obtenemos el índice correspondiente a la iteración actual
            Dim iIndice As Integer = Array.IndexOf(Origen, SingleFile)
            Extension = UCase(Path.GetExtension(SingleFile))
            ' Comprobamos si la paleta es compatible y la adaptamos
            If CompruebaOAdaptaPaleta(SingleFile) Then
                ' The target name is upper-cased. Text and map sources become .F2C files; for
                ' example, "warm.txt" becomes "WARM.TXT" and then "WARM.F2C". The source file is
                ' copied as it is, under that name.
                If Extension = ".F2C" Or Extension = ".F2CC" Then
                    ArchivoActual = New FileInfo(CarpetaPaletasFF + "\" + UCase(Path.GetFileName(SingleFile)))
                ElseIf Extension = ".TXT" OrElse Extension = ".MAP" Then
                    ArchivoActual = New FileInfo(CarpetaPaletasFF + "\" + Replace(UCase(Path.GetFileName(SingleFile)), Extension, ".F2C"))
                End If
            Else
                ' Paleta no válida, continuamos con la siguiente
                ReDim Preserve PaletasNoImportadas(PaletasNoImportadas.Length)
                PaletasNoImportadas(PaletasNoImportadas.Length - 1) = Path.GetFileNameWithoutExtension(SingleFile)
                Continue For
            End If
            If ArchivoActual.Exists Then
                ' Si los archivos son idénticos avanzamos al siguiente
                If ObtieneHashDeArchivo(SingleFile, Criptografia.Codificacion.B64) = ObtieneHashDeArchivo(ArchivoActual.FullName, Criptografia.Codificacion.B64) Then
                    ' No hay que hacer nada
                    Continue For
                Else
                    ' The preview is drawn only when colours can be read from both files;
                    ' otherwise the plain exclamation icon is shown. The existing palette goes at
                    ' (1,1) with a red border and the incoming one at (21,21) with a green border,
                    ' both 32x32.
                    If Not MostrarDialogosOverwrite And Not MaintainNoOverwrite Then
                        Dim Colores1() As Color = DameColoresDeArchivo_F2C_F2CC(SingleFile)
                        Dim Colores2() As Color = DameColoresDeArchivo_F2C_F2CC(ArchivoActual.FullName)
                        Dim BMPColores As Bitmap = SystemIcons.Exclamation.ToBitmap()
                        If Colores1.Length > 0 And Colores2.Length > 0 Then
                            BMPColores.Dispose()
                            BMPColores = New Bitmap(54, 54)
                            Dim G As Graphics = Graphics.FromImage(BMPColores)
                            Dim R1 As New Rectangle(New Point((BMPColores.Width / 2) - 26, (BMPColores.Height / 2) - 26), New Size(32, 32))
                            Dim R2 As New Rectangle(New Point((BMPColores.Width / 2) - 6, (BMPColores.Height / 2) - 6), New Size(32, 32))
                            Using Icono2 As Image = PaletaColor.DameIconoSecuenciaColor(Colores2, 32)
                                G.DrawImage(Icono2, R1)
                            End Using
                            G.DrawRectangle(Pens.Red, R1)
                            Using Icono1 As Image = PaletaColor.DameIconoSecuenciaColor(Colores1, 32)
                                G.DrawImage(Icono1, R2)
                            End Using
                            G.DrawRectangle(Pens.LimeGreen, R2)
                            G.Dispose()
                        End If

                        ' Preguntamos para sobrescribir la paleta existente
                        Select Case New DLGMensajes(If(iIndice = Origen.Length - 1, TipoDialogo.SI_NO_DESCARTAR, TipoDialogo.SI_NO), Replace(Recursos.GetString("General_MensajeO", CIRecursos), "###", UCase(Replace(ArchivoActual.Name, ArchivoActual.Extension, Nothing))), BMPColores, If(NombreArchivo <> Nothing, Recursos.GetString("General_Importando", CIRecursos) + ": " + NombreArchivo, Nothing), 0, False).DialogResult
                            ' Abort stops the whole loop; files already copied stay copied and the
                            ' cleanup below still runs. Retry and Ignore also set the sticky "all"
                            ' flags.
                            Case System.Windows.Forms.DialogResult.Abort
                                BMPColores.Dispose()
                                Exit For
                            Case System.Windows.Forms.DialogResult.Yes
                                Overwrite = True
                            Case System.Windows.Forms.DialogResult.Retry
                                Overwrite = True
                                MostrarDialogosOverwrite = True
                            Case System.Windows.Forms.DialogResult.No, System.Windows.Forms.DialogResult.Cancel
                                Overwrite = False
                            Case System.Windows.Forms.DialogResult.Ignore
                                Overwrite = False
                                MaintainNoOverwrite = True
                        End Select
                        BMPColores.Dispose()
                    End If
                    ' After any dialog, the sticky flags override the per-file answer, so later
                    ' conflicts follow the "all" choice without asking.
                    If MostrarDialogosOverwrite Then
                        Overwrite = True
                    ElseIf MaintainNoOverwrite Then
                        Overwrite = False
                    End If
                    If Not Overwrite Then
                        Continue For
                    End If
                End If
            End If
            Try
                ' The copy overwrites an existing target; ConteoCopiados counts only copies that
                ' succeeded.
                File.Copy(SingleFile, ArchivoActual.FullName, True)
                ConteoCopiados += 1
            Catch ex As Exception When Err.Number <> 0
                ' Error number 57 gets the FRMArchivo_Mensaje06 text with the target name, and any
                ' other error shows its raw description. In both cases the loop moves on to the
                ' next file.
                If Err.Number = 57 Then
                    MsgBox(Replace(Recursos.GetString("FRMArchivo_Mensaje06", CIRecursos), "###", UCase(ArchivoActual.Name)), MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
                Else
                    MsgBox(Err.Description, MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
                End If
            End Try
        Next
        ' The palette list is rescanned only when something was actually copied.
        If ConteoCopiados > 0 Then BuscarArchivosPaleta()
        ' Notificaciones internas
        ' Bloque 01: Todas las paletas fueron válidas
        If ConteoCopiados > 0 And PaletasNoImportadas.Length = 0 Then
            If NombreArchivo = Nothing Then
                Dim DLGInformacion As New DLGMensajes(TipoDialogo.INFORMACION, Recursos.GetString("FRMArchivo_Mensaje05", CIRecursos), SystemIcons.Information.ToBitmap(), Recursos.GetString("General_Atencion", CIRecursos), 3, True)
            End If
        ElseIf PaletasNoImportadas.Length > 0 Then
            Dim DLGEnlace As New DLGInformacionEnlace(Recursos.GetString("General_Atencion", CIRecursos),
                                     Recursos.GetString("General_MensajeG_Texto", CIRecursos),
                                      Recursos.GetString("General_MensajeG_TextoEnlace", CIRecursos), Join(PaletasNoImportadas, ", "), SystemIcons.Information, True)
        End If

        ' Una vez terminado el proceso, eliminarmos las imágenes temporales
        Try
            ' This runs even after Abort, and removes every unpacked package; failures are
            ' swallowed.
            Dim DI_Temporal As New DirectoryInfo(CarpetaTemporalPaletasFF)
            If DI_Temporal.Exists Then DI_Temporal.Delete(True)
        Catch ex As Exception
            Err.Clear()
        End Try

        TPPaletas.Cursor = Cursors.Default
    End Sub
#End Region

#Region "Funciones relacionadas"
    ''' <summary>
    ''' Decodes a WebP file, trims its borders with RecortaBordesImagen and saves it as PNG data
    ''' under an upper-cased ".TMP" name in CarpetaTemporalPatronesFF. For example, "leaf.webp"
    ''' becomes "LEAF.TMP". On success the path is appended to PatronesProcesados; on any failure
    ''' only the file name is appended to Errores. Both arrays are grown in place through ByRef.
    ''' </summary>
    Private Sub ConvertirWebpPNG(ByVal Archivo As String, ByRef PatronesProcesados As String(), ByRef Errores As String())
        Dim DI_TMP As New DirectoryInfo(CarpetaTemporalPatronesFF)
        Try
            ' Prepara el directorio temporal si no se ha creado aún
            If Not DI_TMP.Exists Then DI_TMP.Create()

            Using bmpDecodificado As Image = WebPDecoder.DecodeWebPToBitmap(Archivo), bmpx As New Bitmap(bmpDecodificado)
                Dim Salida As String = Path.Combine(DI_TMP.FullName, UCase(Path.GetFileName(Archivo)))
                Salida = Microsoft.VisualBasic.Left(Salida, InStrRev(Salida, ".") - 1) + ".TMP"
                Using BMPRecortado As Bitmap = RecortaBordesImagen(bmpx)
                    BMPRecortado.Save(Salida, System.Drawing.Imaging.ImageFormat.Png)
                End Using
                ReDim Preserve PatronesProcesados(PatronesProcesados.Length)
                PatronesProcesados(PatronesProcesados.Length - 1) = Salida
            End Using
        Catch ex As Exception
            ReDim Preserve Errores(Errores.Length)
            Errores(Errores.Length - 1) = Path.GetFileName(Archivo)
        End Try
    End Sub
    ''' <summary>
    ''' Works like the WebP conversion, except the SVG is rendered at TamañoSVG before being trimmed
    ''' and saved as a ".TMP" PNG.
    ''' </summary>
    Private Sub ConvertirSvgPNG(ByVal Archivo As String, ByRef PatronesProcesados As String(), ByRef Errores As String())
        Dim DI_TMP As New DirectoryInfo(CarpetaTemporalPatronesFF)
        Try
            ' Prepara el directorio temporal si no se ha creado aún
            If Not DI_TMP.Exists Then DI_TMP.Create()

            Using bmpDecodificado As Image = SvgDecoder.DecodeSvgToBitmap(Archivo, TamañoSVG), bmpx As New Bitmap(bmpDecodificado)
                Dim Salida As String = Path.Combine(DI_TMP.FullName, UCase(Path.GetFileName(Archivo)))
                Salida = Microsoft.VisualBasic.Left(Salida, InStrRev(Salida, ".") - 1) + ".TMP"
                Using BMPRecortado As Bitmap = RecortaBordesImagen(bmpx)
                    BMPRecortado.Save(Salida, System.Drawing.Imaging.ImageFormat.Png)
                End Using

                ReDim Preserve PatronesProcesados(PatronesProcesados.Length)
                PatronesProcesados(PatronesProcesados.Length - 1) = Salida
            End Using
        Catch ex As Exception
            ReDim Preserve Errores(Errores.Length)
            Errores(Errores.Length - 1) = Path.GetFileName(Archivo)
        End Try
    End Sub
    Private Sub ExtraeFotogramasGif(ByVal Archivo As String, ByRef PatronesProcesados As String(), ByRef Errores As String())
        ' The folder name is the base name plus "-gif". VB Replace with a Start argument returns
        ' the string from that position, so for "Anim.gif", Left gives "Anim", Replace on ".gif"
        ' gives "-gif", and the folder is "Anim-gif".
        Dim iCarpetaTemporal As New DirectoryInfo(CarpetaTemporalPatronesFF + "\" + Microsoft.VisualBasic.Left(Path.GetFileName(Archivo), InStrRev(Path.GetFileName(Archivo), ".") - 1) + Replace(Path.GetFileName(Archivo), Path.GetExtension(Archivo), "-gif", InStrRev(Path.GetFileName(Archivo), "."), Compare:=CompareMethod.Text))

        ' Prepara los datos de salida
        Dim Salida = New String() {}
        Dim bmpx As Bitmap = Nothing
        Try
            bmpx = New Bitmap(Archivo)
            Dim objDimension As New System.Drawing.Imaging.FrameDimension(bmpx.FrameDimensionsList(0))
            ' Obtiene el número total de imágenes en el Gif
            Dim aFrameCount As Integer = bmpx.GetFrameCount(objDimension)

            ' A multi-frame GIF is split into one PNG per frame inside the per-file folder. A
            ' single-frame GIF is added to PatronesProcesados as its original path, with no
            ' temporary copy.
            If aFrameCount > 1 Then
                ' GIF animado
                If Not iCarpetaTemporal.Exists Then iCarpetaTemporal.Create()

                For c As Integer = 0 To aFrameCount - 1
                    Application.DoEvents()
                    Dim SingleImage As String = Nothing
                    bmpx.SelectActiveFrame(objDimension, c)
                    Using SingleBMP As New Bitmap(bmpx)
                        SingleImage = Path.Combine(iCarpetaTemporal.FullName, UCase(Path.GetFileName(Archivo)))
                        ' Frame numbers are zero-padded to the digit count of the frame total. For
                        ' example, 12 frames of "anim.gif" give "ANIM-gif00.TMP" up to
                        ' "ANIM-gif11.TMP".
                        SingleImage = Microsoft.VisualBasic.Left(SingleImage, InStrRev(SingleImage, ".") - 1) + "-gif" + Format(c, StrDup(aFrameCount.ToString.Length, "0")) + ".TMP"
                        SingleBMP.Save(SingleImage, System.Drawing.Imaging.ImageFormat.Png)
                    End Using

                    ReDim Preserve Salida(Salida.Length)
                    Salida(Salida.Length - 1) = SingleImage
                Next
                ' Todo correcto
                ReDim Preserve PatronesProcesados(PatronesProcesados.Length + (Salida.Length - 1))
                Array.Copy(Salida, 0, PatronesProcesados, PatronesProcesados.Length - Salida.Length, Salida.Length)
            Else
                ReDim Preserve PatronesProcesados(PatronesProcesados.Length)
                PatronesProcesados(PatronesProcesados.Length - 1) = Archivo
            End If
        Catch ex As Exception
            ' Frames join PatronesProcesados only after the whole loop, so a failure part-way
            ' leaves it unchanged. The file is then recorded in Errores and its frame folder is
            ' deleted.
            ReDim Preserve Errores(Errores.Length)
            Errores(Errores.Length - 1) = Path.GetFileName(Archivo)
            If iCarpetaTemporal.Exists Then iCarpetaTemporal.Delete(True)
            Salida = New String() {}
        Finally
            ' The source bitmap is disposed on both paths, which releases the GIF file.
            If bmpx IsNot Nothing Then bmpx.Dispose()
        End Try
    End Sub
#End Region

End Class
