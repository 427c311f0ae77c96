Imports System.Numerics

Partial Friend Class FRMEdicion
	Inherits System.Windows.Forms.Form

#Region "Herramientas panel coloración"
    Friend Sub BTNEncajarFractal_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNEncajarFractal.Click
        'Este evento se lanzará siempre que el usuario pulse el botón CENTRAR a la derecha 
        'de la selección de distancia en el panel de coloración.
        'Determinamos qué tipo de fractal estamos mostrando: el lienzo activo o el visor de Julia.
        Dim FRMFractalPendienteColorear As FRMLienzo = Nothing
        ' The Julia viewer wins when it is the active MDI child, then the Juliter viewer.
        ' Otherwise the active canvas is used, but only if it is visible and not calculating. If
        ' none qualifies, nothing is redrawn.
        If IsNothing(MainFormInstance.FRMLienzoVisorJulias) = False AndAlso MainFormInstance.FRMLienzoVisorJulias.Equals(MainFormInstance.ActiveMdiChild) Then
            FRMFractalPendienteColorear = MainFormInstance.FRMLienzoVisorJulias
        ElseIf IsNothing(MainFormInstance.FRMLienzoVisorJuliter) = False AndAlso MainFormInstance.FRMLienzoVisorJuliter.Equals(MainFormInstance.ActiveMdiChild) Then
            FRMFractalPendienteColorear = MainFormInstance.FRMLienzoVisorJuliter
        Else
            'No hay ventana visor. Se modifica el fractal asociado al lienzo seleccionado..
            If MainFormInstance.FRMActivo.CalculandoFractal = False AndAlso MainFormInstance.FRMActivo.Visible = True Then FRMFractalPendienteColorear = MainFormInstance.FRMActivo
        End If
        If IsNothing(FRMFractalPendienteColorear) = False Then
            'En este punto se aplica el encaje del fractal en el centro del lienzo activo mediante la ventana borde estático, 
            '«fijando» el ancho de referencia.
            Dim AnchoFractal = FRMFractalPendienteColorear._Parametros.XMax - FRMFractalPendienteColorear._Parametros.XMin
            Dim AltoFractal = FRMFractalPendienteColorear._Parametros.YMax - FRMFractalPendienteColorear._Parametros.YMin
            'Se calcula el centro actual de la ventana considerándola llena de puntos, para luego hacerlo girar y calcular el punto tras el giro.
            Dim CentroFractal = ComplexPlugin.Rotar(New Complex(FRMFractalPendienteColorear._Parametros.XMax - AnchoFractal / 2, FRMFractalPendienteColorear._Parametros.YMax - AltoFractal / 2), -FRMFractalPendienteColorear._Parametros.Rotacion)
            ' The width and height are kept, and only the window is moved onto the rotated centre.
            FRMFractalPendienteColorear._Parametros.FXmin = CentroFractal.Real - AnchoFractal / 2 : FRMFractalPendienteColorear._Parametros.FXmax = CentroFractal.Real + AnchoFractal / 2
            FRMFractalPendienteColorear._Parametros.FYmin = CentroFractal.Imaginary - AltoFractal / 2 : FRMFractalPendienteColorear._Parametros.FYmax = CentroFractal.Imaginary + AltoFractal / 2
            ' Each canvas mode has its own redraw routine. Standard canvases go through
            ' DibujaFractal.
            Select Case FRMFractalPendienteColorear.Modo
                Case Enumeraciones.ModoLienzo.VISOR_JULIA : FRMFractalPendienteColorear.DibujaFractal_VisorJulia()
                Case Enumeraciones.ModoLienzo.VISOR_JULITER : FRMFractalPendienteColorear.DibujaFractal_VisorJuliter()
                Case Else '(ESTÁNDAR)
                    FRMFractalPendienteColorear.DibujaFractal(True, True, True, False)
            End Select
        End If
    End Sub

#End Region

#Region "Elección de Patrón"
	Private Sub LBPatrones_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBPatrones.DoubleClick
		'El doble clic lleva a la aplicación de la trampa, siempre que sea posible.
		If BTNAplicarTrampa.Enabled Then BTNAplicarTrampa_Click(sender, e)
	End Sub
	Private Sub LBPatrones_KeyDown( _
	ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LBPatrones.KeyDown
		TTLBPatrones.Hide(LBPatrones)
		If e.KeyCode = Keys.Enter And BTNAplicarTrampa.Enabled Then BTNAplicarTrampa_Click(sender, e)
	End Sub
	Private Sub LBPatrones_KeyPress( _
	ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles LBPatrones.KeyPress
		'Antes de continuar comprobamos que el elemento se encuentre entre los
		'elementos de la lista. De no ser así, la comprobación anterior, con
		'el FintString produciría un error.
		TTLBPatrones.Hide(LBPatrones)
		' Marking the key handled keeps the ListBox's own first-letter search from moving the
		' selection as well. Only the prefix search below is applied.
		e.Handled = True
		If e.KeyChar = " "c Then Exit Sub 'Se ignora el espacio porque no entra en la codificación.
		' Restarting the timer lets keystrokes pile up into one prefix until a pause. Then
		' TemporizadorBusqueda_Tick clears it. The text and timer are shared with LBSuperFormulas.
		TemporizadorBusqueda.Stop()
		TextoTecleado &= e.KeyChar
		' FindString returns -1 when no item starts with the typed text. The selection then stays
		' put, but the text keeps growing until the timer clears it.
		If LBPatrones.FindString(TextoTecleado) <> -1 Then
			LBPatrones.SelectedIndex = LBPatrones.FindString(TextoTecleado)
		End If
		TemporizadorBusqueda.Start()
	End Sub
#End Region

#Region "Elección de Trampa"
	Private Sub LBTrampas_DoubleClick( _
	ByVal sender As Object, ByVal e As System.EventArgs) Handles LBTrampas.DoubleClick
		' In multi-layer mode the list is disabled for the length of the apply call and enabled
		' again afterwards.
		If CHKMultiple.Checked = True Then LBTrampas.Enabled = False
		'El doble clic lleva a la aplicación de la trampa, siempre que sea posible.
		If BTNAplicarTrampa.Enabled Then BTNAplicarTrampa_Click(sender, e)
		If CHKMultiple.Checked = True Then LBTrampas.Enabled = True
	End Sub
#End Region

#Region "Elección de Super-Fórmula"
	Private Sub LBSuperFormulas_DoubleClick( _
	ByVal sender As Object, ByVal e As System.EventArgs) Handles LBSuperFormulas.DoubleClick
		If CHKMultiple.Checked = True Then LBSuperFormulas.Enabled = False
		'El doble clic lleva a la aplicación de la trampa, siempre que sea posible.
		If BTNAplicarTrampa.Enabled Then BTNAplicarTrampa_Click(sender, e)
		If CHKMultiple.Checked = True Then LBSuperFormulas.Enabled = True
	End Sub
#End Region

#Region "Elección de fórmula"
	Private Sub LBFormulas_DoubleClick( _
	ByVal sender As Object, ByVal e As System.EventArgs) Handles LBFormulas.DoubleClick
		'El doble clic lleva a la aplicación de la coloración, siempre que sea posible.
		If BTNAplicarColoracion.Enabled Then BTNAplicarColoracion_Click(sender, e)
	End Sub
#End Region

#Region "Elección de forma"
	Private Sub LBFormas_DoubleClick( _
	ByVal sender As Object, ByVal e As System.EventArgs) Handles LBFormas.DoubleClick
		'El doble clic lleva a la aplicación de la coloración, siempre que sea posible.
		If BTNAplicarColoracion.Enabled Then BTNAplicarColoracion_Click(sender, e)
	End Sub
#End Region

#Region "Elección de Super-Fórmula"
	Private Sub LBSuperFormulas_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LBSuperFormulas.KeyDown
		TTLBSuperFormulas.Hide(LBSuperFormulas)
		If e.KeyCode = Keys.Enter And BTNAplicarTrampa.Enabled Then BTNAplicarTrampa_Click(sender, e)
	End Sub
	Private Sub LBSuperFormulas_KeyPress( _
	ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles LBSuperFormulas.KeyPress
		TTLBSuperFormulas.Hide(LBSuperFormulas)
		e.Handled = True
		If e.KeyChar = " "c Then Exit Sub 'Se ignora el espacio porque no entra en la codificación.
		TemporizadorBusqueda.Stop()
		TextoTecleado &= e.KeyChar
		If LBSuperFormulas.FindString(TextoTecleado) <> -1 Then
			LBSuperFormulas.SelectedIndex = LBSuperFormulas.FindString(TextoTecleado)
		End If
		TemporizadorBusqueda.Start()
	End Sub
#End Region

#Region "Rotación e imagen selector"
	Private Sub CHKVerRotacionActual_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHKVerRotacionActual.CheckStateChanged
		PonerBackColorChk(CHKVerRotacionActual)
		If CHKVerRotacionActual.CheckState = CheckState.Checked Then
			'Introducimos la rotación actual del lienzo en la variable.
			If MainFormInstance.FRMActivo.Visible Then
				' 57.29577951308232 is 180/π, so the radians become degrees, with the sign
				' flipped. For example, 0.5 rad gives -28.65°.
				RotacionActualVistaPrevia = -MainFormInstance.FRMActivo._Parametros.Rotacion * 57.29577951308232
			Else
				RotacionActualVistaPrevia = 0
			End If
			'Eliminamos el desplazamiento para mostrar la imagen sin desplazamiento alguno.
			DesplazamientoRotacion = 0
			MostrarRotacion(RotacionActualVistaPrevia, False)
		End If
		PBVistaPreviaRotacion.Focus()
	End Sub
	Private Sub RBEstrella_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBEstrella.CheckedChanged
		If RBEstrella.Checked = True Then MostrarRotacion(DesplazamientoRotacion, False)
	End Sub
	Private Sub RBEje_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBEje.CheckedChanged
		If RBEje.Checked = True Then MostrarRotacion(DesplazamientoRotacion, False)
	End Sub
	Private Sub RBMapa_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBMapa.CheckedChanged
		If RBMapa.Checked = True Then MostrarRotacion(DesplazamientoRotacion, False)
	End Sub
	Private Sub RBMandelbrot_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBMandelbrot.CheckedChanged
		If RBMandelbrot.Checked = True Then MostrarRotacion(DesplazamientoRotacion, False)
	End Sub
#End Region

#Region "Gestión de color exterior"
	Private Sub CHKActivarColorExterior_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHKActivarColorExterior.CheckStateChanged
		'Esta función activará o desactivará el uso del color exterior y el botón asociado. 

		'Si el color exterior es controlado por clic del usuario, 
		'esta variable tendrá el valor False y el selector de color se «exteriorizará».
		If TraspasandoEstado Then Exit Sub
		' A checked "current trap" box drops to Indeterminate once the exterior colour is changed.
		If CHKVerTrampaActual.Checked Then CHKVerTrampaActual.CheckState = CheckState.Indeterminate
		If CHKActivarColorExterior.Checked Then
			' Only the alpha changes, so the chosen RGB survives being switched off and on. An
			' alpha of 0 is what reaches the trap as "no exterior colour", because
			' DameTrampaConfigurada passes CDColorExterior.Color through.
			CDColorExterior.Color = Color.FromArgb(255, CDColorExterior.Color.R, CDColorExterior.Color.G, CDColorExterior.Color.B)
			PColorExterior.BackColor = CDColorExterior.Color
			PColorExterior.BackgroundImage = Nothing
			PColorExterior.Enabled = True
		Else
			CDColorExterior.Color = Color.FromArgb(0, CDColorExterior.Color.R, CDColorExterior.Color.G, CDColorExterior.Color.B)
			PColorExterior.BackColor = SystemColors.Control
			PColorExterior.BackgroundImage = My.Resources.Transparencia
			PColorExterior.Enabled = False
		End If
		' The preview is only redrawn when a trap is configured. With the NULL trap it is cleared.
		If DameNombreTrampaConfigurada() <> Diccionarios.TipoTrampaNombre(Enumeraciones.AlgoritmoTrampaOrbital.NINGUNA) Then
			If Reseteando = False AndAlso ActualizarVistaPreviaTrampa() Then
				'Se relanza el temporizador que pinta las trampas en el selector para evitar la
				'saturación del equipo.
				TemporizadorTrampa.Stop()
				' Stop and Start restart the wait, so quick repeated toggles draw the preview
				' once, after the last one.
				TemporizadorTrampa.Start()
			End If
		Else
			PBVistaPreviaTrampa.Image = Nothing
		End If
	End Sub
#End Region

#Region "Selección pestaña"
	Private Sub AjustarValoresHSB()
		'Este evento cambia el incremento, la posición inicial y el máximo de todos los deslizantes en función de la selección 
		'decimal (asociada al control TBDecimal).
		Select Case TCEdicion.SelectedTab.Name
			Case TPTrampa.Name
				HSBTamañoTrampa.LargeChange = CInt(10 ^ (TBDecimal.Maximum - TBDecimal.Value))
				' A scroll bar can only be dragged up to Maximum - LargeChange + 1, so LargeChange
				' - 1 is added to keep 2000000 reachable. For example, with TBDecimal at 2 of 6
				' the step is 10^4 = 10000 and Maximum becomes 2009999.
				HSBTamañoTrampa.Maximum = 2000000 + HSBTamañoTrampa.LargeChange - 1
				HSBTamañoTrampa.SmallChange = HSBTamañoTrampa.LargeChange
				'Los cuatro restantes son fijos.
				HSBOpacidadTrampa.LargeChange = 8
				HSBOpacidadTrampa.Maximum = 255 + HSBOpacidadTrampa.LargeChange - 1
				HSBOpacidadTrampa.SmallChange = 1
				HSBRotacionTrampa.LargeChange = PosicionadorAlturaLuz
				' The value is in hundredths of a degree (36000 = 360.00°). DameTrampaConfigurada
				' divides it by 100 and negates it.
				HSBRotacionTrampa.Maximum = 36000 + HSBRotacionTrampa.LargeChange - 1
				HSBRotacionTrampa.SmallChange = 1
				HSBDivisorTrampa.LargeChange = 1
				' -1 means no divisor and becomes 0 in the trap. With LargeChange 1 the top
				' reachable value is the last index of Divisores360.
				HSBDivisorTrampa.Minimum = -1
				HSBDivisorTrampa.Maximum = Divisores360.Length - 1 + HSBDivisorTrampa.LargeChange - 1
				HSBDivisorTrampa.SmallChange = 1
			Case TPColoracion.Name
				HSBDistanciaInicial.LargeChange = CInt(10 ^ (TBDecimal.Maximum - TBDecimal.Value))
				HSBDistanciaInicial.Maximum = 2000000 + HSBDistanciaInicial.LargeChange - 1
				HSBDistanciaInicial.SmallChange = HSBDistanciaInicial.LargeChange
				HSBDistanciaRotacion.LargeChange = PosicionadorAlturaLuz
				HSBDistanciaRotacion.Maximum = 36000 + HSBDistanciaRotacion.LargeChange - 1
				HSBDistanciaRotacion.SmallChange = 1
		End Select
		' Gamma is set up the same way whatever tab is selected.
		HSBGamma.LargeChange = PosicionadorAlturaLuz
		HSBGamma.Maximum = 1000 + HSBGamma.LargeChange - 1
		HSBGamma.SmallChange = 1
	End Sub
	Friend Sub TCEdicion_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TCEdicion.SelectedIndexChanged
		' The tooltips of other tabs are hidden so they do not stay on screen after the switch.
		If TCEdicion.SelectedTab.Name <> TPTrampa.Name Then
			TTLBTrampas.Hide(LBTrampas)
			TTLBPatrones.Hide(LBPatrones)
			TTLBSuperFormulas.Hide(LBSuperFormulas)
			TTSelectorPaleta.Hide(PBVistaPreviaPaleta)
			TTSelectorTrampa.Hide(PBVistaPreviaTrampa)
			TTSelectorForma.Hide(PBVistaPreviaColoracion)
		End If
		If TCEdicion.SelectedTab.Name <> TPPaletas.Name Then TTLBPaletas.Hide(LBPaletas)
		Select Case TCEdicion.SelectedTab.Name
			Case TPColoracion.Name
				'Determinamos de forma manual la nueva posición, dado que el botón no puede ser anclado ya que es un contenedor.
				TCEdicion.ClientSize = New Size(TCEdicion.ClientSize.Width, BTNAplicarColoracion.Location.Y + BTNAplicarColoracion.Height + 12 + (TCEdicion.Height - TPColoracion.Height))
				If RBDistancia.Checked = True Then
					TBDecimal.Minimum = 0
					' "1000000" has 7 characters, so the maximum is 6 decimals.
					TBDecimal.Maximum = PosicionadorColoracion.ToString.Length - 1
					' Setting Value to the number it already holds raises no ValueChanged, so the
					' handler is called directly to refresh the label and the scroll bar steps for
					' this tab.
					If TBDecimal.Value = DecimalColoracion Then TBDecimal_ValueChanged(Nothing, Nothing) Else TBDecimal.Value = DecimalColoracion
				ElseIf RBAngulo.Checked = True Then
					'Haga el caso que haga, se controlará el decimal.
					TBDecimal.Minimum = 0 : TBDecimal.Maximum = 2
					If TBDecimal.Value = PrecisionColoracion Then TBDecimal_ValueChanged(Nothing, Nothing) Else TBDecimal.Value = PrecisionColoracion
				End If
			Case TPTrampa.Name
				TCEdicion.ClientSize = New Size(TCEdicion.ClientSize.Width, BTNAplicarTrampa.Location.Y + BTNAplicarTrampa.Height + 12 + (TCEdicion.Height - TPTrampa.Height))
				TBDecimal.Minimum = 0
				TBDecimal.Maximum = PosicionadorRadio.ToString.Length - 1
				If TBDecimal.Value = DecimalTrampa Then TBDecimal_ValueChanged(Nothing, Nothing) Else TBDecimal.Value = DecimalTrampa
				If CHKMultiple.Checked Then MuestraGestorMulticapa()
			Case TPRotacion.Name
				TCEdicion.ClientSize = New Size(TCEdicion.ClientSize.Width, BTNAplicarRotacion.Location.Y + BTNAplicarRotacion.Height + 12 + (TCEdicion.Height - TPRotacion.Height))
				TBDecimal.Minimum = 0
				TBDecimal.Maximum = 2
				If TBDecimal.Value = DecimalRotacion Then TBDecimal_ValueChanged(Nothing, Nothing) Else TBDecimal.Value = DecimalRotacion
			Case TPPaletas.Name
				TCEdicion.ClientSize = New Size(TCEdicion.ClientSize.Width, BTNAplicarPaleta.Location.Y + BTNAplicarPaleta.Height + 12 + (TCEdicion.Height - TPPaletas.Height))
				TBDecimal.Minimum = 0
				TBDecimal.Maximum = 2
				If TBDecimal.Value = PrecisionPaleta Then TBDecimal_ValueChanged(Nothing, Nothing) Else TBDecimal.Value = PrecisionPaleta
		End Select
		' AndAlso binds tighter than OrElse, so each tab is paired with its own radio buttons.
		' Tabs not listed here disable the decimal control.
		If TCEdicion.SelectedTab.Name = TPColoracion.Name AndAlso (RBDistancia.Checked OrElse RBAngulo.Checked) OrElse TCEdicion.SelectedTab.Name = TPTrampa.Name AndAlso (
		 RBSimple.Checked OrElse RBPatron.Checked OrElse RBSuperFormula.Checked) Then
			TBDecimal.Enabled = True
		ElseIf TCEdicion.SelectedTab.Name = TPRotacion.Name Then
			TBDecimal.Enabled = True
		ElseIf TCEdicion.SelectedTab.Name = TPPaletas.Name Then
			TBDecimal.Enabled = True
		Else
			TBDecimal.Enabled = False
		End If
		LBLDecimal.Enabled = TBDecimal.Enabled
		' The lower group boxes are restacked 4 px apart under the resized tab control. CHKDecimal
		' sits on the corner of GBDecimal.
		GBDecimal.Location = New Point(GBDecimal.Location.X, TCEdicion.Location.Y + TCEdicion.Height + 4)
		GBEdicionGeneral.Location = New Point(GBEdicionGeneral.Location.X, GBDecimal.Location.Y + GBDecimal.Height + 4)
		CHKDecimal.Location = GBDecimal.Location
		LBLControlDecimal.Location = New Point(CHKDecimal.Location.X + 32, CHKDecimal.Location.Y + 5)

		' This is called with no sender to reapply the decimal check state for the new tab.
		CHKDecimal_CheckedChanged(Nothing, Nothing)
		Refresh()
	End Sub
	Private Sub TBDecimal_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TBDecimal.ValueChanged
		'Asociamos el valor decimal con el valor de teclas que se han de soltar.
		'Se prescindirá del nombre del decimal en la etiqueta, ya que en la pestaña de 
		'coloración se traducirán los valores de la precisión, mientras que de cara al 
		'usuario el nombre no tendrá parecido alguno al decimal.
		Dim EtiquetaDecimal, EtiquetaControlDecimal As String
		EtiquetaDecimal = ""
		' And binds tighter than Or, so this is the angle colouring or the palette tab. Only those
		' use the 0–2 scale as Low/Medium/High. The rotation tab, also 0–2, takes the decimal
		' path.
		If TCEdicion.SelectedTab.Name = TPColoracion.Name And RBAngulo.Checked Or TCEdicion.SelectedTab.Name = TPPaletas.Name Then
			Select Case TBDecimal.Value
				Case 0 : EtiquetaDecimal = Comun.Recursos.GetString(NameOf(Textos.FRMEdicion_Baja), CIRecursos)
				Case 1 : EtiquetaDecimal = Comun.Recursos.GetString(NameOf(Textos.FRMEdicion_Media), CIRecursos)
				Case 2 : EtiquetaDecimal = Comun.Recursos.GetString(NameOf(Textos.FRMEdicion_Alta), CIRecursos)
			End Select
			LBLDecimal.Text = Comun.Recursos.GetString(NameOf(Textos.FRMEdicion_Precision), CIRecursos) & ": " & EtiquetaDecimal
		Else
			'El minimo decimales acotado con maximo decimales permitidos.
			EtiquetaControlDecimal = Replace(FormateaNumero(1 / 10 ^ TBDecimal.Value, CByte(TBDecimal.Maximum), False), "1", " * ")
			EtiquetaControlDecimal = Replace(EtiquetaControlDecimal, " " & CStr(SeparadorDecimal), CStr(SeparadorDecimal), 1, 1)
			EtiquetaControlDecimal = Replace(EtiquetaControlDecimal, CStr(SeparadorDecimal) & " ", CStr(SeparadorDecimal), 1, 1)
			LBLDecimal.Text = "Decimal: " & EtiquetaControlDecimal
			' Only the decimal path changes the scroll bar steps. Precision modes leave them as
			' they are.
			AjustarValoresHSB()
		End If
		Select Case TCEdicion.SelectedTab.Name
			Case TPColoracion.Name
				If RBDistancia.Checked = True Then
					DecimalColoracion = CByte(TBDecimal.Value)
				ElseIf RBAngulo.Checked Then
					PrecisionColoracion = CByte(TBDecimal.Value)
					' 4, 8 or 16 pixels for precision 0, 1 or 2.
					PixelesSaltoColoracion = CInt((2 ^ PrecisionColoracion) * 4)
				End If
			Case TPTrampa.Name 'Pestaña trampas
				DecimalTrampa = CByte(TBDecimal.Value)
			Case TPRotacion.Name
				DecimalRotacion = CByte(TBDecimal.Value)
			Case TPPaletas.Name
				'Referente al salto de píxeles para el procesamiento de la imagen (Paletas de colores o gradiente aleatorio) en la vista previa de la nueva paleta.
				'Será válido para ambas ya que la generación del gradiente aleatorio y de la prevista de la paleta será realizada por FGenerador.
				PrecisionPaleta = CByte(TBDecimal.Value)
				' 2, 4 or 8 pixels for precision 0, 1 or 2.
				PixelesSaltoPaleta = CInt((2 ^ PrecisionPaleta) * 2)
		End Select
	End Sub
#End Region

#Region "Varios"
	Private Sub TemporizadorBusqueda_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TemporizadorBusqueda.Tick
		TextoTecleado = ""
		TemporizadorBusqueda.Stop()
	End Sub
	''' <summary>
	''' This is a one-shot timer: it draws once and stops itself. It also clears the alpha tooltip
	''' left by the opacity scroll bar.
	''' </summary>
	Private Sub TemporizadorTrampa_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TemporizadorTrampa.Tick
		TTAlpha.Hide(HSBOpacidadTrampa)
		TTAlpha.RemoveAll()
		If DameNombreTrampaConfigurada() <> Diccionarios.TipoTrampaNombre(Enumeraciones.AlgoritmoTrampaOrbital.NINGUNA) Then
			DibujaTrampaOrbital()
		Else
			PBVistaPreviaTrampa.Image = Nothing
		End If
		TemporizadorTrampa.Stop()
	End Sub
	Private Sub TemporizadorRotacion_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TemporizadorRotacion.Tick
		'Activado con la misma frecuencia que el TemporizadorTrampa cuyo tiempo de espera es "TIEMPO_ESPERA".
		'Tarda lo mismo en aparecer que el resto, a no ser que se rote a derecha o izquierda.
		Dim AnguloActual As Double = If(MainFormInstance.FRMActivo.Visible, MainFormInstance.FRMActivo._Parametros.Rotacion * 57.29577951308232, 0)
		PBVistaPreviaRotacion.BackColor = Color.White
		If RBEje.Checked = True Then
			' MBRotacion keeps the last rotated image so that MouseLeave can put it back.
			PonRotacion(My.Resources.EjeCoordenadas, DesplazamientoRotacion - AnguloActual)
		ElseIf RBEstrella.Checked = True Then
			PonRotacion(My.Resources.PuntosCardinales, DesplazamientoRotacion - AnguloActual)
		ElseIf RBMapa.Checked = True Then
			PonRotacion(My.Resources.Mapamundi, DesplazamientoRotacion - AnguloActual)
		ElseIf RBMandelbrot.Checked = True Then
			PonRotacion(My.Resources.MandelbrotByN, DesplazamientoRotacion - AnguloActual)
		End If
		TemporizadorRotacion.Stop()
	End Sub
	' Rota una copia de la imagen de recurso, la muestra en la vista previa y libera el recurso y la rotación anterior.
	Private Sub PonRotacion(ByVal Recurso As Bitmap, ByVal Angulo As Double)
		Dim Anterior = MBRotacion
		Using Recurso
			Using Copia As New Bitmap(Recurso)
				MBRotacion = Imagenes.RotaImagen(Copia, Angulo)
			End Using
		End Using
		PBVistaPreviaRotacion.Image = MBRotacion
		If Anterior IsNot Nothing AndAlso Anterior IsNot MBRotacion Then Anterior.Dispose()
	End Sub
#End Region

#Region "Eventos Enter Leave"
	Private Sub PBVistaPreviaTrampa_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBVistaPreviaTrampa.MouseEnter
		' The label is only highlighted when the cursor shows the preview is interactive.
		If PBVistaPreviaTrampa.Cursor <> Cursors.Default Then LBLDecimal.BackColor = ColorAzulOscuro
	End Sub
	Private Sub PBVistaPreviaTrampa_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBVistaPreviaTrampa.MouseLeave
		LBLDecimal.BackColor = SystemColors.Control
		' This restores the last drawn trap image after hovering.
		PBVistaPreviaTrampa.Image = MBTrampa
	End Sub

	Private Sub PBVistaPreviaRotacion_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBVistaPreviaRotacion.MouseEnter
		LBLDecimal.BackColor = ColorAzulOscuro
	End Sub
	Private Sub PBVistaPreviaRotacion_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBVistaPreviaRotacion.MouseLeave
		LBLDecimal.BackColor = SystemColors.Control
		PBVistaPreviaRotacion.Image = MBRotacion
	End Sub

	Private Sub PBVistaPreviaPaleta_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBVistaPreviaPaleta.MouseEnter
		If PBVistaPreviaPaleta.Cursor <> Cursors.Default Then LBLDecimal.BackColor = ColorAzulOscuro
	End Sub
	Private Sub PBVistaPreviaPaleta_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBVistaPreviaPaleta.MouseLeave
		If PBVistaPreviaPaleta.Cursor <> Cursors.Default Then
			LBLDecimal.BackColor = SystemColors.Control
			PBVistaPreviaPaleta.Image = MBPaleta
		End If
	End Sub
	Private Sub FRMEdicion_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
		MainFormInstance.CompruebaCampoMagnetico(New Form() {Me}, 35, 35)
	End Sub

	Private Sub LBLTamañoTrampaDec_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBLTamañoTrampaDec.MouseEnter
		LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Bold)
		TBDecimal.BackColor = ColorAzulOscuro
	End Sub
	Private Sub LBLTamañoTrampaDec_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBLTamañoTrampaDec.MouseLeave
		LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Regular)
		TBDecimal.BackColor = SystemColors.Control
	End Sub
	Private Sub LBLDesplazamientoTrampaDec_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBLDesplazamientoTrampaDec.MouseEnter
		LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Bold)
		TBDecimal.BackColor = ColorAzulOscuro
	End Sub
	Private Sub LBLDesplazamientoTrampaDec_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBLDesplazamientoTrampaDec.MouseLeave
		LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Regular)
		TBDecimal.BackColor = SystemColors.Control
	End Sub
	Private Sub LBLDistanciaDesplazamientoDec_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBLDistanciaDesplazamientoDec.MouseEnter
		LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Bold)
		TBDecimal.BackColor = ColorAzulOscuro
	End Sub
	Private Sub LBLDistanciaDesplazamientoDec_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBLDistanciaDesplazamientoDec.MouseLeave
		LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Regular)
		TBDecimal.BackColor = SystemColors.Control
	End Sub
	Private Sub LBLDesplazamientoColoracionDec_MouseEnter(sender As Object, e As EventArgs) Handles LBLDesplazamientoColoracionDec.MouseEnter
		LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Bold)
		TBDecimal.BackColor = ColorAzulOscuro
	End Sub
	Private Sub LBLDesplazamientoColoracionDec_MouseLeave(sender As Object, e As EventArgs) Handles LBLDesplazamientoColoracionDec.MouseLeave
		LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Regular)
		TBDecimal.BackColor = SystemColors.Control
	End Sub
	Private Sub HSBTamañoTrampa_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSBTamañoTrampa.MouseEnter
		LBLDecimal.BackColor = ColorAzulOscuro
	End Sub
	Private Sub HSBTamañoTrampa_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSBTamañoTrampa.MouseLeave
		LBLDecimal.BackColor = SystemColors.Control
	End Sub
	Private Sub LBLRotacionDec_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBLRotacionDec.MouseEnter
		LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Bold)
		TBDecimal.BackColor = ColorAzulOscuro
	End Sub
	Private Sub LBLRotacionDec_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBLRotacionDec.MouseLeave
		LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Regular)
		TBDecimal.BackColor = SystemColors.Control
	End Sub
#End Region

	Friend Function DameNombreTrampaConfigurada() As String
		If RBSimple.Checked Then
			' The simple mode with no selection counts as the NULL trap.
			If LBTrampas.SelectedIndex = -1 Then Return Diccionarios.TipoTrampaNombre(Enumeraciones.AlgoritmoTrampaOrbital.NINGUNA) Else Return LBTrampas.SelectedItem.ToString
		ElseIf RBSuperFormula.Checked Then
			Return Diccionarios.TipoTrampaNombre(Enumeraciones.AlgoritmoTrampaOrbital.SUPERFORMULA)
		ElseIf RBPatron.Checked Then
			Return Diccionarios.TipoTrampaNombre(Enumeraciones.AlgoritmoTrampaOrbital.PATRON)
		Else
			'Reconocemos sin asignación como no existente dado que ya no existirá la asignación automática de trampas.
			Return Diccionarios.TipoTrampaNombre(Enumeraciones.AlgoritmoTrampaOrbital.NINGUNA)
		End If
	End Function
	''' <summary>
	''' This builds the trap from the current editor state. A key of 0 gives a trap that only
	''' carries the default Mandelbrot palette.
	''' </summary>
	Private Function DameTrampaConfigurada() As Trampa
		'Descripción: crea una instancia de objeto tipo TRAMPA con las características del sistema de edición.
		'Devuelve: Objeto tipo TRAMPA.
		'Si no se ha podido configurar adecuadamente la trampa, se coloca la trampa por defecto (NULL).
		Dim ClaveTrampaSeleccionada = Diccionarios.DameClaveTipoTrampaNombre(DameNombreTrampaConfigurada)
		If ClaveTrampaSeleccionada = Enumeraciones.AlgoritmoTrampaOrbital.NINGUNA Then Return New Trampa With {
				.Paleta = PaletaColor.DamePaleta(Comun.Recursos.GetString(NameOf(Textos.General_STRPorDefecto), CIGuardar), Enumeraciones.AlgoritmoFractal.MANDELBROT, False, 0, Nothing)
			} Else Return New Trampa(ClaveTrampaSeleccionada, HSBOpacidadTrampa.Value, New Complex(DesplazamientoXTrampa, -DesplazamientoYTrampa), RadioTrampa, CDColorExterior.Color, If(
				 ClaveTrampaSeleccionada = Enumeraciones.AlgoritmoTrampaOrbital.PATRON AndAlso LBPatrones.SelectedIndex > -1, Comun.TraduceCadena(LBPatrones.SelectedItem.ToString), Comun.Recursos.GetString(NameOf(Textos.General_STRPorDefecto), CIGuardar)),
					 PaletaTrampa, If(CHKSepararColores.Checked, Enumeraciones.ModoColoracionTrampa.SEPARARCOLORES, If(CHKSuavizadoTrampa.Checked, Enumeraciones.ModoColoracionTrampa.PALETASUAVE, Enumeraciones.ModoColoracionTrampa.PALETACOMPLETA)),
						 (0 - HSBRotacionTrampa.Value) / PosicionadorRotacionTrampa, If(ClaveTrampaSeleccionada = Enumeraciones.AlgoritmoTrampaOrbital.SUPERFORMULA AndAlso LBSuperFormulas.SelectedIndex > -1, Comun.TraduceCadena(LBSuperFormulas.SelectedItem.ToString), Comun.Recursos.GetString(NameOf(Textos.General_STRPorDefecto), CIGuardar)),
							 If(HSBDivisorTrampa.Value = -1, 0, Divisores360(HSBDivisorTrampa.Value)))
	End Function
End Class
