' Startup and user-interface support for the main MDI window. ConfiguracionGlobal runs once at
' launch: it reads an optional one-line start command from disk, chooses display and save formats
' from the current culture, switches resource strings to CIRecursos, builds the shared
' dictionaries and turns flags found in the command into checked menu items, a thread count and an
' SVG import size. The remaining helpers recolour menus for the day or night theme, sync
' default-option submenus with the start command, replay the active preview after a resize, open
' designer windows and wait for them, arrange canvas children and scroll long dropdowns with the
' mouse wheel.
Imports System.Threading

Partial Friend Class MDIPrincipal
    Inherits Form

    Private Sub ConfiguracionGlobal()

        'Calcula cuantos píxeles es un punto
        Using Gr As Graphics = Me.CreateGraphics()
            ' DPI comes back as Single and is stored in a Size, so at 96 dpi PPP becomes 96 by 96
            ' and fractional DPI values are rounded.
            PPP = New Drawing.Size(Gr.DpiX, Gr.DpiY)
        End Using

        Dim Region As String

        'Lee las opciones de inicio específicas del usuario si existe el archivo de configuración personalizado.
        If String.IsNullOrEmpty(ComandoInicio) Then

            Try

                Dim ArchConfIniFF As New IO.FileInfo(Rutas.ArchivoConfiguracionInicialFF)

                'Existe el archivo de configuración de inicio Talletix
                If ArchConfIniFF.Exists Then

                    Using Lector As IO.StreamReader = ArchConfIniFF.OpenText

                        ComandoInicio = Trim(Lector.ReadLine())

                        Lector.Close()

                    End Using

                End If

            Catch ex As Exception When Err.Number <> Nothing

                MsgBox(Err.Description, MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
                Err.Clear()

            End Try

        End If

        'Propiedades CurrentCulture y CurrentUICulture

        'Establece la cultura del sistema para mostrar y para guardar
        CIMostrar = Threading.Thread.CurrentThread.CurrentUICulture
        ' Keeps only the region part of the culture name: for "es-MX" this gives "ES-MX" and then
        ' "MX"; a neutral name such as "en" has no hyphen and stays "EN".
        Region = CIMostrar.ToString.ToUpper

        If Region.Contains("-") Then
            Region = Split(Region, "-")(1)
        End If

        ' InStr returns 0 when a tag is absent, so the later of #ES and #EN wins. For "/I #EN
        ' #ES", #ES sits further right and selects the day-first 24-hour format. With neither tag,
        ' both positions are 0 and the culture decides.
        If InStr(UCase(ComandoInicio), "#ES") > InStr(UCase(ComandoInicio), "#EN") Then
            FormatoMostrarHora = "dd/MM/yyyy HH:mm:ss"
        ElseIf InStr(UCase(ComandoInicio), "#EN") > InStr(UCase(ComandoInicio), "#ES") Then
            FormatoMostrarHora = "MM/dd/yyyy hh:mm:ss tt"
        Else
            ' Any Spanish culture, or any culture whose region is ES, gets the day-first format;
            ' every other case falls back to the month-first 12-hour format.
            If CIMostrar.Parent.Name.ToUpper = "ES" OrElse Region = "ES" Then
                FormatoMostrarHora = "dd/MM/yyyy HH:mm:ss"
            Else
                FormatoMostrarHora = "MM/dd/yyyy hh:mm:ss tt"
            End If
        End If

        ' Saving always uses a comma as decimal separator and a fixed day-first format, whatever
        ' the display culture is, so saved values keep one layout across machines.
        CIGuardar.NumberFormat.NumberDecimalSeparator = ","
        FormatoGuardarHora = "dd/MM/yyyy HH:mm:ss"

        ' Only the first character of the display culture's decimal separator is kept.
        SeparadorDecimal = CIMostrar.NumberFormat.NumberDecimalSeparator(0)

        'Las cadenas de recursos estarán en español
        Thread.CurrentThread.CurrentUICulture = CIRecursos

        'Crear diccionarios del sistema
        Call Diccionarios.InicializaDiccionariosTrampa()
        Call Diccionarios.InicializaDiccionarioElementosIntegrados()

        'Diccionario de traducción de tipos de algoritmo
        Call Diccionarios.InicializaDiccionarioTipoAlgoritmoNombre()
        Call Diccionarios.InicializaDiccionarioNombreAlgoritmoFormulaJSON()
        Call Diccionarios.InicializaDiccionarioCodigoAlgoritmoTipo()

        'Diccionario de extensiones e identificadores de archivo
        Call Diccionarios.InicializaDiccionariosCarga()

        'Mostrar mensajes de inicio
        If Not String.IsNullOrEmpty(ComandoInicio) Then

            'Comprobar si debe importar los datos de una instalación anterior
            If BuscarParametroInicio("/I") Then

                Dim ParaEliminar As DLGMensajes = Nothing

                Select Case MsgBox(Recursos.GetString("MDIPrincipal_Mensaje04", CIRecursos),
                                       MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                                       Recursos.GetString("MDIPrincipal_InstalacionAnterior", CIRecursos))

                    Case MsgBoxResult.Yes

                        'Formulario de importación de datos de una instalación anterior
                        DLGAsistenteImportacion.ShowDialog()

                    Case MsgBoxResult.No

                        ParaEliminar = New DLGMensajes(Enumeraciones.TipoDialogo.INFORMACION,
                                                       Recursos.GetString("General_MensajeE", CIRecursos),
                                                       My.Resources.FFExplorer.ToBitmap, "", 5, False)

                End Select

                ' Each loop pumps the message queue with DoEvents until that message window is
                ' closed, so it stays responsive. The splash screen is shown again only after
                ' that.
                If Not IsNothing(DLGAsistenteImportacion.MensajeE) Then

                    While DLGAsistenteImportacion.MensajeE.Visible
                        Application.DoEvents()
                    End While

                ElseIf Not IsNothing(DLGAsistenteImportacion.Mensaje05) Then

                    While DLGAsistenteImportacion.Mensaje05.Visible
                        Application.DoEvents()
                    End While

                ElseIf Not IsNothing(ParaEliminar) Then

                    While ParaEliminar.Visible
                        Application.DoEvents()
                    End While

                End If

                SplashScreenInstance.PonVisible(True)

            End If

            SubmenuImantarFormularios.Checked = BuscarParametroInicio("/MF")
            SubmenuImantarPerimetro.Checked = BuscarParametroInicio("/MP")
            SubmenuModoNoche.Checked = BuscarParametroInicio("/N")

            ' /CDP takes precedence over /CAE; when neither is present, escape-time coloring
            ' becomes the default, so exactly one of the three items ends up checked.
            If BuscarParametroInicio("/CDP") Then
                SubmenuColoracionPorDefectoDistanciaAUnPunto.Checked = True
                SubmenuColoracionPorDefectoAnguloDeEscape.Checked = False
                SubmenuColoracionPorDefectoTiempoDeEscape.Checked = False
            Else
                If BuscarParametroInicio("/CAE") Then
                    SubmenuColoracionPorDefectoDistanciaAUnPunto.Checked = False
                    SubmenuColoracionPorDefectoAnguloDeEscape.Checked = True
                    SubmenuColoracionPorDefectoTiempoDeEscape.Checked = False
                Else
                    SubmenuColoracionPorDefectoDistanciaAUnPunto.Checked = False
                    SubmenuColoracionPorDefectoAnguloDeEscape.Checked = False
                    SubmenuColoracionPorDefectoTiempoDeEscape.Checked = True
                End If
            End If

            SubmenuActivarColoracionSuavePorDefecto.Checked = BuscarParametroInicio("/CS")
            SubmenuActivarColoracionIluminadaPorDefecto.Checked = BuscarParametroInicio("/CI")

            SubmenuMostrarGuiasMediosPorDefecto.Checked = BuscarParametroInicio("/#2")
            SubmenuMostrarGuiasTerciosPorDefecto.Checked = BuscarParametroInicio("/#3")
            SubmenuMostrarGuiasAureasRPorDefecto.Checked = BuscarParametroInicio("/#PR")
            SubmenuMostrarGuiasAureasLPorDefecto.Checked = BuscarParametroInicio("/#PL")
            SubmenuMostrarGuiasCirculoMaximoPorDefecto.Checked = BuscarParametroInicio("/#CM")
            SubmenuMostrarGuiasCirculoTercioPorDefecto.Checked = BuscarParametroInicio("/#CT")

            SubmenuAjustarRAProporcionesDePantallaPorDefecto.Checked = BuscarParametroInicio("/RAP")
            SubmenuAjustarRACuadradoPorDefecto.Checked = BuscarParametroInicio("/RA100")
            SubmenuAjustarRATelevisionPorDefecto.Checked = BuscarParametroInicio("/RA133")
            SubmenuAjustarRAFotografiaPorDefecto.Checked = BuscarParametroInicio("/RA150")
            SubmenuAjustarRAOrdenadorPorDefecto.Checked = BuscarParametroInicio("/RA160")
            SubmenuAjustarRAPanoramicoPorDefecto.Checked = BuscarParametroInicio("/RA177")
            SubmenuAjustarRACinePorDefecto.Checked = BuscarParametroInicio("/RA239")

            ' These checks follow each flag on its own, so more than one size can end up checked;
            ' TamañoSVG below takes just one value.
            SubmenuTamañoImportacionSVG1024.Checked = BuscarParametroInicio("/SVG1024")
            SubmenuTamañoImportacionSVG2048.Checked = BuscarParametroInicio("/SVG2048")
            SubmenuTamañoImportacionSVG4096.Checked = BuscarParametroInicio("/SVG4096")

            'Submenu Editar
            SubmenuActivarDesplazamientoSinBarrerasPorDefecto.Checked = BuscarParametroInicio("/|>")
            SubmenuActivarDesplazamientoRapidoPorDefecto.Checked = BuscarParametroInicio("/>")
            SubmenuActivarRefrescoDeImagenPorDefecto.Checked = BuscarParametroInicio("/R")

            SubmenuActivarCalculoParaleloPorDefecto.Checked = BuscarParametroInicio("/PF")

            ' Select Case True runs the first case in this order whose parameter
            ' BuscarParametroInicio reports, and falls back to 8 when none matches.
            Select Case True
                Case BuscarParametroInicio("/SP01") : NumeroHilos = 1
                Case BuscarParametroInicio("/SP02") : NumeroHilos = 2
                Case BuscarParametroInicio("/SP03") : NumeroHilos = 3
                Case BuscarParametroInicio("/SP04") : NumeroHilos = 4
                Case BuscarParametroInicio("/SP05") : NumeroHilos = 5
                Case BuscarParametroInicio("/SP06") : NumeroHilos = 6
                Case BuscarParametroInicio("/SP07") : NumeroHilos = 7
                Case BuscarParametroInicio("/SP08") : NumeroHilos = 8
                Case BuscarParametroInicio("/SP09") : NumeroHilos = 9
                Case BuscarParametroInicio("/SP10") : NumeroHilos = 10
                Case BuscarParametroInicio("/SP11") : NumeroHilos = 11
                Case BuscarParametroInicio("/SP12") : NumeroHilos = 12
                Case BuscarParametroInicio("/SP13") : NumeroHilos = 13
                Case BuscarParametroInicio("/SP14") : NumeroHilos = 14
                Case BuscarParametroInicio("/SP15") : NumeroHilos = 15
                Case BuscarParametroInicio("/SP16") : NumeroHilos = 16
                Case Else : NumeroHilos = 8
            End Select
            ' The count is capped by the logical processors: /SP12 on a 4-processor machine gives
            ' 4, and the default 8 on that machine also gives 4.
            NumeroHilos = Math.Min(Environment.ProcessorCount, NumeroHilos)

            ' When several size flags are present, the smallest one listed wins; with none, 2048
            ' is used.
            Select Case True
                Case BuscarParametroInicio("/SVG1024") : Comun.TamañoSVG = 1024
                Case BuscarParametroInicio("/SVG2048") : Comun.TamañoSVG = 2048
                Case BuscarParametroInicio("/SVG4096") : Comun.TamañoSVG = 4096
                Case Else : Comun.TamañoSVG = 2048
            End Select

        End If

        ' Runs whether or not a start command exists.
        FRMArchivo.BuscarArchivosFormula()

    End Sub

    Private Sub ColoreaMenu()

        ' Each top-level dropdown gets the light colour, then ColoreaSubMenu descends through its
        ' nested items.
        For Each Menu As ToolStripMenuItem In MSPrincipal.Items

            Menu.DropDown.BackColor = ColorClaro
            ColoreaSubMenu(Menu)

        Next

    End Sub

    Private Sub ColoreaSubMenu(Menu As ToolStripMenuItem)

        For Each SubMenu In Menu.DropDownItems

            ' Type names are compared, so only menu items are recoloured and recursed into;
            ' separators and other item types are passed over.
            If SubMenu.GetType.Name = GetType(ToolStripMenuItem).Name AndAlso
               Not IsNothing(SubMenu) AndAlso SubMenu.GetType.Name = GetType(ToolStripMenuItem).Name Then

                Dim SubMenuDesplegable As ToolStripMenuItem = SubMenu
                SubMenuDesplegable.DropDown.BackColor = ColorClaro

                ColoreaSubMenu(SubMenuDesplegable)

            End If

        Next

    End Sub

    Private Sub Temporizador_Tick(sender As Object, e As EventArgs) Handles Temporizador.Tick

        ' Once Comun.ArchivoAbierto is false on a tick, the main window closes itself.
        If Not Comun.ArchivoAbierto Then
            Me.Close()
        End If

    End Sub

    Private Sub TemporizadorResize_Tick(sender As Object, e As EventArgs) Handles TemporizadorResize.Tick

        ' Only the first form in this order whose preview checkbox is checked gets its preview
        ' handler replayed, with the checkbox as sender and no event arguments.
        If FRMCaleidoscopio.CHKPrevisualizarCaleidoscopio.Checked Then

            FRMCaleidoscopio.CHKPrevisualizarCaleidoscopio_CheckStateChanged(FRMCaleidoscopio.CHKPrevisualizarCaleidoscopio, Nothing)

        ElseIf FRMAgregado.CHKPrevisualizarAgregado.Checked Then

            FRMAgregado.CHKPrevisualizarAgregado_CheckStateChanged(FRMAgregado.CHKPrevisualizarAgregado, Nothing)

        ElseIf FRMRuido.CHKPrevisualizarRuido.Checked Then

            FRMRuido.CHKPrevisualizarRuido_CheckStateChanged(FRMRuido.CHKPrevisualizarRuido, Nothing)

        ElseIf FRMRenderizador.CHKPrevisualizarResolucion.Checked Then

            FRMRenderizador.CHKPrevisualizarResolucion_CheckStateChanged(FRMRenderizador.CHKPrevisualizarResolucion, Nothing)

        ElseIf FRMSierpinski.CHKPrevisualizarSierpinski.Checked Then

            FRMSierpinski.CHKPrevisualizarSierpinski_CheckStateChanged(FRMSierpinski.CHKPrevisualizarSierpinski, Nothing)

        ElseIf FRMPitagoras.CHKPrevisualizarPitagoras.Checked Then

            FRMPitagoras.CHKPrevisualizarPitagoras_CheckStateChanged(FRMPitagoras.CHKPrevisualizarPitagoras, Nothing)

        ElseIf FRMCopos.CHKPrevisualizarCopos.Checked Then

            FRMCopos.CHKPrevisualizarCopos_CheckStateChanged(FRMCopos.CHKPrevisualizarCopos, Nothing)

        ElseIf FRMDiagrama.CHKPrevisualizarDiagrama.Checked Then

            FRMDiagrama.CHKPrevisualizarDiagrama_CheckStateChanged(FRMDiagrama.CHKPrevisualizarDiagrama, Nothing)

        ElseIf FRMMapaJulias.CHKPrevisualizarMapa.Checked Then

            FRMMapaJulias.CHKPrevisualizarMapa_CheckStateChanged(FRMMapaJulias.CHKPrevisualizarMapa, Nothing)

        ElseIf FRMDescriptorLagrangiano.CHKPrevisualizarDLD.Checked Then

            FRMDescriptorLagrangiano.CHKPrevisualizarDLD_CheckStateChanged(FRMDescriptorLagrangiano.CHKPrevisualizarDLD, Nothing)

        ElseIf FRMRiemann.CHKPrevisualizarEsfera.Checked Then

            FRMRiemann.CHKPrevisualizarEsfera_CheckStateChanged(FRMRiemann.CHKPrevisualizarEsfera, Nothing)

        End If

        ' Stopping here makes each start of the timer fire a single refresh.
        TemporizadorResize.Stop()

    End Sub

    Friend Sub AbreDiseñadorLineales()

        If Not SubmenuVerDiseñadorFractalesLineales.CheckState = CheckState.Checked Then
            ' The menu click handler opens the designer when its item is unchecked; the loop then
            ' waits, pumping messages, until the designer has created its grid bitmap, because the
            ' code after it depends on that bitmap.
            SubmenuVerDiseñadorFractalesLineales_Click(Nothing, Nothing)
        End If

        While IsNothing(FRMFractalesLineales.MBCuadricula)
            System.Windows.Forms.Application.DoEvents()
        End While

        'Actualiza la cuadrícula
        If FRMFractalesLineales.Calculando Then

            FRMFractalesLineales.PBLineal.Enabled = True

            SubmenuLinealesLimpiar_Click(Nothing, Nothing)

        End If

    End Sub

    Friend Sub AbreDiseñadorCopos()

        If Not SubmenuVerDiseñadorCopos.CheckState = CheckState.Checked Then
            SubmenuVerDiseñadorCopos_Click(Nothing, Nothing)
        End If

    End Sub

    Friend Sub AbreDiseñadorAutomatas()

        If Not SubmenuVerDiseñadorAutomatasCelulares.CheckState = CheckState.Checked Then
            ' As with the linear designer, the loop waits for the grid bitmap before the grid is
            ' used; the grid is cleared only while the automaton is not stopped.
            SubmenuVerDiseñadorAutomatasCelulares_Click(Nothing, Nothing)
        End If

        While IsNothing(FRMAutomataCelular.MBCuadricula)
            Application.DoEvents()
        End While

        'Actualiza la cuadrícula
        If Not FRMAutomataCelular.Detenido Then
            FRMAutomataCelular.PBCuadricula.Enabled = True
            SubmenuAutomatasLimpiar_Click(Nothing, Nothing)

        End If

    End Sub

    Private Sub ActualizaItemDeRelacionAspectoPorDefecto(MarcarConfigurado As Boolean)

        ' Separators are skipped, and every other item is unchecked first. With True, each item
        ' whose Tag is found in the start command is checked again, so several can end up checked.
        ' With False, each such Tag is passed to DLGConfiguracion.RegistrarParametro with False
        ' instead.
        For i As Integer = 0 To SubmenuAjustarRelacionAspectoPorDefecto.DropDown.Items.Count - 1

            If SubmenuAjustarRelacionAspectoPorDefecto.DropDown.Items(i).GetType.Name <> GetType(ToolStripSeparator).Name Then
                DirectCast(SubmenuAjustarRelacionAspectoPorDefecto.DropDown.Items(i), ToolStripMenuItem).Checked = False

                If MarcarConfigurado Then

                    If Not IsNothing(SubmenuAjustarRelacionAspectoPorDefecto.DropDown.Items(i).Tag) AndAlso BuscarParametroInicio(SubmenuAjustarRelacionAspectoPorDefecto.DropDown.Items(i).Tag.ToString) Then
                        DirectCast(SubmenuAjustarRelacionAspectoPorDefecto.DropDown.Items(i), ToolStripMenuItem).Checked = True
                    End If

                Else

                    If Not IsNothing(SubmenuAjustarRelacionAspectoPorDefecto.DropDown.Items(i).Tag) AndAlso BuscarParametroInicio(SubmenuAjustarRelacionAspectoPorDefecto.DropDown.Items(i).Tag.ToString) Then
                        DLGConfiguracion.RegistrarParametro(False, SubmenuAjustarRelacionAspectoPorDefecto.DropDown.Items(i).Tag.ToString)
                    End If

                End If

            End If

        Next

    End Sub

    Private Sub DeshabilitaRelacionesDeAspectoNoSoportadas()

        For Each Item In SubmenuAjustarRelacionAspecto.DropDownItems

            If Item.GetType.Name = GetType(ToolStripMenuItem).Name Then
                Dim ItemRA As ToolStripMenuItem = DirectCast(Item, ToolStripMenuItem)

                If Not IsNothing(ItemRA.Tag) Then

                    ' The Tag holds an aspect-ratio factor. An item stays enabled only if the
                    ' active canvas width divided by it fits in the screen's working-area height:
                    ' a 1920 pixel width with factor 1.33 gives about 1444, which disables the
                    ' item on a 1040 pixel high working area.
                    Dim Factor As Double = CDbl(ItemRA.Tag)

                    If FRMLienzoDisponible(FRMActivo) AndAlso Not IsNothing(FRMActivo.MBLienzo) Then
                        ItemRA.Enabled = Not (FRMActivo.MBLienzo.Width / Factor > My.Computer.Screen.WorkingArea.Height)
                    Else
                        ' With no usable canvas, every ratio item that has a Tag is disabled.
                        ItemRA.Enabled = False
                    End If

                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' With True, only the first configured size found is checked; later matches are left
    ''' unchecked. If none matches, the current Comun.TamañoSVG is checked instead.
    ''' </summary>
    Private Sub ActualizaItemTamañoImportacionSVG(MarcarConfigurado As Boolean)

        Dim Marcado As Boolean = False

        For i As Integer = 0 To SubmenuTamañoImportacionSVG.DropDown.Items.Count - 1

            If SubmenuTamañoImportacionSVG.DropDown.Items(i).GetType.Name <> GetType(ToolStripSeparator).Name Then
                DirectCast(SubmenuTamañoImportacionSVG.DropDown.Items(i), ToolStripMenuItem).Checked = False

                If MarcarConfigurado Then

                    ' Marcado stops any later match from being checked once one item has been
                    ' checked.
                    If Not Marcado AndAlso Not IsNothing(SubmenuTamañoImportacionSVG.DropDown.Items(i).Tag) AndAlso BuscarParametroInicio(SubmenuTamañoImportacionSVG.DropDown.Items(i).Tag.ToString) Then
                        DirectCast(SubmenuTamañoImportacionSVG.DropDown.Items(i), ToolStripMenuItem).Checked = True
                        Marcado = True
                    End If

                Else

                    If Not IsNothing(SubmenuTamañoImportacionSVG.DropDown.Items(i).Tag) AndAlso BuscarParametroInicio(SubmenuTamañoImportacionSVG.DropDown.Items(i).Tag.ToString) Then
                        DLGConfiguracion.RegistrarParametro(False, SubmenuTamañoImportacionSVG.DropDown.Items(i).Tag.ToString)
                    End If

                End If

            End If

        Next

        If MarcarConfigurado And Not Marcado Then

            ' A TamañoSVG other than 1024, 2048 or 4096 leaves every item unchecked.
            Select Case Comun.TamañoSVG
                Case 1024 : SubmenuTamañoImportacionSVG1024.Checked = True
                Case 2048 : SubmenuTamañoImportacionSVG2048.Checked = True
                Case 4096 : SubmenuTamañoImportacionSVG4096.Checked = True
            End Select

        End If

    End Sub

    Private Sub Finalizar()

        Dim Carpeta As New IO.DirectoryInfo(Rutas.CarpetaTemporalSalidaFF)

        ' The temporary folder tree is deleted only when the output subfolder is absent or holds
        ' no files. Any error during deletion is cleared and ignored so that shutdown continues.
        If Not Carpeta.Exists Or (Carpeta.Exists AndAlso Carpeta.GetFiles.Length = 0) Then

            Try

                Dim CarpetaTemporal As New IO.DirectoryInfo(Rutas.CarpetaTemporalFF)

                If CarpetaTemporal.Exists Then CarpetaTemporal.Delete(True)

            Catch ex As Exception
                Err.Clear()
            End Try

        End If

        End

    End Sub

    Private Sub BloqueaTamaño(Organizacion As MdiLayout)

        'Bloquear minimo y maximo
        If FRMActivo.WindowState = FormWindowState.Maximized Then FRMActivo.WindowState = FormWindowState.Normal

        ' Canvas children are given a fixed border during the arrangement and made sizable again
        ' afterwards.
        For Each Form As Form In MdiChildren

            If FRMEsLienzo(Form) Then
                Form.FormBorderStyle = FormBorderStyle.FixedSingle
            End If

        Next

        Me.LayoutMdi(Organizacion)

        For Each FormFigura As Form In MdiChildren

            If FRMEsLienzo(FormFigura) Then

                FormFigura.FormBorderStyle = FormBorderStyle.Sizable
                ' Each canvas child in turn becomes FRMActivo and refreshes its descriptive title,
                ' so FRMActivo ends as the last canvas in MdiChildren order.
                FRMActivo = DirectCast(FormFigura, FRMLienzo)
                FRMActivo.ActualizaTituloDescriptivo()

            End If

        Next

    End Sub

    Private Sub TTOpcionesPorDefecto(Titulo As String, Texto As String, Segundos As Byte)

        ' Any previous tip is hidden and cleared before the new one is configured.
        TTOpciones.Hide(Espacio)
        TTOpciones.RemoveAll()
        TTOpciones.IsBalloon = False
        TTOpciones.BackColor = ColorClaro
        TTOpciones.ToolTipTitle = Titulo
        TTOpciones.ToolTipIcon = ToolTipIcon.Info

        ' The tip appears only if the main menu strip accepts focus; it is anchored at the
        ' configuration menu's left edge on the top row of Espacio. Segundos is converted to
        ' milliseconds, for example 5 gives 5000.
        If MSPrincipal.Focus Then TTOpciones.Show(Texto, Espacio, New Point(MenuConfiguracion.Bounds.X, 0), Segundos * 1000)

    End Sub

    Private Sub DropDown_MouseWheel(e As MouseEventArgs, Menu As ToolStripMenuItem, ParamArray SubMenus() As ToolStripMenuItem)

        ' The dropdown being scrolled is the one belonging to the last submenu in the chain.
        Dim SubMenu As ToolStripDropDown = SubMenus(SubMenus.Length - 1).DropDown
        Dim SubMenuX As Integer = Menu.Bounds.Left

        For Each EachSubmenu As ToolStripMenuItem In SubMenus
            SubMenuX += EachSubmenu.Width
        Next

        If SubMenu.Items.Count > -1 Then

            Dim ItemSuperior As Integer = -1
            Dim ItemInferior As Integer = -1

            ' Finds the first item whose centre lies inside the dropdown's client area and the
            ' last one before centres fall outside it. For 20 items with items 3 to 12 on screen,
            ' the result is 3 and 12.
            For i As Integer = 0 To SubMenu.Items.Count - 1

                If SubMenu.Items(i).GetType.Name <> GetType(ToolStripSeparator).Name Then

                    Dim Punto As Point = SubMenu.Items(i).Bounds.Location

                    'Buscar el centro del item
                    Punto.X += SubMenu.Items(i).Bounds.Width / 2
                    Punto.Y += SubMenu.Items(i).Bounds.Height / 2

                    If ItemSuperior = -1 Then

                        If SubMenu.ClientRectangle.Contains(Punto) Then
                            ItemSuperior = i
                        End If

                    Else

                        If ItemSuperior > -1 AndAlso ItemInferior = -1 Then

                            If Not SubMenu.ClientRectangle.Contains(Punto) Then
                                ItemInferior = i - 1
                                Exit For
                            End If

                        End If

                    End If

                End If

            Next

            ' If no later item falls outside the visible area, the visible range runs to the last
            ' item.
            If ItemInferior = -1 Then
                ItemInferior = SubMenu.Items.Count - 1
            End If

            ' When every item is already visible, nothing is scrolled.
            If Not (ItemSuperior = 0 And ItemInferior = SubMenu.Items.Count - 1) Then

                Dim Locacion As New Point(0, 0)

                ' A negative delta means the wheel was rolled down. The bottom visible item is
                ' selected and a Down key is sent, which moves the selection one item further and
                ' scrolls the list; rolling up does the same from the top visible item with Up.
                If e.Delta < 0 And ItemInferior < SubMenu.Items.Count - 1 Then

                    SubMenu.Items(ItemInferior).Select()
                    SendKeys.Send("{DOWN}")

                ElseIf e.Delta > 0 And ItemSuperior > 0 Then

                    SubMenu.Items(ItemSuperior).Select()
                    SendKeys.Send("{UP}")

                End If

            End If

        End If

    End Sub

    Private Sub AplicarModoDiaNoche()

        ' The colours are chosen before ColoreaMenu runs, because it reads ColorClaro.
        If SubmenuModoNoche.Checked Then

            ImagenFondo = My.Resources.Fondo_sepia
            ColorClaro = ColorSepiaClaro
            ColorOscuro = ColorSepiaOscuro

        Else

            ImagenFondo = My.Resources.Fondo_azul
            ColorClaro = ColorAzulClaro
            ColorOscuro = ColorAzulOscuro

        End If

        Espacio.BackgroundImage = ImagenFondo
        MSPrincipal.BackColor = ColorOscuro

        Call ColoreaMenu()

        ' The automaton's picture box takes the dark colour only while its grid is not shown.
        If FRMAutomataCelular.Visible AndAlso Not FRMAutomataCelular.MostrarCuadricula Then
            FRMAutomataCelular.PBCuadricula.BackColor = ColorOscuro
        End If

    End Sub

End Class
