' Copies data files from another installation into the running application's folders. The browse
' handler checks a chosen executable by its version info, scans its user and application data
' folders recursively, and lists each file in the list view. The radio buttons then select either
' every row or only the rows whose destination is still missing. On import, each selected row's
' source path is rebuilt from TXTRuta plus the row's folder and file columns, and its destination
' from RutaAplicacion through CorrigeRutaDestino. Hibernation and parameter files are rewritten in
' a temporary working folder before copying, and an existing destination triggers a per-category
' prompt whose 'to all' answers are remembered for the rest of the run. Closing shows a completion
' or cancellation message depending on ImportacionCompletada.
Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports FFExplorer.Serializador

''' <summary>
''' Dialog form whose list view rows carry the relative folder, with a trailing backslash, as item
''' text and the bare file name as first subitem; every method here that rebuilds a path relies on
''' that row layout.
''' </summary>
Friend Class DLGAsistenteImportacion

#Region "Declaraciones"

    ''' <summary>
    ''' Every lookup passes Comun.CIRecursos as the culture, so all labels, prompts, filters and
    ''' dialog titles of this form are localized through this one manager.
    ''' </summary>
    Private Recursos As New Resources.ResourceManager("FFExplorer.Textos", GetType(MDIPrincipal).Assembly)

    ''' <summary>
    ''' Full paths of the user folder and all its descendants, filled by DameSubcarpetas and then
    ''' sorted; reset to empty on each accepted browse so folders from a previous pick are not
    ''' listed again.
    ''' </summary>
    Private TodasLasSubcarpetasDeUsuario() As String = {}
    ''' <summary>
    ''' Same as the user list but for the FF data folder, which is scanned for every accepted
    ''' executable regardless of its product number.
    ''' </summary>
    Private TodasLasSubcarpetasDeAplicacion() As String = {}

    ''' <summary>
    ''' Re-entrancy guards: SeleccionandoDesdeRB is raised while a radio button handler changes the
    ''' list selection, so the list handler does not uncheck the radios; SeleccionandoDesdeLV is
    ''' raised while the list handler unchecks the radios, so their handlers do not reselect rows.
    ''' </summary>
    Private SeleccionandoDesdeRB As Boolean
    Private SeleccionandoDesdeLV As Boolean
    ''' <summary>
    ''' Version resource of the chosen executable; it is left Nothing when reading it throws, which
    ''' sends the browse to the rejection branch.
    ''' </summary>
    Private InformacionExe As FileVersionInfo
    ''' <summary>
    ''' Set only at the end of BTNImportar_Click; FormClosing reads it to choose between the
    ''' completion message and the cancellation message.
    ''' </summary>
    Private ImportacionCompletada As Boolean
    ''' <summary>
    ''' One tooltip instance shared by both radio buttons; its timing and balloon style are set in
    ''' the Load handler.
    ''' </summary>
    Private TTSeleccionaTodo As New ToolTip
    ''' <summary>
    ''' Informational dialogs created when the form closes: MensajeE after a close without import,
    ''' Mensaje05 after a finished import.
    ''' </summary>
    Friend MensajeE As DLGMensajes = Nothing
    Friend Mensaje05 As DLGMensajes = Nothing

    ''' <summary>
    ''' File categories used only to pick the overwrite prompt's title and which include-all or
    ''' skip-all flag applies; BTNImportar_Click derives the category from the corrected destination
    ''' path, never from file contents.
    ''' </summary>
    Private Enum TipoArchivo As Integer
        NO_RECONOCIDO = 0
        HIBERNACION = 1
        PARAMETROS_F2P = 2
        PARAMETROS_F2Z = 3
        PALETA = 4
        CLAVE = 5
        CONFIGURACION = 7
        DOCUMENTO = 8
        IMAGEN = 9
        TEMAS = 10
        SUPERFORMULAS = 11
        FORMULAS = 12
    End Enum
#End Region

#Region "Eventos del formulario"

    ''' <summary>
    ''' Cancel and the window's close box both reach here with ImportacionCompletada still False,
    ''' while the import handler sets it True just before closing, so each path gets its own
    ''' message.
    ''' </summary>
    Private Sub DLGAsistenteImportacion_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If ImportacionCompletada Then
            Mensaje05 = New DLGMensajes(Enumeraciones.TipoDialogo.INFORMACION, Recursos.GetString("DLGImportarArchivos_Mensaje01", Comun.CIRecursos), My.Resources.FFExplorer.ToBitmap, String.Empty, 5, False)
        Else
            MensajeE = New DLGMensajes(Enumeraciones.TipoDialogo.INFORMACION, Recursos.GetString("General_MensajeE", Comun.CIRecursos), My.Resources.FFExplorer.ToBitmap, String.Empty, 5, False)
        End If
    End Sub

    Private Sub BTNCancelar_Click(sender As Object, e As EventArgs) Handles BTNCancelar.Click
        Me.Close()
    End Sub

    Private Sub BTNExaminar_Click(sender As Object, e As EventArgs) Handles BTNExaminar.Click
        ' Multiselect is off and FileName is cleared so the dialog opens without a preselected
        ' file from a previous pick.
        OFDVersion.Filter = Recursos.GetString("DLGImportarArchivos_Filtro01", Comun.CIRecursos)
        OFDVersion.Multiselect = False
        OFDVersion.FileName = Nothing
        ' AndAlso short-circuits, so a cancelled dialog never builds a FileInfo from an empty
        ' name; the extension test is case-insensitive through UCase, and a non-.exe pick does
        ' nothing but refocus the list.
        If (OFDVersion.ShowDialog() = DialogResult.OK AndAlso UCase(New IO.FileInfo(OFDVersion.FileName).Extension) = ".EXE") Then
            Dim Ejecutable As New FileInfo(OFDVersion.FileName)
            Try
                ' Any failure reading the version resource is swallowed and leaves InformacionExe
                ' as Nothing, which the next test treats as a rejected file.
                InformacionExe = FileVersionInfo.GetVersionInfo(Ejecutable.FullName)
            Catch ex As Exception
                InformacionExe = Nothing
            End Try
            ' Picking the running executable itself is rejected, as is a file without version
            ' info; both fall into the Else branch that holds the Invalido label.
            If UCase(OFDVersion.FileName) <> UCase(Application.ExecutablePath) AndAlso Not IsNothing(InformacionExe) Then
                ' The description must start with one fixed name or equal one of three others;
                ' both sides are upper-cased, so differences in case still pass.
                If InformacionExe.FileDescription.ToUpper.StartsWith(UCase("FFExplorer")) OrElse
                    InformacionExe.FileDescription.ToUpper = UCase("Explorador FF") OrElse
                    InformacionExe.FileDescription.ToUpper = UCase("Explorador Fract Finder") OrElse
                    InformacionExe.FileDescription.ToUpper = UCase("Explorador ZenviRix") Then
                    ' CompanyName must equal one of four fixed names exactly; unlike the
                    ' description test, this comparison is case-sensitive.
                    If InformacionExe.CompanyName = "GarvoTix" Or InformacionExe.CompanyName = "Zenvirix" Or InformacionExe.CompanyName = "EVRIVIK" Or InformacionExe.CompanyName = "Gartenor CT" Then
                        ' Clears both radio buttons, the folder arrays and every list row before
                        ' rescanning, so a second browse replaces the listing instead of appending
                        ' to it.
                        RBRecomendado.Checked = False
                        RBTodo.Checked = False
                        TodasLasSubcarpetasDeUsuario = {}
                        TodasLasSubcarpetasDeAplicacion = {}
                        LVDatosAplicacion.Items.Clear()
                        ' TXTRuta keeps a trailing separator; MuestraArchivos removes it from each
                        ' folder path to form the row's relative folder, and BTNImportar_Click
                        ' prepends it again to rebuild the source path.
                        TXTRuta.Text = Ejecutable.DirectoryName & Path.DirectorySeparatorChar
                        TXTRuta.SelectionStart = TXTRuta.Text.Length
                        ' And binds tighter than Or, so this reads major > 1 or (major = 1 and
                        ' minor > 6): 1.7 and 2.0 pass, 1.6 does not, and for the latter the user
                        ' folder is never scanned.
                        If (InformacionExe.ProductMajorPart > 1 Or InformacionExe.ProductMajorPart = 1 And InformacionExe.ProductMinorPart > 6) Then
                            ' A product major part below 9 uses the Spanish folder name, 9 or more
                            ' the English one; e.g. major 8 looks under Usuario, major 9 under
                            ' User.
                            Dim CarpetaU As String = If(InformacionExe.ProductMajorPart < 9, "Usuario", "User")
                            Dim DirUsuario As New DirectoryInfo(TXTRuta.Text & CarpetaU)
                            If DirUsuario.Exists Then
                                ' The root itself is the first entry so its own files get listed;
                                ' DameSubcarpetas appends every descendant and the sort then
                                ' orders all paths with the default string comparer.
                                TodasLasSubcarpetasDeUsuario = {DirUsuario.FullName}
                                DameSubcarpetas(DirUsuario, TodasLasSubcarpetasDeUsuario)
                                Array.Sort(TodasLasSubcarpetasDeUsuario)
                            End If
                            ' Called even when the folder does not exist; with an empty array it
                            ' adds no rows.
                            MuestraArchivos(TodasLasSubcarpetasDeUsuario)
                        End If
                        Dim DirAplicacion As New DirectoryInfo(TXTRuta.Text & "FF")
                        If DirAplicacion.Exists Then
                            TodasLasSubcarpetasDeAplicacion = {DirAplicacion.FullName}
                            DameSubcarpetas(DirAplicacion, TodasLasSubcarpetasDeAplicacion)
                            Array.Sort(TodasLasSubcarpetasDeAplicacion)
                        End If
                        MuestraArchivos(TodasLasSubcarpetasDeAplicacion)
                        'Si hay algo y no se veía antes, alteramos las cosas para que se vea
                        If LVDatosAplicacion.Items.Count > 0 AndAlso Not LVDatosAplicacion.Visible Then
                            'Evitamos que quede montaña rusa
                            Me.SetClientSizeCore(Me.ClientSize.Width, Me.ClientSize.Height + PDatos.Height + BTNImportar.Height)
                            ' Recentres vertically after the height grows; e.g. a 1040-pixel
                            ' working area and a 700-pixel form give Top = 170. The horizontal
                            ' position is left as it was.
                            Me.Top = CInt((My.Computer.Screen.WorkingArea.Height - Me.Height) / 2)
                            PDatos.Visible = True
                            BTNImportar.Visible = True
                        ElseIf LVDatosAplicacion.Items.Count = 0 Then
                            ' An installation whose two folders hold no files at all is rejected
                            ' like an unrecognized executable.
                            GoTo Invalido
                        End If
                        ' Reaching here means at least one row exists; checking RBRecomendado then
                        ' runs SeleccionarRecomendados through its CheckedChanged handler, so the
                        ' initial selection is the set of missing files.
                        LBLVersion.Text = Recursos.GetString("DLGImportarArchivos_TextoArchivosEncontrados", Comun.CIRecursos) & " " & InformacionExe.OriginalFilename
                        RBRecomendado.Checked = True
                    Else
                        GoTo Invalido
                    End If
                Else
                    GoTo Invalido
                End If
            Else
' Shared rejection target for the three GoTo jumps and for the Else fall-through; the form is
' shrunk only while the list is visible, so repeated rejections do not keep shortening it.
Invalido:       If LVDatosAplicacion.Visible Then
                    'Evitamos que quede montaña rusa
                    Me.SetClientSizeCore(Me.ClientSize.Width, Me.ClientSize.Height - PDatos.Height - BTNImportar.Height)
                End If
                PDatos.Visible = False
                BTNImportar.Visible = False
                ' Restores the prompt text in TXTRuta; with the data panel and import button
                ' hidden, no import can start from this state.
                TXTRuta.Text = Recursos.GetString("DLGImportarArchivos_TextoRutaInstalacion", Comun.CIRecursos)
                MsgBox(Recursos.GetString("DLGImportarArchivos_Mensaje03", Comun.CIRecursos), MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", Comun.CIRecursos))
            End If
        End If
        ' Runs on every path through the handler, including a cancelled file dialog or a
        ' non-executable pick.
        LVDatosAplicacion.Focus()
    End Sub

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Adds one row per file, directory by directory in the order given: item text and image key
    ''' are the folder relative to TXTRuta with a trailing backslash, the first subitem is the bare
    ''' file name from DameArchivosOrdenados. Folders with no files add nothing.
    ''' </summary>
    Private Sub MuestraArchivos(Directorios() As String)
        LVDatosAplicacion.BeginUpdate()
        For Each Directorio As String In Directorios
            Dim Carpeta As New DirectoryInfo(Directorio)
            Dim DatosCarpeta() As FileInfo = Carpeta.GetFiles
            'Si no hay ficheros, ni miramos
            If DatosCarpeta.Length > 0 Then
                ' Case-insensitive removal of the root; e.g. root '<root>\' and directory
                ' '<root>\FF\Paletas' give 'FF\Paletas\', and the FF folder itself gives 'FF\'.
                Dim Carp As String = Replace(Directorio, TXTRuta.Text, "", 1, -1, CompareMethod.Text) & "\"
                Dim Archivos() As String = DameArchivosOrdenados(Carpeta)
                For Each Archivo As String In Archivos
                    ' The key is the row count before adding, so keys run 0, 1, 2… across both
                    ' folder scans and stay unique; the next line finds the new row again through
                    ' that same key.
                    LVDatosAplicacion.Items.Add(LVDatosAplicacion.Items.Count.ToString(Globalization.CultureInfo.InvariantCulture), Carp, Carp)
                    LVDatosAplicacion.Items((LVDatosAplicacion.Items.Count - 1).ToString(Globalization.CultureInfo.InvariantCulture)).SubItems.Add(Archivo)
                Next
            End If
        Next
        ' BeginUpdate and EndUpdate bracket the whole scan, so the list repaints once instead of
        ' after every added row.
        LVDatosAplicacion.EndUpdate()
    End Sub

    ''' <summary>
    ''' Maps a destination under RutaAplicacion from older folder and file names to the current
    ''' ones. Each Replace changes at most the first occurrence and is case-sensitive, so only the
    ''' exact spellings listed are moved. Order matters: the Puntos folder is renamed to Parameters
    ''' before the default parameter and recycler names are tested, so '\FF\Puntos\Parametros.F2P'
    ''' ends as '\FF\Parameters\Parameters.F2P'. Paths that match none of these come back unchanged.
    ''' </summary>
    Private Function CorrigeRutaDestino(RutaArchivoDestino As String) As String
        '-> Redirigimos las imágenes
        RutaArchivoDestino = Replace(RutaArchivoDestino, RutaAplicacion & "\FF\Imagenes\", RutaAplicacion & "\User\Images\", 1, 1, CompareMethod.Binary)
        'Ahora porque puede ser una subcarpeta de imagenes con el nombre en esp
        RutaArchivoDestino = Replace(RutaArchivoDestino, RutaAplicacion & "\Usuario\Imagenes\", RutaAplicacion & "\User\Images\", 1, 1, CompareMethod.Binary)
        'Ahora los parametros
        RutaArchivoDestino = Replace(RutaArchivoDestino, RutaAplicacion & "\Usuario\Parametros\", RutaAplicacion & "\User\Parameters\", 1, 1, CompareMethod.Binary)
        '-> Redirigimos el documento
        RutaArchivoDestino = Replace(RutaArchivoDestino, RutaAplicacion & "\FF\Documentacion\", RutaAplicacion & "\FF\Documents\", 1, 1, CompareMethod.Binary)
        '-> Redirigimos las hibernaciones
        RutaArchivoDestino = Replace(RutaArchivoDestino, RutaAplicacion & "\FF\Hibernaciones\", RutaAplicacion & "\FF\Hibernations\", 1, 1, CompareMethod.Binary)
        '-> Redirigimos las paletas
        RutaArchivoDestino = Replace(RutaArchivoDestino, RutaAplicacion & "\FF\Paletas\", RutaAplicacion & "\FF\Palettes\", 1, 1, CompareMethod.Binary)
        '-> Redirigimos los patrones
        RutaArchivoDestino = Replace(RutaArchivoDestino, RutaAplicacion & "\FF\Patrones\", RutaAplicacion & "\FF\Patterns\", 1, 1, CompareMethod.Binary)
        '-> Redirigimos los parametros con su antiguo nombre
        RutaArchivoDestino = Replace(RutaArchivoDestino, RutaAplicacion & "\FF\Puntos\", RutaAplicacion & "\FF\Parameters\", 1, 1, CompareMethod.Binary)
        '-> Redirigimos el parametro por defecto
        RutaArchivoDestino = Replace(RutaArchivoDestino, RutaAplicacion & "\FF\Parameters\Parametros.F2P", RutaAplicacion & "\FF\Parameters\Parameters.F2P", 1, 1, CompareMethod.Binary)
        '-> Redirigimos el reciclaje por defecto
        RutaArchivoDestino = Replace(RutaArchivoDestino, RutaAplicacion & "\FF\Parameters\Reciclaje.F2P", RutaAplicacion & "\FF\Parameters\Recycler.F2P", 1, 1, CompareMethod.Binary)
        '-> Redirigimos los temas
        RutaArchivoDestino = Replace(RutaArchivoDestino, RutaAplicacion & "\FF\Temas\", RutaAplicacion & "\FF\Themes\", 1, 1, CompareMethod.Binary)
        'Redirigimos las claves
        If RutaArchivoDestino.EndsWith("\EFF.F2I") Then
            ' EndsWith confirms the key file name sits at the end of the path before renaming it;
            ' the .F2I and .F2E forms are handled the same way, and any other file keeps its name.
            RutaArchivoDestino = Replace(RutaArchivoDestino, "\EFF.F2I", "\FFE.F2I", 1, 1, CompareMethod.Binary)
        ElseIf RutaArchivoDestino.EndsWith("\EFF.F2E") Then
            RutaArchivoDestino = Replace(RutaArchivoDestino, "\EFF.F2E", "\FFE.F2E", 1, 1, CompareMethod.Binary)
        End If
        Return RutaArchivoDestino
    End Function

    ''' <summary>
    ''' Imports every selected row. A hibernation source is rebuilt through up to four unpack,
    ''' rewrite and repack stages in the temporary working folder. The parameter and recycler files
    ''' are re-encrypted line by line, and palettes are checked for duplicates. Each file is then
    ''' copied, with a prompt first when the destination exists. A failure on one row is swallowed
    ''' and the loop moves on. The working folder and the temporary palette folder are removed at
    ''' the end, also after Abort.
    ''' </summary>
    Private Sub BTNImportar_Click(sender As Object, e As EventArgs) Handles BTNImportar.Click
        '--->

        '-->Por cada archivo seleccionado
        '  Si es Hibernación
        '   Tomamos los ficheros (en su destino) acabados en .F2Bxx, .F2C y .F2PH
        '   Comparamos el nombre del archivo original de la hibernación del reciclaje con el fichero que intentamos copiar
        '    Si es el mismo, actualizamos el HASH & copiamos archivo destino, sino, copiamos tal cual archivo origen en temporal
        '   Comprimimos el reciclaje todo junto con la misma nomenclatura que tuviera originalmente para que no haya problemas con los parámetros originales
        '    Copiamos archivo origen
        '  Si no
        '   Copia archivo tal y como está
        '  Copiamos archivo a reemplazar si procede.
        '  Nota: sólo podemos importar carpetas de FF o User. Sólo las carpetas principales se toman el nombre en inglés, sus subcarpetas llevan el mismo nombre que tuvieran (no podemos crear carpetas alfanuméricas).
        '--<
        Me.Hide()
        'ª
        'ª-->Declaraciones ############################################
        Dim TipoAr As TipoArchivo = TipoArchivo.NO_RECONOCIDO
        ' Paired include-all and skip-all flags, one pair per file category, set from the Retry
        ' and Ignore answers of the overwrite prompt; once either flag of a pair is True, that
        ' category is no longer prompted for during this run.
        Dim IncluirTodasLasHibernaciones As Boolean
        Dim SaltarTodasLasHibernaciones As Boolean
        Dim IncluirTodosLosParametrosF2P As Boolean
        Dim SaltarTodosLosParametrosF2P As Boolean
        Dim IncluirTodosLosParametrosF2Z As Boolean
        Dim SaltarTodosLosParametrosF2Z As Boolean
        Dim IncluirTodasLasPaletas As Boolean
        Dim SaltarTodasLasPaletas As Boolean
        Dim IncluirTodasLasClaves As Boolean = False
        Dim SaltarTodasLasClaves As Boolean = False
        Dim IncluirTodosLosF2EH As Boolean = False
        Dim SaltarTodosLosF2EH As Boolean = False
        Dim IncluirTodasLasConfiguraciones As Boolean = False
        Dim SaltarTodasLasConfiguraciones As Boolean = False
        Dim IncluirTodosLosPDF As Boolean = False
        Dim SaltarTodosLosPDF As Boolean = False
        Dim IncluirTodasLasImagenes As Boolean = False
        Dim SaltarTodasLasImagenes As Boolean = False
        Dim IncluirTodosLosF2CS As Boolean = False
        Dim SaltarTodosLosF2CS As Boolean = False
        Dim IncluirTodosLosF2S As Boolean = False
        Dim SaltarTodosLosF2S As Boolean = False
        Dim IncluirTodosLosF2F As Boolean = False
        Dim SaltarTodosLosF2F As Boolean = False
        Dim IncluirNoReconocidos As Boolean = False
        Dim SaltarNoReconocidos As Boolean = False
        ' Continuar holds the per-file decision from the prompt or the flags; CopiarArchivo lets
        ' the parameter-overwrite confirmation veto a copy that was otherwise approved.
        Dim Continuar As Boolean = True
        Dim CopiarArchivo As Boolean = True
        ' Activity dialog created before the loop and closed only after cleanup, including when
        ' Abort jumps out early.
        Dim DLGP As New DLGMensajes(Enumeraciones.TipoDialogo.ACTIVIDAD, Recursos.GetString("General_MensajeJ", Comun.CIRecursos), My.Resources.FFExplorer.ToBitmap, String.Empty, 0, False)
        ' Names of palettes that failed the duplicate check; all of them are reported together in
        ' one dialog after the loop.
        Dim ParaRedirigir() As String = {}
        'ª<--Declaraciones ############################################
        'ª
        'ª-->Creamos una carpeta temporal en la que trabajar
        Dim CarpetaTemporalDeTrabajo As New DirectoryInfo(CarpetaTemporalAsistenteFF)
        ' Every intermediate package and unpacked folder of this run lives under this folder,
        ' which is deleted as a whole at the end.
        If Not CarpetaTemporalDeTrabajo.Exists Then CarpetaTemporalDeTrabajo.Create()
        'ª<--Creamos una carpeta temporal en la que trabajar
        'ª
        For Each Elemento As ListViewItem In LVDatosAplicacion.SelectedItems
            ' Each row runs inside its own Try, so an exception on one file only drops that file.
            Try
                ' Lets the form process pending messages between files, since the whole loop runs
                ' on the UI thread.
                Application.DoEvents()
                ' Rebuilt from the row layout set by MuestraArchivos: TXTRuta ends with a
                ' separator and the item text ends with a backslash, so plain concatenation yields
                ' a full path.
                Dim RutaArchivoOrigen As String = TXTRuta.Text & Elemento.Text & Elemento.SubItems(1).Text
                ' The destination keeps the same relative folder and file name under
                ' RutaAplicacion, then CorrigeRutaDestino renames legacy folders; every category
                ' test below looks at this corrected path.
                Dim RutaArchivoDestino As String = CorrigeRutaDestino(RutaAplicacion & "\" & Elemento.Text & Elemento.SubItems(1).Text)
                ' Case-insensitive test on the corrected path, so files from the Spanish-named
                ' hibernation folder are caught too.
                If InStr(UCase(RutaArchivoDestino), "\FF\HIBERNATIONS\") > 0 Then
                    '-->Tratamiento hibernacion #####################################
                    TipoAr = TipoArchivo.HIBERNACION
                    'Vamos a por el nombre del archivo origen
                    Dim RA As String = Mid(RutaArchivoOrigen, InStrRev(RutaArchivoOrigen, "\") + 1)
                    ' RA is the file name up to its first dot; e.g. 'Julia.F2H' gives 'Julia' and
                    ' 'a.b.F2H' gives 'a'. A name with no dot makes Left receive -1 and throw, and
                    ' the outer Catch skips that row. RA names every sibling file, temporary
                    ' folder and package built below.
                    RA = Strings.Left(RA, InStr(RA, ".") - 1)
                    Dim CarpetaTrabajo As String
                    Dim Temporal As DirectoryInfo
                    Dim RF2B() As String = {}
                    '--TEMPORALMENTE PARA PODER CAMBIAR LAS CONFIGURACIONES EN GENERAL DEL F2PH
                    If Path.GetExtension(UCase(RutaArchivoOrigen)) <> ".F2ZH" Then
                        ' Each stage first looks for the destination with its extension swapped
                        ' for F2ZH; if that package already exists, the whole row is skipped
                        ' without any prompt. This first stage only runs when the source is not
                        ' already an .F2ZH.
                        If New FileInfo(Strings.Left(RutaArchivoDestino, InStrRev(RutaArchivoDestino, ".")) & "F2ZH").Exists Then
                            Continue For
                        Else
                            ' Sibling files are read from the source folder, not from the working
                            ' folder.
                            CarpetaTrabajo = Strings.Left(RutaArchivoOrigen, InStrRev(RutaArchivoOrigen, "\"))
                            Temporal = New DirectoryInfo(CarpetaTemporalDeTrabajo.FullName & "\" & RA)
                            If Temporal.Exists Then
                                ' Output left by an earlier row with the same RA is removed before
                                ' anything is unpacked into that folder.
                                Temporal.Delete(True)
                            End If
                            RF2B = {}
                            '_         *####################################################################################### 09.2 -¡OJO!
                            '_         *La ante-penúltima versión (v.14.0.5.01) almacenaba las hibernaciones así:
                            '_          - de elementos principales (F2EH, F2CH, F2IH, F2MH, F2SH, F2PH), como los ha venido almacenando siempre 
                            '_         *La penúltima (v.14.0.7.00) las almacena:
                            '_          - de elementos principales (F2EH, F2CH, F2IH, F2MH, F2BH, F2SH, F2PH), comprimidos. (F2B en el interior)
                            '_         *La última las almacena (desde v.14.2.4.00):
                            '_          - de elementos principales (F2EZ, F2CZ, F2IZ, F2MZ, F2SZ, F2BZ, F2PH), comprimidos pero los secundarios están como el principal correspondiente (H por Z)
                            For Each Archivo As String In DameArchivosOrdenados(New DirectoryInfo(CarpetaTrabajo), RA & ".*")
                                Select Case UCase(Path.GetExtension(Archivo))
                                    Case ".F2B"
                                        ' ReDim Preserve grows the list by one slot and the new
                                        ' last slot takes the path; this append idiom repeats
                                        ' throughout the method.
                                        ReDim Preserve RF2B(0 To RF2B.Length)
                                        RF2B(RF2B.Length - 1) = CarpetaTrabajo & Archivo
                                    Case ".F2C"
                                        '-->Descomprimimos el paquete en el directorio temporal
                                        Dim Zip As New Empaquetado(CarpetaTrabajo & Archivo)
                                        ' The palette package is unpacked into a folder named RA
                                        ' inside the working folder.
                                        Zip.Descomprimir(CarpetaTemporalDeTrabajo.FullName & "\" & RA)
                                        'Comprobamos o adaptamos las paletas
                                        Dim ListaCompletaTemporal() As String = {}
                                        For Each FichAI As FileInfo In New DirectoryInfo(CarpetaTemporalDeTrabajo.FullName & "\" & RA).GetFiles
                                            Dim RutaArchivo As String = FichAI.FullName
                                            ' Each unpacked file is checked or adapted in place
                                            ' before repacking; the boolean result is not used
                                            ' here.
                                            FRMArchivo.CompruebaOAdaptaPaleta(RutaArchivo)
                                            ReDim Preserve ListaCompletaTemporal(0 To ListaCompletaTemporal.Length)
                                            ListaCompletaTemporal(ListaCompletaTemporal.Length - 1) = RutaArchivo
                                        Next
                                        ' Repacked as RA.F2ZC next to the RA folder; Zip.RutaZip
                                        ' is the path queued for the outer package.
                                        Zip = New Empaquetado(CarpetaTemporalDeTrabajo.FullName & "\" & RA & ".F2ZC")
                                        Zip.Comprimir(ListaCompletaTemporal)
                                        ReDim Preserve RF2B(0 To RF2B.Length)
                                        RF2B(RF2B.Length - 1) = Zip.RutaZip
                                    Case ".F2H"
                                        '-->Son parámetros internos que dependen del .F2B y, por tanto, se integran dentro del F2B
                                        Dim RutaOrigen As String = Strings.Left(RutaArchivoOrigen, InStrRev(RutaArchivoOrigen, "\")) & Replace(UCase(Archivo), ".F2H", ".F2C")
                                        Dim RutaDestino As String = CarpetaTemporalDeTrabajo.FullName & "\" & Replace(UCase(Path.GetFileName(Archivo)), ".F2H", ".F2ZC")

                                        '_       *22.05.25: Hay que hacer un modifón; ahora el F2CH es un F2PH (Con haz de parámetros).
                                        '_          Ahora sí: Conseguimos (si existe) el F2CZ y el HASH no nos vale; descomprimimos, actualizamos, Comprimimos y generamos HASH
                                        If New FileInfo(RutaDestino).Exists AndAlso New FileInfo(RutaOrigen).Exists Then

                                            '   + Vale pero hay que escribir el HASH.
                                            Dim HashUTB64Origen As String = Nothing
                                            ' Only the first line is read; the file is handled as
                                            ' a single encoded line with a check string at its
                                            ' end.
                                            Using RF As StreamReader = New FileInfo(CarpetaTrabajo & Archivo).OpenText
                                                HashUTB64Origen = RF.ReadLine
                                                RF.Close()
                                            End Using
                                            ' ValidaHashCadena gates decryption; if the line fails
                                            ' it, no F2PH enters the package for this row.
                                            If Not IsNothing(HashUTB64Origen) AndAlso ValidaHashCadena(HashUTB64Origen) Then

                                                ' The last 28 characters are cut before decoding,
                                                ' mirroring the write path below, which appends
                                                ' ObtieneHashDeCadena's output after
                                                ' CambiaTerminacionB64; Cifrado reports failure with
                                                ' the literal 'error'.
                                                Dim ContenidoF2PHDescifrado As String = Cifrado(False, CambiaTerminacionB64(Strings.Left(HashUTB64Origen, HashUTB64Origen.Length - 28), False), , , Codificacion.B64)
                                                If ContenidoF2PHDescifrado <> "error" Then
                                                    Dim ContenidoF2PHDescifradoSL() As String = Split(ContenidoF2PHDescifrado, vbCrLf)
                                                    ' Pads to six entries so indexes 0 to 5 exist;
                                                    ' padded entries are Nothing, which VB string
                                                    ' comparison treats like an empty string.
                                                    If ContenidoF2PHDescifradoSL.Length < 6 Then
                                                        ReDim Preserve ContenidoF2PHDescifradoSL(0 To 5)
                                                    End If
                                                    ' Entry 5 is compared with the hash of the original
                                                    ' palette file; only when they match is it replaced
                                                    ' with the hash of the repacked RA.F2ZC, so the
                                                    ' record points at the new package.
                                                    If ContenidoF2PHDescifradoSL(5) = ObtieneHashDeArchivo(RutaOrigen, Codificacion.B64) Then
                                                        'Actualizamos:
                                                        ContenidoF2PHDescifradoSL(5) = ObtieneHashDeArchivo(RutaDestino, Codificacion.B64)
                                                        '   + Actualizamos la ruta (hash) de los param. en el cont F2PH
                                                        ReDim Preserve RF2B(0 To RF2B.Length)
                                                        ' The F2PH path, beside the RA folder, is queued
                                                        ' before the re-encryption is attempted.
                                                        RF2B(RF2B.Length - 1) = CarpetaTemporalDeTrabajo.FullName & "\" & RA & ".F2PH"
                                                        '   + Lo volvemos a cifrar
                                                        Dim ContenidoF2PHReencriptado As String = Cifrado(True, Join(ContenidoF2PHDescifradoSL, vbCrLf), , , Codificacion.B64)
                                                        If ContenidoF2PHReencriptado <> "error" Then
                                                            ' Encoding repeats the read path in reverse:
                                                            ' encrypt, adjust the Base64 ending, then append the
                                                            ' check string of the result.
                                                            ContenidoF2PHReencriptado = CambiaTerminacionB64(ContenidoF2PHReencriptado, True)
                                                            ContenidoF2PHReencriptado &= ObtieneHashDeCadena(ContenidoF2PHReencriptado, Codificacion.B64)
                                                            Using SW As New StreamWriter(RF2B(RF2B.Length - 1))
                                                                SW.WriteLine(ContenidoF2PHReencriptado)
                                                                SW.Flush()
                                                                SW.Close()
                                                            End Using
                                                        End If
                                                    End If
                                                End If

                                            End If

                                        Else
                                            '-- Le metemos el F2PH tal cual
                                            '           Copiamos archivo origen
                                            Dim DestinoF2PH As String = CarpetaTemporalDeTrabajo.FullName & "\" & RA & ".F2PH"
                                            ' Without both palette files, the F2PH is copied
                                            ' unchanged under the RA.F2PH name.
                                            FileCopy(CarpetaTrabajo & Archivo, DestinoF2PH)
                                            ReDim Preserve RF2B(0 To RF2B.Length)
                                            RF2B(RF2B.Length - 1) = DestinoF2PH
                                        End If
                                    Case ".F2M"
                                        Dim DestinoZ As String = CarpetaTemporalDeTrabajo.FullName & "\" & RA & ".F2MZ"
                                        ' .F2M files are copied unchanged but renamed to RA.F2MZ.
                                        FileCopy(CarpetaTrabajo & Archivo, DestinoZ)
                                        ReDim Preserve RF2B(0 To RF2B.Length)
                                        RF2B(RF2B.Length - 1) = DestinoZ
                                End Select
                            Next
                            ' Packs whatever was gathered into a new F2ZH in the working folder
                            ' and makes it the source for the next stage; when nothing was
                            ' gathered, the source stays the original file.
                            If RF2B.Length > 0 Then
                                Dim ZIPF As New Empaquetado(CarpetaTemporalDeTrabajo.FullName & "\" & RA & ".v4.6.F2ZH")
                                ZIPF.Comprimir(RF2B)
                                RutaArchivoOrigen = ZIPF.RutaZip
                            End If
                        End If
                    End If
                    'ª*#############################################################################################################################
                    'ª
                    '_         *Renombramos los secundarios comprimidos (F2ZC por F2CZ y F2ZM por F2MZ)
                    If New FileInfo(Strings.Left(RutaArchivoDestino, InStrRev(RutaArchivoDestino, ".")) & "F2ZH").Exists Then
                        Continue For
                    Else
                        ' Second stage: unpack the current source, which is either the package
                        ' from stage one or an original .F2ZH, and rename the inner secondary
                        ' files.
                        CarpetaTrabajo = Strings.Left(RutaArchivoOrigen, InStrRev(RutaArchivoOrigen, "\"))
                        Temporal = New DirectoryInfo(CarpetaTemporalDeTrabajo.FullName & "\" & RA)
                        If Temporal.Exists Then
                            Temporal.Delete(True)
                        End If
                        RF2B = {}
                        Dim ZIP As New Empaquetado(RutaArchivoOrigen)
                        ZIP.Descomprimir(CarpetaTemporalDeTrabajo.FullName & "\" & RA)
                        For Each Archivo As String In DameArchivosOrdenados(New DirectoryInfo(CarpetaTemporalDeTrabajo.FullName & "\" & RA), "*.*")
                            Select Case UCase(Archivo)
                                ' Matching on the full upper-cased name means only RA.F2ZC and
                                ' RA.F2ZM are renamed; the moved file's whole path is upper-cased
                                ' by the Replace call.
                                Case UCase(RA) & ".F2ZC"
                                    Dim ArchivoZC As New FileInfo(CarpetaTemporalDeTrabajo.FullName & "\" & RA & "\" & Archivo)
                                    ArchivoZC.MoveTo(Replace(UCase(ArchivoZC.FullName), ".F2ZC", ".F2CZ"))
                                    ReDim Preserve RF2B(0 To RF2B.Length)
                                    RF2B(RF2B.Length - 1) = CarpetaTemporalDeTrabajo.FullName & "\" & RA & "\" & RA & ".F2CZ"
                                Case UCase(RA) & ".F2ZM"
                                    Dim ArchivoZM As New FileInfo(CarpetaTemporalDeTrabajo.FullName & "\" & RA & "\" & Archivo)
                                    ArchivoZM.MoveTo(Replace(UCase(ArchivoZM.FullName), ".F2ZM", ".F2MZ"))
                                    ReDim Preserve RF2B(0 To RF2B.Length)
                                    RF2B(RF2B.Length - 1) = CarpetaTemporalDeTrabajo.FullName & "\" & RA & "\" & RA & ".F2MZ"
                                ' Every other unpacked file is repacked unchanged.
                                Case Else
                                    ReDim Preserve RF2B(0 To RF2B.Length)
                                    RF2B(RF2B.Length - 1) = CarpetaTemporalDeTrabajo.FullName & "\" & RA & "\" & Archivo
                            End Select
                        Next
                        If RF2B.Length > 0 Then
                            ' Repacked under a new fixed suffix, and this package becomes the
                            ' source for stage three.
                            Dim ZIPF As New Empaquetado(CarpetaTemporalDeTrabajo.FullName & "\" & RA & ".v7.8.F2ZH")
                            ZIPF.Comprimir(RF2B)
                            RutaArchivoOrigen = ZIPF.RutaZip
                        End If
                    End If
                    'ª
                    '--TEMPORALMENTE PARA PODER CAMBIAR LAS CONFIGURACIONES EN GENERAL DEL F2PH
                    If New FileInfo(Strings.Left(RutaArchivoDestino, InStrRev(RutaArchivoDestino, ".")) & "F2ZH").Exists Then
                        Continue For
                    Else
                        ' Third stage: unpack again and, when no RA.F2P is present, derive one
                        ' from the F2PH; with an RA.F2P present nothing is queued, so the source
                        ' stays unchanged.
                        CarpetaTrabajo = Strings.Left(RutaArchivoOrigen, InStrRev(RutaArchivoOrigen, "\"))
                        Temporal = New DirectoryInfo(CarpetaTemporalDeTrabajo.FullName & "\" & RA)
                        If Temporal.Exists Then
                            Temporal.Delete(True)
                        End If
                        RF2B = {}
                        Dim ZIP As New Empaquetado(RutaArchivoOrigen)
                        ZIP.Descomprimir(CarpetaTemporalDeTrabajo.FullName & "\" & RA)

                        '_       *Ya no tenemos cargas F2BH's pues tenemos en sí los F2BZ. Además no hay .F2PH's en la carpeta en uso

                        If Not IO.File.Exists(CarpetaTemporalDeTrabajo.FullName & "\" & RA & "\" & RA & ".F2P") Then 'Ya no sería del todo necesario pero así está más coherente
                            '_       ** Si, en cambio no hay F2P sino que es un F2I, entonces modificamos el F2PH que sí ha de haber, máxime tras todo lo anterior
                            'Chequeamos F2PH
                            For Each Archivo As String In DameArchivosOrdenados(New DirectoryInfo(CarpetaTemporalDeTrabajo.FullName & "\" & RA), RA & ".*")
                                ' Only files named RA.* are looked at, so other files in the
                                ' unpacked folder are not carried into the package built here.
                                Select Case UCase(Path.GetExtension(Archivo))
                                    Case ".F2PH"
                                        Dim HashUTB64Origen As String = Nothing
                                        Using RF As StreamReader = New FileInfo(CarpetaTemporalDeTrabajo.FullName & "\" & RA & "\" & Archivo).OpenText
                                            HashUTB64Origen = RF.ReadLine
                                            RF.Close()
                                        End Using
                                        If Not IsNothing(HashUTB64Origen) AndAlso ValidaHashCadena(HashUTB64Origen) Then

                                            Dim ContenidoF2PHDescifrado As String = Cifrado(False, CambiaTerminacionB64(Strings.Left(HashUTB64Origen, HashUTB64Origen.Length - 28), False), , , Codificacion.B64)
                                            If ContenidoF2PHDescifrado <> "error" Then
                                                Dim ContenidoF2PHDescifradoSL() As String = Split(ContenidoF2PHDescifrado, vbCrLf)
                                                If ContenidoF2PHDescifradoSL.Length < 6 Then
                                                    ReDim Preserve ContenidoF2PHDescifradoSL(0 To 5)
                                                End If
                                                'Modificamos la línea de parámetros del F2PH
                                                Dim TextoOriginal As String = Strings.Left(ContenidoF2PHDescifradoSL(2), InStrRev(ContenidoF2PHDescifradoSL(2), "Interrupcion:") - 2)
                                                'Lo volvemos a cifrar
                                                Dim ContenidoF2PHReencriptado As String = Cifrado(True, TextoOriginal, , , Codificacion.B64)
                                                If ContenidoF2PHReencriptado <> "error" Then
                                                    ContenidoF2PHReencriptado = CambiaTerminacionB64(ContenidoF2PHReencriptado, True)
                                                    ContenidoF2PHReencriptado &= ObtieneHashDeCadena(ContenidoF2PHReencriptado, Codificacion.B64)
                                                    Dim RutaF2P As String = CarpetaTemporalDeTrabajo.FullName & "\" & RA & "\" & RA & ".F2P"
                                                    Using SW As New StreamWriter(RutaF2P)
                                                        SW.WriteLine(ContenidoF2PHReencriptado)
                                                        SW.Flush()
                                                        SW.Close()
                                                    End Using
                                                    ReDim Preserve RF2B(0 To RF2B.Length)
                                                    RF2B(RF2B.Length - 1) = RutaF2P
                                                    '
                                                    '   Actualizamos el HASH de la línea de parámetros.
                                                    Dim HashUTB64Destino As String = ObtieneHashDeArchivo(RutaF2P, Codificacion.B64)
                                                    ContenidoF2PHDescifradoSL(2) = Replace(ContenidoF2PHDescifradoSL(2), TextoOriginal, HashUTB64Destino, 1, -1, CompareMethod.Binary)
                                                    ContenidoF2PHReencriptado = Cifrado(True, Join(ContenidoF2PHDescifradoSL, vbCrLf), , , Codificacion.B64)
                                                    If ContenidoF2PHReencriptado <> "error" Then
                                                        ContenidoF2PHReencriptado = CambiaTerminacionB64(ContenidoF2PHReencriptado, True)
                                                        ContenidoF2PHReencriptado &= ObtieneHashDeCadena(ContenidoF2PHReencriptado, Codificacion.B64)
                                                        Using SW As New StreamWriter(CarpetaTemporalDeTrabajo.FullName & "\" & RA & "\" & Archivo)
                                                            SW.WriteLine(ContenidoF2PHReencriptado)
                                                            SW.Flush()
                                                            SW.Close()
                                                        End Using
                                                        ReDim Preserve RF2B(0 To RF2B.Length)
                                                        RF2B(RF2B.Length - 1) = CarpetaTemporalDeTrabajo.FullName & "\" & RA & "\" & Archivo
                                                    End If
                                                End If
                                            End If
                                        End If
                                    ' Files other than the F2PH are queued unchanged.
                                    Case Else
                                        ReDim Preserve RF2B(0 To RF2B.Length)
                                        RF2B(RF2B.Length - 1) = CarpetaTemporalDeTrabajo.FullName & "\" & RA & "\" & Archivo
                                End Select
                            Next
                            If RF2B.Length > 0 Then
                                ' Repacked under another fixed suffix and becomes the source for
                                ' stage four.
                                Dim ZIPF As New Empaquetado(CarpetaTemporalDeTrabajo.FullName & "\" & RA & ".v9.0.6.F2ZH")
                                ZIPF.Comprimir(RF2B)
                                RutaArchivoOrigen = ZIPF.RutaZip
                            End If
                        End If
                    End If
                    'ª
                    '22.6.5
                    If New FileInfo(Strings.Left(RutaArchivoDestino, InStrRev(RutaArchivoDestino, ".")) & "F2ZH").Exists Then
                        Continue For
                    Else
                        ' Fourth stage: rewrite the F2PH from its line-based form into a
                        ' serialized HibernacionPortable, then repack and point the destination at
                        ' the F2ZH name.
                        CarpetaTrabajo = Strings.Left(RutaArchivoOrigen, InStrRev(RutaArchivoOrigen, "\"))
                        Temporal = New DirectoryInfo(CarpetaTemporalDeTrabajo.FullName & "\" & RA)
                        If Temporal.Exists Then
                            Temporal.Delete(True)
                        End If
                        RF2B = {}
                        Dim ZIP As New Empaquetado(RutaArchivoOrigen)
                        ZIP.Descomprimir(CarpetaTemporalDeTrabajo.FullName & "\" & RA)

                        For Each Archivo As String In DameArchivosOrdenados(New DirectoryInfo(CarpetaTemporalDeTrabajo.FullName & "\" & RA), "*.*")
                            ' Only the file named exactly RA.F2PH is converted; all other files
                            ' pass through untouched.
                            Select Case UCase(Archivo)
                                Case UCase(RA) & ".F2PH"
                                    Dim HashUTB64Origen As String = Nothing
                                    Using RF As StreamReader = New FileInfo(CarpetaTemporalDeTrabajo.FullName & "\" & RA & "\" & Archivo).OpenText
                                        HashUTB64Origen = RF.ReadLine
                                        RF.Close()
                                    End Using
                                    If Not IsNothing(HashUTB64Origen) AndAlso ValidaHashCadena(HashUTB64Origen) Then

                                        Dim ContenidoF2PHDescifrado As String = Cifrado(False, CambiaTerminacionB64(Strings.Left(HashUTB64Origen, HashUTB64Origen.Length - 28), False), , , Codificacion.B64)
                                        If ContenidoF2PHDescifrado <> "error" Then

                                            '_          * Si ya es una hibernación serializada no la tocamos.
                                            If Not ContenidoF2PHDescifrado.StartsWith("{"c) OrElse Not ContenidoF2PHDescifrado.EndsWith("}"c) Then

                                                Dim ContenidoF2PHDescifradoSL() As String = Split(ContenidoF2PHDescifrado, vbCrLf)
                                                If ContenidoF2PHDescifradoSL.Length < 6 Then
                                                    ReDim Preserve ContenidoF2PHDescifradoSL(0 To 5)
                                                End If
                                                'Leemos los datos que nos interesan
                                                Dim T As New Size(CInt(Mid(ContenidoF2PHDescifradoSL(1), InStr(ContenidoF2PHDescifradoSL(1), "Dimensiones:") + 12, InStrRev(ContenidoF2PHDescifradoSL(1), "x") - (InStr(ContenidoF2PHDescifradoSL(1), "Dimensiones:") + 12))),
                                                                      CInt(Mid(ContenidoF2PHDescifradoSL(1), InStrRev(ContenidoF2PHDescifradoSL(1), "x") + 1)))
                                                'Miramos que tipo de versión.
                                                Dim Iteraciones As Integer = 0 'Lo dejamos para tratar posibles infraversiones
                                                Dim Tiempo As Long = 0 'Lo dejamos para tratar posibles infraversiones
                                                ' The fields after the last 'Interrupcion:' are
                                                ' tab-separated, and each is read after its first
                                                ' colon; e.g. 'Interrupcion:500' then a tab and
                                                ' 'T:1200' yield 500 and 1200. With no such label,
                                                ' Mid gets start 0 and throws, and the outer Catch
                                                ' skips the row.
                                                Dim DatosInterrupcion() As String = Split(Mid(ContenidoF2PHDescifradoSL(2), InStrRev(ContenidoF2PHDescifradoSL(2), "Interrupcion:")), vbTab)
                                                If DatosInterrupcion.Length >= 1 Then
                                                    Iteraciones = CInt(Mid(DatosInterrupcion(0), InStr(DatosInterrupcion(0), ":") + 1))
                                                End If
                                                If DatosInterrupcion.Length >= 2 Then
                                                    Tiempo = CLng(Mid(DatosInterrupcion(1), InStr(DatosInterrupcion(1), ":") + 1))
                                                End If
                                                ' Entry 3 holds labelled fields in the order
                                                ' Antialias, Rejilla, Guardar, Refrescar; each value
                                                ' runs from after its label to one character before
                                                ' the next label, skipping the separator, and the
                                                ' last runs to the end of the entry.
                                                Dim Antialias As Boolean = CBool(Mid(ContenidoF2PHDescifradoSL(3), InStr(ContenidoF2PHDescifradoSL(3), "Antialias:") + 10, InStr(ContenidoF2PHDescifradoSL(3), "Rejilla:") - 1 - (InStr(ContenidoF2PHDescifradoSL(3), "Antialias:") + 10)))
                                                Dim Rejilla As Byte = CByte(Mid(ContenidoF2PHDescifradoSL(3), InStr(ContenidoF2PHDescifradoSL(3), "Rejilla:") + 8, InStr(ContenidoF2PHDescifradoSL(3), "Guardar:") - 1 - (InStr(ContenidoF2PHDescifradoSL(3), "Rejilla:") + 8)))
                                                Dim Algoritmo As Byte = CByte(Mid(ContenidoF2PHDescifradoSL(3), InStr(ContenidoF2PHDescifradoSL(3), "Antialias:") + 10, InStr(ContenidoF2PHDescifradoSL(3), "Rejilla:") - 1 - (InStr(ContenidoF2PHDescifradoSL(3), "Antialias:") + 10)))
                                                Dim Guardar As Boolean = CBool(Mid(ContenidoF2PHDescifradoSL(3), InStr(ContenidoF2PHDescifradoSL(3), "Guardar:") + 8, InStr(ContenidoF2PHDescifradoSL(3), "Refrescar:") - 1 - (InStr(ContenidoF2PHDescifradoSL(3), "Guardar:") + 8)))
                                                Dim Reconstruir As Boolean = CBool(Mid(ContenidoF2PHDescifradoSL(3), InStr(ContenidoF2PHDescifradoSL(3), "Refrescar:") + 10))
                                                ' HashImagen and Parámetros are entries 1 and 2 up
                                                ' to their first tab.
                                                Dim HashImagen As String = Strings.Left(ContenidoF2PHDescifradoSL(1), InStr(ContenidoF2PHDescifradoSL(1), vbTab) - 1)
                                                Dim Parámetros As String = Strings.Left(ContenidoF2PHDescifradoSL(2), InStr(ContenidoF2PHDescifradoSL(2), vbTab) - 1)
                                                Dim Matrices As DatosBuddhabrot_SER = Nothing
                                                ' Entry 4, when present, is tab-separated: a matrix
                                                ' hash followed by three integers for R, G and B.
                                                If ContenidoF2PHDescifradoSL(4) <> "" Then
                                                    Dim DatosMat() As String = Split(ContenidoF2PHDescifradoSL(4), vbTab)
                                                    Matrices = New DatosBuddhabrot_SER With {.HashMatrices = DatosMat(0), .ValorR = CInt(DatosMat(1)), .ValorG = CInt(DatosMat(2)), .ValorB = CInt(DatosMat(3))}
                                                End If
                                                Dim Paleta As DatosPaletas_SER = Nothing
                                                ' Entry 5, when present, is the palette hash.
                                                If ContenidoF2PHDescifradoSL(5) <> "" Then
                                                    Paleta = New DatosPaletas_SER With {.HashPaletas = ContenidoF2PHDescifradoSL(5)}
                                                End If
                                                ' Builds the portable record with the
                                                ' hibernate-on-close event and no IFS data, from the
                                                ' values parsed above.
                                                Dim Personalidad As New HibernacionPortable With {
                                                                                                .Identificador = ContenidoF2PHDescifradoSL(0), .Evento = Enumeraciones.TipoExportacion.HIBERNAR_CIERRE_FFE,
                                                                                                .DatosBuddhabrot = Matrices, .DatosIFS = Nothing,
                                                                                                .DatosImagen = New DatosImagen_SER With {.Tamaño = T, .HashImagen = HashImagen},
                                                                                                .DatosPaletas = Paleta, .DatosParametros = New DatosParametros_SER With {.HashParametros = Parámetros, .Interrupcion = Iteraciones, .Tiempo = Tiempo},
                                                                                                .OpcionesCalculo = New OpcionesCalculo_SER With {.Rejilla = CType(Rejilla, Enumeraciones.TamañoRejillaAntiAlias), .Refrescar = Reconstruir, .Guardar = Guardar, .Antialias = CType(Algoritmo, Enumeraciones.TipoEjecucion)}}
                                                ' Serialized, encrypted and written back over the
                                                ' unpacked F2PH, with the same Base64 ending change
                                                ' and appended check string as the other writers.
                                                Dim HibernacionS As String = Cifrado(True, SerializaHibernacion(Personalidad), , , Codificacion.B64)
                                                If HibernacionS <> "error" Then
                                                    HibernacionS = CambiaTerminacionB64(HibernacionS, True)
                                                    HibernacionS &= ObtieneHashDeCadena(HibernacionS, Codificacion.B64)
                                                    Using SW As New StreamWriter(CarpetaTemporalDeTrabajo.FullName & "\" & RA & "\" & Archivo)
                                                        SW.WriteLine(HibernacionS)
                                                        SW.Flush()
                                                        SW.Close()
                                                    End Using
                                                End If
                                            End If
                                        End If
                                        ' Queued only when the first line passed ValidaHashCadena;
                                        ' an F2PH that fails it is left out of the package.
                                        ReDim Preserve RF2B(0 To RF2B.Length)
                                        RF2B(RF2B.Length - 1) = CarpetaTemporalDeTrabajo.FullName & "\" & RA & "\" & Archivo
                                    End If
                                Case Else
                                    ReDim Preserve RF2B(0 To RF2B.Length)
                                    RF2B(RF2B.Length - 1) = CarpetaTemporalDeTrabajo.FullName & "\" & RA & "\" & Archivo
                            End Select
                        Next
                        If RF2B.Length > 0 Then
                            ' Final repack; this package is what gets copied.
                            Dim ZIPF As New Empaquetado(CarpetaTemporalDeTrabajo.FullName & "\" & RA & ".v9.5.1.F2ZH")
                            ZIPF.Comprimir(RF2B)
                            RutaArchivoOrigen = ZIPF.RutaZip
                        End If
                        ' The destination is switched to the F2ZH name so the package lands in the
                        ' hibernation folder; e.g. '...\Hibernations\Julia.F2H' becomes
                        ' '...\Hibernations\Julia.F2ZH'.
                        RutaArchivoDestino = Strings.Left(RutaArchivoDestino, InStrRev(RutaArchivoDestino, ".")) & "F2ZH"
                    End If
                    'ª
                ElseIf UCase(RutaArchivoDestino) = UCase(ArchivoParametrosFF) OrElse UCase(RutaArchivoDestino) = UCase(ArchivoReciclajeFF) Then
                    '-->Sanear parámetros #########################
                    TipoAr = TipoArchivo.PARAMETROS_F2P
                    ' The parameter or recycler file is rebuilt in the working folder under the
                    ' same file name as its target.
                    Dim NewRutaDst As String = CarpetaTemporalDeTrabajo.FullName & "\"
                    Select Case UCase(RutaArchivoDestino)
                        Case UCase(ArchivoParametrosFF)
                            NewRutaDst &= Mid(ArchivoParametrosFF, InStrRev(ArchivoParametrosFF, "\") + 1)
                        Case UCase(ArchivoReciclajeFF)
                            NewRutaDst &= Mid(ArchivoReciclajeFF, InStrRev(ArchivoReciclajeFF, "\") + 1)
                    End Select
                    ' FileMode.Create truncates any earlier copy in the working folder.
                    Using OrigF As FileStream = New FileStream(NewRutaDst, FileMode.Create, FileAccess.Write, FileShare.None)
                        For Each LineaParámetro As String In File.ReadAllLines(RutaArchivoOrigen)
                            Application.DoEvents()
                            ' A line that fails ValidaHashCadena, decryption or re-encryption is
                            ' dropped, so the rebuilt file keeps only lines that pass all three
                            ' steps.
                            If ValidaHashCadena(LineaParámetro) Then
                                'La desciframos
                                Dim ParámetroDesCifrado As String = Cifrado(False, CambiaTerminacionB64(Strings.Left(LineaParámetro, LineaParámetro.Length - 28), False), , , Codificacion.B64)
                                If ParámetroDesCifrado <> "error" Then
                                    LineaParámetro = ParámetroDesCifrado
                                    'Saneamos
                                    LineaParámetro = SanearParametros(LineaParámetro)
                                    'La ciframos con la actual
                                    Dim ParámetroCifrado As String = Cifrado(True, LineaParámetro, , , Codificacion.B64)
                                    If ParámetroCifrado <> "error" Then
                                        ParámetroCifrado = CambiaTerminacionB64(ParámetroCifrado, True)
                                        ParámetroCifrado &= ObtieneHashDeCadena(ParámetroCifrado, Codificacion.B64)
                                        'Almacenamos el parámetro
                                        Dim ParamF2PCifrado() As Byte = (New UTF8Encoding(True)).GetBytes(ParámetroCifrado & vbCrLf)
                                        OrigF.Write(ParamF2PCifrado, 0, ParamF2PCifrado.Length)
                                        OrigF.Flush()
                                    End If
                                End If
                            End If
                        Next
                        OrigF.Close()
                    End Using
                    ' The sanitized copy replaces the original as the source for the copy step.
                    RutaArchivoOrigen = NewRutaDst
                Else
                    ' The remaining rows are classified by the destination's extension, compared
                    ' upper-cased; anything unmatched is NO_RECONOCIDO.
                    If UCase(Path.GetExtension(RutaArchivoDestino)) = ".F2C" OrElse UCase(Path.GetExtension(RutaArchivoDestino)) = ".F2CC" Then
                        TipoAr = TipoArchivo.PALETA
                        '_        *Para evitar líos. Hay que asegurarnos que no sean realmente paletas repetidas.
                        If Not FRMArchivo.CompruebaOAdaptaPaleta(RutaArchivoOrigen) Then
                            '_          *Esta paleta queda repetida, la indexamos para reportarlo
                            ReDim Preserve ParaRedirigir(0 To ParaRedirigir.Length)
                            ' A palette that fails the check is only reported by name and never
                            ' copied.
                            ParaRedirigir(ParaRedirigir.Length - 1) = Path.GetFileNameWithoutExtension(RutaArchivoDestino)
                            Continue For
                        End If
                    ElseIf UCase(Path.GetExtension(RutaArchivoDestino)) = ".F2Z" Then
                        TipoAr = TipoArchivo.PARAMETROS_F2Z
                    ElseIf UCase(Path.GetExtension(RutaArchivoDestino)) = ".F2E" Then
                        TipoAr = TipoArchivo.CLAVE
                    ElseIf UCase(Path.GetExtension(RutaArchivoDestino)) = ".F2I" Then
                        TipoAr = TipoArchivo.CONFIGURACION
                    ElseIf UCase(Path.GetExtension(RutaArchivoDestino)) = ".PDF" Then
                        TipoAr = TipoArchivo.DOCUMENTO
                    ElseIf UCase(Path.GetExtension(RutaArchivoDestino)) = ".PNG" OrElse
                           UCase(Path.GetExtension(RutaArchivoDestino)) = ".BMP" OrElse
                           UCase(Path.GetExtension(RutaArchivoDestino)) = ".JPG" OrElse
                           UCase(Path.GetExtension(RutaArchivoDestino)) = ".JPEG" OrElse
                           UCase(Path.GetExtension(RutaArchivoDestino)) = ".F2B" Then
                        TipoAr = TipoArchivo.IMAGEN
                    ElseIf UCase(Path.GetExtension(RutaArchivoDestino)) = ".F2CS" Then
                        TipoAr = TipoArchivo.TEMAS
                    ElseIf UCase(Path.GetExtension(RutaArchivoDestino)) = ".F2S" Then
                        TipoAr = TipoArchivo.SUPERFORMULAS
                    ElseIf UCase(Path.GetExtension(RutaArchivoDestino)) = ".F2F" Then
                        TipoAr = TipoArchivo.FORMULAS
                    Else
                        TipoAr = TipoArchivo.NO_RECONOCIDO
                    End If
                End If

                ' An existing destination goes through the overwrite decision; a missing one is
                ' copied straight away after its folder is created.
                If (New FileInfo(RutaArchivoDestino).Exists) Then
                    Dim TipoArchTexto As String = ""
                    ' The prompt appears only when neither flag of the current category's pair is
                    ' set; each clause is True for every other category, so only the current one
                    ' decides.
                    If (TipoAr <> TipoArchivo.HIBERNACION OrElse (Not IncluirTodasLasHibernaciones AndAlso Not SaltarTodasLasHibernaciones)) AndAlso
                       (TipoAr <> TipoArchivo.PALETA OrElse (Not IncluirTodasLasPaletas AndAlso Not SaltarTodasLasPaletas)) AndAlso
                       (TipoAr <> TipoArchivo.PARAMETROS_F2P OrElse (Not IncluirTodosLosParametrosF2P AndAlso Not SaltarTodosLosParametrosF2P)) AndAlso
                       (TipoAr <> TipoArchivo.PARAMETROS_F2Z OrElse (Not IncluirTodosLosParametrosF2Z AndAlso Not SaltarTodosLosParametrosF2Z)) AndAlso
                       (TipoAr <> TipoArchivo.CLAVE OrElse (Not IncluirTodasLasClaves AndAlso Not SaltarTodasLasClaves)) AndAlso
                       (TipoAr <> TipoArchivo.CONFIGURACION OrElse (Not IncluirTodasLasConfiguraciones AndAlso Not SaltarTodasLasConfiguraciones)) AndAlso
                       (TipoAr <> TipoArchivo.DOCUMENTO OrElse (Not IncluirTodosLosPDF AndAlso Not SaltarTodosLosPDF)) AndAlso
                       (TipoAr <> TipoArchivo.IMAGEN OrElse (Not IncluirTodasLasImagenes AndAlso Not SaltarTodasLasImagenes)) AndAlso
                       (TipoAr <> TipoArchivo.TEMAS OrElse (Not IncluirTodosLosF2CS AndAlso Not SaltarTodosLosF2CS)) AndAlso
                       (TipoAr <> TipoArchivo.SUPERFORMULAS OrElse (Not IncluirTodosLosF2S AndAlso Not SaltarTodosLosF2S)) AndAlso
                       (TipoAr <> TipoArchivo.FORMULAS OrElse (Not IncluirTodosLosF2F AndAlso Not SaltarTodosLosF2F)) AndAlso
                       (TipoAr <> TipoArchivo.NO_RECONOCIDO OrElse (Not IncluirNoReconocidos AndAlso Not SaltarNoReconocidos)) Then
                        Select Case TipoAr
                            Case TipoArchivo.CLAVE
                                TipoArchTexto = Recursos.GetString("DLGAsistenteImportacion_Clave", Comun.CIRecursos)
                            Case TipoArchivo.CONFIGURACION
                                TipoArchTexto = Recursos.GetString("DLGAsistenteImportacion_Configuracion", Comun.CIRecursos)
                            Case TipoArchivo.DOCUMENTO
                                TipoArchTexto = Recursos.GetString("DLGAsistenteImportacion_Documento", Comun.CIRecursos)
                            Case TipoArchivo.HIBERNACION
                                TipoArchTexto = Recursos.GetString("DLGAsistenteImportacion_Hibernacion", Comun.CIRecursos)
                            Case TipoArchivo.IMAGEN
                                TipoArchTexto = Recursos.GetString("DLGAsistenteImportacion_Imagen", Comun.CIRecursos)
                            Case TipoArchivo.PALETA
                                TipoArchTexto = Recursos.GetString("DLGAsistenteImportacion_Paleta", Comun.CIRecursos)
                            Case TipoArchivo.PARAMETROS_F2P
                                TipoArchTexto = Recursos.GetString("DLGAsistenteImportacion_ParametrosF2P", Comun.CIRecursos)
                            Case TipoArchivo.PARAMETROS_F2Z
                                TipoArchTexto = Recursos.GetString("DLGAsistenteImportacion_ParametrosF2Z", Comun.CIRecursos)
                            Case TipoArchivo.TEMAS
                                TipoArchTexto = Recursos.GetString("DLGAsistenteImportacion_Temas", Comun.CIRecursos)
                            Case TipoArchivo.SUPERFORMULAS
                                TipoArchTexto = Recursos.GetString("DLGAsistenteImportacion_Superformulas", Comun.CIRecursos)
                            Case TipoArchivo.FORMULAS
                                TipoArchTexto = Recursos.GetString("DLGAsistenteImportacion_Formulas", Comun.CIRecursos)
                            Case TipoArchivo.NO_RECONOCIDO
                                TipoArchTexto = Recursos.GetString("DLGAsistenteImportacion_NoReconocidos", Comun.CIRecursos)
                        End Select
                        ' Shortens the shown path by replacing RutaAplicacion's parent folder with
                        ' '...'; e.g. '<parent>\App\FF\Themes\t.F2CS' is shown as
                        ' '...\App\FF\Themes\t.F2CS'.
                        Dim RedF_Mostr As String = Replace(RutaArchivoDestino, Strings.Left(RutaAplicacion, InStrRev(RutaAplicacion, Path.DirectorySeparatorChar) - 1), "...")
                        Dim VAYASEGURO As DLGMensajes = New DLGMensajes(Enumeraciones.TipoDialogo.SI_NO_SITODO_NOTODO_CANCELAR, Replace(Recursos.GetString("DLGImportarArchivos_Mensaje02", Comun.CIRecursos), "###", RedF_Mostr, 1, -1, CompareMethod.Text), System.Drawing.SystemIcons.Question.ToBitmap(), Recursos.GetString("General_Atencion", Comun.CIRecursos) & " - " & TipoArchTexto, 0, False)
                        ' Yes copies this file; Retry copies it and sets the category's
                        ' include-all flag; No and Cancel skip only this file; Ignore skips it and
                        ' sets the skip-all flag; Abort jumps straight to cleanup, leaving the
                        ' remaining rows unprocessed.
                        Select Case VAYASEGURO.DialogResult
                            Case DialogResult.Yes
                                Continuar = True
                            Case DialogResult.Retry
                                Continuar = True
                                Select Case TipoAr
                                    Case TipoArchivo.HIBERNACION
                                        IncluirTodasLasHibernaciones = True
                                    Case TipoArchivo.PALETA
                                        IncluirTodasLasPaletas = True
                                    Case TipoArchivo.PARAMETROS_F2P
                                        IncluirTodosLosParametrosF2P = True
                                    Case TipoArchivo.PARAMETROS_F2Z
                                        IncluirTodosLosParametrosF2Z = True
                                    Case TipoArchivo.CLAVE
                                        IncluirTodasLasClaves = True
                                    Case TipoArchivo.CONFIGURACION
                                        IncluirTodasLasConfiguraciones = True
                                    Case TipoArchivo.IMAGEN
                                        IncluirTodasLasImagenes = True
                                    Case TipoArchivo.DOCUMENTO
                                        IncluirTodosLosPDF = True
                                    Case TipoArchivo.TEMAS
                                        IncluirTodosLosF2CS = True
                                    Case TipoArchivo.SUPERFORMULAS
                                        IncluirTodosLosF2S = True
                                    Case TipoArchivo.FORMULAS
                                        IncluirTodosLosF2F = True
                                    Case TipoArchivo.NO_RECONOCIDO
                                        IncluirNoReconocidos = True
                                End Select
                            Case DialogResult.No, DialogResult.Cancel
                                Continuar = False
                            Case DialogResult.Ignore
                                Continuar = False
                                Select Case TipoAr
                                    Case TipoArchivo.HIBERNACION
                                        SaltarTodasLasHibernaciones = True
                                    Case TipoArchivo.PALETA
                                        SaltarTodasLasPaletas = True
                                    Case TipoArchivo.PARAMETROS_F2P
                                        SaltarTodosLosParametrosF2P = True
                                    Case TipoArchivo.PARAMETROS_F2Z
                                        SaltarTodosLosParametrosF2Z = True
                                    Case TipoArchivo.CLAVE
                                        SaltarTodasLasClaves = True
                                    Case TipoArchivo.CONFIGURACION
                                        SaltarTodasLasConfiguraciones = True
                                    Case TipoArchivo.DOCUMENTO
                                        SaltarTodosLosPDF = True
                                    Case TipoArchivo.IMAGEN
                                        SaltarTodasLasImagenes = True
                                    Case TipoArchivo.TEMAS
                                        SaltarTodosLosF2CS = True
                                    Case TipoArchivo.SUPERFORMULAS
                                        SaltarTodosLosF2S = True
                                    Case TipoArchivo.FORMULAS
                                        SaltarTodosLosF2F = True
                                    Case TipoArchivo.NO_RECONOCIDO
                                        SaltarNoReconocidos = True
                                End Select
                            Case DialogResult.Abort
                                GoTo NOIMPORTAMASPALETASEH
                        End Select
                    Else
                        'ª<-Si queremos SIEMPRE o No las queremos nunca, lo aplicamos ################
                        If (TipoAr = TipoArchivo.HIBERNACION AndAlso IncluirTodasLasHibernaciones) OrElse
                                (TipoAr = TipoArchivo.PALETA AndAlso IncluirTodasLasPaletas) OrElse
                                (TipoAr = TipoArchivo.PARAMETROS_F2P AndAlso IncluirTodosLosParametrosF2P) OrElse
                                (TipoAr = TipoArchivo.PARAMETROS_F2Z AndAlso IncluirTodosLosParametrosF2Z) OrElse
                                (TipoAr = TipoArchivo.CLAVE AndAlso IncluirTodasLasClaves) OrElse
                                IncluirTodosLosF2EH OrElse
                                (TipoAr = TipoArchivo.CONFIGURACION AndAlso IncluirTodasLasConfiguraciones) OrElse
                                (TipoAr = TipoArchivo.DOCUMENTO AndAlso IncluirTodosLosPDF) OrElse
                                (TipoAr = TipoArchivo.IMAGEN AndAlso IncluirTodasLasImagenes) OrElse
                                (TipoAr = TipoArchivo.TEMAS AndAlso IncluirTodosLosF2CS) OrElse
                                (TipoAr = TipoArchivo.SUPERFORMULAS AndAlso IncluirTodosLosF2S) OrElse
                                (TipoAr = TipoArchivo.FORMULAS AndAlso IncluirTodosLosF2F) OrElse
                                (TipoAr = TipoArchivo.NO_RECONOCIDO AndAlso IncluirNoReconocidos) Then
                            ' With a flag already set, the earlier answer is reapplied without
                            ' asking.
                            Continuar = True
                        ElseIf (TipoAr = TipoArchivo.HIBERNACION AndAlso SaltarTodasLasHibernaciones) OrElse
                                (TipoAr = TipoArchivo.PALETA AndAlso SaltarTodasLasPaletas) OrElse
                                (TipoAr = TipoArchivo.PARAMETROS_F2P AndAlso SaltarTodosLosParametrosF2P) OrElse
                                (TipoAr = TipoArchivo.PARAMETROS_F2Z AndAlso SaltarTodosLosParametrosF2Z) OrElse
                                (TipoAr = TipoArchivo.CLAVE AndAlso SaltarTodasLasClaves) OrElse
                                SaltarTodosLosF2EH OrElse
                                (TipoAr = TipoArchivo.CONFIGURACION AndAlso SaltarTodasLasConfiguraciones) OrElse
                                (TipoAr = TipoArchivo.DOCUMENTO AndAlso SaltarTodosLosPDF) OrElse
                                (TipoAr = TipoArchivo.IMAGEN AndAlso SaltarTodasLasImagenes) OrElse
                                (TipoAr = TipoArchivo.TEMAS AndAlso SaltarTodosLosF2CS) OrElse
                                (TipoAr = TipoArchivo.SUPERFORMULAS AndAlso SaltarTodosLosF2S) OrElse
                                (TipoAr = TipoArchivo.FORMULAS AndAlso SaltarTodosLosF2F) OrElse
                                (TipoAr = TipoArchivo.NO_RECONOCIDO AndAlso SaltarNoReconocidos) Then
                            Continuar = False
                        End If
                    End If
                    ' Reset for every file so a veto on one file does not carry over to the next.
                    CopiarArchivo = True
                    If Continuar Then
                        ' Overwriting the main parameter file gets an extra confirmation listing
                        ' the parameter names it currently holds.
                        If UCase(RutaArchivoDestino) = UCase(ArchivoParametrosFF) Then
                            If New FileInfo(ArchivoParametrosFF).Exists Then
                                ' An existing but empty file skips the confirmation and is
                                ' overwritten.
                                If File.ReadAllLines(ArchivoParametrosFF).Length > 0 Then
                                    Dim ArrayNombreParam() As String = {}
                                    For Each LineaParámetro As String In File.ReadAllLines(ArchivoParametrosFF)
                                        If ValidaHashCadena(LineaParámetro) Then
                                            'La desciframos
                                            Dim ParámetroDesCifrado As String = Cifrado(False, CambiaTerminacionB64(Strings.Left(LineaParámetro, LineaParámetro.Length - 28), False), , , Codificacion.B64)
                                            If ParámetroDesCifrado <> "error" Then
                                                ReDim Preserve ArrayNombreParam(0 To ArrayNombreParam.Length)
                                                ' Each valid, decryptable line contributes the name
                                                ' from its deserialized parameters; other lines are
                                                ' ignored.
                                                ArrayNombreParam(ArrayNombreParam.Length - 1) = DeserializaParametrosPortables(ParámetroDesCifrado).Informacion.NombreParametros
                                            End If
                                        End If
                                    Next
                                    Array.Sort(ArrayNombreParam)
                                    Dim NumeroDeParámetros As Integer = ArrayNombreParam.Length
                                    ' At most 32 names are shown, the last followed by '...'; e.g.
                                    ' 40 names show 32 and the count text reads 8 plus the 'more'
                                    ' resource, while 10 names read 'total: 10'.
                                    If NumeroDeParámetros > 32 Then
                                        ReDim Preserve ArrayNombreParam(0 To 31)
                                        ArrayNombreParam(31) &= "..."
                                    End If
                                    Dim Sustituir As String = If(NumeroDeParámetros <= 32, "total: " & NumeroDeParámetros, (NumeroDeParámetros - 32) & " " & Recursos.GetString("DLGImportarArchivos_Mas", Comun.CIRecursos))

                                    ' The resource text holds three '###' placeholders, and each
                                    ' Replace fills only the first one left, in order: the
                                    ' upper-cased file name, the name list, then the count text.
                                    Dim GoGoGo As MsgBoxResult =
                                        MsgBox(
                                            Replace(
                                            Replace(
                                            Replace(Recursos.GetString("DLGImportarArchivos_Mensaje04", Comun.CIRecursos),
                                            "###", UCase(Mid(RutaArchivoDestino, InStrRev(RutaArchivoDestino, "\") + 1)), 1, 1),
                                            "###", Join(ArrayNombreParam, ", "), 1, 1),
                                            "###", Sustituir, 1, 1),
                                            MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question,
                                             Recursos.GetString("General_Atencion", Comun.CIRecursos) & " - " & TipoArchTexto)
                                    ' Answering No vetoes the copy even though the overwrite
                                    ' prompt approved it.
                                    If GoGoGo = MsgBoxResult.No Then CopiarArchivo = False
                                End If
                            End If
                        End If
                    End If
                    ' The copy overwrites; an error with a nonzero Err.Number is shown and the
                    ' loop continues, while any other exception reaches the row's outer Catch.
                    If Continuar And CopiarArchivo Then
                        Try
                            File.Copy(RutaArchivoOrigen, RutaArchivoDestino, True)
                        Catch ex As Exception When Err.Number <> 0
                            MsgBox(Err.Description, MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", Comun.CIRecursos))
                        End Try
                    End If
                Else
                    ' DirectoryInfo.Create also builds every missing intermediate folder of the
                    ' destination path.
                    Dim DirectorioDestino As New DirectoryInfo(Strings.Left(RutaArchivoDestino, InStrRev(RutaArchivoDestino, "\")))
                    If Not DirectorioDestino.Exists Then DirectorioDestino.Create()
                    File.Copy(RutaArchivoOrigen, RutaArchivoDestino, True)
                End If
                ' La línea de inicio en memoria sigue al archivo de inicio importado, con el /I de este
                ' arranque: MDIPrincipal_Shown lo retira reescribiendo el archivo desde esa línea.
                If UCase(RutaArchivoDestino) = UCase(ArchivoConfiguracionInicialFF) Then MainFormInstance.ComandoInicio = "/I" & Trim(File.ReadLines(ArchivoConfiguracionInicialFF).FirstOrDefault())
            Catch ex As Exception
                ' Clears the VB Err state and moves to the next row; no message is shown for these
                ' failures.
                Err.Clear()
                Continue For
            End Try
        Next
' Reached after the last row or directly from Abort, so the cleanup below runs either way.
NOIMPORTAMASPALETASEH:
        Dim DPaletas As New DirectoryInfo(CarpetaTemporalPaletasFF)
        ' Removes the temporary palette folder if present, then the whole working folder with
        ' every intermediate package.
        If DPaletas.Exists Then DPaletas.Delete(True)
        CarpetaTemporalDeTrabajo.Delete(True)
        ' Duplicate palettes are listed comma-separated in one information dialog.
        If ParaRedirigir.Length > 0 Then
            Dim DLGE As New DLGInformacionEnlace(Recursos.GetString("General_Atencion", Comun.CIRecursos), Recursos.GetString("General_MensajeG_Texto", Comun.CIRecursos), Recursos.GetString("General_MensajeG_TextoEnlace", Comun.CIRecursos), Join(ParaRedirigir, ", "), System.Drawing.SystemIcons.Information, True)
        End If
        DLGP.Close()
        ' Setting this before Close makes FormClosing show the completion message rather than the
        ' cancellation one.
        ImportacionCompletada = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Selects a row only when its corrected destination is missing and deselects it otherwise, so
    ''' the recommended set is the files the user does not have yet. For hibernation rows the old
    ''' extensions are mapped first, case-insensitively: '.F2H' to '.F2PH', '.F2C' to '.F2CZ',
    ''' '.F2M' to '.F2MZ'; e.g. 'Julia.F2C' is checked as 'Julia.F2CZ'.
    ''' </summary>
    Private Sub SeleccionarRecomendados()
        For Each ELement As ListViewItem In LVDatosAplicacion.Items
            Dim RutaDestino As String = RutaAplicacion & "\" & ELement.Text & ELement.SubItems(1).Text
            RutaDestino = CorrigeRutaDestino(RutaDestino)
            If InStr(UCase(RutaDestino), "\FF\HIBERNATIONS\") > 0 Then
                RutaDestino = Replace(RutaDestino, ".F2H", ".F2PH", 1, -1, CompareMethod.Text)
                RutaDestino = Replace(RutaDestino, ".F2C", ".F2CZ", 1, -1, CompareMethod.Text)
                RutaDestino = Replace(RutaDestino, ".F2M", ".F2MZ", 1, -1, CompareMethod.Text)
            End If
            Dim Destino As New FileInfo(RutaDestino)
            ELement.Selected = Not Destino.Exists
        Next
    End Sub

    ''' <summary>
    ''' Appends every descendant of Carpeta to Rutas depth-first: each subfolder is added, then its
    ''' own subfolders, before the next sibling. Rutas is ByRef and grows by one per folder; the
    ''' caller seeds it with the root and sorts it afterwards. Errors from GetDirectories are not
    ''' caught here.
    ''' </summary>
    Private Sub DameSubcarpetas(Carpeta As DirectoryInfo, ByRef Rutas() As String)
        For Each Subcarpeta As DirectoryInfo In Carpeta.GetDirectories
            ReDim Preserve Rutas(0 To Rutas.Length)
            Rutas(Rutas.Length - 1) = Carpeta.FullName & "\" & Subcarpeta.Name
            DameSubcarpetas(New DirectoryInfo(Carpeta.FullName & "\" & Subcarpeta.Name), Rutas)
        Next
    End Sub

    ''' <summary>
    ''' Returns bare file names, not paths, that match the pattern, sorted with the default string
    ''' comparer; an empty folder or no match gives an empty array, and callers prepend the folder
    ''' themselves.
    ''' </summary>
    Private Function DameArchivosOrdenados(Carpeta As DirectoryInfo, Optional PatronBusqueda As String = "*.*") As String()
        Dim ArchivosOrdenados() As String = {}
        For Each Archivo As FileInfo In Carpeta.GetFiles(PatronBusqueda)
            ReDim Preserve ArchivosOrdenados(0 To ArchivosOrdenados.Length)
            ArchivosOrdenados(ArchivosOrdenados.Length - 1) = Archivo.Name
        Next
        Array.Sort(ArchivosOrdenados)
        Return ArchivosOrdenados
    End Function

#End Region

#Region "Eventos"

    ''' <summary>
    ''' Import stays enabled only while at least one row is selected.
    ''' </summary>
    Private Sub LVDatosAplicacion_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LVDatosAplicacion.SelectedIndexChanged
        If LVDatosAplicacion.SelectedIndices.Count > 0 Then
            BTNImportar.Enabled = True
        Else
            BTNImportar.Enabled = False
        End If
        ' A manual selection change unchecks both radio buttons; SeleccionandoDesdeLV stops their
        ' handlers from reselecting rows, and SeleccionandoDesdeRB skips this block when the
        ' change came from those handlers.
        If Not SeleccionandoDesdeRB Then
            SeleccionandoDesdeLV = True
            RBTodo.Checked = False
            RBRecomendado.Checked = False
            SeleccionandoDesdeLV = False
        End If
        ' The resource text has two '###' placeholders, filled in order with the selected count
        ' and the total; e.g. 3 of 12 rows.
        LBLNumeroDeArchivos.Text = Replace(Replace(Recursos.GetString("DLGImportarArchivos_TextoArchivosSeleccionados", Comun.CIRecursos), "###", LVDatosAplicacion.SelectedItems.Count.ToString, 1, 1), "###", LVDatosAplicacion.Items.Count.ToString, 1, 1)
    End Sub

    Private Sub DLGAsistenteImportacion_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Puts the caret at the end so a long path shows its last part.
        TXTRuta.SelectionStart = TXTRuta.Text.Length
        '->Tooltips
        TTSeleccionaTodo.InitialDelay = 1000
        ' The balloon tooltip waits one second, stays for ten and reappears with no delay when
        ' moving between the two radio buttons.
        TTSeleccionaTodo.AutoPopDelay = 10000
        TTSeleccionaTodo.ReshowDelay = 0
        TTSeleccionaTodo.IsBalloon = True
        TTSeleccionaTodo.BackColor = ColorAzulClaro
    End Sub

    ''' <summary>
    ''' The form starts without the data panel and import button height, so only the path area
    ''' shows; BTNExaminar grows it back once files are found and Invalido shrinks it again.
    ''' </summary>
    Private Sub DLGAsistenteImportacion_HandleCreated(sender As Object, e As EventArgs) Handles Me.HandleCreated
        SetClientSizeCore(Me.ClientSize.Width, Me.ClientSize.Height - Me.PDatos.Height - Me.BTNImportar.Height)
        ' Centres the first display; later height changes are recentred by hand in BTNExaminar.
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub

    ''' <summary>
    ''' Builds the tooltip from the item count; for exactly one item, the General_Elementos text in
    ''' it is replaced by itself minus its last character.
    ''' </summary>
    Private Sub RBTodo_MouseHover(sender As Object, e As EventArgs) Handles RBTodo.MouseHover
        Dim Texto As String = Replace(Recursos.GetString("General_SeleccionarTodo", Comun.CIRecursos), "###", LVDatosAplicacion.Items.Count.ToString, , -1, CompareMethod.Binary)
        If LVDatosAplicacion.Items.Count = 1 Then
            Texto = Replace(Texto, Recursos.GetString("General_Elementos", Comun.CIRecursos), Strings.Left(Recursos.GetString("General_Elementos", Comun.CIRecursos), Recursos.GetString("General_Elementos", Comun.CIRecursos).Length - 1), , -1, CompareMethod.Binary)
        End If
        Me.TTSeleccionaTodo.SetToolTip(RBTodo, Texto)
    End Sub

    ''' <summary>
    ''' Selects or deselects every row to match the new Checked state, including when the button is
    ''' being unchecked, unless the list handler caused the change; SeleccionandoDesdeRB stops the
    ''' list handler from unchecking the radios during this bulk update.
    ''' </summary>
    Private Sub RBTodo_CheckedChanged(sender As Object, e As EventArgs) Handles RBTodo.CheckedChanged
        If Not SeleccionandoDesdeLV Then
            SeleccionandoDesdeRB = True
            LVDatosAplicacion.BeginUpdate()
            For I As Integer = 0 To LVDatosAplicacion.Items.Count - 1
                LVDatosAplicacion.Items(I).Selected = RBTodo.Checked
            Next
            LVDatosAplicacion.EndUpdate()
            SeleccionandoDesdeRB = False
        End If
        LVDatosAplicacion.Focus()
    End Sub

    Private Sub RBRecomendado_MouseHover(sender As Object, e As EventArgs) Handles RBRecomendado.MouseHover
        Dim Texto As String = Recursos.GetString("DLGAsistenteImportacion_SeleccionarRecomendados", Comun.CIRecursos)
        Me.TTSeleccionaTodo.SetToolTip(RBRecomendado, Texto)
    End Sub

    ''' <summary>
    ''' Reapplies the recommended selection on every checked-state change, checked or not, unless
    ''' the list handler caused it.
    ''' </summary>
    Private Sub RBRecomendado_CheckedChanged(sender As Object, e As EventArgs) Handles RBRecomendado.CheckedChanged
        If Not SeleccionandoDesdeLV Then
            SeleccionandoDesdeRB = True
            LVDatosAplicacion.BeginUpdate()
            SeleccionarRecomendados()
            LVDatosAplicacion.EndUpdate()
            SeleccionandoDesdeRB = False
        End If
        LVDatosAplicacion.Focus()
    End Sub

#End Region

End Class
