' Drives the coloring tab of the edit form by moving settings between its controls and the
' parameters of the active fractal window (MainFormInstance.FRMActivo._Parametros). The Apply
' button compares every control with those parameters, writes all coloring fields back and redraws
' only when something differs. DameColoracionConfigurada turns the radio buttons and check boxes
' into one coloring algorithm and is shared by the Apply path and the view handler. When "view
' current coloring" is checked, its handler copies the active window's values into the controls;
' when unchecked, it falls back to the editor's own palette. TraspasandoEstado is saved, set to
' True and restored around each block of programmatic control changes, and
' ActualizaPanelPaletaColoracion keeps the small palette thumbnail in step.
Imports System.Numerics

Partial Friend Class FRMEdicion
    Inherits System.Windows.Forms.Form

#Region "Selección de Colores"

#End Region

#Region "Coloración"

#End Region

    ''' <summary>
    ''' Writes the tab's coloring settings into the active window and redraws it, but only when at
    ''' least one setting really differs, so pressing Apply with nothing changed costs no redraw.
    ''' </summary>
    Friend Sub BTNAplicarColoracion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNAplicarColoracion.Click

        ' In VB AndAlso binds tighter than OrElse, so each OrElse term is one whole test. A term
        ' is true when the algorithm choice differs, when the reference angle differs in angle or
        ' phase mode, when the distance center (Y negated), start, rotation, shape or formula
        ' differs, or when the stored trap's SuperFormula no longer matches the formula's. Palette
        ' name or offset, smoothing, lighting, Juliter, escape shape and escape rotation also
        ' count. Light angle, height and shadow color are compared even while lighting is off.
        Dim ColoracionHaCambiado As Boolean = (RBEscape.Checked AndAlso MainFormInstance.FRMActivo._Parametros.Coloracion <> Enumeraciones.AlgoritmoColoracion.TIEMPOESCAPE OrElse RBAngulo.Checked AndAlso Not CHKRetrato.Checked AndAlso MainFormInstance.FRMActivo._Parametros.Coloracion <> Enumeraciones.AlgoritmoColoracion.ANGULOESCAPE OrElse RBAngulo.Checked AndAlso Not CHKRetrato.Checked AndAlso (MainFormInstance.FRMActivo._Parametros.Coloracion = Enumeraciones.AlgoritmoColoracion.ANGULOESCAPE AndAlso MainFormInstance.FRMActivo._Parametros.AnguloReferencia <> AnguloReferencia) OrElse RBAngulo.Checked AndAlso CHKRetrato.Checked AndAlso MainFormInstance.FRMActivo._Parametros.Coloracion <> Enumeraciones.AlgoritmoColoracion.RETRATO_FASE OrElse RBAngulo.Checked AndAlso CHKRetrato.Checked AndAlso (MainFormInstance.FRMActivo._Parametros.Coloracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE AndAlso MainFormInstance.FRMActivo._Parametros.AnguloReferencia <> AnguloReferencia) OrElse RBDistancia.Checked AndAlso MainFormInstance.FRMActivo._Parametros.Coloracion = Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMA AndAlso CHKFormula.Checked OrElse RBDistancia.Checked AndAlso MainFormInstance.FRMActivo._Parametros.Coloracion = Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMULA AndAlso Not CHKFormula.Checked OrElse RBDistancia.Checked AndAlso MainFormInstance.FRMActivo._Parametros.Coloracion <> Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMA AndAlso MainFormInstance.FRMActivo._Parametros.Coloracion <> Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMULA OrElse RBDistancia.Checked AndAlso (MainFormInstance.FRMActivo._Parametros.Coloracion = Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMA OrElse MainFormInstance.FRMActivo._Parametros.Coloracion = Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMULA) AndAlso (Not Equivalente(MainFormInstance.FRMActivo._Parametros.DistanciaCentro, DistanciaCentroX, -DistanciaCentroY) OrElse MainFormInstance.FRMActivo._Parametros.DistanciaInicial <> DistanciaInicial OrElse MainFormInstance.FRMActivo._Parametros.DistanciaRotacion <> DistanciaRotacion) OrElse RBDistancia.Checked AndAlso MainFormInstance.FRMActivo._Parametros.Coloracion = Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMA AndAlso MainFormInstance.FRMActivo._Parametros.DistanciaForma <> DistanciaForma OrElse RBDistancia.Checked AndAlso MainFormInstance.FRMActivo._Parametros.Coloracion = Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMULA AndAlso (MainFormInstance.FRMActivo._Parametros.DistanciaFormula <> DistanciaFormula OrElse Not Object.Equals(MainFormInstance.FRMActivo._Parametros.FormaColoracionDistancia.Trampas(0).FormulaSF, Trampa.DameSuperFormula(DistanciaFormula))) OrElse MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Nombre <> PaletaColoracion.Nombre OrElse MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Desplazamiento <> PaletaColoracion.Desplazamiento OrElse CHKSuavizadoColoracion.Checked AndAlso MainFormInstance.FRMActivo._Parametros.ModoColoracion = Enumeraciones.ModoColoracionBase.NORMAL OrElse Not CHKSuavizadoColoracion.Checked AndAlso MainFormInstance.FRMActivo._Parametros.ModoColoracion = Enumeraciones.ModoColoracionBase.SUAVE OrElse CHKIluminadoColoracion.Checked AndAlso MainFormInstance.FRMActivo._Parametros.ModoIluminacion = Enumeraciones.TipoIluminacionBase.SIN_LUZ OrElse HSBAnguloLuz.Value / PosicionadorAnguloLuz <> MainFormInstance.FRMActivo._Parametros.AnguloLuz OrElse HSBAlturaLuz.Value / PosicionadorAlturaLuz <> MainFormInstance.FRMActivo._Parametros.AlturaLuz OrElse CDColorSombra.Color <> MainFormInstance.FRMActivo._Parametros.ColorSombra OrElse Not CHKIluminadoColoracion.Checked AndAlso MainFormInstance.FRMActivo._Parametros.ModoIluminacion <> Enumeraciones.TipoIluminacionBase.SIN_LUZ OrElse CHKColoracionJuliter.Checked AndAlso MainFormInstance.FRMActivo._Parametros.ColoracionJ <> Enumeraciones.EstadosColoracionJ.ACTIVADO OrElse Not CHKColoracionJuliter.Checked AndAlso MainFormInstance.FRMActivo._Parametros.ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO OrElse RBFormaEscape.Checked AndAlso (Not MainFormInstance.FRMActivo._Parametros.auxUsarFormaEscape OrElse (CBFormasEscape.SelectedIndex > -1 AndAlso MainFormInstance.FRMActivo._Parametros.RadioEscapeForma <> DameClaveTipoTrampaNombre(CBFormasEscape.SelectedItem.ToString()))) OrElse RBSuperFormaEscape.Checked AndAlso (Not MainFormInstance.FRMActivo._Parametros.auxUsarFormaEscape OrElse (MainFormInstance.FRMActivo._Parametros.RadioEscapeForma <> Enumeraciones.AlgoritmoTrampaOrbital.SUPERFORMULA OrElse CBSuperFormasEscape.SelectedIndex > -1 AndAlso MainFormInstance.FRMActivo._Parametros.RadioEscapeFormula <> TraduceCadena(CBSuperFormasEscape.SelectedItem.ToString()))) OrElse Not RBFormaEscape.Checked AndAlso Not RBSuperFormaEscape.Checked AndAlso MainFormInstance.FRMActivo._Parametros.auxUsarFormaEscape OrElse MainFormInstance.FRMActivo._Parametros.auxUsarFormaEscape AndAlso MainFormInstance.FRMActivo._Parametros.RadioEscapeRotacion <> (-HSBEscapeRotacion.Value) / 100)

        If ColoracionHaCambiado Then

            ' Read once and reused below, both as the stored algorithm and to decide whether the
            ' distance formula is kept.
            Dim Coloracion As Enumeraciones.AlgoritmoColoracion = DameColoracionConfigurada()

            MainFormInstance.FRMActivo._Parametros.PaletaPrincipal = PaletaColoracion

            MainFormInstance.FRMActivo._Parametros.Coloracion = Coloracion
            ' The control keeps Y with the opposite sign: DistanciaCentroY = 0.5 is stored as
            ' imaginary part -0.5, the same negation used in the Equivalente test above and undone
            ' when the values are read back.
            MainFormInstance.FRMActivo._Parametros.DistanciaCentro = New Complex(DistanciaCentroX, -DistanciaCentroY)
            MainFormInstance.FRMActivo._Parametros.DistanciaForma = DistanciaForma
            ' The formula name is kept only for DISTANCIA_FORMULA; every other algorithm stores
            ' the localized default string instead.
            MainFormInstance.FRMActivo._Parametros.DistanciaFormula = If(Coloracion = Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMULA, DistanciaFormula, Recursos.GetString("General_STRPorDefecto", CIGuardar))

            MainFormInstance.FRMActivo._Parametros.DistanciaInicial = DistanciaInicial
            MainFormInstance.FRMActivo._Parametros.DistanciaRotacion = DistanciaRotacion
            ' Comes after the center, shape, formula, start distance and rotation have all been
            ' written, and before the redraw.
            MainFormInstance.FRMActivo._Parametros.InicializaFormaDistancia()
            MainFormInstance.FRMActivo._Parametros.AnguloReferencia = AnguloReferencia
            MainFormInstance.FRMActivo._Parametros.ModoColoracion = If(CHKSuavizadoColoracion.Checked, Enumeraciones.ModoColoracionBase.SUAVE, Enumeraciones.ModoColoracionBase.NORMAL)
            ' Lighting has only two states here: checked gives DIFERENCIACION, unchecked gives
            ' SIN_LUZ.
            MainFormInstance.FRMActivo._Parametros.ModoIluminacion = If(CHKIluminadoColoracion.Checked, Enumeraciones.TipoIluminacionBase.DIFERENCIACION, Enumeraciones.TipoIluminacionBase.SIN_LUZ)
            ' With lighting off, the previous angle, height and shadow color stay in the
            ' parameters untouched.
            If CHKIluminadoColoracion.Checked Then

                'actualiza luz
                MainFormInstance.FRMActivo._Parametros.AnguloLuz = HSBAnguloLuz.Value / PosicionadorAnguloLuz
                MainFormInstance.FRMActivo._Parametros.AlturaLuz = HSBAlturaLuz.Value / PosicionadorAlturaLuz
                MainFormInstance.FRMActivo._Parametros.ColorSombra = CDColorSombra.Color

            End If

            ' Unchecking only turns ACTIVADO into DESACTIVADO; any other ColoracionJ state is left
            ' as it was.
            If CHKColoracionJuliter.Checked Then

                MainFormInstance.FRMActivo._Parametros.ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO

            Else

                If MainFormInstance.FRMActivo._Parametros.ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO Then

                    MainFormInstance.FRMActivo._Parametros.ColoracionJ = Enumeraciones.EstadosColoracionJ.DESACTIVADO

                End If

            End If

            ' Escape-shape fields are reset every time, so they end up as NINGUNA, the default
            ' formula and zero rotation unless the block below sets them.
            MainFormInstance.FRMActivo._Parametros.RadioEscapeForma = Enumeraciones.AlgoritmoTrampaOrbital.NINGUNA
            MainFormInstance.FRMActivo._Parametros.RadioEscapeFormula = Recursos.GetString("General_STRPorDefecto", CIGuardar)
            MainFormInstance.FRMActivo._Parametros.RadioEscapeRotacion = 0

            ' Only escape-time coloring (or no coloring) may use an escape shape. The choice
            ' follows the combo selections, not the radio buttons, and the plain shape combo wins
            ' over the SuperFormula combo when both have a selection.
            If Not RBDistancia.Checked AndAlso Not RBAngulo.Checked Then

                If CBFormasEscape.SelectedIndex > -1 Then

                    MainFormInstance.FRMActivo._Parametros.RadioEscapeForma = DameClaveTipoTrampaNombre(CBFormasEscape.SelectedItem.ToString())
                    ' The slider is negated and scaled by 1/100: a slider value of 150 stores a
                    ' rotation of -1.5.
                    MainFormInstance.FRMActivo._Parametros.RadioEscapeRotacion = (-HSBEscapeRotacion.Value) / 100

                ElseIf CBSuperFormasEscape.SelectedIndex > -1 Then

                    MainFormInstance.FRMActivo._Parametros.RadioEscapeForma = Enumeraciones.AlgoritmoTrampaOrbital.SUPERFORMULA
                    MainFormInstance.FRMActivo._Parametros.RadioEscapeFormula = TraduceCadena(CBSuperFormasEscape.SelectedItem.ToString())
                    MainFormInstance.FRMActivo._Parametros.RadioEscapeRotacion = (-HSBEscapeRotacion.Value) / 100

                End If

            End If

            ' Runs after all three escape fields are set, and before the redraw.
            MainFormInstance.FRMActivo._Parametros.InicializaFormaEscape()

            MainFormInstance.FRMActivo.DibujaFractal(False, True, True, False)

        End If

    End Sub

    ''' <summary>
    ''' Maps the radio buttons to an algorithm. The angle button is tested first, then distance,
    ''' then escape. CHKRetrato picks phase portrait over escape angle, and CHKFormula picks formula
    ''' over shape. With no button checked the result is NINGUNO.
    ''' </summary>
    Friend Function DameColoracionConfigurada() As Enumeraciones.AlgoritmoColoracion

        If RBAngulo.Checked Then

            If CHKRetrato.Checked Then

                Return Enumeraciones.AlgoritmoColoracion.RETRATO_FASE

            Else

                Return Enumeraciones.AlgoritmoColoracion.ANGULOESCAPE

            End If

        ElseIf RBDistancia.Checked Then

            If CHKFormula.Checked Then

                Return Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMULA

            Else

                Return Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMA

            End If

        ElseIf RBEscape.Checked Then

            Return Enumeraciones.AlgoritmoColoracion.TIEMPOESCAPE

        Else

            Return Enumeraciones.AlgoritmoColoracion.NINGUNO

        End If

    End Function

    ''' <summary>
    ''' Does nothing until the active window has a handle. It first works out which options the
    ''' active algorithm allows. Checked loads the active window's coloring into the controls.
    ''' Unchecked restores the editor's own palette. Indeterminate only updates which controls are
    ''' enabled.
    ''' </summary>
    Friend Sub CHKVerColoracionActual_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHKVerColoracionActual.CheckStateChanged

        PonerBackColorChk(CHKVerColoracionActual)

        If MainFormInstance.FRMActivo.IsHandleCreated Then

            ' Juliter coloring is offered only in Mandelbrot mode and only when IteracionJ differs
            ' from the iteration count.
            CHKColoracionJuliter.Enabled = EsModoMandelbrot(MainFormInstance.FRMActivo._Parametros.Algoritmo) And MainFormInstance.FRMActivo._Parametros.IteracionJ <> MainFormInstance.FRMActivo._Parametros.Iteraciones

            ' Smoothing is not offered for Lyapunov components or while an escape shape radio is
            ' selected.
            CHKSuavizadoColoracion.Enabled = Not EsComponenteLyapunov(MainFormInstance.FRMActivo._Parametros.Algoritmo) AndAlso Not RBFormaEscape.Checked AndAlso Not RBSuperFormaEscape.Checked

            Dim UsarFormaEscape As Boolean = False
            Dim HayPlano As Boolean = False
            ' HayPlano starts False and is read after this call.
            MainFormInstance.FRMActivo._Parametros.DameDatosAlgoritmo(HayPlano, Nothing, Nothing, Nothing)

            ' An escape shape is allowed only when the view is unchecked or the active coloring is
            ' not smooth, and the algorithm either reports a plane or uses an escape radius
            ' without belonging to the 2D Mandelbox family.
            If CHKVerColoracionActual.CheckState = System.Windows.Forms.CheckState.Unchecked OrElse MainFormInstance.FRMActivo._Parametros.ModoColoracion <> Enumeraciones.ModoColoracionBase.SUAVE Then

                If HayPlano OrElse (EsAlgoritmoConRadioDeEscape(MainFormInstance.FRMActivo._Parametros.Algoritmo) AndAlso Not EsFamiliaMandelbox2D(MainFormInstance.FRMActivo._Parametros.Algoritmo)) Then

                    UsarFormaEscape = True

                End If

            End If

            If CHKVerColoracionActual.CheckState = System.Windows.Forms.CheckState.Checked Then

                Select Case CInt(DameColoracionConfigurada())

                    Case Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMA, Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMULA

                        ' Only distance coloring has a center to show; Y is negated back for
                        ' display, with six digits each.
                        LBLValorDesplazamientoColoracion.Text = "x:" & FormateaNumero(DistanciaCentroX, 6, False) & ", y:" & FormateaNumero(-DistanciaCentroY, 6, False)

                    Case Else

                        LBLValorDesplazamientoColoracion.Text = "..."

                End Select

                ' Keeps the label's right edge flush with the preview box's right edge as the text
                ' width changes.
                If PBVistaPreviaColoracion.IsHandleCreated Then

                    LBLValorDesplazamientoColoracion.Left = PBVistaPreviaColoracion.Left + PBVistaPreviaColoracion.Width - LBLValorDesplazamientoColoracion.Width

                End If

                PaletaColoracion = MainFormInstance.FRMActivo._Parametros.PaletaPrincipal

                ' The flag's previous value is saved and restored rather than cleared, so a caller
                ' that already set it finds it unchanged.
                Dim auxTraspasandoEstado As Boolean = TraspasandoEstado
                TraspasandoEstado = True
                CHKSuavizadoColoracion.Checked = MainFormInstance.FRMActivo._Parametros.ModoColoracion = Enumeraciones.ModoColoracionBase.SUAVE
                CHKIluminadoColoracion.Checked = MainFormInstance.FRMActivo._Parametros.ModoIluminacion <> Enumeraciones.TipoIluminacionBase.SIN_LUZ
                ' Uses the enabled state computed above, so Juliter shows checked only when it is
                ' both active in the parameters and allowed.
                CHKColoracionJuliter.Checked = MainFormInstance.FRMActivo._Parametros.ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO And CHKColoracionJuliter.Enabled
                TraspasandoEstado = auxTraspasandoEstado
                HSBAnguloLuz.Enabled = CHKIluminadoColoracion.Checked
                HSBAlturaLuz.Enabled = CHKIluminadoColoracion.Checked

                Dim auxTraspasandoEstado2 As Boolean = TraspasandoEstado
                TraspasandoEstado = True

                ' Setting a scroll bar to the value it already has raises no ValueChanged, so the
                ' handler is called directly in that case to refresh what depends on it.
                If HSBAlturaLuz.Value <> MainFormInstance.FRMActivo._Parametros.AlturaLuz * PosicionadorAlturaLuz Then

                    HSBAlturaLuz.Value = MainFormInstance.FRMActivo._Parametros.AlturaLuz * PosicionadorAlturaLuz

                Else

                    ' Called with Nothing for sender and event args, as are the other direct
                    ' handler calls in this method.
                    HSBAlturaLuz_ValueChanged(Nothing, Nothing)

                End If

                If HSBAnguloLuz.Value <> MainFormInstance.FRMActivo._Parametros.AnguloLuz * PosicionadorAnguloLuz Then

                    HSBAnguloLuz.Value = MainFormInstance.FRMActivo._Parametros.AnguloLuz * PosicionadorAnguloLuz

                Else

                    HSBAnguloLuz_ValueChanged(Nothing, Nothing)

                End If

                TraspasandoEstado = auxTraspasandoEstado2

                CDColorSombra.Color = MainFormInstance.FRMActivo._Parametros.ColorSombra
                PColorSombra.BackColor = CDColorSombra.Color

                Select Case MainFormInstance.FRMActivo._Parametros.Coloracion

                    Case Enumeraciones.AlgoritmoColoracion.TIEMPOESCAPE

                        ' Same rule for radio buttons: setting Checked to its current value raises
                        ' no CheckedChanged, so the handler is called directly.
                        If Not RBEscape.Checked Then

                            RBEscape.Checked = True

                        Else

                            RBEscape_CheckedChanged(Nothing, Nothing)

                        End If
                        If UsarFormaEscape Then

                            RBFormaEscape.Enabled = True
                            RBSuperFormaEscape.Enabled = True
                            ' auxUsarFormaEscape decides between restoring the saved shape and
                            ' clearing both shape radios; SUPERFORMULA selects the SuperFormula
                            ' radio, any other shape the plain one.
                            If MainFormInstance.FRMActivo._Parametros.auxUsarFormaEscape Then

                                Dim auxTraspasandoEstado3 As Boolean = Comun.TraspasandoEstado
                                Comun.TraspasandoEstado = True
                                If MainFormInstance.FRMActivo._Parametros.RadioEscapeForma <> Enumeraciones.AlgoritmoTrampaOrbital.SUPERFORMULA Then

                                    If RBFormaEscape.Checked Then

                                        RBFormaEscape_CheckedChanged(Nothing, Nothing)

                                    Else

                                        RBFormaEscape.Checked = True

                                    End If

                                Else

                                    If RBSuperFormaEscape.Checked Then

                                        RBSuperFormaEscape_CheckedChanged(Nothing, Nothing)

                                    Else

                                        RBSuperFormaEscape.Checked = True

                                    End If

                                End If
                                Comun.TraspasandoEstado = auxTraspasandoEstado3

                                ' Inverse of the Apply conversion: a stored rotation of -1.5 puts
                                ' the slider at 150.
                                HSBEscapeRotacion.Value = -MainFormInstance.FRMActivo._Parametros.RadioEscapeRotacion * 100
                                HSBEscapeRotacion.Enabled = True
                                LBLEscapeRotacion.Enabled = True
                                LBLValorEscapeRotacion.Visible = True

                            Else

                                Dim auxTraspasandoEstado3 As Boolean = Comun.TraspasandoEstado
                                Comun.TraspasandoEstado = True
                                RBFormaEscape.Checked = False
                                RBSuperFormaEscape.Checked = False
                                Comun.TraspasandoEstado = auxTraspasandoEstado3
                                HSBEscapeRotacion.Value = 0
                                HSBEscapeRotacion.Enabled = False
                                LBLEscapeRotacion.Enabled = False
                                LBLValorEscapeRotacion.Visible = False
                                ' Moves focus to the info panel when it sits on one of the two
                                ' shape radios.
                                If RBFormaEscape.Focused OrElse RBSuperFormaEscape.Focused Then

                                    PInfoEscape.Focus()

                                End If

                            End If

                        Else

                            ' The algorithm allows no escape shape, so the shape controls are
                            ' disabled and cleared.
                            DesactivaFormaEscape()

                        End If

                    Case Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMA, Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMULA

                        ' Builds a range of ±2 around the negated center on each axis: a center of
                        ' 0.5 on the real axis gives -2.5 to 1.5.
                        DXMinC = -2 - MainFormInstance.FRMActivo._Parametros.DistanciaCentro.Real
                        DXMaxC = 2 - MainFormInstance.FRMActivo._Parametros.DistanciaCentro.Real
                        DYMinC = -2 - MainFormInstance.FRMActivo._Parametros.DistanciaCentro.Imaginary
                        DYMaxC = 2 - MainFormInstance.FRMActivo._Parametros.DistanciaCentro.Imaginary
                        ' Reverse of the Apply step: the stored imaginary part is negated back
                        ' into DistanciaCentroY.
                        DistanciaCentroX = MainFormInstance.FRMActivo._Parametros.DistanciaCentro.Real
                        DistanciaCentroY = -MainFormInstance.FRMActivo._Parametros.DistanciaCentro.Imaginary
                        DistanciaInicial = MainFormInstance.FRMActivo._Parametros.DistanciaInicial
                        DistanciaRotacion = MainFormInstance.FRMActivo._Parametros.DistanciaRotacion
                        ' Set before RBDistancia is checked or its handler is called.
                        CHKFormula.Checked = MainFormInstance.FRMActivo._Parametros.Coloracion = Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMULA
                        If Not RBDistancia.Checked Then

                            RBDistancia.Checked = True

                        Else

                            RBDistancia_CheckedChanged(Nothing, Nothing)

                        End If

                    Case Enumeraciones.AlgoritmoColoracion.ANGULOESCAPE, Enumeraciones.AlgoritmoColoracion.RETRATO_FASE

                        AnguloReferencia = MainFormInstance.FRMActivo._Parametros.AnguloReferencia
                        CHKRetrato.Checked = MainFormInstance.FRMActivo._Parametros.Coloracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE
                        If Not RBAngulo.Checked Then

                            RBAngulo.Checked = True

                        Else

                            RBAngulo_CheckedChanged(Nothing, Nothing)

                        End If

                End Select

                ActualizaPanelPaletaColoracion()
            Else

                If CHKVerColoracionActual.CheckState <> System.Windows.Forms.CheckState.Indeterminate Then

                    ' The editor palette is put back when the current one carries the editor's
                    ' palette name or differs by name from PaletaPrincipal, and its offset comes
                    ' from DesplazamientoPaletaPrincipal.
                    If PaletaColoracion.Nombre = Recursos.GetString("General_PaletaEditor", CIGuardar) OrElse PaletaColoracion.Nombre <> PaletaPrincipal.Nombre Then

                        PaletaColoracion = PaletaPrincipal
                        PaletaColoracion.Desplazamiento = DesplazamientoPaletaPrincipal
                        DibujaColoracion()
                        ActualizaPanelPaletaColoracion()

                    End If

                    ' When unchecked, the shape radios are enabled or disabled by the same rule as
                    ' above, without touching their checked state unless they are disabled.
                    If UsarFormaEscape Then

                        RBFormaEscape.Enabled = True
                        RBSuperFormaEscape.Enabled = True

                    Else

                        DesactivaFormaEscape()

                    End If

                End If

            End If

            ' Any option left disabled by the checks at the top is also forced unchecked,
            ' whichever view state applies.
            If Not CHKColoracionJuliter.Enabled Then

                CHKColoracionJuliter.Checked = False

            End If

            If Not CHKSuavizadoColoracion.Enabled Then

                CHKSuavizadoColoracion.Checked = False

            End If

        End If

    End Sub

    ''' <summary>
    ''' Disables and clears both escape shape radios, zeroes and disables the rotation slider and
    ''' hides its value. When one of the radios has focus, focus moves to the info panel.
    ''' </summary>
    Public Sub DesactivaFormaEscape()

        RBFormaEscape.Enabled = False
        RBSuperFormaEscape.Enabled = False

        RBFormaEscape.Checked = False
        RBSuperFormaEscape.Checked = False

        HSBEscapeRotacion.Value = 0
        HSBEscapeRotacion.Enabled = False
        LBLEscapeRotacion.Enabled = False
        LBLValorEscapeRotacion.Visible = False
        If RBFormaEscape.Focused OrElse RBSuperFormaEscape.Focused Then

            PInfoEscape.Focus()

        End If

    End Sub

    ''' <summary>
    ''' Before the form has a handle, the thumbnail and its Tag are cleared. After that, the palette
    ''' name comes from the active window when the view is checked and its canvas is available, and
    ''' from PaletaPrincipal otherwise. The image is rebuilt only when Tag is not Nothing and holds
    ''' a different translated name.
    ''' </summary>
    Private Sub ActualizaPanelPaletaColoracion()
        If Not Me.IsHandleCreated Then
            PPaletaColoracion.BackgroundImage = Nothing
            PPaletaColoracion.Tag = Nothing
            PPaletaColoracion.Refresh()
        Else
            If CHKVerColoracionActual.Checked And MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) Then
                Dim NombrePaletaActiva = MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Nombre
                ' Names are translated before use, since the thumbnail image lists and Tag are
                ' keyed by translated name.
                NombrePaletaActiva = TraduceCadena(NombrePaletaActiva)
                If Not IsNothing(PPaletaColoracion.Tag) AndAlso NombrePaletaActiva <> PPaletaColoracion.Tag.ToString Then
                    Dim existeenloscambios = True
                    Dim ImagenAnterior As System.Drawing.Image = PPaletaColoracion.BackgroundImage
                    ' existeenloscambios is always True, so each test just asks whether the key
                    ' exists. Integrated, external and custom lists are searched in that order,
                    ' the first match wins, and it is copied at 18×18.
                    If existeenloscambios = (FRMArchivo.ILMiniaturasPaletasIntegradas.Images.IndexOfKey(NombrePaletaActiva) > -1) Then
                        PPaletaColoracion.BackgroundImage = New Bitmap(FRMArchivo.ILMiniaturasPaletasIntegradas.Images(NombrePaletaActiva), New Size(18, 18))
                    ElseIf existeenloscambios = (FRMArchivo.ILMiniaturasPaletasExternas.Images.IndexOfKey(NombrePaletaActiva) > -1) Then
                        PPaletaColoracion.BackgroundImage = New Bitmap(FRMArchivo.ILMiniaturasPaletasExternas.Images(NombrePaletaActiva), New Size(18, 18))
                    ElseIf existeenloscambios = (FRMArchivo.ILMiniaturasPaletasPersonalizadas.Images.IndexOfKey(NombrePaletaActiva) > -1) Then
                        PPaletaColoracion.BackgroundImage = New Bitmap(FRMArchivo.ILMiniaturasPaletasPersonalizadas.Images(NombrePaletaActiva), New Size(18, 18))
                    End If
                    ' The old bitmap is disposed only when it was replaced. When no list has the
                    ' name, the old image stays and Tag is still updated.
                    If ImagenAnterior IsNot Nothing AndAlso ImagenAnterior IsNot PPaletaColoracion.BackgroundImage Then
                        ImagenAnterior.Dispose()
                    End If
                    PPaletaColoracion.Tag = NombrePaletaActiva
                    PPaletaColoracion.Refresh()
                End If
            Else
                Dim NombrePaletaActiva = PaletaPrincipal.Nombre
                NombrePaletaActiva = TraduceCadena(NombrePaletaActiva)
                ' Same steps as the branch above, using the editor's PaletaPrincipal name instead
                ' of the active window's.
                If Not IsNothing(PPaletaColoracion.Tag) AndAlso NombrePaletaActiva <> PPaletaColoracion.Tag.ToString Then
                    Dim existeenloscambios = True
                    Dim ImagenAnterior As System.Drawing.Image = PPaletaColoracion.BackgroundImage
                    If existeenloscambios = (FRMArchivo.ILMiniaturasPaletasIntegradas.Images.IndexOfKey(NombrePaletaActiva) > -1) Then
                        PPaletaColoracion.BackgroundImage = New Bitmap(FRMArchivo.ILMiniaturasPaletasIntegradas.Images(NombrePaletaActiva), New Size(18, 18))
                    ElseIf existeenloscambios = (FRMArchivo.ILMiniaturasPaletasExternas.Images.IndexOfKey(NombrePaletaActiva) > -1) Then
                        PPaletaColoracion.BackgroundImage = New Bitmap(FRMArchivo.ILMiniaturasPaletasExternas.Images(NombrePaletaActiva), New Size(18, 18))
                    ElseIf existeenloscambios = (FRMArchivo.ILMiniaturasPaletasPersonalizadas.Images.IndexOfKey(NombrePaletaActiva) > -1) Then
                        PPaletaColoracion.BackgroundImage = New Bitmap(FRMArchivo.ILMiniaturasPaletasPersonalizadas.Images(NombrePaletaActiva), New Size(18, 18))
                    End If
                    If ImagenAnterior IsNot Nothing AndAlso ImagenAnterior IsNot PPaletaColoracion.BackgroundImage Then
                        ImagenAnterior.Dispose()
                    End If
                    PPaletaColoracion.Tag = NombrePaletaActiva
                    PPaletaColoracion.Refresh()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clicking the palette thumbnail opens the palettes tab.
    ''' </summary>
    Private Sub PPaletaColoracion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PPaletaColoracion.Click

        TCEdicion.SelectedTab = TPPaletas

    End Sub

    Private Sub PBVistaPreviaColoracion_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBVistaPreviaColoracion.MouseEnter

        ' LBLDecimal is highlighted only while the preview shows a cursor other than the default
        ' one.
        If PBVistaPreviaColoracion.Cursor <> System.Windows.Forms.Cursors.Default Then

            LBLDecimal.BackColor = ColorAzulOscuro

        End If

    End Sub

    ''' <summary>
    ''' Restores LBLDecimal's color and puts MBColoracion back as the preview image when the pointer
    ''' leaves.
    ''' </summary>
    Private Sub PBVistaPreviaColoracion_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBVistaPreviaColoracion.MouseLeave

        LBLDecimal.BackColor = System.Drawing.SystemColors.Control
        PBVistaPreviaColoracion.Image = MBColoracion

    End Sub

End Class
