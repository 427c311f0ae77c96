' Keeps the main MDI window in step with the active child: it marks the orbit-trap,
' distance-colouring and escape-angle menu items that match the parameters of FRMActivo. It also
' records whether a maximize, minimize or restore came from a caption double click or from a
' button. On load it prepares the user folders, window size, menu shortcuts, icons and
' aspect-ratio tags, and has FRMArchivo and FRMPaletas scan their files. It then opens the first
' canvas named by the startup command and builds the escape-angle submenu, whose item names
' ChequeaItemsDeAnguloEscape later parses as integers.
Imports System.IO
Imports FFExplorer.Enumeraciones
Imports FFExplorer.Imagenes

Partial Class MDIPrincipal
    Inherits System.Windows.Forms.Form

#Region "Chequeo de Menús"

    ''' <summary>
    ''' Walks the two-level trap submenu: clears every group, checks the items that match the first
    ''' trap (Trampas(0)) of FRMActivo, and unchecks the rest. After the walk it checks the first
    ''' group holding a match. FRMActivo must be set before this is called.
    ''' </summary>
    Friend Sub ChequeaItemsDeTrampasOrbitales()

        ' Stays -1 while no match has been found; only the first matching group is recorded, so a
        ' later group with a match never gets its own check.
        Dim IndiceChequeado As Integer = -1

        For Each Elemento As Object In SubmenuAplicarTrampaOrbital.DropDown.Items
            ' Comparing type names skips separators and other strip items; a subclass of
            ' ToolStripMenuItem has a different Name and would be skipped as well.
            If Elemento.GetType.Name = GetType(ToolStripMenuItem).Name Then
                Dim Grupo As ToolStripMenuItem = CType(Elemento, ToolStripMenuItem)
                ' Every group is unchecked first, so a mark left over from earlier parameters
                ' disappears unless one of its items matches again.
                Grupo.Checked = False

                For Each SubElemento As Object In Grupo.DropDown.Items
                    If SubElemento.GetType.Name = GetType(ToolStripMenuItem).Name Then
                        Dim Item As ToolStripMenuItem = CType(SubElemento, ToolStripMenuItem)

                        If Grupo.Name = SubmenuAplicarTrampaOrbitalPatron.Name Then
                            ' The pattern group matches only when the trap type is PATRON and the
                            ' item text, passed through TraduceCadena, equals the stored Patron.
                            If FRMActivo._Parametros.TrampaOrbital.Trampas(0).Tipo = AlgoritmoTrampaOrbital.PATRON AndAlso TraduceCadena(Item.Text) = FRMActivo._Parametros.TrampaOrbital.Trampas(0).Patron Then
                                Item.Checked = True
                                If IndiceChequeado = -1 Then
                                    ' IndexOf counts every entry in the parent drop-down,
                                    ' separators included, so the index matches the lookup by
                                    ' position after the loop.
                                    IndiceChequeado = SubmenuAplicarTrampaOrbital.DropDown.Items.IndexOf(Grupo)
                                End If
                            Else
                                Item.Checked = False
                            End If
                        ElseIf Grupo.Name = SubmenuAplicarTrampaOrbitalSuperForma.Name Then
                            ' The superformula group follows the same rule, comparing the
                            ' TraduceCadena form of the item text with the stored Formula.
                            If FRMActivo._Parametros.TrampaOrbital.Trampas(0).Tipo = AlgoritmoTrampaOrbital.SUPERFORMULA AndAlso TraduceCadena(Item.Text) = FRMActivo._Parametros.TrampaOrbital.Trampas(0).Formula Then
                                Item.Checked = True
                                If IndiceChequeado = -1 Then
                                    IndiceChequeado = SubmenuAplicarTrampaOrbital.DropDown.Items.IndexOf(Grupo)
                                End If
                            Else
                                Item.Checked = False
                            End If
                        ElseIf Item.Text = TipoTrampaNombre(FRMActivo._Parametros.TrampaOrbital.Trampas(0).Tipo) Then
                            Item.Checked = True
                            If IndiceChequeado = -1 Then
                                IndiceChequeado = SubmenuAplicarTrampaOrbital.DropDown.Items.IndexOf(Grupo)
                            End If
                        Else
                            Item.Checked = False
                        End If
                    End If
                Next
            End If
        Next

        ' If nothing matched, every group stays unchecked.
        If IndiceChequeado > -1 Then
            CType(SubmenuAplicarTrampaOrbital.DropDown.Items(IndiceChequeado), ToolStripMenuItem).Checked = True
        End If

    End Sub

    ''' <summary>
    ''' Uses the same scheme for the distance-to-a-point colouring submenu, driven by Coloracion.
    ''' Here TraduceCadena is applied to the stored DistanciaFormula, not to the item text. Shape
    ''' items are matched through TipoTrampaNombre, so distance shapes share the trap naming.
    ''' </summary>
    Friend Sub ChequeaItemsDeFormaDistancia()

        Dim IndiceChequeado As Integer = -1

        For Each Elemento As Object In SubmenuColoracionDistanciaAUnPunto.DropDown.Items
            If Elemento.GetType.Name = GetType(ToolStripMenuItem).Name Then
                Dim Grupo As ToolStripMenuItem = CType(Elemento, ToolStripMenuItem)
                Grupo.Checked = False

                For Each SubElemento As Object In Grupo.DropDown.Items
                    If SubElemento.GetType.Name = GetType(ToolStripMenuItem).Name Then
                        Dim Item As ToolStripMenuItem = CType(SubElemento, ToolStripMenuItem)

                        If Grupo.Name = SubmenuAplicarDistanciaSuperFormas.Name Then
                            ' A formula item is checked only when Coloracion is DISTANCIA_FORMULA,
                            ' so a matching formula name alone does not check it.
                            If FRMActivo._Parametros.Coloracion = AlgoritmoColoracion.DISTANCIA_FORMULA AndAlso Item.Text = TraduceCadena(FRMActivo._Parametros.DistanciaFormula) Then
                                Item.Checked = True
                                If IndiceChequeado = -1 Then
                                    IndiceChequeado = SubmenuColoracionDistanciaAUnPunto.DropDown.Items.IndexOf(Grupo)
                                End If
                            Else
                                Item.Checked = False
                            End If
                        ElseIf FRMActivo._Parametros.Coloracion = AlgoritmoColoracion.DISTANCIA_FORMA AndAlso Item.Text = TipoTrampaNombre(FRMActivo._Parametros.DistanciaForma) Then
                            Item.Checked = True
                            If IndiceChequeado = -1 Then
                                IndiceChequeado = SubmenuColoracionDistanciaAUnPunto.DropDown.Items.IndexOf(Grupo)
                            End If
                        Else
                            Item.Checked = False
                        End If
                    End If
                Next
            End If
        Next

        If IndiceChequeado > -1 Then
            CType(SubmenuColoracionDistanciaAUnPunto.DropDown.Items(IndiceChequeado), ToolStripMenuItem).Checked = True
        End If

    End Sub

    Private Sub ChequeaItemsDeAnguloEscape()

        ' Each entry is cast directly to ToolStripMenuItem and its Name is converted with CInt, so
        ' the drop-down must hold only items named by integer text, as built at the end of the
        ' load handler. For example, the item named "45" is checked when AnguloReferencia is 45.
        For Each Item As ToolStripMenuItem In SubmenuColoracionAnguloDeEscape.DropDown.Items
            Item.Checked = (CInt(Item.Name) = FRMActivo._Parametros.AnguloReferencia)
        Next

    End Sub

#End Region

#Region "Eventos"

    ''' <summary>
    ''' Records in OrigenMaximizar what caused a window-state change, before the default processing
    ''' applies it.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)

        Select Case m.Msg

            Case &HA3 'WM_NCLBUTTONDBLCLK
                ' A WParam of 2 is the caption hit-test code, so only double clicks on the title
                ' bar count.
                If m.WParam.ToInt32 = 2 Then
                    DobleClicDetectado = True
                    ' A double click on a maximized window restores it, and on any other state
                    ' maximizes it.
                    If WindowState = FormWindowState.Maximized Then
                        OrigenMaximizar = OrigenAccionVentana.DobleClicRestaurar
                    Else
                        OrigenMaximizar = OrigenAccionVentana.DobleClicMaximizar
                    End If
                End If

            Case &H112 'WM_SYSCOMMAND
                ' The low four bits of a system-command WParam are used by Windows itself and must
                ' be masked off before comparing SC_ values.
                Select Case m.WParam.ToInt32 And &HFFF0
                    Case &HF030 'SC_MAXIMIZE
                        ' The default processing of a caption double click sends the matching
                        ' system command through this same method. The flag keeps that nested call
                        ' from overwriting the double-click origin with a button origin.
                        If Not DobleClicDetectado Then
                            OrigenMaximizar = OrigenAccionVentana.BotonMaximizar
                        End If
                    Case &HF020 'SC_MINIMIZE
                        If Not DobleClicDetectado Then
                            OrigenMaximizar = OrigenAccionVentana.BotonMinimizar
                        End If
                    Case &HF120 'SC_RESTORE
                        If Not DobleClicDetectado Then
                            OrigenMaximizar = OrigenAccionVentana.BotonRestaurar
                        End If
                End Select
        End Select
        ' Base processing runs after OrigenMaximizar is set, so anything that reacts to the
        ' resulting resize already sees the origin.
        MyBase.WndProc(m)

        ' The flag is cleared after each message, so it only covers the system command raised
        ' while the double click is being processed.
        DobleClicDetectado = False

    End Sub

#End Region

#Region "Carga Principal"

    Private Sub MDIPrincipal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Registro necesario para .NET 6.0 para usar UTF7
        FFExplorer.Compatibilidad.General.RegistrarEncodingProvider()

        'Para que haga Numeros Aleatorios
        Randomize()

        'Carga las DLLs
        Call cargarDLLFormulas()

        ' The window title is taken from the assembly's product name.
        Text = My.Application.Info.ProductName

        ' Seleccionamos teclas de método abreviado que no sean populares.
        SubmenuNuevaRafaga.ShortcutKeys = Keys.N Or Keys.Control Or Keys.Shift
        SubmenuAbrirImagenesLienzo.ShortcutKeys = Keys.O Or Keys.Control Or Keys.Shift
        SubmenuGuardarImagenYExportar.ShortcutKeys = Keys.S Or Keys.Control Or Keys.Shift
        SubmenuLinealesAjustarCuadricula.ShortcutKeys = Keys.P Or Keys.Control Or Keys.Shift
        SubmenuLinealesMostrarCuadricula.ShortcutKeys = Keys.C Or Keys.Control Or Keys.Shift
        SubmenuLinealesInvertir.ShortcutKeys = Keys.I Or Keys.Control Or Keys.Shift
        SubmenuLinealesDibujarIteraciones.ShortcutKeys = Keys.D Or Keys.Control Or Keys.Shift

        'Permitimos asignar la imagen fuente y destino de debugging en otro thread
        Control.CheckForIllegalCrossThreadCalls = False

        'Creamos el directorio CarpetaUsuario
        Dim DI As New DirectoryInfo(CarpetaUsuario)

        ' Folders are created only when missing; the user folder comes first and the images and
        ' parameters folders follow.
        If Not DI.Exists Then
            DI.Create()
        End If

        'Creamos el directorio CarpetaImagenesUsuario
        DI = New DirectoryInfo(CarpetaImagenesUsuario)

        If Not DI.Exists Then
            DI.Create()
        End If

        'Creamos el directorio CarpetaParametrosUsuario
        DI = New DirectoryInfo(CarpetaParametrosUsuario)

        If Not DI.Exists Then
            DI.Create()
        End If

        ' The client area is set to 80% of the screen working area; a 1920x1040 area gives a
        ' client size of 1536x832. The Double products are rounded to Integer when passed.
        SetClientSizeCore(My.Computer.Screen.WorkingArea.Width * 0.8, My.Computer.Screen.WorkingArea.Height * 0.8)

        ' Centering uses the outer Width and Height, which include the borders, so it must follow
        ' the client-size call. With a 1920 wide area and a 1552 wide window, Left becomes 184.
        Left = (My.Computer.Screen.WorkingArea.Width - Width) / 2
        Top = (My.Computer.Screen.WorkingArea.Height - Height) / 2

        ' Finds the MdiClient that hosts the child windows, keeps it in Espacio, and wires
        ' drag-and-drop on it. The loop stops at the first one.
        For Each ControlPrincipal As Object In Controls
            If CType(ControlPrincipal, Control).GetType.Name = GetType(MdiClient).Name Then
                Espacio = CType(ControlPrincipal, MdiClient)
                Espacio.BackgroundImage = ImagenFondo
                Espacio.AllowDrop = True

                AddHandler Espacio.DragEnter, AddressOf EjecutaEventoMDIClientDragEnter
                AddHandler Espacio.DragDrop, AddressOf EjecutaEventoMDIClientDragDrop
                ' Each child added to the MDI area has its TextChanged routed to
                ' EjecutaEventoMDIHijaTextChanged; the lambda only subscribes.
                AddHandler Espacio.ControlAdded, Sub(s, Hija) AddHandler Hija.Control.TextChanged, AddressOf EjecutaEventoMDIHijaTextChanged

                Exit For
            End If
        Next

        Icon = My.Resources.FFExplorer

        'Actualizamos las constantes globales leídas del archivo de parámetros
        'que necesiten ser inicializadas antes de mostrarse.
        ConfiguracionGlobal()

        'Inicializar TeclasMetodoabreviadoGeneradorDeAltaResolucion
        TeclasMetodoAbreviadoGeneradorDeAltaResolucion = CType(Recursos.GetString("MDIPrincipal_ShortcutKeys_GeneradorDeAltaResolucion", CIRecursos), Keys)

        'Añade Relaciones de Aspecto
        SubmenuAjustarRACuadrado.Tag = 1.0F
        ' Each Tag holds a width-to-height ratio as a Single: 4:3, 3:2, 16:10, 16:9 and 2.39:1,
        ' with square as 1.
        SubmenuAjustarRATelevision.Tag = 1.333333F
        SubmenuAjustarRAFotografia.Tag = 1.5F
        SubmenuAjustarRAOrdenador.Tag = 1.6F
        SubmenuAjustarRAPanoramico.Tag = 1.777777F
        SubmenuAjustarRACine.Tag = 2.39F

        'Comprueba que exista el directorio de archivos temporales y si no, crealo
        Dim DITmp As New DirectoryInfo(CarpetaTemporalFF)

        ' The temporary folder gets the same create-if-missing check as the user folders.
        If Not DITmp.Exists Then
            DITmp.Create()
        End If

        ' El desplegable propio del menú Ver muestra a la vez las marcas y las imágenes. Un
        ' ContextMenuStrip nuevo con sus elementos no sirve en Mono: los elementos siguen siendo del
        ' desplegable anterior y no se ven ni se pueden pulsar.
        CType(MenuVer.DropDown, ToolStripDropDownMenu).ShowCheckMargin = True
        CType(MenuVer.DropDown, ToolStripDropDownMenu).ShowImageMargin = True

        ' Each menu entry gets a grey-scale copy of a resource icon. The square icon is used for
        ' designers and the trap editor, the forms icon for form windows, the tools icon for tool
        ' windows and the circle icon for viewers. A new bitmap is made for every call.
        SubmenuVerDiseñadorEsferasRiemann.Image = DameImagenEscalaGrises(My.Resources.CuadradoSi.ToBitmap())
        SubmenuVerDiseñadorCaleidoscopios.Image = DameImagenEscalaGrises(My.Resources.CuadradoSi.ToBitmap())
        SubmenuVerDiseñadorAgregados.Image = DameImagenEscalaGrises(My.Resources.CuadradoSi.ToBitmap())
        SubmenuVerDiseñadorMapasJulia.Image = DameImagenEscalaGrises(My.Resources.CuadradoSi.ToBitmap())
        SubmenuVerDiseñadorRuido.Image = DameImagenEscalaGrises(My.Resources.CuadradoSi.ToBitmap())
        SubmenuVerEditorTrampaMultiple.Image = DameImagenEscalaGrises(My.Resources.CuadradoSi.ToBitmap())

        SubmenuVerArchivo.Image = DameImagenEscalaGrises(My.Resources.Formularios.ToBitmap())
        SubmenuVerEdicion.Image = DameImagenEscalaGrises(My.Resources.Formularios.ToBitmap())
        SubmenuVerOpciones.Image = DameImagenEscalaGrises(My.Resources.Formularios.ToBitmap())
        SubmenuVerAntiAlias.Image = DameImagenEscalaGrises(My.Resources.Formularios.ToBitmap())

        SubmenuVerParametros.Image = DameImagenEscalaGrises(My.Resources.Herramientas.ToBitmap())
        SubmenuVerInformacion.Image = DameImagenEscalaGrises(My.Resources.Herramientas.ToBitmap())
        SubmenuVerTareas.Image = DameImagenEscalaGrises(My.Resources.Herramientas.ToBitmap())
        SubmenuVerTamaño.Image = DameImagenEscalaGrises(My.Resources.Herramientas.ToBitmap())

        SubmenuVerVisorJulias.Image = DameImagenEscalaGrises(My.Resources.CirculoSi.ToBitmap())
        SubmenuVerVisorJuliter.Image = DameImagenEscalaGrises(My.Resources.CirculoSi.ToBitmap())
        SubmenuVerVisorFormulas.Image = DameImagenEscalaGrises(My.Resources.CirculoSi.ToBitmap())

        'Ocultar opciones en desarrollo.
        TSSEnviar.Visible = False
        SubmenuEnviarAlRegistrar.Visible = False

        'Hace visibles los elementos que contengan la aceleración por hardware
        SubmenuAjustarRenderizador.Visible = True
        ' The renderer shortcut is read from resources just above, so the same keys can be changed
        ' without touching code.
        SubmenuVerRenderizador.Visible = True

        'Asignar tecla de método abreviado SubmenuVerRenderizador
        SubmenuVerRenderizador.ShortcutKeys = TeclasMetodoAbreviadoGeneradorDeAltaResolucion

        'Busca las Claves presentes en Archivos de Clave y en las Cabeceras de los archivos de Imagen
        FRMArchivo.BuscaClavesEsteganograficas()

        'Si procede, reescribe los Archivos de información XML
        FRMArchivo.EscribeArchivosInformacion()

        'Busca Archivos de Colores 
        FRMArchivo.BuscarArchivosPaleta()

        'Carga los Archivos de Temas
        FRMPaletas.BuscaArchivosTema()

        'Carga los archivos de patrones para el menú contextual del diseñador del generador de fractales de rafaga
        FRMArchivo.BuscarArchivosPatron()

        'Carga los parámetros iniciales si existe el archivo ini.
        FRMArchivo.LeerArchivoParametros()

        'Carga los parámetros de los fractales en reciclaje
        FRMArchivo.LeerArchivoReciclaje()

        'Carga los archivos de hibernación
        FRMArchivo.BuscarArchivosHibernacion()

        'Carga los archivos de fórmulas
        FRMArchivo.BuscarArchivosSuperFormula()

        'Carga LB_Trampas y LB_TrampasParaSolidos
        FRMArchivo.CargarSelectorImagenesTrampas()
        ' All these file scans and loads run before the initial canvas is created below.
        FRMArchivo.CargarSelectorImagenesTrampasSolidas()

        'La variable de entrada de algorimto de ventana al FRM_Lienzo esta predefinida (Mandelbrot). 
        'Esta es la estructura para pasar argumentos que serán la iniciación de las coordenadas, del 
        'tamaño, la existencia de juliacion si las hubiera, y argumentos que pudieran hacer de este 
        'ejecutable una aplicación super básica compatible con otras plataformas.

        Dim NombreAlgoritmoInicio As String = ComandoInicio

        ' Strips every recognised parameter from the startup command. Both sides are upper-cased,
        ' so the match ignores case and the remaining algorithm name ends up upper-case.
        For Each CParam As String In ParametrosReconocidos
            NombreAlgoritmoInicio = Replace(UCase(NombreAlgoritmoInicio), UCase(CParam), Nothing)
        Next

        NombreAlgoritmoInicio = Trim(NombreAlgoritmoInicio)

        ' The cleaned name is looked up with AlgoritmoCargaNombre; DameCadenaNoNula chooses
        ' between that result and the Mandelbrot menu text.
        AlgoritmoLienzoInicial = DameCadenaNoNula(AlgoritmoCargaNombre(NombreAlgoritmoInicio), SubmenuNuevoMandelbrot.Text)

        ' When the name is the localised "none", no canvas is opened and Mandelbrot is only
        ' preselected in CBFractales.
        If AlgoritmoLienzoInicial <> Recursos.GetString("General_Ninguno", CIRecursos) Then

            ' The splash text is updated only while the splash screen is not closing.
            If Not My.SplashScreenProperties.SplashClosing Then

                Dim Formula As String = AlgoritmoLienzoInicial

                ' For names that start with the localised formula prefix, Mid is 1-based, so
                ' Length + 1 starts right after the prefix. The default name stored under
                ' CIGuardar is swapped for its CIMostrar form, only for the text shown.
                If Formula.ToLower.StartsWith(Recursos.GetString("General_Formula", CIRecursos).ToLower) Then
                    Dim Nombre As String = Trim(Mid(Formula, Recursos.GetString("General_Formula", CIRecursos).Length + 1))

                    If Nombre = Recursos.GetString("General_STRPorDefecto", CIGuardar) Then
                        Nombre = Recursos.GetString("General_STRPorDefecto", CIMostrar)
                        Formula = Recursos.GetString("General_Formula", CIRecursos) & " " & Nombre
                    End If
                End If

                SplashScreenInstance.Texto = Recursos.GetString("MDIPrincipal_Estado01", CIRecursos) & ": " & Formula
            End If

            ' Names containing the localised linear word go through FRMArchivo's new-canvas
            ' button; every other algorithm builds an FRMLienzo here.
            If Not AlgoritmoLienzoInicial.ToLower.Contains(Recursos.GetString("General_Lineal", CIRecursos).ToLower) Then

                ' TraspasandoEstado is forced on while the canvas is created, and its previous
                ' value is restored afterwards.
                Dim _Traspasando As Boolean = TraspasandoEstado
                TraspasandoEstado = True

                Dim TamañoLienzoInicial As Size = DameTamañoPorDefecto()

                ' The first canvas uses the default size with a x2 anti-alias grid applied once.
                Dim NLienzo As New FRMLienzo With {
                    .MdiParent = Me,
                    .Rejilla = TamañoRejillaAntiAlias.x2,
                    .UtilizarRejilla = TipoEjecucion.UNA_VEZ,
                    .Ancho = TamañoLienzoInicial.Width,
                    .Alto = TamañoLienzoInicial.Height
                }

                ' The canvas is loaded before Show; if loading marks it CERRANDO_DESDE_INICIO, it
                ' is closed right after showing.
                FRMArchivo.CargaInicial(NLienzo, AlgoritmoLienzoInicial)
                NLienzo.Show()

                If NLienzo.Estado = EstadoFormulario.CERRANDO_DESDE_INICIO Then
                    NLienzo.Close()
                End If

                TraspasandoEstado = _Traspasando

                ' This repeats the default-name swap from the splash text but writes it back into
                ' AlgoritmoLienzoInicial, so the exact search matches the entry shown in
                ' CBFractales. A name not found gives -1, which clears the selection.
                If AlgoritmoLienzoInicial.ToLower.StartsWith(Recursos.GetString("General_Formula", CIRecursos).ToLower) Then
                    Dim Nombre As String = Trim(Mid(AlgoritmoLienzoInicial, Recursos.GetString("General_Formula", CIRecursos).Length + 1))

                    If Nombre = Recursos.GetString("General_STRPorDefecto", CIGuardar) Then
                        Nombre = Recursos.GetString("General_STRPorDefecto", CIMostrar)
                        AlgoritmoLienzoInicial = Recursos.GetString("General_Formula", CIRecursos) & " " & Nombre
                    End If
                End If

                FRMArchivo.CBFractales.SelectedIndex = FRMArchivo.CBFractales.FindStringExact(AlgoritmoLienzoInicial)
            Else
                ' The linear path needs an active child. A maximized one is minimized before the
                ' button handler is called with Nothing arguments.
                FRMArchivo.CBFractales.SelectedItem = AlgoritmoLienzoInicial

                If FRMActivo.WindowState = FormWindowState.Maximized Then
                    FRMActivo.WindowState = FormWindowState.Minimized
                End If

                FRMArchivo.BTNNuevoLienzo_Click(Nothing, Nothing)

            End If
        Else
            FRMArchivo.CBFractales.SelectedIndex = FRMArchivo.CBFractales.FindStringExact(SubmenuNuevoMandelbrot.Text)
        End If

        ConfiguraRutasFileDialog()

        ColoreaMenu()
        MSPrincipal.BackColor = ColorOscuro


        AñadeTamañosVentana()

        ' The splash screen closes only after every file scan and the initial canvas are done.
        SplashScreenInstance.Close()

        SubmenuActivarDesplazamientoRapidoPorDefecto.ToolTipText = Recursos.GetString("General_MensajeH", CIRecursos)
        SubmenuActivarRefrescoDeImagenPorDefecto.ToolTipText = Recursos.GetString("General_MensajeI", CIRecursos)

        'Para activar los fractales lineales borramos esta línea y desmarcamos FGLineal en la propiedad BooleanoTablaParametros que obviamente habrá que cambiar su nombre.
        SubmenuVerDiseñadorFractalesLineales.Enabled = False
        SubmenuVerDiseñadorAutomatasCelulares.Enabled = False

        ' Imagen del menú Acerca de.
        SubmenuAcercaDe.Image = My.Resources.FFE

        ' Textbox asociado a CambiarCadenaJuego
        Dim manejadorkeydown As New System.Windows.Forms.KeyEventHandler(AddressOf EjecutaEventoKeyDown_AC)
        Dim manejadortextchanged As New System.EventHandler(AddressOf EjecutaEventoTextChanged_AC)
        Dim manejadorkeypress As New System.Windows.Forms.KeyPressEventHandler(AddressOf EjecutaEventoKeyPress_AC)
        Dim manejadorclick As New System.EventHandler(AddressOf EjecutaEventoClick_AC)

        ' The rule text box starts at "0" and gets the four handlers. The wrapper item takes the
        ' same Name ("TXTTBDDI"), so either can be found by that key.
        Dim UCTextBoxDropDownRegla As New UserControlTextBoxDropDownItem(Recursos.GetString("FRMAutomataCelular_MenuCambiarRegla", CIRecursos), "0", Recursos.GetString("FRMAutomataCelular_AyudaReglaMenu", CIRecursos),
                                                                   manejadorkeydown, manejadortextchanged, manejadorkeypress, manejadorclick) With {.Name = "TXTTBDDI"}
        Dim TextBoxDropDownRegla As New TextBoxDropDownItem(UCTextBoxDropDownRegla) With {.Name = UCTextBoxDropDownRegla.Name}

        ' A separator is added first, so the text box sits below the submenu's existing entries.
        SubmenuAutomatasCambiarModoJuegoRegla.DropDownItems.Add(New ToolStripSeparator)
        SubmenuAutomatasCambiarModoJuegoRegla.DropDownItems.Add(TextBoxDropDownRegla)

        ' Añade Angulos de escape.
        Dim manejadormenangulo As New System.EventHandler(AddressOf EjecutaEventoAplicaAnguloEscape)

        ' Automatic tooltips are turned off for this drop-down, though each item still gets
        ' ToolTipText and hover and leave handlers.
        SubmenuColoracionAnguloDeEscape.DropDown.ShowItemToolTips = False

        ' One entry is created per value in Divisores360, in array order.
        For i As Integer = 0 To FRMEdicion.Divisores360.Length - 1
            Dim divisor As Integer = FRMEdicion.Divisores360(i)

            ' A divisor counts as regular when 360 / divisor is even: 45 gives 8 (regular), 72
            ' gives 5 (irregular). The division is floating-point, so a divisor that does not
            ' divide 360 is irregular.
            Dim esregular As Boolean = ((360 / divisor) Mod 2 = 0)

            Dim TextoDivisor As String = divisor.ToString
            Dim textV As String = TextoDivisor & " º"
            ' The item's Name is the divisor text, which ChequeaItemsDeAnguloEscape converts back
            ' with CInt. The key lookups below return the first item with that name.
            SubmenuColoracionAnguloDeEscape.DropDown.Items.Add(New ToolStripMenuItem(textV, Nothing, manejadormenangulo, TextoDivisor))
            SubmenuColoracionAnguloDeEscape.DropDown.Items(divisor.ToString).ToolTipText = If(esregular, "Regular", "Irregular")
            SubmenuColoracionAnguloDeEscape.DropDown.Items(divisor.ToString).Image = If(esregular, My.Resources.Regular, My.Resources.Irregular)
            ' The hover and leave handlers are attached through stored delegate values, not
            ' through AddressOf.
            AddHandler SubmenuColoracionAnguloDeEscape.DropDown.Items(TextoDivisor).MouseHover, ManejadorEventoToolStripMenuItem_Hover
            AddHandler SubmenuColoracionAnguloDeEscape.DropDown.Items(TextoDivisor).MouseLeave, ManejadorEventoToolStripMenuItem_Leave
        Next

    End Sub

#End Region

End Class
