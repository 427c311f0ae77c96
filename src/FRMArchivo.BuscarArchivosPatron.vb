' Rebuilds the pattern catalogue from three built-in images plus every GIF, PNG, JPG and BMP in
' the patterns folder, parses colour lists and colour blends from small text files, loads or
' registers steganographic keys, and opens new canvases. BuscarArchivosPatron fills several places
' at once and keys them all by pattern name: two main-form submenus, two image lists, this form's
' list view and the edit form's list box. Thumbnails come from a cache folder whose file names
' carry the source size and hash, and cache files that no submenu entry points to are deleted
' afterwards. MainFormInstance.Patrones is the shared name array, reset and then grown one entry
' per loaded file.
Imports System.IO
Imports System.Drawing.Drawing2D

Partial Friend Class FRMArchivo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only the first line of the file is used. Commas are removed and each ";" becomes ";#", so
    ''' every component after the first gains a "#" prefix, while the first must already carry its
    ''' own. For example "#FF0000;00FF,00" becomes "#FF0000;#00FF00", which gives two colours.
    ''' </summary>
    Friend Function DameColoresDeArchivo_F2C_F2CC(ByVal Archivo As String) As Color()
        Dim Colores(-1) As Color
        Try
            Using Lector As StreamReader = (New FileInfo(Archivo)).OpenText

                Dim CadenaSinComas As String = Replace(Replace(Lector.ReadLine, ",", ""), ";", ";#")
                Dim Componentes() As String = Split(CadenaSinComas, ";")

                ' One colour slot for each semicolon-separated component, so a line without ";"
                ' yields a single colour.
                ReDim Colores(Componentes.Length - 1)

                For Indice As Integer = 0 To Componentes.Length - 1
                    Colores(Indice) = System.Drawing.ColorTranslator.FromHtml(Componentes(Indice))
                Next Indice

                Lector.Close()
            End Using
        Catch When Err.Number <> 0
            Colores = Nothing
        End Try
        Return Colores
    End Function

    ''' <summary>
    ''' Reads the second line. The first line is skipped, and in this document it is the colour list
    ''' that DameColoresDeArchivo_F2C_F2CC parses. If the second line is missing the result is
    ''' Nothing, and so is any read or parse failure.
    ''' </summary>
    Friend Function DameMezcladorDeArchivo_F2CC(ByVal Archivo As String) As ColorBlend
        Dim Mezclador As New ColorBlend
        Try
            Using Lector As StreamReader = (New FileInfo(Archivo)).OpenText

                Dim Linea As String = Lector.ReadLine
                Linea = Lector.ReadLine
                If Not IsNothing(Linea) Then
                    Mezclador = DameMezclador(Linea)
                Else
                    Mezclador = Nothing
                End If

                Lector.Close()
            End Using
        Catch When Err.Number <> 0
            Mezclador = Nothing
        End Try

        Return Mezclador
    End Function

    ''' <summary>
    ''' Expects "positions&lt;TAB&gt;colours". The colour part has no leading "#", so one is
    ''' prepended before the same ";" to ";#" rewrite used for plain colour lists. For example
    ''' "0;0.5;1&lt;TAB&gt;FF0000;00FF00;0000FF" gives Positions {0, 0.5, 1} and Colors #FF0000,
    ''' #00FF00, #0000FF.
    ''' </summary>
    Private Function DameMezclador(ByVal Linea As String) As ColorBlend
        Dim Mezclador As New ColorBlend
        Dim Partes() As String = Split(Linea, vbTab)
        ' A line with no tab, or with more than one, is not a blend and returns Nothing.
        If Partes.Length = 2 Then
            Dim CadenaSinComas As String = Replace(Replace("#"c & Partes(1), ",", ""), ";", ";#")
            Dim Componentes() As String = Split(CadenaSinComas, ";")
            ReDim Mezclador.Colors(Componentes.Length - 1)
            For Indice As Integer = 0 To Componentes.Length - 1
                Mezclador.Colors(Indice) = System.Drawing.ColorTranslator.FromHtml(Componentes(Indice))
            Next Indice

            Dim Normalizados() As String = Split(Partes(0), ";")
            ReDim Mezclador.Positions(Normalizados.Length - 1)
            For Indice As Integer = 0 To Normalizados.Length - 1
                ' CSng follows the current culture, so the decimal separator in the positions must
                ' match it.
                Mezclador.Positions(Indice) = CSng(Normalizados(Indice))
            Next Indice
        Else
            Mezclador = Nothing
        End If
        Return Mezclador
    End Function

    ''' <summary>
    ''' The loop below calls Application.DoEvents, so every pattern control is disabled first to
    ''' stop clicks on menus and lists while they are half rebuilt.
    ''' </summary>
    Friend Sub BuscarArchivosPatron()

        MainFormInstance.SubmenuImportarPatrones.Enabled = False
        MainFormInstance.SubmenuBorrarPatron.Enabled = False
        MainFormInstance.SubmenuAplicarTrampaOrbitalPatron.Enabled = False
        LVPatrones.Enabled = False
        CHKSeleccionarTodosLosPatrones.Enabled = False
        BTNImportarPatrones.Enabled = False
        BTNBorrarPatrones.Enabled = False
        FRMEdicion.LBPatrones.Enabled = False

        MainFormInstance.SubmenuAplicarTrampaOrbitalPatron.DropDown.Items.Clear()
        MainFormInstance.SubmenuBorrarPatron.DropDown.Items.Clear()

        LVPatrones.Items.Clear()
        DLGSelector.ILMiniaturasPatrones.Images.Clear()
        ILMiniaturasPatrones.Images.Clear()
        ' The edit form's selection is captured by name before its list is cleared, so it can be
        ' reselected once the list is refilled.
        Dim PatronSeleccionado As String = Nothing
        If FRMEdicion.LBPatrones.SelectedIndex > -1 Then
            PatronSeleccionado = FRMEdicion.LBPatrones.SelectedItem.ToString
        End If
        FRMEdicion.LBPatrones.Items.Clear()
        ' One handler instance of each kind is shared by every submenu entry. The handlers are
        ' told apart by the entry's name, which is set to the pattern name.
        Dim ManejadorAplicaTrampa As New System.EventHandler(AddressOf MainFormInstance.EjecutaEventoAplicaTrampaOrbitalPatron)
        Dim ManejadorBorrar As New System.EventHandler(AddressOf MainFormInstance.EjecutaEventoBorrarPatron)
        ' Resets the shared name array to the three built-in entries. Files found later are
        ' appended one at a time with ReDim Preserve.
        MainFormInstance.Patrones = {Recursos.GetString("General_STRPorDefecto", CIRecursos), _
                                     Recursos.GetString("General_Anillos", CIRecursos), _
                                     Recursos.GetString("General_FFE", CIRecursos)}


        ' Updates and layout are suspended on every target until the whole catalogue is built,
        ' then resumed in the same group further down.
        LVPatrones.BeginUpdate()
        DLGSelector.LVElementos.BeginUpdate()
        FRMEdicion.LBPatrones.BeginUpdate()
        MainFormInstance.SubmenuBorrarPatron.DropDown.SuspendLayout()
        MainFormInstance.SubmenuAplicarTrampaOrbitalPatron.DropDown.SuspendLayout()

        MainFormInstance.SubmenuBorrarPatron.DropDown.ShowItemToolTips = False
        MainFormInstance.SubmenuAplicarTrampaOrbitalPatron.DropDown.ShowItemToolTips = False

        For Indice As Integer = 0 To MainFormInstance.Patrones.Length - 1

            Dim NombreItem As String = MainFormInstance.Patrones(Indice)

            Dim ResultadoGrande As Bitmap = Nothing
            Dim ResultadoPequeño As Bitmap = Nothing
            Dim ToolTipPatron As String = Nothing

            ' The cases use the same resource strings that filled Patrones, so each built-in name
            ' matches exactly one case.
            Select Case NombreItem
                Case Recursos.GetString("General_STRPorDefecto", CIRecursos)
                    ResultadoGrande = New Bitmap(64, 64)
                    ResultadoPequeño = New Bitmap(24, 24)
                    Using G04 As Graphics = Graphics.FromImage(ResultadoGrande)
                        G04.DrawImage(Imagenes.DameImagenEncajada(My.Resources.Patrones, New Size(64, 64), Color.Transparent), New Point(0, 0))
                    End Using
                    Using G24 As Graphics = Graphics.FromImage(ResultadoPequeño)
                        G24.DrawImage(Imagenes.DameImagenEncajada(My.Resources.Patrones, New Size(24, 24), Color.Transparent), New Point(0, 0))
                    End Using
                    ' The default entry gets "* px" rather than measured dimensions. The other two
                    ' built-ins report the size of their resource image.
                    ToolTipPatron = "* px"
                Case Recursos.GetString("General_Anillos", CIRecursos)
                    ResultadoGrande = New Bitmap(64, 64)
                    ResultadoPequeño = New Bitmap(24, 24)
                    Using G04 As Graphics = Graphics.FromImage(ResultadoGrande)
                        G04.DrawImage(Imagenes.DameImagenEncajada(My.Resources.Anillos, New Size(64, 64), Color.Transparent), New Point(0, 0))
                    End Using
                    Using G24 As Graphics = Graphics.FromImage(ResultadoPequeño)
                        G24.DrawImage(Imagenes.DameImagenEncajada(My.Resources.Anillos, New Size(24, 24), Color.Transparent), New Point(0, 0))
                    End Using
                    ToolTipPatron = My.Resources.Anillos.Width & " x " & My.Resources.Anillos.Height & " px"
                Case Recursos.GetString("General_FFE", CIRecursos)
                    ResultadoGrande = New Bitmap(64, 64)
                    ResultadoPequeño = New Bitmap(24, 24)
                    Using G04 As Graphics = Graphics.FromImage(ResultadoGrande)
                        G04.DrawImage(Imagenes.DameImagenEncajada(My.Resources.FFE, New Size(64, 64), Color.Transparent), New Point(0, 0))
                    End Using
                    Using G24 As Graphics = Graphics.FromImage(ResultadoPequeño)
                        G24.DrawImage(Imagenes.DameImagenEncajada(My.Resources.FFE, New Size(24, 24), Color.Transparent), New Point(0, 0))
                    End Using
                    ToolTipPatron = My.Resources.FFE.Width & " x " & My.Resources.FFE.Height & " px"
            End Select

            ' The fourth argument sets the item's Name, so Items(NombreItem) on the next lines
            ' finds the entry just added. The same 24 px bitmap is shared by both submenus and the
            ' small image list.
            MainFormInstance.SubmenuBorrarPatron.DropDown.Items.Add(New ToolStripMenuItem(NombreItem, ResultadoPequeño, ManejadorBorrar, NombreItem))
            MainFormInstance.SubmenuBorrarPatron.DropDown.Items(NombreItem).ToolTipText = ToolTipPatron
            AddHandler MainFormInstance.SubmenuBorrarPatron.DropDown.Items(NombreItem).MouseHover, MainFormInstance.ManejadorEventoToolStripMenuItem_Hover
            AddHandler MainFormInstance.SubmenuBorrarPatron.DropDown.Items(NombreItem).MouseLeave, MainFormInstance.ManejadorEventoToolStripMenuItem_Leave


            MainFormInstance.SubmenuAplicarTrampaOrbitalPatron.DropDown.Items.Add(New ToolStripMenuItem(NombreItem, ResultadoPequeño, ManejadorAplicaTrampa, NombreItem))
            MainFormInstance.SubmenuAplicarTrampaOrbitalPatron.DropDown.Items(NombreItem).ToolTipText = ToolTipPatron
            AddHandler MainFormInstance.SubmenuAplicarTrampaOrbitalPatron.DropDown.Items(NombreItem).MouseHover, MainFormInstance.ManejadorEventoToolStripMenuItem_Hover
            AddHandler MainFormInstance.SubmenuAplicarTrampaOrbitalPatron.DropDown.Items(NombreItem).MouseLeave, MainFormInstance.ManejadorEventoToolStripMenuItem_Leave

            ' The image key, the list-view item key and the item text are all the pattern name, so
            ' LVPatrones resolves each item's thumbnail from ILMiniaturasPatrones by name.
            DLGSelector.ILMiniaturasPatrones.Images.Add(NombreItem, ResultadoGrande)
            ILMiniaturasPatrones.Images.Add(NombreItem, ResultadoPequeño)
            LVPatrones.Items.Add(NombreItem, NombreItem, NombreItem)
            LVPatrones.Items(NombreItem).SubItems.Add(ToolTipPatron)

            FRMEdicion.LBPatrones.Items.Add(NombreItem)
        Next

        ' The separator divides the built-ins from the file-based patterns added after it.
        MainFormInstance.SubmenuBorrarPatron.DropDown.Items.Add(New ToolStripSeparator)
        MainFormInstance.SubmenuAplicarTrampaOrbitalPatron.DropDown.Items.Add(New ToolStripSeparator)

        Dim DirectorioCache As New DirectoryInfo(Rutas.CarpetaMiniaturasPatronesFF)
        If Not DirectorioCache.Exists Then
            DirectorioCache.Create()
        End If
        Dim DirectorioPatrones As New DirectoryInfo(Rutas.CarpetaPatronesFF)
        If Not DirectorioPatrones.Exists Then
            DirectorioPatrones.Create()
        End If
        Dim Extensiones() As String = {"GIF", "PNG", "JPG", "BMP"}
        ' The progress denominator is the built-ins plus every matching file. For example, with 3
        ' built-ins and 7 files the total is 10, and after two files are loaded the list holds 5
        ' items, so the splash shows 50%.
        Dim ArchivosEncontrados As Integer = MainFormInstance.Patrones.Length
        For Each Extension As String In Extensiones
            ArchivosEncontrados += DirectorioPatrones.GetFiles("*." & Extension).Length
        Next Extension
        Dim Archivos(-1) As String
        Dim ArchivosCache(-1) As FileInfo

        For Each Extension As String In Extensiones
            Archivos = Directory.GetFiles(DirectorioPatrones.FullName, "*." & Extension)
            ' Files are sorted by full path within each extension only, so the final order groups
            ' GIF, then PNG, JPG and BMP.
            Array.Sort(Archivos)
            For Each ArchivoOrigen As String In Archivos
                Application.DoEvents()
                Dim NombrePatron As String = UCase(Path.GetFileNameWithoutExtension(ArchivoOrigen))
                Try
                    Dim ResultadoGrande As Bitmap = Nothing
                    Dim ResultadoPequeño As Bitmap = Nothing
                    Dim ToolTipPatron As String = Nothing
                    Dim Md5Cache As String = Nothing

                    ' Cache names follow NAME_EXT_WIDTH_HEIGHT_HASH.F2B, and this searches by the
                    ' NAME_EXT_ prefix.
                    ArchivosCache = DirectorioCache.GetFiles(NombrePatron & "_" & Extension & "_*.F2B")

                    ' The fields are read from the end, so a pattern name that contains
                    ' underscores still parses. For example "MY_TILE_PNG_640_480_ab12" splits into
                    ' 6 parts: width 640, height 480, hash ab12. At least five parts are needed
                    ' for name, extension, width, height and hash.
                    If ArchivosCache.Length = 1 Then
                        Dim Partes() As String = Split(Path.GetFileNameWithoutExtension(ArchivosCache(0).Name), "_")
                        If Partes.Length >= 5 Then

                            ToolTipPatron = Partes(Partes.Length - 3) & " x " & Partes(Partes.Length - 2) & " px"
                            Md5Cache = Partes(Partes.Length - 1)

                        End If
                    ElseIf ArchivosCache.Length > 1 Then
                        ' Several matches are treated as no cache. The thumbnail is regenerated,
                        ' and the extra files are removed by the orphan sweep because no entry
                        ' points to them.
                        ArchivosCache = New FileInfo(-1) {}
                    End If

                    ' Hashing the source contents means an edited image no longer matches the hash
                    ' stored in its cache name.
                    Dim Md5Patron As String = Criptografia.ObtieneHashDeArchivo(ArchivoOrigen, Criptografia.Codificacion.HEX)

                    ' A stale cache file is deleted and the array is emptied, which sends the file
                    ' down the regeneration branch below.
                    If ArchivosCache.Length = 1 AndAlso Md5Cache <> Md5Patron Then
                        File.Delete(ArchivosCache(0).FullName)
                        ArchivosCache = New FileInfo(-1) {}
                    ElseIf ArchivosCache.Length = 1 AndAlso Md5Cache = Md5Patron Then

                        ' The cached PNG is copied into a fresh 64×64 ARGB bitmap inside Using, so
                        ' the Bitmap that GDI+ opened from the cache file is disposed before that
                        ' file is tagged or swept.
                        Using Patron As New Bitmap(ArchivosCache(0).FullName)
                            ResultadoGrande = New Bitmap(64, 64, Drawing.Imaging.PixelFormat.Format32bppArgb)
                            Using GG As Graphics = Graphics.FromImage(ResultadoGrande)
                                GG.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                                GG.DrawImage(Patron, New Rectangle(New Point(0, 0), New Size(64, 64)))
                            End Using
                            ResultadoPequeño = Imagenes.AjustarTamaño(ResultadoGrande, 24, 24)
                        End Using

                    End If

                    Dim ArchivoDestino As String = Nothing
                    ' Regeneration reads the real size for the tooltip, fits the image into 64×64
                    ' on a transparent background, and saves it as PNG under a .F2B name. That
                    ' name encodes the size and hash, so later runs can get the tooltip without
                    ' opening the source.
                    If ArchivosCache.Length = 0 Then
                        Using Patron As New Bitmap(ArchivoOrigen)
                            ToolTipPatron = Patron.Width & " x " & Patron.Height & " px"
                            Md5Cache = Md5Patron
                            ResultadoGrande = New Bitmap(64, 64, Drawing.Imaging.PixelFormat.Format32bppArgb)
                            Using GG As Graphics = Graphics.FromImage(ResultadoGrande)
                                GG.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

                                GG.DrawImage(Imagenes.DameImagenEncajada(Patron, New Size(64, 64), Color.Transparent), New Point(0, 0))

                                ArchivoDestino = Path.Combine(DirectorioCache.FullName, NombrePatron & "_" & Extension _
                                   & "_" & Patron.Width & "_" & Patron.Height & "_" & Md5Cache & ".F2B")
                                ResultadoGrande.Save(ArchivoDestino, Imaging.ImageFormat.Png)

                            End Using
                            ResultadoPequeño = Imagenes.AjustarTamaño(ResultadoGrande, 24, 24)
                        End Using

                    Else
                        ' On a cache hit the existing file path is reused. It becomes the submenu
                        ' Tag that keeps the file alive during the sweep.
                        ArchivoDestino = ArchivosCache(0).FullName
                    End If

                    ' The extension is appended so that files sharing a base name stay distinct
                    ' keys, for example "LOGO.PNG" and "LOGO.GIF".
                    NombrePatron = UCase(NombrePatron) & "." & UCase(Extension)
                    ReDim Preserve MainFormInstance.Patrones(MainFormInstance.Patrones.Length)
                    MainFormInstance.Patrones(MainFormInstance.Patrones.Length - 1) = NombrePatron

                    MainFormInstance.SubmenuBorrarPatron.DropDown.Items.Add(New ToolStripMenuItem(NombrePatron, ResultadoPequeño, ManejadorBorrar, NombrePatron))
                    MainFormInstance.SubmenuBorrarPatron.DropDown.Items(NombrePatron).ToolTipText = ToolTipPatron
                    AddHandler MainFormInstance.SubmenuBorrarPatron.DropDown.Items(NombrePatron).MouseHover, MainFormInstance.ManejadorEventoToolStripMenuItem_Hover
                    AddHandler MainFormInstance.SubmenuBorrarPatron.DropDown.Items(NombrePatron).MouseLeave, MainFormInstance.ManejadorEventoToolStripMenuItem_Leave

                    MainFormInstance.SubmenuAplicarTrampaOrbitalPatron.DropDown.Items.Add(New ToolStripMenuItem(NombrePatron, ResultadoPequeño, ManejadorAplicaTrampa, NombrePatron))
                    MainFormInstance.SubmenuAplicarTrampaOrbitalPatron.DropDown.Items(NombrePatron).ToolTipText = ToolTipPatron
                    ' Only the apply-trap submenu entries carry the cache path in Tag. The orphan
                    ' sweep below checks exactly these Tags.
                    MainFormInstance.SubmenuAplicarTrampaOrbitalPatron.DropDown.Items(NombrePatron).Tag = ArchivoDestino
                    AddHandler MainFormInstance.SubmenuAplicarTrampaOrbitalPatron.DropDown.Items(NombrePatron).MouseHover, MainFormInstance.ManejadorEventoToolStripMenuItem_Hover
                    AddHandler MainFormInstance.SubmenuAplicarTrampaOrbitalPatron.DropDown.Items(NombrePatron).MouseLeave, MainFormInstance.ManejadorEventoToolStripMenuItem_Leave


                    DLGSelector.ILMiniaturasPatrones.Images.Add(NombrePatron, ResultadoGrande)
                    ILMiniaturasPatrones.Images.Add(NombrePatron, ResultadoPequeño)
                    LVPatrones.Items.Add(NombrePatron, NombrePatron, NombrePatron)
                    LVPatrones.Items(NombrePatron).SubItems.Add(ToolTipPatron)
                    ' The list-view item keeps the source hash in Tag.
                    LVPatrones.Items(NombrePatron).Tag = Md5Cache

                    FRMEdicion.LBPatrones.Items.Add(NombrePatron)

                    ' Progress is reported only while the splash screen is still open.
                    If Not My.SplashScreenProperties.SplashClosing Then
                        SplashScreenInstance.Texto = Recursos.GetString("FRMArchivo_Estado09", CIRecursos) & ": " & NombrePatron
                        SplashScreenInstance.Porcentaje = CInt(100 * LVPatrones.Items.Count / ArchivosEncontrados)
                    End If

                Catch When Err.Number <> 0
                    Err.Clear()
                End Try

            Next ArchivoOrigen
        Next Extension

        ' Deletes every .F2B file whose full path matches no apply-submenu Tag. This covers
        ' removed sources and duplicate cache files. The comparison is an exact string match,
        ' which holds because each Tag was built from DirectorioCache.FullName or taken from
        ' FileInfo.FullName.
        Dim ToolStripEncontrado As Boolean = False
        For Each ArchivoDIC As FileInfo In DirectorioCache.GetFiles("*.F2B")
            Application.DoEvents()
            ToolStripEncontrado = False
            For Each TS As ToolStripItem In MainFormInstance.SubmenuAplicarTrampaOrbitalPatron.DropDown.Items
                If Not IsNothing(TS.Tag) Then
                    If TS.Tag.ToString = ArchivoDIC.FullName Then
                        ToolStripEncontrado = True
                        Exit For
                    End If
                End If
            Next TS
            If Not ToolStripEncontrado Then
                ArchivoDIC.Delete()
            End If
        Next

        FRMEdicion.LBPatrones.EndUpdate()
        LVPatrones.EndUpdate()
        DLGSelector.LVElementos.EndUpdate()

        ' Reselects the pattern captured before the rebuild.
        FRMEdicion.LBPatrones.SelectedItem = PatronSeleccionado

        ' When Trampa.HayPatronDiferente is true for the trap manager, the trap form's check-state
        ' handler is run again with null sender and arguments.
        If Trampa.HayPatronDiferente(FRMTrampa.TrampasGestor) Then
            FRMTrampa.CHKVerTrampaActual_CheckStateChanged(Nothing, Nothing)
        End If

        MainFormInstance.SubmenuBorrarPatron.DropDown.ResumeLayout()
        MainFormInstance.SubmenuAplicarTrampaOrbitalPatron.DropDown.ResumeLayout()

        ' BTNBorrarPatrones is left disabled here. The select-all box is enabled only when the
        ' list has items, and it is unchecked.
        MainFormInstance.SubmenuImportarPatrones.Enabled = True
        MainFormInstance.SubmenuBorrarPatron.Enabled = True
        MainFormInstance.SubmenuAplicarTrampaOrbitalPatron.Enabled = True
        LVPatrones.Enabled = True
        CHKSeleccionarTodosLosPatrones.Enabled = LVPatrones.Items.Count > 0
        BTNImportarPatrones.Enabled = True
        FRMEdicion.LBPatrones.Enabled = True
        CHKSeleccionarTodosLosPatrones.Checked = False

        ' Forces a collection after the many temporary bitmaps from fitting and resizing have gone
        ' out of scope.
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Loads every valid key pair from the keys file into MainFormInstance.ClavesEsteganograficas
    ''' and appends the current pair when it is not already present. When EstadoFirma is 0, the
    ''' current pair is fixed and the file is created if missing. Otherwise ClaveExistente starts
    ''' True, so nothing is ever appended.
    ''' </summary>
    Friend Sub BuscaClavesEsteganograficas()
        Dim ArchivoClaves As New FileInfo(Rutas.ArchivoClavesEsteganograficasFF)
        Dim ClaveExistente As Boolean = False

        If DLGAcercaDe.EstadoFirma = 0 Then
            MainFormInstance.ClaveEsteganograficaActual = New String() {MainFormInstance.Firma(0), "vaZ$br8gan$vum3c"}
            If Not ArchivoClaves.Exists Then
                ' Create returns an open FileStream, which is disposed at once to release the
                ' file. FileInfo caches Exists, so it is rebuilt to see the new file.
                ArchivoClaves.Create.Dispose()
                ArchivoClaves = New FileInfo(Rutas.ArchivoClavesEsteganograficasFF)
            End If
        Else
            ClaveExistente = True
        End If

        If ArchivoClaves.Exists Then

            ' The key list is reset before reading, so keys from an earlier call never remain.
            ReDim MainFormInstance.ClavesEsteganograficas(-1)

            Try
                Dim Linea As String = Nothing
                Using FSClaves As StreamReader = ArchivoClaves.OpenText
                    Linea = Trim(FSClaves.ReadLine)
                    Do Until IsNothing(Linea)
                        ' Lines starting with an apostrophe are comments and are skipped, as are
                        ' empty lines.
                        If Not String.IsNullOrEmpty(Linea) AndAlso Not Linea.StartsWith("'") Then
                            If Criptografia.ValidaHashCadena(Linea) Then
                                ' The last 28 characters are dropped before decrypting, mirroring
                                ' the hash that the write path below appends after the ciphertext.
                                ' The string "error" is the failure value, which is checked next.
                                Dim LineaDescifrada As String = Criptografia.Cifrado(False, Criptografia.CambiaTerminacionB64(Strings.Left(Linea, Linea.Length - 28), False), Nothing, Nothing, Criptografia.Codificacion.B64)
                                If LineaDescifrada <> "error" Then
                                    ReDim Preserve MainFormInstance.ClavesEsteganograficas(MainFormInstance.ClavesEsteganograficas.Length)
                                    ' Each entry is the decrypted line split on tabs. The first
                                    ' two fields are compared with the current pair to detect a
                                    ' duplicate.
                                    MainFormInstance.ClavesEsteganograficas(MainFormInstance.ClavesEsteganograficas.Length - 1) = Split(LineaDescifrada, vbTab)
                                    If Not ClaveExistente AndAlso _
                                       MainFormInstance.ClavesEsteganograficas(MainFormInstance.ClavesEsteganograficas.Length - 1)(0) = MainFormInstance.ClaveEsteganograficaActual(0) AndAlso _
                                       MainFormInstance.ClavesEsteganograficas(MainFormInstance.ClavesEsteganograficas.Length - 1)(1) = MainFormInstance.ClaveEsteganograficaActual(1) Then
                                        ClaveExistente = True
                                    End If
                                End If
                            End If
                        End If
                        Linea = FSClaves.ReadLine
                    Loop
                    FSClaves.Close()
                End Using
                If Not ClaveExistente Then
                    ' Opens the file in append mode and lets other readers keep reading. The line
                    ' is built the same way the read path takes it apart: encrypt the tab-joined
                    ' pair, adjust the Base64 ending, then append a hash of that result.
                    Using FSClaves As FileStream = New FileStream(ArchivoClaves.FullName, FileMode.Append, IO.FileAccess.Write, FileShare.Read)
                        Dim LineaCifrada As String = Criptografia.Cifrado(True, Join(MainFormInstance.ClaveEsteganograficaActual, vbTab), Nothing, Nothing, Criptografia.Codificacion.B64)
                        If LineaCifrada <> "error" Then
                            LineaCifrada = Criptografia.CambiaTerminacionB64(LineaCifrada, True)
                            LineaCifrada &= Criptografia.ObtieneHashDeCadena(LineaCifrada, Criptografia.Codificacion.B64)
                            ' GetBytes writes no byte-order mark, so each appended line is plain
                            ' UTF-8 text followed by a newline.
                            Dim Bytes() As Byte = New System.Text.UTF8Encoding(True).GetBytes(LineaCifrada & vbNewLine)
                            FSClaves.Write(Bytes, 0, Bytes.Length)
                            FSClaves.Flush()
                            FSClaves.Close()
                        End If
                    End Using
                End If

                ' When no current pair is set and at least one key was loaded, the first loaded
                ' pair becomes the current one.
                If MainFormInstance.ClaveEsteganograficaActual.Length = 0 AndAlso MainFormInstance.ClavesEsteganograficas.Length >= 1 Then
                    MainFormInstance.ClaveEsteganograficaActual = New String() {MainFormInstance.ClavesEsteganograficas(0)(0), MainFormInstance.ClavesEsteganograficas(0)(1)}
                End If
            Catch ex As Exception
                Err.Clear()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The button and the combo are disabled while a canvas is created, to prevent a second
    ''' request. Both are re-enabled and focus returns to the combo once it finishes.
    ''' </summary>
    Friend Sub BTNNuevoLienzo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNNuevoLienzo.Click
        If CBFractales.SelectedIndex > -1 Then
            BTNNuevoLienzo.Enabled = False
            CBFractales.Enabled = False
            ' A case-insensitive prefix match on the localized "linear" label sends linear
            ' fractals to their own designer. The designer loads the built-in pattern held as a
            ' ToolStripMenuItem in CBFractales.Tag.
            If CBFractales.SelectedItem.ToString.ToLower.StartsWith(Recursos.GetString("General_Lineal", CIRecursos).ToLower) Then

                MainFormInstance.AbreDiseñadorLineales()
                FRMFractalesLineales.CargaPatronIntegrado(CType(CBFractales.Tag, ToolStripMenuItem))
            Else
                ' Minimizar la ventana activa
                If MainFormInstance.FRMActivo.WindowState = FormWindowState.Maximized Then
                    MainFormInstance.FRMActivo.WindowState = FormWindowState.Minimized
                End If
                ' Minimizar la ventana de fractales lineales
                If FRMFractalesLineales.Visible AndAlso FRMFractalesLineales.WindowState = FormWindowState.Maximized Then
                    FRMFractalesLineales.WindowState = FormWindowState.Minimized
                End If
                ' Minimizar la ventana del autómata celular
                If FRMAutomataCelular.Visible AndAlso FRMAutomataCelular.WindowState = FormWindowState.Maximized Then
                    FRMAutomataCelular.WindowState = FormWindowState.Minimized
                End If
                ' Minimizar la ventana del laberinto
                If FRMLaberintos.Visible AndAlso FRMLaberintos.WindowState = FormWindowState.Maximized Then
                    FRMLaberintos.WindowState = FormWindowState.Minimized
                End If

                Dim TamañoLienzo As Size = MainFormInstance.DameTamañoPorDefecto()
                Dim NuevoFractal As New FRMLienzo With {.MdiParent = MainFormInstance, .WindowState = FormWindowState.Normal, .Ancho = TamañoLienzo.Width, .Alto = TamañoLienzo.Height}
                ' CargaInicial sets the canvas up for the chosen fractal before it is shown.
                CargaInicial(NuevoFractal, CBFractales.SelectedItem.ToString)
                MainFormInstance.FRMActivo = NuevoFractal ' Mono activa el lienzo cuando Load, con su primer cálculo, ha vuelto
                NuevoFractal.Show()
                ' If loading marked the canvas as closing from the start, it is closed right away,
                ' and the controls below are still re-enabled.
                If NuevoFractal.Estado = Enumeraciones.EstadoFormulario.CERRANDO_DESDE_INICIO Then
                    NuevoFractal.Close()
                End If
            End If

            CBFractales.Enabled = True
            BTNNuevoLienzo.Enabled = True
            CBFractales.Focus()
        End If
    End Sub

End Class
