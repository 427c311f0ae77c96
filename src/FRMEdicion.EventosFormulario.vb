Partial Friend Class FRMEdicion
    Inherits Form

#Region "Eventos - Implementación (9/30)"

#Region "- Interfaz"

    'Este método se lanza cuando se carga el formulario.
    Private Sub FRMEdicion_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' Este código asocia un tooltip al botón Restablecer, que es más difícil de localizar por su tamaño reducido.
        Dim TooltipRestablecerRotacion As New ToolTip
        TooltipRestablecerRotacion.SetToolTip(BTNRestablecerRotacion, Recursos.GetString("General_Restablecer",
                                                                                                CIRecursos))

        AnchoEstandar = Width

        ' The palette preview is split into a grid with 16-pixel borders, and the -1 keeps the
        ' last pixel column outside every zone. With a client width of 200, the inner width is 200
        ' - 1 - 32 = 167 and the right column starts at x 183.
        RectanguloSueriorIzquierdo = New Rectangle(New Point(0, 0), New Size(MargenVisor, MargenVisor))
        RectanguloSuerior = New Rectangle(New Point(MargenVisor, 0), New Size(PBVistaPreviaPaleta.ClientRectangle.Width - 1 - (2 * MargenVisor), MargenVisor))
        RectanguloSueriorDerecho = New Rectangle(New Point(PBVistaPreviaPaleta.ClientRectangle.Width - 1 - MargenVisor, 0), New Size(MargenVisor, MargenVisor))
        RectanguloDerecho = New Rectangle(New Point(PBVistaPreviaPaleta.ClientRectangle.Width - 1 - MargenVisor, MargenVisor), New Size(MargenVisor, PBVistaPreviaPaleta.ClientRectangle.Width - 1 - (2 * MargenVisor)))
        ' The Extended variants start at y 0 instead of 16, so they also cover the corner cells of
        ' their column.
        RectanguloDerechoExtendido = New Rectangle(New Point(PBVistaPreviaPaleta.ClientRectangle.Width - 1 - MargenVisor, 0), New Size(MargenVisor, PBVistaPreviaPaleta.ClientRectangle.Width - 1))
        RectanguloInferiorDerecho = New Rectangle(New Point(PBVistaPreviaPaleta.ClientRectangle.Width - 1 - MargenVisor, PBVistaPreviaPaleta.ClientRectangle.Height - 1 - MargenVisor), New Size(MargenVisor, MargenVisor))
        RectanguloInferior = New Rectangle(New Point(MargenVisor, PBVistaPreviaPaleta.ClientRectangle.Height - 1 - MargenVisor), New Size(PBVistaPreviaPaleta.ClientRectangle.Width - 1 - (2 * MargenVisor), MargenVisor))
        RectanguloInferiorIzquierdo = New Rectangle(New Point(0, PBVistaPreviaPaleta.ClientRectangle.Height - 1 - MargenVisor), New Size(MargenVisor, MargenVisor))
        RectanguloIzquierdo = New Rectangle(New Point(0, MargenVisor), New Size(MargenVisor, PBVistaPreviaPaleta.ClientRectangle.Width - 1 - (2 * MargenVisor)))
        RectanguloIzquierdoExtendido = New Rectangle(New Point(0, 0), New Size(MargenVisor, PBVistaPreviaPaleta.ClientRectangle.Width - 1))
        RectanguloInterior = New Rectangle(New Point(MargenVisor, MargenVisor), New Size(PBVistaPreviaPaleta.ClientRectangle.Width - 1 - (2 * MargenVisor), PBVistaPreviaPaleta.ClientRectangle.Height - 1 - (2 * MargenVisor)))
        RectanguloInteriorExtendido = New Rectangle(New Point(MargenVisor, 0), New Size(PBVistaPreviaPaleta.ClientRectangle.Width - 1 - (2 * MargenVisor), PBVistaPreviaPaleta.ClientRectangle.Height - 1))

        '----------------------------------------------------------------------------------------------------------------------------------------

        RectanguloIzquierdoTira = New Rectangle(New Point(0, 0), New Size(MargenVisor, PBVistaPreviaTiraColor.ClientRectangle.Height - 1))
        ' The colour strip has only three zones: a 16-pixel column at each end and the inner part
        ' between them. With a width of 120, the inner zone is 87 wide and the right column starts
        ' at x 103.
        RectanguloDerechoTira = New Rectangle(New Point(PBVistaPreviaTiraColor.ClientRectangle.Width - 1 - MargenVisor, 0), New Size(MargenVisor, PBVistaPreviaTiraColor.ClientRectangle.Height - 1))
        RectanguloInteriorTira = New Rectangle(New Point(MargenVisor, 0), New Size(PBVistaPreviaTiraColor.ClientRectangle.Width - 1 - (2 * MargenVisor), PBVistaPreviaTiraColor.ClientRectangle.Height - 1))

        '----------------------------------------------------------------------------------------------------------------------------------------

        TTLBTrampas.ShowAlways = False
        ' With ShowAlways False, these tips appear only while this form is the active window.
        TTLBTrampas.UseFading = True

        TTLBPaletas.ShowAlways = False
        TTLBPaletas.UseFading = True

        TTLBPatrones.ShowAlways = False
        TTLBPatrones.UseFading = True

        TTLBSuperFormulas.ShowAlways = False
        TTLBSuperFormulas.UseFading = True

        TTAlpha.ShowAlways = False
        TTAlpha.UseFading = True

        TTSelectorPaleta.ShowAlways = False
        TTSelectorPaleta.UseFading = True
        TTSelectorPaleta.InitialDelay = 1500
        TTSelectorPaleta.AutoPopDelay = 3000

        TTSelectorPaleta.SetToolTip(PBVistaPreviaPaleta, Recursos.GetString("FRMEdicion_ToolTipTextoPaletas", CIRecursos))

        TTSelectorTrampa.ShowAlways = False
        TTSelectorTrampa.UseFading = True
        TTSelectorTrampa.InitialDelay = 1500
        TTSelectorTrampa.AutoPopDelay = 3000

        TTSelectorTrampa.SetToolTip(PBVistaPreviaTrampa, Recursos.GetString("FRMEdicion_ToolTipTextoTrampas", CIRecursos))

        TTSelectorForma.ShowAlways = False
        TTSelectorForma.UseFading = True
        TTSelectorForma.InitialDelay = 1500
        TTSelectorForma.AutoPopDelay = 3000

        Icon = My.Resources.Formularios

        ' ----------------------------------------------------------------------------------------------------------------------------------
        ' Animar el fractal al azar
        ' ----------------------------------------------------------------------------------------------------------------------------------

        'Se pulsa el botón de uno de los fractales al azar, se activará la rotación por defecto

        Select Case CInt(3 * Rnd())

            ' 3 * Rnd() lies in [0, 3), and CInt rounds to the nearest integer with halves going
            ' to even. Cases 0 and 3 therefore each come up about a sixth of the time, and cases 1
            ' and 2 about a third each.
            Case 0
                RBMandelbrot.Checked = True

            Case 1
                RBEje.Checked = True

            Case 2
                RBMapa.Checked = True

            Case 3
                RBEstrella.Checked = True

        End Select

        ' Load does not continue until the rotation timer is disabled. DoEvents lets the timer's
        ' ticks and painting run while it waits.
        Do While TemporizadorRotacion.Enabled
            Application.DoEvents()
        Loop

        'ToolTip personalizados:

        Dim tt As New ToolTip ' Se agrega un tooltip explicativo para acompañar los controles de desplazamiento sin pulsar
        ' las flechas cuyas unidades no me ha sido posible ajustar correctamente para renderizar el gráfico:
        tt.InitialDelay = 1500
        tt.AutoPopDelay = 10000
        tt.ReshowDelay = 0
        tt.IsBalloon = True
        tt.BackColor = ColorAzulClaro
        tt.ToolTipIcon = ToolTipIcon.Info
        tt.ToolTipTitle = Recursos.GetString("General_ToolTipTitulo01", CIRecursos)

        tt.SetToolTip(LBLDesplazamientoTrampaDec, Recursos.GetString("General_ToolTipTexto01", CIRecursos))
        tt.SetToolTip(LBLTamañoTrampaDec, Recursos.GetString("General_ToolTipTexto01", CIRecursos))
        tt.SetToolTip(LBLRotacionDec, Recursos.GetString("General_ToolTipTexto01", CIRecursos))
        tt.SetToolTip(LBLDesplazamientoColoracionDec, Recursos.GetString("General_ToolTipTexto01", CIRecursos))

        ' Se crea otro Tooltip para no arrastrar las propiedades que se han cambiado para los controles
        ' de desplazamiento y que no interesan en el resto del formulario:

        '----------------------------------------------------------------------------------------------------------------------------------------

        Dim ttPaleta As New ToolTip
        ' ShowAlways True makes this tip appear even when the form is not active, unlike the
        ' selector tips above.
        ttPaleta.ShowAlways = True
        ttPaleta.InitialDelay = 500
        ttPaleta.AutoPopDelay = 5000
        ttPaleta.ReshowDelay = 0

        ttPaleta.SetToolTip(PPaletaColoracion, Recursos.GetString("FRMEdicion_CambiarPaleta", CIRecursos))

        '----------------------------------------------------------------------------------------------------------------------------------------
        ' Se agrega un mensaje explicativo que informe sobre la acción de separar los colores de la tira de color 
        ' en el formulario de edición.

        Dim ttTira As New ToolTip
        ttTira.ShowAlways = True
        ttTira.InitialDelay = 500
        ttTira.AutoPopDelay = 5000
        ttTira.ReshowDelay = 0

        ttPaleta.SetToolTip(PBVistaPreviaTiraColor, Recursos.GetString("FRMEdicion_DesplazarColores", CIRecursos))

        TTSepararColores = New ToolTip
        TTSepararColores.InitialDelay = 500
        TTSepararColores.AutoPopDelay = 5000
        TTSepararColores.ReshowDelay = 0

        AjustarValoresHSB()

        ' Como en otros formularios, Actualiza las propiedades de los lápices para conseguir mayor visibilidad de las
        ' imágenes (Líneas completamente punteadas), y le aplica propiedades diferentes en función de los elementos
        ' que aparezcan, para distinguirlos unos de otros.
        LapizBlancoDiscontinuoPersonalizadoLargo.Width = 2
        ' GDI+ scales DashPattern entries by the pen width. At width 2, the 5,5 pattern gives
        ' 10-pixel dashes and gaps, and the 1,1 pattern gives 2-pixel ones. The blue pen at width
        ' 1 alternates single pixels.
        Dim vaIntervaloLargo(1) As Single
        vaIntervaloLargo(0) = 5
        vaIntervaloLargo(1) = 5

        LapizBlancoDiscontinuoPersonalizadoLargo.DashPattern = vaIntervaloLargo

        LapizBlancoDiscontinuoPersonalizadoCorto.Width = 2
        Dim vaIntervaloCorto(1) As Single
        vaIntervaloCorto(0) = 1
        vaIntervaloCorto(1) = 1

        LapizBlancoDiscontinuoPersonalizadoCorto.DashPattern = vaIntervaloCorto

        LapizAzulDiscontinuoPersonalizado.Width = 1
        Dim vaIntervaloAzul(1) As Single
        vaIntervaloAzul(0) = 1
        vaIntervaloAzul(1) = 1

        LapizAzulDiscontinuoPersonalizado.DashPattern = vaIntervaloAzul

        ' En el caso de que la ventana tenga que ampliar su tamaño mínimo para poder mostrar los controles al completo lo hace:
        TCEdicion_SelectedIndexChanged(Nothing, Nothing)


        ' The compact height is forced when the parent's client area is less than 1.2 times the
        ' form height. For a form 600 high, a parent under 720 triggers it.
        If Parent.ClientSize.Height < Height * 1.2 Then

            MinimumSize = New Size(AnchoEstandar, (CHKDecimal.Location.Y + CHKDecimal.Size.Height + 40))
            MaximumSize = MinimumSize
            Size = MaximumSize

        End If

        ' The defaults from the main menu are applied only when the active canvas is not
        ' available. Lit colouring is switched on only if the Escape algorithm is selected.
        If Not MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) Then

            CHKSuavizadoColoracion.Checked = MainFormInstance.SubmenuActivarColoracionSuavePorDefecto.Checked
            CHKIluminadoColoracion.Checked = (RBEscape.Checked And MainFormInstance.SubmenuActivarColoracionIluminadaPorDefecto.Checked)

        End If

    End Sub

    ' Al pulsar en el icono de información de patrón en el formulario de edición se lanza el mensaje explicando el funcionamiento
    ' del tamaño de las figuras en el lienzo (en el formulario de información figura el texto entero del mensaje y un enlace final
    ' que lleva a una pagina con información detallada del funcionamiento de los patrones y de como crearlos)
    Private Sub PInfoTrampaPatron_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PInfoTrampaPatron.Click

        ' Mensaje03 must already hold a dialog, because Visible is read directly. A dialog that is
        ' open is only brought to the front, while one that is not visible is replaced by a new
        ' instance.
        If Not Mensaje03.Visible Then

            Mensaje03 = New DLGInformacionEnlace(Recursos.GetString("FRMEdicion_Mensaje03_Titulo", CIRecursos),
                                                 Recursos.GetString("FRMEdicion_Mensaje03_Texto", CIRecursos),
                                                 Recursos.GetString("FRMEdicion_Mensaje03_TextoEnlace", CIRecursos),
                                                 Recursos.GetString("FRMEdicion_Mensaje03_DatosEnlace", CIRecursos),
                                                 SystemIcons.Information,
                                                 True)
        Else

            Mensaje03.Activate()

        End If

    End Sub

    ' Al pulsar en el icono de información de la coloración por Ángulo de proyección en el formulario de edición se lanza el 
    ' mensaje explicando su funcionamiento (en el formulario de información figura el texto entero del mensaje y un enlace final)
    Private Sub PInfoColoracionAngulo_Click(ByVal sender As Object,
                                            ByVal e As EventArgs) Handles PInfoColoracionAngulo.Click

        If Not Mensaje04.Visible Then

            Mensaje04 = New DLGInformacionEnlace(Recursos.GetString("FRMEdicion_Mensaje04_Titulo", CIRecursos),
                                                 Recursos.GetString("FRMEdicion_Mensaje04_Texto", CIRecursos),
                                                 Recursos.GetString("FRMEdicion_Mensaje04_TextoEnlace", CIRecursos),
                                                 Recursos.GetString("FRMEdicion_Mensaje04_DatosEnlace", CIRecursos),
                                                 SystemIcons.Information,
                                                 False)
        Else

            Mensaje04.Activate()

        End If

    End Sub

    ' Al pulsar en el icono de información de la rotación en el formulario de edición se lanza el mensaje informativo explicando
    ' el comportamiento de la rotación de figuras,el cual es sencillo y no necesita una explicación detallada:

    Private Sub PInfoRotacion_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PInfoRotacion.Click

        If Not Mensaje05.Visible Then

            Mensaje05 = New DLGInformacionEnlace(Recursos.GetString("FRMEdicion_Mensaje05_Titulo", CIRecursos),
                                                 Recursos.GetString("FRMEdicion_Mensaje05_Texto", CIRecursos),
                                                 Nothing,
                                                 Nothing,
                                                 SystemIcons.Information,
                                                 False)
        Else

            Mensaje05.Activate()

        End If

    End Sub

    ' Al pulsar en el icono de información del funcionamiento específico del algoritmo Escape en el formulario de edición se lanza
    ' el mensaje explicativo
    Private Sub PInfoEscape_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PInfoEscape.Click

        MsgBox(Recursos.GetString("FRMEdicion_Mensaje06_Texto", CIRecursos), MsgBoxStyle.Information, Recursos.GetString("FRMEdicion_Mensaje06_Titulo", CIRecursos))

    End Sub

    'Este método vuelve a dejar los valores por defecto en la pestaña que se ha seleccionado. 
    Private Sub BTNResetearValores_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNResetearValores.Click

        ' Tabs are matched by their Name, so renaming a tab page changes which branch runs.
        Select Case TCEdicion.SelectedTab.Name

            Case TPColoracion.Name

                If RBDistancia.Checked Then

                    DistanciaCentroX = 0
                    DistanciaCentroY = 0

                    ' Reseteando is True only while the scroll bars are assigned, so handlers that
                    ' read it can tell a reset from a user change. It is cleared before the single
                    ' explicit redraw.
                    Reseteando = True

                    ' A scroll bar throws ArgumentOutOfRangeException if Value is outside
                    ' Minimum..Maximum, so this value and the others set below must fit each bar's
                    ' range.
                    HSBDistanciaInicial.Value = 1000000

                    HSBDistanciaRotacion.Value = 0

                    Reseteando = False

                    DibujaColoracion()

                ElseIf RBAngulo.Checked Then

                    AnguloReferencia = 180

                    ' Mod binds more loosely than /, so this tests (360 / AnguloReferencia) Mod 2.
                    ' For 180 that is 2 Mod 2 = 0, which gives bold text.
                    LBLValorDivisor.Font = If((360 / AnguloReferencia Mod 2 = 0),
                                                  New Font(LBLValorDivisor.Font, FontStyle.Bold),
                                                  New Font(LBLValorDivisor.Font, FontStyle.Regular))
                    LBLValorDivisor.Text = (AnguloReferencia & " º")

                    ' Left is computed after Text is set, so the label's new width keeps it 4
                    ' pixels to the left of the info icon.
                    LBLValorDivisor.Left = PInfoColoracionAngulo.Left -
                                            LBLValorDivisor.Width -
                                            4

                    DibujaColoracion()

                ElseIf RBEscape.Checked Then

                    If RBFormaEscape.Checked Then

                        RBFormaEscape.Checked = False

                    ElseIf RBSuperFormaEscape.Checked Then

                        RBSuperFormaEscape.Checked = False

                    End If

                    HSBEscapeRotacion.Enabled = False
                    LBLEscapeRotacion.Enabled = False
                    LBLValorEscapeRotacion.Visible = False

                End If

                CHKSuavizadoColoracion.Checked = MainFormInstance.SubmenuActivarColoracionSuavePorDefecto.Checked
                CHKIluminadoColoracion.Checked = (RBEscape.Checked And MainFormInstance.SubmenuActivarColoracionIluminadaPorDefecto.Checked)

                HSBAnguloLuz.Value = 0
                HSBAlturaLuz.Value = PosicionadorAlturaLuz

                CDColorSombra.Color = Color.Black
                PColorSombra.BackColor = CDColorSombra.Color

                ' A checked preview box drops to Indeterminate, while an unchecked or disabled one
                ' is left as it is.
                If CHKVerColoracionActual.Enabled AndAlso
                   CHKVerColoracionActual.CheckState = CheckState.Checked Then

                    CHKVerColoracionActual.CheckState = CheckState.Indeterminate

                End If

            Case TPPaletas.Name

                DesplazamientoPaletaPrincipal = 0
                NuevoDesplazamientoPaletaPrincipal = 0

                LBPaletas_SelectedIndexChanged(Nothing, Nothing)

                If CHKVerPaletaActual.Enabled AndAlso
                    CHKVerPaletaActual.CheckState = CheckState.Checked Then

                    CHKVerPaletaActual.CheckState = CheckState.Indeterminate

                End If

                ' MainFormInstance.FRMActivo must be set here, because its parameters are read
                ' without a check.
                Dim alSeleccion As Enumeraciones.AlgoritmoFractal = MainFormInstance.FRMActivo._Parametros.Algoritmo

                If Consultas.TienePaletaEspecial(alSeleccion) Then

                    CDColorUltimaIteracion.Color = PaletaColor.DameColorPaletaEspecial(alSeleccion)
                    PColorUltimaIteracion.BackColor = PaletaColor.DameColorPaletaEspecial(alSeleccion)

                End If

            Case TPTrampa.Name

                DesplazamientoPaletaTrampa = 0
                NuevoDesplazamientoPaletaTrampa = 0

                RadioNinguna = 0.000001
                RadioTrampasInfinitas = 0.04
                RadioTrampasPequeñas = 0.3
                RadioTrampasMedianas = 0.4
                RadioTrampasGrandes = 0.5
                RadioPatron = 0.5

                RadioSuperFormula = 1

                DXMinT = -2
                DXMaxT = 2
                DYMinT = -2
                DYMaxT = 2

                DesplazamientoXTrampa = 0
                DesplazamientoYTrampa = 0
                NuevoDesplazamientoXTrampa = 0
                NuevoDesplazamientoYTrampa = 0

                Dim trTipo As String = DameNombreTrampaConfigurada()

                If Not trTipo = Diccionarios.TipoTrampaNombre(Enumeraciones.AlgoritmoTrampaOrbital.Ninguna) Then

                    Reseteando = True

                    If CHKActivarColorExterior.Checked Then

                        CHKActivarColorExterior.Checked = False

                    End If

                    ' The scroll bar stores the radius times 1,000,000. A radius of 0.3 becomes
                    ' 300000, and RadioNinguna (0.000001) becomes 1, the same value set when no
                    ' trap is configured. CInt throws OverflowException above Int32.MaxValue.
                    HSBTamañoTrampa.Value = CInt(DameRadio(Diccionarios.DameClaveTipoTrampaNombre(trTipo)) * PosicionadorRadio)

                    HSBOpacidadTrampa.Value = 204
                    HSBRotacionTrampa.Value = 0

                    HSBDivisorTrampa.Value = -1

                    If trTipo = Diccionarios.TipoTrampaNombre(Enumeraciones.AlgoritmoTrampaOrbital.Patron) Then

                        ' IndexOf returns -1 if the localized default name is not in the list, and
                        ' an index of -1 clears the selection.
                        LBPatrones.SelectedIndex = LBPatrones.Items.IndexOf(Recursos.GetString("General_STRPorDefecto", CIRecursos))

                    Else

                        CBTipoPaletaTrampa.SelectedIndex = 0
                        CBPaletas.SelectedIndex = CBPaletas.Items.IndexOf(Recursos.GetString("General_STRPorDefecto", CIRecursos))

                    End If

                    Reseteando = False

                    ' Stop followed by Start restarts the interval, so the trap preview redraws
                    ' one full interval after the reset.
                    TemporizadorTrampa.Stop()
                    TemporizadorTrampa.Start()

                Else

                    HSBTamañoTrampa.Value = 1

                End If

                If CHKVerTrampaActual.Enabled AndAlso
                   CHKVerTrampaActual.CheckState = CheckState.Checked Then

                    CHKVerTrampaActual.CheckState = CheckState.Indeterminate

                End If

            Case TPRotacion.Name

                BTNRestablecerRotacion_Click(Nothing, Nothing)

                If CHKVerRotacionActual.Enabled AndAlso
                   CHKVerRotacionActual.CheckState = CheckState.Checked Then

                    CHKVerRotacionActual.CheckState = CheckState.Indeterminate

                End If

        End Select

    End Sub

    ' Al pulsar Escape mientras se mantiene pulsado el botón izquierdo del ratón se interrumpe el selector
    ' y se restaura la vista previa de la pestaña activa.
    Private Sub FRMEdicion_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown

        ' MouseButtons reads the current button state, so Escape only takes effect during a
        ' left-button drag.
        If e.KeyCode = Keys.Escape And MouseButtons = Windows.Forms.MouseButtons.Left Then

            InterrumpirSelector = True

            Dim trTipo As String = DameNombreTrampaConfigurada()

            ' The palette preview is restored only when a palette is selected.
            If TCEdicion.SelectedTab.Name = TPPaletas.Name And LBPaletas.SelectedIndex > -1 Then

                PBVistaPreviaPaleta.Image = MBPaleta

                ' Only positive offsets get a "+", so 5 shows as "+5", -3 as "-3" and 0 as "0".
                LBLValorDesplazamientoPaleta.Text = If(DesplazamientoPaletaPrincipal > 0, "+", "") & DesplazamientoPaletaPrincipal

                ' This right-aligns the label with the preview's right edge after its text changes
                ' width.
                LBLValorDesplazamientoPaleta.Left = PBVistaPreviaPaleta.Left +
                                                    PBVistaPreviaPaleta.Width -
                                                    LBLValorDesplazamientoPaleta.Width

            ElseIf TCEdicion.SelectedTab.Name = TPColoracion.Name Then

                PBVistaPreviaColoracion.Image = MBColoracion

                Dim ColoracionActiva As Enumeraciones.AlgoritmoColoracion = DameColoracionConfigurada()

                ' The offset is shown only for the two distance colourings. Y is displayed
                ' negated, so a stored 0.25 shows as y:-0.25.
                LBLValorDesplazamientoColoracion.Text = If(ColoracionActiva = Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMA Or
                                                              ColoracionActiva = Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMULA,
                                                           "x:" & FormateaNumero(DistanciaCentroX, 6, False) & ", y:" & FormateaNumero(-DistanciaCentroY, 6, False),
                                                           "...")

                LBLValorDesplazamientoColoracion.Left = PBVistaPreviaColoracion.Left +
                                                      PBVistaPreviaColoracion.Width -
                                                      LBLValorDesplazamientoColoracion.Width

            ElseIf TCEdicion.SelectedTab.Name = TPTrampa.Name And Not trTipo = Diccionarios.TipoTrampaNombre(Enumeraciones.AlgoritmoTrampaOrbital.Ninguna) Then

                PBVistaPreviaTrampa.Image = MBTrampa

                LBLValorDesplazamientoPaletaTrampa.Text = If(DesplazamientoPaletaTrampa > 0, "+", "") & DesplazamientoPaletaTrampa

                LBLValorDesplazamientoTrampa.Text = If(Not trTipo = Diccionarios.TipoTrampaNombre(Enumeraciones.AlgoritmoTrampaOrbital.Ninguna),
                                                "x:" & FormateaNumero(DesplazamientoXTrampa, 6, False) & ", y:" & FormateaNumero(-DesplazamientoYTrampa, 6, False),
                                                "...")

                LBLValorDesplazamientoTrampa.Left = PBVistaPreviaTrampa.Left +
                                                    PBVistaPreviaTrampa.Width -
                                                    LBLValorDesplazamientoTrampa.Width

            ElseIf TCEdicion.SelectedTab.Name = TPRotacion.Name Then

                PBVistaPreviaRotacion.BackColor = Color.White

                If RBEje.Checked Then

                    PonRotacion(My.Resources.EjeCoordenadas, DesplazamientoRotacion)

                ElseIf RBEstrella.Checked Then

                    PonRotacion(My.Resources.PuntosCardinales, DesplazamientoRotacion)

                ElseIf RBMapa.Checked Then

                    PonRotacion(My.Resources.Mapamundi, DesplazamientoRotacion)

                ElseIf RBMandelbrot.Checked Then

                    PonRotacion(My.Resources.MandelbrotByN, DesplazamientoRotacion)

                End If

                MostrarRotacion(DesplazamientoRotacion, False)

            End If

        End If

    End Sub


    ' Esta función se lanza cuando el valor de CHKDecimal se modifica, por lo tanto cuando el formulario se muestra
    ' mediante la interfaz Ampliada o cuando se colapsa la interfaz para mostrar la interfaz Modo Decimal.
    Private Sub CHKDecimal_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CHKDecimal.CheckedChanged

        ' Se establece el ancho y el alto del formulario para que se muestre correctamente
        If CHKDecimal.Checked Then

            ' When checked, the form is cut to the bottom of CHKDecimal; otherwise it extends to
            ' the bottom of GBEdicionGeneral.
            MinimumSize = New Size(AnchoEstandar, CHKDecimal.Location.Y + CHKDecimal.Size.Height + 47)
            CHKDecimal.Text = ">>"

        Else

            MinimumSize = New Size(AnchoEstandar, GBEdicionGeneral.Location.Y + GBEdicionGeneral.Size.Height + 47)
            CHKDecimal.Text = "<<"

        End If

        ' With the minimum, maximum and current size all equal, the user cannot resize the form.
        MaximumSize = MinimumSize

        Size = MaximumSize

        ' Los cuadros de grupo se muestran u ocultan según la vista elegida.
        GBDecimal.Visible = Not CHKDecimal.Checked

        GBEdicionGeneral.Visible = Not CHKDecimal.Checked

        LBLControlDecimal.Visible = CHKDecimal.Checked

    End Sub

    ' Este evento se lanza cuando se cierra el formulario.
    Private Sub FRMEdicion_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        ' Only a close started by the user is cancelled. Other reasons, such as the owner or the
        ' application closing, let the form close for real.
        If e.CloseReason = CloseReason.UserClosing Then

            ' Se desmarca el menú Ver Edición
            MainFormInstance.SubmenuVerEdicion.Checked = False

            ' Se oculta en vez de cerrarse para que no haya que volver 
            ' a cargar todas las listas del formulario

            Hide()
            e.Cancel = True

        End If

    End Sub

    ' Al desactivar el formulario se marca el estado del Submenú como Indeterminado visible pero inactivo.
    Private Sub FRMEdicion_Deactivate(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Deactivate

        ' ToolStripMenuItem.Checked is also True for Indeterminate, so a second deactivation keeps
        ' the Indeterminate state.
        If MainFormInstance.SubmenuVerEdicion.Checked Then

            MainFormInstance.SubmenuVerEdicion.CheckState = CheckState.Indeterminate

        End If

    End Sub

    ' Al activar se vuelve a marcar.
    Private Sub FRMEdicion_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated

        ' Activation always restores the full check, including after the form is shown again from
        ' the menu.
        MainFormInstance.SubmenuVerEdicion.CheckState = CheckState.Checked

    End Sub

#End Region

#End Region

End Class
