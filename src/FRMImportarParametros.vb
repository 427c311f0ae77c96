''' <summary>
''' Imports fractal parameters from a line typed into the text box, from files picked in a dialog,
''' or from a string array of paths passed in as the sender. BTNImportar_Click sends each file down
''' a path chosen by its extension. F2Z and F2ZH archives are unpacked by
''' ProcesarArchivoParametrosF2Zx, which also imports the bundled resources. PNG and BMP images have
''' hidden data extracted and decrypted, and F2P files are read line by line. Every line that comes
''' out of these paths goes to ProcesaLineaDeParametrosImportacion, which validates it, decrypts it
''' and tries each known format in turn. For F2ZH sources, ReanudacionHibernacion carries the
''' hibernation data from ProcesarArchivoImportacionF2ZH, but only while FRMArchivo.CargarParametros
''' runs.
''' </summary>
Friend Class FRMImportarParametros

#Region "Campos"
    ''' <summary>
    ''' Set just before FRMArchivo.CargarParametros is called with EXTERNOS_F2ZH and reset to
    ''' Nothing right after. It holds three CRLF-separated lines (archive name, hibernation
    ''' parameters, render parameters), or "" when any check on the archive failed.
    ''' </summary>
    Friend ReanudacionHibernacion As String
#End Region

#Region "Métodos"
    ''' <summary>
    ''' Unpacks the archive and reads the first line of the first F2P file found. Only if that line
    ''' passes ValidaHashCadena are the companion files imported. Returns that raw line, or "" when
    ''' there is no F2P file or it fails validation, and the caller reports "" as an unusable file.
    ''' </summary>
    Friend Function ProcesarArchivoParametrosF2Zx(ByVal RutaArchivoF2Zx As String) As String

        Dim resultado As String = ""

        'Inicializaciones
        Dim CapturaTemporal As Empaquetado
        Dim CarpetaTemporal As IO.DirectoryInfo
        Dim ArchivosEnFF() As IO.FileInfo = New IO.FileInfo() {}

        'Descomprime el archivo F2Z a una carpeta y extrae los archivos que contiene
        CapturaTemporal = New Empaquetado(RutaArchivoF2Zx)
        ' The current tick count makes a new folder name on each call, so files from earlier
        ' imports are not picked up again.
        CarpetaTemporal = New IO.DirectoryInfo(Rutas.CarpetaTemporalExportImportFF & "\" & DateTime.Now.Ticks)
        CapturaTemporal.Descomprimir(CarpetaTemporal.FullName)

        'Obtiene los datos del archivo de paramétros, en FF
        ArchivosEnFF = CarpetaTemporal.GetFiles("*.F2P")
        If ArchivosEnFF.Length > 0 Then
            ' On Windows, GetFiles with a three-character extension pattern also matches longer
            ' extensions that begin with it, such as .F2PH, so the name is checked again here.
            ' Only the first match is read.
            If UCase(ArchivosEnFF(0).Name).EndsWith(".F2P") Then
                Using strLector = New IO.StreamReader(ArchivosEnFF(0).FullName)
                    resultado = strLector.ReadLine
                    strLector.Close()
                End Using
            End If
        End If

        ' When the line fails validation, none of the bundled files are imported and the result is
        ' forced to "".
        If ValidaHashCadena(resultado) Then

            ' The trailing wildcard takes every extension that begins with F2C. Their full paths
            ' go to ImportarPaletas along with the archive's file name.
            ArchivosEnFF = CarpetaTemporal.GetFiles("*.F2C*")
            If ArchivosEnFF.Length > 0 Then
                ' Starts with zero elements and grows by one per file. After three files, the
                ' length is 3 and indices 0 to 2 hold the paths.
                Dim Paletas() As String = New String(-1) {}
                For Each Archivo As IO.FileInfo In ArchivosEnFF
                    ReDim Preserve Paletas(Paletas.Length)
                    Paletas(Paletas.Length - 1) = Archivo.FullName
                Next
                FRMArchivo.ImportarPaletas(Paletas, IO.Path.GetFileName(RutaArchivoF2Zx))
            End If

            Dim Patrones() As String = New String(-1) {}
            ' Images of all four extensions are gathered into one array, so ImportarPatrones is
            ' called at most once.
            For Each Extension As String In New String() {"GIF", "PNG", "JPG", "BMP"}
                ArchivosEnFF = CarpetaTemporal.GetFiles("*." & Extension)
                If ArchivosEnFF.Length > 0 Then
                    For Each Archivo As IO.FileInfo In ArchivosEnFF
                        ReDim Preserve Patrones(Patrones.Length)
                        Patrones(Patrones.Length - 1) = Archivo.FullName
                    Next
                End If
            Next
            If Patrones.Length > 0 Then
                FRMArchivo.ImportarPatrones(Patrones, IO.Path.GetFileName(RutaArchivoF2Zx))
            End If

            ' Same gathering for F2S files, passed to ImportarSuperFormulas.
            ArchivosEnFF = CarpetaTemporal.GetFiles("*.F2S")
            If ArchivosEnFF.Length > 0 Then
                Dim SuperFormulas() As String = New String(-1) {}
                For Each Archivo As IO.FileInfo In ArchivosEnFF
                    ReDim Preserve SuperFormulas(SuperFormulas.Length)
                    SuperFormulas(SuperFormulas.Length - 1) = Archivo.FullName
                Next
                FRMArchivo.ImportarSuperFormulas(SuperFormulas, IO.Path.GetFileName(RutaArchivoF2Zx))
            End If

            ' Same gathering for F2F files, passed to ImportarFormulas.
            ArchivosEnFF = CarpetaTemporal.GetFiles("*.F2F")
            If ArchivosEnFF.Length > 0 Then
                Dim Formulas() As String = New String(-1) {}
                For Each Archivo As IO.FileInfo In ArchivosEnFF
                    ReDim Preserve Formulas(Formulas.Length)
                    Formulas(Formulas.Length - 1) = Archivo.FullName
                Next
                FRMArchivo.ImportarFormulas(Formulas, IO.Path.GetFileName(RutaArchivoF2Zx))
            End If

        Else

            resultado = ""

        End If

        'Elimina la carpeta temporal
        Try
            ' Deletes the temporary folder recursively. Any failure, such as a locked file, is
            ' swallowed so the result is still returned.
            CarpetaTemporal.Delete(True)
        Catch ex As Exception
            Err.Clear()
        End Try

        Return resultado

    End Function

    ''' <summary>
    ''' Unpacks into a folder named after the archive under the hibernation temp root. It validates
    ''' and decrypts the first line of the F2PH file and deserializes it into a HibernacionPortable.
    ''' It then compares the hashes stored there with hashes computed from the files named after
    ''' Identificador. Only when every check passes is the F2P render line read and the three-line
    ''' result built. Otherwise "" is returned.
    ''' </summary>
    Friend Function ProcesarArchivoImportacionF2ZH(ByVal RutaArchivoF2ZH As String) As String

        Dim resultado As String = ""

        'Inicializaciones
        Dim CarpetaTemporal As IO.DirectoryInfo
        Dim CapturaTemporal As Empaquetado
        Dim ArchivosEnFF() As IO.FileInfo = New IO.FileInfo() {}

        'Crea una carpeta temporal para el proceso
        CarpetaTemporal = New IO.DirectoryInfo(Rutas.CarpetaTemporalHibernacionesFF & "\" & IO.Path.GetFileNameWithoutExtension(RutaArchivoF2ZH))

        'Descomprime el archivo F2ZH a una carpeta y extrae los archivos que contiene
        CapturaTemporal = New Empaquetado(RutaArchivoF2ZH)
        CapturaTemporal.Descomprimir(CarpetaTemporal.FullName)

        'Carga los datos del archivo
        Try
            ArchivosEnFF = CarpetaTemporal.GetFiles("*.F2PH")
            If ArchivosEnFF.Length > 0 Then
                Dim HashParametrosHibernacion As String = Nothing
                Using strLector = ArchivosEnFF(0).OpenText
                    HashParametrosHibernacion = strLector.ReadLine
                    strLector.Close()
                End Using
                If Not IsNothing(HashParametrosHibernacion) Then
                    If ValidaHashCadena(HashParametrosHibernacion) Then
                        Dim ParametrosHibernacion As String
                        ' Drops the last 28 characters and applies CambiaTerminacionB64 before
                        ' decrypting. Cifrado signals failure by returning the text "error".
                        ParametrosHibernacion = Cifrado(False, CambiaTerminacionB64(Strings.Left(HashParametrosHibernacion, HashParametrosHibernacion.Length - 28), False), , , Codificacion.B64)
                        If ParametrosHibernacion <> "error" Then
                            Dim DatosHibernacion As HibernacionPortable = Serializador.DeserializaHibernacion(ParametrosHibernacion)
                            If Not IsNothing(DatosHibernacion) Then
                                Dim HashCoreOK As Boolean = (DatosHibernacion.DatosImagen.HashImagen = ObtieneHashDeArchivo(CarpetaTemporal.FullName & "\" & DatosHibernacion.Identificador & ".F2B", Codificacion.B64))
                                Dim HashParametrosOK As Boolean = (DatosHibernacion.DatosParametros.HashParametros = ObtieneHashDeArchivo(CarpetaTemporal.FullName & "\" & DatosHibernacion.Identificador & ".F2P", Codificacion.B64))
                                ' OrElse short-circuits, so when DatosBuddhabrot is Nothing the
                                ' F2MZ file is never hashed and the check counts as passed. The
                                ' palette check below works the same way with F2CZ.
                                Dim HashMatricesOK As Boolean = (IsNothing(DatosHibernacion.DatosBuddhabrot) OrElse DatosHibernacion.DatosBuddhabrot.HashMatrices = ObtieneHashDeArchivo(CarpetaTemporal.FullName & "\" & DatosHibernacion.Identificador & ".F2MZ", Codificacion.B64))
                                Dim HashPaletasOK As Boolean = (IsNothing(DatosHibernacion.DatosPaletas) OrElse DatosHibernacion.DatosPaletas.HashPaletas = ObtieneHashDeArchivo(CarpetaTemporal.FullName & "\" & DatosHibernacion.Identificador & ".F2CZ", Codificacion.B64))
                                ' All four checks must hold, so one altered or missing file leaves
                                ' the result as "".
                                If HashCoreOK AndAlso HashParametrosOK AndAlso HashMatricesOK AndAlso HashPaletasOK Then

                                    'Read Parámetros
                                    Dim ParametrosRender As String = Nothing
                                    Using strLector = New IO.FileInfo(CarpetaTemporal.FullName & "\" & DatosHibernacion.Identificador & ".F2P").OpenText
                                        ' VB's Trim turns Nothing into "", so an empty F2P file
                                        ' gives an empty line rather than a null.
                                        Dim LineaParametros As String = Trim(strLector.ReadLine)
                                        If ValidaHashCadena(LineaParametros) Then
                                            ParametrosRender = Cifrado(False, CambiaTerminacionB64(Strings.Left(LineaParametros, LineaParametros.Length - 28), False), , , Codificacion.B64)
                                            ' ParametrosRender stays Nothing when validation
                                            ' fails, or "error" when decryption fails. Either
                                            ' value is joined into the result as it is, and
                                            ' Nothing joins as empty text.
                                            If ParametrosRender <> "error" Then ParametrosRender = SanearParametros(ParametrosRender)
                                        End If
                                        strLector.Close()
                                    End Using

                                    If DatosHibernacion.Evento = Enumeraciones.TipoExportacion.BACKUP_RENDER Then

                                        resultado = IO.Path.GetFileName(RutaArchivoF2ZH) & vbCrLf & ParametrosHibernacion & vbCrLf & ParametrosRender

                                    Else

                                        resultado = IO.Path.GetFileName(RutaArchivoF2ZH) & vbCrLf & ParametrosHibernacion & vbCrLf & ParametrosRender

                                    End If

                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception When Err.Number <> 0
            MsgBox(Err.Description, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Comun.Recursos.GetString("General_Atencion", Comun.CIRecursos))
        End Try

        'Eliminar carpeta de trabajo temporal
        Try
            ' Deletes the whole hibernation temp root, not only this archive's subfolder. Failures
            ' are ignored.
            Dim _carpetadeTrabajoTemp As New IO.DirectoryInfo(Rutas.CarpetaTemporalHibernacionesFF)
            If _carpetadeTrabajoTemp.Exists Then
                _carpetadeTrabajoTemp.Delete(True)
            End If
        Catch ex As Exception
            Err.Clear()
        End Try

        Return resultado

    End Function

    ''' <summary>
    ''' Returns True when the line was decoded and handed to a loader, and False otherwise. Formats
    ''' are tried in a fixed order: linear pattern, then snowflake pattern, then cellular automaton,
    ''' then generic parameters. The first deserializer that returns an object wins, so reordering
    ''' them changes which designer opens for a line that more than one format accepts.
    ''' </summary>
    Friend Function ProcesaLineaDeParametrosImportacion(ByVal LineaParametros As String, Optional ByVal ArchivoOrigen As String = Nothing) As Boolean

        Dim resultado As Boolean

        'Valida los parámetros
        If ValidaHashCadena(LineaParametros) Then
            ' Same decoding as in the F2ZH path: drop the trailing 28 characters, fix the Base64
            ' ending, then decrypt.
            Dim resultadoCifrado As String = Cifrado(False, CambiaTerminacionB64(Strings.Left(LineaParametros, LineaParametros.Length - 28), False), , , Codificacion.B64)
            If resultadoCifrado <> "error" Then
                LineaParametros = SanearParametros(resultadoCifrado)
            Else
                ' "error" marks both a failed validation and a failed decryption, so the check
                ' below handles them in one place.
                LineaParametros = "error"
            End If
        Else
            LineaParametros = "error"
        End If

        If Not String.IsNullOrEmpty(LineaParametros) AndAlso LineaParametros <> "error" Then

            'Procesa la línea de parámetros
            Dim PatronLinealPortable As ParametrosLinealesPortables = Serializador.DeserializaParametrosLineal(LineaParametros)
            If Not IsNothing(PatronLinealPortable) Then
                MainFormInstance.AbreDiseñadorLineales()
                ' Passes the check state of the main form's linear-designer menu item, together
                ' with the points and the inverse flag.
                FRMFractalesLineales.CargaPatron(PatronLinealPortable.Puntos, MainFormInstance.SubmenuVerDiseñadorFractalesLineales.CheckState, PatronLinealPortable.Inverso)
                resultado = True
            Else
                Dim PatronCopoPortable As ParametrosPatronCopoPortable = Serializador.DeserializaPatronCopo(LineaParametros)
                If Not IsNothing(PatronCopoPortable) Then
                    MainFormInstance.AbreDiseñadorCopos()
                    FRMCopos.CargaPatron(PatronCopoPortable)
                    resultado = True
                Else
                    Dim AutomataPortable As ParametrosAutomatasPortables = Serializador.DeserializaParametrosAutomata(LineaParametros)
                    If Not IsNothing(AutomataPortable) Then
                        MainFormInstance.AbreDiseñadorAutomatas()
                        FRMAutomataCelular.CargaEstado(AutomataPortable)
                        resultado = True
                    Else
                        ' Text-box input has a Nothing origin. GetExtension then gives Nothing and
                        ' UCase turns that into "", which matches the first case. Any other
                        ' extension, such as .TXT, matches no case, yet the method still returns
                        ' True.
                        Select Case UCase(IO.Path.GetExtension(ArchivoOrigen))
                            Case "", ".F2P", ".PNG", ".BMP", ".F2Z"
                                ' LineaParametrosImportar is how the line reaches
                                ' CargarParametros. It is cleared right after, so a later load
                                ' cannot reuse it.
                                MainFormInstance.LineaParametrosImportar = LineaParametros
                                FRMArchivo.CargarParametros(0, Enumeraciones.OrigenCargaParametros.EXTERNOS)
                                MainFormInstance.LineaParametrosImportar = Nothing
                            Case ".F2ZH"
                                ' For F2ZH, the archive is processed again to collect hibernation
                                ' data. ReanudacionHibernacion holds that data only during the
                                ' following load.
                                ReanudacionHibernacion = ProcesarArchivoImportacionF2ZH(ArchivoOrigen)
                                FRMArchivo.CargarParametros(0, Enumeraciones.OrigenCargaParametros.EXTERNOS_F2ZH)
                                ReanudacionHibernacion = Nothing
                        End Select
                        resultado = True
                    End If
                End If
            End If

        Else

            ' Text-box input gets the generic warning. File input clears the box and names the
            ' file in the message. PNG files show no message here because the image path reports
            ' its own outcomes.
            If IsNothing(ArchivoOrigen) Then
                MsgBox(Comun.Recursos.GetString("FRMImportarParametros_Mensaje01", Comun.CIRecursos), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Comun.Recursos.GetString("General_Atencion", Comun.CIRecursos))
            Else
                TXTDatos.Clear()
                If UCase(IO.Path.GetExtension(ArchivoOrigen)) <> ".PNG" Then MsgBox(Replace(Comun.Recursos.GetString("FRMImportarParametros_Mensaje02", Comun.CIRecursos), "###", UCase(IO.Path.GetFileName(ArchivoOrigen))), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Comun.Recursos.GetString("General_Atencion", Comun.CIRecursos))
            End If

            MainFormInstance.LineaParametrosImportar = Nothing
            resultado = False

        End If

        Return resultado

    End Function

#End Region

#Region "Eventos"
    ''' <summary>
    ''' Runs from the button, from Enter in the text box, or from callers that pass a String() of
    ''' paths as sender. The group box stays disabled until every file has been handled.
    ''' </summary>
    Friend Sub BTNImportar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNImportar.Click

        GBDatos.Enabled = False

        Dim Archivos() As String = Nothing

        ' Types are compared by name, so only a string array as sender skips the text box and the
        ' dialog.
        If sender.GetType().Name = GetType(String()).Name Then

            Archivos = CType(sender, String())

        Else

            TXTDatos.Text = Trim(TXTDatos.Text)
            ' Removing CRLFs joins pasted multi-line text into the single line that validation
            ' expects.
            TXTDatos.Text = Replace(TXTDatos.Text, vbCrLf, "")

            ' VB compares Nothing as "", so an empty box opens the file dialog instead. This
            ' matches the Examinar caption set in TXTDatos_TextChanged.
            If TXTDatos.Text <> Nothing Then

                'Procesa los parámetros del cuadro de texto
                If ProcesaLineaDeParametrosImportacion(TXTDatos.Text) Then TXTDatos.Clear()

            Else

                'Abrir archivos del disco duro
                OFDImportarParametros.Filter = Comun.Recursos.GetString("General_Filtro01", Comun.CIRecursos) & "|" & Comun.Recursos.GetString("General_Filtro05", Comun.CIRecursos) & "|" & Comun.Recursos.GetString("General_Filtro06", Comun.CIRecursos) & "|" & Comun.Recursos.GetString("General_Filtro07", Comun.CIRecursos) & "|" & Comun.Recursos.GetString("General_Filtro00", Comun.CIRecursos)
                OFDImportarParametros.Multiselect = True
                OFDImportarParametros.FileName = Nothing

                If OFDImportarParametros.ShowDialog = Windows.Forms.DialogResult.OK Then

                    ' The next dialog opens in the folder of the first selected file.
                    OFDImportarParametros.InitialDirectory = IO.Path.GetDirectoryName(OFDImportarParametros.FileName)

                    Archivos = OFDImportarParametros.FileNames

                End If

            End If

        End If

        If Archivos IsNot Nothing Then

            For Each RutaArchivo As String In Archivos

                ' F2ZH files also go through ProcesarArchivoParametrosF2Zx first. Their
                ' hibernation step comes later, when ProcesaLineaDeParametrosImportacion sees the
                ' .F2ZH extension.
                If UCase(IO.Path.GetExtension(RutaArchivo)) = ".F2Z" Or UCase(IO.Path.GetExtension(RutaArchivo)) = ".F2ZH" Then

                    'Procesa los archivos F2Z desde el disco duro
                    TXTDatos.Text = ProcesarArchivoParametrosF2Zx(RutaArchivo)
                    ' "" means the archive had no valid parameter line.
                    If TXTDatos.Text = "" Then
                        MsgBox(Replace(Comun.Recursos.GetString("FRMImportarParametros_Mensaje02", Comun.CIRecursos), "###", UCase(IO.Path.GetFileName(RutaArchivo))), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Comun.Recursos.GetString("General_Atencion", Comun.CIRecursos))
                    ElseIf ProcesaLineaDeParametrosImportacion(TXTDatos.Text, RutaArchivo) Then
                        TXTDatos.Clear()
                        TXTDatos.Focus()
                    Else
                        TXTDatos.Focus()
                    End If

                ElseIf UCase(IO.Path.GetExtension(RutaArchivo)) = ".PNG" Or UCase(IO.Path.GetExtension(RutaArchivo)) = ".BMP" Then

                    'Procesa los archivos PNG desde el disco duro
                    Using Modelo As New Bitmap(IO.Path.GetFullPath(RutaArchivo))

                        'Extracción de Datos F2P del modelo
                        Dim DatosF2P As String = Desesteganografiar(Modelo)

                        'Descifrado de los datos F2P
                        Dim CadenaMD5 As String = "error"
                        If DatosF2P <> "" Then
                            ' Decryption is tried first with the default key.
                            CadenaMD5 = Cifrado(False, CambiaTerminacionB64(DatosF2P, False), , , Codificacion.B64)
                            If CadenaMD5 = "error" Then
                                'Busca en el array de claves esteganográficas conocidas
                                If MainFormInstance.ClavesEsteganograficas.Length > 0 Then
                                    ' Then each known key pair of exactly two elements is tried,
                                    ' and the loop stops at the first success. If the second pair
                                    ' works, the third is never tried.
                                    For Each Par As String() In MainFormInstance.ClavesEsteganograficas
                                        If Par.Length = 2 Then CadenaMD5 = Cifrado(False, CambiaTerminacionB64(DatosF2P, False), Par(0), Par(1), Codificacion.B64)
                                        If CadenaMD5 <> "error" Then Exit For
                                    Next
                                End If
                            End If
                        End If

                        'Si se han obtenido resultados satisfactorios
                        If CadenaMD5 <> "error" Then

                            'Obtiene los parámetros según ciertas particularidades
                            Dim ComprobacionModo2 As String() = Split(CadenaMD5, vbTab)
                            ' A tab in the decrypted text marks mode 2, and its second field is
                            ' the parameter line. Text without a tab only triggers the
                            ' informational message.
                            If ComprobacionModo2.Length > 1 Then '   Formato modo 2

                                TXTDatos.Text = ComprobacionModo2(1)
                                If TXTDatos.Text <> Nothing AndAlso ProcesaLineaDeParametrosImportacion(TXTDatos.Text, RutaArchivo) Then
                                    TXTDatos.Clear()
                                    TXTDatos.Focus()
                                Else
                                    TXTDatos.Focus()
                                End If

                            Else    '   Formato modo 1 y modo 3

                                MsgBox(Comun.Recursos.GetString("FRMImportarParametros_Mensaje03", Comun.CIRecursos), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Comun.Recursos.GetString("General_Importando", Comun.CIRecursos) & ": " & System.IO.Path.GetFileName(RutaArchivo))

                            End If

                        ElseIf String.IsNullOrEmpty(DatosF2P) Then

                            MsgBox(Comun.Recursos.GetString("FRMImportarParametros_Mensaje03", Comun.CIRecursos), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Comun.Recursos.GetString("General_Importando", Comun.CIRecursos) & ": " & System.IO.Path.GetFileName(RutaArchivo))

                        End If

                    End Using

                ElseIf UCase(IO.Path.GetExtension(RutaArchivo)) = ".F2P" Then

                    'Procesa los archivos F2P desde el disco duro
                    Try
                        Dim Linea As String = Nothing
                        ' Every line of an F2P file is processed, so a file with several lines
                        ' loads each one in turn through ProcesaLineaDeParametrosImportacion.
                        Using strLector = New IO.FileInfo(RutaArchivo).OpenText
                            Linea = Trim(strLector.ReadLine)
                            Do While Linea IsNot Nothing
                                If ValidaHashCadena(Linea) Then
                                    Dim resultadoCifrado As String = Cifrado(False, CambiaTerminacionB64(Strings.Left(Linea, Linea.Length - 28), False), , , Codificacion.B64)
                                    If resultadoCifrado <> "error" Then
                                        ' Lines that validate and decrypt are also added to
                                        ' MainFormInstance.RegistroParametros, which grows by one
                                        ' element each time.
                                        ReDim Preserve MainFormInstance.RegistroParametros(MainFormInstance.RegistroParametros.Length)
                                        MainFormInstance.RegistroParametros(MainFormInstance.RegistroParametros.Length - 1) = Serializador.DeserializaParametrosPortables(resultadoCifrado)
                                    End If
                                End If
                                TXTDatos.Text = Linea
                                If TXTDatos.Text <> "" AndAlso ProcesaLineaDeParametrosImportacion(TXTDatos.Text, RutaArchivo) Then
                                    TXTDatos.Clear()
                                    TXTDatos.Focus()
                                Else
                                    TXTDatos.Focus()
                                End If
                                ' The loop ends when ReadLine returns Nothing at the end of the
                                ' file.
                                Linea = strLector.ReadLine
                            Loop
                            strLector.Close()
                        End Using
                    Catch ex As Exception When Err.Number <> 0
                        MsgBox(Err.Description, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Comun.Recursos.GetString("General_Atencion", Comun.CIRecursos))
                    End Try

                End If

            Next

        End If

        ' Re-enabled after every file in the batch has been handled, including the ones that
        ' failed.
        GBDatos.Enabled = True

        TXTDatos.Focus()

    End Sub

    Private Sub BTNLimpiar_Click(sender As Object, e As EventArgs) Handles BTNLimpiar.Click
        TXTDatos.Clear()
        TXTDatos.Focus()
    End Sub

    Private Sub TXTDatos_TextChanged(sender As Object, e As EventArgs) Handles TXTDatos.TextChanged
        BTNLimpiar.Enabled = (TXTDatos.Text <> "")
        ' The caption follows the trimmed text, as the click handler does: text present means
        ' import, empty means browse.
        BTNImportar.Text = If(Trim(TXTDatos.Text) <> "", Comun.Recursos.GetString("FRMImportarParametros_Importar", Comun.CIRecursos), Comun.Recursos.GetString("FRMImportarParametros_Examinar", Comun.CIRecursos))
    End Sub

    Private Sub TXTDatos_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTDatos.KeyPress
        ' Setting Handled consumes the Enter key. The TextBox is passed as sender, so the click
        ' handler takes the text-box path.
        If e.KeyChar = Chr(13) Then
            e.Handled = True
            BTNImportar_Click(sender, e)
        End If
    End Sub

    Private Sub FRMImportarParametros_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' Escape closes this form only when the main form's active child is not maximized.
            If MainFormInstance.FRMActivo.WindowState <> FormWindowState.Maximized Then
                Me.Close()
            End If
        End If
    End Sub

    Private Sub FRMImportarParametros_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        ' After a resize, passes this form to the main form's CompruebaCampoMagnetico with 35 and
        ' 35.
        MainFormInstance.CompruebaCampoMagnetico(New Form() {Me}, 35, 35)
    End Sub

    Private Sub FRMImportarParametros_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The form icon comes from the project resources when the form loads.
        Me.Icon = My.Resources.Formularios
    End Sub
#End Region

End Class
