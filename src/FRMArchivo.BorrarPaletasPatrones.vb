' Manages part of the file form: it keeps the "select all" check boxes in step with their list
' views and enables the buttons that act on the selection, refreshes the name, comment and preview
' fields from the active canvas form, and deletes palettes and patterns. Deletion removes the file
' and then takes the entry out of the shared arrays in Comun.MainFormInstance, the menus, the
' thumbnail image lists and the lists on other forms, mostly by the entry's position in the array.
' SeleccionandoTodo is raised during bulk selection so the list view handlers leave the check box
' alone. Comun.TraspasandoEstado is saved, set and restored around changes the code makes to
' controls.
Partial Class FRMArchivo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows only a localized information message and never reads sender or e, so PInfo_Click can
    ''' call it with Nothing for both.
    ''' </summary>
    Friend Sub LNKPublicar_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LNKPublicar.LinkClicked

        MsgBox(Comun.Recursos.GetString("General_MensajeF_Texto", Comun.CIRecursos), MsgBoxStyle.Information, Comun.Recursos.GetString("General_MensajeF_Titulo", Comun.CIRecursos))

    End Sub

    Private Sub PInfo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PInfo.Click

        LNKPublicar_LinkClicked(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Compares case-insensitively by upper-casing both sides, taking one ParametrosPortables and
    ''' returning a Boolean as a match test. When the text box shows the grey placeholder set by
    ''' ConfiguraFormulario, the comparison is made against that placeholder text.
    ''' </summary>
    Private Function EsIgualA_TXTNombreParametros_Text(ByVal p As ParametrosPortables) As Boolean

        Return UCase(p.Informacion.NombreParametros) = UCase(TXTNombreParametros.Text)

    End Function

    Private Sub CHKSeleccionarTodosLosPuntosDescartados_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHKSeleccionarTodosLosPuntosDescartados.CheckStateChanged

        ' Raised for the whole loop because setting Selected fires
        ' LVRecuperarParametros_SelectedIndexChanged once per item; without it the first newly
        ' selected item (1 of N) would turn the box Indeterminate partway through.
        SeleccionandoTodo = True
        ' Indeterminate is set by the list view handler when the user breaks a full selection, and
        ' the user's selection must then stay as it is, so only Checked and Unchecked select or
        ' clear every item.
        If Not CHKSeleccionarTodosLosPuntosDescartados.CheckState = CheckState.Indeterminate Then
            For i As Integer = 0 To LVRecuperarParametros.Items.Count - 1
                LVRecuperarParametros.Items(i).Selected = CHKSeleccionarTodosLosPuntosDescartados.Checked
            Next
        End If
        SeleccionandoTodo = False

    End Sub

    Private Sub LVRecuperarParametros_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LVRecuperarParametros.SelectedIndexChanged

        ' While the list view is disabled, selection changes neither touch the button nor the
        ' check box.
        If LVRecuperarParametros.Enabled Then
            If LVRecuperarParametros.SelectedIndices.Count > 0 Then
                BTNRecuperar.Enabled = True
            Else
                BTNRecuperar.Enabled = False
            End If
            ' Reacts only to user changes. Checked is also True for Indeterminate, so an already
            ' indeterminate box is simply set again. Example: 5 items all selected through the
            ' box, the user deselects one, 4 < 5, so the box goes Indeterminate. It is never set
            ' back to Checked here.
            If Not SeleccionandoTodo And CHKSeleccionarTodosLosPuntosDescartados.Checked Then
                If LVRecuperarParametros.SelectedIndices.Count < LVRecuperarParametros.Items.Count Then
                    CHKSeleccionarTodosLosPuntosDescartados.CheckState = CheckState.Indeterminate
                End If
            End If
        End If

    End Sub

    Friend Sub CHKSeleccionarTodosLosParametrosRegistrados_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHKSeleccionarTodosLosParametrosRegistrados.CheckStateChanged

        ' Same guard as in the recovered-points handler: it keeps
        ' LVParametrosRegistrados_SelectedIndexChanged from making the box indeterminate while
        ' every item is being selected.
        SeleccionandoTodo = True
        If Not CHKSeleccionarTodosLosParametrosRegistrados.CheckState = CheckState.Indeterminate Then
            For i As Integer = 0 To LVParametrosRegistrados.Items.Count - 1
                LVParametrosRegistrados.Items(i).Selected = CHKSeleccionarTodosLosParametrosRegistrados.Checked
            Next
        End If
        SeleccionandoTodo = False

    End Sub

    ''' <summary>
    ''' Load, rename and delete are enabled together whenever at least one registered parameter set
    ''' is selected. The check box becomes Indeterminate on the same rule as the recovered list.
    ''' </summary>
    Private Sub LVParametrosRegistrados_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LVParametrosRegistrados.SelectedIndexChanged

        If LVParametrosRegistrados.Enabled Then
            If LVParametrosRegistrados.SelectedIndices.Count > 0 Then
                BTNCargarParametros.Enabled = True
                BTNRenombrarParametros.Enabled = True
                BTNBorrarParametros.Enabled = True
            Else
                BTNCargarParametros.Enabled = False
                BTNRenombrarParametros.Enabled = False
                BTNBorrarParametros.Enabled = False
            End If
            If Not SeleccionandoTodo And CHKSeleccionarTodosLosParametrosRegistrados.Checked Then
                If LVParametrosRegistrados.SelectedIndices.Count < LVParametrosRegistrados.Items.Count Then
                    CHKSeleccionarTodosLosParametrosRegistrados.CheckState = CheckState.Indeterminate
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Does nothing while PPuntoActual is disabled. ACTUALIZADO fills the fields from the active
    ''' canvas form, or falls back to DESHABILITADO when no canvas is available. That fallback
    ''' recurses only once, because DESHABILITADO does not call back.
    ''' </summary>
    Friend Sub ConfiguraFormulario(ByVal Modo As Enumeraciones.ModoConfiguracionFormularios)

        If PPuntoActual.Enabled Then
            Select Case Modo
                Case FFExplorer.Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO
                    If Comun.MainFormInstance.FRMLienzoDisponible(Comun.MainFormInstance.FRMActivo) Then
                        ' The previous value is restored at the end rather than False, so a caller
                        ' that had already raised the flag keeps it raised.
                        Dim TraspasandoEstadoPrev As Boolean = Comun.TraspasandoEstado
                        Comun.TraspasandoEstado = True
                        TXTNombreParametros.Enabled = True
                        TXTComentarioParametros.Enabled = True
                        ' Saving the image is allowed when the active form is refreshing or not
                        ' computing a fractal, or when FRMLienzoProcesandose reports true.
                        BTNGuardarImagen.Enabled = (Comun.MainFormInstance.FRMActivo.Refresco OrElse Not Comun.MainFormInstance.FRMActivo.CalculandoFractal) OrElse Comun.MainFormInstance.FRMLienzoProcesandose()
                        ' An empty, unfocused name box gets the localized placeholder in grey, so
                        ' the user is not overwritten while typing.
                        If TXTNombreParametros.Text = Nothing And Not TXTNombreParametros.Focused Then
                            TXTNombreParametros.ForeColor = Color.FromArgb(128, 128, 128)
                            TXTNombreParametros.Text = Comun.Recursos.GetString("General_Nombre", Comun.CIRecursos)
                        End If
                        ' The stored comment is shown in black only when it is non-empty and
                        ' differs case-insensitively from the localized placeholder. Otherwise the
                        ' grey placeholder is shown, unless the user is in the box.
                        If Comun.MainFormInstance.FRMActivo._Parametros.Comentario <> Nothing And UCase(Comun.MainFormInstance.FRMActivo._Parametros.Comentario) <> UCase(Comun.Recursos.GetString("General_Comentario", Comun.CIRecursos)) Then
                            TXTComentarioParametros.ForeColor = Color.Black
                            Dim C As String = Comun.MainFormInstance.FRMActivo._Parametros.Comentario
                            ' A comment that parses as a date, which IsDate judges by the current
                            ' culture, is rewritten in Comun.FormatoMostrarHora with the invariant
                            ' culture.
                            If IsDate(C) Then
                                C = CDate(C).ToString(Comun.FormatoMostrarHora, Globalization.CultureInfo.InvariantCulture)
                            End If
                            TXTComentarioParametros.Text = C
                            ' Puts the caret after the last character instead of selecting the
                            ' text.
                            TXTComentarioParametros.Select(TXTComentarioParametros.Text.Length, 0)
                        Else
                            If Not TXTComentarioParametros.Focused Then
                                TXTComentarioParametros.ForeColor = Color.FromArgb(128, 128, 128)
                                TXTComentarioParametros.Text = Comun.Recursos.GetString("General_Comentario", Comun.CIRecursos)
                            End If
                        End If
                        ' The preview shows the active form's MBLienzo bitmap itself, and Refresh
                        ' repaints it at once.
                        PBVistaPrevia.Image = Comun.MainFormInstance.FRMActivo.MBLienzo
                        PBVistaPrevia.Refresh()
                        Comun.TraspasandoEstado = TraspasandoEstadoPrev
                    Else
                        ConfiguraFormulario(FFExplorer.Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO)
                    End If
                Case FFExplorer.Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO
                    ' Clears the preview and both boxes, then calls the LostFocus handlers
                    ' directly with Nothing arguments, so those handlers must not depend on sender
                    ' or e.
                    PBVistaPrevia.Image = Nothing
                    BTNGuardarImagen.Enabled = False
                    TXTNombreParametros.Enabled = False
                    TXTNombreParametros.Text = Nothing
                    TXTNombreParametros_LostFocus(Nothing, Nothing)
                    TXTComentarioParametros.Enabled = False
                    TXTComentarioParametros.Text = Nothing
                    TXTComentarioParametros_LostFocus(Nothing, Nothing)
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Locates the palette by name in the array for its type and uses that index i as the position
    ''' in four submenus, two thumbnail lists, LVPaletas and the palette lists on other forms. All
    ''' of these must therefore hold the same palettes in the same order as the array.
    ''' </summary>
    Friend Sub BorrarPaleta(ByVal NombrePaleta As String, ByVal Tipo As Enumeraciones.TipoPaleta)

        Try
            Dim i As Integer = 0
            Select Case Tipo
                Case Enumeraciones.TipoPaleta.EXTERNA
                    i = Array.IndexOf(Comun.MainFormInstance.PaletasExternas, NombrePaleta)
                Case Enumeraciones.TipoPaleta.PERSONALIZADA
                    i = Array.IndexOf(Comun.MainFormInstance.PaletasPersonalizadas, NombrePaleta)
            End Select
            Select Case Tipo
                Case Enumeraciones.TipoPaleta.EXTERNA
                    ' The file is deleted before anything in memory. If the delete throws, the
                    ' Catch shows the error and the arrays, menus and lists stay unchanged.
                    ' External palettes use ".F2C"; custom ones strip double quotes from the name
                    ' and use ".F2CC".
                    IO.File.Delete(Rutas.CarpetaPaletasFF & "\" & NombrePaleta & ".F2C")
                    Array.Clear(Comun.MainFormInstance.PaletasExternas, i, 1)
                    ' Removes slot i by shifting the tail left, then shrinking by one. Example:
                    ' length 4, i = 1, copies elements 2..3 into 1..2 (count 4-1-1 = 2), then
                    ' ReDim to upper bound 2 leaves length 3. For the last slot no copy is needed.
                    If i < Comun.MainFormInstance.PaletasExternas.Length - 1 Then
                        Array.Copy(Comun.MainFormInstance.PaletasExternas, i + 1, Comun.MainFormInstance.PaletasExternas, i, Comun.MainFormInstance.PaletasExternas.Length - 1 - i)
                    End If
                    ReDim Preserve Comun.MainFormInstance.PaletasExternas(Comun.MainFormInstance.PaletasExternas.Length - 2)
                    ' Each submenu holds one entry per external palette in array order, so the
                    ' same index removes the matching entry.
                    Comun.MainFormInstance.SubmenuBorrarPaletaExterna.DropDown.Items.Remove(Comun.MainFormInstance.SubmenuBorrarPaletaExterna.DropDown.Items(i))
                    Comun.MainFormInstance.SubmenuAplicarPaletaExterna.DropDown.Items.Remove(Comun.MainFormInstance.SubmenuAplicarPaletaExterna.DropDown.Items(i))
                    Comun.MainFormInstance.SubmenuLinealesColorearLineaDePaletaExterna.DropDown.Items.Remove(Comun.MainFormInstance.SubmenuLinealesColorearLineaDePaletaExterna.DropDown.Items(i))
                    Comun.MainFormInstance.SubmenuAutomatasColorearEstelaDePaletaExterna.DropDown.Items.Remove(Comun.MainFormInstance.SubmenuAutomatasColorearEstelaDePaletaExterna.DropDown.Items(i))
                    DLGSelector.ILMiniaturasPaletasExternas.Images.RemoveAt(i)
                    ILMiniaturasPaletasExternas.Images.RemoveAt(i)
                    ' LVPaletas shows only the type chosen in CBTipoPaleta: index 1 lists external
                    ' palettes and index 2 custom ones, so other views are left alone.
                    If CBTipoPaleta.SelectedIndex = 1 Then
                        LVPaletas.Items.Remove(LVPaletas.Items(i))
                    End If
                Case Enumeraciones.TipoPaleta.PERSONALIZADA
                    IO.File.Delete(Rutas.CarpetaPaletasFF & "\" & Replace(NombrePaleta, """", Nothing) & ".F2CC")
                    Array.Clear(Comun.MainFormInstance.PaletasPersonalizadas, i, 1)
                    If i < Comun.MainFormInstance.PaletasPersonalizadas.Length - 1 Then
                        Array.Copy(Comun.MainFormInstance.PaletasPersonalizadas, i + 1, Comun.MainFormInstance.PaletasPersonalizadas, i, Comun.MainFormInstance.PaletasPersonalizadas.Length - 1 - i)
                    End If
                    ReDim Preserve Comun.MainFormInstance.PaletasPersonalizadas(Comun.MainFormInstance.PaletasPersonalizadas.Length - 2)
                    Comun.MainFormInstance.SubmenuBorrarPaletaPersonalizada.DropDown.Items.Remove(Comun.MainFormInstance.SubmenuBorrarPaletaPersonalizada.DropDown.Items(i))
                    Comun.MainFormInstance.SubmenuAplicarPaletaPersonalizada.DropDown.Items.Remove(Comun.MainFormInstance.SubmenuAplicarPaletaPersonalizada.DropDown.Items(i))
                    Comun.MainFormInstance.SubmenuLinealesColorearLineaDePaletaPersonalizada.DropDown.Items.Remove(Comun.MainFormInstance.SubmenuLinealesColorearLineaDePaletaPersonalizada.DropDown.Items(i))
                    Comun.MainFormInstance.SubmenuAutomatasColorearEstelaDePaletaPersonalizada.DropDown.Items.Remove(Comun.MainFormInstance.SubmenuAutomatasColorearEstelaDePaletaPersonalizada.DropDown.Items(i))
                    DLGSelector.ILMiniaturasPaletasPersonalizadas.Images.RemoveAt(i)
                    ILMiniaturasPaletasPersonalizadas.Images.RemoveAt(i)
                    If CBTipoPaleta.SelectedIndex = 2 Then
                        LVPaletas.Items.Remove(LVPaletas.Items(i))
                    End If
            End Select
            Dim TraspasandoEstadoPrev As Boolean = Comun.TraspasandoEstado
            Comun.TraspasandoEstado = True
            ' Compares the combo's SelectedIndex directly with Tipo, treating the combo order and
            ' the enum values as the same numbering.
            If FRMEdicion.CBTipoPaletaPrincipal.SelectedIndex = Tipo Then
                ' When the deleted palette is selected, the selection moves to the first entry, or
                ' is cleared if it is the only one, before the entry is removed.
                If FRMEdicion.LBPaletas.SelectedIndex > -1 AndAlso (FRMEdicion.LBPaletas.SelectedItem.ToString = FRMEdicion.LBPaletas.Items(i).ToString) Then
                    If FRMEdicion.LBPaletas.Items.Count > 1 Then
                        FRMEdicion.LBPaletas.SelectedIndex = 0
                    Else
                        FRMEdicion.LBPaletas.SelectedIndex = -1
                    End If
                End If
                ' Removes only when the name sits at the same index i, which confirms that this
                ' list mirrors the array.
                If FRMEdicion.LBPaletas.Items.IndexOf(NombrePaleta) = i Then
                    ' Windows raises SelectedIndexChanged on a removal only when the removed entry is
                    ' the selected one. Mono also raises it when it moves the selection off the last
                    ' entry while the removed one is still listed, and the handler then loads the
                    ' deleted palette, so the handler is held off when another entry is selected.
                    Dim OtraSeleccionada As Boolean = FRMEdicion.LBPaletas.SelectedIndex <> i
                    If OtraSeleccionada Then RemoveHandler FRMEdicion.LBPaletas.SelectedIndexChanged, AddressOf FRMEdicion.LBPaletas_SelectedIndexChanged
                    FRMEdicion.LBPaletas.Items.Remove(FRMEdicion.LBPaletas.Items(i))
                    ' Reattached straight after the removal so later user selections load palettes
                    ' again.
                    If OtraSeleccionada Then AddHandler FRMEdicion.LBPaletas.SelectedIndexChanged, AddressOf FRMEdicion.LBPaletas_SelectedIndexChanged
                End If
            End If
            ' A coloring preview that uses the deleted palette is turned off, and the coloring
            ' falls back to the main palette.
            If FRMEdicion.CHKVerColoracionActual.Checked And FRMEdicion.PaletaColoracion.Nombre = NombrePaleta Then
                FRMEdicion.CHKVerColoracionActual.Checked = False
                FRMEdicion.PaletaColoracion = FRMEdicion.PaletaPrincipal
            End If
            ' The trap palette list is considered only once a type has been chosen for it, then
            ' follows the same move-selection-then-remove steps.
            If FRMEdicion.CBTipoPaletaTrampa.SelectedIndex > -1 Then
                If FRMEdicion.CBTipoPaletaTrampa.SelectedIndex = Tipo Then
                    If FRMEdicion.CBPaletas.SelectedIndex > -1 AndAlso (FRMEdicion.CBPaletas.SelectedItem.ToString = FRMEdicion.CBPaletas.Items(i).ToString) Then
                        If FRMEdicion.CBPaletas.Items.Count > 1 Then
                            FRMEdicion.CBPaletas.SelectedIndex = 0
                        Else
                            FRMEdicion.CBPaletas.SelectedIndex = -1
                        End If
                    End If
                    If FRMEdicion.CBPaletas.Items.IndexOf(NombrePaleta) = i Then
                        FRMEdicion.CBPaletas.Items.Remove(FRMEdicion.CBPaletas.Items(i))
                    End If
                End If
            End If
            ' FRMAgregado, FRMRuido and FRMDiagrama each get the same treatment, but only when
            ' their type combo shows the deleted palette's type.
            If FRMAgregado.CBTipoPaleta.SelectedIndex = Tipo Then
                If FRMAgregado.CBPaletas.SelectedIndex > -1 AndAlso (FRMAgregado.CBPaletas.SelectedItem.ToString = FRMAgregado.CBPaletas.Items(i).ToString) Then
                    If FRMAgregado.CBPaletas.Items.Count > 1 Then
                        FRMAgregado.CBPaletas.SelectedIndex = 0
                    Else
                        FRMAgregado.CBPaletas.SelectedIndex = -1
                    End If
                End If
                If FRMAgregado.CBPaletas.Items.IndexOf(NombrePaleta) = i Then
                    FRMAgregado.CBPaletas.Items.Remove(FRMAgregado.CBPaletas.Items(i))
                End If
            End If
            If FRMRuido.CBTipoPaleta.SelectedIndex = Tipo Then
                If FRMRuido.CBPaletas.SelectedIndex > -1 AndAlso (FRMRuido.CBPaletas.SelectedItem.ToString = FRMRuido.CBPaletas.Items(i).ToString) Then
                    If FRMRuido.CBPaletas.Items.Count > 1 Then
                        FRMRuido.CBPaletas.SelectedIndex = 0
                    Else
                        FRMRuido.CBPaletas.SelectedIndex = -1
                    End If
                End If
                If FRMRuido.CBPaletas.Items.IndexOf(NombrePaleta) = i Then
                    FRMRuido.CBPaletas.Items.Remove(FRMRuido.CBPaletas.Items(i))
                End If
            End If
            If FRMDiagrama.CBTipoPaleta.SelectedIndex = Tipo Then
                If FRMDiagrama.CBPaletas.SelectedIndex > -1 AndAlso (FRMDiagrama.CBPaletas.SelectedItem.ToString = FRMDiagrama.CBPaletas.Items(i).ToString) Then
                    If FRMDiagrama.CBPaletas.Items.Count > 1 Then
                        FRMDiagrama.CBPaletas.SelectedIndex = 0
                    Else
                        FRMDiagrama.CBPaletas.SelectedIndex = -1
                    End If
                End If
                If FRMDiagrama.CBPaletas.Items.IndexOf(NombrePaleta) = i Then
                    FRMDiagrama.CBPaletas.Items.Remove(FRMDiagrama.CBPaletas.Items(i))
                End If
            End If
            ' FRMPaletas is updated only for custom palettes.
            If Tipo = Enumeraciones.TipoPaleta.PERSONALIZADA Then
                If FRMPaletas.CBPaletas.SelectedIndex > -1 AndAlso (FRMPaletas.CBPaletas.SelectedItem.ToString = FRMPaletas.CBPaletas.Items(i).ToString) Then
                    If FRMPaletas.CBPaletas.Items.Count > 1 Then
                        FRMPaletas.CBPaletas.SelectedIndex = 0
                    Else
                        FRMPaletas.CBPaletas.SelectedIndex = -1
                    End If
                End If
                If FRMPaletas.CBPaletas.Items.IndexOf(NombrePaleta) = i Then
                    FRMPaletas.CBPaletas.Items.Remove(FRMPaletas.CBPaletas.Items(i))
                End If
            End If
            Comun.TraspasandoEstado = TraspasandoEstadoPrev
        Catch ex As Exception When Err.Number <> 0
            If Err.Number = 57 Then
                MsgBox(Replace(Comun.Recursos.GetString("FRMArchivo_Mensaje02", Comun.CIRecursos), "###", NombrePaleta), MsgBoxStyle.Exclamation, Comun.Recursos.GetString("General_Atencion", Comun.CIRecursos))
            Else
                MsgBox(Err.Description, MsgBoxStyle.Exclamation, Comun.Recursos.GetString("General_Atencion", Comun.CIRecursos))
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Unlike palettes, patterns are found by key (the full file name, extension included) in the
    ''' menus, image lists and LVPatrones. Only FRMEdicion.LBPatrones and the array use the position
    ''' i.
    ''' </summary>
    Friend Sub BorrarPatron(ByVal NombrePatron As String)

        ' Forces a full collection on every call, before the file is deleted.
        GC.Collect()

        Try
            Dim i As Integer = Array.IndexOf(Comun.MainFormInstance.Patrones, NombrePatron)
            IO.File.Delete(Rutas.CarpetaPatronesFF & "\" & NombrePatron)
            Array.Clear(Comun.MainFormInstance.Patrones, i, 1)
            Comun.MainFormInstance.SubmenuBorrarPatron.DropDown.Items.Remove(Comun.MainFormInstance.SubmenuBorrarPatron.DropDown.Items(NombrePatron))
            Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPatron.DropDown.Items.Remove(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPatron.DropDown.Items(NombrePatron))
            DLGSelector.ILMiniaturasPatrones.Images.RemoveByKey(NombrePatron)
            ILMiniaturasPatrones.Images.RemoveByKey(NombrePatron)
            LVPatrones.Items.Remove(LVPatrones.Items(NombrePatron))
            ' A selected pattern that is about to go is replaced by the localized default entry.
            ' This relies on LBPatrones indices matching the array.
            If FRMEdicion.LBPatrones.SelectedIndex = i Then
                FRMEdicion.LBPatrones.SelectedIndex = FRMEdicion.LBPatrones.Items.IndexOf(Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIRecursos))
            End If
            Dim TraspasandoEstadoPrev As Boolean = Comun.TraspasandoEstado
            Comun.TraspasandoEstado = True
            ' The removal runs with TraspasandoEstado raised, and the previous value is restored
            ' straight after.
            FRMEdicion.LBPatrones.Items.Remove(FRMEdicion.LBPatrones.Items(i))
            Comun.TraspasandoEstado = TraspasandoEstadoPrev
            ' The array is shifted and shrunk only after the list removal, using the same
            ' tail-copy steps as in BorrarPaleta.
            If i < Comun.MainFormInstance.Patrones.Length - 1 Then
                Array.Copy(Comun.MainFormInstance.Patrones, i + 1, Comun.MainFormInstance.Patrones, i, Comun.MainFormInstance.Patrones.Length - 1 - i)
            End If
            ReDim Preserve Comun.MainFormInstance.Patrones(Comun.MainFormInstance.Patrones.Length - 2)
            ' Cached thumbnails are named from the upper-cased name and extension. Example:
            ' "Red.png" gives the pattern "RED_PNG_*.F2B".
            Dim Nombre As String = UCase(IO.Path.GetFileNameWithoutExtension(NombrePatron))
            Dim Extension As String = Mid(UCase(IO.Path.GetExtension(NombrePatron)), 2)
            Dim Carpeta As New IO.DirectoryInfo(Rutas.CarpetaMiniaturasPatronesFF)
            Dim Ficheros() As IO.FileInfo = Carpeta.GetFiles(Nombre & "_" & Extension & "_*.F2B")
            ' The thumbnail is deleted only when exactly one file matches. With none or several,
            ' all are left in place.
            If Ficheros.Length = 1 Then
                Ficheros(0).Delete()
            End If
        Catch ex As Exception When Err.Number <> 0
            ' Handles errors the same way as BorrarPaleta, with the pattern name in the message.
            If Err.Number = 57 Then
                MsgBox(Replace(Comun.Recursos.GetString("FRMArchivo_Mensaje02", Comun.CIRecursos), "###", NombrePatron), MsgBoxStyle.Exclamation, Comun.Recursos.GetString("General_Atencion", Comun.CIRecursos))
            Else
                MsgBox(Err.Description, MsgBoxStyle.Exclamation, Comun.Recursos.GetString("General_Atencion", Comun.CIRecursos))
            End If
        End Try

    End Sub

End Class
