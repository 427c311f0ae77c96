' Rebuilds every on-screen copy of the SuperFormula catalog from scratch. It first disables and
' empties the main list view, the three image lists, three submenus and the edit window's two list
' boxes and combo box, remembering what the edit window had selected. It then seeds
' MainFormInstance.SuperFormulas with the single built-in entry from Trampa.SFPortableDef and
' appends every readable *.F2S file from Rutas.CarpetaSuperFormulasFF, sorted by path. Each entry
' is fed to the same set of controls, keyed by its Nombre. All BeginUpdate/SuspendLayout calls are
' paired with EndUpdate/ResumeLayout near the end, and the earlier selections are put back before
' the controls are re-enabled.
Imports System.IO

Partial Friend Class FRMArchivo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each call replaces the whole catalog rather than merging into it, so it can be run again
    ''' after importing or deleting files. Every control it touches is emptied first, so repeated
    ''' calls do not duplicate rows, images or menu items.
    ''' </summary>
    Friend Sub BuscarArchivosSuperFormula()
        ' Saves the combo's current enabled state so the end of the method restores that state
        ' instead of forcing it on. The combo may have been disabled on purpose by the edit
        ' window.
        Dim VSuperFormasEscape As Boolean
        'Inicializo la tabla de SuperFormulas
        MainFormInstance.SuperFormulas = {}

        'Deshabilito la opcion del menu de importar superformulas
        MainFormInstance.SubmenuImportarSuperFormulas.Enabled = False
        'Deshabilito opcion de eliminar superformulas
        MainFormInstance.SubmenuBorrarSuperFormula.Enabled = False
        'Deshabilito la opcion del menu de aplicar trampa orbital superformula
        MainFormInstance.SubmenuAplicarTrampaOrbitalSuperForma.Enabled = False
        'Deshabilitamos aplicar distancia superformula
        MainFormInstance.SubmenuAplicarDistanciaSuperFormas.Enabled = False

        'Deshabilito el Listado de SuperFormulas en la ventana de edicion
        FRMEdicion.LBSuperFormulas.Enabled = False
        'Deshabilito el Listado de Formulas en la ventana de edicion
        FRMEdicion.LBFormulas.Enabled = False
        'Deshabilito el Combo de Superformas desde/hacia las que escapar en la ventana de edicion
        VSuperFormasEscape = FRMEdicion.CBSuperFormasEscape.Enabled
        ' All these controls stay disabled while they are half rebuilt, because
        ' Application.DoEvents in the file loop lets user input run before the rebuild finishes.
        FRMEdicion.CBSuperFormasEscape.Enabled = False

        'Deshabilito el Listado de SuperFormulas de la ventana principal
        LVSuperFormulas.Enabled = False
        'Deshabilito casilla para seleccionar todas las superformulas
        CHKSeleccionarTodasLasSuperFormulas.Enabled = False
        'Deshabilito boton de importar archivo de superformulas
        BTNImportarSuperFormulas.Enabled = False

        'Deshabilito boton de borrar superformulas
        BTNBorrarSuperFormulas.Enabled = False

        'Vacio la tabla de superformulas
        LVSuperFormulas.Items.Clear()
        'Vacio las miniaturas del selector
        DLGSelector.ILMiniaturasSuperFormulas.Images.Clear()
        'Vacio las miniaturas solidas
        DLGSelector.ILMiniaturasSuperFormulasSolidas.Images.Clear()

        'Vacio las miniaturas
        ILMiniaturasSuperFormulas.Images.Clear()

        'Vacio el submenu de borrar superformulas
        MainFormInstance.SubmenuBorrarSuperFormula.DropDown.Items.Clear()
        'Vacio el submenu de aplicar trampa orbital superformula
        MainFormInstance.SubmenuAplicarTrampaOrbitalSuperForma.DropDown.Items.Clear()
        'Vacio el submenu de aplicar distancia superformas
        MainFormInstance.SubmenuAplicarDistanciaSuperFormas.DropDown.Items.Clear()

        'LBSuperFormulas - ListBox con las SuperFormulas
        Dim VFormulaEditada As String
        ' The selected text is captured before the list is cleared, so it can be reselected by
        ' value once the new items exist.
        If FRMEdicion.LBSuperFormulas.SelectedIndex > -1 Then
            VFormulaEditada = FRMEdicion.LBSuperFormulas.SelectedItem.ToString
        Else
            VFormulaEditada = Nothing
        End If
        ' Cleared only after its selection has been read above; clearing first would lose
        ' SelectedItem.
        FRMEdicion.LBSuperFormulas.Items.Clear()

        'LBFormulas - ListBox con las Formulas
        Dim VFormulaEditadaFormulas As String
        ' Same capture-then-clear pattern as for LBSuperFormulas, kept separately because the two
        ' lists can have different selections.
        If FRMEdicion.LBFormulas.SelectedIndex > -1 Then
            VFormulaEditadaFormulas = FRMEdicion.LBFormulas.SelectedItem.ToString
        Else
            VFormulaEditadaFormulas = Nothing
        End If
        FRMEdicion.LBFormulas.Items.Clear()

        'Borro la lista de superformas de escape
        Dim VSuperFormaEscapeEditada As String
        ' Remembers the chosen escape superform by text; the combo is refilled below with solid
        ' entries only, so this text reappears only if that entry is still solid.
        If FRMEdicion.CBSuperFormasEscape.SelectedIndex > -1 Then
            VSuperFormaEscapeEditada = FRMEdicion.CBSuperFormasEscape.SelectedItem.ToString
        Else
            VSuperFormaEscapeEditada = Nothing
        End If
        FRMEdicion.CBSuperFormasEscape.Items.Clear()

        ' One delegate per action is created once and shared by every menu item of that submenu.
        ' The handler receives the clicked item as sender, and each item's Name is its upper-cased
        ' Nombre.
        Dim EventoAplicarTrampaOrbitalSuperFormula As EventHandler = AddressOf MainFormInstance.EjecutaEventoAplicarTrampaSuperFormula
        Dim EventoAplicarDistanciaSuperFormula As EventHandler = AddressOf MainFormInstance.EjecutaEventoAplicarDistanciaSuperFormula
        Dim EventoBorrarSuperFormula As EventHandler = AddressOf MainFormInstance.EjecutaEventoBorrarSuperFormula

        'Applying default SuperFormulas as quick as possible
        MainFormInstance.SuperFormulas = {New SuperFormulaPortable With {
                                              .Nombre = TraduceCadena(Trampa.SFPortableDef.Nombre),
                                              .MiniaturaB64 = Trampa.SFPortableDef.MiniaturaB64,
                                              .Parametros = Trampa.SFPortableDef.Parametros}}
        ' The built-in entry was just written as a one-element array, so the first loop below runs
        ' exactly once; file-based entries are handled separately further down.
        Dim bitmaptemp As Bitmap
        Dim cachedImage As Bitmap

        ' Batches the repaint and layout of every control filled below; each call here has a
        ' matching EndUpdate or ResumeLayout before the controls are re-enabled.
        LVSuperFormulas.BeginUpdate()
        DLGSelector.LVElementos.BeginUpdate()
        FRMEdicion.LBSuperFormulas.BeginUpdate()
        FRMEdicion.LBFormulas.BeginUpdate()
        FRMEdicion.CBSuperFormasEscape.BeginUpdate()
        MainFormInstance.SubmenuBorrarSuperFormula.DropDown.SuspendLayout()
        ' Built-in dropdown tooltips are turned off even though each item still gets ToolTipText.
        ' Hover and leave handlers from MainFormInstance are attached to every item instead.
        MainFormInstance.SubmenuBorrarSuperFormula.DropDown.ShowItemToolTips = False
        MainFormInstance.SubmenuAplicarTrampaOrbitalSuperForma.DropDown.SuspendLayout()
        MainFormInstance.SubmenuAplicarTrampaOrbitalSuperForma.DropDown.ShowItemToolTips = False
        MainFormInstance.SubmenuAplicarDistanciaSuperFormas.DropDown.SuspendLayout()
        MainFormInstance.SubmenuAplicarDistanciaSuperFormas.DropDown.ShowItemToolTips = False

        ' Only the default entry exists at this point; files are appended to the same array later
        ' with ReDim Preserve.
        For i = 0 To MainFormInstance.SuperFormulas.Length - 1
            ' The thumbnail is decoded from the Base64 text stored on the entry.
            bitmaptemp = Imagenes.DameImagenB64(MainFormInstance.SuperFormulas(i).MiniaturaB64)

            'Hago una miniatura de la SuperFormula
            Dim minipic As Bitmap
            ' A 64-pixel-wide image is used as it is. Any other size is drawn centred on a blank
            ' 64x64 canvas. For example, a 48x48 image goes at (64/2 - 48/2, 64/2 - 48/2) = (8,
            ' 8), while a 128-wide image gets a negative offset of -32 and only its centre shows.
            If bitmaptemp.Width = 64 Then
                DLGSelector.ILMiniaturasSuperFormulas.Images.Add(MainFormInstance.SuperFormulas(i).Nombre, bitmaptemp)
            Else
                minipic = New Bitmap(64, 64)
                Using graph = Graphics.FromImage(minipic)
                    graph.DrawImage(bitmaptemp, New PointF(CSng(minipic.Width / 2 - bitmaptemp.Width / 2), CSng(minipic.Height / 2 - bitmaptemp.Height / 2)))
                    ' bitmaptemp is replaced by a copy of the padded canvas, so the 24-pixel icon
                    ' and the solid list below both start from the 64x64 version.
                    bitmaptemp = CType(minipic.Clone, Bitmap)
                End Using
                DLGSelector.ILMiniaturasSuperFormulas.Images.Add(MainFormInstance.SuperFormulas(i).Nombre, minipic)
            End If

            ' The clone keeps the resize below from affecting the bitmap already placed in the
            ' selector's image list. Only the width is tested, so a 64-wide thumbnail becomes
            ' 24x24 and one 24 or narrower stays as it is.
            cachedImage = CType(bitmaptemp.Clone, Bitmap)
            If cachedImage.Width > 24 Then
                cachedImage = Imagenes.AjustarTamaño(cachedImage, 24, 24)
            End If

            ' Keyed by Nombre so the list-view row added below can find its icon through the same
            ' name.
            ILMiniaturasSuperFormulas.Images.Add(MainFormInstance.SuperFormulas(i).Nombre, cachedImage)

            'Si la superformula es solida, añado su miniatura al listado de PNG de superformulas solidas
            If MainFormInstance.SuperFormulas(i).Parametros.Anular = 1 Then
                DLGSelector.ILMiniaturasSuperFormulasSolidas.Images.Add(MainFormInstance.SuperFormulas(i).Nombre, bitmaptemp)

            End If
            ' Nombre is passed as the item key, the visible text and the image key, linking the
            ' row to the icon added under that name.
            LVSuperFormulas.Items.Add(MainFormInstance.SuperFormulas(i).Nombre, MainFormInstance.SuperFormulas(i).Nombre, MainFormInstance.SuperFormulas(i).Nombre)
            ' The subitem order M1, M2, N1, N2, N3, Escala, Anular must match the list view's
            ' column order.
            LVSuperFormulas.Items(LVSuperFormulas.Items.Count - 1).SubItems.Add(MainFormInstance.SuperFormulas(i).Parametros.M1.ToString)
            LVSuperFormulas.Items(LVSuperFormulas.Items.Count - 1).SubItems.Add(MainFormInstance.SuperFormulas(i).Parametros.M2.ToString)
            LVSuperFormulas.Items(LVSuperFormulas.Items.Count - 1).SubItems.Add(MainFormInstance.SuperFormulas(i).Parametros.N1.ToString)
            LVSuperFormulas.Items(LVSuperFormulas.Items.Count - 1).SubItems.Add(MainFormInstance.SuperFormulas(i).Parametros.N2.ToString)
            LVSuperFormulas.Items(LVSuperFormulas.Items.Count - 1).SubItems.Add(MainFormInstance.SuperFormulas(i).Parametros.N3.ToString)
            LVSuperFormulas.Items(LVSuperFormulas.Items.Count - 1).SubItems.Add(MainFormInstance.SuperFormulas(i).Parametros.Escala.ToString)
            ' Anular is shown as the percentage left open: Anular = 1 gives 100 - 100 = 0 %, and
            ' Anular = 0.25 gives 100 - 25 = 75 %.
            LVSuperFormulas.Items(LVSuperFormulas.Items.Count - 1).SubItems.Add(((100 - MainFormInstance.SuperFormulas(i).Parametros.Anular * 100)).ToString & " %")

            ' Multi-line summary of every parameter, reused as ToolTipText on all three submenu
            ' items of this entry.
            Dim ToolTipSuperFormula As String = "A = " & MainFormInstance.SuperFormulas(i).Parametros.A & vbNewLine &
                                                    "B = " & MainFormInstance.SuperFormulas(i).Parametros.B & vbNewLine &
                                                    "M1 = " & MainFormInstance.SuperFormulas(i).Parametros.M1 & vbNewLine &
                                                    "M2 = " & MainFormInstance.SuperFormulas(i).Parametros.M2 & vbNewLine &
                                                    "N1 = " & MainFormInstance.SuperFormulas(i).Parametros.N1 & vbNewLine &
                                                    "N2 = " & MainFormInstance.SuperFormulas(i).Parametros.N2 & vbNewLine &
                                                    "N3 = " & MainFormInstance.SuperFormulas(i).Parametros.N3 & vbNewLine &
                                                    "Anular = " & (100 - MainFormInstance.SuperFormulas(i).Parametros.Anular * 100).ToString & " %" & vbNewLine &
                                                    "Escala = " & MainFormInstance.SuperFormulas(i).Parametros.Escala

            Dim NombreSuperFormula As String = MainFormInstance.SuperFormulas(i).Nombre
            ' The item's Name is the upper-cased Nombre, and the next lines look the item up by
            ' that key to set its tooltip, icon and hover handlers. The same cachedImage bitmap is
            ' shared by the three menus and the main image list.
            MainFormInstance.SubmenuBorrarSuperFormula.DropDown.Items.Add(New ToolStripMenuItem(NombreSuperFormula, Nothing, EventoBorrarSuperFormula, MainFormInstance.SuperFormulas(i).Nombre.ToUpper))
            MainFormInstance.SubmenuBorrarSuperFormula.DropDown.Items(MainFormInstance.SuperFormulas(i).Nombre.ToUpper).ToolTipText = ToolTipSuperFormula
            MainFormInstance.SubmenuBorrarSuperFormula.DropDown.Items(MainFormInstance.SuperFormulas(i).Nombre.ToUpper).Image = cachedImage
            AddHandler MainFormInstance.SubmenuBorrarSuperFormula.DropDown.Items(MainFormInstance.SuperFormulas(i).Nombre.ToUpper).MouseHover, MainFormInstance.ManejadorEventoToolStripMenuItem_Hover
            AddHandler MainFormInstance.SubmenuBorrarSuperFormula.DropDown.Items(MainFormInstance.SuperFormulas(i).Nombre.ToUpper).MouseLeave, MainFormInstance.ManejadorEventoToolStripMenuItem_Leave

            ' Same construction as the delete submenu, but clicks go to the orbital-trap handler.
            MainFormInstance.SubmenuAplicarTrampaOrbitalSuperForma.DropDown.Items.Add(New ToolStripMenuItem(NombreSuperFormula, Nothing, EventoAplicarTrampaOrbitalSuperFormula, MainFormInstance.SuperFormulas(i).Nombre.ToUpper))
            MainFormInstance.SubmenuAplicarTrampaOrbitalSuperForma.DropDown.Items(MainFormInstance.SuperFormulas(i).Nombre.ToUpper).ToolTipText = ToolTipSuperFormula
            MainFormInstance.SubmenuAplicarTrampaOrbitalSuperForma.DropDown.Items(MainFormInstance.SuperFormulas(i).Nombre.ToUpper).Image = cachedImage
            AddHandler MainFormInstance.SubmenuAplicarTrampaOrbitalSuperForma.DropDown.Items(NombreSuperFormula).MouseHover, MainFormInstance.ManejadorEventoToolStripMenuItem_Hover
            AddHandler MainFormInstance.SubmenuAplicarTrampaOrbitalSuperForma.DropDown.Items(NombreSuperFormula).MouseLeave, MainFormInstance.ManejadorEventoToolStripMenuItem_Leave

            ' Same construction again, with clicks routed to the distance handler.
            MainFormInstance.SubmenuAplicarDistanciaSuperFormas.DropDown.Items.Add(New ToolStripMenuItem(NombreSuperFormula, Nothing, EventoAplicarDistanciaSuperFormula, MainFormInstance.SuperFormulas(i).Nombre.ToUpper))
            MainFormInstance.SubmenuAplicarDistanciaSuperFormas.DropDown.Items(MainFormInstance.SuperFormulas(i).Nombre.ToUpper).ToolTipText = ToolTipSuperFormula
            MainFormInstance.SubmenuAplicarDistanciaSuperFormas.DropDown.Items(MainFormInstance.SuperFormulas(i).Nombre.ToUpper).Image = cachedImage
            AddHandler MainFormInstance.SubmenuAplicarDistanciaSuperFormas.DropDown.Items(NombreSuperFormula).MouseHover, MainFormInstance.ManejadorEventoToolStripMenuItem_Hover
            AddHandler MainFormInstance.SubmenuAplicarDistanciaSuperFormas.DropDown.Items(NombreSuperFormula).MouseLeave, MainFormInstance.ManejadorEventoToolStripMenuItem_Leave

            ' Both edit-window lists get every entry, in the same order as
            ' MainFormInstance.SuperFormulas.
            FRMEdicion.LBSuperFormulas.Items.Add(MainFormInstance.SuperFormulas(i).Nombre)
            FRMEdicion.LBFormulas.Items.Add(MainFormInstance.SuperFormulas(i).Nombre)
            'Anado la superformula al combo si puede ser una superforma de escape
            If MainFormInstance.SuperFormulas(i).Parametros.Anular = 1 Then
                FRMEdicion.CBSuperFormasEscape.Items.Add(MainFormInstance.SuperFormulas(i).Nombre)
            End If

        Next

        ' Each submenu gets a separator placed after the built-in entry and before any entries
        ' loaded from files.
        MainFormInstance.SubmenuBorrarSuperFormula.DropDown.Items.Add(New ToolStripSeparator)
        MainFormInstance.SubmenuAplicarTrampaOrbitalSuperForma.DropDown.Items.Add(New ToolStripSeparator)
        MainFormInstance.SubmenuAplicarDistanciaSuperFormas.DropDown.Items.Add(New ToolStripSeparator)
        'Search for 3rd Party SuperFormulas
        'Las superformulas 3rd Party van por separado
        Dim VDir As New IO.DirectoryInfo(Rutas.CarpetaSuperFormulasFF)
        Dim VSF3rdParty As SuperFormulaPortable

        If Not VDir.Exists Then
            VDir.Create()
        End If
        Dim VArchivos3rd As String() = Directory.GetFiles(Rutas.CarpetaSuperFormulasFF, "*.F2S")
        'Ordeno los nombres de archivos
        Array.Sort(VArchivos3rd)
        For Each File As String In VArchivos3rd
            ' A result of Nothing means the file could not be used; it is skipped without a row or
            ' menu item, but the DoEvents call below still runs.
            VSF3rdParty = ObtenerSuperFormula(File)
            If Not IsNothing(VSF3rdParty) Then
                ' The splash text is updated only while the splash is not closing, showing the
                ' name of the entry being loaded.
                If Not My.SplashScreenProperties.SplashClosing Then
                    SplashScreenInstance.Texto = Recursos.GetString("FRMArchivo_Estado11", CIRecursos) & ": " & VSF3rdParty.Nombre
                End If

                ' Grows the array by one while keeping existing entries. With only the default
                ' loaded, Length is 1, so ReDim (1) makes indices 0 to 1 and the file goes at
                ' index 1.
                ReDim Preserve MainFormInstance.SuperFormulas(MainFormInstance.SuperFormulas.Length)
                MainFormInstance.SuperFormulas(MainFormInstance.SuperFormulas.Length - 1) = VSF3rdParty

                'Hago una miniatura de la SuperFormula
                Dim VMiniatura As Bitmap
                Dim VMiniaturaReducidaEscala As Bitmap
                Dim minipic As Bitmap

                VMiniatura = Imagenes.DameImagenB64(VSF3rdParty.MiniaturaB64)

                ' Same 64x64 centring as for the default entry. Here VMiniatura is replaced by the
                ' padded copy only after the selector image has been added.
                If VMiniatura.Width = 64 Then
                    DLGSelector.ILMiniaturasSuperFormulas.Images.Add(VSF3rdParty.Nombre, VMiniatura)
                Else
                    minipic = New Bitmap(64, 64)
                    Using graph = Graphics.FromImage(minipic)
                        graph.DrawImage(VMiniatura, New PointF(CSng(minipic.Width / 2 - VMiniatura.Width / 2), CSng(minipic.Height / 2 - VMiniatura.Height / 2)))
                    End Using
                    DLGSelector.ILMiniaturasSuperFormulas.Images.Add(VSF3rdParty.Nombre, minipic)

                    VMiniatura = CType(minipic.Clone, Bitmap)
                End If

                ' Cloned before resizing so the 64x64 bitmap in the selector and solid lists is
                ' not shrunk.
                VMiniaturaReducidaEscala = CType(VMiniatura.Clone, Bitmap)
                If VMiniaturaReducidaEscala.Width > 24 Then
                    VMiniaturaReducidaEscala = Imagenes.AjustarTamaño(VMiniaturaReducidaEscala, 24, 24)
                End If

                ' Keyed by Nombre like the default entry. If a file repeats a name already loaded,
                ' the image lists and list view will hold two entries under that key.
                ILMiniaturasSuperFormulas.Images.Add(VSF3rdParty.Nombre, VMiniaturaReducidaEscala)

                'Si la superformula es solida, añado su miniatura al listado de PNG de superformulas solidas
                If VSF3rdParty.Parametros.Anular = 1 Then
                    DLGSelector.ILMiniaturasSuperFormulasSolidas.Images.Add(VSF3rdParty.Nombre, VMiniatura)
                End If

                'import SuperFormulas to ListView
                LVSuperFormulas.Items.Add(VSF3rdParty.Nombre, VSF3rdParty.Nombre, VSF3rdParty.Nombre)
                LVSuperFormulas.Items(LVSuperFormulas.Items.Count - 1).SubItems.Add(VSF3rdParty.Parametros.M1.ToString)
                LVSuperFormulas.Items(LVSuperFormulas.Items.Count - 1).SubItems.Add(VSF3rdParty.Parametros.M2.ToString)
                LVSuperFormulas.Items(LVSuperFormulas.Items.Count - 1).SubItems.Add(VSF3rdParty.Parametros.N1.ToString)
                LVSuperFormulas.Items(LVSuperFormulas.Items.Count - 1).SubItems.Add(VSF3rdParty.Parametros.N2.ToString)
                LVSuperFormulas.Items(LVSuperFormulas.Items.Count - 1).SubItems.Add(VSF3rdParty.Parametros.N3.ToString)
                LVSuperFormulas.Items(LVSuperFormulas.Items.Count - 1).SubItems.Add(VSF3rdParty.Parametros.Escala.ToString)
                LVSuperFormulas.Items(LVSuperFormulas.Items.Count - 1).SubItems.Add(((100 - VSF3rdParty.Parametros.Anular * 100)).ToString & " %")

                ' Same parameter summary as the default entry, except that Escala is listed before
                ' Anular here.
                Dim ToolTipSuperFormula As String = "A = " & VSF3rdParty.Parametros.A & vbNewLine &
                                                    "B = " & VSF3rdParty.Parametros.B & vbNewLine &
                                                    "M1 = " & VSF3rdParty.Parametros.M1 & vbNewLine &
                                                    "M2 = " & VSF3rdParty.Parametros.M2 & vbNewLine &
                                                    "N1 = " & VSF3rdParty.Parametros.N1 & vbNewLine &
                                                    "N2 = " & VSF3rdParty.Parametros.N2 & vbNewLine &
                                                    "N3 = " & VSF3rdParty.Parametros.N3 & vbNewLine &
                                                    "Escala = " & VSF3rdParty.Parametros.Escala & vbNewLine &
                                                    "Anular = " & (100 - VSF3rdParty.Parametros.Anular * 100).ToString & " %"

                Dim NombreSuperFormula As String = VSF3rdParty.Nombre

                ' Uses the same key scheme as the default entry, Name = upper-cased Nombre, for
                ' the lookups that follow.
                MainFormInstance.SubmenuBorrarSuperFormula.DropDown.Items.Add(New ToolStripMenuItem(NombreSuperFormula, Nothing, EventoBorrarSuperFormula, VSF3rdParty.Nombre.ToUpper))
                MainFormInstance.SubmenuBorrarSuperFormula.DropDown.Items(VSF3rdParty.Nombre.ToUpper).ToolTipText = ToolTipSuperFormula
                MainFormInstance.SubmenuBorrarSuperFormula.DropDown.Items(VSF3rdParty.Nombre.ToUpper).Image = VMiniaturaReducidaEscala
                AddHandler MainFormInstance.SubmenuBorrarSuperFormula.DropDown.Items(NombreSuperFormula).MouseHover, MainFormInstance.ManejadorEventoToolStripMenuItem_Hover
                AddHandler MainFormInstance.SubmenuBorrarSuperFormula.DropDown.Items(NombreSuperFormula).MouseLeave, MainFormInstance.ManejadorEventoToolStripMenuItem_Leave

                MainFormInstance.SubmenuAplicarTrampaOrbitalSuperForma.DropDown.Items.Add(New ToolStripMenuItem(NombreSuperFormula, Nothing, EventoAplicarTrampaOrbitalSuperFormula, VSF3rdParty.Nombre.ToUpper))
                MainFormInstance.SubmenuAplicarTrampaOrbitalSuperForma.DropDown.Items(VSF3rdParty.Nombre.ToUpper).ToolTipText = ToolTipSuperFormula
                MainFormInstance.SubmenuAplicarTrampaOrbitalSuperForma.DropDown.Items(VSF3rdParty.Nombre.ToUpper).Image = VMiniaturaReducidaEscala
                AddHandler MainFormInstance.SubmenuAplicarTrampaOrbitalSuperForma.DropDown.Items(NombreSuperFormula).MouseHover, MainFormInstance.ManejadorEventoToolStripMenuItem_Hover
                AddHandler MainFormInstance.SubmenuAplicarTrampaOrbitalSuperForma.DropDown.Items(NombreSuperFormula).MouseLeave, MainFormInstance.ManejadorEventoToolStripMenuItem_Leave

                MainFormInstance.SubmenuAplicarDistanciaSuperFormas.DropDown.Items.Add(New ToolStripMenuItem(NombreSuperFormula, Nothing, EventoAplicarDistanciaSuperFormula, VSF3rdParty.Nombre.ToUpper))
                MainFormInstance.SubmenuAplicarDistanciaSuperFormas.DropDown.Items(VSF3rdParty.Nombre.ToUpper).ToolTipText = ToolTipSuperFormula
                MainFormInstance.SubmenuAplicarDistanciaSuperFormas.DropDown.Items(VSF3rdParty.Nombre.ToUpper).Image = VMiniaturaReducidaEscala
                AddHandler MainFormInstance.SubmenuAplicarDistanciaSuperFormas.DropDown.Items(NombreSuperFormula).MouseHover, MainFormInstance.ManejadorEventoToolStripMenuItem_Hover
                AddHandler MainFormInstance.SubmenuAplicarDistanciaSuperFormas.DropDown.Items(NombreSuperFormula).MouseLeave, MainFormInstance.ManejadorEventoToolStripMenuItem_Leave

                ' Added at the end of the edit lists, after the built-in entry, following the
                ' sorted file order.
                FRMEdicion.LBSuperFormulas.Items.Add(VSF3rdParty.Nombre)
                FRMEdicion.LBFormulas.Items.Add(VSF3rdParty.Nombre)
                'Anado la superformula al combo si puede ser una superforma de escape
                If VSF3rdParty.Parametros.Anular = 1 Then
                    FRMEdicion.CBSuperFormasEscape.Items.Add(VSF3rdParty.Nombre)
                End If

            End If
            ' Runs once per file, readable or not, so the splash and window keep repainting during
            ' long loads. This is why every touched control was disabled at the start.
            Application.DoEvents()
        Next

        ' Selections are restored by text while updates are still suspended, so each list repaints
        ' once with the selection already in place.
        FRMEdicion.LBSuperFormulas.SelectedItem = VFormulaEditada
        FRMEdicion.LBSuperFormulas.EndUpdate()
        FRMEdicion.LBFormulas.SelectedItem = VFormulaEditadaFormulas
        FRMEdicion.LBFormulas.EndUpdate()
        FRMEdicion.CBSuperFormasEscape.SelectedItem = VSuperFormaEscapeEditada
        FRMEdicion.CBSuperFormasEscape.EndUpdate()

        ' Closes the batches opened before the loops; LVElementos is ended here although nothing
        ' in this method adds to it.
        LVSuperFormulas.EndUpdate()
        DLGSelector.LVElementos.EndUpdate()
        ' Resumes the layout suspended on the three dropdowns, now holding every entry and its
        ' separator.
        MainFormInstance.SubmenuBorrarSuperFormula.DropDown.ResumeLayout()
        MainFormInstance.SubmenuAplicarTrampaOrbitalSuperForma.DropDown.ResumeLayout()
        MainFormInstance.SubmenuAplicarDistanciaSuperFormas.DropDown.ResumeLayout()


        'Habilito la opcion del menu de importar superformulas
        MainFormInstance.SubmenuImportarSuperFormulas.Enabled = True

        'Habilito la opcion del menu de borrar superformulas
        MainFormInstance.SubmenuBorrarSuperFormula.Enabled = True
        'Habilito la opcion del menu de aplicar trampa orbital superformula
        MainFormInstance.SubmenuAplicarTrampaOrbitalSuperForma.Enabled = True
        'Habilitamos aplicar distancia superformas
        MainFormInstance.SubmenuAplicarDistanciaSuperFormas.Enabled = True

        'Habilito el Listado de SuperFormulas en la ventana de edicion
        FRMEdicion.LBSuperFormulas.Enabled = True
        'Habilito el Listado de Formulas en la ventana de edicion
        FRMEdicion.LBFormulas.Enabled = True
        'Habilito el Combo de Superformas desde/hacia las que escapar en la ventana de edicion
        FRMEdicion.CBSuperFormasEscape.Enabled = VSuperFormasEscape

        'Habilito el Listado de SuperFormulas de la ventana principal
        LVSuperFormulas.Enabled = True

        'La casilla de seleccionar todas solo se habilita si hay Superformulas
        CHKSeleccionarTodasLasSuperFormulas.Enabled = LVSuperFormulas.Items.Count > 0

        'Mostrar boton de importacion de archivo F2S
        BTNImportarSuperFormulas.Enabled = True

        ' The select-all box is cleared because the list now holds freshly created rows that are
        ' not selected.
        CHKSeleccionarTodasLasSuperFormulas.Checked = False
    End Sub

End Class
