Imports System.Drawing.Drawing2D
Imports FFExplorer.CPUQueuer
Imports System.ComponentModel.TypeConverter
Imports System.Runtime.InteropServices


Partial Friend Class FRMArchivo
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Names are queued instead of indices because each deletion shifts the positions in the list,
    ''' so every entry is looked up again with IndexOfKey just before it is deleted.
    ''' </summary>
    Private Sub BTNBorrarParametros_Click(sender As System.Object, e As System.EventArgs) Handles BTNBorrarParametros.Click
        'limpiamos el array de parámetros asociados a los puntos a borrar
        Dim ParametrosABorrar As String() = {}

        'se prepara el entorno para borrar parámetros
        Call BloquearEntornoDeParametros(True)

        'recuperamos los indices de los parámetros a borrar
        For Each Indice As Integer In LVParametrosRegistrados.SelectedIndices
            'guardamos la nueva serie en la memoria
            ReDim Preserve ParametrosABorrar(ParametrosABorrar.Length)
            ' Strips the first "? " from the item text; the result is used both as the image key
            ' in ILMiniaturasPuntos and as the item key for IndexOfKey.
            ParametrosABorrar(ParametrosABorrar.Length - 1) = Replace(LVParametrosRegistrados.Items(Indice).Text, "? ", Nothing, 1, 1)
        Next Indice

        'indicamos a la lista de parámetros que no repinte mientras trabajamos con ella
        LVParametrosRegistrados.BeginUpdate()

        'mientras hayan parámetros...
        Dim BorrandoTodos As Boolean = False
        ' Each pass handles only element 0 and then removes it. DoEvents lets input through, so
        ' re-entry is blocked only by the controls that BloquearEntornoDeParametros has disabled.
        While ParametrosABorrar.Length > 0
            'vaciamos la pila
            System.Windows.Forms.Application.DoEvents()

            'pedimos confirmación de borrado
            If Not BorrandoTodos Then
                'definimos el tamaño del icono compuesto
                Dim Miniatura As New Bitmap(54, 54)

                'asignamos el lienzo artístico
                Dim Lienzo As Graphics = Graphics.FromImage(Miniatura)

                'pintamos la miniatura del parámetro a borrar
                Dim PosFF As Rectangle = New Rectangle(New Point((Miniatura.Width / 2) - 6, (Miniatura.Height / 2) - 6), New Size(24, 24))
                ' Miniatura.Width / 2 is 27, so the thumbnail sits at (21,21) to (45,45) and the
                ' question icon at (1,1) to (33,33). The icon is drawn second, so it overlaps the
                ' thumbnail's top-left corner.
                Dim PosMsgBox As Rectangle = New Rectangle(New Point((Miniatura.Width / 2) - 26, (Miniatura.Height / 2) - 26), New Size(32, 32))
                Lienzo.InterpolationMode = InterpolationMode.HighQualityBicubic
                Lienzo.DrawImage(Me.ILMiniaturasPuntos.Images(ParametrosABorrar(0)), PosFF)
                Lienzo.DrawImage(SystemIcons.Question.ToBitmap, PosMsgBox)

                'pedimos confirmación de borrado
                Dim DLGResultado As DialogResult = New DLGMensajes(If(ParametrosABorrar.Length = 1, Enumeraciones.TipoDialogo.SI_NO, Enumeraciones.TipoDialogo.SI_NO_SITODO_CANCELAR), Replace(Recursos.GetString("General_MensajeB", CIRecursos), "###", UCase(ParametrosABorrar(0))), Miniatura, "", 0, False).DialogResult

                'en función del valor de salida del formulario...
                Select Case DLGResultado
                    ' With one entry left the dialog offers only yes and no. No and Cancel skip
                    ' this entry, but it still leaves the queue below.
                    Case System.Windows.Forms.DialogResult.No
                        'no se hace nada
                    Case System.Windows.Forms.DialogResult.Cancel
                        'no se hace nada
                    Case System.Windows.Forms.DialogResult.Yes
                        'se borrará el parámetro
                        Call BorrarParametros(LVParametrosRegistrados.Items.IndexOfKey(ParametrosABorrar(0)), False)
                    ' Retry deletes this entry and sets BorrandoTodos, so every remaining entry is
                    ' deleted without another dialog.
                    Case System.Windows.Forms.DialogResult.Retry
                        'se borrará el parámetro
                        Call BorrarParametros(LVParametrosRegistrados.Items.IndexOfKey(ParametrosABorrar(0)), False)
                        'obtenemos el valor de la confirmación
                        BorrandoTodos = True
                    Case System.Windows.Forms.DialogResult.Abort
                        'se detendrá el proceso
                        ReDim ParametrosABorrar(-1)

                        ' Leaving here still runs the steps after the loop, so entries deleted
                        ' before the abort are reindexed and saved to the file.
                        Exit While
                    Case Else
                        'no se hace nada
                End Select
            Else
                'se borrará el parámetro
                Call BorrarParametros(LVParametrosRegistrados.Items.IndexOfKey(ParametrosABorrar(0)), False)
            End If

            'borramos la ID asociada
            Array.Copy(ParametrosABorrar, 1, ParametrosABorrar, 0, ParametrosABorrar.Length - 1)
            ' Drops the head after the shift above; with one entry left this is ReDim (-1), an
            ' empty array, which ends the loop.
            ReDim Preserve ParametrosABorrar(ParametrosABorrar.Length - 2)
        End While

        'reasignamos las imágenes de los parámetros registrados
        Call ReorganizarImagenesParametros()

        'indicamos a la lista de parámetros que ya puede repintar con normalidad
        LVParametrosRegistrados.EndUpdate()

        'guardamos los parámetros en el archivo
        GuardarParametrosEnArchivo(Rutas.ArchivoParametrosFF, MainFormInstance.RegistroParametros)

        'desmarcamos los items marcados
        For NumParam As Integer = 0 To LVParametrosRegistrados.Items.Count - 1
            ' Clears the selection left over from the deletion. BloquearEntornoDeParametros(False)
            ' then unchecks select-all.
            LVParametrosRegistrados.Items(NumParam).Selected = False
        Next NumParam

        'se restablece el entorno para la gestión de parámetros
        Call BloquearEntornoDeParametros(False)
    End Sub
    ''' <summary>
    ''' True disables every place that can register, rename, delete or load parameters, including
    ''' the main window's submenus, because the loops call DoEvents. False does not re-enable the
    ''' load, rename and delete buttons.
    ''' </summary>
    Private Sub BloquearEntornoDeParametros(ByVal Activado As Boolean)
        'se activa/desactiva el entorno para la gestión de parámetros
        If Activado Then
            'bloqueado
            Me.TPPuntoActual.Cursor = Cursors.WaitCursor
            Me.TPPuntosRegistrados.Cursor = Cursors.WaitCursor
            FRMRegistrarParametros.Cursor = Cursors.WaitCursor
            FRMRegistrarParametros.GBRegistrar.Enabled = False
            Me.PPuntoActual.Enabled = False
            Me.LVParametrosRegistrados.Enabled = False
            Me.BTNCargarParametros.Enabled = False
            Me.BTNRenombrarParametros.Enabled = False
            Me.BTNBorrarParametros.Enabled = False
            Me.CHKSeleccionarTodosLosParametrosRegistrados.Enabled = False
            FRMRegistrarParametros.GBRegistrar.Enabled = False
            MainFormInstance.SubmenuRegistrarPunto.Enabled = False
            MainFormInstance.SubmenuRenombrarPunto.Enabled = False
            MainFormInstance.SubmenuBorrarPunto.Enabled = False
        Else
            'desbloqueado
            Me.TPPuntoActual.Cursor = Cursors.Default
            Me.TPPuntosRegistrados.Cursor = Cursors.Default
            FRMRegistrarParametros.Cursor = Cursors.Default
            FRMRegistrarParametros.GBRegistrar.Enabled = True
            Me.PPuntoActual.Enabled = True
            Me.LVParametrosRegistrados.Enabled = True
            ' Select-all and the rename and delete submenus are enabled only while the list has at
            ' least one item.
            Me.CHKSeleccionarTodosLosParametrosRegistrados.Enabled = (LVParametrosRegistrados.Items.Count > 0)
            Me.CHKSeleccionarTodosLosParametrosRegistrados.Checked = False
            FRMRegistrarParametros.GBRegistrar.Enabled = True
            MainFormInstance.SubmenuRegistrarPunto.Enabled = True
            MainFormInstance.SubmenuRenombrarPunto.Enabled = (LVParametrosRegistrados.Items.Count > 0)
            MainFormInstance.SubmenuBorrarPunto.Enabled = (LVParametrosRegistrados.Items.Count > 0)
        End If
    End Sub
    ''' <summary>
    ''' Objects are queued rather than indices, and each one's current position is found again with
    ''' Array.IndexOf, which gives -1 if it is no longer in RegistroParametros.
    ''' </summary>
    Private Sub BTNCargarParametros_Click(sender As System.Object, e As System.EventArgs) Handles BTNCargarParametros.Click

        'limpiamos el array de parámetros a cargar
        Dim ParametrosACargar As ParametrosPortables() = {}

        'se prepara el entorno para cargar parámetros
        Call BloquearEntornoDeParametros(True)

        'recuperamos los parámetros
        For Each Indice As Integer In LVParametrosRegistrados.SelectedIndices

            'guardamos la nueva serie en la memoria
            ReDim Preserve ParametrosACargar(ParametrosACargar.Length)
            ' The list position Indice is used as the array position, so LVParametrosRegistrados
            ' and RegistroParametros must stay in the same order.
            ParametrosACargar(ParametrosACargar.Length - 1) = MainFormInstance.RegistroParametros(Indice)
        Next Indice

        'mientras hayan parámetros...
        While ParametrosACargar.Length > 0
            'vaciamos la pila
            System.Windows.Forms.Application.DoEvents()

            'se cargan los parámetros seleccionados
            Call CargarParametros(Array.IndexOf(MainFormInstance.RegistroParametros, ParametrosACargar(0)), Enumeraciones.OrigenCargaParametros.REGISTRO)

            'borramos la ID asociada
            Array.Copy(ParametrosACargar, 1, ParametrosACargar, 0, ParametrosACargar.Length - 1)
            ReDim Preserve ParametrosACargar(ParametrosACargar.Length - 2)
        End While

        'se desmarcan los elementos marcados
        For NumParam As Integer = 0 To LVParametrosRegistrados.Items.Count - 1
            LVParametrosRegistrados.Items(NumParam).Selected = False
        Next NumParam

        'se restablece el entorno para la gestión de parámetros
        Call BloquearEntornoDeParametros(False)
    End Sub
    Private Sub LVRecuperarParametros_DoubleClick(sender As Object, e As EventArgs) Handles LVRecuperarParametros.DoubleClick
        'recuperamos los parámetros
        BTNRecuperar_Click(sender, e)
    End Sub
    ''' <summary>
    ''' Enter behaves the same as a double-click on the list.
    ''' </summary>
    Private Sub LVRecuperarParametros_KeyDown(sender As Object, e As KeyEventArgs) Handles LVRecuperarParametros.KeyDown
        'si se pulsa ENTER...
        If e.KeyCode = Keys.Enter Then
            'recuperamos los parámetros
            BTNRecuperar_Click(sender, e)
        End If
    End Sub
    Private Sub CBFractales_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles CBFractales.KeyDown
        'si se pulsa ENTER...
        If e.KeyCode = Keys.Enter Then
            'creamos un nuevo lienzo
            BTNNuevoLienzo_Click(sender, e)
        End If
    End Sub
    ''' <summary>
    ''' Loads the whole selection, not only the item that was double-clicked.
    ''' </summary>
    Private Sub LVParametrosRegistrados_DoubleClick(sender As Object, e As EventArgs) Handles LVParametrosRegistrados.DoubleClick
        'se cargan los parámetros seleccionados
        BTNCargarParametros_Click(sender, e)
    End Sub


    ''' <summary>
    ''' Returns while the list is disabled, so selection changes made during locked work do not
    ''' touch the buttons. Palettes of type 0 can never be deleted from here.
    ''' </summary>
    Private Sub LVPaletas_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LVPaletas.SelectedIndexChanged
        'si esta gestión no está activada, salimos
        If Not LVPaletas.Enabled Then Exit Sub

        'se activan/desactivan los botones correspondientes en función de los elementos marcados
        BTNBorrarPaletas.Enabled = (CBTipoPaleta.SelectedIndex <> 0 AndAlso LVPaletas.SelectedIndices.Count > 0)

        'se actualiza la marcación de la casilla de selección
        If (Not SeleccionandoTodo) And CHKSeleccionarTodasLasPaletas.Checked Then
            ' Only moves the check box from checked to indeterminate; it never checks it back, and
            ' it does nothing while SeleccionandoTodo is True.
            If LVPaletas.SelectedIndices.Count < LVPaletas.Items.Count Then CHKSeleccionarTodasLasPaletas.CheckState = CheckState.Indeterminate
        End If
    End Sub
    Private Sub BTNBorrarPaletas_Click(sender As Object, e As EventArgs) Handles BTNBorrarPaletas.Click

        'el cursor de la pestaña de paletas
        TPPaletas.Cursor = Cursors.WaitCursor

        'guardamos/restauramos el estado de las paletas seleccionadas
        GuardaRestauraPaletasSeleccionadas(True)

        'limpiamos el array de paletas a borrar
        Dim PaletasABorrar As String() = {}
        ' Names starting with "*" are collected here and reported in one message instead of being
        ' deleted. For example, {"*A","*B","*C"} becomes two line breaks followed by "*A, *B
        ' <General_Y> *C"; a single name is shown alone, without the line breaks or the joining
        ' word.
        Dim NoBorrar As String() = {}

        'recuperamos los índices de las paletas a borrar
        For Each Indice As Integer In LVPaletas.SelectedIndices
            ' InStr returns 1 only when "*" is the first character.
            If InStr(LVPaletas.Items(Indice).Text, "*") = 1 Then
                'guardamos la nueva serie en la memoria
                ReDim Preserve NoBorrar(NoBorrar.Length)
                NoBorrar(NoBorrar.Length - 1) = LVPaletas.Items(Indice).Text
            Else
                'guardamos la nueva serie en la memoria
                ReDim Preserve PaletasABorrar(PaletasABorrar.Length)
                PaletasABorrar(PaletasABorrar.Length - 1) = LVPaletas.Items(Indice).Text
            End If
        Next Indice

        'confirmamos si necesitamos o no borrar alguna de las paletas
        If NoBorrar.Length > 0 Then
            'obtenemos el listado
            Dim Lista As String = If(NoBorrar.Length > 1, vbCrLf & vbCrLf, Nothing) & Join(NoBorrar, ", ")

            'corregimos la coma última
            If InStr(Lista, ", ") Then Lista = Strings.Left(Lista, InStrRev(Lista, ", ") - 1) & Replace(Lista, ", ", " " & Recursos.GetString("General_Y", CIRecursos) & " ", InStrRev(Lista, ", "), 1)

            'informamos del error
            MsgBox(Replace(Recursos.GetString("General_MensajeK", CIRecursos), "###", Lista), MsgBoxStyle.Information, Recursos.GetString("General_Atencion", CIRecursos))
        End If

        'indicamos a la lista de paletas que no repinte mientras trabajamos con ella
        LVPaletas.BeginUpdate()
        ' These controls belong to other forms. Each one suspended here must be resumed by the
        ' matching call after the loop, even when the loop is aborted.
        DLGSelector.LVElementos.BeginUpdate()
        FRMEdicion.LBPaletas.BeginUpdate()
        FRMEdicion.CBPaletas.BeginUpdate()
        FRMAgregado.CBPaletas.BeginUpdate()
        FRMRuido.CBPaletas.BeginUpdate()
        FRMDiagrama.CBPaletas.BeginUpdate()
        FRMPaletas.CBPaletas.BeginUpdate()
        MainFormInstance.SubmenuBorrarPaleta.DropDown.SuspendLayout()
        MainFormInstance.SubmenuAplicarPaleta.DropDown.SuspendLayout()

        'mientras hayan paletas...
        Dim BorrandoTodos As Boolean = False
        While PaletasABorrar.Length > 0
            'vaciamos la pila
            System.Windows.Forms.Application.DoEvents()

            If Not BorrandoTodos Then
                'definimos el tamaño del icono compuesto
                Dim Miniatura As New Bitmap(54, 54)

                'asignamos el lienzo artístico
                Dim Lienzo As Graphics = Graphics.FromImage(Miniatura)

                'pintamos la miniatura de la paleta a borrar
                Dim PosPaleta As Rectangle = New Rectangle(New Point((Miniatura.Width / 2) - 6, (Miniatura.Height / 2) - 6), New Size(24, 24))
                Dim PosMsgBox As Rectangle = New Rectangle(New Point((Miniatura.Width / 2) - 26, (Miniatura.Height / 2) - 26), New Size(32, 32))
                Lienzo.InterpolationMode = InterpolationMode.HighQualityBicubic
                ' The palette type picks which image list holds the thumbnail. For any other value
                ' no thumbnail is drawn, but the question icon still is.
                Select Case CBTipoPaleta.SelectedIndex
                    Case 0
                        Lienzo.DrawImage(Me.ILMiniaturasPaletasIntegradas.Images(PaletasABorrar(0)), PosPaleta)
                    Case 1
                        Lienzo.DrawImage(Me.ILMiniaturasPaletasExternas.Images(PaletasABorrar(0)), PosPaleta)
                    Case 2
                        Lienzo.DrawImage(Me.ILMiniaturasPaletasPersonalizadas.Images(PaletasABorrar(0)), PosPaleta)
                End Select
                Lienzo.DrawImage(SystemIcons.Question.ToBitmap, PosMsgBox)

                'pedimos confirmación de borrado
                Dim DLGResultado As DialogResult = New DLGMensajes(If(PaletasABorrar.Length = 1, Enumeraciones.TipoDialogo.SI_NO, Enumeraciones.TipoDialogo.SI_NO_SITODO_CANCELAR), Replace(Recursos.GetString("General_MensajeA", CIRecursos), "###", UCase(PaletasABorrar(0))), Miniatura, "", 0, False).DialogResult

                'en función del valor de salida del formulario...
                Select Case DLGResultado
                    Case System.Windows.Forms.DialogResult.No
                        'no se hace nada
                    Case System.Windows.Forms.DialogResult.Cancel
                        'no se hace nada
                    Case System.Windows.Forms.DialogResult.Yes
                        'se borrará la paleta
                        Call BorrarPaleta(PaletasABorrar(0), CBTipoPaleta.SelectedIndex)
                    Case System.Windows.Forms.DialogResult.Retry
                        'se borrará la paleta
                        Call BorrarPaleta(PaletasABorrar(0), CBTipoPaleta.SelectedIndex)
                        'obtenemos el valor de la confirmación
                        BorrandoTodos = True
                    Case System.Windows.Forms.DialogResult.Abort
                        'se detendrá el proceso
                        ReDim PaletasABorrar(-1)

                        Exit While
                    Case Else
                        'no se hace nada
                End Select
            Else
                'se borrará la paleta
                Call BorrarPaleta(PaletasABorrar(0), CBTipoPaleta.SelectedIndex)
            End If

            'borramos la ID asociada
            Array.Copy(PaletasABorrar, 1, PaletasABorrar, 0, PaletasABorrar.Length - 1)
            ' Same shrink-by-one as the loop for parameters; reaching length 1 gives an empty
            ' array and ends the loop.
            ReDim Preserve PaletasABorrar(PaletasABorrar.Length - 2)
        End While

        'reasignamos las imágenes de las paletas registradas
        Call ReorganizarImagenesPaletas()

        'indicamos a la lista de paletas que ya puede repintar con normalidad
        LVPaletas.EndUpdate()
        ' Mirrors the BeginUpdate/SuspendLayout calls above, one for one.
        DLGSelector.LVElementos.EndUpdate()
        FRMEdicion.LBPaletas.EndUpdate()
        FRMEdicion.CBPaletas.EndUpdate()
        FRMAgregado.CBPaletas.EndUpdate()
        FRMRuido.CBPaletas.EndUpdate()
        FRMDiagrama.CBPaletas.EndUpdate()
        FRMPaletas.CBPaletas.EndUpdate()
        MainFormInstance.SubmenuBorrarPaleta.DropDown.ResumeLayout()
        MainFormInstance.SubmenuAplicarPaleta.DropDown.ResumeLayout()

        'desmarcamos los items marcados
        Me.LVPaletas.SelectedItems.Clear()
        ' Unchecked only after the selection is cleared, so the selection handler cannot set it
        ' back to indeterminate.
        Me.CHKSeleccionarTodasLasPaletas.Checked = False

        'guardamos/restauramos el estado de las paletas seleccionadas
        GuardaRestauraPaletasSeleccionadas(False)

        'el cursor de la pestaña de paletas
        TPPaletas.Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Points each item's ImageKey back at its own Name, so thumbnails follow their items after
    ''' deletions. DoEvents runs at items 0, 10, 20 and so on to keep the window responsive during
    ''' long lists.
    ''' </summary>
    Friend Sub ReorganizarImagenesPaletas()
        'actualizamos los nombres de las imágenes de las paletas
        For NumPaleta As Integer = 0 To LVPaletas.Items.Count - 1
            'actualizamos los nombres de las imágenes en el navegador
            LVPaletas.Items(NumPaleta).ImageKey = LVPaletas.Items(NumPaleta).Name

            'si la suma es divisible entre 10 exactos, dejamos repintar al panel
            If NumPaleta Mod 10 = 0 Then Application.DoEvents()
        Next NumPaleta
    End Sub
    ''' <summary>
    ''' Same key reassignment as for palettes, with DoEvents every 10 items.
    ''' </summary>
    Friend Sub ReorganizarImagenesHibernaciones()
        'actualizamos los nombres de las imágenes de las hibernaciones
        For NumPaleta As Integer = 0 To LVHibernaciones.Items.Count - 1
            'actualizamos los nombres de las imágenes en el navegador
            LVHibernaciones.Items(NumPaleta).ImageKey = LVHibernaciones.Items(NumPaleta).Name

            'si la suma es divisible entre 10 exactos, dejamos repintar al panel
            If NumPaleta Mod 10 = 0 Then Application.DoEvents()
        Next NumPaleta
    End Sub
    ''' <summary>
    ''' Same key reassignment as for palettes, with DoEvents every 10 items.
    ''' </summary>
    Friend Sub ReorganizarImagenesPatrones()
        'obtenemos las imágenes de los patrones
        For NumPatron As Integer = 0 To LVPatrones.Items.Count - 1
            'actualizamos los nombres de las imágenes en el navegador
            LVPatrones.Items(NumPatron).ImageKey = LVPatrones.Items(NumPatron).Name

            'si la suma es divisible entre 10 exactos, dejamos repintar al panel
            If NumPatron Mod 10 = 0 Then Application.DoEvents()
        Next NumPatron
    End Sub
    ''' <summary>
    ''' Same key reassignment as for palettes, with DoEvents every 10 items.
    ''' </summary>
    Friend Sub ReorganizarImagenesSuperFormulas()
        'obtenemos las imágenes de las fórmulas
        For NumSuperFormula As Integer = 0 To LVSuperFormulas.Items.Count - 1
            'actualizamos los nombres de las imágenes en el navegador
            LVSuperFormulas.Items(NumSuperFormula).ImageKey = LVSuperFormulas.Items(NumSuperFormula).Name

            'si la suma es divisible entre 10 exactos, dejamos repintar al panel
            If NumSuperFormula Mod 10 = 0 Then Application.DoEvents()
        Next NumSuperFormula
    End Sub
    ''' <summary>
    ''' Called inside BeginUpdate by the delete handler, so the list is not repainted until
    ''' EndUpdate, even though DoEvents runs here.
    ''' </summary>
    Friend Sub ReorganizarImagenesParametros()
        'obtenemos las imágenes de los parámetros
        For NumParametros As Integer = 0 To LVParametrosRegistrados.Items.Count - 1
            'actualizamos los nombres de las imágenes en el navegador
            LVParametrosRegistrados.Items(NumParametros).ImageKey = LVParametrosRegistrados.Items(NumParametros).Name

            'si la suma es divisible entre 10 exactos, dejamos repintar al panel
            If NumParametros Mod 10 = 0 Then Application.DoEvents()
        Next NumParametros
    End Sub


End Class
