' Keeps the main window's menus in step with the active fractal form: each DropDownOpening handler
' recomputes the Enabled, Checked and Text of its items from FRMActivo at the moment the menu
' opens, so nothing has to be updated while the menu is closed. The checks read the same few
' facts: whether the form is visible, whether a task (Tarea) is running, whether a fractal is
' being calculated, and the algorithm in its _Parametros. Several submenus hand their refresh to
' ChequeaItems… and Actualiza… helpers of this class. Parent items of option groups are shown
' checked whenever any of their child menu items is checked.
Partial Friend Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    Private Sub MSPrincipal_MenuDeactivate(sender As Object, e As EventArgs) Handles MSPrincipal.MenuDeactivate
        ' Mono cierra el menú y lanza el Click de la opción dentro del MouseUp de su desplegable, que
        ' tiene el ratón capturado hasta que el Click vuelve: con un cálculo lanzado desde el menú, el
        ' primer clic iba al desplegable ya oculto. La captura es una para toda la aplicación, y
        ' tomarla y soltarla con la barra de menús la libera antes del Click.
        MSPrincipal.Capture = True : MSPrincipal.Capture = False
    End Sub

    ''' <summary>
    ''' VB gives Not precedence over And, and And over Or, so this reads (Not Visible) Or (task
    ''' running And Not FRMTareas.Deteniendo). A hidden form disables all three items. While a task
    ''' is stopping, control falls through and the items follow the calculation state instead. Or
    ''' and And evaluate every operand, so FRMActivo must not be Nothing here.
    ''' </summary>
    Private Sub MenuCalculo_DropDownOpening(sender As Object, e As EventArgs) Handles MenuCalculo.DropDownOpening
        If Not FRMActivo.Visible Or FRMActivo.Tarea <> Enumeraciones.TipoTarea.NINGUNA And Not FRMTareas.Deteniendo Then
            SubmenuContinuarCalculo.Enabled = False
            SubmenuPausarCalculo.Enabled = False
            SubmenuRecalcular.Enabled = False
        Else
            If Not FRMActivo.CalculandoFractal Then
                ' Continuing needs a recorded interruption. Interrupcion = 0 leaves only
                ' Recalcular usable.
                SubmenuContinuarCalculo.Enabled = FRMActivo.Interrupcion <> 0
                SubmenuPausarCalculo.Enabled = False
                SubmenuRecalcular.Enabled = True
            Else
                If FRMActivo.CalculandoFractal Then
                    ' During a calculation, pausing is the only available action.
                    SubmenuContinuarCalculo.Enabled = False
                    SubmenuPausarCalculo.Enabled = True
                    SubmenuRecalcular.Enabled = False
                End If
            End If
        End If
    End Sub

    Private Sub MenuConfiguracion_DropDownOpening(sender As Object, e As EventArgs) Handles MenuConfiguracion.DropDownOpening
        ' Reset first, then set if any child is checked, so a group with no checked child ends
        ' unchecked.
        SubmenuMetodoColoracionPorDefecto.Checked = False
        For Each menu As Object In SubmenuMetodoColoracionPorDefecto.DropDown.Items
            Dim subMenu As ToolStripMenuItem = Nothing
            ' Only items whose runtime type name is exactly ToolStripMenuItem are inspected.
            ' Separators and other item types are skipped as if unchecked.
            If menu.GetType.Name = GetType(ToolStripMenuItem).Name Then subMenu = CType(menu, ToolStripMenuItem)
            If Not IsNothing(subMenu) AndAlso subMenu.Checked Then
                SubmenuMetodoColoracionPorDefecto.Checked = True
                Exit For
            End If
        Next
        SubmenuAjustarRelacionAspectoPorDefecto.Checked = False
        For Each menu As Object In SubmenuAjustarRelacionAspectoPorDefecto.DropDown.Items
            Dim subMenu As ToolStripMenuItem = Nothing
            If menu.GetType.Name = GetType(ToolStripMenuItem).Name Then subMenu = CType(menu, ToolStripMenuItem)
            If Not IsNothing(subMenu) AndAlso subMenu.Checked Then
                SubmenuAjustarRelacionAspectoPorDefecto.Checked = True
                Exit For
            End If
        Next
        SubmenuMostrarGuiasPorDefecto.Checked = False
        For Each menu As Object In SubmenuMostrarGuiasPorDefecto.DropDown.Items
            Dim subMenu As ToolStripMenuItem = Nothing
            If menu.GetType.Name = GetType(ToolStripMenuItem).Name Then subMenu = CType(menu, ToolStripMenuItem)
            If Not IsNothing(subMenu) AndAlso subMenu.Checked Then
                SubmenuMostrarGuiasPorDefecto.Checked = True
                Exit For
            End If
        Next
        ' The options tooltip is hidden when the menu opens.
        TTOpciones.Hide(Me)
        ' CheckState is copied rather than Checked, so the checkbox's indeterminate state carries
        ' over to the menu item too.
        SubmenuEnviarAlRegistrar.CheckState = FRMArchivo.CHKPublicar.CheckState
    End Sub

    Private Sub MenuEditar_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEditar.DropDownOpening
        ' The label of the last-iteration item changes with the kind of algorithm, and it is set
        ' even when the item ends up disabled.
        If Not EsAlgoritmoEspecial(FRMActivo._Parametros.Algoritmo) Then
            SubmenuColorearUltimaIteracion.Text = Recursos.GetString("MDIPrincipal_ColorearIteracion", CIRecursos) & "..."
        Else
            SubmenuColorearUltimaIteracion.Text = Recursos.GetString("MDIPrincipal_ColorearEspecial", CIRecursos) & "..."
        End If
        ' Non-short-circuit Or: any one condition disables every work item. The submenu dropdowns
        ' are disabled separately from their parent items.
        If Not FRMActivo.Visible Or FRMActivo.Tarea <> Enumeraciones.TipoTarea.NINGUNA Or FRMActivo.CalculandoFractal Then
            'Control de trabajo no disponible
            SubmenuDeshacer.Enabled = False
            SubmenuRehacer.Enabled = False
            SubmenuAlejar.Enabled = False
            SubmenuEncajarEnVentana.Enabled = False
            SubmenuAplicarPaleta.Enabled = False
            SubmenuAplicarTrampaOrbital.Enabled = False
            SubmenuCambiarMetodoColoracion.Enabled = False
            SubmenuSuavizarColoracion.Enabled = False
            SubmenuIluminarColoracion.Enabled = False
            SubmenuRotar.Enabled = False
            SubmenuColorearUltimaIteracion.Enabled = False
            SubmenuDibujarUltimaIteracionSobreTrampa.Enabled = False
            SubmenuAplicarPaleta.DropDown.Enabled = False
            SubmenuAplicarTrampaOrbital.DropDown.Enabled = False
            SubmenuCambiarMetodoColoracion.DropDown.Enabled = False
            SubmenuRotar.DropDown.Enabled = False
            SubmenuColorearUltimaIteracion.DropDown.Enabled = False
            SubmenuAplicarColoracionJuliter.Enabled = False
        Else
            ' Items are refreshed only when the form is LISTO or INICIANDO. In any other state
            ' they keep the Enabled values left by an earlier opening.
            If Not FRMActivo.CalculandoFractal AndAlso FRMActivo.Tarea = Enumeraciones.TipoTarea.NINGUNA Then
                'Control de trabajo disponible
                If FRMActivo.Estado = EstadoFormulario.LISTO OrElse FRMActivo.Estado = EstadoFormulario.INICIANDO Then
                    Dim UltimoCambio As HistorialCambiosJSON = FRMActivo.DameHistorialActivo
                    ' With no history, both undo and redo are off. Otherwise Inicio (at the first
                    ' entry) blocks undo, and Final (at the last entry) blocks redo.
                    If Not IsNothing(UltimoCambio) Then
                        SubmenuDeshacer.Enabled = Not UltimoCambio.Inicio
                        SubmenuRehacer.Enabled = Not UltimoCambio.Final
                    Else
                        SubmenuDeshacer.Enabled = False
                        SubmenuRehacer.Enabled = False
                    End If
                    Dim algoritmo As AlgoritmoFractal = FRMActivo._Parametros.Algoritmo
                    SubmenuAlejar.Enabled = True
                    SubmenuEncajarEnVentana.Enabled = True
                    ' Palettes need an algorithm that is neither special nor has built-in
                    ' coloring. Orbit traps and coloring methods are excluded for special
                    ' algorithms and the Mandelbox 2D family.
                    SubmenuAplicarPaleta.Enabled = Not EsAlgoritmoEspecial(algoritmo) AndAlso Not TieneColoracionIntegrada(algoritmo)
                    SubmenuAplicarTrampaOrbital.Enabled = Not EsAlgoritmoEspecial(algoritmo) AndAlso Not EsFamiliaMandelbox2D(algoritmo)
                    SubmenuCambiarMetodoColoracion.Enabled = Not EsAlgoritmoEspecial(algoritmo) AndAlso Not EsFamiliaMandelbox2D(algoritmo)
                    SubmenuSuavizarColoracion.Enabled = Not EsAlgoritmoEspecial(algoritmo)
                    SubmenuSuavizarColoracion.Checked = FRMActivo._Parametros.ModoColoracion = ModoColoracionBase.SUAVE
                    ' Or without short-circuit: special algorithms get lighting only if they are a
                    ' Lyapunov component.
                    SubmenuIluminarColoracion.Enabled = Not EsAlgoritmoEspecial(algoritmo) Or EsComponenteLyapunov(algoritmo)
                    SubmenuIluminarColoracion.Checked = Not FRMActivo._Parametros.ModoIluminacion = TipoIluminacionBase.SIN_LUZ
                    SubmenuRotar.Enabled = EsAlgoritmoConRotacion(algoritmo)
                    SubmenuColorearUltimaIteracion.Enabled = FRMActivo.Visible
                    SubmenuDibujarUltimaIteracionSobreTrampa.Enabled = FRMActivo._Parametros.TrampaOrbital.TipoDeTrampa <> TipoTrampa.SIN_TRAMPA AndAlso FRMActivo.Visible
                    ' Each dropdown mirrors its parent item, so a disabled item's children cannot
                    ' be opened either.
                    SubmenuAplicarPaleta.DropDown.Enabled = SubmenuAplicarPaleta.Enabled
                    SubmenuAplicarTrampaOrbital.DropDown.Enabled = SubmenuAplicarTrampaOrbital.Enabled
                    SubmenuCambiarMetodoColoracion.DropDown.Enabled = SubmenuCambiarMetodoColoracion.Enabled
                    SubmenuRotar.DropDown.Enabled = SubmenuRotar.Enabled
                    SubmenuColorearUltimaIteracion.DropDown.Enabled = SubmenuColorearUltimaIteracion.Enabled
                    ' The Juliter coloring only applies in Mandelbrot mode, and only while
                    ' IteracionJ differs from the iteration count.
                    SubmenuAplicarColoracionJuliter.Enabled = EsModoMandelbrot(FRMActivo._Parametros.Algoritmo) _
                                                                And Not FRMActivo._Parametros.IteracionJ = FRMActivo._Parametros.Iteraciones
                    If SubmenuRotar.Enabled Then
                        ' Rotacion is multiplied by 180/π to give degrees, and a 90° offset is
                        ' added for the Buddhabrot family and the Simone attractor. Example:
                        ' Rotacion = π on a Buddhabrot gives 180 + 90 = 270.
                        Dim Angulo = FRMActivo._Parametros.Rotacion * 57.29577951308232 + If(EsFamiliaBuddhabrot(FRMActivo._Parametros.Algoritmo) OrElse FRMActivo._Parametros.Algoritmo = AlgoritmoFractal.SIMONE_ATTRACTOR, 90, 0)
                        ' Fix truncates toward zero, so this takes the angle modulo 360 and keeps
                        ' its sign. Example: 450 → (1.25 − 1)·360 = 90, and −450 → (−1.25 + 1)·360
                        ' = −90. 270 stays 270.
                        Angulo = (Angulo / 360 - Fix(Angulo / 360)) * 360
                        SubmenuRotar000Grados.Text = Recursos.GetString("General_Restablecer", CIRecursos) & ": " & FormateaNumero(Angulo, 2, True)
                    End If
                End If
            End If
        End If
        ' The checked states below are computed after both branches, so they are refreshed even
        ' when the items are disabled. And evaluates both sides.
        SubmenuColorearUltimaIteracion.Checked = FRMActivo.Visible And (FRMActivo._Parametros.ColoracionUltimaIteracion = ModoColoracionUltimaIteracion.PERSONALIZADA Or
                                                                        FRMActivo._Parametros.ColoracionUltimaIteracion = ModoColoracionUltimaIteracion.PERSONALIZADA_SOBRE_TRAMPA)
        ' Juliter shows as checked only if it is both activated in the parameters and currently
        ' enabled.
        SubmenuAplicarColoracionJuliter.Checked = FRMActivo.Visible And (FRMActivo._Parametros.ColoracionJ = EstadosColoracionJ.ACTIVADO And SubmenuAplicarColoracionJuliter.Enabled)
        ' Either over-trap mode, custom or default, marks this item. It does not depend on
        ' visibility.
        SubmenuDibujarUltimaIteracionSobreTrampa.Checked = FRMActivo._Parametros.ColoracionUltimaIteracion = ModoColoracionUltimaIteracion.PERSONALIZADA_SOBRE_TRAMPA Or
                                                            FRMActivo._Parametros.ColoracionUltimaIteracion = ModoColoracionUltimaIteracion.POR_DEFECTO_SOBRE_TRAMPA
        ' AndAlso guards FRMEsLienzo against having no active MDI child.
        SubmenuCopiarLienzo.Enabled = Not IsNothing(ActiveMdiChild) AndAlso FRMEsLienzo(ActiveMdiChild)
    End Sub

    ''' <summary>
    ''' This and the following short handlers rebuild the checks of their own submenu each time it
    ''' opens, through a helper of this class.
    ''' </summary>
    Private Sub SubmenuAplicarPaleta_DropDownOpening(sender As Object, e As EventArgs) Handles SubmenuAplicarPaleta.DropDownOpening
        ChequeaItemsDePaletasEdicion()
    End Sub

    Private Sub SubmenuAplicarTrampaOrbital_DropDownOpening(sender As Object, e As EventArgs) Handles SubmenuAplicarTrampaOrbital.DropDownOpening
        ChequeaItemsDeTrampasOrbitales()
    End Sub

    Private Sub SubmenuColoracionDistanciaAUnPunto_DropDownOpening(sender As Object, e As EventArgs) Handles SubmenuColoracionDistanciaAUnPunto.DropDownOpening
        ChequeaItemsDeFormaDistancia()
    End Sub

    Private Sub SubmenuAjustarRelacionAspectoPorDefecto_DropDownOpening(sender As Object, e As EventArgs) Handles SubmenuAjustarRelacionAspectoPorDefecto.DropDownOpening
        ActualizaItemDeRelacionAspectoPorDefecto(True)
    End Sub

    Private Sub SubmenuTamañoImportacionSVG_DropDownOpening(sender As Object, e As EventArgs) Handles SubmenuTamañoImportacionSVG.DropDownOpening
        ActualizaItemTamañoImportacionSVG(True)
    End Sub

    Private Sub MenuOpciones_DropDownOpening(sender As Object, e As EventArgs) Handles MenuOpciones.DropDownOpening
        ' Unlike the calculation menu, this does not test visibility to disable. A running task or
        ' calculation blocks the anti-alias grid regardless.
        If FRMActivo.Tarea <> Enumeraciones.TipoTarea.NINGUNA OrElse FRMActivo.CalculandoFractal Then
            SubmenuActivarFiltroAntiAlias.Enabled = False
            SubmenuActivarFiltroAntiAlias.DropDown.Enabled = False
        Else
            Dim algoritmo As AlgoritmoFractal = FRMActivo._Parametros.Algoritmo
            ' Anti-alias is offered for non-special algorithms and, among special ones, for the
            ' bifurcation family.
            SubmenuActivarFiltroAntiAlias.Enabled = FRMActivo.Visible AndAlso
                (Not EsAlgoritmoEspecial(algoritmo) OrElse EsFamiliaBifurcacion(algoritmo))
            SubmenuActivarFiltroAntiAlias.DropDown.Enabled = SubmenuActivarFiltroAntiAlias.Enabled
        End If
        ' These items depend only on visibility and the algorithm, not on whether a task is
        ' running.
        SubmenuActivarRefrescoDeImagen.Enabled = FRMActivo.Visible AndAlso EsAlgoritmoConRefresco(FRMActivo._Parametros.Algoritmo)
        SubmenuActivarCalculoParalelo.Enabled = FRMActivo.Visible AndAlso EsAlgoritmoConCalculoParaleloOpcional(FRMActivo._Parametros.Algoritmo)
        SubmenuActivarDesplazamientoSinBarreras.Enabled = FRMActivo.Visible
        SubmenuMostrarGuias.Enabled = FRMActivo.Visible
        SubmenuActivarDesplazamientoRapido.Enabled = FRMActivo.Visible AndAlso
            (Not EsAlgoritmoEspecial(FRMActivo._Parametros.Algoritmo) OrElse EsComponenteLyapunov(FRMActivo._Parametros.Algoritmo))
        SubmenuGuardarCambiosDeImagen.Enabled = FRMActivo.Visible
        SubmenuActivarFiltroAntiAlias.Checked = FRMActivo.Visible AndAlso FRMActivo.UtilizarRejilla = TipoEjecucion.SIEMPRE
        ' Setting Checked can raise the items' CheckedChanged events. TraspasandoEstado is raised
        ' around the next two assignments and then restored to its saved value rather than forced
        ' to False, so an outer caller that had already set it keeps it.
        Dim TraspasandoEstadoAnterior = TraspasandoEstado
        TraspasandoEstado = True
        SubmenuActivarRefrescoDeImagen.Checked = FRMActivo.Visible AndAlso FRMActivo.Refresco
        ' Parallel calculation only shows as checked if the algorithm allows it to be toggled.
        SubmenuActivarCalculoParalelo.Checked = FRMActivo.Visible AndAlso FRMActivo.Paralelo AndAlso SubmenuActivarCalculoParalelo.Enabled
        TraspasandoEstado = TraspasandoEstadoAnterior
        SubmenuActivarDesplazamientoSinBarreras.Checked = FRMActivo.Visible AndAlso FRMActivo.SinBarreras
        SubmenuMostrarGuiasMedios.Checked = FRMActivo.Visible AndAlso FRMActivo.MostrarGuiasMedios
        SubmenuMostrarGuiasTercios.Checked = FRMActivo.Visible AndAlso FRMActivo.MostrarGuiasTercios
        SubmenuMostrarGuiasAureasR.Checked = FRMActivo.Visible AndAlso FRMActivo.MostrarGuiasAureasR
        SubmenuMostrarGuiasAureasL.Checked = FRMActivo.Visible AndAlso FRMActivo.MostrarGuiasAureasL
        SubmenuMostrarGuiasCirculoMaximo.Checked = FRMActivo.Visible AndAlso FRMActivo.MostrarGuiasCirculoMaximo
        SubmenuMostrarGuiasCirculoTercio.Checked = FRMActivo.Visible AndAlso FRMActivo.MostrarGuiasCirculoTercio
        SubmenuActivarDesplazamientoRapido.Checked = FRMActivo.Visible AndAlso FRMActivo.DesplazamientoRapido
        SubmenuGuardarCambiosDeImagen.Checked = FRMActivo.Visible AndAlso FRMActivo.GuardarImagenes
        ' Same pattern as the configuration menu: the guides parent is checked when any guide type
        ' is checked.
        SubmenuMostrarGuias.Checked = False
        For Each menu As Object In SubmenuMostrarGuias.DropDown.Items
            Dim subMenu As ToolStripMenuItem = Nothing
            If menu.GetType.Name = GetType(ToolStripMenuItem).Name Then subMenu = CType(menu, ToolStripMenuItem)
            If Not IsNothing(subMenu) AndAlso subMenu.Checked Then
                SubmenuMostrarGuias.Checked = True
                Exit For
            End If
        Next
    End Sub

    Private Sub SubmenuActivarFiltroAntiAlias_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubmenuActivarFiltroAntiAlias.DropDownOpening
        ChequeaItemsDeRejillas()
    End Sub

    ''' <summary>
    ''' The rest of the handler builds a 24×24 swatch icon for the "color from palette" item.
    ''' </summary>
    Private Sub SubmenuColorearUltimaIteracion_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubmenuColorearUltimaIteracion.DropDownOpening
        ChequeaItemsDeColoresUltimaIteracion()
        ' 32bpp ARGB is used so the transparent clear leaves a transparent icon background.
        Dim bmpAux As New Bitmap(24, 24, Imaging.PixelFormat.Format32bppArgb)
        Dim GrpAux = Graphics.FromImage(bmpAux), ColorPaleta As Color = Color.White
        Dim rect1 As New Rectangle(New Point(4, 4), New Size(16, 16))
        ' DrawRectangle covers x..x+width, so a 15-pixel outline spans pixels 4 to 19, the same
        ' area as the 16-pixel fill.
        Dim rect2 As New Rectangle(New Point(4, 4), New Size(15, 15))
        GrpAux.Clear(Color.Transparent)
        ' The palette option is offered only for a palette whose name starts with neither "*" nor
        ' a double quote and that has at least 256 colors. Its first color fills the swatch.
        If Not FRMActivo._Parametros.PaletaPrincipal.Nombre.StartsWith("*") AndAlso Not FRMActivo._Parametros.PaletaPrincipal.Nombre.StartsWith(Chr(34)) AndAlso FRMActivo._Parametros.PaletaPrincipal.Colores.Length >= 256 Then
            SubmenuColorearUltimaIteracionDePaleta.Enabled = True
            ColorPaleta = FRMActivo._Parametros.PaletaPrincipal.Colores(0)
        Else
            ' Otherwise the icon gets a light gray background with a white swatch, and the item is
            ' disabled.
            GrpAux.Clear(Color.LightGray)
            SubmenuColorearUltimaIteracionDePaleta.Enabled = False
        End If
        Using BrochaAux As New SolidBrush(ColorPaleta), LapizAux As New Pen(Brushes.Black, 1.0F)
            GrpAux.FillRectangle(BrochaAux, rect1)
            GrpAux.DrawRectangle(LapizAux, rect2)
        End Using
        GrpAux.Dispose()
        ' The new bitmap is assigned before the old one is disposed, so the item never points at a
        ' disposed image. Each opening releases the bitmap from the previous one.
        Dim ImagenAnterior = SubmenuColorearUltimaIteracionDePaleta.Image
        SubmenuColorearUltimaIteracionDePaleta.Image = bmpAux
        If ImagenAnterior IsNot Nothing Then ImagenAnterior.Dispose()
    End Sub

End Class
