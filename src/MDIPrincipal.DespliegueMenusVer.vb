' Refreshes the main window's menus just before each drop-down opens. It sets check marks, enabled
' states, captions and icons from the live state of the designer forms and of the active canvas
' `FRMActivo`. Nothing is cached: every handler recomputes from those forms on each opening, so
' changes made elsewhere show up the next time a menu is shown. Several handlers follow one
' pattern: clear every `ToolStripMenuItem` in the drop-down, then check the single item matching
' the current value. The colouring submenus pass the opening submenu as `sender` to a shared
' routine (`ChequeaItemsDeColoracionAutomatas` or `ChequeaItemsDeColoracionLineales`) that decides
' their check marks.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Web

Imports FFExplorer.Comun.Constantes
Imports FFExplorer.Comun.Tipos
Imports FFExplorer.Comun.Funciones
Imports FFExplorer.Algoritmos.Fractales.Funciones

Partial Friend Class MDIPrincipal
	Inherits System.Windows.Forms.Form

#Region "Eventos de los controles"


	''' <summary>
	''' Shows which maze corridor width is active by clearing all entries, then checking the one
	''' matching `FRMLaberintos.AnchuraPasillo`. A width other than 4, 8, 16 or 32 leaves every
	''' entry unchecked.
	''' </summary>
	Private Sub SubmenuLaberintoNuevoAnchuraPasillo_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubmenuLaberintoNuevoAnchuraPasillo.DropDownOpening
		Dim Elemento As Object

		For Each Elemento In SubmenuLaberintoNuevoAnchuraPasillo.DropDownItems
			' Compares the exact type name, so separators, other item kinds and any subclass of
			' `ToolStripMenuItem` are skipped and keep their `Checked` state.
			If Elemento.GetType().Name = GetType(System.Windows.Forms.ToolStripMenuItem).Name Then
				CType(Elemento, System.Windows.Forms.ToolStripMenuItem).Checked = False
			End If
		Next

		' Adding a new width needs both a new menu item and a new `Case` here, because the mapping
		' from value to item is hard-coded.
		Select Case FRMLaberintos.AnchuraPasillo
			Case 4 : SubmenuLaberintoCambiarAnchuraPasillo_04.Checked = True
			Case 8 : SubmenuLaberintoCambiarAnchuraPasillo_08.Checked = True
			Case 16 : SubmenuLaberintoCambiarAnchuraPasillo_16.Checked = True
			Case 32 : SubmenuLaberintoCambiarAnchuraPasillo_32.Checked = True
		End Select
	End Sub

	''' <summary>
	''' Unlike the width handler, this one sets every item in one pass from its `Tag`. Adding a size
	''' therefore only needs a menu item whose `Tag` holds the number, e.g. `Tag` "64" is checked
	''' when `Dimensiones` = 64. Several items with the same `Tag` would all be checked.
	''' </summary>
	Private Sub SubmenuLaberintoNuevoTamaño_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubmenuLaberintoNuevoTamaño.DropDownOpening
		Dim Elemento As Object

		For Each Elemento In SubmenuLaberintoNuevoTamaño.DropDownItems
			If Elemento.GetType().Name = GetType(System.Windows.Forms.ToolStripMenuItem).Name Then
				With CType(Elemento, System.Windows.Forms.ToolStripMenuItem)
					' `CInt` turns a `Nothing` `Tag` into 0, so such an item is checked only when
					' `Dimensiones` is 0. A `Tag` that is not numeric makes the conversion throw.
					.Checked = (CInt(.Tag) = FRMLaberintos.Dimensiones)
				End With
			End If
		Next
	End Sub

	''' <summary>
	''' The two shape entries act as a radio pair driven by one Boolean, so exactly one of them is
	''' always checked.
	''' </summary>
	Private Sub SubmenuAutomatasCambiarFormaCelula_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubmenuAutomatasCambiarFormaCelula.DropDownOpening
		Me.SubmenuAutomatasCambiarFormaCelulaCuadrada.Checked = Not FRMAutomataCelular.CelulaRedonda
		Me.SubmenuAutomatasCambiarFormaCelulaRedonda.Checked = FRMAutomataCelular.CelulaRedonda
	End Sub

	''' <summary>
	''' Both multistate modes map to the same single entry. A mode not listed here leaves all three
	''' unchecked.
	''' </summary>
	Private Sub SubmenuAutomatasCambiarModoJuego_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubmenuAutomatasCambiarModoJuego.DropDownOpening
		Me.SubmenuAutomatasCambiarModoJuegoVida.Checked = (FRMAutomataCelular.Modo = Enumeraciones.ModoAutomata.VIDA)
		Me.SubmenuAutomatasCambiarModoJuegoRegla.Checked = (FRMAutomataCelular.Modo = Enumeraciones.ModoAutomata.REGLA)
		Me.SubmenuAutomatasCambiarModoJuegoMultiestado.Checked = (FRMAutomataCelular.Modo = Enumeraciones.ModoAutomata.MULTIESTADO_1 OrElse FRMAutomataCelular.Modo = Enumeraciones.ModoAutomata.MULTIESTADO_2)
	End Sub

	''' <summary>
	''' Loads the current rule number into the text-box item before the user sees it, so editing
	''' starts from the active rule. The drop-down must contain an item whose `Name` is "TXTTBDDI".
	''' </summary>
	Private Sub SubmenuAutomatasCambiarModoJuegoRegla_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubmenuAutomatasCambiarModoJuegoRegla.DropDownOpening
		Dim TXTTBDDI As TextBoxDropDownItem

		' The string indexer looks the item up by `Name` and returns a `ToolStripItem`. Assigning
		' it to `TextBoxDropDownItem` relies on an implicit narrowing conversion.
		TXTTBDDI = SubmenuAutomatasCambiarModoJuegoRegla.DropDownItems("TXTTBDDI")
		TXTTBDDI.Valor = FRMAutomataCelular.NumeroRegla.ToString()
	End Sub

	''' <summary>
	''' The submenu itself arrives as `sender`, which lets the shared routine tell which of the
	''' colouring submenus is opening.
	''' </summary>
	Private Sub SubmenuAutomatasColorearEstelaDeColor_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubmenuAutomatasColorearEstelaDeColor.DropDownOpening
		ChequeaItemsDeColoracionAutomatas(sender)
	End Sub

	Private Sub SubmenuAutomatasColorearEstelaDePaleta_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubmenuAutomatasColorearEstelaDePaleta.DropDownOpening
		ChequeaItemsDeColoracionAutomatas(sender)
	End Sub

	Private Sub SubmenuAutomatasColorearFondoDeColor_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubmenuAutomatasColorearFondoDeColor.DropDownOpening
		ChequeaItemsDeColoracionAutomatas(sender)
	End Sub

	Private Sub SubmenuAutomatasColorearCelulaDeColor_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubmenuAutomatasColorearCelulaDeColor.DropDownOpening
		ChequeaItemsDeColoracionAutomatas(sender)
	End Sub

	Private Sub SubmenuAutomatasColorearCuadriculaDeColor_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubmenuAutomatasColorearCuadriculaDeColor.DropDownOpening
		ChequeaItemsDeColoracionAutomatas(sender)
	End Sub

	''' <summary>
	''' Same clear-then-check pattern as the corridor width, keyed on
	''' `FRMAutomataCelular.TamañoCelula`. Sizes other than 4, 8, 16 or 32 leave nothing checked.
	''' </summary>
	Private Sub SubmenuAutomatasCambiarDimensionesCelula_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubmenuAutomatasCambiarDimensionesCelula.DropDownOpening
		Dim Elemento As Object

		For Each Elemento In SubmenuAutomatasCambiarDimensionesCelula.DropDownItems
			If Elemento.GetType().Name = GetType(System.Windows.Forms.ToolStripMenuItem).Name Then
				CType(Elemento, System.Windows.Forms.ToolStripMenuItem).Checked = False
			End If
		Next

		Select Case FRMAutomataCelular.TamañoCelula
			Case 4  : SubmenuAutomatasCambiarDimensionesCelula_04.Checked = True
			Case 8  : SubmenuAutomatasCambiarDimensionesCelula_08.Checked = True
			Case 16 : SubmenuAutomatasCambiarDimensionesCelula_16.Checked = True
			Case 32  : SubmenuAutomatasCambiarDimensionesCelula_32.Checked = True
		End Select
	End Sub

	''' <summary>
	''' The three linear-fractal colouring submenus share one routine, which receives the opening
	''' submenu through `sender`.
	''' </summary>
	Private Sub SubmenuLinealesColorearFondoDeColor_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubmenuLinealesColorearFondoDeColor.DropDownOpening
		ChequeaItemsDeColoracionLineales(sender)
	End Sub

	Private Sub SubmenuLinealesColorearLineaDeColor_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubmenuLinealesColorearLineasDeColor.DropDownOpening
		ChequeaItemsDeColoracionLineales(sender)
	End Sub

	Private Sub SubmenuLinealesColorearLineaDePaleta_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubmenuLinealesColorearLineaDePaleta.DropDownOpening
		ChequeaItemsDeColoracionLineales(sender)
	End Sub

	''' <summary>
	''' Acts only while the linear-fractal designer is visible. Otherwise every item keeps whatever
	''' state it had from the last opening.
	''' </summary>
	Private Sub MenuDiseñadorLineales_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuDiseñadorLineales.DropDownOpening
		If FRMFractalesLineales.Visible Then
			Me.SubmenuLinealesDibujarIteraciones.Checked = FRMFractalesLineales.DibujarTodasLasIteraciones
			Me.SubmenuLinealesAjustarCuadricula.Checked = FRMFractalesLineales.AjustarACuadricula
			Me.SubmenuLinealesMostrarCuadricula.Checked = FRMFractalesLineales.MostrarCuadricula

			' Solid colour and palette are mutually exclusive, so exactly one of these two is
			' checked.
			Me.SubmenuLinealesColorearLineasDeColor.Checked = Not FRMFractalesLineales.UtilizarPaleta
			Me.SubmenuLinealesColorearLineaDePaleta.Checked = FRMFractalesLineales.UtilizarPaleta

			' The background counts as coloured only when fully opaque (alpha 255). Any alpha from
			' 0 to 254 leaves the entry unchecked.
			Me.SubmenuLinealesColorearFondoDeColor.Checked = (FRMFractalesLineales.ColorFondo.A = 255)

			' Reads the `Checked` value set a few lines above, so that assignment must stay first.
			' The dimension calculation is offered only when not drawing every iteration and at
			' least one screen point exists.
			Me.SubmenuLinealesCalcularDimensionFractal.Enabled = (Not Me.SubmenuLinealesDibujarIteraciones.Checked) AndAlso FRMFractalesLineales.PuntosPantalla.Length > 0
			' The `_RA` variant always mirrors the enabled state of the main dimension entry.
			Me.SubmenuLinealesCalcularDimensionFractal_RA.Enabled = Me.SubmenuLinealesCalcularDimensionFractal.Enabled
		End If
	End Sub

	''' <summary>
	''' Acts only while the cellular-automaton designer is visible. The `Select` then adjusts which
	''' commands make sense for the current mode.
	''' </summary>
	Private Sub MenuDiseñadorAutomatas_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuDiseñadorAutomatas.DropDownOpening
		If FRMAutomataCelular.Visible Then
			' A trail entry is checked only when the trail is shown, and the palette flag picks
			' which of the two. With the trail hidden, both are unchecked.
			Me.SubmenuAutomatasColorearEstelaDeColor.Checked = FRMAutomataCelular.MostrarEstela AndAlso Not FRMAutomataCelular.UtilizarPaleta
			Me.SubmenuAutomatasColorearEstelaDePaleta.Checked = FRMAutomataCelular.MostrarEstela AndAlso FRMAutomataCelular.UtilizarPaleta

			' Start is available only while the automaton is stopped.
			Me.SubmenuAutomatasIniciar.Enabled = FRMAutomataCelular.Detenido
			Select Case FRMAutomataCelular.Modo
				' In life mode `SubmenuAutomatasDetener` is left as it was; only the colouring
				' entries are enabled.
				Case Enumeraciones.ModoAutomata.VIDA
					Me.SubmenuAutomatasColorearEstelaDeColor.Enabled = True
					Me.SubmenuAutomatasColorearEstelaDePaleta.Enabled = True
					Me.SubmenuAutomatasColorearCelulaDeColor.Enabled = True
					Me.SubmenuAutomatasColorearFondoDeColor.Enabled = True
				' Rule mode always disables Stop and the trail colouring, but keeps cell and
				' background colouring available.
				Case Enumeraciones.ModoAutomata.REGLA
					Me.SubmenuAutomatasDetener.Enabled = False
					Me.SubmenuAutomatasColorearEstelaDeColor.Enabled = False
					Me.SubmenuAutomatasColorearEstelaDePaleta.Enabled = False

					Me.SubmenuAutomatasColorearCelulaDeColor.Enabled = True
					Me.SubmenuAutomatasColorearFondoDeColor.Enabled = True
				' Multistate modes disable all four colouring entries, and Stop follows whether
				' the automaton is running. Modes not listed keep the previous enabled states.
				Case Enumeraciones.ModoAutomata.MULTIESTADO_1, Enumeraciones.ModoAutomata.MULTIESTADO_2
					Me.SubmenuAutomatasDetener.Enabled = Not FRMAutomataCelular.Detenido
					Me.SubmenuAutomatasColorearEstelaDeColor.Enabled = False
					Me.SubmenuAutomatasColorearEstelaDePaleta.Enabled = False
					Me.SubmenuAutomatasColorearCelulaDeColor.Enabled = False
					Me.SubmenuAutomatasColorearFondoDeColor.Enabled = False
			End Select
		End If
	End Sub

	Private Sub MenuDiseñadorLaberintos_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuDiseñadorLaberintos.DropDownOpening
		If Me.MenuDiseñadorLaberintos.Visible Then

		End If
	End Sub

	''' <summary>
	''' Marks the colouring method of the active canvas. Related algorithms share one entry: the two
	''' distance variants share one, and escape angle and phase portrait share another.
	''' </summary>
	Private Sub SubmenuCambiarMetodoColoracion_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubmenuCambiarMetodoColoracion.DropDownOpening
		Dim Elemento As Object

		For Each Elemento In SubmenuCambiarMetodoColoracion.DropDownItems
			If Elemento.GetType().Name = GetType(System.Windows.Forms.ToolStripMenuItem).Name Then
				CType(Elemento, System.Windows.Forms.ToolStripMenuItem).Checked = False
			End If
		Next

		Select Case FRMActivo._Parametros.Coloracion
			Case Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMA, Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMULA
				Me.SubmenuColoracionDistanciaAUnPunto.Checked = True

			Case Enumeraciones.AlgoritmoColoracion.ANGULOESCAPE, Enumeraciones.AlgoritmoColoracion.RETRATO_FASE
				Me.SubmenuColoracionAnguloDeEscape.Checked = True

			' Any other algorithm, including one added later to the enumeration, is shown as
			' escape time.
			Case Else
				Me.SubmenuColoracionTiempoDeEscape.Checked = True
		End Select
	End Sub

	''' <summary>
	''' Gives each View entry a coloured icon when checked and a greyscale one when not, so open
	''' windows stand out. Designer and editor entries use their form's own icon when checked and a
	''' greyscale generic square otherwise. Panel entries use the `Formularios` resource, tool
	''' windows use `Herramientas`, and viewers use the circle resource.
	''' </summary>
	Private Sub MenuVer_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuVer.DropDownOpening
		If Not Me.SubmenuVerEditorPaletasPersonalizadas.Checked Then
			' `ToBitmap` builds a new bitmap, so every opening creates fresh images for each
			' entry.
			Me.SubmenuVerEditorPaletasPersonalizadas.Image = Global.FFExplorer.Imagenes.DameImagenEscalaGrises(My.Resources.CuadradoSi.ToBitmap)
		Else
			Me.SubmenuVerEditorPaletasPersonalizadas.Image = FRMPaletas.Icon.ToBitmap
		End If

		If Not Me.SubmenuVerRenderizador.Checked Then
			Me.SubmenuVerRenderizador.Image = My.Resources.ValidadoGris
		Else
			Me.SubmenuVerRenderizador.Image = FRMRenderizador.Icon.ToBitmap
		End If

		If Not Me.SubmenuVerDiseñadorDiagramas.Checked Then
			Me.SubmenuVerDiseñadorDiagramas.Image = Global.FFExplorer.Imagenes.DameImagenEscalaGrises(My.Resources.CuadradoSi.ToBitmap)
		Else
			Me.SubmenuVerDiseñadorDiagramas.Image = FRMDiagrama.Icon.ToBitmap
		End If

		If Not Me.SubmenuVerDiseñadorEsferasRiemann.Checked Then
			Me.SubmenuVerDiseñadorEsferasRiemann.Image = Global.FFExplorer.Imagenes.DameImagenEscalaGrises(My.Resources.CuadradoSi.ToBitmap)
		Else
			Me.SubmenuVerDiseñadorEsferasRiemann.Image = FRMRiemann.Icon.ToBitmap
		End If

		If Not Me.SubmenuVerDiseñadorCaleidoscopios.Checked Then
			Me.SubmenuVerDiseñadorCaleidoscopios.Image = Global.FFExplorer.Imagenes.DameImagenEscalaGrises(My.Resources.CuadradoSi.ToBitmap)
		Else
			Me.SubmenuVerDiseñadorCaleidoscopios.Image = FRMCaleidoscopio.Icon.ToBitmap
		End If

		If Not Me.SubmenuVerDiseñadorAgregados.Checked Then
			Me.SubmenuVerDiseñadorAgregados.Image = Global.FFExplorer.Imagenes.DameImagenEscalaGrises(My.Resources.CuadradoSi.ToBitmap)
		Else
			Me.SubmenuVerDiseñadorAgregados.Image = FRMAgregado.Icon.ToBitmap
		End If

		If Not Me.SubmenuVerDiseñadorMapasJulia.Checked Then
			Me.SubmenuVerDiseñadorMapasJulia.Image = Global.FFExplorer.Imagenes.DameImagenEscalaGrises(My.Resources.CuadradoSi.ToBitmap)
		Else
			Me.SubmenuVerDiseñadorMapasJulia.Image = FRMMapaJulias.Icon.ToBitmap
		End If

		If Not Me.SubmenuVerDiseñadorRuido.Checked Then
			Me.SubmenuVerDiseñadorRuido.Image = Global.FFExplorer.Imagenes.DameImagenEscalaGrises(My.Resources.CuadradoSi.ToBitmap)
		Else
			Me.SubmenuVerDiseñadorRuido.Image = FRMRuido.Icon.ToBitmap
		End If

		If Not Me.SubmenuVerEditorTrampaMultiple.Checked Then
			Me.SubmenuVerEditorTrampaMultiple.Image = Global.FFExplorer.Imagenes.DameImagenEscalaGrises(My.Resources.CuadradoSi.ToBitmap)
		Else
			Me.SubmenuVerEditorTrampaMultiple.Image = FRMTrampa.Icon.ToBitmap
		End If

		If Not Me.SubmenuVerEditorSuperFormula.Checked Then
			Me.SubmenuVerEditorSuperFormula.Image = Global.FFExplorer.Imagenes.DameImagenEscalaGrises(My.Resources.CuadradoSi.ToBitmap)
		Else
			Me.SubmenuVerEditorSuperFormula.Image = FRMSuperFormula.Icon.ToBitmap
		End If

		If Not Me.SubmenuVerEditorFormula.Checked Then
			Me.SubmenuVerEditorFormula.Image = Global.FFExplorer.Imagenes.DameImagenEscalaGrises(My.Resources.CuadradoSi.ToBitmap)
		Else
			Me.SubmenuVerEditorFormula.Image = FRMFormula.Icon.ToBitmap
		End If

		If Not Me.SubmenuVerDiseñadorFractalesLineales.Checked Then
			Me.SubmenuVerDiseñadorFractalesLineales.Image = Global.FFExplorer.Imagenes.DameImagenEscalaGrises(My.Resources.CuadradoSi.ToBitmap)
		Else
			Me.SubmenuVerDiseñadorFractalesLineales.Image = FRMFractalesLineales.Icon.ToBitmap
		End If

		If Not Me.SubmenuVerDiseñadorDLD.Checked Then
			Me.SubmenuVerDiseñadorDLD.Image = Global.FFExplorer.Imagenes.DameImagenEscalaGrises(My.Resources.CuadradoSi.ToBitmap)
		Else
			Me.SubmenuVerDiseñadorDLD.Image = FRMDescriptorLagrangiano.Icon.ToBitmap
		End If

		If Not Me.SubmenuVerDiseñadorAutomatasCelulares.Checked Then
			Me.SubmenuVerDiseñadorAutomatasCelulares.Image = Global.FFExplorer.Imagenes.DameImagenEscalaGrises(My.Resources.CuadradoSi.ToBitmap)
		Else
			Me.SubmenuVerDiseñadorAutomatasCelulares.Image = FRMAutomataCelular.Icon.ToBitmap
		End If

		If Not Me.SubmenuVerDiseñadorLaberintos.Checked Then
			Me.SubmenuVerDiseñadorLaberintos.Image = Global.FFExplorer.Imagenes.DameImagenEscalaGrises(My.Resources.CuadradoSi.ToBitmap)
		Else
			Me.SubmenuVerDiseñadorLaberintos.Image = FRMLaberintos.Icon.ToBitmap
		End If

		If Not Me.SubmenuVerDiseñadorRedesBoids.Checked Then
			Me.SubmenuVerDiseñadorRedesBoids.Image = Global.FFExplorer.Imagenes.DameImagenEscalaGrises(My.Resources.CuadradoSi.ToBitmap)
		Else
			Me.SubmenuVerDiseñadorRedesBoids.Image = FRMBoids.Icon.ToBitmap
		End If

		If Not Me.SubmenuVerDiseñadorSierpinski.Checked Then
			Me.SubmenuVerDiseñadorSierpinski.Image = Global.FFExplorer.Imagenes.DameImagenEscalaGrises(My.Resources.CuadradoSi.ToBitmap)
		Else
			Me.SubmenuVerDiseñadorSierpinski.Image = FRMSierpinski.Icon.ToBitmap
		End If

		If Not Me.SubmenuVerDiseñadorPitagoras.Checked Then
			Me.SubmenuVerDiseñadorPitagoras.Image = Global.FFExplorer.Imagenes.DameImagenEscalaGrises(My.Resources.CuadradoSi.ToBitmap)
		Else
			Me.SubmenuVerDiseñadorPitagoras.Image = FRMPitagoras.Icon.ToBitmap
		End If

		If Not Me.SubmenuVerDiseñadorCopos.Checked Then
			Me.SubmenuVerDiseñadorCopos.Image = Global.FFExplorer.Imagenes.DameImagenEscalaGrises(My.Resources.CuadradoSi.ToBitmap)
		Else
			Me.SubmenuVerDiseñadorCopos.Image = FRMCopos.Icon.ToBitmap
		End If

		' From here down, the checked and unchecked icons come from the same resource; only the
		' greyscale conversion tells them apart.
		If Not Me.SubmenuVerArchivo.Checked Then
			Me.SubmenuVerArchivo.Image = Global.FFExplorer.Imagenes.DameImagenEscalaGrises(My.Resources.Formularios.ToBitmap)
		Else
			Me.SubmenuVerArchivo.Image = My.Resources.Formularios.ToBitmap
		End If

		If Not Me.SubmenuVerEdicion.Checked Then
			Me.SubmenuVerEdicion.Image = Global.FFExplorer.Imagenes.DameImagenEscalaGrises(My.Resources.Formularios.ToBitmap)
		Else
			Me.SubmenuVerEdicion.Image = My.Resources.Formularios.ToBitmap
		End If

		If Not Me.SubmenuVerOpciones.Checked Then
			Me.SubmenuVerOpciones.Image = Global.FFExplorer.Imagenes.DameImagenEscalaGrises(My.Resources.Formularios.ToBitmap)
		Else
			Me.SubmenuVerOpciones.Image = My.Resources.Formularios.ToBitmap
		End If

		If Not Me.SubmenuVerAntiAlias.Checked Then
			Me.SubmenuVerAntiAlias.Image = Global.FFExplorer.Imagenes.DameImagenEscalaGrises(My.Resources.Formularios.ToBitmap)
		Else
			Me.SubmenuVerAntiAlias.Image = My.Resources.Formularios.ToBitmap
		End If


		If Not Me.SubmenuVerParametros.Checked Then
			Me.SubmenuVerParametros.Image = Global.FFExplorer.Imagenes.DameImagenEscalaGrises(My.Resources.Herramientas.ToBitmap)
		Else
			Me.SubmenuVerParametros.Image = My.Resources.Herramientas.ToBitmap
		End If

		If Not Me.SubmenuVerInformacion.Checked Then
			Me.SubmenuVerInformacion.Image = Global.FFExplorer.Imagenes.DameImagenEscalaGrises(My.Resources.Herramientas.ToBitmap)
		Else
			Me.SubmenuVerInformacion.Image = My.Resources.Herramientas.ToBitmap
		End If

		If Not Me.SubmenuVerTareas.Checked Then
			Me.SubmenuVerTareas.Image = Global.FFExplorer.Imagenes.DameImagenEscalaGrises(My.Resources.Herramientas.ToBitmap)
		Else
			Me.SubmenuVerTareas.Image = My.Resources.Herramientas.ToBitmap
		End If

		If Not Me.SubmenuVerTamaño.Checked Then
			Me.SubmenuVerTamaño.Image = Global.FFExplorer.Imagenes.DameImagenEscalaGrises(My.Resources.Herramientas.ToBitmap)
		Else
			Me.SubmenuVerTamaño.Image = My.Resources.Herramientas.ToBitmap
		End If

		' The test is inverted compared with the entries above. The coloured icon needs both a
		' check mark and an available canvas per `FRMLienzoDisponible`, and every other case falls
		' back to greyscale.
		If Me.SubmenuVerVisorJulias.Checked AndAlso FRMLienzoDisponible(Me.FRMLienzoVisorJulias) Then
			Me.SubmenuVerVisorJulias.Image = Me.FRMLienzoVisorJulias.Icon.ToBitmap
		Else
			Me.SubmenuVerVisorJulias.Image = Global.FFExplorer.Imagenes.DameImagenEscalaGrises(My.Resources.CirculoSi.ToBitmap)
		End If

		If Me.SubmenuVerVisorJuliter.Checked AndAlso FRMLienzoDisponible(Me.FRMLienzoVisorJuliter) Then
			Me.SubmenuVerVisorJuliter.Image = Me.FRMLienzoVisorJuliter.Icon.ToBitmap
		Else
			Me.SubmenuVerVisorJuliter.Image = Global.FFExplorer.Imagenes.DameImagenEscalaGrises(My.Resources.CirculoSi.ToBitmap)
		End If

		If Not Me.SubmenuVerVisorFormulas.Checked Then
			Me.SubmenuVerVisorFormulas.Image = Global.FFExplorer.Imagenes.DameImagenEscalaGrises(My.Resources.CirculoSi.ToBitmap)
		Else
			Me.SubmenuVerVisorFormulas.Image = DLGVisorFormulas.Icon.ToBitmap
		End If
	End Sub

	''' <summary>
	''' Disables the whole antialias drop-down while the active canvas is hidden, runs a task or is
	''' computing a fractal. `Or` does not short-circuit, so all three properties are read every
	''' time.
	''' </summary>
	Private Sub MenuFiltroAntialias_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuFiltroAntialias.DropDownOpening
		If Not FRMActivo.Visible Or (FRMActivo.Tarea <> Enumeraciones.TipoTarea.NINGUNA) Or FRMActivo.CalculandoFractal Then
			Me.MenuFiltroAntialias.DropDown.Enabled = False
		Else
			Dim AT As Enumeraciones.AlgoritmoFractal

			AT = FRMActivo._Parametros.Algoritmo
			' Antialiasing is offered for ordinary algorithms. Among special algorithms, only the
			' bifurcation family is still allowed.
			Me.MenuFiltroAntialias.DropDown.Enabled = Not Consultas.EsAlgoritmoEspecial(AT) OrElse Consultas.EsFamiliaBifurcacion(AT)
		End If
	End Sub

    Friend Sub MenuArchivo_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuArchivo.DropDownOpening
        ' Appends the selected fractal to the caption, turning "(" into "- " and dropping ")". For
        ' example, a selection "Julia (Cubica)" gives " (Julia - Cubica)". An empty selection
        ' leaves the bare resource text.
        Me.SubmenuNuevo.Text = Comun.Recursos.GetString("MDIPrincipal_NuevoLienzo", Comun.CIRecursos) & If(FRMArchivo.CBFractales.Text <> "", " (" & Replace(Replace(FRMArchivo.CBFractales.Text, "(", "- "), ")", "") & ")", "")
        ' Point commands need stored entries. Those that change the register also need its list
        ' view to be enabled.
        Me.SubmenuCargarPunto.Enabled = RegistroParametros.Length > 0
        Me.SubmenuRecuperarPunto.Enabled = HistorialRecuperar.Historial.Length > 0
        Me.SubmenuRegistrarPunto.Enabled = FRMArchivo.LVParametrosRegistrados.Enabled
        Me.SubmenuRenombrarPunto.Enabled = RegistroParametros.Length > 0 AndAlso FRMArchivo.LVParametrosRegistrados.Enabled
        Me.SubmenuBorrarPunto.Enabled = RegistroParametros.Length > 0 AndAlso FRMArchivo.LVParametrosRegistrados.Enabled
        ' Checks the disk on every opening, so a folder created or removed meanwhile is picked up.
        Me.SubmenuAbrirImagenes.Enabled = New DirectoryInfo(Rutas.CarpetaImagenesUsuario).Exists
        ' Resume needs both stored hibernations and rows listed in the view. Delete instead needs
        ' the view to be enabled.
        Me.SubmenuReanudarHibernacion.Enabled = Hibernaciones.Length > 0 AndAlso FRMArchivo.LVHibernaciones.Items.Count > 0
        Me.SubmenuBorrarHibernacion.Enabled = Hibernaciones.Length > 0 AndAlso FRMArchivo.LVHibernaciones.Enabled

        ' When the active child is a designer form, only the plain image save applies; export,
        ' sealed save and canvas images are turned off. For the designers tested together with a
        ' save button, a disabled button makes this test fail, and the `Else` branch then decides
        ' from `FRMActivo`.
        If Object.Equals(Me.ActiveMdiChild, FRMCaleidoscopio) OrElse (Object.Equals(Me.ActiveMdiChild, FRMAgregado) AndAlso FRMAgregado.BTNGuardarAgregado.Enabled) OrElse (Object.Equals(Me.ActiveMdiChild, FRMMapaJulias) AndAlso FRMMapaJulias.BTNGuardarImagen.Enabled) OrElse (Object.Equals(Me.ActiveMdiChild, FRMRuido) AndAlso FRMRuido.BTNGuardarRuido.Enabled) OrElse Object.Equals(Me.ActiveMdiChild, FRMSierpinski) OrElse Object.Equals(Me.ActiveMdiChild, FRMPitagoras) OrElse Object.Equals(Me.ActiveMdiChild, FRMDiagrama) OrElse Object.Equals(Me.ActiveMdiChild, FRMCopos) OrElse (Object.Equals(Me.ActiveMdiChild, FRMRiemann) AndAlso FRMRiemann.BTNGuardar.Enabled) OrElse Object.Equals(Me.ActiveMdiChild, FRMFractalesLineales) OrElse Object.Equals(Me.ActiveMdiChild, FRMAutomataCelular) OrElse Object.Equals(Me.ActiveMdiChild, FRMLaberintos) Then
            Me.SubmenuGuardarImagen.Enabled = True
            Me.SubmenuGuardarImagenYExportar.Enabled = False
            Me.SubmenuGuardarImagenSellada.Enabled = False
            Me.SubmenuAbrirImagenesLienzo.Enabled = False
        Else
            ' With no visible canvas, or one being disposed, every image command is disabled.
            If Not FRMActivo.Visible OrElse FRMActivo.Disposing Then
                Me.SubmenuGuardarImagen.Enabled = False
                Me.SubmenuGuardarImagenYExportar.Enabled = False
                Me.SubmenuGuardarImagenSellada.Enabled = False
                Me.SubmenuAbrirImagenesLienzo.Enabled = False
            Else
                Dim Habilitado As Boolean

                ' Saving is allowed when not computing. While a computation runs, it is allowed
                ' only if `Refresco` is set or `FRMLienzoProcesandose()` returns `True`.
                Habilitado = FRMActivo.Refresco OrElse (Not FRMActivo.CalculandoFractal OrElse FRMLienzoProcesandose())
                Me.SubmenuGuardarImagen.Enabled = Habilitado
                Me.SubmenuGuardarImagenYExportar.Enabled = Habilitado
                Me.SubmenuGuardarImagenSellada.Enabled = Habilitado
                ' Each canvas has its own image folder, named `FFE-` plus its identifier under the
                ' user image folder. For example, identifier 3 gives "...\FFE-3". This entry
                ' depends only on that folder existing, not on `Habilitado`.
                Me.SubmenuAbrirImagenesLienzo.Enabled = New DirectoryInfo(Rutas.CarpetaImagenesUsuario & "\FFE-" & FRMActivo.IdentificadorFRM).Exists
            End If
        End If
    End Sub

#End Region


End Class
