' Builds and handles the part of the form that lists saved ("hibernated") fractal calculations and
' paints the algorithm picker. BuscarArchivosHibernacion unpacks each .F2ZH package into a
' temporary folder and checks its hashes. For each package that passes, it fills the list view,
' the image list, the main form's resume and delete submenus, and MainFormInstance.Hibernaciones,
' all keyed by the upper-cased package file name. HibernaProcesosDeCalculo writes new hibernations
' from open canvases. The select-all check box and the list view share the SeleccionandoTodo flag
' so that their selection handlers do not fight each other. ObtenerAlgoritmosMenu walks the
' algorithm menu recursively to decorate its items and collect InfoAlgoritmo entries.
Imports System.IO
Imports System.Numerics
Imports System.Security.Cryptography
Imports System.Xml.Serialization

Imports FFExplorer.Capa_de_dispositivo
Imports FFExplorer.Capa_de_presentación
Imports FFExplorer.Capa_de_servicios
Imports FFExplorer.Serializador

Partial Friend Class FRMArchivo
    Inherits System.Windows.Forms.Form

#Region "Componentes"

    ''' <summary>
    ''' Owner-draws one combo entry: a white strip with a 12-pixel icon, then the algorithm name
    ''' offset by icon width plus a 2-pixel gap. It also widens the drop-down to fit the longest
    ''' entry.
    ''' </summary>
    Private Sub CBFractales_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles CBFractales.DrawItem
        Dim IconWidth As Byte = 2
        Dim IconSize As Byte = 12

        e.DrawBackground()

        ' Indices outside the icon array, such as -1 while the box is empty, get only the
        ' background.
        If e.Index >= 0 And e.Index < Me.IconosAlgoritmos.Length Then
            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            ' The strip starts one pixel up and left of the item bounds and is one pixel larger,
            ' so no selection colour shows around the icon.
            e.Graphics.FillRectangle(Brushes.White, New Rectangle(New Point(e.Bounds.Left - 1, e.Bounds.Top - 1), New Size(IconSize + IconWidth + 1, Me.CBFractales.ItemHeight + 1)))
            Using thumb As New Bitmap(Me.IconosAlgoritmos(e.Index), New Size(IconSize, IconSize))
                e.Graphics.DrawImage(thumb, New PointF(e.Bounds.Left, e.Bounds.Top))
            End Using
            Using pincel As New SolidBrush(e.ForeColor)
                e.Graphics.DrawString(Me.NombresAlgoritmos(e.Index), e.Font, pincel, e.Bounds.Left + IconSize + IconWidth, e.Bounds.Top)
            End Using

            'Calculamos el mayor tamaño
            Dim VScrollBarVisible = If(Me.CBFractales.Items.Count > Me.CBFractales.MaxDropDownItems, SystemInformation.VerticalScrollBarWidth, 0)
            ' The drop-down is never narrower than the combo. Each item adds its measured text
            ' width plus icon, gap and, when more items exist than MaxDropDownItems, a scrollbar.
            ' For example, 80 px of text with a 17 px scrollbar gives 80+17+12+2 = 111 px.
            Dim vDropDownWidth = Me.CBFractales.Width
            For Each objItem In Me.CBFractales.Items
                Dim sItem = CStr(objItem)
                vDropDownWidth = Math.Max(CType(e.Graphics.MeasureString(sItem, e.Font).Width, Integer) + VScrollBarVisible + IconSize + IconWidth, vDropDownWidth)
            Next
            Me.CBFractales.DropDownWidth = vDropDownWidth
        End If

    End Sub

    ''' <summary>
    ''' Selects or clears every list item to match the check box. The Indeterminate state is skipped
    ''' so that it leaves the current selection untouched.
    ''' </summary>
    Private Sub CHKSeleccionarTodosLosCalculos_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHKSeleccionarTodosLosCalculos.CheckStateChanged
        ' The flag must be set before the loop and cleared after it. Otherwise each Selected
        ' change would make the list handler push the check box to Indeterminate halfway through.
        Me.SeleccionandoTodo = True
        If Me.CHKSeleccionarTodosLosCalculos.CheckState <> CheckState.Indeterminate Then
            For i As Integer = 0 To Me.LVHibernaciones.Items.Count - 1
                Me.LVHibernaciones.Items(i).Selected = Me.CHKSeleccionarTodosLosCalculos.Checked
            Next
        End If
        Me.SeleccionandoTodo = False
    End Sub

    ''' <summary>
    ''' Runs only while the list is enabled, so the filling done by BuscarArchivosHibernacion does
    ''' not toggle the buttons.
    ''' </summary>
    Private Sub LVHibernaciones_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVHibernaciones.SelectedIndexChanged
        If Me.LVHibernaciones.Enabled Then
            If Me.LVHibernaciones.SelectedIndices.Count > 0 Then
                ' The continue and discard buttons are enabled only while at least one hibernation
                ' is selected.
                Me.BTNContinuarHibernaciones.Enabled = True
                Me.BTNDescartarHibernaciones.Enabled = True
            Else
                Me.BTNContinuarHibernaciones.Enabled = False
                Me.BTNDescartarHibernaciones.Enabled = False
            End If
            ' A user deselection while "select all" is checked moves the box to Indeterminate. The
            ' CheckStateChanged handler ignores that state, so the remaining selection stays as it
            ' is.
            If Not Me.SeleccionandoTodo And Me.CHKSeleccionarTodosLosCalculos.Checked Then
                If Me.LVHibernaciones.SelectedIndices.Count < Me.LVHibernaciones.Items.Count Then
                    Me.CHKSeleccionarTodosLosCalculos.CheckState = CheckState.Indeterminate
                End If
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Shows an activity message and hibernates every open canvas that is mid-calculation. Each is
    ''' exported with the HIBERNAR_CIERRE_FFE event type.
    ''' </summary>
    Friend Sub HibernaProcesosDeCalculo()
        'Hibernamos todos los procesos de cálculo
        Dim splash = New DLGMensajes(Enumeraciones.TipoDialogo.ACTIVIDAD, Comun.Recursos.GetString("FRMArchivo_Mensaje15", Comun.CIRecursos), My.Resources.FFExplorer.ToBitmap, "", 0, False)
        For Each frm As Form In Comun.MainFormInstance.MdiChildren
            ' DoEvents between windows keeps the message and the rest of the UI painting while
            ' each export runs.
            Application.DoEvents()
            If Comun.MainFormInstance.FRMEsLienzo(frm) Then
                Dim lienzo As FRMLienzo = CType(frm, FRMLienzo)
                ' Only canvases with no other task running are exported, and only those still
                ' calculating with a positive interruption point. A canvas at interruption 0 is
                ' skipped.
                If lienzo.Tarea = Enumeraciones.TipoTarea.NINGUNA Then
                    If lienzo.CalculandoFractal And lienzo.Interrupcion > 0 Then
                        Try
                            FRMExportarParametros.ExportarParametros(lienzo, Enumeraciones.TipoExportacion.HIBERNAR_CIERRE_FFE, Nothing, Nothing)
                            Application.DoEvents()
                        Catch ex As Exception When Err.Number <> 0
                            MsgBox(Err.Description, MsgBoxStyle.Exclamation, Comun.Recursos.GetString("General_Atencion", Comun.CIRecursos))
                        End Try
                    End If
                End If
            End If
        Next
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Writes a jagged integer matrix as text, one line per row, with values separated by single
    ''' spaces. Ancho and Alto are the last indices, not counts, since both loops are inclusive. For
    ''' example, Ancho=2 and Alto=1 gives 2 lines of 3 values.
    ''' </summary>
    Private Sub VuelcaMatrizEnArchivo(ByVal Matriz()() As Integer, ByVal Ancho As Integer, ByVal Alto As Integer, ByVal RutaArchivo As String)
        Dim lineaEscritura As String = Nothing

        Using wr As New StreamWriter(RutaArchivo)
            For p1 As Integer = 0 To Alto
                Application.DoEvents()
                lineaEscritura = Nothing
                For p0 As Integer = 0 To Ancho
                    ' The matrix is indexed column first, Matriz(x)(y), so each text line gathers
                    ' one y across all x.
                    lineaEscritura &= Matriz(p0)(p1) & " "
                Next
                ' Trim removes the trailing space left by the last value.
                wr.WriteLine(Trim(lineaEscritura))
            Next
            wr.Flush()
            wr.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Rebuilds every hibernation view from the packages on disk. State, list, thumbnails and both
    ''' submenus are cleared first. Controls stay disabled and layouts suspended until every file
    ''' has been processed.
    ''' </summary>
    Friend Sub BuscarArchivosHibernacion()
        MainFormInstance.Hibernaciones = {}
        Me.LVHibernaciones.Enabled = False
        Me.BTNContinuarHibernaciones.Enabled = False
        Me.BTNDescartarHibernaciones.Enabled = False
        Me.CHKSeleccionarTodosLosCalculos.Enabled = False
        Me.LVHibernaciones.Items.Clear()
        Me.ILMiniaturasHibernaciones.Images.Clear()
        MainFormInstance.SubmenuReanudarHibernacion.DropDown.Items.Clear()
        MainFormInstance.SubmenuBorrarHibernacion.DropDown.Items.Clear()
        ' One shared handler per submenu. Each menu item is later told apart by its name, the
        ' upper-cased package file name.
        Dim ch1 = New EventHandler(AddressOf MainFormInstance.EjecutaEventoReanudarHibernacion)
        Dim ch2 = New EventHandler(AddressOf MainFormInstance.EjecutaEventoBorrarHibernacion)
        Me.LVHibernaciones.BeginUpdate()
        MainFormInstance.SubmenuReanudarHibernacion.DropDown.SuspendLayout()
        MainFormInstance.SubmenuBorrarHibernacion.DropDown.SuspendLayout()

        Dim DIR = New DirectoryInfo(Rutas.CarpetaHibernacionesFF)
        ' The hibernation folder is created if missing, so GetFiles below has a folder to read.
        If Not DIR.Exists Then DIR.Create()
        Dim files() As String = Directory.GetFiles(Rutas.CarpetaHibernacionesFF, "*.F2ZH")
        ' Sorting by path gives a stable order for the list and the menus, independent of file
        ' system enumeration order.
        Array.Sort(files)
        For Each file In files
            Dim fileName As String = IO.Path.GetFileNameWithoutExtension(file)
            Dim fullFileName As String = IO.Path.GetFileName(file)
            ' Each package is unpacked into its own temporary subfolder named after the package
            ' without its extension.
            Dim destination As New DirectoryInfo(Rutas.CarpetaTemporalHibernacionesFF & "\" & fileName)
            ' Unpacking sits outside the Try below, so its exceptions are not handled by that
            ' Catch.
            Dim pack = New Empaquetado(file)
            pack.Descomprimir(destination.FullName)
            Try
                ' Only the first .F2PH file in the unpacked folder is read, and only its first
                ' line.
                Dim files2() As FileInfo = destination.GetFiles("*.F2PH")
                If files2.Length > 0 Then
                    Dim hibernaFile As String = Nothing
                    Using sr = files2(0).OpenText
                        hibernaFile = sr.ReadLine
                        sr.Close()
                    End Using
                    If Not IsNothing(hibernaFile) Then
                        ' The line must pass ValidaHashCadena. Then its last 28 characters are
                        ' removed, the Base64 ending is adjusted and the rest goes through
                        ' Cifrado. A result of "error" makes the package be ignored.
                        If ValidaHashCadena(hibernaFile) Then
                            Dim hibernaData As String = Cifrado(False, CambiaTerminacionB64(Microsoft.VisualBasic.Left(hibernaFile, hibernaFile.Length - 28), False), Nothing, Nothing, Codificacion.B64)
                            If hibernaData <> "error" Then
                                Dim dataPack = DeserializaHibernacion(hibernaData)
                                If Not IsNothing(dataPack) Then
                                    ' Each component file is compared with the hash stored in the
                                    ' descriptor. The image (.F2B) and parameters (.F2P) are
                                    ' required.
                                    Dim ValidoImagen As Boolean = (dataPack.DatosImagen.HashImagen = ObtieneHashDeArchivo(destination.FullName & "\" & dataPack.Identificador & ".F2B", Codificacion.B64))
                                    Dim ValidoParametros As Boolean = (dataPack.DatosParametros.HashParametros = ObtieneHashDeArchivo(destination.FullName & "\" & dataPack.Identificador & ".F2P", Codificacion.B64))
                                    ' Buddhabrot matrices, the IFS histogram and palettes are
                                    ' optional. A Nothing section counts as valid; a present
                                    ' section must match its .F2MZ, .F2MH or .F2CZ file.
                                    Dim ValidoMatricesB0 As Boolean = (IsNothing(dataPack.DatosBuddhabrot) OrElse dataPack.DatosBuddhabrot.HashMatrices = ObtieneHashDeArchivo(destination.FullName & "\" & dataPack.Identificador & ".F2MZ", Codificacion.B64))
                                    Dim ValidoHistogramaIFS As Boolean = (IsNothing(dataPack.DatosIFS) OrElse dataPack.DatosIFS.HashHistograma = ObtieneHashDeArchivo(destination.FullName & "\" & dataPack.Identificador & ".F2MH", Codificacion.B64))
                                    Dim ValidoPaletas As Boolean = (IsNothing(dataPack.DatosPaletas) OrElse dataPack.DatosPaletas.HashPaletas = ObtieneHashDeArchivo(destination.FullName & "\" & dataPack.Identificador & ".F2CZ", Codificacion.B64))

                                    ' Progress is reported only while the startup splash is still
                                    ' open.
                                    If Not My.SplashScreenProperties.SplashClosing Then
                                        Comun.SplashScreenInstance.Texto = Comun.Recursos.GetString("FRMArchivo_Estado10", Comun.CIRecursos) & ": " & dataPack.Identificador
                                        ' Percent is listed items over all packages found. For
                                        ' example, 3 listed of 6 files gives 50. Skipped packages
                                        ' do not add to the count.
                                        Comun.SplashScreenInstance.Porcentaje = CInt((100 * (Me.LVHibernaciones.Items.Count)) / files.Length)
                                    End If

                                    ' A package is shown only when all five checks pass. Any
                                    ' failure skips it silently.
                                    If ValidoImagen Then
                                        If ValidoParametros Then
                                            If ValidoMatricesB0 Then
                                                If ValidoHistogramaIFS Then
                                                    If ValidoPaletas Then
                                                        Dim parametrosString As String = Nothing
                                                        Dim info = New FileInfo(destination.FullName & "\" & dataPack.Identificador & ".F2P")
                                                        Using sr = info.OpenText
                                                            Dim parData = Trim(sr.ReadLine)
                                                            ' The parameters line gets the same validate, trim
                                                            ' and decode treatment as the descriptor. If
                                                            ' validation fails, parametrosString stays Nothing.
                                                            ' A decode result of "error" is kept as is and is
                                                            ' not sanitised.
                                                            If ValidaHashCadena(parData) Then
                                                                parametrosString = Cifrado(False, CambiaTerminacionB64(Microsoft.VisualBasic.Left(parData, parData.Length - 28), False), Nothing, Nothing, Codificacion.B64)
                                                                If parametrosString <> "error" Then parametrosString = SanearParametros(parametrosString)
                                                            End If
                                                            sr.Close()
                                                        End Using

                                                        ' The array grows by one before the entry is
                                                        ' complete. The Catch below uses that last slot to
                                                        ' undo the growth if a later step throws.
                                                        ReDim Preserve Comun.MainFormInstance.Hibernaciones(Comun.MainFormInstance.Hibernaciones.Length)
                                                        ' Each entry is three lines: package file name,
                                                        ' decoded descriptor, and parameters text.
                                                        Comun.MainFormInstance.Hibernaciones(Comun.MainFormInstance.Hibernaciones.Length - 1) = fullFileName & vbNewLine & hibernaData & vbNewLine & parametrosString
                                                        Dim UnaFormula = DeserializaParametrosPortables(parametrosString)
                                                        Dim FFA = UnaFormula.Fractal.Algoritmo
                                                        Dim Progreso As String = Nothing
                                                        If Not Consultas.EsAlgoritmoNubeAleatoria(FFA) Then
                                                            ' For image algorithms, progress is the interrupted
                                                            ' column over the last column index. For example,
                                                            ' Interrupcion 400 at width 801 gives 400/800 =
                                                            ' 50.00%.
                                                            Progreso = Comun.FormateaNumero(100 * dataPack.DatosParametros.Interrupcion / (dataPack.DatosImagen.Tamaño.Width - 1), 2, False) & "%"
                                                        Else
                                                            ' Random-cloud algorithms measure progress in
                                                            ' iterations instead. For example, 250000 of 1000000
                                                            ' iterations gives 25.00%.
                                                            Progreso = Comun.FormateaNumero(100.0 * dataPack.DatosParametros.Interrupcion / UnaFormula.Fractal.ParametrosAlgoritmo.Iteraciones, 2, False) & "%"
                                                        End If
                                                        Dim TiempoProgreso As String = Nothing
                                                        ' The quick-image percentage is added to the time
                                                        ' text only when there is one sub-interruption per
                                                        ' thread, that is, when the length equals
                                                        ' NumeroHilos.
                                                        If Not IsNothing(dataPack.DatosParametros.InterrupcionSub) AndAlso dataPack.DatosParametros.InterrupcionSub.Length = NumeroHilos Then
                                                            TiempoProgreso = DameCadenaTiempo(dataPack.DatosParametros.Tiempo, Comun.FormateaNumero(100 * dataPack.DatosParametros.ProgresoImagenRapida / (dataPack.DatosImagen.Tamaño.Width - 1), 2, False))
                                                        Else
                                                            TiempoProgreso = DameCadenaTiempo(dataPack.DatosParametros.Tiempo, Nothing)
                                                        End If
                                                        Dim thumb As New Bitmap(24, 24)
                                                        ' The thumbnail is built from the saved image with
                                                        ' the formula's gamma correction applied, then
                                                        ' scaled to 24x24. The bitmap file is released once
                                                        ' the Using ends.
                                                        Using bmp0 = New Bitmap(Path.Combine(destination.FullName, dataPack.Identificador & ".F2B"))
                                                            thumb = AjustarTamaño(AjustarGamma(bmp0, UnaFormula.Coloracion.CorreccionGamma, dataPack.DatosParametros.Interrupcion, Nothing, Imaging.PixelFormat.Format24bppRgb), 24, 24)
                                                        End Using
                                                        ' The image list key, the list item's image key and
                                                        ' the menu item names all use the upper-cased file
                                                        ' name, which ties thumbnail, row and menu entries
                                                        ' together.
                                                        Me.ILMiniaturasHibernaciones.Images.Add(fullFileName.ToUpper, thumb)
                                                        Me.LVHibernaciones.Items.Add(fullFileName.ToUpper,
                                                                                  dataPack.Identificador,
                                                                                  UCase(fullFileName))
                                                        Dim TextoEvento As String = Nothing
                                                        ' Maps the event that produced the hibernation to
                                                        ' localised text. Any value not listed gets the
                                                        ' generic "unknown" text.
                                                        Select Case dataPack.Evento
                                                            Case Enumeraciones.TipoExportacion.HIBERNAR_CIERRE_LIENZO
                                                                TextoEvento = Comun.Recursos.GetString("General_Hibernacion_CierreLienzo", Comun.CIRecursos)
                                                            Case Enumeraciones.TipoExportacion.HIBERNAR_CIERRE_FFE
                                                                TextoEvento = Comun.Recursos.GetString("General_Hibernacion_CierreFFE", Comun.CIRecursos)
                                                            Case Enumeraciones.TipoExportacion.BACKUP_LIENZO
                                                                TextoEvento = Comun.Recursos.GetString("General_Hibernacion_BackupLienzo", Comun.CIRecursos)
                                                            Case Enumeraciones.TipoExportacion.BACKUP_RENDER
                                                                TextoEvento = Comun.Recursos.GetString("General_Hibernacion_BackupRender", Comun.CIRecursos)
                                                            Case Else
                                                                TextoEvento = Comun.Recursos.GetString("General_Hibernacion_Desconocido", Comun.CIRecursos)
                                                        End Select
                                                        ' Sub-items follow columns 1 to 4: progress with
                                                        ' time, algorithm name, size with aspect ratio, and
                                                        ' event. For example, 1920 x 1080 shows as 1.778:1.
                                                        Me.LVHibernaciones.Items(Me.LVHibernaciones.Items.Count - 1).SubItems.Add(Progreso & " " & TiempoProgreso)
                                                        Me.LVHibernaciones.Items(Me.LVHibernaciones.Items.Count - 1).SubItems.Add(Diccionarios.TipoAlgoritmoNombre(FFA))
                                                        Me.LVHibernaciones.Items(Me.LVHibernaciones.Items.Count - 1).SubItems.Add(dataPack.DatosImagen.Tamaño.Width & " x " & dataPack.DatosImagen.Tamaño.Height & " px (" & Comun.FormateaNumero(dataPack.DatosImagen.Tamaño.Width / dataPack.DatosImagen.Tamaño.Height, 3, False) & ":1)")
                                                        Me.LVHibernaciones.Items(Me.LVHibernaciones.Items.Count - 1).SubItems.Add(TextoEvento)
                                                        ' The event column is resized to its content after
                                                        ' each row so that long event texts stay readable.
                                                        Me.LVHibernaciones.AutoResizeColumn(4, If(Me.LVHibernaciones.Items.Count > 0, ColumnHeaderAutoResizeStyle.ColumnContent, ColumnHeaderAutoResizeStyle.HeaderSize))
                                                        ' The tooltip pairs each column header with the
                                                        ' value for this hibernation. It is shared by both
                                                        ' submenu entries.
                                                        Dim strTips As String = Me.LVHibernaciones.Columns(0).Text & ": " & dataPack.Identificador & vbNewLine & _
                                                                Me.LVHibernaciones.Columns(1).Text & ": " & Progreso & " " & TiempoProgreso & vbNewLine & _
                                                                Me.LVHibernaciones.Columns(2).Text & ": " & Diccionarios.TipoAlgoritmoNombre(FFA) & vbNewLine & _
                                                                Me.LVHibernaciones.Columns(3).Text & ": " & dataPack.DatosImagen.Tamaño.Width & " x " & dataPack.DatosImagen.Tamaño.Height & " px (" & Comun.FormateaNumero(dataPack.DatosImagen.Tamaño.Width / dataPack.DatosImagen.Tamaño.Height, 3, False) & ":1)" & vbNewLine & _
                                                                Me.LVHibernaciones.Columns(4).Text & ": " & TextoEvento
                                                        Dim strItem1 As String = Progreso & " - " & Diccionarios.TipoAlgoritmoNombre(FFA) & " - " & dataPack.DatosImagen.Tamaño.Width & " x " & dataPack.DatosImagen.Tamaño.Height & " px - " & TextoEvento
                                                        ' The menu item is found again by its name right
                                                        ' after being added, to set the tooltip and
                                                        ' thumbnail. Both submenus get the same thumbnail
                                                        ' bitmap.
                                                        MainFormInstance.SubmenuReanudarHibernacion.DropDown.Items.Add(New ToolStripMenuItem(strItem1, Nothing, ch1, fullFileName.ToUpper))
                                                        MainFormInstance.SubmenuReanudarHibernacion.DropDown.Items.Item(fullFileName.ToUpper).ToolTipText = strTips
                                                        MainFormInstance.SubmenuReanudarHibernacion.DropDown.Items.Item(fullFileName.ToUpper).Image = thumb
                                                        MainFormInstance.SubmenuBorrarHibernacion.DropDown.Items.Add(New ToolStripMenuItem(strItem1, Nothing, ch2, fullFileName.ToUpper))
                                                        MainFormInstance.SubmenuBorrarHibernacion.DropDown.Items.Item(fullFileName.ToUpper).ToolTipText = strTips
                                                        MainFormInstance.SubmenuBorrarHibernacion.DropDown.Items.Item(fullFileName.ToUpper).Image = thumb
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception When Err.Number <> 0
                'Reducimos el tamaño del array
                If Comun.MainFormInstance.Hibernaciones.Length > 0 AndAlso Comun.MainFormInstance.Hibernaciones(Comun.MainFormInstance.Hibernaciones.Length - 1).StartsWith(fullFileName) Then
                    ReDim Preserve Comun.MainFormInstance.Hibernaciones(Comun.MainFormInstance.Hibernaciones.Length - 2)
                End If
                Err.Clear()
            End Try
            ' Yields once per package so the splash and the form repaint during long scans.
            Application.DoEvents()
        Next
        Me.LVHibernaciones.EndUpdate()
        MainFormInstance.SubmenuReanudarHibernacion.DropDown.ResumeLayout()
        MainFormInstance.SubmenuBorrarHibernacion.DropDown.ResumeLayout()
        Me.LVHibernaciones.Enabled = True
        ' "Select all" is enabled only when at least one hibernation was listed.
        Me.CHKSeleccionarTodosLosCalculos.Enabled = Not (Me.LVHibernaciones.Items.Count = 0)

        Try
            ' The whole temporary unpack folder is removed once every package is read. A failed
            ' delete is ignored.
            Dim delDestination As New DirectoryInfo(Rutas.CarpetaTemporalHibernacionesFF)
            If delDestination.Exists Then
                delDestination.Delete(True)
            End If
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' The clicked menu item's Tag holds a FormulaPortable. The editor is cleared and the formula
    ''' loaded with the formula view unchecked.
    ''' </summary>
    Private Sub EjecutaEventoCargarFormulaEjemplo(ByVal Sender As Object, ByVal e As System.EventArgs)
        Dim UnaFormula = DirectCast(DirectCast(Sender, ToolStripMenuItem).Tag, FormulaPortable)
        FRMFormula.CHKVerFormula.Checked = False
        FRMFormula.BTNLimpiar_Click(Nothing, Nothing)
        FRMFormula.MostrarFormula(UnaFormula)
        ' If the editor is already shown it is brought forward. Otherwise the menu's own click
        ' handler is run to show it.
        If MainFormInstance.SubmenuVerEditorFormula.Checked Then
            FRMFormula.BringToFront()
        Else
            MainFormInstance.SubmenuVerEditorFormula_Click(MainFormInstance.SubmenuVerEditorFormula, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Walks a menu tree recursively. InfoAlgoritmos is ByRef so the growth made in each nested
    ''' call reaches the caller. Items are matched by type name, so separators and other item types
    ''' are skipped.
    ''' </summary>
    Private Sub ObtenerAlgoritmosMenu(ByVal Menu As ToolStripMenuItem, ByRef InfoAlgoritmos() As Comun.InfoAlgoritmo)
        Dim ICOSize As Byte = 24
        For Each item In Menu.DropDownItems
            If item.GetType.Name = GetType(ToolStripMenuItem).Name Then
                Dim UnMenu = CType(item, ToolStripMenuItem)
                ' Items with children get a grayscale image and no tooltips on their drop-down,
                ' and are then descended into. Leaves with a non-empty Tag become algorithm
                ' entries.
                If UnMenu.HasDropDownItems Then
                    UnMenu.Image = DameImagenEscalaGrises(CType(UnMenu.Image, Bitmap))
                    UnMenu.DropDown.ShowItemToolTips = False
                    Me.ObtenerAlgoritmosMenu(UnMenu, InfoAlgoritmos)
                ElseIf item.GetType.Name = GetType(ToolStripMenuItem).Name Then
                    Dim SubMenu = CType(item, ToolStripMenuItem)
                    If Not IsNothing(SubMenu.Tag) AndAlso Not String.IsNullOrEmpty(SubMenu.Tag.ToString) Then
                        AddHandler SubMenu.MouseHover, MainFormInstance.ManejadorEventoToolStripMenuItem_Hover
                        AddHandler SubMenu.MouseLeave, MainFormInstance.ManejadorEventoToolStripMenuItem_Leave

                        ' Grow first, then fill the new last slot at the end of this branch.
                        ReDim Preserve InfoAlgoritmos(InfoAlgoritmos.Length)
                        'agregamos la imagen del algoritmo en el array
                        Dim icono As Image = Nothing
                        If Not IsNothing(SubMenu.Image) Then
                            ' The menu image is cloned because SubMenu.Image is replaced further
                            ' down with a composite image.
                            icono = DirectCast(SubMenu.Image.Clone, Image)
                        Else
                            icono = New Bitmap(ICOSize, ICOSize, Imaging.PixelFormat.Format32bppArgb)
                        End If
                        ' Icons wider than 24 px are drawn at the top-left of a 24x24 bitmap, so
                        ' anything beyond that area is cut off.
                        If icono.Width > ICOSize Then
                            Using newBMP = New Bitmap(ICOSize, ICOSize)
                                Using nG = Graphics.FromImage(newBMP)
                                    nG.DrawImage(icono, New Point(0, 0))
                                End Using
                                icono = newBMP.Clone
                            End Using
                        End If

                        Dim bitmapTextoEficiencia As String = Nothing
                        Dim bitmapFondoEficiencia As New Bitmap(PEficiencia.ClientSize.Width, PEficiencia.ClientSize.Height)
                        Dim bitmapIconoEficiencia As New Bitmap(14, 9)

                        ' Defaults are used unless the Tag reads "name = number" with both sides
                        ' non-empty. For example, "ABC = 7" becomes {"ABC","7"}; a Tag without " =
                        ' " keeps -1.
                        Dim TagFractal() As String = {"NINGUNO", "-1"}
                        If Not IsNothing(SubMenu.Tag) AndAlso SubMenu.Tag.ToString.Contains(" = ") Then
                            Dim tAux() As String = Split(SubMenu.Tag.ToString, " = ")
                            If tAux.Length = 2 AndAlso
                                    Not String.IsNullOrEmpty(Trim(tAux(0))) AndAlso
                                    Not String.IsNullOrEmpty(Trim(tAux(1))) Then
                                tAux(0) = Trim(tAux(0))
                                tAux(1) = Trim(tAux(1))
                                TagFractal = tAux
                            End If
                        End If
                        ' The random-cloud flag comes from the item text containing "random" or
                        ' "aleatorio", and the match is case-sensitive.
                        Dim IsRandomCloud As Boolean = item.ToString.Contains("random") OrElse item.ToString.Contains("aleatorio")

                        ' DameInformacionEficiencia is given the algorithm number, the
                        ' random-cloud flag and the three efficiency holders for text, background
                        ' and icon.
                        DameInformacionEficiencia(CInt(TagFractal(1)), bitmapTextoEficiencia, bitmapFondoEficiencia, bitmapIconoEficiencia, IsRandomCloud)
                        Dim eficienciaAncho = 6
                        ' The new image is the icon, a 6 px gap, then the efficiency icon centred
                        ' vertically. With a 24x24 icon and the 14x9 efficiency icon the canvas is
                        ' 44x24, and the icon goes at x=30, y=CInt(7.5)=8.
                        Dim congeladoIconoEficiencia_Lienzo As New Bitmap(icono.Width + eficienciaAncho + bitmapIconoEficiencia.Width, icono.Height)
                        Using nG = Graphics.FromImage(congeladoIconoEficiencia_Lienzo)
                            nG.DrawImage(icono, New Rectangle(New Point(0, 0), icono.Size))
                            nG.DrawImage(bitmapIconoEficiencia, New Rectangle(New Point(icono.Width + eficienciaAncho, CInt(congeladoIconoEficiencia_Lienzo.Height / 2 - bitmapIconoEficiencia.Height / 2)), bitmapIconoEficiencia.Size))
                        End Using
                        SubMenu.Image = congeladoIconoEficiencia_Lienzo

                        Dim textoAlgoritmo = SubMenu.Text
                        ' Formula entries start with the localised "Formula" word, and the rest of
                        ' the text is the formula name. The display-culture default name is
                        ' swapped for the storage-culture name so that DameFormulaPorNombre can
                        ' find it.
                        If SubMenu.Text.ToLower.StartsWith(Comun.Recursos.GetString("General_Formula", Comun.CIRecursos).ToLower) Then
                            Dim FormulaRuta As String = Trim(Mid(SubMenu.Text, Comun.Recursos.GetString("General_Formula", Comun.CIRecursos).Length + 1))
                            If FormulaRuta = Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIMostrar) Then
                                FormulaRuta = Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIGuardar)
                                textoAlgoritmo = Comun.Recursos.GetString("General_Formula", Comun.CIRecursos) & " " & FormulaRuta
                            End If
                            Dim ops = Split(DameFormulaPorNombre(FormulaRuta).OperacionesIter, vbNewLine)
                            ' Each iteration line in the tooltip is cut at 32 characters. For
                            ' example, a 40-character line shows as its first 32 characters plus
                            ' "...".
                            For i = 0 To ops.Length - 1
                                If ops(i).Length > 32 Then ops(i) = Microsoft.VisualBasic.Left(ops(i), 32) & "..."
                            Next
                            SubMenu.ToolTipText = Comun.Recursos.GetString("General_Eficiencia", Comun.CIRecursos) & ": " & Comun.Recursos.GetString("General_EficienciaDesconocida", Comun.CIRecursos) & " (?)" & vbNewLine & vbNewLine & Join(ops, vbNewLine)
                        Else
                            SubMenu.ToolTipText = bitmapTextoEficiencia
                        End If

                        ' The entry combines a key looked up from the possibly rewritten text, -1,
                        ' the visible menu text, and the Tag number cast to AlgoritmoFractal. It
                        ' also holds the icon before decoration, the efficiency data and the JSON
                        ' name.
                        InfoAlgoritmos(InfoAlgoritmos.Length - 1) = New Comun.InfoAlgoritmo(Diccionarios.DameClaveAlgoritmoCargaNombre(textoAlgoritmo), -1, SubMenu.Text, CType(TagFractal(1), Enumeraciones.AlgoritmoFractal), icono,
                                                                                            bitmapTextoEficiencia, bitmapFondoEficiencia, bitmapIconoEficiencia, Diccionarios.NombreAlgoritmoFormulaJSON(SubMenu.Text))
                    End If
                End If
            End If
        Next
    End Sub

End Class
