' Reads two files of stored fractal parameters, and rebuilds the form's list views, thumbnail
' image lists and the main form's submenus from them. LeerArchivoReciclaje and
' LeerArchivoParametros each read their file line by line, keep lines that pass
' Criptografia.ValidaHashCadena, decode them and run them through SanearParametros. Recovery
' entries are kept as strings in MainFormInstance.HistorialRecuperar.Historial, while registered
' entries are deserialized into MainFormInstance.RegistroParametros and sorted.
' ActualizaListadoRecuperarParametros redraws the recovery list from Historial alone, without
' touching the file. Progress and errors go to the splash screen while it is still open, and
' errors go to a message box once it is closing.
Imports FFExplorer.Comun
Imports System.IO

Partial Friend Class FRMArchivo
    Inherits System.Windows.Forms.Form

    '====================================================
    ' Métodos públicos
    '====================================================

    Friend Sub ActualizaListadoRecuperarParametros()

        ' Agrega los elementos en la secuencia necesaria
        Dim iCont As Byte = 0
        ' Rebuilds the recovery list view, its thumbnails and the recovery submenu from the
        ' strings already held in Historial; the file is not reread. iCont counts only entries
        ' that deserialize, so it is both the row index and the menu item's name.
        Dim sNombreAlgoritmo As String = Nothing
        Dim sComentarioParametros As String = Nothing
        Dim sMiniaturaFractal As String = Nothing

        ' Inicia los objetos de control antes de su uso
        LVRecuperarParametros.Enabled = False
        ' BTNRecuperar and the recovery submenu are disabled here and stay disabled when this
        ' method ends; only the list and the select-all checkbox are enabled again at the end.
        BTNRecuperar.Enabled = False
        MainFormInstance.SubmenuRecuperarPunto.Enabled = False
        ' Everything is cleared first, because the rows are later addressed as Items(iCont), which
        ' assumes the list starts empty.
        MainFormInstance.SubmenuRecuperarPunto.DropDown.Items.Clear()
        ILMiniaturasRecuperar.Images.Clear()
        LVRecuperarParametros.Items.Clear()

        ' Manejador del evento de click
        Dim ManejadorEventoMenuItem As New EventHandler(AddressOf MainFormInstance.EjecutaEventoRecuperarPunto)

        ' Inserta los datos en el listview
        LVRecuperarParametros.BeginUpdate()
        ' BeginUpdate and SuspendLayout hold back repainting while items are added one by one; the
        ' matching EndUpdate and ResumeLayout come after the loop.
        MainFormInstance.SubmenuRecuperarPunto.DropDown.SuspendLayout()
        For Each sCadena As String In MainFormInstance.HistorialRecuperar.Historial
            ' Entries that fail to deserialize (Nothing) are skipped without advancing iCont, so
            ' no row, image or menu item is made for them.
            Dim ParPort As ParametrosPortables = Serializador.DeserializaParametrosPortables(sCadena)
            If Not IsNothing(ParPort) Then

                ' Obtiene el nombre del fractal
                sNombreAlgoritmo = Diccionarios.TipoAlgoritmoNombre(ParPort.Fractal.Algoritmo)
                ' For formula-family algorithms, a formula named with the default string (compared
                ' in the CIGuardar culture) is shown with that string in the CIMostrar culture;
                ' any other name is appended as stored. Inverse mode then adds the lowercased
                ' inverse label.
                If Consultas.EsFamiliaFormula(ParPort.Fractal.Algoritmo) Then
                    If ParPort.Fractal.ParametrosFormula.Nombre = Recursos.GetString("General_STRPorDefecto", CIGuardar) Then _
                        sNombreAlgoritmo &= " " & Recursos.GetString("General_STRPorDefecto", CIMostrar)
                    If Not ParPort.Fractal.ParametrosFormula.Nombre = Recursos.GetString("General_STRPorDefecto", CIGuardar) Then _
                        sNombreAlgoritmo &= " " & ParPort.Fractal.ParametrosFormula.Nombre
                    If Consultas.EsModoInverso(ParPort.Fractal.Algoritmo) _
                        Then sNombreAlgoritmo &= " " & Recursos.GetString("General_Inverso", CIMostrar).ToLower
                End If
                ' The Juliter suffix applies to Mandelbrot-mode or formula-family algorithms whose
                ' formula Iter is below the algorithm's Iteraciones, e.g. Iter 50 with Iteraciones
                ' 200 gives "... (Juliter)", while Iter 200 with 200 adds nothing.
                sNombreAlgoritmo &= If((Consultas.EsModoMandelbrot(ParPort.Fractal.Algoritmo) OrElse Consultas.EsFamiliaFormula(ParPort.Fractal.Algoritmo)) _
                                    AndAlso ParPort.Fractal.ParametrosFormula.Iter < ParPort.Fractal.ParametrosAlgoritmo.Iteraciones, " (Juliter)", Nothing)

                ' Recupera los comentarios, y si es una fecha lo formatea
                sComentarioParametros = ParPort.Informacion.ComentarioParametros
                ' A comment that parses as a date is rewritten with FormatoMostrarHora under the
                ' invariant culture, so its display does not depend on the machine's culture;
                ' other comments are shown unchanged.
                If IsDate(sComentarioParametros) Then _
                    sComentarioParametros = CDate(sComentarioParametros).ToString(FormatoMostrarHora, System.Globalization.CultureInfo.InvariantCulture)

                ' Imagen miniatura en cadena de bytes
                sMiniaturaFractal = ParPort.Informacion.MiniaturaFractalB64

                ' Los agrega al Listview
                MainFormInstance.SubmenuRecuperarPunto.DropDown.Items.Add(New ToolStripMenuItem(Format(MainFormInstance.HistorialRecuperar.Historial.Length - iCont, "00") & If(Consultas.TienePaletaEditor(ParPort.Coloracion), " " & C_PALETTEEDITOR_MARK, " ") & " - " & sComentarioParametros & " - " & sNombreAlgoritmo, Imagenes.DameImagenB64(sMiniaturaFractal), ManejadorEventoMenuItem, iCont.ToString(System.Globalization.CultureInfo.InvariantCulture)))
                ' The image key is the same number string that is passed as the row's imageKey
                ' just below, which is how the row finds its thumbnail in ILMiniaturasRecuperar.
                ILMiniaturasRecuperar.Images.Add((MainFormInstance.HistorialRecuperar.Historial.Length - iCont).ToString(System.Globalization.CultureInfo.InvariantCulture), Imagenes.DameImagenB64(sMiniaturaFractal))
                ' Items.Add(key, text, imageKey): the key and imageKey are the number string, and
                ' the text is the two-digit number followed by the palette-editor mark or a space.
                LVRecuperarParametros.Items.Add((MainFormInstance.HistorialRecuperar.Historial.Length - iCont).ToString(System.Globalization.CultureInfo.InvariantCulture), Format(MainFormInstance.HistorialRecuperar.Historial.Length - iCont, "00") & If(Consultas.TienePaletaEditor(ParPort.Coloracion), " " & C_PALETTEEDITOR_MARK, " "), (MainFormInstance.HistorialRecuperar.Historial.Length - iCont).ToString(System.Globalization.CultureInfo.InvariantCulture))
                LVRecuperarParametros.Items(iCont).SubItems.Add(sComentarioParametros)
                LVRecuperarParametros.Items(iCont).SubItems.Add(sNombreAlgoritmo)
                ' iCont is a Byte, so each step here assumes fewer than 256 accepted entries.
                iCont += 1

            End If
        Next
        LVRecuperarParametros.EndUpdate()
        MainFormInstance.SubmenuRecuperarPunto.DropDown.ResumeLayout()

        ' Habilita las opciones de menú respectivas
        LVRecuperarParametros.Enabled = True
        ' The select-all checkbox is enabled only when at least one row was added.
        CHKSeleccionarTodosLosPuntosDescartados.Enabled = LVRecuperarParametros.Items.Count > 0

    End Sub

    ''' <summary>
    ''' Loads the recovery file into Historial and then builds the recovery list and submenu as
    ''' ActualizaListadoRecuperarParametros does. It also reports each row on the splash screen.
    ''' Nothing is cleared here: decoded lines are appended to Historial, and rows are indexed by
    ''' iCont, so the list and submenu are expected to be empty on entry.
    ''' </summary>
    Friend Sub LeerArchivoReciclaje()

        ' Se inicia la ubicación de los archivos
        Dim fiReciclaje As New IO.FileInfo(Rutas.ArchivoReciclajeFF)

        ' Se comprueba si existe el archivo
        If Not fiReciclaje.Exists Then
            ' A missing file (and its folder) is created empty and closed at once so the handle is released. The
            ' list is still built from whatever Historial holds.
            fiReciclaje.Directory.Create()
            fiReciclaje.Create().Close()
        Else

            ' Si existe lee los parámetros en modo tipo resumen
            ' Abre el archivo y extrae los datos de cada línea
            Try

                Dim sCadenaLeida As String = Nothing

                ' Declaramos nuestro objeto fichero para lectura
                Using swFichero As StreamReader = New FileInfo(Rutas.ArchivoReciclajeFF).OpenText
                    ' Only the first line read is trimmed; later lines are taken as ReadLine
                    ' returns them. The loop ends when ReadLine returns Nothing at end of file.
                    sCadenaLeida = Trim(swFichero.ReadLine())
                    Do Until IsNothing(sCadenaLeida)
                        ' Lines that fail this check are skipped silently. For the others, the
                        ' last 28 characters are cut off and the rest has its Base64 ending
                        ' adjusted before it is decoded.
                        If Criptografia.ValidaHashCadena(sCadenaLeida) Then
                            ' Descifra los parámetros
                            Dim sCadenaExportada As String = Criptografia.Cifrado(False, Criptografia.CambiaTerminacionB64(Microsoft.VisualBasic.Left(sCadenaLeida, sCadenaLeida.Length - 28), False), Nothing, Nothing, Criptografia.Codificacion.B64)
                            ' Cifrado reports failure with the literal string "error", and such
                            ' lines are dropped.
                            If Not sCadenaExportada = "error" Then
                                ' ReDim Preserve grows the array by exactly one slot per accepted
                                ' line and keeps the earlier entries; the new last slot then
                                ' receives the sanitized string.
                                ReDim Preserve MainFormInstance.HistorialRecuperar.Historial(MainFormInstance.HistorialRecuperar.Historial.Length) ' Ampliamos el array
                                MainFormInstance.HistorialRecuperar.Historial(MainFormInstance.HistorialRecuperar.Historial.Length - 1) = (SanearParametros(sCadenaExportada))
                            End If
                        End If
                        sCadenaLeida = swFichero.ReadLine
                    Loop
                    swFichero.Close()
                End Using

            Catch When Err.Number <> 0
                ' The Catch filter takes any raised error. Lines already appended to Historial are
                ' kept, but Exit Sub skips building the list and submenu.
                If Not My.SplashScreenProperties.SplashClosing Then
                    SplashScreenInstance.Texto = "Error: " & Err.Description
                Else
                    MsgBox(Err.Description, MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
                End If
                Exit Sub
            End Try

        End If

        ' Agrega los elementos en la secuencia necesaria
        Dim iCont As Byte = 0
        Dim sNombreAlgoritmo As String = Nothing
        Dim sComentarioParametros As String = Nothing
        Dim sMiniaturaFractal As String = Nothing

        ' Manejador del evento de click
        Dim ManejadorEventoMenuItem As New EventHandler(AddressOf MainFormInstance.EjecutaEventoRecuperarPunto)

        ' Inserta los datos en el listview
        LVRecuperarParametros.BeginUpdate()
        MainFormInstance.SubmenuRecuperarPunto.DropDown.SuspendLayout()
        ' This loop mirrors ActualizaListadoRecuperarParametros but adds splash-screen progress.
        For Each sCadena As String In MainFormInstance.HistorialRecuperar.Historial
            Dim ParPort As ParametrosPortables = Serializador.DeserializaParametrosPortables(sCadena)
            If Not IsNothing(ParPort) Then

                ' Obtiene el nombre del fractal
                sNombreAlgoritmo = Diccionarios.TipoAlgoritmoNombre(ParPort.Fractal.Algoritmo)
                If Consultas.EsFamiliaFormula(ParPort.Fractal.Algoritmo) Then
                    If ParPort.Fractal.ParametrosFormula.Nombre = Recursos.GetString("General_STRPorDefecto", CIGuardar) Then _
                        sNombreAlgoritmo &= " " & Recursos.GetString("General_STRPorDefecto", CIMostrar)
                    If Not ParPort.Fractal.ParametrosFormula.Nombre = Recursos.GetString("General_STRPorDefecto", CIGuardar) Then _
                        sNombreAlgoritmo &= " " & ParPort.Fractal.ParametrosFormula.Nombre
                    If Consultas.EsModoInverso(ParPort.Fractal.Algoritmo) _
                        Then sNombreAlgoritmo &= " " & Recursos.GetString("General_Inverso", CIMostrar).ToLower
                End If
                sNombreAlgoritmo &= If((Consultas.EsModoMandelbrot(ParPort.Fractal.Algoritmo) OrElse Consultas.EsFamiliaFormula(ParPort.Fractal.Algoritmo)) _
                                    AndAlso ParPort.Fractal.ParametrosFormula.Iter < ParPort.Fractal.ParametrosAlgoritmo.Iteraciones, " (Juliter)", Nothing)

                ' Recupera los comentarios, y si es una fecha lo formatea
                sComentarioParametros = ParPort.Informacion.ComentarioParametros
                If IsDate(sComentarioParametros) Then _
                    sComentarioParametros = CDate(sComentarioParametros).ToString(FormatoMostrarHora, System.Globalization.CultureInfo.InvariantCulture)

                ' Imagen miniatura en cadena de bytes
                sMiniaturaFractal = ParPort.Informacion.MiniaturaFractalB64

                ' Informa del progreso de la carga
                If Not My.SplashScreenProperties.SplashClosing Then
                    SplashScreenInstance.Texto = Recursos.GetString("FRMArchivo_Estado05", CIRecursos) & ": " & Format(MainFormInstance.HistorialRecuperar.Historial.Length - iCont, "00") & "  -  " & sNombreAlgoritmo
                    ' The percentage is computed before the current row is added and is divided by
                    ' the full Historial length, including skipped entries. With four entries it
                    ' reports 0, 25, 50 and 75, never 100.
                    SplashScreenInstance.Porcentaje = 100 * LVRecuperarParametros.Items.Count / MainFormInstance.HistorialRecuperar.Historial.Length
                End If

                ' Los agrega al Listview
                MainFormInstance.SubmenuRecuperarPunto.DropDown.Items.Add(New ToolStripMenuItem(Format(MainFormInstance.HistorialRecuperar.Historial.Length - iCont, "00") & If(Consultas.TienePaletaEditor(ParPort.Coloracion), " " & C_PALETTEEDITOR_MARK, " ") & " - " & sComentarioParametros & " - " & sNombreAlgoritmo, Imagenes.DameImagenB64(sMiniaturaFractal), ManejadorEventoMenuItem, iCont.ToString(System.Globalization.CultureInfo.InvariantCulture)))
                ILMiniaturasRecuperar.Images.Add((MainFormInstance.HistorialRecuperar.Historial.Length - iCont).ToString(System.Globalization.CultureInfo.InvariantCulture), Imagenes.DameImagenB64(sMiniaturaFractal))
                LVRecuperarParametros.Items.Add((MainFormInstance.HistorialRecuperar.Historial.Length - iCont).ToString(System.Globalization.CultureInfo.InvariantCulture), Format(MainFormInstance.HistorialRecuperar.Historial.Length - iCont, "00") & If(Consultas.TienePaletaEditor(ParPort.Coloracion), " " & C_PALETTEEDITOR_MARK, " "), (MainFormInstance.HistorialRecuperar.Historial.Length - iCont).ToString(System.Globalization.CultureInfo.InvariantCulture))
                ' Items(iCont) is the row just added only while the list started empty.
                LVRecuperarParametros.Items(iCont).SubItems.Add(sComentarioParametros)
                LVRecuperarParametros.Items(iCont).SubItems.Add(sNombreAlgoritmo)
                iCont += 1

            End If
        Next
        LVRecuperarParametros.EndUpdate()
        MainFormInstance.SubmenuRecuperarPunto.DropDown.ResumeLayout()

        ' Habilita las opciones de menú respectivas
        CHKSeleccionarTodosLosParametrosRegistrados.Enabled = LVParametrosRegistrados.Items.Count > 0
        ' Both checkboxes are refreshed from current row counts. The registered-parameters count
        ' comes from whatever LeerArchivoParametros last loaded.
        CHKSeleccionarTodosLosPuntosDescartados.Enabled = LVRecuperarParametros.Items.Count > 0

    End Sub

    ''' <summary>
    ''' Clears and rebuilds RegistroParametros from the parameters file, sorts it, then fills three
    ''' submenus (load, rename, delete), the thumbnail list and the registered list view. Each entry
    ''' is identified by its NombreParametros, which serves as the menu item name, image key and row
    ''' key.
    ''' </summary>
    Friend Sub LeerArchivoParametros()

        Dim sNombreParametros As String = Nothing
        Dim sNombreAlgoritmo As String = Nothing
        Dim sComentarioParametros As String = Nothing
        Dim bmMiniaturaFractal As Bitmap = Nothing

        ' Se inicia la ubicación de los archivos
        MainFormInstance.SubmenuCargarPunto.DropDown.Items.Clear()
        MainFormInstance.SubmenuRenombrarPunto.DropDown.Items.Clear()
        MainFormInstance.SubmenuBorrarPunto.DropDown.Items.Clear()
        ILMiniaturasPuntos.Images.Clear()
        LVParametrosRegistrados.Items.Clear()
        ' RegistroParametros is reset so a reread does not duplicate entries; it only grows
        ' through the ReDim Preserve below.
        MainFormInstance.RegistroParametros = {}
        Dim fiParametros As New FileInfo(Rutas.ArchivoParametrosFF)

        ' Si no existe lo crea
        If Not fiParametros.Exists Then
            ' A new empty file (in a new folder if needed) leaves RegistroParametros empty, so the menus and list stay
            ' cleared.
            fiParametros.Directory.Create()
            fiParametros.Create().Close()
        Else

            ' Si existe lee los parámetros en modo tipo resumen
            ' Abre el archivo y extrae los datos de cada línea
            ArchivoAbierto = True
            Try

                Dim sCadenaLeida As String = Nothing

                ' Declaramos nuestro objeto fichero para lectura
                Using swFichero As StreamReader = New FileInfo(Rutas.ArchivoParametrosFF).OpenText
                    sCadenaLeida = Trim(swFichero.ReadLine())
                    Do Until sCadenaLeida Is Nothing
                        If Criptografia.ValidaHashCadena(sCadenaLeida) Then
                            ' Descifra los parámetros
                            Dim sCadenaExportada As String = Criptografia.Cifrado(False, Criptografia.CambiaTerminacionB64(Microsoft.VisualBasic.Left(sCadenaLeida, sCadenaLeida.Length - 28), False), Nothing, Nothing, Criptografia.Codificacion.B64)
                            If Not sCadenaExportada = "error" Then
                                ' Unlike the recovery file, lines here are deserialized right
                                ' away, and only non-Nothing results are stored as
                                ' ParametrosPortables objects.
                                Dim ParPortLeido As ParametrosPortables = Serializador.DeserializaParametrosPortables(SanearParametros(sCadenaExportada))
                                If Not IsNothing(ParPortLeido) Then
                                    ' The array grows one slot at a time, so its length always
                                    ' equals the number of accepted lines read so far.
                                    ReDim Preserve MainFormInstance.RegistroParametros(MainFormInstance.RegistroParametros.Length) ' Ampliamos el array
                                    MainFormInstance.RegistroParametros(MainFormInstance.RegistroParametros.Length - 1) = ParPortLeido
                                End If
                            End If
                        End If
                        sCadenaLeida = swFichero.ReadLine
                    Loop
                    swFichero.Close()
                End Using

            Catch When Err.Number <> 0
                If Not My.SplashScreenProperties.SplashClosing Then
                    SplashScreenInstance.Texto = "Error: " & Err.Description
                Else
                    MsgBox(Err.Description, MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
                End If
                ' On an error the submenus and list stay cleared, while RegistroParametros keeps
                ' any entries accepted before the failure.
                ArchivoAbierto = False
                Exit Sub
            End Try
            ' Once reading ends, the array is sorted with ComparadorJagged, and that order decides
            ' the order of the menus and list rows. When the file was just created, the array is
            ' empty and the sort does nothing.
            ArchivoAbierto = False

        End If

        ' Ordena el array
        Array.Sort(MainFormInstance.RegistroParametros, New ComparadorJagged())

        ' Agrega los elementos en la secuencia necesaria
        Dim ManejadorEventoMenuItemCargar As New EventHandler(AddressOf MainFormInstance.EjecutaEventoCargarParametros)
        Dim ManejadorEventoMenuItemRenombrar As New EventHandler(AddressOf MainFormInstance.EjecutaEventoRenombrarParametros)
        Dim ManejadorEventoMenuItemBorrar As New EventHandler(AddressOf MainFormInstance.EjecutaEventoBorrarParametros)

        ' Inserta los datos en el listview
        LVParametrosRegistrados.BeginUpdate()
        MainFormInstance.SubmenuCargarPunto.DropDown.SuspendLayout()
        MainFormInstance.SubmenuRenombrarPunto.DropDown.SuspendLayout()
        MainFormInstance.SubmenuBorrarPunto.DropDown.SuspendLayout()
        ' Automatic tooltips are switched off on all three dropdowns. ToolTipText is still filled
        ' for each item, and the main form's hover and leave handlers are attached below.
        MainFormInstance.SubmenuCargarPunto.DropDown.ShowItemToolTips = False
        MainFormInstance.SubmenuRenombrarPunto.DropDown.ShowItemToolTips = False
        MainFormInstance.SubmenuBorrarPunto.DropDown.ShowItemToolTips = False
        For Each ParPort As ParametrosPortables In MainFormInstance.RegistroParametros

            ' Obtiene el nombre de los parámetros
            sNombreParametros = ParPort.Informacion.NombreParametros

            ' Obtiene el nombre del fractal
            sNombreAlgoritmo = Diccionarios.TipoAlgoritmoNombre(ParPort.Fractal.Algoritmo)
            If Consultas.EsFamiliaFormula(ParPort.Fractal.Algoritmo) Then
                If ParPort.Fractal.ParametrosFormula.Nombre = Recursos.GetString("General_STRPorDefecto", CIGuardar) Then _
                    sNombreAlgoritmo &= " " & Recursos.GetString("General_STRPorDefecto", CIMostrar)
                If Not ParPort.Fractal.ParametrosFormula.Nombre = Recursos.GetString("General_STRPorDefecto", CIGuardar) Then _
                    sNombreAlgoritmo &= " " & ParPort.Fractal.ParametrosFormula.Nombre
                If Consultas.EsModoInverso(ParPort.Fractal.Algoritmo) _
                    Then sNombreAlgoritmo &= " " & Recursos.GetString("General_Inverso", CIMostrar).ToLower
            End If
            sNombreAlgoritmo &= If((Consultas.EsModoMandelbrot(ParPort.Fractal.Algoritmo) OrElse Consultas.EsFamiliaFormula(ParPort.Fractal.Algoritmo)) _
                                AndAlso ParPort.Fractal.ParametrosFormula.Iter < ParPort.Fractal.ParametrosAlgoritmo.Iteraciones, " (Juliter)", Nothing)

            ' Recupera los comentarios y los junta con el nombre del fractal
            sComentarioParametros = ParPort.Informacion.ComentarioParametros
            ' The tooltip text is the algorithm name, with the comment on a second line only when
            ' the comment is not empty.
            Dim sComentariosJuntos As String = sNombreAlgoritmo & If(Not String.IsNullOrEmpty(sComentarioParametros), vbCrLf & sComentarioParametros, Nothing)

            ' Imagen miniatura
            bmMiniaturaFractal = Imagenes.DameImagenB64(ParPort.Informacion.MiniaturaFractalB64)

            ' Informa del progreso de la carga
            If Not My.SplashScreenProperties.SplashClosing Then
                SplashScreenInstance.Texto = Recursos.GetString("FRMArchivo_Estado01", CIRecursos) & ": " & UCase(sNombreParametros)
                ' The percentage is taken before this row is added. With four entries it shows 0,
                ' 25, 50 and 75, never 100.
                SplashScreenInstance.Porcentaje = 100 * LVParametrosRegistrados.Items.Count / MainFormInstance.RegistroParametros.Length
            End If

            ' Los agrega a los submenús
            MainFormInstance.SubmenuCargarPunto.DropDown.Items.Add(New ToolStripMenuItem(If(Consultas.TienePaletaEditor(ParPort.Coloracion), C_PALETTEEDITOR_MARK & C_ESPACIO, Nothing) & sNombreParametros, Nothing, ManejadorEventoMenuItemCargar, sNombreParametros))
            MainFormInstance.SubmenuCargarPunto.DropDown.Items(sNombreParametros).ToolTipText = sComentariosJuntos
            MainFormInstance.SubmenuCargarPunto.DropDown.Items(sNombreParametros).Image = bmMiniaturaFractal
            ' The hover and leave handlers come from the main form and are the same shared
            ' delegates for every item in all three submenus.
            AddHandler MainFormInstance.SubmenuCargarPunto.DropDown.Items(sNombreParametros).MouseHover, MainFormInstance.ManejadorEventoToolStripMenuItem_Hover
            AddHandler MainFormInstance.SubmenuCargarPunto.DropDown.Items(sNombreParametros).MouseLeave, MainFormInstance.ManejadorEventoToolStripMenuItem_Leave

            MainFormInstance.SubmenuRenombrarPunto.DropDown.Items.Add(New ToolStripMenuItem(If(Consultas.TienePaletaEditor(ParPort.Coloracion), C_PALETTEEDITOR_MARK & C_ESPACIO, Nothing) & sNombreParametros, Nothing, ManejadorEventoMenuItemRenombrar, sNombreParametros))
            MainFormInstance.SubmenuRenombrarPunto.DropDown.Items(sNombreParametros).ToolTipText = sComentariosJuntos
            MainFormInstance.SubmenuRenombrarPunto.DropDown.Items(sNombreParametros).Image = bmMiniaturaFractal
            AddHandler MainFormInstance.SubmenuRenombrarPunto.DropDown.Items(sNombreParametros).MouseHover, MainFormInstance.ManejadorEventoToolStripMenuItem_Hover
            AddHandler MainFormInstance.SubmenuRenombrarPunto.DropDown.Items(sNombreParametros).MouseLeave, MainFormInstance.ManejadorEventoToolStripMenuItem_Leave

            MainFormInstance.SubmenuBorrarPunto.DropDown.Items.Add(New ToolStripMenuItem(If(Consultas.TienePaletaEditor(ParPort.Coloracion), C_PALETTEEDITOR_MARK & C_ESPACIO, Nothing) & sNombreParametros, Nothing, ManejadorEventoMenuItemBorrar, sNombreParametros))
            MainFormInstance.SubmenuBorrarPunto.DropDown.Items(sNombreParametros).ToolTipText = sComentariosJuntos
            MainFormInstance.SubmenuBorrarPunto.DropDown.Items(sNombreParametros).Image = bmMiniaturaFractal
            AddHandler MainFormInstance.SubmenuBorrarPunto.DropDown.Items(sNombreParametros).MouseHover, MainFormInstance.ManejadorEventoToolStripMenuItem_Hover
            AddHandler MainFormInstance.SubmenuBorrarPunto.DropDown.Items(sNombreParametros).MouseLeave, MainFormInstance.ManejadorEventoToolStripMenuItem_Leave

            ' Agrega los elementos a las miniaturas y al Listview
            ILMiniaturasPuntos.Images.Add(sNombreParametros, bmMiniaturaFractal)
            ' The row key and imageKey are the parameter name, matching the key just used in
            ' ILMiniaturasPuntos so the row shows that thumbnail.
            LVParametrosRegistrados.Items.Add(sNombreParametros, If(Consultas.TienePaletaEditor(ParPort.Coloracion), C_PALETTEEDITOR_MARK & C_ESPACIO, Nothing) & sNombreParametros, sNombreParametros)
            ' The new row is the last one, so Count - 1 addresses it. Its subitems are the
            ' algorithm name and the raw comment, which is not reformatted as a date here.
            LVParametrosRegistrados.Items(LVParametrosRegistrados.Items.Count - 1).SubItems.Add(sNombreAlgoritmo)
            LVParametrosRegistrados.Items(LVParametrosRegistrados.Items.Count - 1).SubItems.Add(sComentarioParametros)

        Next
        LVParametrosRegistrados.EndUpdate()
        MainFormInstance.SubmenuCargarPunto.DropDown.ResumeLayout()
        MainFormInstance.SubmenuRenombrarPunto.DropDown.ResumeLayout()
        MainFormInstance.SubmenuBorrarPunto.DropDown.ResumeLayout()

        ' Habilita las opciones de menú respectivas
        CHKSeleccionarTodosLosParametrosRegistrados.Enabled = LVParametrosRegistrados.Items.Count > 0
        ' The recovery checkbox is refreshed too, from whatever rows the recovery list already
        ' holds.
        CHKSeleccionarTodosLosPuntosDescartados.Enabled = LVRecuperarParametros.Items.Count > 0

    End Sub

End Class
