' Keeps the child windows and the main menus in step with the program's state by calling each
' form's ConfiguraFormulario with a mode chosen from FRMActivo.CalculandoFractal and
' FRMLienzoProcesandose. ConfiguraEntorno is the single entry point: LIGERO touches a few forms,
' SELECTIVO only the active MDI child, and COMPLETO walks every visible form and then refreshes
' the menus. Each call reads the state as it stands at that moment, so a form only reflects a
' change after a later call. DameTamañoPorDefecto picks the default canvas size from startup
' switches and from whether parallel calculation applies, using the size tables held by FRMTamaño.
Partial Friend Class MDIPrincipal
    Inherits System.Windows.Forms.Form

#Region "Métodos"

    ''' <summary>
    ''' The scope of the refresh depends on Modo: LIGERO touches three windows, SELECTIVO only the
    ''' form that is ActiveMdiChild, and COMPLETO every visible window plus the menus. A Modo value
    ''' not listed in the Select Case does nothing.
    ''' </summary>
    Friend Sub ConfiguraEntorno(ByVal Modo As Enumeraciones.ModoConfiguracionEntorno)
        Select Case Modo
            ' Light refresh: only the information window and the two Julia viewers are told to use
            ' their LIGERO layout, and the calculation state is not consulted at all.
            Case Enumeraciones.ModoConfiguracionEntorno.LIGERO
                If FRMInformacion.Visible Then
                    FRMInformacion.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.LIGERO)
                End If
                ' The Julia viewers are gated by FRMLienzoDisponible instead of Visible throughout
                ' this method, so that helper decides when a viewer may be configured.
                If FRMLienzoDisponible(FRMLienzoVisorJulias) Then
                    FRMLienzoVisorJulias.ConfiguraFormulario_VisorJulia(Enumeraciones.ModoConfiguracionFormularios.LIGERO)
                End If
                If FRMLienzoDisponible(FRMLienzoVisorJuliter) Then
                    FRMLienzoVisorJuliter.ConfiguraFormulario_VisorJuliter(Enumeraciones.ModoConfiguracionFormularios.LIGERO)
                End If

            ' Only the form that is currently ActiveMdiChild is reconfigured. The first chain
            ' covers forms whose setup does not depend on the calculation state, so when one of
            ' them is active the calculating and idle branches below are skipped.
            Case Enumeraciones.ModoConfiguracionEntorno.SELECTIVO
                If Equals(ActiveMdiChild, FRMArchivo) Then
                    FRMArchivo.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                ElseIf Equals(ActiveMdiChild, FRMRegistrarParametros) Then
                    FRMRegistrarParametros.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                ElseIf Equals(ActiveMdiChild, FRMExportarParametros) Then
                    ' FRMExportarParametros, FRMAgregado, FRMRuido, FRMDiagrama and FRMFormula
                    ' take no mode argument and work out their own state inside
                    ' ConfiguraFormulario.
                    FRMExportarParametros.ConfiguraFormulario()
                ElseIf Equals(ActiveMdiChild, FRMAgregado) Then
                    FRMAgregado.ConfiguraFormulario()
                ElseIf Equals(ActiveMdiChild, FRMRuido) Then
                    FRMRuido.ConfiguraFormulario()
                ElseIf Equals(ActiveMdiChild, FRMDiagrama) Then
                    FRMDiagrama.ConfiguraFormulario()
                ElseIf Equals(ActiveMdiChild, FRMFormula) Then
                    FRMFormula.ConfiguraFormulario()
                ElseIf FRMActivo.CalculandoFractal Then
                    If Equals(ActiveMdiChild, FRMParametros) Then
                        FRMParametros.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    End If
                    If Equals(ActiveMdiChild, FRMInformacion) Then
                        FRMInformacion.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    End If
                    If Equals(ActiveMdiChild, FRMEdicion) Then
                        FRMEdicion.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    End If
                    If Equals(ActiveMdiChild, FRMPaletas) Then
                        FRMPaletas.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    End If
                    If Equals(ActiveMdiChild, FRMTrampa) Then
                        FRMTrampa.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    End If
                    If Equals(ActiveMdiChild, FRMOpciones) Then
                        FRMOpciones.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    End If
                    If Equals(ActiveMdiChild, FRMFiltroAntialias) Then
                        FRMFiltroAntialias.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    End If
                    If Equals(ActiveMdiChild, FRMTareas) Then
                        FRMTareas.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    End If
                    If Equals(ActiveMdiChild, FRMMapaJulias) Then
                        FRMMapaJulias.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    End If
                    If Equals(ActiveMdiChild, FRMDescriptorLagrangiano) Then
                        FRMDescriptorLagrangiano.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    End If
                    ' For the viewers, availability is checked before they are compared with the
                    ' active child, so an unavailable viewer is never configured even if it
                    ' happens to be active.
                    If FRMLienzoDisponible(FRMLienzoVisorJulias) AndAlso Equals(ActiveMdiChild, FRMLienzoVisorJulias) Then
                        FRMLienzoVisorJulias.ConfiguraFormulario_VisorJulia(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    End If
                    If FRMLienzoDisponible(FRMLienzoVisorJuliter) AndAlso Equals(ActiveMdiChild, FRMLienzoVisorJuliter) Then
                        FRMLienzoVisorJuliter.ConfiguraFormulario_VisorJuliter(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    End If
                    If Equals(ActiveMdiChild, FRMRiemann) Then
                        FRMRiemann.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    End If
                    If Equals(ActiveMdiChild, FRMRenderizador) Then
                        FRMRenderizador.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    End If
                    If Equals(ActiveMdiChild, DLGVisorFormulas) Then
                        DLGVisorFormulas.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    End If
                    If Equals(ActiveMdiChild, FRMTamaño) Then
                        FRMTamaño.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    End If
                    If Equals(ActiveMdiChild, FRMCaleidoscopio) Then
                        FRMCaleidoscopio.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    End If
                ElseIf Not FRMActivo.CalculandoFractal Then
                    If Equals(ActiveMdiChild, FRMParametros) Then
                        FRMParametros.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    End If
                    If Equals(ActiveMdiChild, FRMInformacion) Then
                        FRMInformacion.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    End If
                    If Equals(ActiveMdiChild, FRMEdicion) Then
                        FRMEdicion.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    End If
                    If Equals(ActiveMdiChild, FRMPaletas) Then
                        FRMPaletas.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    End If
                    If Equals(ActiveMdiChild, FRMTrampa) Then
                        FRMTrampa.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    End If
                    If Equals(ActiveMdiChild, FRMOpciones) Then
                        FRMOpciones.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    End If
                    If Equals(ActiveMdiChild, FRMFiltroAntialias) Then
                        FRMFiltroAntialias.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    End If
                    If Equals(ActiveMdiChild, FRMTareas) Then
                        FRMTareas.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    End If
                    If Equals(ActiveMdiChild, FRMMapaJulias) Then
                        FRMMapaJulias.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    End If
                    If Equals(ActiveMdiChild, FRMDescriptorLagrangiano) Then
                        FRMDescriptorLagrangiano.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    End If
                    If FRMLienzoDisponible(FRMLienzoVisorJulias) AndAlso Equals(ActiveMdiChild, FRMLienzoVisorJulias) Then
                        FRMLienzoVisorJulias.ConfiguraFormulario_VisorJulia(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    End If
                    If FRMLienzoDisponible(FRMLienzoVisorJuliter) AndAlso Equals(ActiveMdiChild, FRMLienzoVisorJuliter) Then
                        FRMLienzoVisorJuliter.ConfiguraFormulario_VisorJuliter(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    End If
                    If Equals(ActiveMdiChild, FRMRiemann) Then
                        FRMRiemann.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    End If
                    If Equals(ActiveMdiChild, FRMRenderizador) Then
                        FRMRenderizador.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    End If
                    If Equals(ActiveMdiChild, DLGVisorFormulas) Then
                        DLGVisorFormulas.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    End If
                    If Equals(ActiveMdiChild, FRMTamaño) Then
                        FRMTamaño.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    End If
                    If Equals(ActiveMdiChild, FRMCaleidoscopio) Then
                        FRMCaleidoscopio.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    End If
                End If

            ' Full refresh in three exclusive states: calculating with the canvas idle gives
            ' CALCULANDO, calculating while the canvas is processing gives PROCESANDO, and no
            ' calculation with FRMActivo visible gives ACTUALIZADO. If none holds, the
            ' canvas-level forms are left unchanged, but the file and parameter forms and the
            ' menus below are still refreshed.
            Case Enumeraciones.ModoConfiguracionEntorno.COMPLETO

                ' FRMLienzoProcesandose is evaluated here and again in the next ElseIf; if the
                ' canvas state changes between the two calls, neither calculating branch may run,
                ' and control falls through to the FRMActivo.Visible test.
                If FRMActivo.CalculandoFractal AndAlso Not FRMLienzoProcesandose() Then
                    'Nunca se oculta por lo que no hace falta su configuración
                    FRMParametros.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    ' Apart from FRMParametros and the Julia viewers, each window is reconfigured
                    ' only while Visible, so hidden windows keep their old layout until a later
                    ' full refresh finds them shown.
                    If FRMInformacion.Visible Then
                        FRMInformacion.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    End If
                    If FRMEdicion.Visible Then
                        FRMEdicion.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    End If
                    If FRMPaletas.Visible Then
                        FRMPaletas.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    End If
                    If FRMTrampa.Visible Then
                        FRMTrampa.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    End If
                    If FRMOpciones.Visible Then
                        FRMOpciones.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    End If
                    If FRMFiltroAntialias.Visible Then
                        FRMFiltroAntialias.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    End If
                    If FRMTareas.Visible Then
                        FRMTareas.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    End If
                    If FRMMapaJulias.Visible Then
                        FRMMapaJulias.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    End If
                    If FRMDescriptorLagrangiano.Visible Then
                        FRMDescriptorLagrangiano.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    End If
                    If FRMLienzoDisponible(FRMLienzoVisorJulias) Then
                        FRMLienzoVisorJulias.ConfiguraFormulario_VisorJulia(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    End If
                    If FRMLienzoDisponible(FRMLienzoVisorJuliter) Then
                        FRMLienzoVisorJuliter.ConfiguraFormulario_VisorJuliter(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    End If
                    If FRMRiemann.Visible Then
                        FRMRiemann.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    End If
                    If FRMRenderizador.Visible Then
                        FRMRenderizador.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    End If
                    If DLGVisorFormulas.Visible Then
                        DLGVisorFormulas.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    End If

                    If FRMTamaño.Visible Then
                        FRMTamaño.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    End If

                    If FRMCaleidoscopio.Visible Then
                        FRMCaleidoscopio.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.CALCULANDO)
                    End If


                ElseIf FRMActivo.CalculandoFractal AndAlso FRMLienzoProcesandose() Then
                    'Nunca se oculta por lo que no hace falta su configuración
                    FRMParametros.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.PROCESANDO)
                    ' This branch mirrors the CALCULANDO one with the PROCESANDO mode, except that
                    ' FRMTareas is not called here.
                    If FRMInformacion.Visible Then
                        FRMInformacion.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.PROCESANDO)
                    End If
                    If FRMEdicion.Visible Then
                        FRMEdicion.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.PROCESANDO)
                    End If
                    If FRMPaletas.Visible Then
                        FRMPaletas.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.PROCESANDO)
                    End If
                    If FRMTrampa.Visible Then
                        FRMTrampa.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.PROCESANDO)
                    End If
                    If FRMOpciones.Visible Then
                        FRMOpciones.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.PROCESANDO)
                    End If
                    If FRMFiltroAntialias.Visible Then
                        FRMFiltroAntialias.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.PROCESANDO)
                    End If
                    If FRMMapaJulias.Visible Then
                        FRMMapaJulias.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.PROCESANDO)
                    End If
                    If FRMDescriptorLagrangiano.Visible Then
                        FRMDescriptorLagrangiano.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.PROCESANDO)
                    End If
                    If FRMLienzoDisponible(FRMLienzoVisorJulias) Then
                        FRMLienzoVisorJulias.ConfiguraFormulario_VisorJulia(Enumeraciones.ModoConfiguracionFormularios.PROCESANDO)
                    End If
                    If FRMLienzoDisponible(FRMLienzoVisorJuliter) Then
                        FRMLienzoVisorJuliter.ConfiguraFormulario_VisorJuliter(Enumeraciones.ModoConfiguracionFormularios.PROCESANDO)
                    End If
                    If FRMRiemann.Visible Then
                        FRMRiemann.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.PROCESANDO)
                    End If
                    If FRMRenderizador.Visible Then
                        FRMRenderizador.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.PROCESANDO)
                    End If

                    If DLGVisorFormulas.Visible Then
                        DLGVisorFormulas.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.PROCESANDO)

                    End If

                    If FRMTamaño.Visible Then
                        FRMTamaño.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.PROCESANDO)
                    End If
                    If FRMCaleidoscopio.Visible Then
                        FRMCaleidoscopio.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.PROCESANDO)
                    End If


                ElseIf FRMActivo.Visible Then
                    ' In the idle state, FRMParametros, FRMTareas and FRMOpciones are updated
                    ' without any visibility test, so their controls are correct even while they
                    ' are hidden.
                    FRMParametros.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    FRMTareas.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO) 'Para actualizar el estado del botón Detener
                    FRMOpciones.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    If FRMMapaJulias.Visible Then
                        FRMMapaJulias.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    End If
                    If FRMDescriptorLagrangiano.Visible Then
                        FRMDescriptorLagrangiano.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    End If
                    ' Several windows here must also be Enabled to be refreshed, so a visible but
                    ' disabled window keeps its current layout.
                    If FRMInformacion.Visible AndAlso FRMInformacion.Enabled Then
                        FRMInformacion.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    End If
                    If FRMEdicion.Visible Then
                        FRMEdicion.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    End If
                    If FRMPaletas.Visible Then
                        FRMPaletas.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    End If
                    If FRMTrampa.Visible AndAlso FRMTrampa.Enabled Then
                        FRMTrampa.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    End If
                    If FRMFiltroAntialias.Visible AndAlso FRMFiltroAntialias.Enabled Then
                        FRMFiltroAntialias.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    End If

                    If FRMLienzoDisponible(FRMLienzoVisorJulias) Then
                        FRMLienzoVisorJulias.ConfiguraFormulario_VisorJulia(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    End If
                    If FRMLienzoDisponible(FRMLienzoVisorJuliter) Then
                        FRMLienzoVisorJuliter.ConfiguraFormulario_VisorJuliter(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    End If

                    If FRMRiemann.Visible Then
                        FRMRiemann.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    End If
                    If FRMRenderizador.Visible Then
                        FRMRenderizador.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    End If
                    If DLGVisorFormulas.Visible AndAlso DLGVisorFormulas.Enabled Then
                        DLGVisorFormulas.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    End If

                    If FRMTamaño.Visible AndAlso FRMTamaño.Enabled Then
                        FRMTamaño.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    End If

                    ' The kaleidoscope is refreshed when it is shown or its preview box is
                    ' checked, and in both cases only while the fractal option RBFractal is
                    ' selected. Or evaluates both operands before AndAlso is tested.
                    If (FRMCaleidoscopio.Visible Or FRMCaleidoscopio.CHKPrevisualizarCaleidoscopio.Checked) AndAlso FRMCaleidoscopio.RBFractal.Checked Then
                        FRMCaleidoscopio.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    End If
                End If

                'FRMArchivo no está a nivel de lienzo, pero avisa que no se puede acceder al disco duro mientras se está calculando...
                If FRMArchivo.Visible Then
                    ' These forms are refreshed after the state branches whatever the state is,
                    ' even when FRMActivo is hidden, and each form checks the calculation state
                    ' itself with the ACTUALIZADO mode or with no argument.
                    FRMArchivo.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                End If

                If FRMRegistrarParametros.Visible Then
                    FRMRegistrarParametros.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                End If
                If FRMExportarParametros.Visible Then
                    FRMExportarParametros.ConfiguraFormulario()
                End If

                If FRMAgregado.Visible Then
                    FRMAgregado.ConfiguraFormulario()
                End If
                If FRMRuido.Visible Then
                    FRMRuido.ConfiguraFormulario()
                End If
                If FRMDiagrama.Visible Then
                    FRMDiagrama.ConfiguraFormulario()
                End If
                If FRMFormula.Visible Then
                    FRMFormula.ConfiguraFormulario()
                End If

                ' The DropDownOpening handlers are reused as refresh routines and receive Nothing
                ' for both sender and event arguments. The Editar menu is rebuilt every time,
                ' while the other menus are rebuilt only if their drop-down is open at this
                ' moment, because a closed menu runs its own handler when it next opens.
                MenuEditar_DropDownOpening(Nothing, Nothing)

                If MenuFiltroAntialias.DropDown.Visible Then MenuFiltroAntialias_DropDownOpening(Nothing, Nothing)

                If MenuArchivo.DropDown.Visible Then MenuArchivo_DropDownOpening(Nothing, Nothing)
                If MenuCalculo.DropDown.Visible Then MenuCalculo_DropDownOpening(Nothing, Nothing)
                If MenuOpciones.DropDown.Visible Then MenuOpciones_DropDownOpening(Nothing, Nothing)
                If MenuVentana.DropDown.Visible Then MenuVentana_DropDownOpening(Nothing, Nothing)
        End Select
    End Sub

    ''' <summary>
    ''' Returns the default canvas size. The startup switches pick which FRMTamaño table is used,
    ''' and Indice picks the entry in that table: 0 for single-threaded calculation and 1 for
    ''' parallel.
    ''' </summary>
    Friend Function DameTamañoPorDefecto() As Size
        'Parámetros admitidos
        '/RAP: Resoluciones |||       /RA239   160    177   239       /RA160 240           /RA150   200   250   300         /RA133   320    334    400
        Dim Tamaño As Size

        ' Each Resoluciones table must therefore hold at least two entries, since Indice reaches
        ' 1.
        Dim Indice As Byte = 0

        ' Parallel calculation counts as active when more than one thread is configured or the
        ' default-parallel submenu is checked. Either one selects the second entry of the chosen
        ' table.
        If Comun.NumeroHilos > 1 OrElse SubmenuActivarCalculoParaleloPorDefecto.Checked Then Indice = 1

        ' Select Case True runs the Case expressions in order and takes the first that returns
        ' True, so /RAP wins over /RA133, which wins over /RA150, and so on. With no matching
        ' switch, the 100 table is used.
        Select Case True
            Case BuscarParametroInicio("/RAP")
                ' The screen's aspect ratio is width over height, for example 1920 / 1080 = 1.777…
                Dim Relacion As Double = My.Computer.Screen.Bounds.Width / My.Computer.Screen.Bounds.Height

                Dim ResolucionHorizontal As Integer = FRMTamaño.Resoluciones100(Indice).Width
                ' The height is derived from the screen ratio instead of read from a table. With a
                ' width of 800 on a 1920 by 1080 screen, CInt(800 / 1.777…) = 450, giving 800 by
                ' 450. CInt rounds halves to the nearest even number.
                Dim ResolucionVertical As Integer = CInt(ResolucionHorizontal / Relacion)

                Tamaño = New Size(ResolucionHorizontal, ResolucionVertical)

            ' Each remaining switch copies the whole Size from its table, both width and height,
            ' for the chosen Indice, with no change for the screen.
            Case BuscarParametroInicio("/RA133")
                Tamaño = FRMTamaño.Resoluciones133(Indice)
            Case BuscarParametroInicio("/RA150")
                Tamaño = FRMTamaño.Resoluciones150(Indice)
            Case BuscarParametroInicio("/RA160")
                Tamaño = FRMTamaño.Resoluciones160(Indice)
            Case BuscarParametroInicio("/RA177")
                Tamaño = FRMTamaño.Resoluciones177(Indice)
            Case BuscarParametroInicio("/RA239")
                Tamaño = FRMTamaño.Resoluciones239(Indice)
            Case Else
                Tamaño = FRMTamaño.Resoluciones100(Indice)
        End Select

        ' The Size is returned as is. Callers that need it to match the current screen must adjust
        ' it themselves, since only /RAP takes the screen into account.
        Return Tamaño
    End Function
#End Region

#Region "Declaraciones"

#End Region

End Class
