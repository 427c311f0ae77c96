' Handlers for the main MDI window's dynamically built menu items pass each click on to the forms
' that own the data: the file, edition, linear-fractal, cellular-automaton and maze forms. Most
' handlers first check that the sender is a ToolStripMenuItem. They then work out the target from
' the item's position in its submenu, its Name or its Text, so those submenus must list entries in
' the same order as the collections they mirror. Deletion handlers build a 54×54 preview bitmap,
' ask for confirmation through DLGMensajes, and delete only on Yes, after which they reorganize
' the matching image list. Other handlers drive edition controls the way a user would and then
' restore the toggles they changed; the rest position tooltips, repaint MDI child titles, accept
' file drops and sync check marks when submenus open.
Imports System.Web
Imports System.Numerics.BigInteger
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports FFExplorer.FFResource
Imports FFExplorer.Enumeraciones
Imports FFExplorer.Comun
Imports FFExplorer.Movimiento
Imports FFExplorer.ManagerRegistro

Partial Friend Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    Friend DibujarNormal As Boolean
    ''' <summary>
    ''' Window on which TTInfoAlgoritmos is shown and hidden, so the coordinates computed in the
    ''' hover handler are relative to it.
    ''' </summary>
    Friend Espacio As MdiClient

#Region "Submenu archivo/puntos/0..9/"
    ''' <summary>
    ''' The clicked item's position in SubmenuCargarPunto is passed as the registry entry index, so
    ''' that submenu must list entries in registry order. The type test compares type names, so a
    ''' subclass of ToolStripMenuItem is ignored.
    ''' </summary>
    Friend Sub EjecutaEventoCargarParametros(Sender As Object, e As EventArgs)
        If Not IsNothing(Sender) AndAlso Sender.GetType().Name = GetType(ToolStripMenuItem).Name Then
            Dim TSMIParametrosACargar As ToolStripMenuItem = Sender
            FRMArchivo.CargarParametros(SubmenuCargarPunto.DropDown.Items.IndexOf(TSMIParametrosACargar), OrigenCargaParametros.REGISTRO)
        End If
    End Sub
    ''' <summary>
    ''' Renames a single parameter set by reusing FRMArchivo's rename button handler: a one-element
    ''' array holds the item's Text as the only name to rename.
    ''' </summary>
    Friend Sub EjecutaEventoRenombrarParametros(Sender As Object, e As EventArgs)
        If Not IsNothing(Sender) AndAlso Sender.GetType().Name = GetType(ToolStripMenuItem).Name Then
            Dim TSMIParametrosARenombrar As ToolStripMenuItem = Sender
            FRMArchivo.ParametrosARenombrar = New String(0) {}
            FRMArchivo.ParametrosARenombrar(0) = TSMIParametrosARenombrar.Text
            ' Unchecking a checked box raises its CheckStateChanged handler, and otherwise the
            ' handler is called directly, so that handler runs exactly once before the rename
            ' button handler either way.
            If FRMArchivo.CHKSeleccionarTodosLosParametrosRegistrados.Checked Then
                FRMArchivo.CHKSeleccionarTodosLosParametrosRegistrados.CheckState = CheckState.Unchecked
            Else
                FRMArchivo.CHKSeleccionarTodosLosParametrosRegistrados_CheckStateChanged(Nothing, Nothing)
            End If
            FRMArchivo.BTNRenombrarParametros_Click(TSMIParametrosARenombrar, e)
        End If
    End Sub
    Friend Sub EjecutaEventoBorrarParametros(Sender As Object, e As EventArgs)
        If Not IsNothing(Sender) AndAlso Sender.GetType().Name = GetType(ToolStripMenuItem).Name Then
            Dim TSMIParametrosABorrar As ToolStripMenuItem = Sender
            ' Preview for the confirmation dialog: the point's thumbnail with a question icon
            ' drawn over it.
            Dim ElPunto As New Bitmap(54, 54)
            Dim Gr As Graphics = Graphics.FromImage(ElPunto)
            ' Width / 2 is 27, so the 24×24 thumbnail spans 21..45 on both axes; the next line
            ' puts the 32×32 icon at 1..33, overlapping the thumbnail's upper-left corner and
            ' drawn on top of it.
            Dim RectanguloMini As Rectangle = New Rectangle(New Point(ElPunto.Width / 2 - 6, ElPunto.Height / 2 - 6), New Size(24, 24))
            Dim Rectangulo As Rectangle = New Rectangle(New Point(ElPunto.Width / 2 - 26, ElPunto.Height / 2 - 26), New Size(32, 32))
            Gr.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            ' The thumbnail is looked up in ILMiniaturasPuntos by the item's Name used as the key.
            Gr.DrawImage(FRMArchivo.ILMiniaturasPuntos.Images.Item(TSMIParametrosABorrar.Name), RectanguloMini)
            Dim Icono As Bitmap = SystemIcons.Question.ToBitmap
            Gr.DrawImage(Icono, Rectangulo)
            Icono.Dispose()
            Gr.Dispose()
            ' Cancel disposes the bitmap and returns early. No falls through to the shared Dispose
            ' below, and only Yes deletes.
            Select Case New DLGMensajes(TipoDialogo.SI_NO, Replace(Recursos.GetString("General_MensajeB", CIRecursos), "###", UCase(TSMIParametrosABorrar.Name)), ElPunto, "", 0, False).DialogResult
                Case DialogResult.Cancel
                    ElPunto.Dispose()
                    Exit Sub
                Case DialogResult.No
                Case DialogResult.Yes
                    ' The index is the item's position in SubmenuBorrarPunto, so that submenu must
                    ' follow the stored order.
                    FRMArchivo.BorrarParametros(SubmenuBorrarPunto.DropDown.Items.IndexOf(TSMIParametrosABorrar), True)
                    FRMArchivo.ReorganizarImagenesParametros()
                    ' Once the last entry is deleted, the select-all box is disabled.
                    FRMArchivo.CHKSeleccionarTodosLosParametrosRegistrados.Enabled = (FRMArchivo.LVParametrosRegistrados.Items.Count > 0)
            End Select
            ElPunto.Dispose()
        End If
    End Sub
#End Region
#Region "Submenu archivo/retomar/0..9/"
    Friend Sub EjecutaEventoReanudarHibernacion(Sender As Object, e As EventArgs)
        If Not IsNothing(Sender) AndAlso Sender.GetType().Name = GetType(ToolStripMenuItem).Name Then
            Dim TSMIRetomarHibernacion As ToolStripMenuItem = Sender
            ' One index selects both the entry in Hibernaciones and the entry passed to
            ' CargarParametros, so both collections must share the submenu's order.
            Dim Indice As Integer = SubmenuReanudarHibernacion.DropDown.Items.IndexOf(TSMIRetomarHibernacion)
            Dim Linea() As String = Split(Hibernaciones.ElementAt(Indice), vbCrLf, , CompareMethod.Binary)
            ' The file name is the text before the first backslash in the entry's first line; for
            ' a first line "abc\def", the file read is CarpetaHibernacionesFF & "\abc".
            Dim NombreArchivo() As String = Split(Linea(0), "\")
            ' The file is processed before CargarParametros is called with the same index.
            FRMImportarParametros.ProcesarArchivoParametrosF2Zx(Rutas.CarpetaHibernacionesFF & "\" & NombreArchivo(0))
            FRMArchivo.CargarParametros(Indice, OrigenCargaParametros.HIBERNADOS)
        End If
    End Sub
    Friend Sub EjecutaEventoBorrarHibernacion(Sender As Object, e As EventArgs)
        If Not IsNothing(Sender) AndAlso Sender.GetType().Name = GetType(ToolStripMenuItem).Name Then
            Dim TSMIBorrarHibernacion As ToolStripMenuItem = Sender
            Dim ElPunto As New Bitmap(54, 54)
            Dim Gr As Graphics = Graphics.FromImage(ElPunto)
            Dim RectanguloMini As Rectangle = New Rectangle(New Point(ElPunto.Width / 2 - 6, ElPunto.Height / 2 - 6), New Size(24, 24))
            Dim Rectangulo As Rectangle = New Rectangle(New Point(ElPunto.Width / 2 - 26, ElPunto.Height / 2 - 26), New Size(32, 32))
            Gr.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            ' The preview is built the same way as for points, but the thumbnail comes from
            ' ILMiniaturasHibernaciones, keyed by item Name.
            Gr.DrawImage(FRMArchivo.ILMiniaturasHibernaciones.Images.Item(TSMIBorrarHibernacion.Name), RectanguloMini)
            Dim Icono As Bitmap = SystemIcons.Question.ToBitmap
            Gr.DrawImage(Icono, Rectangulo)
            Icono.Dispose()
            Gr.Dispose()
            Dim Indice As Integer = SubmenuBorrarHibernacion.DropDown.Items.IndexOf(TSMIBorrarHibernacion)
            ' Builds "Header: value" pairs from columns 1 to 4 of the list row at the submenu
            ' index, separated by commas, so LVHibernaciones rows must follow the submenu's order.
            Dim MensajeAdicional As String = FRMArchivo.LVHibernaciones.Columns(1).Text & ": " & FRMArchivo.LVHibernaciones.Items.Item(Indice).SubItems(1).Text & ", " &
                                              FRMArchivo.LVHibernaciones.Columns(2).Text & ": " & FRMArchivo.LVHibernaciones.Items.Item(Indice).SubItems(2).Text & ", " &
                                               FRMArchivo.LVHibernaciones.Columns(3).Text & ": " & FRMArchivo.LVHibernaciones.Items.Item(Indice).SubItems(3).Text & ", " &
                                              FRMArchivo.LVHibernaciones.Columns(4).Text & ": " & FRMArchivo.LVHibernaciones.Items.Item(Indice).SubItems(4).Text
            ' The row's first subitem replaces "###" in the resource text, and the column summary
            ' follows after a blank line, in the large Yes/No dialog.
            Select Case New DLGMensajes(TipoDialogo.SI_NO_GRANDE, Replace(Recursos.GetString("FRMArchivo_Mensaje18", CIRecursos), "###", FRMArchivo.LVHibernaciones.Items.Item(Indice).SubItems(0).Text) & vbCrLf & vbCrLf & MensajeAdicional & ".", ElPunto, "", 0, False).DialogResult
                Case DialogResult.Cancel
                    ElPunto.Dispose()
                    Exit Sub
                Case DialogResult.No
                Case DialogResult.Yes
                    FRMArchivo.DescartarHibernacion(SubmenuBorrarHibernacion.DropDown.Items.IndexOf(TSMIBorrarHibernacion))
                    FRMArchivo.ReorganizarImagenesHibernaciones()
                    ' After a discard, the select-all box for calculations stays enabled only if
                    ' hibernations remain.
                    FRMArchivo.CHKSeleccionarTodosLosCalculos.Enabled = (FRMArchivo.LVHibernaciones.Items.Count > 0)
            End Select
            ElPunto.Dispose()
        End If
    End Sub
#End Region
#Region "Submenu archivo/Borrar SuperFormula/0..9/"
    Friend Sub EjecutaEventoBorrarSuperFormula(Sender As Object, e As EventArgs)
        If Not IsNothing(Sender) AndAlso Sender.GetType().Name = GetType(ToolStripMenuItem).Name Then
            Dim TSMIBorrarHibernacion As ToolStripMenuItem = Sender
            Dim ElPunto As New Bitmap(54, 54)
            Dim Gr As Graphics = Graphics.FromImage(ElPunto)
            Dim RectanguloMini As Rectangle = New Rectangle(New Point(ElPunto.Width / 2 - 6, ElPunto.Height / 2 - 6), New Size(24, 24))
            Dim Rectangulo As Rectangle = New Rectangle(New Point(ElPunto.Width / 2 - 26, ElPunto.Height / 2 - 26), New Size(32, 32))
            Gr.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            ' The TransparenciaMini tile fills the thumbnail area before the thumbnail is drawn,
            ' so transparent pixels in the thumbnail show that pattern.
            Dim Textura As New TextureBrush(My.Resources.TransparenciaMini)
            Gr.FillRectangle(Textura, RectanguloMini)
            Textura.Dispose()
            ' This thumbnail is keyed by item Text, while the message and the deletion below use
            ' item Name.
            Gr.DrawImage(FRMArchivo.ILMiniaturasSuperFormulas.Images.Item(TSMIBorrarHibernacion.Text), RectanguloMini)
            Dim Icono As Bitmap = SystemIcons.Question.ToBitmap
            Gr.DrawImage(Icono, Rectangulo)
            Icono.Dispose()
            Gr.Dispose()
            ' InStr returns 1 when the Name starts with "*". Such entries are never deleted; the
            ' user only gets an information message, and the bitmap is still disposed at the end.
            If InStr(TSMIBorrarHibernacion.Name, "*") = 1 Then
                MsgBox(Replace(Recursos.GetString("General_MensajeW", CIRecursos), "###", TSMIBorrarHibernacion.Name), MsgBoxStyle.Information, Recursos.GetString("General_Atencion", CIRecursos))
            Else
                Select Case New DLGMensajes(TipoDialogo.SI_NO, Replace(Recursos.GetString("General_MensajeV", CIRecursos), "###", UCase(TSMIBorrarHibernacion.Name)), ElPunto, "", 0, False).DialogResult
                    Case DialogResult.Cancel
                        ElPunto.Dispose()
                        Exit Sub
                    Case DialogResult.No
                    Case DialogResult.Yes
                        FRMArchivo.BorrarSuperFormula(TSMIBorrarHibernacion.Name)
                        FRMArchivo.ReorganizarImagenesSuperFormulas()
                End Select
            End If
            ElPunto.Dispose()
        End If
    End Sub
    Friend Sub EjecutaEventoAplicarTrampaSuperFormula(Sender As Object, e As EventArgs)
        If Not IsNothing(Sender) AndAlso Sender.GetType().Name = GetType(ToolStripMenuItem).Name Then
            Dim AplicarSuperFormula As ToolStripMenuItem = Sender
            ' The current check state is saved so it can be restored after the trap is applied.
            Dim EstadoVerTrampa As CheckState = FRMEdicion.CHKVerTrampaActual.CheckState
            ' If the box is already checked, its handler is called directly, because setting
            ' Checked to the same value raises no event. Otherwise setting Checked raises the
            ' handler.
            Select Case EstadoVerTrampa
                Case CheckState.Checked
                    FRMEdicion.CHKVerTrampaActual_CheckStateChanged(Nothing, Nothing)
                Case Else
                    FRMEdicion.CHKVerTrampaActual.Focus()
                    FRMEdicion.CHKVerTrampaActual.CheckState = CheckState.Checked
                    Exit Select
            End Select
            FRMEdicion.CHKMultiple.Focus()
            FRMEdicion.CHKMultiple.Checked = False
            FRMEdicion.RBSuperFormula.Focus()
            FRMEdicion.RBSuperFormula.Checked = True
            ' The SuperFormula is selected in the list by the item's Name, so menu item names must
            ' equal list entries.
            FRMEdicion.LBSuperFormulas.SelectedItem = AplicarSuperFormula.Name
            FRMEdicion.BTNAplicarTrampa_Click(AplicarSuperFormula, e)
            ' Restoring an unchecked state raises the CheckStateChanged handler again with the box
            ' unchecked.
            FRMEdicion.CHKVerTrampaActual.CheckState = EstadoVerTrampa
        End If
    End Sub
    Friend Sub EjecutaEventoAplicarDistanciaSuperFormula(Sender As Object, e As EventArgs)
        If Not IsNothing(Sender) AndAlso Sender.GetType().Name = GetType(ToolStripMenuItem).Name Then
            Dim AplicarSuperFormula As ToolStripMenuItem = Sender
            ' Same save, force and restore pattern as for the trap, applied to both the palette
            ' view and the coloring view.
            Dim EstadoVerPaleta As CheckState = FRMEdicion.CHKVerPaletaActual.CheckState
            Select Case EstadoVerPaleta
                Case CheckState.Checked
                    FRMEdicion.CHKVerPaletaActual_CheckStateChanged(Nothing, Nothing)
                Case Else
                    FRMEdicion.CHKVerPaletaActual.Focus()
                    FRMEdicion.CHKVerPaletaActual.CheckState = CheckState.Checked
                    Exit Select
            End Select
            Dim EstadoVerColoracion As CheckState = FRMEdicion.CHKVerColoracionActual.CheckState
            Select Case EstadoVerColoracion
                Case CheckState.Checked
                    FRMEdicion.CHKVerColoracionActual_CheckStateChanged(Nothing, Nothing)
                Case Else
                    FRMEdicion.CHKVerColoracionActual.Focus()
                    FRMEdicion.CHKVerColoracionActual.CheckState = CheckState.Checked
                    Exit Select
            End Select
            FRMEdicion.RBDistancia.Focus()
            FRMEdicion.RBDistancia.Checked = True
            FRMEdicion.CHKFormula.Focus()
            FRMEdicion.CHKFormula.Checked = True
            FRMEdicion.LBFormulas.SelectedItem = AplicarSuperFormula.Name
            ' Coloring is applied with the distance mode and formula options set, using the
            ' formula named by the menu item.
            FRMEdicion.BTNAplicarColoracion_Click(AplicarSuperFormula, e)
            FRMEdicion.CHKVerPaletaActual.CheckState = EstadoVerPaleta
            FRMEdicion.CHKVerColoracionActual.CheckState = EstadoVerColoracion
        End If
    End Sub
#End Region

#Region "Submenu archivo/Tamaño/Preset/0..n/"
    Friend Sub EjecutaEventoAjustaTamaño(Sender As Object, e As System.EventArgs, Optional Tamaño As Size = Nothing)
        ' Resizing happens only when the active child is not maximized or is a canvas form.
        If ActiveMdiChild.WindowState <> FormWindowState.Maximized OrElse FRMEsLienzo(ActiveMdiChild) Then
            ' When no size is passed (Nothing gives 0×0), it is parsed from a Name of the form
            ' "W,H". For "800,600", InStr finds the comma at 4, Left gives "800" and Mid from 5
            ' gives "600".
            If Tamaño.Width = 0 AndAlso Tamaño.Height = 0 AndAlso Not IsNothing(Sender) AndAlso Sender.GetType().Name = GetType(ToolStripMenuItem).Name Then
                Dim TSMITamaño As ToolStripMenuItem = Sender
                Tamaño = New Size(CInt(Strings.Left(TSMITamaño.Name, InStr(TSMITamaño.Name, ",") - 1)), CInt(Mid(TSMITamaño.Name, InStr(TSMITamaño.Name, ",") + 1)))
            End If
            ' A maximized child is sized through the main window, whose client height must also
            ' hold the menu strip; with an 800×600 request and a 24-pixel menu, the target is
            ' 800×624.
            Dim TamañoMenu As New Size(Tamaño.Width, Tamaño.Height + MSPrincipal.Height)
            If ((FRMActivo.WindowState <> FormWindowState.Maximized) And (FRMActivo.MBLienzo.Size <> Tamaño)) Or
               ((FRMActivo.WindowState = FormWindowState.Maximized) And (Me.ClientSize <> TamañoMenu)) Then
                ' A minimized child is first restored to Normal. So is a maximized child inside a
                ' maximized main window when the request differs from the screen size. The drawing
                ' flags are set before the state change.
                If FRMActivo.WindowState = FormWindowState.Minimized Or (Tamaño <> My.Computer.Screen.Bounds.Size AndAlso
                    Me.WindowState = FormWindowState.Maximized AndAlso FRMActivo.WindowState = FormWindowState.Maximized) Then
                    FRMActivo.DibujarNormal = False
                    FRMActivo.DibujarMax = True
                    FRMActivo.WindowState = FormWindowState.Normal
                End If
                ' Evaluated before resizing, so EsReduccionSinCalculo compares the request with
                ' the current size.
                Dim Reduccion As Boolean = FRMActivo.EsReduccionSinCalculo(Tamaño)
                If FRMActivo.WindowState = FormWindowState.Maximized Then
                    Me.SetClientSizeCore(TamañoMenu.Width, TamañoMenu.Height)
                Else
                    FRMActivo.AjustaTamañoDelLienzo(Tamaño.Width, Tamaño.Height)
                End If
                ' The fractal is redrawn only when the change is not a reduction and the child is
                ' in Normal state.
                If Not Reduccion Then
                    If FRMActivo.WindowState = FormWindowState.Normal Then
                        FRMActivo.DibujaFractal(True, True, True, False)
                    End If
                End If
            End If
        End If
    End Sub
    Friend Sub EjecutaEventoAjustaTamañoLaberinto(Sender As Object, e As EventArgs, Optional Tamaño As Size = Nothing)
        If Tamaño.Width = 0 AndAlso Tamaño.Height = 0 AndAlso Not IsNothing(Sender) AndAlso Sender.GetType().Name = GetType(ToolStripMenuItem).Name Then
            Dim TSMITamaño As ToolStripMenuItem = Sender
            ' The same "W,H" parsing is used here, but only the width reaches NuevoLaberinto.
            Tamaño = New Size(CInt(Strings.Left(TSMITamaño.Name, InStr(TSMITamaño.Name, ",") - 1)), CInt(Mid(TSMITamaño.Name, InStr(TSMITamaño.Name, ",") + 1)))
        End If
        FRMLaberintos.NuevoLaberinto(Tamaño.Width, Nothing, Nothing)
    End Sub
#End Region

#Region "Submenu archivo/retomar/Borrar/0..9/"
    ' Recuperar un punto que haya sido descartado, es un punto
    ' que se evaluó y se descartó, parámetros y resultados.
    Friend Sub EjecutaEventoRecuperarPunto(Sender As Object, e As EventArgs)
        If Not IsNothing(Sender) AndAlso Sender.GetType().Name = GetType(ToolStripMenuItem).Name Then
            Dim PuntoDescartadoARecuperar As ToolStripMenuItem = Sender
            ' Unlike the other handlers, the index here comes from the item's Name parsed as an
            ' integer, not from the item's position.
            FRMArchivo.CargarParametros(CInt(PuntoDescartadoARecuperar.Name), OrigenCargaParametros.DESCARTADOS)
        End If
    End Sub
#End Region

#Region "Submenu Algoritmos/Líneales/Aplica paleta/XXX"
    Friend Sub EjecutaEventoAplicaPaletaALineal(Sender As Object, e As EventArgs)
        Dim AplicarPaletaItem As ToolStripMenuItem = Sender
        FRMFractalesLineales.UtilizarPaleta = True
        Dim PaletaColores As Color()
        ' The translated name is compared with CIGuardar resource strings. The default and
        ' continuous palettes give 256 colors and the banded one gives 16; any other name is
        ' looked up as a stored palette.
        Dim NombreCambiado As String = TraduceCadena(AplicarPaletaItem.Name)
        Select Case NombreCambiado
            Case Recursos.GetString("General_STRPorDefecto", CIGuardar), Recursos.GetString("General_PaletaContinua", CIGuardar)
                PaletaColores = PaletaColor.DameColoresPaleta(256, Nothing)
            Case Recursos.GetString("General_PaletaBandeada", CIGuardar)
                PaletaColores = PaletaColor.DameColoresPaleta(16, Nothing)
            Case Else
                PaletaColores = PaletaColor.DamePaleta(NombreCambiado, AlgoritmoFractal.NINGUNO, True, -1, Nothing).Colores
        End Select
        FRMFractalesLineales.ColoresPaleta = PaletaColores
        FRMFractalesLineales.NombrePaleta = NombreCambiado
        ' The palette fields are set first, then the picture box's MouseDown handler runs with a
        ' right-button event at 0,0, so that handler sees the new colors.
        FRMFractalesLineales.PBLineal_MouseDown(Nothing, New MouseEventArgs(MouseButtons.Right, 0, 0, 0, 0))
    End Sub
#End Region
#Region "Submenu Algoritmos/Autómata celular/Aplica paleta a Autómata/XXX"
    Friend Sub EjecutaEventoAplicaPaletaAautomata(Sender As Object, e As EventArgs)
        Dim AplicarPaletaItem As ToolStripMenuItem = Sender
        Dim PaletaColores As Color()
        Dim NombreCambiado As String = TraduceCadena(AplicarPaletaItem.Name)
        Select Case NombreCambiado
            Case Recursos.GetString("General_STRPorDefecto", CIGuardar), Recursos.GetString("General_PaletaContinua", CIGuardar)
                PaletaColores = PaletaColor.DameColoresPaleta(256, Nothing)
            Case Recursos.GetString("General_PaletaBandeada", CIGuardar)
                PaletaColores = PaletaColor.DameColoresPaleta(16, Nothing)
            Case Else
                PaletaColores = PaletaColor.DamePaleta(NombreCambiado, AlgoritmoFractal.NINGUNO, True, -1, Nothing).Colores
        End Select
        ' The first palette entry is replaced with the automaton's background color before the
        ' palette is handed to CambiarPaletaEstela.
        PaletaColores(0) = FRMAutomataCelular.ColorFondo
        FRMAutomataCelular.CambiarPaletaEstela(New PaletaColor.Paleta(NombreCambiado, PaletaColores, 0, Nothing, 0))
    End Sub
#End Region


    Friend Sub EjecutaEventoToolStripMenuItemHover(sender As Object, e As EventArgs)
        ' The previous tooltip is hidden and cleared first, so a stale one never stays up while
        ' the pointer moves between items.
        TTInfoAlgoritmos.Hide(Espacio)
        TTInfoAlgoritmos.RemoveAll()
        TTInfoAlgoritmos.IsBalloon = False
        TTInfoAlgoritmos.BackColor = ColorClaro
        ' Focus returns whether the menu strip took focus; the tooltip is shown only in that case.
        If MSPrincipal.Focus Then
            If Not IsNothing(sender) AndAlso sender.GetType().Name = GetType(ToolStripMenuItem).Name Then
                Dim TSMIHovered As ToolStripMenuItem = sender
                Dim Papa As ToolStripDropDown = TSMIHovered.GetCurrentParent()
                Dim Ancestro As ToolStripMenuItem = Nothing
                ' The X offset starts at the hovered item's right edge.
                Dim DesplazamientoX As Integer = TSMIHovered.Bounds.Location.X + TSMIHovered.Bounds.Width
                Dim TSRoot As ToolStripItem = Papa.OwnerItem
                ' Walks up the owner chain; each intermediate item adds its right edge, and the
                ' top-level item (one with no OwnerItem) becomes Ancestro. An item ending at 150
                ' under a parent ending at 180 gives an offset of 330.
                While Not IsNothing(TSRoot) AndAlso TSRoot.GetType() Is GetType(ToolStripMenuItem)
                    If IsNothing(TSRoot.OwnerItem) Then
                        Ancestro = TSRoot
                        Exit While
                    Else
                        DesplazamientoX = DesplazamientoX + (TSRoot.Bounds.Location.X + TSRoot.Bounds.Width)
                    End If
                    TSRoot = TSRoot.OwnerItem
                End While
                ' X is the top-level dropdown's X plus the offset, less MenuArchivo's X and the
                ' form's X. Y is the item's Y plus its dropdown's client Y, less the menu strip
                ' height. The tooltip is shown for 5000 ms.
                TTInfoAlgoritmos.Show(TSMIHovered.ToolTipText, Espacio, New Point(Ancestro.DropDown.Bounds.Location.X + DesplazamientoX + (0 - MenuArchivo.Bounds.X) + (0 - Location.X), TSMIHovered.Bounds.Location.Y + PointToClient(Papa.Bounds.Location).Y - MSPrincipal.Height), 5000)
            End If
        End If
    End Sub
    Friend Sub EjecutaEventoToolStripMenuItemLeave(sender As Object, e As EventArgs)
        TTInfoAlgoritmos.Hide(Espacio)
    End Sub
    Private Sub EjecutaEventoMDIHijaTextChanged(sender As Object, e As EventArgs)
        ' Mono pinta él mismo la barra de título de una ventana MDI hija y no la repinta cuando
        ' cambia Text: el título nuevo (el progreso de un cálculo, la generación de un autómata) no
        ' se veía hasta pulsar en ella. WM_NCPAINT (&H85), por su WndProc, la repinta.
        Dim Hija = CType(sender, Form)
        ' IsHandleCreated is tested because reading Handle would otherwise create a handle for a
        ' child that has none yet.
        If Hija.IsHandleCreated Then Hija.WindowTarget.OnMessage(Message.Create(Hija.Handle, &H85, New IntPtr(1), IntPtr.Zero))
    End Sub
    Private Sub EjecutaEventoMDIClientDragEnter(sender As Object, e As DragEventArgs)
        ' Only file-drop data gets the Copy effect.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub MenuArchivo_DropDownClosed(sender As Object, e As EventArgs) Handles MenuArchivo.DropDownClosed
        ' Both image-opening submenus are re-enabled each time the file menu closes.
        Me.SubmenuAbrirImagenes.Enabled = True
        Me.SubmenuAbrirImagenesLienzo.Enabled = True
    End Sub

    Private Sub SubmenuColoracionAnguloDeEscape_DropDownOpening(sender As Object, e As EventArgs) Handles SubmenuColoracionAnguloDeEscape.DropDownOpening
        ' Angle-of-escape items are refreshed only when that coloring is the checked one.
        If SubmenuColoracionAnguloDeEscape.Checked Then ChequeaItemsDeAnguloEscape()
    End Sub
    Private Sub SubmenuLaberintoNuevoBucles_DropDownOpening(sender As Object, e As EventArgs) Handles SubmenuLaberintoNuevoBucles.DropDownOpening
        ' Every check is cleared first; the type test skips separators and other non-menu items.
        For Each tsi As Object In SubmenuLaberintoNuevoBucles.DropDownItems
            If tsi.GetType().Name = GetType(ToolStripMenuItem).Name Then
                CType(tsi, ToolStripMenuItem).Checked = False
            End If
        Next
        ' Only 0, 10, 20 and 40 have items, so any other PorcentajeBucles leaves nothing checked.
        Select Case FRMLaberintos.PorcentajeBucles
            Case 0
                SubmenuLaberintoNuevoBucles_00.Checked = True
            Case 10
                SubmenuLaberintoNuevoBucles_10.Checked = True
            Case 20
                SubmenuLaberintoNuevoBucles_20.Checked = True
            Case 40
                SubmenuLaberintoNuevoBucles_40.Checked = True
        End Select
    End Sub
End Class
