' Handles the main MDI window's tools-menu items that set startup defaults, rotate the active
' canvas and apply orbital traps. Each default is toggled on its menu item and then written
' through DLGConfiguracion.RegistrarParametro as a short switch string. BuscarParametroInicio is
' checked before any True registration, so a switch that is already found is not registered again.
' Aspect-ratio and SVG-size items act as exclusive groups: their group is reset before one item is
' set. The image-refresh and parallel-calculation defaults exclude each other, and the parallel
' state is copied to four renderer forms after each change to it.
Partial Friend Class MDIPrincipal
    Inherits System.Windows.Forms.Form

#Region "Eventos menú herramientas"

    ''' <summary>
    ''' Toggles the night-mode default and passes the new checked state straight to
    ''' RegistrarParametro with "/N". Unlike the other handlers here, it does not consult
    ''' BuscarParametroInicio before registering True.
    ''' </summary>
    Private Sub SubmenuModoNoche_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubmenuModoNoche.Click
        SubmenuModoNoche.Checked = Not SubmenuModoNoche.Checked
        DLGConfiguracion.RegistrarParametro(SubmenuModoNoche.Checked, "/N")

    End Sub

    ''' <summary>
    ''' Keeps this menu item and the CHKPublicar checkbox on FRMArchivo in the same state, so either
    ''' control can be used to change the option.
    ''' </summary>
    Private Sub SubmenuEnviarAlRegistrar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuEnviarAlRegistrar.Click
        ' Intercambiar el estado del menú con el botón del explorador
        SubmenuEnviarAlRegistrar.Checked = Not SubmenuEnviarAlRegistrar.Checked

        MSPrincipal.Focus()

        ' The checkbox is written only when the two states differ. Assigning the same CheckState
        ' again would be a redundant write to the other form's control.
        If SubmenuEnviarAlRegistrar.CheckState <> FRMArchivo.CHKPublicar.CheckState Then FRMArchivo.CHKPublicar.CheckState = SubmenuEnviarAlRegistrar.CheckState

    End Sub

#Region "Ventanas"


    ''' <summary>
    ''' Each guide default handler follows the same sequence: flip Checked, return focus to
    ''' MSPrincipal, then persist. Unchecking always registers False for the switch. Checking
    ''' registers True only when BuscarParametroInicio does not already find the switch.
    ''' </summary>
    Private Sub SubmenuMostrarGuiasMediosPorDefecto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuMostrarGuiasMediosPorDefecto.Click

        ' Autochequeado
        SubmenuMostrarGuiasMediosPorDefecto.Checked = Not SubmenuMostrarGuiasMediosPorDefecto.Checked

        MSPrincipal.Focus()

        ' Setting Checked to True yields CheckState.Checked, so Case Else covers the enabled
        ' state; it would also cover Indeterminate if that state were ever set.
        Select Case SubmenuMostrarGuiasMediosPorDefecto.CheckState
            Case CheckState.Unchecked
                DLGConfiguracion.RegistrarParametro(False, "/#2")
            Case Else
                If Not BuscarParametroInicio("/#2") Then DLGConfiguracion.RegistrarParametro(True, "/#2")
        End Select

    End Sub

    ''' <summary>
    ''' Same toggle-and-register sequence as the handler above, applied to the "/#3" switch.
    ''' </summary>
    Private Sub SubmenuMostrarGuiasTerciosPorDefecto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuMostrarGuiasTerciosPorDefecto.Click

        ' Autochequeado
        SubmenuMostrarGuiasTerciosPorDefecto.Checked = Not SubmenuMostrarGuiasTerciosPorDefecto.Checked

        MSPrincipal.Focus()

        Select Case SubmenuMostrarGuiasTerciosPorDefecto.CheckState
            Case CheckState.Unchecked
                DLGConfiguracion.RegistrarParametro(False, "/#3")
            Case Else
                If Not BuscarParametroInicio("/#3") Then DLGConfiguracion.RegistrarParametro(True, "/#3")
        End Select

    End Sub

    ''' <summary>
    ''' Same sequence for the "/#PR" switch. For example, with the item unchecked, a click checks
    ''' it, and if "/#PR" is not found, RegistrarParametro(True, "/#PR") is called.
    ''' </summary>
    Private Sub SubmenuMostrarGuiasAureasRPorDefecto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuMostrarGuiasAureasRPorDefecto.Click

        ' Autochequeado
        SubmenuMostrarGuiasAureasRPorDefecto.Checked = Not SubmenuMostrarGuiasAureasRPorDefecto.Checked

        MSPrincipal.Focus()

        Select Case SubmenuMostrarGuiasAureasRPorDefecto.CheckState
            Case CheckState.Unchecked
                DLGConfiguracion.RegistrarParametro(False, "/#PR")
            Case Else
                If Not BuscarParametroInicio("/#PR") Then DLGConfiguracion.RegistrarParametro(True, "/#PR")
        End Select

    End Sub

    ''' <summary>
    ''' Same sequence for the "/#PL" switch. The R and L golden-guide items are independent, so both
    ''' can be enabled at once.
    ''' </summary>
    Private Sub SubmenuMostrarGuiasAureasLPorDefecto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuMostrarGuiasAureasLPorDefecto.Click

        ' Autochequeado
        SubmenuMostrarGuiasAureasLPorDefecto.Checked = Not SubmenuMostrarGuiasAureasLPorDefecto.Checked

        MSPrincipal.Focus()

        Select Case SubmenuMostrarGuiasAureasLPorDefecto.CheckState
            Case CheckState.Unchecked
                DLGConfiguracion.RegistrarParametro(False, "/#PL")
            Case Else
                If Not BuscarParametroInicio("/#PL") Then DLGConfiguracion.RegistrarParametro(True, "/#PL")
        End Select

    End Sub

    ''' <summary>
    ''' Same sequence for the "/#CM" switch.
    ''' </summary>
    Private Sub SubmenuMostrarGuiasCirculoMaximoPorDefecto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuMostrarGuiasCirculoMaximoPorDefecto.Click

        ' Autochequeado
        SubmenuMostrarGuiasCirculoMaximoPorDefecto.Checked = Not SubmenuMostrarGuiasCirculoMaximoPorDefecto.Checked

        MSPrincipal.Focus()

        Select Case SubmenuMostrarGuiasCirculoMaximoPorDefecto.CheckState
            Case CheckState.Unchecked
                DLGConfiguracion.RegistrarParametro(False, "/#CM")
            Case Else
                If Not BuscarParametroInicio("/#CM") Then DLGConfiguracion.RegistrarParametro(True, "/#CM")
        End Select

    End Sub

    ''' <summary>
    ''' Same sequence for the "/#CT" switch. This is the last of the guide defaults that toggle
    ''' independently of each other.
    ''' </summary>
    Private Sub SubmenuMostrarGuiasCirculoTercioPorDefecto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuMostrarGuiasCirculoTercioPorDefecto.Click

        ' Autochequeado
        SubmenuMostrarGuiasCirculoTercioPorDefecto.Checked = Not SubmenuMostrarGuiasCirculoTercioPorDefecto.Checked

        MSPrincipal.Focus()

        Select Case SubmenuMostrarGuiasCirculoTercioPorDefecto.CheckState
            Case CheckState.Unchecked
                DLGConfiguracion.RegistrarParametro(False, "/#CT")
            Case Else
                If Not BuscarParametroInicio("/#CT") Then DLGConfiguracion.RegistrarParametro(True, "/#CT")
        End Select

    End Sub

    ''' <summary>
    ''' The aspect-ratio defaults form an exclusive group. The target state is computed before
    ''' ActualizaItemDeRelacionAspectoPorDefecto(False) runs and applied after it, so whatever that
    ''' call does to the group's items, this item ends up in the toggled state. Clicking the item
    ''' that is already checked therefore leaves no ratio checked and registers False for "/RAP".
    ''' </summary>
    Private Sub SubmenuAjustarRAProporcionesDePantallaPorDefecto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAjustarRAProporcionesDePantallaPorDefecto.Click

        ' Autochequeado
        Dim ItemMarcado As Boolean = Not SubmenuAjustarRAProporcionesDePantallaPorDefecto.Checked
        ' This must run before the assignment on the next line; otherwise the group reset could
        ' overwrite the state just chosen.
        ActualizaItemDeRelacionAspectoPorDefecto(False)
        SubmenuAjustarRAProporcionesDePantallaPorDefecto.Checked = ItemMarcado

        MSPrincipal.Focus()

        ' The decision uses the captured ItemMarcado value rather than re-reading the menu item,
        ' so it matches exactly what was applied.
        Select Case ItemMarcado
            Case False
                DLGConfiguracion.RegistrarParametro(False, "/RAP")
            Case True
                If Not BuscarParametroInicio("/RAP") Then DLGConfiguracion.RegistrarParametro(True, "/RAP")
        End Select

    End Sub

    ''' <summary>
    ''' Same group sequence for "/RA100". Selecting this item after another ratio was checked leaves
    ''' only this one checked and registers "/RA100" if it is not already found.
    ''' </summary>
    Private Sub SubmenuAjustarRACuadradoPorDefecto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAjustarRACuadradoPorDefecto.Click

        ' Autochequeado
        Dim ItemMarcado As Boolean = Not SubmenuAjustarRACuadradoPorDefecto.Checked
        ActualizaItemDeRelacionAspectoPorDefecto(False)
        SubmenuAjustarRACuadradoPorDefecto.Checked = ItemMarcado

        MSPrincipal.Focus()

        Select Case ItemMarcado
            Case False
                DLGConfiguracion.RegistrarParametro(False, "/RA100")
            Case True
                If Not BuscarParametroInicio("/RA100") Then DLGConfiguracion.RegistrarParametro(True, "/RA100")
        End Select

    End Sub

    ''' <summary>
    ''' Same exclusive-group sequence for the "/RA133" switch.
    ''' </summary>
    Private Sub SubmenuAjustarRATelevisionPorDefecto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAjustarRATelevisionPorDefecto.Click

        ' Autochequeado
        Dim ItemMarcado As Boolean = Not SubmenuAjustarRATelevisionPorDefecto.Checked
        ActualizaItemDeRelacionAspectoPorDefecto(False)
        SubmenuAjustarRATelevisionPorDefecto.Checked = ItemMarcado

        MSPrincipal.Focus()

        Select Case ItemMarcado
            Case False
                DLGConfiguracion.RegistrarParametro(False, "/RA133")
            Case True
                If Not BuscarParametroInicio("/RA133") Then DLGConfiguracion.RegistrarParametro(True, "/RA133")
        End Select

    End Sub

    ''' <summary>
    ''' Same exclusive-group sequence for the "/RA150" switch.
    ''' </summary>
    Private Sub SubmenuAjustarRAFotografiaPorDefecto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAjustarRAFotografiaPorDefecto.Click

        ' Autochequeado
        Dim ItemMarcado As Boolean = Not SubmenuAjustarRAFotografiaPorDefecto.Checked
        ActualizaItemDeRelacionAspectoPorDefecto(False)
        SubmenuAjustarRAFotografiaPorDefecto.Checked = ItemMarcado

        MSPrincipal.Focus()

        Select Case ItemMarcado
            Case False
                DLGConfiguracion.RegistrarParametro(False, "/RA150")
            Case True
                If Not BuscarParametroInicio("/RA150") Then DLGConfiguracion.RegistrarParametro(True, "/RA150")
        End Select

    End Sub

    ''' <summary>
    ''' Same exclusive-group sequence for the "/RA160" switch.
    ''' </summary>
    Private Sub SubmenuAjustarRAOrdenadorPorDefecto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAjustarRAOrdenadorPorDefecto.Click

        ' Autochequeado
        Dim ItemMarcado As Boolean = Not SubmenuAjustarRAOrdenadorPorDefecto.Checked
        ActualizaItemDeRelacionAspectoPorDefecto(False)
        SubmenuAjustarRAOrdenadorPorDefecto.Checked = ItemMarcado

        MSPrincipal.Focus()

        Select Case ItemMarcado
            Case False
                DLGConfiguracion.RegistrarParametro(False, "/RA160")
            Case True
                If Not BuscarParametroInicio("/RA160") Then DLGConfiguracion.RegistrarParametro(True, "/RA160")
        End Select

    End Sub

    ''' <summary>
    ''' Same exclusive-group sequence for the "/RA177" switch.
    ''' </summary>
    Private Sub SubmenuAjustarRAPanoramicoPorDefecto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAjustarRAPanoramicoPorDefecto.Click

        ' Autochequeado
        Dim ItemMarcado As Boolean = Not SubmenuAjustarRAPanoramicoPorDefecto.Checked
        ActualizaItemDeRelacionAspectoPorDefecto(False)
        SubmenuAjustarRAPanoramicoPorDefecto.Checked = ItemMarcado

        MSPrincipal.Focus()

        Select Case ItemMarcado
            Case False
                DLGConfiguracion.RegistrarParametro(False, "/RA177")
            Case True
                If Not BuscarParametroInicio("/RA177") Then DLGConfiguracion.RegistrarParametro(True, "/RA177")
        End Select

    End Sub

    ''' <summary>
    ''' Same exclusive-group sequence for the "/RA239" switch, the last item of the aspect-ratio
    ''' group.
    ''' </summary>
    Private Sub SubmenuAjustarRACinePorDefecto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAjustarRACinePorDefecto.Click

        ' Autochequeado
        Dim ItemMarcado As Boolean = Not SubmenuAjustarRACinePorDefecto.Checked
        ActualizaItemDeRelacionAspectoPorDefecto(False)
        SubmenuAjustarRACinePorDefecto.Checked = ItemMarcado

        MSPrincipal.Focus()

        Select Case ItemMarcado
            Case False
                DLGConfiguracion.RegistrarParametro(False, "/RA239")
            Case True
                If Not BuscarParametroInicio("/RA239") Then DLGConfiguracion.RegistrarParametro(True, "/RA239")
        End Select

    End Sub

    ''' <summary>
    ''' The SVG import size works like a radio group with no way to deselect. Clicking the size that
    ''' is already checked returns at once, so nothing is re-registered and TamañoSVG keeps its
    ''' value. Otherwise the group is reset, the switch is registered if not found, and TamañoSVG is
    ''' set.
    ''' </summary>
    Private Sub SubmenuTamañoImportacionSVG1024_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuTamañoImportacionSVG1024.Click

        If SubmenuTamañoImportacionSVG1024.Checked Then Return
        ' This runs before the switch and the field are updated, so the group is reset first and
        ' the new size is applied afterwards.
        ActualizaItemTamañoImportacionSVG(False)

        If Not BuscarParametroInicio("/SVG1024") Then DLGConfiguracion.RegistrarParametro(True, "/SVG1024")
        ' TamañoSVG holds the chosen size in memory; the registered switch covers startup, and
        ' this field covers the current session.
        TamañoSVG = 1024

    End Sub

    ''' <summary>
    ''' Same sequence with "/SVG2048": for example, switching from 1024 to 2048 resets the group,
    ''' registers "/SVG2048" if absent, and sets TamañoSVG to 2048.
    ''' </summary>
    Private Sub SubmenuTamañoImportacionSVG2048_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuTamañoImportacionSVG2048.Click

        If SubmenuTamañoImportacionSVG2048.Checked Then Return
        ActualizaItemTamañoImportacionSVG(False)

        If Not BuscarParametroInicio("/SVG2048") Then DLGConfiguracion.RegistrarParametro(True, "/SVG2048")
        TamañoSVG = 2048

    End Sub

    ''' <summary>
    ''' Same sequence with "/SVG4096", setting TamañoSVG to 4096.
    ''' </summary>
    Private Sub SubmenuTamañoImportacionSVG4096_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuTamañoImportacionSVG4096.Click

        If SubmenuTamañoImportacionSVG4096.Checked Then Return
        ActualizaItemTamañoImportacionSVG(False)

        If Not BuscarParametroInicio("/SVG4096") Then DLGConfiguracion.RegistrarParametro(True, "/SVG4096")
        TamañoSVG = 4096

    End Sub

#End Region

#Region "Control"

    ''' <summary>
    ''' Same toggle-and-register sequence as the guide defaults, for the "/|&gt;" switch.
    ''' </summary>
    Private Sub SubmenuActivarDesplazamientoSinBarrerasPorDefecto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuActivarDesplazamientoSinBarrerasPorDefecto.Click

        ' Autochequeado
        SubmenuActivarDesplazamientoSinBarrerasPorDefecto.Checked = Not SubmenuActivarDesplazamientoSinBarrerasPorDefecto.Checked

        MSPrincipal.Focus()

        Select Case SubmenuActivarDesplazamientoSinBarrerasPorDefecto.CheckState
            Case CheckState.Unchecked
                DLGConfiguracion.RegistrarParametro(False, "/|>")
            Case Else
                If Not BuscarParametroInicio("/|>") Then DLGConfiguracion.RegistrarParametro(True, "/|>")
        End Select

    End Sub

    ''' <summary>
    ''' Same toggle sequence for "/&gt;", except that enabling it first shows a notice through
    ''' TTOpcionesPorDefecto. Disabling shows nothing.
    ''' </summary>
    Private Sub SubmenuActivarDesplazamientoRapidoPorDefecto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuActivarDesplazamientoRapidoPorDefecto.Click

        ' Autochequeado
        SubmenuActivarDesplazamientoRapidoPorDefecto.Checked = Not SubmenuActivarDesplazamientoRapidoPorDefecto.Checked

        MSPrincipal.Focus()

        Select Case SubmenuActivarDesplazamientoRapidoPorDefecto.CheckState
            Case CheckState.Unchecked
                DLGConfiguracion.RegistrarParametro(False, "/>")
            Case Else
                ' The notice uses the General_Atencion and General_MensajeH resource strings from
                ' CIRecursos and is shown before the switch is registered.
                TTOpcionesPorDefecto(Recursos.GetString("General_Atencion", CIRecursos), Recursos.GetString("General_MensajeH", CIRecursos), 8)
                If Not BuscarParametroInicio("/>") Then DLGConfiguracion.RegistrarParametro(True, "/>")
        End Select

    End Sub

    ''' <summary>
    ''' Enabling the image-refresh default requires a Yes in the confirmation box. A No answer
    ''' matches neither case, so the item, the switches and the parallel option all stay unchanged.
    ''' </summary>
    Private Sub SubmenuActivarRefrescoDeImagenPorDefecto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuActivarRefrescoDeImagenPorDefecto.Click

        ' Autochequeado
        If Not SubmenuActivarRefrescoDeImagenPorDefecto.Checked Then

            Select Case MsgBox(Recursos.GetString("General_MensajeS", CIRecursos), _
                                    vbQuestion + vbYesNo, _
                                    Recursos.GetString("General_Atencion", CIRecursos))
                Case vbYes

                    SubmenuActivarRefrescoDeImagenPorDefecto.Checked = True

                    MSPrincipal.Focus()

                    ' After confirmation the item is checked, a notice is shown, and "/R" is
                    ' registered if absent. The parallel-calculation default is then forced off,
                    ' so the two options are never both on.
                    TTOpcionesPorDefecto(Recursos.GetString("General_Atencion", CIRecursos), Recursos.GetString("General_MensajeI", CIRecursos), 8)
                    If Not BuscarParametroInicio("/R") Then DLGConfiguracion.RegistrarParametro(True, "/R")
                    SubmenuActivarCalculoParaleloPorDefecto.Checked = False
                    DLGConfiguracion.RegistrarParametro(False, "/PF")
                    ' The parallel item was just unchecked, so the renderer forms must receive the
                    ' new value now; otherwise they would keep calculating in parallel.
                    TransfiereCalculoParalelo()

                Case vbCancel
            End Select
        Else
            ' Disabling refresh needs no confirmation and leaves the parallel-calculation option
            ' as it is.
            SubmenuActivarRefrescoDeImagenPorDefecto.Checked = False
            DLGConfiguracion.RegistrarParametro(False, "/R")
        End If

    End Sub

    ''' <summary>
    ''' Enabling parallel calculation while image refresh is on asks first. Yes turns refresh off
    ''' and parallel on; No leaves both unchanged. When refresh is off, parallel is enabled
    ''' directly, and unchecking only removes "/PF".
    ''' </summary>
    Private Sub SubmenuActivarCalculoParaleloPorDefecto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuActivarCalculoParaleloPorDefecto.Click

        ' Autochequeado
        If Not SubmenuActivarCalculoParaleloPorDefecto.Checked Then

            If SubmenuActivarRefrescoDeImagenPorDefecto.Checked Then

                Select Case MsgBox(Recursos.GetString("General_MensajeT", CIRecursos), _
                                    vbInformation + vbYesNo, _
                                    Recursos.GetString("General_Atencion", CIRecursos))
                    Case vbYes

                        ' Desmarco la opción de desactivar refresco por defecto, ya que se está generando
                        ' una imagen complementaria alternativa.
                        SubmenuActivarRefrescoDeImagenPorDefecto.Checked = False
                        ' Refresh is unregistered before parallel is registered, so at no point
                        ' are both switches registered together by this handler.
                        DLGConfiguracion.RegistrarParametro(False, "/R")
                        SubmenuActivarCalculoParaleloPorDefecto.Checked = True
                        If Not BuscarParametroInicio("/PF") Then DLGConfiguracion.RegistrarParametro(True, "/PF")

                End Select

            Else
                SubmenuActivarCalculoParaleloPorDefecto.Checked = True
                If Not BuscarParametroInicio("/PF") Then DLGConfiguracion.RegistrarParametro(True, "/PF")
            End If
        Else
            SubmenuActivarCalculoParaleloPorDefecto.Checked = False
            DLGConfiguracion.RegistrarParametro(False, "/PF")
        End If

        ' Runs on every path, including a No answer, where it re-sends the unchanged state to the
        ' renderers.
        TransfiereCalculoParalelo()

    End Sub

    ''' <summary>
    ''' Copies the parallel-calculation menu state to the Paralelo property of the four renderer
    ''' forms. It must be called after every change to
    ''' SubmenuActivarCalculoParaleloPorDefecto.Checked, or the forms keep the previous value.
    ''' </summary>
    Private Sub TransfiereCalculoParalelo()
        ' Transferir el valor a las 4 ventanas renderizadoras
        FRMRenderizador.Paralelo = SubmenuActivarCalculoParaleloPorDefecto.Checked
        FRMDescriptorLagrangiano.Paralelo = SubmenuActivarCalculoParaleloPorDefecto.Checked
        FRMRiemann.Paralelo = SubmenuActivarCalculoParaleloPorDefecto.Checked
        FRMMapaJulias.Paralelo = SubmenuActivarCalculoParaleloPorDefecto.Checked
    End Sub

#End Region

#Region "Ventana"

    ''' <summary>
    ''' NuevosFormularios acts as a re-entry counter. While BTNNuevoLienzo_Click runs it is 1, so a
    ''' new-canvas click arriving during that call is ignored. It returns to 0 once the call
    ''' completes.
    ''' </summary>
    Private Sub SubmenuNuevo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuNuevo.Click

        ' Creamos un nuevo lienzo
        If NuevosFormularios = 0 Then
            NuevosFormularios += 1
            FRMArchivo.BTNNuevoLienzo_Click(Nothing, Nothing)
            NuevosFormularios -= 1
        End If

    End Sub

#End Region

#Region "Transformar lienzo activo"

    ''' <summary>
    ''' Each fixed-angle item passes its angle in degrees to SubmenuRotarGrados_Click. The handlers
    ''' below differ only in that value: 90, 135, 180, 225, 270 and 315.
    ''' </summary>
    Private Sub SubmenuRotar045Grados_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuRotar045Grados.Click

        SubmenuRotarGrados_Click(45)

    End Sub

    Private Sub SubmenuRotar090Grados_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuRotar090Grados.Click

        SubmenuRotarGrados_Click(90)

    End Sub

    Private Sub SubmenuRotar135Grados_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuRotar135Grados.Click

        SubmenuRotarGrados_Click(135)

    End Sub

    Private Sub SubmenuRotar180Grados_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuRotar180Grados.Click

        SubmenuRotarGrados_Click(180)

    End Sub

    Private Sub SubmenuRotar225Grados_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuRotar225Grados.Click

        SubmenuRotarGrados_Click(225)

    End Sub

    Private Sub SubmenuRotar270Grados_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuRotar270Grados.Click

        SubmenuRotarGrados_Click(270)

    End Sub

    Private Sub SubmenuRotar315Grados_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuRotar315Grados.Click

        SubmenuRotarGrados_Click(315)

    End Sub

    ''' <summary>
    ''' Converts the active canvas's stored rotation from radians to degrees (57.29577951308232 is
    ''' 180/π) and adds 90 for the Buddhabrot family or the Simone attractor. For example, a
    ''' Rotacion of 1.5708 gives about 90, or about 180 for a Buddhabrot-family algorithm.
    ''' </summary>
    Private Sub SubmenuRotar000Grados_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuRotar000Grados.Click

        ' Convertimos el valor en radianes de la rotación a grados y sumamos 90 grados si
        ' pertenece a la familia Buddhabrot o es el atractor Simone
        SubmenuRotarGrados_Click(FRMActivo._Parametros.Rotacion * 57.29577951308232 + If(EsFamiliaBuddhabrot(FRMActivo._Parametros.Algoritmo) OrElse FRMActivo._Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.SIMONE_ATTRACTOR, 90, 0))

    End Sub

    ''' <summary>
    ''' Opens the rotation tab of FRMEdicion. When that form is hidden, the tab-change handler is
    ''' invoked directly after selecting the tab.
    ''' </summary>
    Private Sub SubmenuRotarPersonalizado_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuRotarPersonalizado.Click

        FRMEdicion.TCEdicion.SelectedTab = FRMEdicion.TPRotacion

        If Not FRMEdicion.Visible Then FRMEdicion.TCEdicion_SelectedIndexChanged(Nothing, Nothing)
        ' Checked is forced to False before SubmenuVerEdicion_Click runs, so that handler always
        ' starts from the unchecked state, whether or not the edit panel was already shown.
        SubmenuVerEdicion.Checked = False
        SubmenuVerEdicion_Click(SubmenuVerEdicion, Nothing)
        ' Focus is given to the rotation preview only after the panel-showing call has run.
        FRMEdicion.PBVistaPreviaRotacion.Focus()

    End Sub

#End Region

#Region "Patrones"

    ''' <summary>
    ''' The import items reuse FRMArchivo's button handlers and pass sender and e through unchanged,
    ''' so the menu and the buttons share one code path.
    ''' </summary>
    Private Sub SubmenuImportarPatrones_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuImportarPatrones.Click

        FRMArchivo.BTNImportarPatrones_Click(sender, e)

    End Sub

    ''' <summary>
    ''' Same delegation, to the super-formula import handler on FRMArchivo.
    ''' </summary>
    Private Sub SubmenuImportarSuperFormulas_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuImportarSuperFormulas.Click

        FRMArchivo.BTNImportarSuperFormulas_Click(sender, e)

    End Sub

    ''' <summary>
    ''' Same delegation, to the formula import handler on FRMArchivo.
    ''' </summary>
    Private Sub SubmenuImportarFormulas_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuImportarFormulas.Click

        FRMArchivo.BTNImportarFormulas_Click(sender, e)

    End Sub
#End Region

#Region "Trampas orbitales"

    ''' <summary>
    ''' The no-trap option goes through FRMEdicion's controls: RBNinguna is focused and checked
    ''' first, so the selection is in place when BTNAplicarTrampa_Click runs with empty arguments.
    ''' </summary>
    Private Sub SubmenuAplicarTrampaOrbitalNinguna_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalNinguna.Click

        FRMEdicion.RBNinguna.Focus()
        FRMEdicion.RBNinguna.Checked = True
        FRMEdicion.BTNAplicarTrampa_Click(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Every geometric trap item passes one AlgoritmoTrampaOrbital value to
    ''' SubmenuAplicarTrampaOrbitalGeometrica_Click. The handlers from here on differ only in that
    ''' value.
    ''' </summary>
    Private Sub SubmenuAplicarTrampaOrbitalHorizontal_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalHorizontal.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.HORIZONTAL)

    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalVertical_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalVertical.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.VERTICAL)

    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalCruz_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalCruz.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.CRUZ)

    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalMiniCruz_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalMiniCruz.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.MINICRUZ)

    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalDiagonalA_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalDiagonalA.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.DIAGONALA)

    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalDiagonalB_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalDiagonalB.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.DIAGONALB)

    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalAspa_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalAspa.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.ASPA)

    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalMiniAspa_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalMiniAspa.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.MINIASPA)

    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalCorazon_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalCorazon.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.CORAZON)

    End Sub

    ''' <summary>
    ''' The handler name ends in H, but it is wired to the menu item ending in A
    ''' (SubmenuAplicarTrampaOrbitalCorazonA). Each A menu item is mapped to the matching H enum
    ''' value.
    ''' </summary>
    Private Sub SubmenuAplicarTrampaOrbitalCorazonH_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalCorazonA.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.CORAZONH)

    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalCardioide_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalCardioide.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.CARDIOIDE)

    End Sub

    ''' <summary>
    ''' Same A-to-H mapping: SubmenuAplicarTrampaOrbitalCardioideA applies CARDIOIDEH.
    ''' </summary>
    Private Sub SubmenuAplicarTrampaOrbitalCardioideH_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalCardioideA.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.CARDIOIDEH)

    End Sub

    ''' <summary>
    ''' The star items come in pairs: EstrellaNN applies ESTRELLANN, and EstrellaNNA applies
    ''' ESTRELLANNH. The handler names drop the leading zero that the menu item names keep.
    ''' </summary>
    Private Sub SubmenuAplicarTrampaOrbitalEstrella2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalEstrella02.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA02)

    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalEstrella2H_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalEstrella02A.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA02H)

    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalEstrella3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalEstrella03.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA03)

    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalEstrella3H_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalEstrella03A.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA03H)

    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalEstrella4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalEstrella04.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA04)

    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalEstrella4H_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalEstrella04A.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA04H)

    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalEstrella5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalEstrella05.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05)

    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalEstrella5H_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalEstrella05A.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05H)

    End Sub

    ''' <summary>
    ''' The Thick and Slim items are extra variants of the five-point star. Each one, including its
    ''' A form, maps to its own enum value with the same suffix.
    ''' </summary>
    Private Sub SubmenuAplicarTrampaOrbitalEstrella5Thick_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalEstrella05Thick.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05Thick)

    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalEstrella5HThick_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalEstrella05AThick.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05HThick)

    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalEstrella5Slim_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalEstrella05Slim.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05Slim)

    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalEstrella5HSlim_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalEstrella05ASlim.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05HSlim)

    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalEstrella6_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalEstrella06.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA06)

    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalEstrella6H_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalEstrella06A.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA06H)

    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalEstrella7_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalEstrella07.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA07)

    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalEstrella7H_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalEstrella07A.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA07H)

    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalEstrella8_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalEstrella08.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA08)

    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalEstrella8H_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalEstrella08A.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA08H)

    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalEstrella9_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalEstrella09.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA09)

    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalEstrella9H_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalEstrella09A.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA09H)

    End Sub

    ''' <summary>
    ''' The star pairs continue up to twelve points and follow the same naming and A-to-H mapping.
    ''' </summary>
    Private Sub SubmenuAplicarTrampaOrbitalEstrella10_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalEstrella10.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA10)

    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalEstrella10H_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalEstrella10A.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA10H)

    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalEstrella11_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalEstrella11.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA11)

    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalEstrella11H_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalEstrella11A.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA11H)

    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalEstrella12_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalEstrella12.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA12)

    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalEstrella12H_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalEstrella12A.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA12H)

    End Sub

    ''' <summary>
    ''' The triangle polygon follows the same pattern: Poligono03 applies POLIGONO03.
    ''' </summary>
    Private Sub SubmenuAplicarTrampaOrbitalPoligono03_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalPoligono03.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO03)

    End Sub

    ''' <summary>
    ''' The A item maps to POLIGONO03H, consistent with the other A-to-H pairs above.
    ''' </summary>
    Private Sub SubmenuAplicarTrampaOrbitalPoligono03A_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalPoligono03A.Click

        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO03H)

    End Sub

#End Region

#End Region

End Class
