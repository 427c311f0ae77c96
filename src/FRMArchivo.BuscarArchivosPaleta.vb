' Rebuilds every palette listing in the program from three sources: twelve integrated palettes
' named from localized resources, the .F2C files and the .F2CC files in the palette folder. Each
' group goes into the main form's apply, line-colouring and automaton-trail submenus (files also
' get a delete submenu), into a large-image list in DLGSelector and a small-image list here, and
' into the palette lists of this form, FRMEdicion, FRMAgregado, FRMRuido and FRMDiagrama. A list
' gets a group only when its type selector is at 0, 1 or 2 respectively. Selections are saved
' before the clearing and restored after the rebuild, and the names of loaded files are kept in
' the main form's PaletasExternas and PaletasPersonalizadas arrays.
Imports System.IO

Partial Friend Class FRMArchivo
    Inherits Form

    ''' <summary>
    ''' Every list and submenu is emptied and filled again, so it can be called again after palette
    ''' files change. Each group is filled in the same pattern: begin batch updates, add one entry
    ''' per palette, end updates.
    ''' </summary>
    Friend Sub BuscarArchivosPaleta()
        ' Index 0 selects the integrated group, 1 the external .F2C files and 2 the custom .F2CC
        ' files, as the three loops below test. A selector left at -1 would match none of them, so
        ' its list would stay empty after the rebuild.
        If CBTipoPaleta.SelectedIndex = -1 Then CBTipoPaleta.SelectedIndex = 0
        If FRMEdicion.CBTipoPaletaPrincipal.SelectedIndex = -1 Then
            ' The shared flag is raised only for this assignment and then set back to its previous
            ' value, not to False, so a caller that had already raised it keeps it raised.
            ' Handlers that read Comun.TraspasandoEstado see it set while this index changes.
            Dim Estado As Boolean = Comun.TraspasandoEstado
            Comun.TraspasandoEstado = True
            FRMEdicion.CBTipoPaletaPrincipal.SelectedIndex = 0
            Comun.TraspasandoEstado = Estado
        End If
        ' The trap selector is defaulted only in simple mode. Otherwise it may stay at -1, and
        ' then none of the three loops adds anything to FRMEdicion.CBPaletas.
        If FRMEdicion.RBSimple.Checked Then
            If FRMEdicion.CBTipoPaletaTrampa.SelectedIndex = -1 Then FRMEdicion.CBTipoPaletaTrampa.SelectedIndex = 0
        End If
        If FRMAgregado.CBTipoPaleta.SelectedIndex = -1 Then FRMAgregado.CBTipoPaleta.SelectedIndex = 0
        If FRMRuido.CBTipoPaleta.SelectedIndex = -1 Then FRMRuido.CBTipoPaleta.SelectedIndex = 0
        If FRMDiagrama.CBTipoPaleta.SelectedIndex = -1 Then FRMDiagrama.CBTipoPaleta.SelectedIndex = 0

        ' Called with True before anything is cleared, and with False at the very end after all
        ' three groups are rebuilt. The selections are captured while the old entries still exist.
        GuardaRestauraPaletasSeleccionadas(True)

        ' Every palette submenu is emptied before the loops add to it, so entries from an earlier
        ' call are not duplicated. Integrated palettes have no delete submenu; only the external
        ' and custom groups do.
        Comun.MainFormInstance.SubmenuLinealesColorearLineaDePaletaIntegrada.DropDown.Items.Clear()
        Comun.MainFormInstance.SubmenuLinealesColorearLineaDePaletaExterna.DropDown.Items.Clear()
        Comun.MainFormInstance.SubmenuLinealesColorearLineaDePaletaPersonalizada.DropDown.Items.Clear()

        Comun.MainFormInstance.SubmenuAutomatasColorearEstelaDePaletaIntegrada.DropDown.Items.Clear()
        Comun.MainFormInstance.SubmenuAutomatasColorearEstelaDePaletaExterna.DropDown.Items.Clear()
        Comun.MainFormInstance.SubmenuAutomatasColorearEstelaDePaletaPersonalizada.DropDown.Items.Clear()

        Comun.MainFormInstance.SubmenuAplicarPaletaIntegrada.DropDown.Items.Clear()
        Comun.MainFormInstance.SubmenuAplicarPaletaExterna.DropDown.Items.Clear()
        Comun.MainFormInstance.SubmenuAplicarPaletaPersonalizada.DropDown.Items.Clear()

        Comun.MainFormInstance.SubmenuBorrarPaletaExterna.DropDown.Items.Clear()
        Comun.MainFormInstance.SubmenuBorrarPaletaPersonalizada.DropDown.Items.Clear()

        ' LVPaletas holds only the group chosen in this form's CBTipoPaleta. Its icons come from
        ' the image lists cleared just below, by key.
        LVPaletas.Items.Clear()

        'Evitamos que se carguen las imagenes en los listview
        DLGSelector.ILMiniaturasPaletasIntegradas.Images.Clear()
        DLGSelector.ILMiniaturasPaletasExternas.Images.Clear()
        DLGSelector.ILMiniaturasPaletasPersonalizadas.Images.Clear()

        ILMiniaturasPaletasIntegradas.Images.Clear()
        ILMiniaturasPaletasExternas.Images.Clear()
        ILMiniaturasPaletasPersonalizadas.Images.Clear()

        'Reseteamos la lista de paletas en presentación
        FRMEdicion.LBPaletas.Items.Clear()

        ' FRMPaletas.CBPaletas is cleared here too, but only the custom-palette loop refills it.
        FRMEdicion.CBPaletas.Items.Clear()
        FRMAgregado.CBPaletas.Items.Clear()
        FRMRuido.CBPaletas.Items.Clear()
        FRMDiagrama.CBPaletas.Items.Clear()
        FRMPaletas.CBPaletas.Items.Clear()

        ' The colour count is reset to "0" and its label is right-aligned to the preview box. For
        ' example, a box at Left 10 with Width 200 and a label 15 wide puts the label at Left 195.
        FRMEdicion.LBLValorNumeroDeColores.Text = "0"
        FRMEdicion.LBLValorNumeroDeColores.Left = FRMEdicion.PBVistaPreviaPaleta.Left + FRMEdicion.PBVistaPreviaPaleta.Width - FRMEdicion.LBLValorNumeroDeColores.Width

        'CARGAMOS LOS MANEJADORES DE EVENTO PARA LOS MENÚS DE PALETAS
        Dim ManejadorEventoAplicaPaletaIntegrada As New EventHandler(AddressOf Comun.MainFormInstance.EjecutaEventoAplicaPaletaIntegrada)
        ' Each delegate is built once and shared by every menu item of its kind in all three
        ' groups. An item's own Name and Tag tell the shared handler which palette and group was
        ' clicked.
        Dim ManejadorEventoAplicaPaleta As New EventHandler(AddressOf Comun.MainFormInstance.EjecutaEventoAplicaPaleta)
        Dim ManejadorEventoBorrarPaleta As New EventHandler(AddressOf Comun.MainFormInstance.EjecutaEventoBorrarPaleta)
        Dim ManejadorEventoAplicaPaletaALineal As New EventHandler(AddressOf Comun.MainFormInstance.EjecutaEventoAplicaPaletaALineal)
        Dim ManejadorEventoAplicaPaletaAAutomata As New EventHandler(AddressOf Comun.MainFormInstance.EjecutaEventoAplicaPaletaAautomata)

        ' The order of this array is the order of the integrated entries in every menu and list.
        ' Each Case below must match one of these resource strings for its images and colour count
        ' to be set.
        Comun.MainFormInstance.PaletasIntegradas = {Comun.Recursos.GetString("General_PaletaAleatoriaBYN", Comun.CIRecursos),
                                     Comun.Recursos.GetString("General_PaletaAleatoriaRGB", Comun.CIRecursos),
                                     Comun.Recursos.GetString("General_PaletaAleatoriaR", Comun.CIRecursos),
                                     Comun.Recursos.GetString("General_PaletaAleatoriaG", Comun.CIRecursos),
                                     Comun.Recursos.GetString("General_PaletaAleatoriaB", Comun.CIRecursos),
                                     Comun.Recursos.GetString("General_PaletaArcoiris", Comun.CIRecursos),
                                     Comun.Recursos.GetString("General_PaletaBandeadaV0", Comun.CIRecursos),
                                     Comun.Recursos.GetString("General_PaletaContinuaV0", Comun.CIRecursos),
                                     Comun.Recursos.GetString("General_PaletaBandeada", Comun.CIRecursos),
                                     Comun.Recursos.GetString("General_PaletaContinua", Comun.CIRecursos),
                                     Comun.Recursos.GetString("General_PaletaEditor", Comun.CIRecursos),
                                     Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIRecursos)}

        ' Batch updates keep the controls from redrawing on every Add. Each BeginUpdate is paired
        ' with an EndUpdate after this loop, and the pattern is repeated for the two file groups.
        LVPaletas.BeginUpdate()
        DLGSelector.LVElementos.BeginUpdate()
        FRMEdicion.LBPaletas.BeginUpdate()
        FRMEdicion.CBPaletas.BeginUpdate()
        FRMAgregado.CBPaletas.BeginUpdate()
        FRMRuido.CBPaletas.BeginUpdate()
        FRMDiagrama.CBPaletas.BeginUpdate()

        ' Only the three integrated submenus take part here. The external and custom submenus are
        ' suspended and resumed around their own loops further down.
        Comun.MainFormInstance.SubmenuAplicarPaletaIntegrada.DropDown.SuspendLayout()
        Comun.MainFormInstance.SubmenuLinealesColorearLineaDePaletaIntegrada.DropDown.SuspendLayout()
        Comun.MainFormInstance.SubmenuAutomatasColorearEstelaDePaletaIntegrada.DropDown.SuspendLayout()

        ' Native tooltips are switched off for these dropdowns, yet each item still gets
        ' ToolTipText and the main form's hover and leave handlers below.
        Comun.MainFormInstance.SubmenuAplicarPaletaIntegrada.DropDown.ShowItemToolTips = False
        Comun.MainFormInstance.SubmenuLinealesColorearLineaDePaletaIntegrada.DropDown.ShowItemToolTips = False
        Comun.MainFormInstance.SubmenuAutomatasColorearEstelaDePaletaIntegrada.DropDown.ShowItemToolTips = False

        ' Runs once per integrated name, twelve times.
        For j = 0 To Comun.MainFormInstance.PaletasIntegradas.Length - 1
            Dim PaletaActual As String = Comun.MainFormInstance.PaletasIntegradas(j)
            Dim ImagenGrande As Bitmap = Nothing
            Dim ImagenPequeña As Bitmap = Nothing
            ' Holds the colour-count text shown in the tooltip and in the LVPaletas column. It is
            ' a literal per palette, or "*" for the editor and default entries.
            Dim Internet As String = Nothing

            ' The cases compare against the same localized strings used to build the array, so the
            ' match holds in any UI language. If two keys ever resolved to the same text, the
            ' first matching Case would decide both entries.
            Select Case PaletaActual
                Case Comun.Recursos.GetString("General_PaletaAleatoriaRGB", Comun.CIRecursos)
                    ImagenGrande = My.Resources.PaletaAleatoria_64
                    ImagenPequeña = My.Resources.PaletaAleatoria
                    Internet = "256"
                Case Comun.Recursos.GetString("General_PaletaAleatoriaBYN", Comun.CIRecursos)
                    ImagenGrande = My.Resources.PaletaAleatoriaBYN_64
                    ImagenPequeña = My.Resources.PaletaAleatoriaBYN
                    Internet = "256"
                Case Comun.Recursos.GetString("General_PaletaAleatoriaR", Comun.CIRecursos)
                    ImagenGrande = My.Resources.PaletaAleatoriaR_64
                    ImagenPequeña = My.Resources.PaletaAleatoriaR
                    Internet = "256"
                Case Comun.Recursos.GetString("General_PaletaAleatoriaG", Comun.CIRecursos)
                    ImagenGrande = My.Resources.PaletaAleatoriaG_64
                    ImagenPequeña = My.Resources.PaletaAleatoriaG
                    Internet = "256"
                Case Comun.Recursos.GetString("General_PaletaAleatoriaB", Comun.CIRecursos)
                    ImagenGrande = My.Resources.PaletaAleatoriaB_64
                    ImagenPequeña = My.Resources.PaletaAleatoriaB
                    Internet = "256"
                Case Comun.Recursos.GetString("General_PaletaArcoiris", Comun.CIRecursos)
                    ImagenGrande = My.Resources.PaletaArcoiris_64
                    ImagenPequeña = My.Resources.PaletaArcoiris
                    Internet = "360"
                Case Comun.Recursos.GetString("General_PaletaBandeadaV0", Comun.CIRecursos)
                    ImagenGrande = My.Resources.PaletaBandeadaV0_64
                    ImagenPequeña = My.Resources.PaletaBandeadaV0
                    Internet = "18"
                Case Comun.Recursos.GetString("General_PaletaContinuaV0", Comun.CIRecursos)
                    ImagenGrande = My.Resources.PaletaContinuaV0_64
                    ImagenPequeña = My.Resources.PaletaContinuaV0
                    Internet = "256"
                Case Comun.Recursos.GetString("General_PaletaBandeada", Comun.CIRecursos)
                    ImagenGrande = My.Resources.PaletaBandeada_64
                    ImagenPequeña = My.Resources.PaletaBandeada
                    Internet = "16"
                Case Comun.Recursos.GetString("General_PaletaContinua", Comun.CIRecursos)
                    ImagenGrande = My.Resources.PaletaContinua_64
                    ImagenPequeña = My.Resources.PaletaContinua
                    Internet = "256"
                Case Comun.Recursos.GetString("General_PaletaEditor", Comun.CIRecursos)
                    ImagenGrande = My.Resources.PaletaPorDefecto_64
                    ImagenPequeña = My.Resources.PaletaPorDefecto
                    Internet = "*"
                Case Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIRecursos)
                    ImagenGrande = My.Resources.PaletaPorDefecto_64
                    ImagenPequeña = My.Resources.PaletaPorDefecto
                    Internet = "*"
            End Select

            ' The fourth constructor argument becomes the item's Name. Items.Item(PaletaActual) on
            ' the following lines finds the item by that Name to set its tooltip, tag and hover
            ' handlers.
            Comun.MainFormInstance.SubmenuAplicarPaletaIntegrada.DropDown.Items.Add(New ToolStripMenuItem(PaletaActual, ImagenPequeña, ManejadorEventoAplicaPaletaIntegrada, PaletaActual))
            Comun.MainFormInstance.SubmenuAplicarPaletaIntegrada.DropDown.Items.Item(PaletaActual).ToolTipText = Internet & " " & Comun.Recursos.GetString("FRMArchivo_Colores", Comun.CIRecursos)
            ' The Tag carries the group to the shared click and hover handlers. Integrated items
            ' use INTEGRADA, file items EXTERNA or PERSONALIZADA.
            Comun.MainFormInstance.SubmenuAplicarPaletaIntegrada.DropDown.Items.Item(PaletaActual).Tag = Enumeraciones.TipoPaleta.INTEGRADA
            AddHandler Comun.MainFormInstance.SubmenuAplicarPaletaIntegrada.DropDown.Items.Item(PaletaActual).MouseHover, Comun.MainFormInstance.ManejadorEventoToolStripMenuItem_Hover
            AddHandler Comun.MainFormInstance.SubmenuAplicarPaletaIntegrada.DropDown.Items.Item(PaletaActual).MouseLeave, Comun.MainFormInstance.ManejadorEventoToolStripMenuItem_Leave

            Comun.MainFormInstance.SubmenuLinealesColorearLineaDePaletaIntegrada.DropDown.Items.Add(New ToolStripMenuItem(PaletaActual, ImagenPequeña, ManejadorEventoAplicaPaletaALineal, PaletaActual))
            Comun.MainFormInstance.SubmenuLinealesColorearLineaDePaletaIntegrada.DropDown.Items.Item(PaletaActual).ToolTipText = Internet & " " & Comun.Recursos.GetString("FRMArchivo_Colores", Comun.CIRecursos)
            Comun.MainFormInstance.SubmenuLinealesColorearLineaDePaletaIntegrada.DropDown.Items.Item(PaletaActual).Tag = Enumeraciones.TipoPaleta.INTEGRADA
            AddHandler Comun.MainFormInstance.SubmenuLinealesColorearLineaDePaletaIntegrada.DropDown.Items.Item(PaletaActual).MouseHover, Comun.MainFormInstance.ManejadorEventoToolStripMenuItem_Hover
            AddHandler Comun.MainFormInstance.SubmenuLinealesColorearLineaDePaletaIntegrada.DropDown.Items.Item(PaletaActual).MouseLeave, Comun.MainFormInstance.ManejadorEventoToolStripMenuItem_Leave

            Comun.MainFormInstance.SubmenuAutomatasColorearEstelaDePaletaIntegrada.DropDown.Items.Add(New ToolStripMenuItem(PaletaActual, ImagenPequeña, ManejadorEventoAplicaPaletaAAutomata, PaletaActual))
            Comun.MainFormInstance.SubmenuAutomatasColorearEstelaDePaletaIntegrada.DropDown.Items.Item(PaletaActual).ToolTipText = Internet & " " & Comun.Recursos.GetString("FRMArchivo_Colores", Comun.CIRecursos)
            Comun.MainFormInstance.SubmenuAutomatasColorearEstelaDePaletaIntegrada.DropDown.Items.Item(PaletaActual).Tag = Enumeraciones.TipoPaleta.INTEGRADA
            AddHandler Comun.MainFormInstance.SubmenuAutomatasColorearEstelaDePaletaIntegrada.DropDown.Items.Item(PaletaActual).MouseHover, Comun.MainFormInstance.ManejadorEventoToolStripMenuItem_Hover
            AddHandler Comun.MainFormInstance.SubmenuAutomatasColorearEstelaDePaletaIntegrada.DropDown.Items.Item(PaletaActual).MouseLeave, Comun.MainFormInstance.ManejadorEventoToolStripMenuItem_Leave

            ' The same key goes into both image lists: the large image for DLGSelector's
            ' thumbnails and the small one for this form's LVPaletas, whose items name their image
            ' by that key.
            DLGSelector.ILMiniaturasPaletasIntegradas.Images.Add(PaletaActual, ImagenGrande)
            ILMiniaturasPaletasIntegradas.Images.Add(PaletaActual, ImagenPequeña)

            ' The arguments are key, text and image key, all the palette name. The SubItem shows
            ' the colour-count text, for example "256".
            If CBTipoPaleta.SelectedIndex = 0 Then
                LVPaletas.Items.Add(PaletaActual, PaletaActual, PaletaActual)
                LVPaletas.Items.Item(PaletaActual).SubItems.Add(Internet)
            End If

            If FRMEdicion.CBTipoPaletaPrincipal.SelectedIndex = 0 Then
                FRMEdicion.LBPaletas.Items.Add(PaletaActual)
            End If

            ' When the trap selector is still -1 (simple mode off and never set), this test fails
            ' and FRMEdicion.CBPaletas gets no integrated entries.
            If FRMEdicion.CBTipoPaletaTrampa.SelectedIndex = 0 Then
                FRMEdicion.CBPaletas.Items.Add(PaletaActual)
            End If

            If FRMAgregado.CBTipoPaleta.SelectedIndex = 0 Then
                FRMAgregado.CBPaletas.Items.Add(PaletaActual)
            End If

            If FRMRuido.CBTipoPaleta.SelectedIndex = 0 Then
                FRMRuido.CBPaletas.Items.Add(PaletaActual)
            End If

            If FRMDiagrama.CBTipoPaleta.SelectedIndex = 0 Then
                FRMDiagrama.CBPaletas.Items.Add(PaletaActual)
            End If
        Next j

        ' Closes the batch opened before the integrated loop, so the integrated entries are
        ' painted before any files are read.
        LVPaletas.EndUpdate()
        DLGSelector.LVElementos.EndUpdate()
        FRMEdicion.LBPaletas.EndUpdate()
        FRMEdicion.CBPaletas.EndUpdate()
        FRMAgregado.CBPaletas.EndUpdate()
        FRMRuido.CBPaletas.EndUpdate()
        FRMDiagrama.CBPaletas.EndUpdate()

        Comun.MainFormInstance.SubmenuAplicarPaletaIntegrada.DropDown.ResumeLayout()
        Comun.MainFormInstance.SubmenuLinealesColorearLineaDePaletaIntegrada.DropDown.ResumeLayout()
        Comun.MainFormInstance.SubmenuAutomatasColorearEstelaDePaletaIntegrada.DropDown.ResumeLayout()

        ' The folder is created when missing so that Directory.GetFiles below finds an empty
        ' folder instead of throwing.
        Dim DI As DirectoryInfo = New DirectoryInfo(Rutas.CarpetaPaletasFF)

        If Not (DI.Exists) Then
            DI.Create()
        End If

        'Cargamos todas las paletas .F2C de la carpeta de paletas
        Dim Archivos() As String = Directory.GetFiles(Rutas.CarpetaPaletasFF, "*.F2C")

        'Descartamos los archivos que no terminan en .F2C
        Dim posicionPrimerArchivo As Integer = Archivos.Length
        ' posicionPrimerArchivo starts at Archivos.Length, which is the value kept when every
        ' entry is discarded. A three-character extension pattern such as "*.F2C" also matches
        ' longer extensions like .F2CC, so the loop below blanks those entries out, for example
        ' {"b.F2C","a.F2CC","c.F2C"} becomes {"b.F2C",Nothing,"c.F2C"}.
        If Archivos.Length > 0 Then
            For a = 0 To Archivos.Length - 1
                If (Not (Archivos(a).ToUpper.EndsWith(".F2C"))) Then
                    Archivos(a) = Nothing
                End If
            Next

            ' Sorting places the Nothing entries first, since a null string compares below any
            ' string: {Nothing,"b.F2C","c.F2C"}.
            Array.Sort(Archivos)

            ' Finds the first kept entry. In the example it is at index 1.
            For a = 0 To Archivos.Length - 1
                If (Not (Archivos(a) = Nothing)) Then
                    posicionPrimerArchivo = a
                    Exit For
                End If
            Next
            ' Shifts the kept entries to the start of the same array: {"b.F2C","c.F2C","c.F2C"}.
            ' When every entry was discarded, the start equals the length and nothing is copied.
            Array.Copy(Archivos, posicionPrimerArchivo, Archivos, 0, Archivos.Length - posicionPrimerArchivo)
            ' The array is shortened to the kept count: 3 - 1 - 1 gives upper bound 1, leaving
            ' {"b.F2C","c.F2C"}. With all entries discarded the upper bound is -1, an empty array.
            ' With none discarded the start is 0 and the array is left as it is.
            If posicionPrimerArchivo > 0 Then
                ReDim Preserve Archivos(Archivos.Length - 1 - posicionPrimerArchivo)
            End If
        End If

        ' The filtered file count is the splash denominator. When it is 0 the loop below never
        ' runs, so the division never happens.
        Dim NumeroArchivos As Integer = Archivos.Length
        Array.Sort(Archivos)
        ' Reset to empty, then grown by one slot for each file that yields colours. It ends
        ' holding only the names of palettes that actually loaded, in sorted order.
        Comun.MainFormInstance.PaletasExternas = New String() {}

        LVPaletas.BeginUpdate()
        DLGSelector.LVElementos.BeginUpdate()
        FRMEdicion.LBPaletas.BeginUpdate()
        FRMEdicion.CBPaletas.BeginUpdate()
        FRMAgregado.CBPaletas.BeginUpdate()
        FRMRuido.CBPaletas.BeginUpdate()
        FRMDiagrama.CBPaletas.BeginUpdate()

        ' The external submenus are batched and lose native tooltips in the same way as the
        ' integrated ones above.
        Comun.MainFormInstance.SubmenuBorrarPaletaExterna.DropDown.SuspendLayout()
        Comun.MainFormInstance.SubmenuBorrarPaletaExterna.DropDown.ShowItemToolTips = False

        Comun.MainFormInstance.SubmenuAplicarPaletaExterna.DropDown.SuspendLayout()
        Comun.MainFormInstance.SubmenuAplicarPaletaExterna.DropDown.ShowItemToolTips = False

        Comun.MainFormInstance.SubmenuLinealesColorearLineaDePaletaExterna.DropDown.SuspendLayout()
        Comun.MainFormInstance.SubmenuLinealesColorearLineaDePaletaExterna.DropDown.ShowItemToolTips = False

        Comun.MainFormInstance.SubmenuAutomatasColorearEstelaDePaletaExterna.DropDown.SuspendLayout()
        Comun.MainFormInstance.SubmenuAutomatasColorearEstelaDePaletaExterna.DropDown.ShowItemToolTips = False

        ' RECORREMOS LOS ARCHIVOS...
        For Each Archivo As String In Archivos
            ' Lets the message loop run between files so the splash text and percentage can
            ' repaint during a long folder scan.
            Application.DoEvents()

            ' Takes the file name without ".F2C", so "C:\Paletas\Fuego.F2C" becomes "Fuego": in the
            ' file's own case, so that the name finds the file again. It is the key of every menu
            ' item, list entry and image added for the file.
            Dim NombreArchivo As String = Path.GetFileNameWithoutExtension(Archivo)
            ' A file whose read gives Nothing or no colours fails the test below. It then appears
            ' in no menu, list or image list and is not counted in PaletasExternas.
            Dim Paleta As Color() = DameColoresDeArchivo_F2C_F2CC(Archivo)

            ' AÑADIMOS LA PALETA ANALIZADA A LA LISTA
            If (Not (IsNothing(Paleta))) AndAlso Paleta.Length > 0 Then
                ' ReDim Preserve with the current length as the new upper bound adds exactly one
                ' slot, which the next line fills.
                ReDim Preserve Comun.MainFormInstance.PaletasExternas(Comun.MainFormInstance.PaletasExternas.Length)
                Comun.MainFormInstance.PaletasExternas(Comun.MainFormInstance.PaletasExternas.Length - 1) = NombreArchivo

                ' The 64-pixel icon drawn from the colour sequence serves as DLGSelector's
                ' thumbnail, and its 24x24 copy is used for the menus and this form's image list.
                Dim OBJIMGG As Bitmap = PaletaColor.DameIconoSecuenciaColor(Paleta, 64)
                Dim OBJIMGP As Bitmap = Imagenes.AjustarTamaño(OBJIMGG, 24, 24)
                ' Only the visible text is escaped. For "Rojo&Azul" the menu text is "Rojo&&Azul",
                ' shown with one ampersand, while the Name stays "Rojo&Azul", the key that
                ' Items.Item(NombreArchivo) uses on the lines below.
                Dim Nombre As String = Replace(NombreArchivo, "&", "&&") ' EVITAMOS EL SUBRAYADO DE LAS PALETAS

                Comun.MainFormInstance.SubmenuBorrarPaletaExterna.DropDown.Items.Add(New ToolStripMenuItem(Nombre, OBJIMGP, ManejadorEventoBorrarPaleta, NombreArchivo))
                ' The tooltip carries the real colour count, for example 32 colours gives "32 "
                ' followed by the localized word.
                Comun.MainFormInstance.SubmenuBorrarPaletaExterna.DropDown.Items.Item(NombreArchivo).ToolTipText = Paleta.Length & " " & Comun.Recursos.GetString("FRMArchivo_Colores", Comun.CIRecursos)
                Comun.MainFormInstance.SubmenuBorrarPaletaExterna.DropDown.Items.Item(NombreArchivo).Tag = Enumeraciones.TipoPaleta.EXTERNA
                AddHandler Comun.MainFormInstance.SubmenuBorrarPaletaExterna.DropDown.Items.Item(NombreArchivo).MouseHover, Comun.MainFormInstance.ManejadorEventoToolStripMenuItem_Hover
                AddHandler Comun.MainFormInstance.SubmenuBorrarPaletaExterna.DropDown.Items.Item(NombreArchivo).MouseLeave, Comun.MainFormInstance.ManejadorEventoToolStripMenuItem_Leave

                Comun.MainFormInstance.SubmenuAplicarPaletaExterna.DropDown.Items.Add(New ToolStripMenuItem(Nombre, OBJIMGP, ManejadorEventoAplicaPaleta, NombreArchivo))
                Comun.MainFormInstance.SubmenuAplicarPaletaExterna.DropDown.Items.Item(NombreArchivo).ToolTipText = Paleta.Length & " " & Comun.Recursos.GetString("FRMArchivo_Colores", Comun.CIRecursos)
                Comun.MainFormInstance.SubmenuAplicarPaletaExterna.DropDown.Items.Item(NombreArchivo).Tag = Enumeraciones.TipoPaleta.EXTERNA
                AddHandler Comun.MainFormInstance.SubmenuAplicarPaletaExterna.DropDown.Items.Item(NombreArchivo).MouseHover, Comun.MainFormInstance.ManejadorEventoToolStripMenuItem_Hover
                AddHandler Comun.MainFormInstance.SubmenuAplicarPaletaExterna.DropDown.Items.Item(NombreArchivo).MouseLeave, Comun.MainFormInstance.ManejadorEventoToolStripMenuItem_Leave

                Comun.MainFormInstance.SubmenuLinealesColorearLineaDePaletaExterna.DropDown.Items.Add(New ToolStripMenuItem(Nombre, OBJIMGP, ManejadorEventoAplicaPaletaALineal, NombreArchivo))
                Comun.MainFormInstance.SubmenuLinealesColorearLineaDePaletaExterna.DropDown.Items.Item(NombreArchivo).ToolTipText = Paleta.Length & " " & Comun.Recursos.GetString("FRMArchivo_Colores", Comun.CIRecursos)
                Comun.MainFormInstance.SubmenuLinealesColorearLineaDePaletaExterna.DropDown.Items.Item(NombreArchivo).Tag = Enumeraciones.TipoPaleta.EXTERNA
                AddHandler Comun.MainFormInstance.SubmenuLinealesColorearLineaDePaletaExterna.DropDown.Items.Item(NombreArchivo).MouseHover, Comun.MainFormInstance.ManejadorEventoToolStripMenuItem_Hover
                AddHandler Comun.MainFormInstance.SubmenuLinealesColorearLineaDePaletaExterna.DropDown.Items.Item(NombreArchivo).MouseLeave, Comun.MainFormInstance.ManejadorEventoToolStripMenuItem_Leave

                Comun.MainFormInstance.SubmenuAutomatasColorearEstelaDePaletaExterna.DropDown.Items.Add(New ToolStripMenuItem(Nombre, OBJIMGP, ManejadorEventoAplicaPaletaAAutomata, NombreArchivo))
                Comun.MainFormInstance.SubmenuAutomatasColorearEstelaDePaletaExterna.DropDown.Items.Item(NombreArchivo).ToolTipText = Paleta.Length & " " & Comun.Recursos.GetString("FRMArchivo_Colores", Comun.CIRecursos)
                Comun.MainFormInstance.SubmenuAutomatasColorearEstelaDePaletaExterna.DropDown.Items.Item(NombreArchivo).Tag = Enumeraciones.TipoPaleta.EXTERNA
                AddHandler Comun.MainFormInstance.SubmenuAutomatasColorearEstelaDePaletaExterna.DropDown.Items.Item(NombreArchivo).MouseHover, Comun.MainFormInstance.ManejadorEventoToolStripMenuItem_Hover
                AddHandler Comun.MainFormInstance.SubmenuAutomatasColorearEstelaDePaletaExterna.DropDown.Items.Item(NombreArchivo).MouseLeave, Comun.MainFormInstance.ManejadorEventoToolStripMenuItem_Leave

                ' Keyed by the unescaped name, matching the image key that LVPaletas items use
                ' below.
                DLGSelector.ILMiniaturasPaletasExternas.Images.Add(NombreArchivo, OBJIMGG)
                ILMiniaturasPaletasExternas.Images.Add(NombreArchivo, OBJIMGP)

                ' Index 1 shows the external group in LVPaletas, with the colour count in the
                ' second column.
                If CBTipoPaleta.SelectedIndex = 1 Then
                    LVPaletas.Items.Add(NombreArchivo, NombreArchivo, NombreArchivo)
                    LVPaletas.Items.Item(NombreArchivo).SubItems.Add(Paleta.Length.ToString)
                End If

                If FRMEdicion.CBTipoPaletaPrincipal.SelectedIndex = 1 Then
                    FRMEdicion.LBPaletas.Items.Add(NombreArchivo)

                End If

                If FRMEdicion.CBTipoPaletaTrampa.SelectedIndex = 1 Then
                    FRMEdicion.CBPaletas.Items.Add(NombreArchivo)
                End If

                If FRMAgregado.CBTipoPaleta.SelectedIndex = 1 Then
                    FRMAgregado.CBPaletas.Items.Add(NombreArchivo)
                End If

                If FRMRuido.CBTipoPaleta.SelectedIndex = 1 Then
                    FRMRuido.CBPaletas.Items.Add(NombreArchivo)
                End If

                If FRMDiagrama.CBTipoPaleta.SelectedIndex = 1 Then
                    FRMDiagrama.CBPaletas.Items.Add(NombreArchivo)
                End If

                ' The splash is only updated while it is not closing. The percentage counts loaded
                ' palettes against all filtered files, so if one of 4 files yields no colours the
                ' last update reads 100 * 3 / 4 = 75.
                If Not (My.SplashScreenProperties.SplashClosing) Then
                    Comun.SplashScreenInstance.Texto = Comun.Recursos.GetString("FRMArchivo_Estado02", Comun.CIRecursos) & ": " & NombreArchivo
                    Comun.SplashScreenInstance.Porcentaje = 100 * Comun.MainFormInstance.PaletasExternas.Length / NumeroArchivos
                End If
            End If
        Next

        ' Closes the external batch opened before the file loop.
        LVPaletas.EndUpdate()
        DLGSelector.LVElementos.EndUpdate()
        FRMEdicion.LBPaletas.EndUpdate()
        FRMEdicion.CBPaletas.EndUpdate()
        FRMAgregado.CBPaletas.EndUpdate()
        FRMRuido.CBPaletas.EndUpdate()
        FRMDiagrama.CBPaletas.EndUpdate()

        Comun.MainFormInstance.SubmenuBorrarPaletaExterna.DropDown.ResumeLayout()
        Comun.MainFormInstance.SubmenuAplicarPaletaExterna.DropDown.ResumeLayout()
        Comun.MainFormInstance.SubmenuLinealesColorearLineaDePaletaExterna.DropDown.ResumeLayout()
        Comun.MainFormInstance.SubmenuAutomatasColorearEstelaDePaletaExterna.DropDown.ResumeLayout()

        ' The .F2C filtering step is not repeated for this list, because the three-character
        ' widening that made it necessary does not apply to the four-character extension.
        Archivos = Directory.GetFiles(Rutas.CarpetaPaletasFF, "*.F2CC")

        NumeroArchivos = Archivos.Length
        Array.Sort(Archivos)
        ' Rebuilt from empty and grown one slot per custom file that yields colours, like
        ' PaletasExternas above.
        Comun.MainFormInstance.PaletasPersonalizadas = New String() {}

        LVPaletas.BeginUpdate()
        DLGSelector.LVElementos.BeginUpdate()
        FRMEdicion.LBPaletas.BeginUpdate()
        FRMEdicion.CBPaletas.BeginUpdate()
        FRMAgregado.CBPaletas.BeginUpdate()
        FRMRuido.CBPaletas.BeginUpdate()
        FRMDiagrama.CBPaletas.BeginUpdate()
        ' FRMPaletas.CBPaletas is the only list that receives entries no matter what any type
        ' selector says. It ends up with the custom names only, since neither earlier loop adds to
        ' it.
        FRMPaletas.CBPaletas.BeginUpdate()

        Comun.MainFormInstance.SubmenuBorrarPaletaPersonalizada.DropDown.SuspendLayout()
        Comun.MainFormInstance.SubmenuBorrarPaletaPersonalizada.DropDown.ShowItemToolTips = False

        Comun.MainFormInstance.SubmenuAplicarPaletaPersonalizada.DropDown.SuspendLayout()
        Comun.MainFormInstance.SubmenuAplicarPaletaPersonalizada.DropDown.ShowItemToolTips = False

        Comun.MainFormInstance.SubmenuLinealesColorearLineaDePaletaPersonalizada.DropDown.SuspendLayout()
        Comun.MainFormInstance.SubmenuLinealesColorearLineaDePaletaPersonalizada.DropDown.ShowItemToolTips = False

        Comun.MainFormInstance.SubmenuAutomatasColorearEstelaDePaletaPersonalizada.DropDown.SuspendLayout()
        Comun.MainFormInstance.SubmenuAutomatasColorearEstelaDePaletaPersonalizada.DropDown.ShowItemToolTips = False

        ' RECORREMOS LOS ARCHIVOS...
        For Each Archivo As String In Archivos

            ' Keeps the splash responsive between custom files, as in the external loop.
            Application.DoEvents()

            ' """" is a single double-quote character, so "C:\Paletas\Mia.F2CC" becomes Mia with a
            ' leading quote. Windows file names cannot contain a double quote, so no external name
            ' built above can equal a custom one. The prefix is part of the key in every menu,
            ' list and image list filled below.
            Dim NombreArchivo As String = """" & Path.GetFileNameWithoutExtension(Archivo)

            ' The same reader handles both extensions. A custom file yielding Nothing or no
            ' colours is left out of every list and of PaletasPersonalizadas.
            Dim Paleta As Color() = DameColoresDeArchivo_F2C_F2CC(Archivo)

            ' AÑADIMOS LA PALETA ANALIZADA A LA LISTA
            If (Not (IsNothing(Paleta))) AndAlso Paleta.Length > 0 Then
                ' Adds one slot at the end for the name that includes the leading quote.
                ReDim Preserve Comun.MainFormInstance.PaletasPersonalizadas(Comun.MainFormInstance.PaletasPersonalizadas.Length)
                Comun.MainFormInstance.PaletasPersonalizadas(Comun.MainFormInstance.PaletasPersonalizadas.Length - 1) = NombreArchivo

                Dim ObjetoIcono As Bitmap = PaletaColor.DameIconoSecuenciaColor(Paleta, 64)
                Dim OBJIMGP As Bitmap = Imagenes.AjustarTamaño(ObjetoIcono, 24, 24)
                ' Escaping affects the displayed text only. The quote prefix stays in both the
                ' text and the Name, so menu entries show it.
                Dim Nombre As String = Replace(NombreArchivo, "&", "&&") ' EVITAMOS EL SUBRAYADO DE LAS PALETAS

                Comun.MainFormInstance.SubmenuBorrarPaletaPersonalizada.DropDown.Items.Add(New ToolStripMenuItem(Nombre, OBJIMGP, ManejadorEventoBorrarPaleta, NombreArchivo))
                Comun.MainFormInstance.SubmenuBorrarPaletaPersonalizada.DropDown.Items.Item(NombreArchivo).ToolTipText = Paleta.Length & " " & Comun.Recursos.GetString("FRMArchivo_Colores", Comun.CIRecursos)
                ' PERSONALIZADA distinguishes these items from external ones in the shared
                ' handlers, even though both come from the same folder.
                Comun.MainFormInstance.SubmenuBorrarPaletaPersonalizada.DropDown.Items.Item(NombreArchivo).Tag = Enumeraciones.TipoPaleta.PERSONALIZADA
                AddHandler Comun.MainFormInstance.SubmenuBorrarPaletaPersonalizada.DropDown.Items.Item(NombreArchivo).MouseHover, Comun.MainFormInstance.ManejadorEventoToolStripMenuItem_Hover
                AddHandler Comun.MainFormInstance.SubmenuBorrarPaletaPersonalizada.DropDown.Items.Item(NombreArchivo).MouseLeave, Comun.MainFormInstance.ManejadorEventoToolStripMenuItem_Leave

                Comun.MainFormInstance.SubmenuAplicarPaletaPersonalizada.DropDown.Items.Add(New ToolStripMenuItem(Nombre, OBJIMGP, ManejadorEventoAplicaPaleta, NombreArchivo))
                Comun.MainFormInstance.SubmenuAplicarPaletaPersonalizada.DropDown.Items.Item(NombreArchivo).ToolTipText = Paleta.Length & " " & Comun.Recursos.GetString("FRMArchivo_Colores", Comun.CIRecursos)
                Comun.MainFormInstance.SubmenuAplicarPaletaPersonalizada.DropDown.Items.Item(NombreArchivo).Tag = Enumeraciones.TipoPaleta.PERSONALIZADA
                AddHandler Comun.MainFormInstance.SubmenuAplicarPaletaPersonalizada.DropDown.Items.Item(NombreArchivo).MouseHover, Comun.MainFormInstance.ManejadorEventoToolStripMenuItem_Hover
                AddHandler Comun.MainFormInstance.SubmenuAplicarPaletaPersonalizada.DropDown.Items.Item(NombreArchivo).MouseLeave, Comun.MainFormInstance.ManejadorEventoToolStripMenuItem_Leave

                Comun.MainFormInstance.SubmenuLinealesColorearLineaDePaletaPersonalizada.DropDown.Items.Add(New ToolStripMenuItem(Nombre, OBJIMGP, ManejadorEventoAplicaPaletaALineal, NombreArchivo))
                Comun.MainFormInstance.SubmenuLinealesColorearLineaDePaletaPersonalizada.DropDown.Items.Item(NombreArchivo).ToolTipText = Paleta.Length & " " & Comun.Recursos.GetString("FRMArchivo_Colores", Comun.CIRecursos)
                Comun.MainFormInstance.SubmenuLinealesColorearLineaDePaletaPersonalizada.DropDown.Items.Item(NombreArchivo).Tag = Enumeraciones.TipoPaleta.PERSONALIZADA
                AddHandler Comun.MainFormInstance.SubmenuLinealesColorearLineaDePaletaPersonalizada.DropDown.Items.Item(NombreArchivo).MouseHover, Comun.MainFormInstance.ManejadorEventoToolStripMenuItem_Hover
                AddHandler Comun.MainFormInstance.SubmenuLinealesColorearLineaDePaletaPersonalizada.DropDown.Items.Item(NombreArchivo).MouseLeave, Comun.MainFormInstance.ManejadorEventoToolStripMenuItem_Leave

                Comun.MainFormInstance.SubmenuAutomatasColorearEstelaDePaletaPersonalizada.DropDown.Items.Add(New ToolStripMenuItem(Nombre, OBJIMGP, ManejadorEventoAplicaPaletaAAutomata, NombreArchivo))
                Comun.MainFormInstance.SubmenuAutomatasColorearEstelaDePaletaPersonalizada.DropDown.Items.Item(NombreArchivo).ToolTipText = Paleta.Length & " " & Comun.Recursos.GetString("FRMArchivo_Colores", Comun.CIRecursos)
                Comun.MainFormInstance.SubmenuAutomatasColorearEstelaDePaletaPersonalizada.DropDown.Items.Item(NombreArchivo).Tag = Enumeraciones.TipoPaleta.PERSONALIZADA
                AddHandler Comun.MainFormInstance.SubmenuAutomatasColorearEstelaDePaletaPersonalizada.DropDown.Items.Item(NombreArchivo).MouseHover, Comun.MainFormInstance.ManejadorEventoToolStripMenuItem_Hover
                AddHandler Comun.MainFormInstance.SubmenuAutomatasColorearEstelaDePaletaPersonalizada.DropDown.Items.Item(NombreArchivo).MouseLeave, Comun.MainFormInstance.ManejadorEventoToolStripMenuItem_Leave

                ' The key includes the quote prefix, so it cannot collide with an external image
                ' key in a shared lookup.
                DLGSelector.ILMiniaturasPaletasPersonalizadas.Images.Add(NombreArchivo, ObjetoIcono)
                ILMiniaturasPaletasPersonalizadas.Images.Add(NombreArchivo, OBJIMGP)

                ' Index 2 shows the custom group in LVPaletas.
                If CBTipoPaleta.SelectedIndex = 2 Then
                    LVPaletas.Items.Add(NombreArchivo, NombreArchivo, NombreArchivo)
                    LVPaletas.Items.Item(NombreArchivo).SubItems.Add(Paleta.Length.ToString)
                End If

                If FRMEdicion.CBTipoPaletaPrincipal.SelectedIndex = 2 Then
                    FRMEdicion.LBPaletas.Items.Add(NombreArchivo)
                End If

                If FRMEdicion.CBTipoPaletaTrampa.SelectedIndex = 2 Then
                    FRMEdicion.CBPaletas.Items.Add(NombreArchivo)
                End If

                If FRMAgregado.CBTipoPaleta.SelectedIndex = 2 Then
                    FRMAgregado.CBPaletas.Items.Add(NombreArchivo)
                End If

                If FRMRuido.CBTipoPaleta.SelectedIndex = 2 Then
                    FRMRuido.CBPaletas.Items.Add(NombreArchivo)
                End If

                If FRMDiagrama.CBTipoPaleta.SelectedIndex = 2 Then
                    FRMDiagrama.CBPaletas.Items.Add(NombreArchivo)
                End If

                ' ANIDAMOS TODAS LAS PALETAS AL FRMPALETAS, PARA QUE EL USUARIO PUEDA GUARDAR PURAS,
                ' LOGARÍTMICAS Y EGIPCIAS
                FRMPaletas.CBPaletas.Items.Add(NombreArchivo)
                ' Same progress calculation as the external loop, with the custom count over the
                ' number of .F2CC files found.
                If Not (My.SplashScreenProperties.SplashClosing) Then
                    Comun.SplashScreenInstance.Texto = Comun.Recursos.GetString("FRMArchivo_Estado03", Comun.CIRecursos) & ": " & NombreArchivo
                    Comun.SplashScreenInstance.Porcentaje = 100 * Comun.MainFormInstance.PaletasPersonalizadas.Length / NumeroArchivos
                End If
            End If
        Next

        ' Closes the custom batch, including FRMPaletas.CBPaletas, which was opened only for this
        ' group.
        LVPaletas.EndUpdate()
        DLGSelector.LVElementos.EndUpdate()
        FRMEdicion.LBPaletas.EndUpdate()
        FRMEdicion.CBPaletas.EndUpdate()
        FRMAgregado.CBPaletas.EndUpdate()
        FRMRuido.CBPaletas.EndUpdate()
        FRMDiagrama.CBPaletas.EndUpdate()
        FRMPaletas.CBPaletas.EndUpdate()

        Comun.MainFormInstance.SubmenuBorrarPaletaPersonalizada.DropDown.ResumeLayout()
        Comun.MainFormInstance.SubmenuAplicarPaletaPersonalizada.DropDown.ResumeLayout()
        Comun.MainFormInstance.SubmenuLinealesColorearLineaDePaletaPersonalizada.DropDown.ResumeLayout()
        Comun.MainFormInstance.SubmenuAutomatasColorearEstelaDePaletaPersonalizada.DropDown.ResumeLayout()

        ' Unchecked before the selections are restored, so the restore starts from no select-all
        ' state.
        CHKSeleccionarTodasLasPaletas.Checked = False
        ' Restores the selections saved at the start, now that all three groups exist again in
        ' every list.
        GuardaRestauraPaletasSeleccionadas(False)

    End Sub

End Class
