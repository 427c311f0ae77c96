' Connects the main MDI window's menu items to the tool forms, the canvas forms and the shared
' helpers held in other parts of this partial class. Most handlers forward to a button handler on
' a tool form (FRMArchivo, FRMEdicion, FRMFiltroAntialias, FRMParametros). Others call helpers
' such as SubmenuVerFormulario_Click, SubmenuDocumentoWeb_Click, SubmenuCerrarVentanas_Click or
' SubmenuNuevoAlgoritmo_Click. The calculation commands act on the active canvas FRMActivo and
' keep the Enabled state of Continue, Pause and Recalculate consistent with one another. The two
' viewer canvas fields are created on demand and reused while FRMLienzoDisponible reports them
' available.
Partial Class MDIPrincipal
    Inherits System.Windows.Forms.Form

#Region "Variables"

    ''' <summary>
    ''' Es el lienzo para mostrar los conjuntos de Julia relacionados con el fractal mostrado en un lienzo activo.
    ''' </summary>
    Friend FRMLienzoVisorJulias As FRMLienzo

    ''' <summary>
    ''' Es el lienzo para mostrar el fractal generador con delimitación de la proyección de Juliter relacionado con el fractal mostrado en un lienzo activo.
    ''' </summary>
    Friend FRMLienzoVisorJuliter As FRMLienzo

#End Region

#Region "Submenú Archivo"

    ''' <summary>
    ''' The stamp size is stored on FRMArchivo before the save button handler runs, so the save uses
    ''' the size picked from this menu entry. The handler is called with Nothing for both sender and
    ''' e. The medium and small entries below follow the same two steps.
    ''' </summary>
    Private Sub SubmenuGuardarImagenSelloGrande_Click(sender As Object, e As EventArgs) Handles SubmenuGuardarImagenSelloGrande.Click
        FRMArchivo.TamañoSello = TamañosDeSello.GRANDE
        FRMArchivo.BTNGuardarImagen_Click(Nothing, Nothing)
    End Sub

    Private Sub SubmenuGuardarImagenSelloMediano_Click(sender As Object, e As EventArgs) Handles SubmenuGuardarImagenSelloMediano.Click
        FRMArchivo.TamañoSello = TamañosDeSello.MEDIANO
        FRMArchivo.BTNGuardarImagen_Click(Nothing, Nothing)
    End Sub

    Private Sub SubmenuGuardarImagenSelloPequeño_Click(sender As Object, e As EventArgs) Handles SubmenuGuardarImagenSelloPequeño.Click
        FRMArchivo.TamañoSello = TamañosDeSello.PEQUEÑO
        FRMArchivo.BTNGuardarImagen_Click(Nothing, Nothing)
    End Sub

#End Region

#Region "Submenú Ayuda"

    Private Sub SubmenuTutorialPDF_Click(sender As Object, e As EventArgs) Handles SubmenuTutorialPDF.Click
        Try
            ' The tutorial path is the documentation folder, a backslash, and a localized resource
            ' string in which every "###" is replaced by the application's major and minor version
            ' numbers joined by a dot. Invariant culture keeps the number formatting independent
            ' of the user's locale.
            Dim Tutorial As New System.IO.FileInfo(Rutas.CarpetaDocumentacionFF & "\" & Replace(Comun.Recursos.GetString("MDIPrincipal_RutaDelTutorial", Comun.CIRecursos), "###", String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0}.{1}", My.Application.Info.Version.Major, My.Application.Info.Version.Minor)))
            ' If the file is missing, nothing happens and no message is shown. UseShellExecute is
            ' set to True so the operating system opens the document with its associated
            ' application rather than trying to run it as an executable.
            If Tutorial.Exists Then Process.Start(New ProcessStartInfo With {.FileName = Tutorial.FullName, .UseShellExecute = True})
        Catch ex As Exception When Err.Number <> 0
            ' Any exception raised while building the path or starting the viewer ends here, and
            ' the user sees a localized warning instead of an unhandled error.
            MsgBox(Comun.Recursos.GetString("MDIPrincipal_Mensaje03", Comun.CIRecursos), MsgBoxStyle.Exclamation, Comun.Recursos.GetString("General_Atencion", Comun.CIRecursos))
        End Try
    End Sub

    Private Sub SubmenuConsejosWeb_Click(sender As Object, e As EventArgs) Handles SubmenuConsejosWeb.Click
        ' Each of the web help entries in this group passes its DocumentoWeb value to the shared
        ' SubmenuDocumentoWeb_Click. Any error handling for these entries happens inside that
        ' helper.
        SubmenuDocumentoWeb_Click(DocumentoWeb.CONSEJOS)
    End Sub

    Private Sub SubmenuGuiaWeb_Click(sender As Object, e As EventArgs) Handles SubmenuGuiaWeb.Click
        SubmenuDocumentoWeb_Click(DocumentoWeb.GUIA)
    End Sub

    Private Sub SubmenuAnimacionWeb_Click(sender As Object, e As EventArgs) Handles SubmenuAnimacionWeb.Click
        SubmenuDocumentoWeb_Click(DocumentoWeb.ANIMACION)
    End Sub

    Private Sub SubmenuAcercaDeJuliter_Click(sender As Object, e As EventArgs) Handles SubmenuAcercaDeJuliter.Click
        SubmenuDocumentoWeb_Click(DocumentoWeb.JULITER)
    End Sub

    Private Sub SubmenuAcercaDeSuperformula_Click(sender As Object, e As EventArgs) Handles SubmenuAcercaDeSuperformula.Click
        SubmenuDocumentoWeb_Click(DocumentoWeb.SUPERFORMULA)
    End Sub

    Private Sub SubmenuAcercaDePlanoMirror_Click(sender As Object, e As EventArgs) Handles SubmenuAcercaDePlanoMirror.Click
        SubmenuDocumentoWeb_Click(DocumentoWeb.PLANOMIRROR)
    End Sub

    Private Sub SubmenuVideoTutorialWeb_Click(sender As Object, e As EventArgs) Handles SubmenuVideoTutorialWeb.Click
        Try
            ' Unlike the entries above, this one calls AbrirDocumentoWeb directly and catches
            ' failures here with the General_MensajeÑ warning. The orbit tracer, compiler and
            ' syntax entries below repeat the same pattern.
            Call AbrirDocumentoWeb(DocumentoWeb.VIDEOTUTORIALES)
        Catch ex As Exception When Err.Number <> 0
            MsgBox(Comun.Recursos.GetString("General_MensajeÑ", Comun.CIRecursos), MsgBoxStyle.Exclamation, Comun.Recursos.GetString("General_Atencion", Comun.CIRecursos))
        End Try
    End Sub

    Private Sub SubmenuTrazadorOrbitasWeb_Click(sender As Object, e As EventArgs) Handles SubmenuTrazadorOrbitasWeb.Click
        Try
            Call AbrirDocumentoWeb(DocumentoWeb.ORBITAS)
        Catch ex As Exception When Err.Number <> 0
            MsgBox(Comun.Recursos.GetString("General_MensajeÑ", Comun.CIRecursos), MsgBoxStyle.Exclamation, Comun.Recursos.GetString("General_Atencion", Comun.CIRecursos))
        End Try
    End Sub

    Private Sub SubmenuPrimerosPasosCompilador_Click(sender As Object, e As EventArgs) Handles SubmenuPrimerosPasosCompilador.Click
        Try
            Call AbrirDocumentoWeb(DocumentoWeb.COMPILADOR)
        Catch ex As Exception When Err.Number <> 0
            MsgBox(Comun.Recursos.GetString("General_MensajeÑ", Comun.CIRecursos), MsgBoxStyle.Exclamation, Comun.Recursos.GetString("General_Atencion", Comun.CIRecursos))
        End Try
    End Sub

    Private Sub SubmenuSintaxisFormulas_Click(sender As Object, e As EventArgs) Handles SubmenuSintaxisFormulas.Click
        Try
            Call AbrirDocumentoWeb(DocumentoWeb.SINTAXIS)
        Catch ex As Exception When Err.Number <> 0
            MsgBox(Comun.Recursos.GetString("General_MensajeÑ", Comun.CIRecursos), MsgBoxStyle.Exclamation, Comun.Recursos.GetString("General_Atencion", Comun.CIRecursos))
        End Try
    End Sub

#End Region

#Region "Submenú Ver"

    Private Sub SubmenuActivarFiltroAntiAlias1x1_Click(sender As Object, e As EventArgs) Handles SubmenuActivarFiltroAntiAlias1x1.Click
        ' The 1x1 entry does not go through the grid helper. If antialiasing is checked on the
        ' options form, it only unchecks that box. Otherwise, when the active canvas is paused, it
        ' resumes the calculation through the Continue handler.
        If FRMOpciones.CHKAntiAlias.Checked Then
            FRMOpciones.CHKAntiAlias.CheckState = CheckState.Unchecked
        Else
            If FRMActivo.Interrupcion Then SubmenuContinuarCalculo_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub SubmenuActivarFiltroAntiAlias2x2_Click(sender As Object, e As EventArgs) Handles SubmenuActivarFiltroAntiAlias2x2.Click
        ' The grid text passed to the helper matches the CBRejillas items used by the Herramientas
        ' entries further down ("2x2", "3x3", "4x4", "8x8").
        SubmenuActivarFiltroAntiAlias_Click("2x2")
    End Sub

    Private Sub SubmenuActivarFiltroAntiAlias3x3_Click(sender As Object, e As EventArgs) Handles SubmenuActivarFiltroAntiAlias3x3.Click
        SubmenuActivarFiltroAntiAlias_Click("3x3")
    End Sub

    Private Sub SubmenuActivarFiltroAntiAlias4x4_Click(sender As Object, e As EventArgs) Handles SubmenuActivarFiltroAntiAlias4x4.Click
        SubmenuActivarFiltroAntiAlias_Click("4x4")
    End Sub

    Private Sub SubmenuActivarFiltroAntiAlias8x8_Click(sender As Object, e As EventArgs) Handles SubmenuActivarFiltroAntiAlias8x8.Click
        SubmenuActivarFiltroAntiAlias_Click("8x8")
    End Sub

    Private Sub SubmenuAbrirImagenes_Click(sender As Object, e As EventArgs) Handles SubmenuAbrirImagenes.Click
        ' Both open-image entries forward to the same FRMArchivo button handler with the original
        ' sender and e.
        FRMArchivo.BTNAbrirImagenes_Click(sender, e)
    End Sub

    Private Sub SubmenuAbrirImagenesLienzo_Click(sender As Object, e As EventArgs) Handles SubmenuAbrirImagenesLienzo.Click
        FRMArchivo.BTNAbrirImagenes_Click(sender, e)
    End Sub

    Private Sub SubmenuSalir_Click(sender As Object, e As EventArgs) Handles SubmenuSalir.Click
        ' Closing the MDI parent also starts closing its child forms, so this entry ends the whole
        ' session.
        Close()
    End Sub

#End Region

#Region "Submenú Edición"

    Private Sub SubmenuDeshacer_Click(sender As Object, e As EventArgs) Handles SubmenuDeshacer.Click
        ' The Edit entries are thin forwards to the FRMEdicion buttons, so undo, redo, zoom-out,
        ' copy and fit behave exactly as the tool window's buttons do.
        FRMEdicion.BTNDeshacer_Click(sender, e)
    End Sub

    Private Sub SubmenuRehacer_Click(sender As Object, e As EventArgs) Handles SubmenuRehacer.Click
        FRMEdicion.BTNRehacer_Click(sender, e)
    End Sub

    Private Sub SubmenuAlejar_Click(sender As Object, e As EventArgs) Handles SubmenuAlejar.Click
        FRMEdicion.BTNAlejarPunto_Click(sender, e)
    End Sub

    Private Sub SubmenuCopiarLienzo_Click(sender As Object, e As EventArgs) Handles SubmenuCopiarLienzo.Click
        FRMEdicion.BTNCopiarLienzo_Click(sender, e)
    End Sub

    Private Sub SubmenuEncajarEnVentana_Click(sender As Object, e As EventArgs) Handles SubmenuEncajarEnVentana.Click
        FRMEdicion.BTNEncajarFractal_Click(sender, e)
    End Sub

    Friend Sub SubmenuRegistrarPunto_Click(sender As Object, e As EventArgs) Handles SubmenuRegistrarPunto.Click
        ' SubmenuMostrarFormulario_Click receives only the form; the registering, export and
        ' import dialogs go through it rather than through SubmenuVerFormulario_Click.
        SubmenuMostrarFormulario_Click(FRMRegistrarParametros)
    End Sub

    Private Sub SubmenuExportarParametros_Click(sender As Object, e As EventArgs) Handles SubmenuExportarParametros.Click
        SubmenuMostrarFormulario_Click(FRMExportarParametros)
    End Sub

    Private Sub SubmenuImportarParametros_Click(sender As Object, e As EventArgs) Handles SubmenuImportarParametros.Click
        SubmenuMostrarFormulario_Click(FRMImportarParametros)
    End Sub

    Friend Sub SubmenuVerEditorPaletasPersonalizadas_Click(sender As Object, e As EventArgs) Handles SubmenuVerEditorPaletasPersonalizadas.Click
        ' SubmenuVerFormulario_Click receives the clicked item, the form to show and a flag. The
        ' flag is True here and for the file, parameters, edit, diagrams, tasks, Julia maps, DLD,
        ' aggregates and noise forms, and False for the rest.
        SubmenuVerFormulario_Click(sender, FRMPaletas, True)
    End Sub

    Private Sub SubmenuVerAntiAlias_Click(sender As Object, e As EventArgs) Handles SubmenuVerAntiAlias.Click
        SubmenuVerFormulario_Click(sender, FRMFiltroAntialias, False)
    End Sub

    Private Sub SubmenuVerArchivo_Click(sender As Object, e As EventArgs) Handles SubmenuVerArchivo.Click
        SubmenuVerFormulario_Click(sender, FRMArchivo, True)
    End Sub

    Private Sub SubmenuVerParametros_Click(sender As Object, e As EventArgs) Handles SubmenuVerParametros.Click
        SubmenuVerFormulario_Click(sender, FRMParametros, True)
    End Sub

    Friend Sub SubmenuVerEdicion_Click(sender As Object, e As EventArgs) Handles SubmenuVerEdicion.Click
        SubmenuVerFormulario_Click(sender, FRMEdicion, True)
    End Sub

    Private Sub SubmenuVerInformacion_Click(sender As Object, e As EventArgs) Handles SubmenuVerInformacion.Click
        SubmenuVerFormulario_Click(sender, FRMInformacion, False)
    End Sub

    Private Sub SubmenuVerOpciones_Click(sender As Object, e As EventArgs) Handles SubmenuVerOpciones.Click
        SubmenuVerFormulario_Click(sender, FRMOpciones, False)
    End Sub

    Private Sub SubmenuVerTamaño_Click(sender As Object, e As EventArgs) Handles SubmenuVerTamaño.Click
        SubmenuVerFormulario_Click(sender, FRMTamaño, False)
    End Sub

    Private Sub SubmenuVerDiseñadorDiagramas_Click(sender As Object, e As EventArgs) Handles SubmenuVerDiseñadorDiagramas.Click
        SubmenuVerFormulario_Click(sender, FRMDiagrama, True)
    End Sub

    Private Sub SubmenuVerDiseñadorEsferasRiemann_Click(sender As Object, e As EventArgs) Handles SubmenuVerDiseñadorEsferasRiemann.Click
        SubmenuVerFormulario_Click(sender, FRMRiemann, False)
    End Sub

    Private Sub SubmenuVerVisorJulias_Click(sender As Object, e As EventArgs) Handles SubmenuVerVisorJulias.Click
        ' A viewer is built only when FRMLienzoDisponible says the stored one cannot be used, for
        ' example on first use. The new canvas is a 200x200 MDI child of this window in
        ' VISOR_JULIA mode. BloqueoCalculo_VisorJulias is called before the form is shown;
        ' otherwise the existing instance is reused as is.
        If Not FRMLienzoDisponible(FRMLienzoVisorJulias) Then
            FRMLienzoVisorJulias = New FRMLienzo With {.MdiParent = Me, .WindowState = FormWindowState.Normal, .Modo = ModoLienzo.VISOR_JULIA, .Ancho = 200, .Alto = 200}
            FRMLienzoVisorJulias.BloqueoCalculo_VisorJulias()
        End If
        SubmenuVerFormulario_Click(sender, FRMLienzoVisorJulias, False)
    End Sub

    Private Sub SubmenuVerVisorJuliter_Click(sender As Object, e As EventArgs) Handles SubmenuVerVisorJuliter.Click
        ' Same lazy creation as the Julia viewer, but in VISOR_JULITER mode, with
        ' BloqueoCalculo_VisorJuliter called on the new canvas.
        If Not FRMLienzoDisponible(FRMLienzoVisorJuliter) Then
            FRMLienzoVisorJuliter = New FRMLienzo With {.MdiParent = Me, .WindowState = FormWindowState.Normal, .Modo = ModoLienzo.VISOR_JULITER, .Ancho = 200, .Alto = 200}
            FRMLienzoVisorJuliter.BloqueoCalculo_VisorJuliter()
        End If
        SubmenuVerFormulario_Click(sender, FRMLienzoVisorJuliter, False)
    End Sub

    Private Sub SubmenuAyudaEficiencia_Click(sender As Object, e As EventArgs) Handles SubmenuAyudaEficiencia.Click
        SubmenuVerFormulario_Click(sender, DLGVisorEficiencia, False)
    End Sub

    Friend Sub SubmenuVerVisorFormulas_Click(sender As Object, e As EventArgs) Handles SubmenuVerVisorFormulas.Click
        ' When the active canvas uses an algorithm of the formula family, the formula viewer is
        ' the formula editor itself. If FRMFormula is not Habilitado, the click does nothing at
        ' all.
        If EsFamiliaFormula(FRMActivo._Parametros.Algoritmo) Then
            If FRMFormula.Habilitado Then
                ' CHKVerFormula is checked first, then the editor is shown by calling its own menu
                ' handler with that menu item as sender, as though the user had clicked the editor
                ' entry.
                FRMFormula.CHKVerFormula.Checked = True
                SubmenuVerEditorFormula_Click(SubmenuVerEditorFormula, Nothing)
            End If
        Else
            SubmenuVerFormulario_Click(sender, DLGVisorFormulas, False)
        End If
    End Sub

    Private Sub SubmenuVerTareas_Click(sender As Object, e As EventArgs) Handles SubmenuVerTareas.Click
        SubmenuVerFormulario_Click(sender, FRMTareas, True)
    End Sub

    Private Sub SubmenuVerDiseñadorMapasJulia_Click(sender As Object, e As EventArgs) Handles SubmenuVerDiseñadorMapasJulia.Click
        SubmenuVerFormulario_Click(sender, FRMMapaJulias, True)
    End Sub

    Private Sub SubmenuVerDiseñadorDLD_Click(sender As Object, e As EventArgs) Handles SubmenuVerDiseñadorDLD.Click
        SubmenuVerFormulario_Click(sender, FRMDescriptorLagrangiano, True)
    End Sub

    Private Sub SubmenuVerDiseñadorCaleidoscopios_Click(sender As Object, e As EventArgs) Handles SubmenuVerDiseñadorCaleidoscopios.Click
        SubmenuVerFormulario_Click(sender, FRMCaleidoscopio, False)
    End Sub

    Private Sub SubmenuVerDiseñadorAgregados_Click(sender As Object, e As EventArgs) Handles SubmenuVerDiseñadorAgregados.Click
        SubmenuVerFormulario_Click(sender, FRMAgregado, True)
    End Sub

    Private Sub SubmenuVerDiseñadorRuido_Click(sender As Object, e As EventArgs) Handles SubmenuVerDiseñadorRuido.Click
        SubmenuVerFormulario_Click(sender, FRMRuido, True)
    End Sub

    Friend Sub SubmenuVerRenderizador_Click(sender As Object, e As EventArgs) Handles SubmenuVerRenderizador.Click
        SubmenuVerFormulario_Click(sender, FRMRenderizador, False)
    End Sub

    Friend Sub SubmenuVerEditorTrampaMultiple_Click(sender As Object, e As EventArgs) Handles SubmenuVerEditorTrampaMultiple.Click
        ' While the splash screen is visible, the trap editor cannot be opened from here.
        If SplashScreenInstance.Visible Then Exit Sub
        ' The form goes through the normal show path when it is hidden, or when it is visible with
        ' its control box. A visible trap editor without a control box is instead only focused
        ' and, if minimized, restored to normal.
        If Not FRMTrampa.Visible Or (FRMTrampa.Visible And FRMTrampa.ControlBox) Then
            SubmenuVerFormulario_Click(sender, FRMTrampa, False)
        Else
            If FRMTrampa.Visible = True Then
                FRMTrampa.Focus()
                If FRMTrampa.WindowState = FormWindowState.Minimized Then FRMTrampa.WindowState = FormWindowState.Normal
            End If
        End If
    End Sub

    Friend Sub SubmenuVerEditorSuperFormula_Click(sender As Object, e As EventArgs) Handles SubmenuVerEditorSuperFormula.Click
        SubmenuVerFormulario_Click(sender, FRMSuperFormula, False)
    End Sub

    Friend Sub SubmenuVerEditorFormula_Click(sender As Object, e As EventArgs) Handles SubmenuVerEditorFormula.Click
        SubmenuVerFormulario_Click(sender, FRMFormula, False)
    End Sub

#End Region

#Region "Submenú Herramientas"

    Private Sub SubmenuRejilla2X2_Click(sender As Object, e As EventArgs) Handles SubmenuRejilla2X2.Click
        ' The grid is selected in CBRejillas before the apply handler is called with Nothing
        ' arguments, so the apply step runs with this grid chosen. Each of the four grid entries
        ' differs only in the item text.
        FRMFiltroAntialias.CBRejillas.SelectedItem = "2x2"
        FRMFiltroAntialias.BTNAplicarAntialias_Click(Nothing, Nothing)
    End Sub

    Private Sub SubmenuRejilla3X3_Click(sender As Object, e As EventArgs) Handles SubmenuRejilla3X3.Click
        FRMFiltroAntialias.CBRejillas.SelectedItem = "3x3"
        FRMFiltroAntialias.BTNAplicarAntialias_Click(Nothing, Nothing)
    End Sub

    Private Sub SubmenuRejilla4X4_Click(sender As Object, e As EventArgs) Handles SubmenuRejilla4X4.Click
        FRMFiltroAntialias.CBRejillas.SelectedItem = "4x4"
        FRMFiltroAntialias.BTNAplicarAntialias_Click(Nothing, Nothing)
    End Sub

    Private Sub SubmenuRejilla8X8_Click(sender As Object, e As EventArgs) Handles SubmenuRejilla8X8.Click
        FRMFiltroAntialias.CBRejillas.SelectedItem = "8x8"
        FRMFiltroAntialias.BTNAplicarAntialias_Click(Nothing, Nothing)
    End Sub

    Private Sub SubmenuContinuarCalculo_Click(sender As Object, e As EventArgs) Handles SubmenuContinuarCalculo.Click
        ' Continuing disables Continue and Recalculate and enables Pause, so only pausing remains
        ' possible while drawing. DibujaFractal is then called with (False, False, True, True);
        ' Recalculate uses (True, False, True, False) instead.
        SubmenuContinuarCalculo.Enabled = False
        SubmenuPausarCalculo.Enabled = True
        SubmenuRecalcular.Enabled = False
        FRMActivo.DibujaFractal(False, False, True, True)
    End Sub

    Private Sub SubmenuPausarCalculo_Click(sender As Object, e As EventArgs) Handles SubmenuPausarCalculo.Click
        ' Pausing only raises InterrumpirCalculo on the active canvas; the running calculation is
        ' expected to notice that flag. The menu flips so Continue and Recalculate become
        ' available and Pause does not.
        SubmenuContinuarCalculo.Enabled = True
        SubmenuPausarCalculo.Enabled = False
        SubmenuRecalcular.Enabled = True
        FRMActivo.InterrumpirCalculo = True
    End Sub

    Private Sub SubmenuRecalcular_Click(sender As Object, e As EventArgs) Handles SubmenuRecalcular.Click
        ' The menu is set to the same running state as Continue before any work starts.
        SubmenuContinuarCalculo.Enabled = False
        SubmenuPausarCalculo.Enabled = True
        SubmenuRecalcular.Enabled = False
        'Comprobar los patrones en las trampas orbitales.
        If Not IsNothing(sender) Then
            For i As Integer = 0 To FRMActivo._Parametros.TrampaOrbital.Trampas.Length - 1
                ' Only traps of type PATRON carry an image pattern. When CompararHash finds that
                ' PatronMB no longer matches Patron, PatronMB is replaced by the image
                ' RenovarImagen builds from Patron; matching ones are left untouched.
                If FRMActivo._Parametros.TrampaOrbital.Trampas(i).Tipo = AlgoritmoTrampaOrbital.PATRON Then
                    If Not MainFormInstance.Imagenes.CompararHash(FRMActivo._Parametros.TrampaOrbital.Trampas(i).PatronMB, FRMActivo._Parametros.TrampaOrbital.Trampas(i).Patron) Then
                        FRMActivo._Parametros.TrampaOrbital.Trampas(i).PatronMB = MainFormInstance.Imagenes.RenovarImagen(FRMActivo._Parametros.TrampaOrbital.Trampas(i).Patron)
                    End If
                End If
            Next
        End If
        ' With a pending calculation, the recalculation goes through the parameters form's apply
        ' button, with the same sender and e. Otherwise the active canvas redraws directly with
        ' its current parameters.
        If FRMActivo.CalculoPendiente Then
            FRMParametros.BTNAplicar_Click(sender, e)
        Else
            FRMActivo.DibujaFractal(True, False, True, False)
        End If
    End Sub

#End Region

#Region "Submenú Ventana"

    Private Sub SubmenuCascada_Click(sender As Object, e As EventArgs) Handles SubmenuCascada.Click
        ' Both layout entries hand the chosen MdiLayout value to BloqueaTamaño instead of calling
        ' LayoutMdi here.
        BloqueaTamaño(MdiLayout.Cascade)
    End Sub

    Private Sub SubmenuMosaicoHorizontal_Click(sender As Object, e As EventArgs) Handles SubmenuMosaicoHorizontal.Click
        BloqueaTamaño(MdiLayout.TileHorizontal)
    End Sub

    Private Sub SubmenuMinimizarTodo_Click(sender As Object, e As EventArgs) Handles SubmenuMinimizarTodo.Click
        ' Every MDI child is minimized in turn, and the main window is refreshed after each one;
        ' with no children the loop does nothing. Restore all below follows the same pattern with
        ' Normal.
        For Each VentanaHija As Form In Me.MdiChildren
            VentanaHija.WindowState = FormWindowState.Minimized
            Refresh()
        Next
    End Sub

    Private Sub SubmenuRestaurarTodo_Click(sender As Object, e As EventArgs) Handles SubmenuRestaurarTodo.Click
        For Each VentanaHija As Form In Me.MdiChildren
            VentanaHija.WindowState = FormWindowState.Normal
            Refresh()
        Next
    End Sub

    Private Sub SubmenuCerrarTodo_Click(sender As Object, e As EventArgs) Handles SubmenuCerrarTodo.Click
        ' The four close entries are identical apart from the menu item passed as sender, so any
        ' difference in which windows close is decided by SubmenuCerrarVentanas_Click from that
        ' sender.
        SubmenuCerrarVentanas_Click(sender)
    End Sub

    Private Sub SubmenuCerrarTodoHerramientas_Click(sender As Object, e As EventArgs) Handles SubmenuCerrarTodoHerramientas.Click
        SubmenuCerrarVentanas_Click(sender)
    End Sub

    Private Sub SubmenuCerrarTodoLienzos_Click(sender As Object, e As EventArgs) Handles SubmenuCerrarTodoLienzos.Click
        SubmenuCerrarVentanas_Click(sender)
    End Sub

    Private Sub SubmenuCerrarTodoLienzosNoActivo_Click(sender As Object, e As EventArgs) Handles SubmenuCerrarTodoLienzosNoActivo.Click
        SubmenuCerrarVentanas_Click(sender)
    End Sub

#End Region

#Region "Submenú Tamaño y Resolución"

    Private Sub SubmenuAjustarRAProporcionesDePantalla_Click(sender As Object, e As EventArgs) Handles SubmenuAjustarRAProporcionesDePantalla.Click
        ' The ratio is the primary screen's width divided by its height as a Double; a 1920x1080
        ' screen gives 1.777…, the same value as the widescreen entry below.
        SubmenuAjustarRelacionAspecto_Click(My.Computer.Screen.Bounds.Width / My.Computer.Screen.Bounds.Height)
    End Sub

    Private Sub SubmenuAjustarRACuadrado_Click(sender As Object, e As EventArgs) Handles SubmenuAjustarRACuadrado.Click
        ' The fixed ratios are width over height as Doubles: 1 for square, 4/3 ≈ 1.333, 3/2 = 1.5,
        ' 8/5 = 1.6, 16/9 ≈ 1.778 and 2.39.
        SubmenuAjustarRelacionAspecto_Click(1)
    End Sub

    Private Sub SubmenuAjustarRATelevision_Click(sender As Object, e As EventArgs) Handles SubmenuAjustarRATelevision.Click
        SubmenuAjustarRelacionAspecto_Click(4 / 3)
    End Sub

    Private Sub SubmenuAjustarRAFotografia_Click(sender As Object, e As EventArgs) Handles SubmenuAjustarRAFotografia.Click
        SubmenuAjustarRelacionAspecto_Click(3 / 2)
    End Sub

    Private Sub SubmenuAjustarRAOrdenador_Click(sender As Object, e As EventArgs) Handles SubmenuAjustarRAOrdenador.Click
        SubmenuAjustarRelacionAspecto_Click(8 / 5)
    End Sub

    Private Sub SubmenuAjustarRAPanoramico_Click(sender As Object, e As EventArgs) Handles SubmenuAjustarRAPanoramico.Click
        SubmenuAjustarRelacionAspecto_Click(16 / 9)
    End Sub

    Private Sub SubmenuAjustarRACine_Click(sender As Object, e As EventArgs) Handles SubmenuAjustarRACine.Click
        SubmenuAjustarRelacionAspecto_Click(2.39)
    End Sub

    Friend Sub SubmenuAjustarAPantallaCompleta_Click(sender As Object, e As EventArgs) Handles SubmenuAjustarAPantallaCompleta.Click
        ' The main window is maximized first, then the active canvas inside it; each is changed
        ' only when not already maximized.
        If Me.WindowState <> FormWindowState.Maximized Then Me.WindowState = FormWindowState.Maximized
        If FRMActivo.WindowState <> FormWindowState.Maximized Then FRMActivo.WindowState = FormWindowState.Maximized
    End Sub

    Private Sub SubmenuAjustarATamañoPorDefecto_Click(sender As Object, e As EventArgs) Handles SubmenuAjustarATamañoPorDefecto.Click
        ' Each side is PPP scaled by 4.23 / 2.54 and rounded by CInt. For example, a PPP width of
        ' 96 gives 96 × 4.23 / 2.54 ≈ 159.87, which becomes 160.
        EjecutaEventoAjustaTamaño(Nothing, Nothing, New Size(CInt(PPP.Width * 4.23 / 2.54), CInt(PPP.Height * 4.23 / 2.54)))
    End Sub

    Private Sub SubmenuAjustarATamañoOriginal_Click(sender As Object, e As EventArgs) Handles SubmenuAjustarATamañoOriginal.Click
        ' The original size is the active canvas's own Ancho and Alto, passed as a Size to the
        ' same resize routine.
        EjecutaEventoAjustaTamaño(Nothing, Nothing, New Size(FRMActivo.Ancho, FRMActivo.Alto))
    End Sub

#End Region

#Region "Submenú Paleta"

    Private Sub SubmenuImportarPaletasColor_Click(sender As Object, e As EventArgs) Handles SubmenuImportarPaletasColor.Click
        ' Forwards to the palette import button on FRMArchivo with the original sender and e.
        FRMArchivo.BTNImportarPaletas_Click(sender, e)
    End Sub

#End Region

#Region "Submenú Nuevo"

    Private Sub SubmenuNuevoJulia_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoJulia.Click
        ' All New entries call SubmenuNuevoAlgoritmo_Click with False and differ only in the
        ' clicked menu item passed as sender, so the choice of algorithm can come only from that
        ' sender.
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoFatou_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoFatou.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoFatouA_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoFatouA.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoMandelbrot_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoMandelbrot.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoMandelbrotI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoMandelbrotI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoPhoenixJ_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoPhoenixJ.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoPhoenixM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoPhoenixM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoPhoenixMI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoPhoenixMI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoBifurcacionMandelbrot_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoBifurcacionMandelbrot.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoBifurcacionLogistica_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoBifurcacionLogistica.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoBifurcacionLyapunovLogistica_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoBifurcacionLyapunovLogistica.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoBifurcacionLyapunovLogisticaAleatorio_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoBifurcacionLyapunovLogisticaAleatorio.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoBifurcacionLyapunovMandelbrot_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoBifurcacionLyapunovMandelbrot.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

#End Region

End Class
