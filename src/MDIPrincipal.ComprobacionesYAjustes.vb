' Adjusts the main MDI window and imports files dropped onto it. A startup-switch test checks the
' stored command line. A snapping routine moves visible, normal-state child forms so their edges
' stick to neighbouring children and to the client area's borders, and two menu check states
' decide which kinds of snapping apply. A recursive search walks a menu tree for a leaf item by
' its text. The drop handler sorts dropped paths by extension into five lists and moves PNG/BMP
' images that carry hidden, decryptable parameter data from the pattern list to the parameter
' list, then runs each importer in a fixed order while an activity dialog stays open.
Imports FFExplorer.Comun
Imports FFExplorer.Criptografia
Imports FFExplorer.Enumeraciones
Imports System.IO

Partial Friend Class MDIPrincipal
    Inherits Form

#Region "Comprobaciones y Ajustes"

    ''' <summary>
    ''' Contains and EndsWith both compare case-sensitively here, so a switch typed in a different
    ''' case is not found.
    ''' </summary>
    Friend Function BuscarParametroInicio(Parametro As String) As Boolean
        ' Only the character after the parameter is checked: it must be followed by "/", the
        ' "#" of a language tag or a space, or end the command line. ComandoInicio must be set
        ' before this is called.
        Return ComandoInicio.Contains(Parametro & "/") OrElse ComandoInicio.Contains(Parametro & "#") OrElse ComandoInicio.Contains(Parametro & " ") OrElse ComandoInicio.EndsWith(Parametro)
    End Function

    ''' <summary>
    ''' Formularios defaults to every MDI child, and FuerzaH and FuerzaV are snap distances in
    ''' pixels. Each form is tested against its neighbours in MdiChildren order, and a later
    ''' neighbour's snap can override an earlier one, so the last matching neighbour decides the
    ''' final position.
    ''' </summary>
    Friend Sub CompruebaCampoMagnetico(Optional Formularios As Form() = Nothing, Optional FuerzaH As Byte = 35, Optional FuerzaV As Byte = 35)
        If IsNothing(Formularios) Then Formularios = Me.MdiChildren

        For Each frmHijo As Form In Formularios

            ' DoEvents runs queued window messages, including repaints and input, between forms,
            ' so other event handlers can run while this loop is in progress.
            Application.DoEvents()

            With frmHijo
                ' Hidden, minimized and maximized forms are neither moved nor, in the inner loops,
                ' used as snap targets.
                If Not .Visible Then Continue For
                If Not .WindowState = FormWindowState.Normal Then Continue For

                If SubmenuImantarFormularios.Checked Then

                    For Each posiblehijo In Me.MdiChildren

                        Application.DoEvents()

                        If Not posiblehijo.Visible Then Continue For
                        If Not posiblehijo.WindowState = FormWindowState.Normal Then Continue For
                        If posiblehijo Is frmHijo Then Continue For

                        'Izquierda - Derecha
                        If ((.Top >= posiblehijo.Top And .Top < posiblehijo.Top + posiblehijo.Height) Or
                            (.Top + .Height > posiblehijo.Top And .Top + .Height <= posiblehijo.Top + posiblehijo.Height) Or
                            (posiblehijo.Top > .Top And posiblehijo.Top < .Top + .Height) Or
                            (posiblehijo.Top + posiblehijo.Height > .Top And posiblehijo.Top + posiblehijo.Height < .Top + .Height)) Then

                            ' This runs only when the two forms share some vertical span. With
                            ' FuerzaH 35 and a neighbour at Left 100, Width 200 (right edge 300),
                            ' a form with Left 320 satisfies 265 < 320 < 335 and jumps to Left
                            ' 300. At exactly 265 or 335 the strict comparisons leave it alone.
                            If .Left > (posiblehijo.Left + posiblehijo.Width) - FuerzaH And .Left < (posiblehijo.Left + posiblehijo.Width) + FuerzaH Then
                                .Left = posiblehijo.Left + posiblehijo.Width
                            End If
                            ' This reads .Left after the line above may have changed it, so for a
                            ' narrow form both snaps can fire and this one wins.
                            If ((.Left + .Width) > (posiblehijo.Left) - FuerzaH And (.Left + .Width) < (posiblehijo.Left) + FuerzaH) Then
                                .Left = (posiblehijo.Left) - .Width
                            End If
                        End If

                        'Arriba - Abajo
                        If .Left = (posiblehijo.Left + posiblehijo.Width) Or .Left = (posiblehijo.Left) - .Width Then
                            ' This applies only when the form now sits exactly against the
                            ' neighbour's right or left side. It then lines up the bottom edges
                            ' or, checked second, the top edges if they are within FuerzaV.
                            If .Top + .Height > (posiblehijo.Top + posiblehijo.Height) - FuerzaV And .Top + .Height < (posiblehijo.Top + posiblehijo.Height) + FuerzaV Then
                                .Top = (posiblehijo.Top + posiblehijo.Height) - .Height
                            End If
                            If .Top > posiblehijo.Top - FuerzaV And .Top < posiblehijo.Top + FuerzaV Then
                                .Top = posiblehijo.Top
                            End If
                        End If

                        'Arriba - Abajo
                        If ((.Left >= posiblehijo.Left And .Left < posiblehijo.Left + posiblehijo.Width) Or
                            (.Left + .Width > posiblehijo.Left And .Left + .Width <= posiblehijo.Left + posiblehijo.Width) Or
                            (posiblehijo.Left > .Left And posiblehijo.Left < .Left + .Width) Or
                            (posiblehijo.Left + posiblehijo.Width > .Left And posiblehijo.Left + posiblehijo.Width < .Left + .Width)) Then

                            ' This mirrors the left/right block. When the forms share some
                            ' horizontal span, the top is pulled onto the neighbour's bottom edge,
                            ' or the bottom onto the neighbour's top edge.
                            If ((.Top > (posiblehijo.Top + posiblehijo.Height) - FuerzaV) And (.Top < (posiblehijo.Top + posiblehijo.Height) + FuerzaV)) Then
                                .Top = posiblehijo.Top + posiblehijo.Height
                            End If
                            If (.Top + .Height > (posiblehijo.Top) - FuerzaV And .Top + .Height < (posiblehijo.Top) + FuerzaV) Then
                                .Top = posiblehijo.Top - .Height
                            End If
                        End If

                        'Izquierda - Derecha
                        If .Top = (posiblehijo.Top + posiblehijo.Height) Or .Top = (posiblehijo.Top) - .Height Then
                            ' Once the forms are stacked exactly, right edges and then left edges
                            ' are aligned within FuerzaH.
                            If .Left + .Width > (posiblehijo.Left + posiblehijo.Width) - FuerzaH And .Left + .Width < (posiblehijo.Left + posiblehijo.Width) + FuerzaH Then
                                .Left = (posiblehijo.Left + posiblehijo.Width) - .Width
                            End If
                            If .Left > posiblehijo.Left - FuerzaH And .Left < posiblehijo.Left + FuerzaH Then
                                .Left = posiblehijo.Left
                            End If
                        End If
                    Next

                End If

                If SubmenuImantarPerimetro.Checked Then
                    ' These flags record whether any visible normal child sticks out of Espacio's
                    ' client area on each axis. They are recomputed for every form being snapped.
                    Dim SeSaleVertical, SeSaleHorizontal As Boolean
                    SeSaleVertical = False : SeSaleHorizontal = False

                    For Each frmHijo2 As Form In Me.MdiChildren

                        Application.DoEvents()

                        If Not frmHijo2.Visible Then Continue For
                        If Not frmHijo2.WindowState = FormWindowState.Normal Then Continue For

                        If (frmHijo2.Top < 0) Or (frmHijo2.Top + frmHijo2.Height > Espacio.ClientSize.Height) Then SeSaleVertical = True
                        If (frmHijo2.Left < 0) Or (frmHijo2.Left + frmHijo2.Width > Espacio.ClientSize.Width) Then SeSaleHorizontal = True
                        ' Scanning stops once both axes are known to overflow.
                        If SeSaleHorizontal And SeSaleVertical Then Exit For
                    Next

                    ' A form whose right edge is within FuerzaH of the client width, or past it,
                    ' is moved flush right. For example, with client width 800, form width 300 and
                    ' FuerzaH 35, a right edge of 780 exceeds 765, so Left becomes 500, plus a
                    ' newly created VScrollBar's width when some child overflows vertically.
                    If (.Left + .Width) > (Espacio.ClientSize.Width - FuerzaH) Then .Left = (Espacio.ClientSize.Width - .Width) + (If(SeSaleVertical, New VScrollBar().Width, 0))
                    ' This also catches a negative Left, pulling a partly hidden form back to 0.
                    ' Because it runs after the right-edge snap, the left edge wins for a form
                    ' nearly as wide as the area.
                    If .Left < FuerzaH Then .Left = 0
                    ' This is the vertical counterpart, adding a new HScrollBar's height when some
                    ' child overflows horizontally.
                    If (.Top + .Height) > (Espacio.ClientSize.Height - FuerzaV) Then .Top = (Espacio.ClientSize.Height - .Height) + (If(SeSaleHorizontal, New HScrollBar().Height, 0))
                    If .Top < FuerzaV Then .Top = 0
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' The search is depth-first over drop-down items. TSMIEncontrado must be Nothing on entry,
    ''' otherwise nothing is searched. Items that own a drop-down are only descended into and never
    ''' returned.
    ''' </summary>
    Friend Sub IncluirTSMIenTAG(Menu As ToolStripMenuItem, Texto As String, ByRef TSMIEncontrado As Object)
        For Each Item In Menu.DropDownItems
            ' Comparing type names skips separators and other item kinds. Once a match is stored,
            ' this guard skips every remaining item at every level, because Exit Sub only leaves
            ' the innermost call.
            If IsNothing(TSMIEncontrado) AndAlso Item.GetType().Name = GetType(ToolStripMenuItem).Name Then
                Dim SubmenuDesdelimitado As ToolStripMenuItem = Item
                If SubmenuDesdelimitado.HasDropDownItems Then
                    IncluirTSMIenTAG(SubmenuDesdelimitado, Texto, TSMIEncontrado)
                ElseIf SubmenuDesdelimitado.Text = Texto Then
                    TSMIEncontrado = SubmenuDesdelimitado
                    Exit Sub
                End If
            End If
        Next
    End Sub

    Friend Sub AjustaTamañoDelMDI(Ancho As Integer, Alto As Integer)
        ' SetClientSizeCore sizes the client area, which excludes the border and title bar.
        Me.SetClientSizeCore(Ancho, Alto)
    End Sub

    ''' <summary>
    ''' Only file-list drops are handled. Any other data format does nothing, and no dialog is
    ''' created.
    ''' </summary>
    Private Async Sub EjecutaEventoMDIClientDragDrop(sender As Object, e As DragEventArgs)
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' The dialog is kept in a field and closed only after every importer has finished.
            MensajeImportacionArchivosJ = New DLGMensajes(TipoDialogo.ACTIVIDAD, Recursos.GetString("General_MensajeJ", CIRecursos), My.Resources.FFExplorer.ToBitmap,,, False)

            Dim TotalElementos As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())
            Dim TotalArchivosParametros(), TotalArchivosFormulas(), TotalArchivosPaletas(), TotalArchivosSuperFormulas(), TotalArchivosPatrones() As String
            TotalArchivosParametros = {} : TotalArchivosPaletas = {} : TotalArchivosPatrones = {} : TotalArchivosSuperFormulas = {} : TotalArchivosFormulas = {}

            For Each archivo As String In TotalElementos
                ' This holds the whole path in upper case, so the suffix tests ignore case. The
                ' first matching Case wins, and paths with other endings are dropped silently.
                Dim Extension As String = UCase(archivo)

                'Clasificamos todos los archivos que nos soltaron
                Select Case True
                    Case Extension.EndsWith(".F2CZ"), Extension.EndsWith(".F2C"), Extension.EndsWith(".F2CC"), Extension.EndsWith(".TXT")
                        ' Each list grows by one slot, and the new last index equals the old
                        ' Length.
                        ReDim Preserve TotalArchivosPaletas(TotalArchivosPaletas.Length)
                        TotalArchivosPaletas(TotalArchivosPaletas.Length - 1) = archivo
                    Case Extension.EndsWith(".F2BZ"),
                         Extension.EndsWith(".GIF"),
                         Extension.EndsWith(".PNG"),
                         Extension.EndsWith(".JPG"),
                         Extension.EndsWith(".JPEG"),
                         Extension.EndsWith(".BMP"),
                         Extension.EndsWith(".WEBP"),
                         Extension.EndsWith(".SVG")
                        ReDim Preserve TotalArchivosPatrones(TotalArchivosPatrones.Length)
                        TotalArchivosPatrones(TotalArchivosPatrones.Length - 1) = archivo
                    Case Extension.EndsWith(".F2P"), Extension.EndsWith(".F2Z"), Extension.EndsWith(".F2ZH")
                        ReDim Preserve TotalArchivosParametros(TotalArchivosParametros.Length)
                        TotalArchivosParametros(TotalArchivosParametros.Length - 1) = archivo
                    Case Extension.EndsWith(".F2S"), Extension.EndsWith(".F2SZ")
                        ReDim Preserve TotalArchivosSuperFormulas(TotalArchivosSuperFormulas.Length)
                        TotalArchivosSuperFormulas(TotalArchivosSuperFormulas.Length - 1) = archivo
                    Case Extension.EndsWith(".F2F"), Extension.EndsWith(".F2FZ")
                        ReDim Preserve TotalArchivosFormulas(TotalArchivosFormulas.Length)
                        TotalArchivosFormulas(TotalArchivosFormulas.Length - 1) = archivo
                End Select
            Next

            ' Chequeamos las paletas en una tarea asíncrona
            If TotalArchivosPaletas.Length > 0 Then Await Task.Run(Sub() Me.Invoke(Sub() ImportarPaletas(TotalArchivosPaletas)))

            ' Chequeamos las super Fórmulas en una tarea asíncrona
            If TotalArchivosSuperFormulas.Length > 0 Then Await Task.Run(Sub() Me.Invoke(Sub() ImportarSuperFormulas(TotalArchivosSuperFormulas)))

            ' Chequeamos las fórmulas en una tarea asíncrona
            If TotalArchivosFormulas.Length > 0 Then Await Task.Run(Sub() Me.Invoke(Sub() ImportarFormulas(TotalArchivosFormulas)))

            ' The importers above run through Me.Invoke on the UI thread, and each Await finishes
            ' before the next starts. These two lists collect images found to carry parameter
            ' data.
            Dim ArchivosNoImagen(), ArchivosSiImagen() As String
            ArchivosNoImagen = {} : ArchivosSiImagen = {}

            ' Por cada patrón de archivo que chequemos 
            If TotalArchivosPatrones.Length > 0 Then
                For Each patron In TotalArchivosPatrones
                    ' Only PNG and BMP files that FRMArchivo.CompruebaImagen accepts are opened.
                    ' Every other pattern file stays a pattern.
                    If (Path.GetExtension(UCase(patron)) = ".PNG" OrElse Path.GetExtension(UCase(patron)) = ".BMP") AndAlso FRMArchivo.CompruebaImagen(patron) Then
                        Using Imagen As New Bitmap(patron)
                            ' Estableciendo la clave simétrica del documento
                            Dim Archivo As String = Criptografia.Desesteganografiar(Imagen)
                            ' "error" is the value treated as a failed decryption. It remains if
                            ' the image holds no text or every key fails.
                            Dim ClaveEncontrada As String = "error"

                            If Not String.IsNullOrEmpty(Archivo) Then
                                ' The default key arguments of Cifrado are tried first, then each
                                ' pair in ClavesEsteganograficas.
                                ClaveEncontrada = Criptografia.Cifrado(False, Criptografia.CambiaTerminacionB64(Archivo, False), , , Criptografia.Codificacion.B64)

                                ' Comprobando si la clave es una slave
                                If ClaveEncontrada = "error" Then
                                    If ClavesEsteganograficas.Length > 0 Then
                                        For Each slave In ClavesEsteganograficas
                                            ' Only two-element entries are used as key pairs.
                                            ' Other entries leave the result unchanged.
                                            If slave.Length = 2 Then
                                                ClaveEncontrada = Criptografia.Cifrado(False, Criptografia.CambiaTerminacionB64(Archivo, False), slave(0), slave(1), Criptografia.Codificacion.B64)
                                            End If

                                            If ClaveEncontrada <> "error" Then Exit For
                                        Next
                                    End If
                                End If
                            End If

                            ' Desglosando desde la clave hallada
                            Dim ArchivoDatos() As String = Split(ClaveEncontrada, vbTab)

                            ' Si existen parámetros los agregamos; si no los hay no se agrega nada
                            If ArchivoDatos.Length > 1 AndAlso Not String.IsNullOrEmpty(ArchivoDatos(1)) Then
                                ' A nonempty second tab-separated field makes the image a
                                ' parameters file. If decryption failed, splitting "error" yields
                                ' one element, so the image stays a pattern.
                                ReDim Preserve TotalArchivosParametros(TotalArchivosParametros.Length)
                                TotalArchivosParametros(TotalArchivosParametros.Length - 1) = patron

                                ReDim Preserve ArchivosNoImagen(ArchivosNoImagen.Length)
                                ArchivosNoImagen(ArchivosNoImagen.Length - 1) = patron

                                ReDim Preserve ArchivosSiImagen(ArchivosSiImagen.Length)
                                ArchivosSiImagen(ArchivosSiImagen.Length - 1) = Path.GetFileName(patron)
                            End If
                        End Using
                    End If
                Next
            End If

            ' Each listed path is removed by shifting later items left. For example, removing b
            ' from {a,b,c} finds index 1, copies c into slot 1 and shrinks the array to {a,c}.
            For Each archivo In ArchivosNoImagen
                Dim NumeroElemento As Integer = Array.IndexOf(TotalArchivosPatrones, archivo)
                Array.Clear(TotalArchivosPatrones, NumeroElemento, 1)
                ' When the item is last, no copy is needed, and the ReDim below simply drops it.
                If NumeroElemento < TotalArchivosPatrones.Length - 1 Then Array.Copy(TotalArchivosPatrones, NumeroElemento + 1, TotalArchivosPatrones, NumeroElemento, TotalArchivosPatrones.Length - 1 - NumeroElemento)
                ' An upper bound of Length-2 leaves exactly one element fewer.
                ReDim Preserve TotalArchivosPatrones(TotalArchivosPatrones.Length - 2)
            Next

            ' Patterns are imported before parameters, so images that carried parameters are
            ' imported only as parameters.
            If TotalArchivosPatrones.Length > 0 Then Await Task.Run(Sub() Me.Invoke(Sub() ImportarPatrones(TotalArchivosPatrones)))

            If TotalArchivosParametros.Length > 0 Then Await Task.Run(Sub() Me.Invoke(Sub() ImportarParametros(TotalArchivosParametros)))

            ' The dialog is closed even when no dropped file matched any list.
            MensajeImportacionArchivosJ.Close()
        End If
    End Sub
#End Region

End Class
