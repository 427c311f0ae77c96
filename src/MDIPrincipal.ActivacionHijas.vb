' Tracks which canvas child of the MDI parent is the current one and keeps the shared tool windows
' in step with it, and fills the "fit to size" menus with the supported window resolutions.
' MDIPrincipal_MdiChildActivate is the activation handler. It reads and updates the shared
' FRMActivo reference, toggles SubmenuCopiarLienzo, and then either calls ConfiguraEntorno or
' switches every visible tool window to DESHABILITADO. FRMLienzoTarea is consulted only to decide
' whether the tasks window is disabled as well. AñadeTamañosVentana is independent of the
' activation logic: it builds one menu item per resolution and ratio, and enables each item only
' if the whole window would stay within the system's size limits.
Partial Friend Class MDIPrincipal
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Canvas tied to the tasks window; while FRMLienzoDisponible reports it available, the
    ''' fallback path below leaves FRMTareas untouched even if every other tool window is disabled.
    ''' </summary>
    Friend FRMLienzoTarea As FRMLienzo
    ''' <summary>
    ''' Has three exits: nothing active or still starting up; a canvas became active; or a
    ''' non-canvas child became active, in which case a canvas to work with is found or the tools
    ''' are disabled.
    ''' </summary>
    Friend Sub MDIPrincipal_MdiChildActivate(sender As Object, e As EventArgs) Handles Me.MdiChildActivate
        ' Uses Or, so both operands are always evaluated. The kaleidoscope window is refreshed in
        ' ACTUALIZADO mode only when it is hidden and its preview box and fractal option are both
        ' checked; otherwise nothing happens.
        If (IsNothing(Me.ActiveMdiChild) Or Me.Iniciando) Then
            If (Not FRMCaleidoscopio.Visible) Then
                If (FRMCaleidoscopio.CHKPrevisualizarCaleidoscopio.Checked AndAlso FRMCaleidoscopio.RBFractal.Checked) Then
                    FRMCaleidoscopio.ConfiguraFormulario(ModoConfiguracionFormularios.ACTUALIZADO)
                End If
            End If
            Exit Sub
        End If
        ' Canvas path: the activated child becomes FRMActivo and the copy-canvas submenu is
        ' enabled before returning, so the final disable at the end is never reached here.
        If (FRMEsLienzo(Me.ActiveMdiChild)) Then
            FRMActivo = Me.ActiveMdiChild
            ' Pumps the message queue until the form has a window handle, so ComunicaEstado runs
            ' on a realised window; the loop has no timeout and spins for as long as the handle is
            ' missing.
            While Not FRMActivo.IsHandleCreated
                Application.DoEvents()
            End While
            FRMActivo.ComunicaEstado(False)
            SubmenuCopiarLienzo.Enabled = True
            ' Exactly one canvas keeps its icon, the active one; every other canvas child has
            ' ShowIcon turned off, so the icon marks the current canvas. Non-canvas children are
            ' not touched.
            For Each Formulario In Me.MdiChildren
                If (FRMEsLienzo(Formulario)) Then
                    Formulario.ShowIcon = Formulario.Equals(FRMActivo)
                End If
            Next
            SubmenuCopiarLienzo.Enabled = True
            Exit Sub
        End If

        ' SELECTIVO is kept when FRMActivo is still usable. It becomes COMPLETO only when the loop
        ' below adopts a different canvas.
        Dim ConfiguraciónEntorno As ModoConfiguracionEntorno = ModoConfiguracionEntorno.SELECTIVO
        ' Scans the children from the last index to the first and adopts the first canvas that is
        ' not the old FRMActivo. Example: children {A, T, B}, with B the old FRMActivo and T not a
        ' canvas: i=2 skips B, i=1 skips T, i=0 adopts A with its icon shown. If no other canvas
        ' exists, FRMActivo keeps its old value.
        If (Not FRMLienzoDisponible(FRMActivo)) Then
            For i As Integer = Me.MdiChildren.Length - 1 To 0 Step -1
                If (FRMEsLienzo(Me.MdiChildren(i))) Then
                    If (Not Equals(Me.MdiChildren(i), FRMActivo)) Then
                        FRMActivo = Me.MdiChildren(i)
                        Me.MdiChildren(i).ShowIcon = True
                        ConfiguraciónEntorno = ModoConfiguracionEntorno.COMPLETO
                        Exit For
                    End If
                End If
            Next

        End If
        ' Reached with either the adopted canvas or the unchanged old one. If that form is hidden
        ' or being disposed, no canvas is left to serve the tools, so each visible tool window is
        ' disabled; otherwise the environment is rebuilt in the chosen mode.
        If (Not FRMActivo.Visible OrElse FRMActivo.Disposing) Then
            If (FRMParametros.Visible) Then FRMParametros.ConfiguraFormulario(ModoConfiguracionFormularios.DESHABILITADO)
            If (FRMEdicion.Visible) Then FRMEdicion.ConfiguraFormulario(ModoConfiguracionFormularios.DESHABILITADO)
            If (FRMPaletas.Visible) Then FRMPaletas.ConfiguraFormulario(ModoConfiguracionFormularios.DESHABILITADO)
            If (FRMTrampa.Visible) Then FRMTrampa.ConfiguraFormulario(ModoConfiguracionFormularios.DESHABILITADO)
            If (FRMOpciones.Visible) Then FRMOpciones.ConfiguraFormulario(ModoConfiguracionFormularios.DESHABILITADO)
            If (FRMInformacion.Visible) Then FRMInformacion.ConfiguraFormulario(ModoConfiguracionFormularios.DESHABILITADO)
            If (FRMFiltroAntialias.Visible) Then FRMFiltroAntialias.ConfiguraFormulario(ModoConfiguracionFormularios.DESHABILITADO)
            If (FRMArchivo.Visible) Then FRMArchivo.ConfiguraFormulario(ModoConfiguracionFormularios.DESHABILITADO)
            If (FRMRegistrarParametros.Visible) Then FRMRegistrarParametros.ConfiguraFormulario(ModoConfiguracionFormularios.DESHABILITADO)
            ' These five windows are reconfigured through their parameterless ConfiguraFormulario
            ' instead of being passed DESHABILITADO.
            If (FRMExportarParametros.Visible) Then FRMExportarParametros.ConfiguraFormulario()
            If (FRMAgregado.Visible) Then FRMAgregado.ConfiguraFormulario()
            If (FRMRuido.Visible) Then FRMRuido.ConfiguraFormulario()
            If (FRMDiagrama.Visible) Then FRMDiagrama.ConfiguraFormulario()
            If (FRMFormula.Visible) Then FRMFormula.ConfiguraFormulario()
            ' Uses And, so FRMLienzoDisponible is evaluated even when the tasks window is hidden;
            ' the window is disabled only while its own canvas is not available.
            If (FRMTareas.Visible And Not FRMLienzoDisponible(FRMLienzoTarea)) Then FRMTareas.ConfiguraFormulario(ModoConfiguracionFormularios.DESHABILITADO)
            If (FRMMapaJulias.Visible) Then FRMMapaJulias.ConfiguraFormulario(ModoConfiguracionFormularios.DESHABILITADO)
            If (FRMDescriptorLagrangiano.Visible) Then FRMDescriptorLagrangiano.ConfiguraFormulario(ModoConfiguracionFormularios.DESHABILITADO)

            ' The Julia viewer canvases are checked with FRMLienzoDisponible rather than Visible,
            ' and each is disabled through its own viewer-specific configure method.
            If (FRMLienzoDisponible(FRMLienzoVisorJulias)) Then FRMLienzoVisorJulias.ConfiguraFormulario_VisorJulia(ModoConfiguracionFormularios.DESHABILITADO)
            If (FRMLienzoDisponible(FRMLienzoVisorJuliter)) Then FRMLienzoVisorJuliter.ConfiguraFormulario_VisorJuliter(ModoConfiguracionFormularios.DESHABILITADO)

            If (FRMRiemann.Visible) Then FRMRiemann.ConfiguraFormulario(ModoConfiguracionFormularios.DESHABILITADO)
            If (FRMRenderizador.Visible) Then FRMRenderizador.ConfiguraFormulario(ModoConfiguracionFormularios.DESHABILITADO)

            If (DLGVisorFormulas.Visible) Then
                DLGVisorFormulas.ConfiguraFormulario(ModoConfiguracionFormularios.DESHABILITADO)
            End If

            If (FRMTamaño.Visible) Then
                FRMTamaño.ConfiguraFormulario(ModoConfiguracionFormularios.DESHABILITADO)
            End If
            If (FRMCaleidoscopio.Visible) Then
                FRMCaleidoscopio.ConfiguraFormulario(ModoConfiguracionFormularios.DESHABILITADO)
            End If

        Else
            ' ConfiguraEntorno receives COMPLETO only when a replacement canvas was adopted above.
            ConfiguraEntorno(ConfiguraciónEntorno)
        End If
        ' Both non-canvas outcomes leave copy-canvas disabled, because the active child here is
        ' not a canvas.
        SubmenuCopiarLienzo.Enabled = False
    End Sub
    ''' <summary>
    ''' Fills eleven size submenus: five landscape ratios, five portrait ratios built from the same
    ''' lists with width and height swapped, and the 1:1 list, which also feeds the maze resize
    ''' menu. Adding items without clearing the menus means a second call would duplicate them.
    ''' </summary>
    Private Sub AñadeTamañosVentana()

        Dim AlPulsarTamañoRA100 As New System.EventHandler(AddressOf EjecutaEventoAjustaTamaño)
        Dim AlPulsarTamañoRA100Laberinto As New System.EventHandler(AddressOf EjecutaEventoAjustaTamañoLaberinto)
        ' Frame thickness is the outer size minus the client size. For example, Width 816 with
        ' ClientSize.Width 800 gives 16, so an 800-pixel-wide resolution needs an 816-pixel
        ' window.
        Dim AnchuraBordesVentana As Integer = Me.Width - ClientSize.Width
        Dim AlturaBordesVentana As Integer = Me.Height - ClientSize.Height

        Dim MenuItem As ToolStripItem = Nothing
        Dim MenuItemLaberinto As ToolStripItem = Nothing

        For Each Resolución As Size In FRMTamaño.ResolucionesSoportadas100
            ' The text shows "W x H", and the item Name holds the same numbers as "W,H". Every
            ' size item shares the one EjecutaEventoAjustaTamaño handler.
            MenuItem = New ToolStripMenuItem(CStr(Resolución.Width) & " x " & CStr(Resolución.Height), Nothing, AlPulsarTamañoRA100, CStr(Resolución.Width) & "," & CStr(Resolución.Height))

            ' The item is enabled only if the client size plus the frame fits between
            ' SystemInformation.MinimumWindowSize and MaxWindowTrackSize on both axes. With a
            ' 16-pixel frame and a 1:1 size of 2000, the required 2016 must not exceed
            ' MaxWindowTrackSize.Width.
            MenuItem.Enabled = (AnchuraBordesVentana + Resolución.Width >= SystemInformation.MinimumWindowSize.Width AndAlso
                AnchuraBordesVentana + Resolución.Width <= SystemInformation.MaxWindowTrackSize.Width AndAlso
                AlturaBordesVentana + Resolución.Height >= SystemInformation.MinimumWindowSize.Height AndAlso
                AlturaBordesVentana + Resolución.Height <= SystemInformation.MaxWindowTrackSize.Height)

            SubmenuAjustarATamañoRA100.DropDown.Items.Add(MenuItem)
            ' The maze item uses the same text, Name and Enabled result as the size item just
            ' built, but with the maze handler.
            MenuItemLaberinto = New ToolStripMenuItem(CStr(Resolución.Width) & " x " & CStr(Resolución.Height), Nothing, AlPulsarTamañoRA100Laberinto, CStr(Resolución.Width) & "," & CStr(Resolución.Height))
            MenuItemLaberinto.Enabled = MenuItem.Enabled
            MenuItemLaberinto.Tag = Resolución.Width '1:1
            SubmenuLaberintoNuevoTamaño.DropDown.Items.Add(MenuItemLaberinto)
        Next
        ' The other ratio lists feed only the size menus, not the maze menu.
        For Each Resolución As Size In FRMTamaño.ResolucionesSoportadas133
            MenuItem = New ToolStripMenuItem(CStr(Resolución.Width) & " x " & CStr(Resolución.Height), Nothing, AlPulsarTamañoRA100, CStr(Resolución.Width) & "," & CStr(Resolución.Height))

            MenuItem.Enabled = (AnchuraBordesVentana + Resolución.Width >= SystemInformation.MinimumWindowSize.Width AndAlso
                AnchuraBordesVentana + Resolución.Width <= SystemInformation.MaxWindowTrackSize.Width AndAlso
                AlturaBordesVentana + Resolución.Height >= SystemInformation.MinimumWindowSize.Height AndAlso
                AlturaBordesVentana + Resolución.Height <= SystemInformation.MaxWindowTrackSize.Height)

            SubmenuAjustarATamañoRA133.DropDown.Items.Add(MenuItem)
        Next
        For Each Resolución As Size In FRMTamaño.ResolucionesSoportadas150
            MenuItem = New ToolStripMenuItem(CStr(Resolución.Width) & " x " & CStr(Resolución.Height), Nothing, AlPulsarTamañoRA100, CStr(Resolución.Width) & "," & CStr(Resolución.Height))

            MenuItem.Enabled = (AnchuraBordesVentana + Resolución.Width >= SystemInformation.MinimumWindowSize.Width AndAlso
                AnchuraBordesVentana + Resolución.Width <= SystemInformation.MaxWindowTrackSize.Width AndAlso
                AlturaBordesVentana + Resolución.Height >= SystemInformation.MinimumWindowSize.Height AndAlso
                AlturaBordesVentana + Resolución.Height <= SystemInformation.MaxWindowTrackSize.Height)

            SubmenuAjustarATamañoRA150.DropDown.Items.Add(MenuItem)
        Next
        For Each Resolución As Size In FRMTamaño.ResolucionesSoportadas160
            MenuItem = New ToolStripMenuItem(CStr(Resolución.Width) & " x " & CStr(Resolución.Height), Nothing, AlPulsarTamañoRA100, CStr(Resolución.Width) & "," & CStr(Resolución.Height))

            MenuItem.Enabled = (AnchuraBordesVentana + Resolución.Width >= SystemInformation.MinimumWindowSize.Width AndAlso
                AnchuraBordesVentana + Resolución.Width <= SystemInformation.MaxWindowTrackSize.Width AndAlso
                AlturaBordesVentana + Resolución.Height >= SystemInformation.MinimumWindowSize.Height AndAlso
                AlturaBordesVentana + Resolución.Height <= SystemInformation.MaxWindowTrackSize.Height)

            SubmenuAjustarATamañoRA160.DropDown.Items.Add(MenuItem)
        Next
        For Each Resolución As Size In FRMTamaño.ResolucionesSoportadas177
            MenuItem = New ToolStripMenuItem(CStr(Resolución.Width) & " x " & CStr(Resolución.Height), Nothing, AlPulsarTamañoRA100, CStr(Resolución.Width) & "," & CStr(Resolución.Height))

            MenuItem.Enabled = (AnchuraBordesVentana + Resolución.Width >= SystemInformation.MinimumWindowSize.Width AndAlso
                AnchuraBordesVentana + Resolución.Width <= SystemInformation.MaxWindowTrackSize.Width AndAlso
                AlturaBordesVentana + Resolución.Height >= SystemInformation.MinimumWindowSize.Height AndAlso
                AlturaBordesVentana + Resolución.Height <= SystemInformation.MaxWindowTrackSize.Height)

            SubmenuAjustarATamañoRA177.DropDown.Items.Add(MenuItem)
        Next
        For Each Resolución As Size In FRMTamaño.ResolucionesSoportadas239
            MenuItem = New ToolStripMenuItem(CStr(Resolución.Width) & " x " & CStr(Resolución.Height), Nothing, AlPulsarTamañoRA100, CStr(Resolución.Width) & "," & CStr(Resolución.Height))

            MenuItem.Enabled = (AnchuraBordesVentana + Resolución.Width >= SystemInformation.MinimumWindowSize.Width AndAlso
                AnchuraBordesVentana + Resolución.Width <= SystemInformation.MaxWindowTrackSize.Width AndAlso
                AlturaBordesVentana + Resolución.Height >= SystemInformation.MinimumWindowSize.Height AndAlso
                AlturaBordesVentana + Resolución.Height <= SystemInformation.MaxWindowTrackSize.Height)

            SubmenuAjustarATamañoRA239.DropDown.Items.Add(MenuItem)
        Next

        ' Portrait variants reuse the landscape lists with the axes swapped. A 1.33 entry of 800 x
        ' 600 becomes an item labelled "600 x 800" named "600,800".
        For Each Resolución As Size In FRMTamaño.ResolucionesSoportadas133
            MenuItem = New ToolStripMenuItem(CStr(Resolución.Height) & " x " & CStr(Resolución.Width), Nothing, AlPulsarTamañoRA100, CStr(Resolución.Height) & "," & CStr(Resolución.Width))

            ' The limit check swaps the axes too: Resolución.Height is compared with the width
            ' limits and Resolución.Width with the height limits, matching the portrait size the
            ' item offers.
            MenuItem.Enabled = (AnchuraBordesVentana + Resolución.Height >= SystemInformation.MinimumWindowSize.Width AndAlso
                AnchuraBordesVentana + Resolución.Height <= SystemInformation.MaxWindowTrackSize.Width AndAlso
                AlturaBordesVentana + Resolución.Width >= SystemInformation.MinimumWindowSize.Height AndAlso
                AlturaBordesVentana + Resolución.Width <= SystemInformation.MaxWindowTrackSize.Height)

            SubmenuAjustarATamañoRA133V.DropDown.Items.Add(MenuItem)
        Next
        For Each Resolución As Size In FRMTamaño.ResolucionesSoportadas150
            MenuItem = New ToolStripMenuItem(CStr(Resolución.Height) & " x " & CStr(Resolución.Width), Nothing, AlPulsarTamañoRA100, CStr(Resolución.Height) & "," & CStr(Resolución.Width))

            MenuItem.Enabled = (AnchuraBordesVentana + Resolución.Height >= SystemInformation.MinimumWindowSize.Width AndAlso
                AnchuraBordesVentana + Resolución.Height <= SystemInformation.MaxWindowTrackSize.Width AndAlso
                AlturaBordesVentana + Resolución.Width >= SystemInformation.MinimumWindowSize.Height AndAlso
                AlturaBordesVentana + Resolución.Width <= SystemInformation.MaxWindowTrackSize.Height)

            SubmenuAjustarATamañoRA150V.DropDown.Items.Add(MenuItem)
        Next
        For Each Resolución As Size In FRMTamaño.ResolucionesSoportadas160
            MenuItem = New ToolStripMenuItem(CStr(Resolución.Height) & " x " & CStr(Resolución.Width), Nothing, AlPulsarTamañoRA100, CStr(Resolución.Height) & "," & CStr(Resolución.Width))

            MenuItem.Enabled = (AnchuraBordesVentana + Resolución.Height >= SystemInformation.MinimumWindowSize.Width AndAlso
                AnchuraBordesVentana + Resolución.Height <= SystemInformation.MaxWindowTrackSize.Width AndAlso
                AlturaBordesVentana + Resolución.Width >= SystemInformation.MinimumWindowSize.Height AndAlso
                AlturaBordesVentana + Resolución.Width <= SystemInformation.MaxWindowTrackSize.Height)

            SubmenuAjustarATamañoRA160V.DropDown.Items.Add(MenuItem)
        Next
        For Each Resolución As Size In FRMTamaño.ResolucionesSoportadas177
            MenuItem = New ToolStripMenuItem(CStr(Resolución.Height) & " x " & CStr(Resolución.Width), Nothing, AlPulsarTamañoRA100, CStr(Resolución.Height) & "," & CStr(Resolución.Width))

            MenuItem.Enabled = (AnchuraBordesVentana + Resolución.Height >= SystemInformation.MinimumWindowSize.Width AndAlso
                AnchuraBordesVentana + Resolución.Height <= SystemInformation.MaxWindowTrackSize.Width AndAlso
                AlturaBordesVentana + Resolución.Width >= SystemInformation.MinimumWindowSize.Height AndAlso
                AlturaBordesVentana + Resolución.Width <= SystemInformation.MaxWindowTrackSize.Height)

            SubmenuAjustarATamañoRA177V.DropDown.Items.Add(MenuItem)
        Next
        For Each Resolución As Size In FRMTamaño.ResolucionesSoportadas239
            MenuItem = New ToolStripMenuItem(CStr(Resolución.Height) & " x " & CStr(Resolución.Width), Nothing, AlPulsarTamañoRA100, CStr(Resolución.Height) & "," & CStr(Resolución.Width))

            ' Same swapped check for the widest ratio; its portrait items go to
            ' SubmenuAjustarATamañoRA239V.
            MenuItem.Enabled = (AnchuraBordesVentana + Resolución.Height >= SystemInformation.MinimumWindowSize.Width AndAlso
                AnchuraBordesVentana + Resolución.Height <= SystemInformation.MaxWindowTrackSize.Width AndAlso
                AlturaBordesVentana + Resolución.Width >= SystemInformation.MinimumWindowSize.Height AndAlso
                AlturaBordesVentana + Resolución.Width <= SystemInformation.MaxWindowTrackSize.Height)

            SubmenuAjustarATamañoRA239V.DropDown.Items.Add(MenuItem)
        Next
    End Sub

End Class
