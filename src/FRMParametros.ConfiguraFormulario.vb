Option Strict On

Imports System.Numerics

Partial Friend Class FRMParametros
    Inherits Form

    ''' <summary>
    ''' Fills or clears the panel for Modo. PROCESANDO and ACTUALIZADO load every field from the
    ''' active image and switch to its family's tab. CALCULANDO only blocks editing. DESHABILITADO
    ''' empties the controls and resets their selections.
    ''' </summary>
    Friend Sub ConfiguraFormulario(Modo As Enumeraciones.ModoConfiguracionFormularios)
        ' The previous flag value is kept and restored at the end instead of being reset to False,
        ' because this method can run nested. With no canvas available, it calls itself for
        ' DESHABILITADO, and that inner call must not clear the flag the outer call set.
        Dim CacheTraspasandoEstado = TraspasandoEstado

        ' TraspasandoEstado stays True for every control change in this method. It returns to its
        ' cached value only after the Select Case.
        TraspasandoEstado = True

        ' Only the four listed Modo values match a Case. Any other value changes no control, so
        ' the call just sets TraspasandoEstado and puts it back. Setting Checked, Text or
        ' SelectedIndex raises the control's change event whenever the value actually changes. Any
        ' handler that reads TraspasandoEstado during this method therefore sees True.
        Select Case Modo
            ' PROCESANDO and ACTUALIZADO fill the controls identically. Enablement comes from
            ' FRMLienzoProcesandose and the button font from CalculoPendiente, both further down.
            Case Enumeraciones.ModoConfiguracionFormularios.PROCESANDO, Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO
                ' Everything in this branch reads MainFormInstance.FRMActivo, so it runs only when
                ' FRMLienzoDisponible accepts that form.
                If MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) Then
                    ' Complex here is System.Numerics.Complex, imported at the top of the file.
                    ' Its Real part feeds the X field and its Imaginary part the Y field, so a
                    ' centre of 0.25 + 0.5i shows 0.25 in X and 0.5 in Y.
                    Dim Centro As Complex
                    ' Algoritmo is read once from _Parametros further down. It then drives every
                    ' family, mode and sub-type test in the Select Case True. It is read again
                    ' after that block to choose the iterations label, so the whole method relies
                    ' on that single value.
                    Dim Algoritmo As Enumeraciones.AlgoritmoFractal

                    ' The centre is taken from DameCentroSinRotar. Together with zoom and
                    ' iterations, it fills the shared fields for every family.
                    Centro = MainFormInstance.FRMActivo.DameCentroSinRotar()
                    ' Almost every floating-point field in this method goes through FormateaNumero
                    ' with the same arguments, 17 and True. The only exceptions are the three
                    ' Buddhabrot channel counts, which use 0 and False. A new field on any tab
                    ' should follow that pattern if it is to look like its neighbours.
                    TXTCoordenadaCentralX.Text = FormateaNumero(Centro.Real, 17, True)
                    TXTCoordenadaCentralY.Text = FormateaNumero(Centro.Imaginary, 17, True)

                    ' Iteraciones goes through ToString rather than FormateaNumero. The later
                    ' Maximum assignments add it to Integer values under Option Strict On, so it
                    ' is an integral value and needs no decimal formatting. For Buddhabrot and
                    ' attractor images this same box is relabelled further down.
                    TXTIteraciones.Text = MainFormInstance.FRMActivo._Parametros.Iteraciones.ToString
                    ' The zoom is not read from _Parametros. The whole active form is passed to
                    ' DameZoom, and its result is formatted the same way as the centre
                    ' coordinates.
                    TXTZoom.Text = FormateaNumero(DameZoom(MainFormInstance.FRMActivo), 17, True)

                    ' DameHSBJuliterActivo may return Nothing, hence the check.
                    HSBJuliterActivo = DameHSBJuliterActivo()

                    ' HSBJuliterActivo is not declared in this method, so the scroll bar chosen
                    ' here stays reachable after the method returns. If it is one of the
                    ' per-family juliter scroll bars, the family branch below assigns its Enabled
                    ' state again, and that later assignment is the one that remains.
                    If Not IsNothing(HSBJuliterActivo) Then
                        ' Example: IteracionJ 120 with Iteraciones 300 enables the scroll bar.
                        ' IteracionJ 300 with Iteraciones 300 disables it, since the comparison is
                        ' strict.
                        HSBJuliterActivo.Enabled = MainFormInstance.FRMActivo._Parametros.IteracionJ < MainFormInstance.FRMActivo._Parametros.Iteraciones
                    End If

                    ' The Consultas helpers sort this single enum value into a family, a
                    ' Mandelbrot or Julia mode and, for some families, a method or type. None of
                    ' the branches below reads any other property to decide which controls to
                    ' show.
                    Algoritmo = MainFormInstance.FRMActivo._Parametros.Algoritmo

                    ' Select Case True takes the first family whose test passes. The order of the
                    ' cases therefore decides any algorithm that more than one test accepts. If
                    ' none passes, no tab changes, and only the centre, zoom, iterations and the
                    ' code after this block are refreshed.
                    Select Case True
                        ' The Mandelbrot family is the first test. Any algorithm that
                        ' EsFamiliaMandelbrot accepts is shown on this tab, even if a later family
                        ' test would also accept it.
                        Case Consultas.EsFamiliaMandelbrot(Algoritmo)
                            ' Mandelbrot mode: C is locked, the initial Z is editable and juliter
                            ' is offered.
                            If Consultas.EsModoMandelbrot(Algoritmo) Then
                                ' This tab's Julia box is named CHKJuliaSet. Every other tab uses
                                ' CHKJulia followed by the family name, and DESHABILITADO resets
                                ' all nine of these boxes to False.
                                CHKJuliaSet.Checked = False
                                ' The C text boxes are disabled here but still filled further
                                ' down. The stored constant therefore stays visible even though it
                                ' cannot be edited in this mode.
                                TXTCRealMandelbrot.Enabled = False
                                TXTCImaginariaMandelbrot.Enabled = False
                                TXTZRealMandelbrot.Enabled = True
                                TXTZImaginariaMandelbrot.Enabled = True

                                ' Only a Tag that holds something is examined. A Tag of Nothing
                                ' skips the cast entirely and stays Nothing, so a form with no
                                ' stored juliter data never reaches the CType.
                                If Not IsNothing(CHKJuliterMandelbrot.Tag) Then
                                    ' The Tag is read as an Object array. Element 0 holds an
                                    ' iteration number and element 1 the IdentificadorFRM of the
                                    ' form it was taken from. The Tag is dropped when it came from
                                    ' another form, or when juliter is on (IteracionJ <
                                    ' Iteraciones) and element 0 differs from IteracionJ. While
                                    ' juliter is off, a Tag from the same form is kept. AndAlso
                                    ' keeps CInt from running on element 0 unless juliter is on. A
                                    ' Tag of any other type fails the CType cast with
                                    ' InvalidCastException.
                                    If CType(CHKJuliterMandelbrot.Tag, Object())(1).ToString <> MainFormInstance.FRMActivo.IdentificadorFRM OrElse (MainFormInstance.FRMActivo._Parametros.IteracionJ < MainFormInstance.FRMActivo._Parametros.Iteraciones AndAlso (CInt(CType(CHKJuliterMandelbrot.Tag, Object())(0)) <> MainFormInstance.FRMActivo._Parametros.IteracionJ)) Then
                                        ' Setting the Tag to Nothing discards both the stored
                                        ' iteration and the form identifier. The Checked value set
                                        ' just below comes from IteracionJ and Iteraciones alone
                                        ' and does not read the Tag.
                                        CHKJuliterMandelbrot.Tag = Nothing
                                    End If
                                End If

                                ' The check box is enabled in Mandelbrot mode whether juliter is
                                ' on or off, so it can be toggled either way. Only the scroll bar
                                ' follows its checked state.
                                CHKJuliterMandelbrot.Enabled = True
                                ' Juliter counts as on exactly when IteracionJ < Iteraciones.
                                ' Example: 200 of 500 is on, while 500 of 500 is off. The same
                                ' test drives HSBJuliterActivo above.
                                CHKJuliterMandelbrot.Checked = (MainFormInstance.FRMActivo._Parametros.IteracionJ < MainFormInstance.FRMActivo._Parametros.Iteraciones)
                                ' Checked has just been set from the IteracionJ < Iteraciones
                                ' comparison. Reading it back here keeps the scroll bar and the
                                ' check box in agreement after this line.
                                HSBIteracionJuliterMandelbrot.Enabled = CHKJuliterMandelbrot.Checked
                            Else
                                ' Julia mode: C is editable, the initial Z is locked and the
                                ' juliter controls are disabled. Their Tag is left as it is.
                                CHKJuliaSet.Checked = True
                                ' The Julia branch reverses the Mandelbrot branch's enablement: C
                                ' opens and the initial Z closes. The juliter controls, by
                                ' contrast, are disabled here rather than reversed.
                                TXTCRealMandelbrot.Enabled = True
                                TXTCImaginariaMandelbrot.Enabled = True
                                TXTZRealMandelbrot.Enabled = False
                                TXTZImaginariaMandelbrot.Enabled = False

                                ' Checked is not assigned in Julia mode, so the juliter box keeps
                                ' whatever state it had from an earlier image. Only DESHABILITADO
                                ' sets it back to False.
                                CHKJuliterMandelbrot.Enabled = False
                                HSBIteracionJuliterMandelbrot.Enabled = False
                            End If

                            ' Escape radius, exponent and plane are written in both modes, after
                            ' the mode switch. Their boxes are never disabled by that switch.
                            TXTRadioEscapeMandelbrot.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.RadioEscape, 17, True)
                            TXTExponenteMandelbrot.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ExponenteDeZ, 17, True)
                            ' The Plano enum value is used directly as the combo index, so the
                            ' combo's items must stay in the enum's order. A value outside the
                            ' item range makes SelectedIndex throw ArgumentOutOfRangeException.
                            ' The same rule applies to every CBPlano combo below.
                            CBPlanoMandelbrot.SelectedIndex = CInt(MainFormInstance.FRMActivo._Parametros.Plano)
                            ' C is written in both modes. In Mandelbrot mode the box was disabled
                            ' above, so the value is displayed but cannot be changed.
                            TXTCRealMandelbrot.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteC.Real, 17, True)
                            TXTCImaginariaMandelbrot.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteC.Imaginary, 17, True)
                            ' ConstanteJ is written even when juliter is off or the image is in
                            ' Julia mode, so these fields always hold the active image's stored
                            ' value rather than text left from an earlier image.
                            TXTJuliterRealMandelbrot.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteJ.Real, 17, True)
                            TXTJuliterImaginariaMandelbrot.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteJ.Imaginary, 17, True)

                            ' Through user input, a WinForms scroll bar only reaches Maximum -
                            ' LargeChange + 1. Maximum is therefore raised by LargeChange - 1 so
                            ' the thumb can reach Iteraciones. Example: Iteraciones 500 with
                            ' LargeChange 10 gives Maximum 509 and a top user value of 500.
                            ' Math.Max keeps that top at least 1 when Iteraciones is 0 or
                            ' negative.
                            HSBIteracionJuliterMandelbrot.Maximum = Math.Min(Math.Max(MainFormInstance.FRMActivo._Parametros.Iteraciones, 1) + (HSBIteracionJuliterMandelbrot.LargeChange - 1), Integer.MaxValue)

                            ' Maximum is assigned first because setting Value outside
                            ' Minimum..Maximum throws ArgumentOutOfRangeException. Value is
                            ' clamped to Iteraciones, so when juliter is off (IteracionJ >=
                            ' Iteraciones) the thumb sits at the top.
                            HSBIteracionJuliterMandelbrot.Value = CInt(Clamp(MainFormInstance.FRMActivo._Parametros.IteracionJ, HSBIteracionJuliterMandelbrot.Minimum, MainFormInstance.FRMActivo._Parametros.Iteraciones))

                            ' ZInicial is written in both modes, after the scroll bar. In Julia
                            ' mode its boxes were disabled above but still show the stored
                            ' starting value.
                            TXTZRealMandelbrot.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ZInicial.Real, 17, True)
                            TXTZImaginariaMandelbrot.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ZInicial.Imaginary, 17, True)

                            ' The tab is selected only after every field on it holds the new
                            ' image's values, so whatever runs when the selected tab changes finds
                            ' them already filled.
                            TCFractales.SelectedTab = TPMandelbrot
                        ' Phoenix is reached only when EsFamiliaMandelbrot rejected the algorithm.
                        ' It repeats the Mandelbrot mode switch and juliter handling and adds the
                        ' D constant.
                        Case Consultas.EsFamiliaPhoenix(Algoritmo)
                            If Consultas.EsModoMandelbrot(Algoritmo) Then
                                CHKJuliaPhoenix.Checked = False
                                TXTCRealPhoenix.Enabled = False
                                TXTCImaginariaPhoenix.Enabled = False
                                TXTZRealPhoenix.Enabled = True
                                TXTZImaginariaPhoenix.Enabled = True

                                If Not IsNothing(CHKJuliterPhoenix.Tag) Then
                                    ' Same Tag rule as for CHKJuliterMandelbrot.
                                    If CType(CHKJuliterPhoenix.Tag, Object())(1).ToString <> MainFormInstance.FRMActivo.IdentificadorFRM OrElse (MainFormInstance.FRMActivo._Parametros.IteracionJ < MainFormInstance.FRMActivo._Parametros.Iteraciones AndAlso (CInt(CType(CHKJuliterPhoenix.Tag, Object())(0)) <> MainFormInstance.FRMActivo._Parametros.IteracionJ)) Then
                                        CHKJuliterPhoenix.Tag = Nothing
                                    End If
                                End If

                                CHKJuliterPhoenix.Enabled = True
                                ' Example: IteracionJ 40 with Iteraciones 100 checks the box and
                                ' enables the scroll bar. IteracionJ 100 with Iteraciones 100
                                ' clears both.
                                CHKJuliterPhoenix.Checked = (MainFormInstance.FRMActivo._Parametros.IteracionJ < MainFormInstance.FRMActivo._Parametros.Iteraciones)
                                HSBIteracionJuliterPhoenix.Enabled = CHKJuliterPhoenix.Checked
                            Else
                                CHKJuliaPhoenix.Checked = True
                                TXTCRealPhoenix.Enabled = True
                                TXTCImaginariaPhoenix.Enabled = True
                                TXTZRealPhoenix.Enabled = False
                                TXTZImaginariaPhoenix.Enabled = False

                                CHKJuliterPhoenix.Enabled = False
                                HSBIteracionJuliterPhoenix.Enabled = False
                            End If

                            ' Escape radius and exponent come from the same RadioEscape and
                            ' ExponenteDeZ properties every family reads. The meaning of a stored
                            ' value depends only on which family tab shows it.
                            TXTRadioEscapePhoenix.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.RadioEscape, 17, True)
                            TXTExponentePhoenix.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ExponenteDeZ, 17, True)
                            CBPlanoPhoenix.SelectedIndex = CInt(MainFormInstance.FRMActivo._Parametros.Plano)
                            TXTCRealPhoenix.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteC.Real, 17, True)
                            TXTCImaginariaPhoenix.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteC.Imaginary, 17, True)
                            TXTJuliterRealPhoenix.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteJ.Real, 17, True)
                            TXTJuliterImaginariaPhoenix.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteJ.Imaginary, 17, True)

                            ' Same Maximum-then-Value order as on the Mandelbrot tab. The same
                            ' holds for every juliter scroll bar below.
                            HSBIteracionJuliterPhoenix.Maximum = Math.Max(MainFormInstance.FRMActivo._Parametros.Iteraciones, 1) + HSBIteracionJuliterPhoenix.LargeChange - 1
                            ' Example: Iteraciones 300 and IteracionJ 120 set Maximum to 300 +
                            ' LargeChange - 1 and Value to 120. With IteracionJ 900, Clamp limits
                            ' Value to 300, the highest value a user can reach.
                            HSBIteracionJuliterPhoenix.Value = CInt(Clamp(MainFormInstance.FRMActivo._Parametros.IteracionJ, HSBIteracionJuliterPhoenix.Minimum, MainFormInstance.FRMActivo._Parametros.Iteraciones))

                            TXTZImaginariaPhoenix.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ZInicial.Imaginary, 17, True)
                            TXTZRealPhoenix.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ZInicial.Real, 17, True)
                            ' Among the Julia-style tabs, only Phoenix shows ConstanteD. The
                            ' attractor branch reads the same ConstanteD property, as Beta and DT.
                            TXTDImaginariaPhoenix.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteD.Imaginary, 17, True)
                            TXTDRealPhoenix.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteD.Real, 17, True)

                            TCFractales.SelectedTab = TPPhoenix
                        ' IRF has no Julia box, no initial Z and no juliter controls. Only R, the
                        ' method list, tolerance, exponent and plane are filled before the tab is
                        ' selected.
                        Case Consultas.EsFamiliaIRF(Algoritmo)
                            ' ConstanteR is read by three branches with different meanings. IRF
                            ' and Nova show it as the R constant, and Mandelbox 2D splits it into
                            ' fixed radius and minimum radius.
                            TXTRImaginariaIRF.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteR.Imaginary, 17, True)
                            TXTRRealIRF.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteR.Real, 17, True)

                            ' LBIRF items must equal these literal names, except Secante, whose
                            ' text comes from resources. An algorithm matching none of the tests
                            ' leaves the list's selection unchanged.
                            If Consultas.EsComponenteNewton(Algoritmo) Then
                                ' The ElseIf chain stops at the first test that passes. Order
                                ' matters only if an algorithm satisfies more than one
                                ' EsComponente test, in which case the earlier method name is the
                                ' one shown.
                                LBIRF.SelectedItem = "Newton"
                            ElseIf Consultas.EsComponenteHalley(Algoritmo) Then
                                LBIRF.SelectedItem = "Halley"
                            ElseIf Consultas.EsComponenteSecante(Algoritmo) Then
                                ' Secante is the one IRF method whose list text comes from
                                ' resources through CIRecursos. Every other method name is a fixed
                                ' string that must match the list item exactly.
                                LBIRF.SelectedItem = Recursos.GetString("FRMParametros_Secante", CIRecursos)
                            ElseIf Consultas.EsComponenteHouseholder(Algoritmo) Then
                                LBIRF.SelectedItem = "Householder"
                            ElseIf Consultas.EsComponenteSchroder(Algoritmo) Then
                                ' This literal contains a non-ASCII letter. The list item must be
                                ' stored with the same character for the equality match to find
                                ' it.
                                LBIRF.SelectedItem = "Schröder"
                            ElseIf Consultas.EsComponenteSteffensen(Algoritmo) Then
                                LBIRF.SelectedItem = "Steffensen"
                            ElseIf Consultas.EsComponenteLaguerre(Algoritmo) Then
                                LBIRF.SelectedItem = "Laguerre"
                            ElseIf Consultas.EsComponenteMuller(Algoritmo) Then
                                LBIRF.SelectedItem = "Muller"
                            ElseIf Consultas.EsComponenteParhalley(Algoritmo) Then
                                LBIRF.SelectedItem = "Parhalley"
                            ElseIf Consultas.EsComponenteWhittaker(Algoritmo) Then
                                LBIRF.SelectedItem = "Whittaker"
                            ElseIf Consultas.EsComponenteChebyshev(Algoritmo) Then
                                LBIRF.SelectedItem = "Chebyshev"
                            End If

                            ' The IRF tab shows Tolerancia and has no escape radius field.
                            ' RadioEscape is not read anywhere in this branch.
                            TXTToleranciaIRF.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Tolerancia, 17, True)
                            TXTExponenteIRF.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ExponenteDeZ, 17, True)
                            CBPlanoIRF.SelectedIndex = CInt(MainFormInstance.FRMActivo._Parametros.Plano)

                            TCFractales.SelectedTab = TPIRF
                        ' Nova combines the Julia box, initial Z and juliter controls of the
                        ' Mandelbrot layout with the tolerance, R constant and method selector of
                        ' IRF.
                        Case Consultas.EsFamiliaNova(Algoritmo)
                            If Consultas.EsModoMandelbrot(Algoritmo) Then
                                CHKJuliaNova.Checked = False
                                TXTCRealNova.Enabled = False
                                TXTCImaginariaNova.Enabled = False
                                TXTZRealNova.Enabled = True
                                TXTZImaginariaNova.Enabled = True

                                If Not IsNothing(CHKJuliterNova.Tag) Then
                                    ' Same Tag rule as for CHKJuliterMandelbrot.
                                    If CType(CHKJuliterNova.Tag, Object())(1).ToString <> MainFormInstance.FRMActivo.IdentificadorFRM OrElse (MainFormInstance.FRMActivo._Parametros.IteracionJ < MainFormInstance.FRMActivo._Parametros.Iteraciones AndAlso (CInt(CType(CHKJuliterNova.Tag, Object())(0)) <> MainFormInstance.FRMActivo._Parametros.IteracionJ)) Then
                                        CHKJuliterNova.Tag = Nothing
                                    End If
                                End If

                                CHKJuliterNova.Enabled = True
                                ' Example: IteracionJ 10 with Iteraciones 50 checks the box.
                                ' IteracionJ 50 or more clears it, and the scroll bar follows on
                                ' the next line.
                                CHKJuliterNova.Checked = (MainFormInstance.FRMActivo._Parametros.IteracionJ < MainFormInstance.FRMActivo._Parametros.Iteraciones)
                                HSBIteracionJuliterNova.Enabled = CHKJuliterNova.Checked
                            Else
                                CHKJuliaNova.Checked = True
                                TXTCRealNova.Enabled = True
                                TXTCImaginariaNova.Enabled = True
                                TXTZRealNova.Enabled = False
                                TXTZImaginariaNova.Enabled = False

                                CHKJuliterNova.Enabled = False
                                HSBIteracionJuliterNova.Enabled = False
                            End If

                            ' Like IRF, the Nova tab shows Tolerancia, and RadioEscape is not read
                            ' in this branch.
                            TXTToleranciaNova.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Tolerancia, 17, True)
                            TXTExponenteNova.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ExponenteDeZ, 17, True)
                            CBPlanoNova.SelectedIndex = CInt(MainFormInstance.FRMActivo._Parametros.Plano)
                            TXTCRealNova.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteC.Real, 17, True)
                            TXTCImaginariaNova.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteC.Imaginary, 17, True)
                            TXTJuliterRealNova.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteJ.Real, 17, True)
                            TXTJuliterImaginariaNova.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteJ.Imaginary, 17, True)

                            HSBIteracionJuliterNova.Maximum = Math.Max(MainFormInstance.FRMActivo._Parametros.Iteraciones, 1) + HSBIteracionJuliterNova.LargeChange - 1
                            HSBIteracionJuliterNova.Value = CInt(Clamp(MainFormInstance.FRMActivo._Parametros.IteracionJ, HSBIteracionJuliterNova.Minimum, MainFormInstance.FRMActivo._Parametros.Iteraciones))

                            TXTZImaginariaNova.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ZInicial.Imaginary, 17, True)
                            TXTZRealNova.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ZInicial.Real, 17, True)
                            ' The R constant is filled after Z, and like C and the juliter
                            ' constant it is written in both modes.
                            TXTRImaginariaNova.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteR.Imaginary, 17, True)
                            TXTRRealNova.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteR.Real, 17, True)
                            ' Nova shows its method in CBMetodoIRF, and only for these six
                            ' methods. For any other method the combo keeps whatever was selected
                            ' before.
                            Select Case True
                                ' The cases are tested in order, and the first true one sets the
                                ' combo. Secante, Steffensen, Laguerre, Muller and Parhalley
                                ' appear in the IRF list but have no case here, so an algorithm of
                                ' those kinds leaves CBMetodoIRF as it was.
                                Case Consultas.EsComponenteNewton(Algoritmo)
                                    CBMetodoIRF.SelectedItem = "Newton"
                                Case Consultas.EsComponenteHalley(Algoritmo)
                                    CBMetodoIRF.SelectedItem = "Halley"
                                Case Consultas.EsComponenteHouseholder(Algoritmo)
                                    CBMetodoIRF.SelectedItem = "Householder"
                                Case Consultas.EsComponenteSchroder(Algoritmo)
                                    CBMetodoIRF.SelectedItem = "Schröder"
                                Case Consultas.EsComponenteWhittaker(Algoritmo)
                                    CBMetodoIRF.SelectedItem = "Whittaker"
                                Case Consultas.EsComponenteChebyshev(Algoritmo)
                                    CBMetodoIRF.SelectedItem = "Chebyshev"
                            End Select

                            TCFractales.SelectedTab = TPNova
                        ' Fatou has no Julia box, initial Z, juliter or scroll bar. Only escape
                        ' radius, exponent, C and plane are filled.
                        Case Consultas.EsFamiliaFatou(Algoritmo)
                            TXTRadioEscapeFatou.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.RadioEscape, 17, True)
                            TXTExponenteFatou.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ExponenteDeZ, 17, True)
                            TXTCRealFatou.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteC.Real, 17, True)
                            TXTCImaginariaFatou.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteC.Imaginary, 17, True)
                            CBPlanoFatou.SelectedIndex = CInt(MainFormInstance.FRMActivo._Parametros.Plano)
                            ' With no Julia box on this tab, nothing else decides whether C can be
                            ' edited, so it is enabled every time the tab is filled.
                            TXTCRealFatou.Enabled = True
                            TXTCImaginariaFatou.Enabled = True

                            TCFractales.SelectedTab = TPFatou
                        ' Collatz shows only escape radius, exponent and plane. No complex
                        ' constant is read for it.
                        Case Consultas.EsFamiliaCollatz(Algoritmo)
                            TXTRadioEscapeCollatz.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.RadioEscape, 17, True)
                            TXTExponenteCollatz.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ExponenteDeZ, 17, True)
                            CBPlanoCollatz.SelectedIndex = CInt(MainFormInstance.FRMActivo._Parametros.Plano)

                            TCFractales.SelectedTab = TPCollatz
                        ' Burning Ship repeats the Mandelbrot tab's full layout: Julia box,
                        ' initial Z, juliter check box and scroll bar, with the same Tag and
                        ' juliter rules.
                        Case Consultas.EsFamiliaBurningShip(Algoritmo)
                            If Consultas.EsModoMandelbrot(Algoritmo) Then
                                CHKJuliaBShip.Checked = False
                                TXTCRealBShip.Enabled = False
                                TXTCImaginariaBShip.Enabled = False
                                TXTZRealBShip.Enabled = True
                                TXTZImaginariaBShip.Enabled = True

                                If Not IsNothing(CHKJuliterBShip.Tag) Then
                                    ' Same Tag rule as for CHKJuliterMandelbrot.
                                    If CType(CHKJuliterBShip.Tag, Object())(1).ToString <> MainFormInstance.FRMActivo.IdentificadorFRM OrElse (MainFormInstance.FRMActivo._Parametros.IteracionJ < MainFormInstance.FRMActivo._Parametros.Iteraciones AndAlso (CInt(CType(CHKJuliterBShip.Tag, Object())(0)) <> MainFormInstance.FRMActivo._Parametros.IteracionJ)) Then
                                        CHKJuliterBShip.Tag = Nothing
                                    End If
                                End If

                                CHKJuliterBShip.Enabled = True
                                ' Example: IteracionJ 0 with Iteraciones 200 checks the box.
                                ' IteracionJ 200 clears it.
                                CHKJuliterBShip.Checked = (MainFormInstance.FRMActivo._Parametros.IteracionJ < MainFormInstance.FRMActivo._Parametros.Iteraciones)
                                HSBIteracionJuliterBShip.Enabled = CHKJuliterBShip.Checked
                            Else
                                CHKJuliaBShip.Checked = True
                                TXTCRealBShip.Enabled = True
                                TXTCImaginariaBShip.Enabled = True
                                TXTZRealBShip.Enabled = False
                                TXTZImaginariaBShip.Enabled = False
                                CHKJuliterBShip.Enabled = False
                                HSBIteracionJuliterBShip.Enabled = False
                            End If

                            TXTRadioEscapeBShip.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.RadioEscape, 17, True)
                            TXTExponenteBShip.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ExponenteDeZ, 17, True)
                            CBPlanoBShip.SelectedIndex = CInt(MainFormInstance.FRMActivo._Parametros.Plano)
                            TXTCRealBShip.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteC.Real, 17, True)
                            TXTCImaginariaBShip.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteC.Imaginary, 17, True)
                            TXTJuliterRealBShip.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteJ.Real, 17, True)
                            TXTJuliterImaginariaBShip.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteJ.Imaginary, 17, True)

                            ' Math.Max(Iteraciones, 1) keeps the reachable top at 1 or more.
                            ' Example: Iteraciones 0 with LargeChange 10 gives Maximum 10, and the
                            ' highest user value is 1.
                            HSBIteracionJuliterBShip.Maximum = Math.Max(MainFormInstance.FRMActivo._Parametros.Iteraciones, 1) + HSBIteracionJuliterBShip.LargeChange - 1
                            HSBIteracionJuliterBShip.Value = CInt(Clamp(MainFormInstance.FRMActivo._Parametros.IteracionJ, HSBIteracionJuliterBShip.Minimum, MainFormInstance.FRMActivo._Parametros.Iteraciones))

                            TXTZImaginariaBShip.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ZInicial.Imaginary, 17, True)
                            TXTZRealBShip.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ZInicial.Real, 17, True)

                            TCFractales.SelectedTab = TPBurningShip
                        ' Spider is reached only after the Mandelbrot, Phoenix, IRF, Nova, Fatou,
                        ' Collatz and Burning Ship tests have all failed.
                        Case Consultas.EsFamiliaSpider(Algoritmo)
                            ' Spider and Manowar have no initial Z fields, so the mode switch only
                            ' toggles C and the juliter controls.
                            If Consultas.EsModoMandelbrot(Algoritmo) Then
                                ' Only C and the juliter controls change with the mode here. No
                                ' initial Z text box is touched anywhere in this branch.
                                CHKJuliaSpider.Checked = False
                                TXTCRealSpider.Enabled = False
                                TXTCImaginariaSpider.Enabled = False

                                If Not IsNothing(CHKJuliterSpider.Tag) Then
                                    ' Same Tag rule as for CHKJuliterMandelbrot.
                                    If CType(CHKJuliterSpider.Tag, Object())(1).ToString <> MainFormInstance.FRMActivo.IdentificadorFRM OrElse (MainFormInstance.FRMActivo._Parametros.IteracionJ < MainFormInstance.FRMActivo._Parametros.Iteraciones AndAlso (CInt(CType(CHKJuliterSpider.Tag, Object())(0)) <> MainFormInstance.FRMActivo._Parametros.IteracionJ)) Then
                                        CHKJuliterSpider.Tag = Nothing
                                    End If
                                End If

                                CHKJuliterSpider.Enabled = True
                                ' Example: IteracionJ 25 with Iteraciones 100 checks the box.
                                ' IteracionJ 100 or more clears it.
                                CHKJuliterSpider.Checked = (MainFormInstance.FRMActivo._Parametros.IteracionJ < MainFormInstance.FRMActivo._Parametros.Iteraciones)
                                HSBIteracionJuliterSpider.Enabled = CHKJuliterSpider.Checked
                            Else
                                CHKJuliaSpider.Checked = True
                                TXTCRealSpider.Enabled = True
                                TXTCImaginariaSpider.Enabled = True
                                CHKJuliterSpider.Enabled = False
                                HSBIteracionJuliterSpider.Enabled = False
                            End If

                            TXTRadioEscapeSpider.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.RadioEscape, 17, True)
                            TXTExponenteSpider.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ExponenteDeZ, 17, True)
                            CBPlanoSpider.SelectedIndex = CInt(MainFormInstance.FRMActivo._Parametros.Plano)
                            TXTCRealSpider.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteC.Real, 17, True)
                            TXTCImaginariaSpider.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteC.Imaginary, 17, True)
                            TXTJuliterRealSpider.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteJ.Real, 17, True)
                            TXTJuliterImaginariaSpider.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteJ.Imaginary, 17, True)

                            HSBIteracionJuliterSpider.Maximum = Math.Max(MainFormInstance.FRMActivo._Parametros.Iteraciones, 1) + HSBIteracionJuliterSpider.LargeChange - 1
                            ' Value is set after Maximum, just as on the other tabs, so the Clamp
                            ' result is always inside the new range.
                            HSBIteracionJuliterSpider.Value = CInt(Clamp(MainFormInstance.FRMActivo._Parametros.IteracionJ, HSBIteracionJuliterSpider.Minimum, MainFormInstance.FRMActivo._Parametros.Iteraciones))

                            TCFractales.SelectedTab = TPSpider
                        ' Manowar's tab mirrors Spider's exactly: no initial Z fields, the same
                        ' juliter Tag rule and the same scroll bar range.
                        Case Consultas.EsFamiliaManowar(Algoritmo)
                            If Consultas.EsModoMandelbrot(Algoritmo) Then
                                CHKJuliaManowar.Checked = False
                                TXTCRealManowar.Enabled = False
                                TXTCImaginariaManowar.Enabled = False

                                If Not IsNothing(CHKJuliterManowar.Tag) Then
                                    ' Same Tag rule as for CHKJuliterMandelbrot.
                                    If CType(CHKJuliterManowar.Tag, Object())(1).ToString <> MainFormInstance.FRMActivo.IdentificadorFRM OrElse (MainFormInstance.FRMActivo._Parametros.IteracionJ < MainFormInstance.FRMActivo._Parametros.Iteraciones AndAlso (CInt(CType(CHKJuliterManowar.Tag, Object())(0)) <> MainFormInstance.FRMActivo._Parametros.IteracionJ)) Then
                                        CHKJuliterManowar.Tag = Nothing
                                    End If
                                End If

                                CHKJuliterManowar.Enabled = True
                                ' The checked state again comes only from IteracionJ <
                                ' Iteraciones. A Tag that survived the test above does not change
                                ' it.
                                CHKJuliterManowar.Checked = (MainFormInstance.FRMActivo._Parametros.IteracionJ < MainFormInstance.FRMActivo._Parametros.Iteraciones)
                                HSBIteracionJuliterManowar.Enabled = CHKJuliterManowar.Checked
                            Else
                                CHKJuliaManowar.Checked = True
                                TXTCRealManowar.Enabled = True
                                TXTCImaginariaManowar.Enabled = True
                                CHKJuliterManowar.Enabled = False
                                HSBIteracionJuliterManowar.Enabled = False
                            End If

                            TXTRadioEscapeManowar.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.RadioEscape, 17, True)
                            TXTExponenteManowar.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ExponenteDeZ, 17, True)
                            CBPlanoManowar.SelectedIndex = CInt(MainFormInstance.FRMActivo._Parametros.Plano)
                            TXTCRealManowar.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteC.Real, 17, True)
                            TXTCImaginariaManowar.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteC.Imaginary, 17, True)
                            TXTJuliterRealManowar.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteJ.Real, 17, True)
                            TXTJuliterImaginariaManowar.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteJ.Imaginary, 17, True)

                            HSBIteracionJuliterManowar.Maximum = Math.Max(MainFormInstance.FRMActivo._Parametros.Iteraciones, 1) + HSBIteracionJuliterManowar.LargeChange - 1
                            HSBIteracionJuliterManowar.Value = CInt(Clamp(MainFormInstance.FRMActivo._Parametros.IteracionJ, HSBIteracionJuliterManowar.Minimum, MainFormInstance.FRMActivo._Parametros.Iteraciones))

                            TCFractales.SelectedTab = TPManowar
                        ' Lambda uses the full Mandelbrot-style layout, including the initial Z
                        ' fields and the juliter scroll bar.
                        Case Consultas.EsFamiliaLambda(Algoritmo)
                            If Consultas.EsModoMandelbrot(Algoritmo) Then
                                CHKJuliaLambda.Checked = False
                                TXTCRealLambda.Enabled = False
                                TXTCImaginariaLambda.Enabled = False
                                TXTZRealLambda.Enabled = True
                                TXTZImaginariaLambda.Enabled = True

                                If Not IsNothing(CHKJuliterLambda.Tag) Then
                                    ' Same Tag rule as for CHKJuliterMandelbrot.
                                    If CType(CHKJuliterLambda.Tag, Object())(1).ToString <> MainFormInstance.FRMActivo.IdentificadorFRM OrElse (MainFormInstance.FRMActivo._Parametros.IteracionJ < MainFormInstance.FRMActivo._Parametros.Iteraciones AndAlso (CInt(CType(CHKJuliterLambda.Tag, Object())(0)) <> MainFormInstance.FRMActivo._Parametros.IteracionJ)) Then
                                        CHKJuliterLambda.Tag = Nothing
                                    End If
                                End If

                                CHKJuliterLambda.Enabled = True
                                ' Example: IteracionJ 7 with Iteraciones 8 checks the box.
                                ' IteracionJ 8 leaves it unchecked.
                                CHKJuliterLambda.Checked = (MainFormInstance.FRMActivo._Parametros.IteracionJ < MainFormInstance.FRMActivo._Parametros.Iteraciones)
                                HSBIteracionJuliterLambda.Enabled = CHKJuliterLambda.Checked
                            Else
                                CHKJuliaLambda.Checked = True
                                TXTCRealLambda.Enabled = True
                                TXTCImaginariaLambda.Enabled = True
                                TXTZRealLambda.Enabled = False
                                TXTZImaginariaLambda.Enabled = False
                                CHKJuliterLambda.Enabled = False
                                HSBIteracionJuliterLambda.Enabled = False
                            End If

                            TXTRadioEscapeLambda.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.RadioEscape, 17, True)
                            TXTExponenteLambda.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ExponenteDeZ, 17, True)
                            CBPlanoLambda.SelectedIndex = CInt(MainFormInstance.FRMActivo._Parametros.Plano)
                            TXTCRealLambda.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteC.Real, 17, True)
                            TXTCImaginariaLambda.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteC.Imaginary, 17, True)
                            TXTJuliterRealLambda.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteJ.Real, 17, True)
                            TXTJuliterImaginariaLambda.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteJ.Imaginary, 17, True)

                            HSBIteracionJuliterLambda.Maximum = Math.Max(MainFormInstance.FRMActivo._Parametros.Iteraciones, 1) + HSBIteracionJuliterLambda.LargeChange - 1
                            HSBIteracionJuliterLambda.Value = CInt(Clamp(MainFormInstance.FRMActivo._Parametros.IteracionJ, HSBIteracionJuliterLambda.Minimum, MainFormInstance.FRMActivo._Parametros.Iteraciones))

                            TXTZImaginariaLambda.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ZInicial.Imaginary, 17, True)
                            TXTZRealLambda.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ZInicial.Real, 17, True)

                            TCFractales.SelectedTab = TPLambda
                        ' Of the Julia-style tabs, only Magnet shows Tolerancia and RadioEscape
                        ' together, and it adds a type selector.
                        Case Consultas.EsFamiliaMagnet(Algoritmo)
                            If Consultas.EsModoMandelbrot(Algoritmo) Then
                                CHKJuliaMagnet.Checked = False
                                TXTCRealMagnet.Enabled = False
                                TXTCImaginariaMagnet.Enabled = False
                                TXTZRealMagnet.Enabled = True
                                TXTZImaginariaMagnet.Enabled = True

                                If Not IsNothing(CHKJuliterMagnet.Tag) Then
                                    ' Same Tag rule as for CHKJuliterMandelbrot.
                                    If CType(CHKJuliterMagnet.Tag, Object())(1).ToString <> MainFormInstance.FRMActivo.IdentificadorFRM OrElse (MainFormInstance.FRMActivo._Parametros.IteracionJ < MainFormInstance.FRMActivo._Parametros.Iteraciones AndAlso (CInt(CType(CHKJuliterMagnet.Tag, Object())(0)) <> MainFormInstance.FRMActivo._Parametros.IteracionJ)) Then
                                        CHKJuliterMagnet.Tag = Nothing
                                    End If
                                End If

                                CHKJuliterMagnet.Enabled = True
                                CHKJuliterMagnet.Checked = (MainFormInstance.FRMActivo._Parametros.IteracionJ < MainFormInstance.FRMActivo._Parametros.Iteraciones)
                                HSBIteracionJuliterMagnet.Enabled = CHKJuliterMagnet.Checked
                            Else
                                CHKJuliaMagnet.Checked = True
                                TXTCRealMagnet.Enabled = True
                                TXTCImaginariaMagnet.Enabled = True
                                TXTZRealMagnet.Enabled = False
                                TXTZImaginariaMagnet.Enabled = False
                                CHKJuliterMagnet.Enabled = False
                                HSBIteracionJuliterMagnet.Enabled = False
                            End If

                            ' Tolerancia and RadioEscape go to separate boxes here, so both stored
                            ' values are visible at once on this tab.
                            TXTToleranciaMagnet.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Tolerancia, 17, True)
                            TXTRadioEscapeMagnet.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.RadioEscape, 17, True)
                            TXTExponenteMagnet.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ExponenteDeZ, 17, True)
                            CBPlanoMagnet.SelectedIndex = CInt(MainFormInstance.FRMActivo._Parametros.Plano)
                            TXTCRealMagnet.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteC.Real, 17, True)
                            TXTCImaginariaMagnet.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteC.Imaginary, 17, True)
                            TXTJuliterRealMagnet.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteJ.Real, 17, True)
                            TXTJuliterImaginariaMagnet.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteJ.Imaginary, 17, True)

                            HSBIteracionJuliterMagnet.Maximum = Math.Max(MainFormInstance.FRMActivo._Parametros.Iteraciones, 1) + HSBIteracionJuliterMagnet.LargeChange - 1
                            HSBIteracionJuliterMagnet.Value = CInt(Clamp(MainFormInstance.FRMActivo._Parametros.IteracionJ, HSBIteracionJuliterMagnet.Minimum, MainFormInstance.FRMActivo._Parametros.Iteraciones))

                            TXTZImaginariaMagnet.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ZInicial.Imaginary, 17, True)
                            TXTZRealMagnet.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ZInicial.Real, 17, True)

                            ' The Magnet type combo items are the strings "1" and "2". An
                            ' algorithm that is neither leaves the selection unchanged.
                            Select Case True
                                ' Type 1 is tested first. An algorithm that both type tests accept
                                ' would show as "1".
                                Case Consultas.EsMagnetTipo1(Algoritmo)
                                    CBTipoMagnet.SelectedItem = "1"
                                Case Consultas.EsMagnetTipo2(Algoritmo)
                                    CBTipoMagnet.SelectedItem = "2"
                            End Select

                            TCFractales.SelectedTab = TPMagnet
                        ' The bifurcation tab has no complex constants. It shows the base map, the
                        ' Lyapunov option with its sequence and, for Lyapunov images only, the
                        ' starting x.
                        Case Consultas.EsFamiliaBifurcacion(Algoritmo)
                            ' Each Lyapunov variant selects the same list entry as its base map.
                            ' CHKLyapunov is what tells them apart.
                            Select Case True
                                ' Or evaluates both comparisons rather than stopping early, which
                                ' changes nothing here because each side only compares enum
                                ' values.
                                Case Algoritmo = Enumeraciones.AlgoritmoFractal.BIFMANDELBROT Or
                                    Algoritmo = Enumeraciones.AlgoritmoFractal.BIFLYAPUNOVM
                                    LBBifurcacion.SelectedItem = "Mandelbrot"
                                Case Algoritmo = Enumeraciones.AlgoritmoFractal.BIFLOGISTICA Or
                                    Algoritmo = Enumeraciones.AlgoritmoFractal.BIFLYAPUNOVL
                                    ' The logistic map entry comes from resources, while
                                    ' "Mandelbrot" is a fixed string. The list must hold exactly
                                    ' these two texts for either selection to match.
                                    LBBifurcacion.SelectedItem = Recursos.GetString("FRMParametros_Logistica", CIRecursos)
                            End Select

                            ' Only BIFLYAPUNOVM and BIFLYAPUNOVL check the box. BIFMANDELBROT and
                            ' BIFLOGISTICA leave it unchecked.
                            CHKLyapunov.Checked = (Algoritmo = Enumeraciones.AlgoritmoFractal.BIFLYAPUNOVM OrElse
                                                   Algoritmo = Enumeraciones.AlgoritmoFractal.BIFLYAPUNOVL)

                            ' From here on, CHKLyapunov.Checked is read back as the Lyapunov test.
                            If CHKLyapunov.Checked Then
                                ' The track bar holds the sequence length minus one. Example: a
                                ' 4-element SecuenciaLyapunov sets 3. The sequence must have at
                                ' least one element.
                                TBLongitudSecuenciaLyapunov.Value = MainFormInstance.FRMActivo._Parametros.SecuenciaLyapunov.Length - 1
                                ' The track bar value is set before ActualizaSecuenciaLyapunovCHK
                                ' is called.
                                ActualizaSecuenciaLyapunovCHK(False)
                                ' The Lyapunov panel is enabled only after the track bar and the
                                ' sequence check boxes have been brought up to date.
                                PLyapunov.Enabled = True
                            Else
                                ' Without Lyapunov, the panel is disabled and reset the same way
                                ' as in DESHABILITADO.
                                PLyapunov.Enabled = False
                                ' Maximum is the track bar's largest setting, so the length is
                                ' pushed to its top before the check boxes are refreshed with
                                ' True.
                                TBLongitudSecuenciaLyapunov.Value = TBLongitudSecuenciaLyapunov.Maximum
                                ActualizaSecuenciaLyapunovCHK(True)
                            End If

                            ' The initial x comes from ZInicial.Real and is shown only for
                            ' Lyapunov. Otherwise the field is blank.
                            If CHKLyapunov.Checked Then
                                ' For Lyapunov images, only the real part of ZInicial is shown.
                                ' Its imaginary part is not displayed anywhere on this tab.
                                TXTXInicial.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ZInicial.Real, 17, True)
                            Else
                                ' The field is left blank rather than set to "0", so a
                                ' non-Lyapunov image shows no starting value at all.
                                TXTXInicial.Text = ""
                            End If

                            TCFractales.SelectedTab = TPBifurcacion
                        ' Buddhabrot has no plane, constants or mode switch. It shows three
                        ' channel counts, an escape radius and two check boxes derived from the
                        ' algorithm value.
                        Case Consultas.EsFamiliaBuddhabrot(Algoritmo)
                            ' Tolerancia holds the red-channel count. Green and blue are fixed
                            ' fractions of it, 1/5 and 1/25, and are not stored separately.
                            ' Example: Tolerancia 5000 shows R 5000, G 1000 and B 200.
                            TXTIteracionesR.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Tolerancia, 0, False)
                            ' The division uses the Double literal 5.0#, so the value is
                            ' fractional before FormateaNumero formats it with 0 and False.
                            ' Example: Tolerancia 1234 passes 246.8 to FormateaNumero.
                            TXTIteracionesG.Text = FormateaNumero((MainFormInstance.FRMActivo._Parametros.Tolerancia / 5.0#), 0, False)
                            ' Likewise, Tolerancia 1234 passes 49.36 here.
                            TXTIteracionesB.Text = FormateaNumero((MainFormInstance.FRMActivo._Parametros.Tolerancia / 25.0#), 0, False)
                            TXTRadioEscapeBuddhabrot.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.RadioEscape, 17, True)
                            ' Inversion comes from EsModoInverso, while homogeneity on the next
                            ' line comes from comparing exact enum values. The two boxes are
                            ' therefore set independently.
                            CHKInvertirBuddhabrot.Checked = Consultas.EsModoInverso(Algoritmo)
                            ' Only the two homogeneous algorithm values check this box.
                            CHKHomogeneo.Checked = Algoritmo = Enumeraciones.AlgoritmoFractal.BUDDHABROT_HOMOGENEO OrElse Algoritmo = Enumeraciones.AlgoritmoFractal.ANTIBUDDHABROT_HOMOGENEO
                            TCFractales.SelectedTab = TPBuddhabrot
                        Case Consultas.EsFamiliaAtractor(Algoritmo)
                            ' Simone uses only ConstanteC, real part as A and imaginary part as B.
                            ' The C and D fields are hidden and set to "0". Every other attractor
                            ' gets the Lorenz layout: ConstanteC.Real as Sigma,
                            ' ConstanteC.Imaginary as Rho, ConstanteD.Real as Beta and
                            ' ConstanteD.Imaginary as DT.
                            If Algoritmo = Enumeraciones.AlgoritmoFractal.SIMONE_ATTRACTOR Then
                                ' Simone reads only ConstanteC. ConstanteD is not read in this
                                ' branch.
                                TXTValorA.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteC.Real, 17, True)
                                TXTValorB.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteC.Imaginary, 17, True)
                                ' C and D are set to "0" rather than cleared, so the hidden boxes
                                ' still hold a number.
                                TXTValorC.Text = "0"
                                TXTValorD.Text = "0"
                                LBLValorA.Text = "A:"
                                LBLValorB.Text = "B:"
                                TXTValorC.Visible = False
                                TXTValorD.Visible = False
                                LBLValorC.Visible = False
                                LBLValorD.Visible = False
                                ' The attractor combo must contain the item "Simone" exactly, and
                                ' the Lorenz case below needs "Lorenz".
                                CBTipoAtractor.SelectedItem = "Simone"
                            Else
                                TXTValorA.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteC.Real, 17, True)
                                TXTValorB.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteC.Imaginary, 17, True)
                                TXTValorC.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteD.Real, 17, True)
                                TXTValorD.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteD.Imaginary, 17, True)
                                ' The Lorenz labels replace A: to D:. DESHABILITADO restores the
                                ' letter labels, because this branch renames all four of them.
                                LBLValorA.Text = "Sigma:"
                                LBLValorB.Text = "Rho:"
                                LBLValorC.Text = "Beta:"
                                LBLValorD.Text = "DT:"
                                ' C and D are shown again here because an earlier Simone image may
                                ' have hidden them.
                                TXTValorC.Visible = True
                                TXTValorD.Visible = True
                                LBLValorC.Visible = True
                                LBLValorD.Visible = True
                                CBTipoAtractor.SelectedItem = "Lorenz"
                            End If

                            TCFractales.SelectedTab = TPAtractor
                        ' Mandelbox 2D fills only text fields, an XRay box and a method combo.
                        ' After the tab is selected, EstableceLimitesCapaMandelbox2D receives the
                        ' scale value.
                        Case Consultas.EsFamiliaMandelbox2D(Algoritmo)
                            TXTRadioEscapeMandelbox2D.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.RadioEscape, 17, True)
                            ' Mandelbox 2D reuses generic parameters. ConstanteR.Real fills the
                            ' fixed-radius field, ConstanteR.Imaginary the minimum-radius field,
                            ' ZInicial.Real the Z-layer field and ExponenteDeZ the scale field.
                            TXTRFijoMandelbox2D.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteR.Real, 17, True)
                            TXTRMinimoMandelbox2D.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteR.Imaginary, 17, True)
                            TXTCapaZMandelbox2D.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ZInicial.Real, 17, True)
                            TXTEscalaMandelbox2D.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ExponenteDeZ, 17, True)
                            ' Each of the three methods has an XRay value, and any of them checks
                            ' this box.
                            CHKXRayMandelbox2D.Checked = (Algoritmo = Enumeraciones.AlgoritmoFractal.MANDELBOX2DORIGINALXRAY Or Algoritmo = Enumeraciones.AlgoritmoFractal.MANDELBOX2DROUNDEDXRAY Or Algoritmo = Enumeraciones.AlgoritmoFractal.MANDELBOX2DSQUAREDXRAY)

                            ' Each method entry covers its plain value and its XRay value. Any
                            ' other value leaves the combo's selection unchanged.
                            Select Case True
                                ' Each case pairs a plain value with its XRay value. The first
                                ' case that is true sets the method, and the XRay box above is set
                                ' on its own.
                                Case (Algoritmo = Enumeraciones.AlgoritmoFractal.MANDELBOX2DORIGINAL Or Algoritmo = Enumeraciones.AlgoritmoFractal.MANDELBOX2DORIGINALXRAY)
                                    CBMetodoMB2D.SelectedItem = "Original"
                                Case (Algoritmo = Enumeraciones.AlgoritmoFractal.MANDELBOX2DROUNDED Or Algoritmo = Enumeraciones.AlgoritmoFractal.MANDELBOX2DROUNDEDXRAY)
                                    ' The two mutation methods use resource texts, while
                                    ' "Original" is a fixed string. All three must match the
                                    ' combo's items exactly.
                                    CBMetodoMB2D.SelectedItem = Recursos.GetString("FRMParametros_MutacionR", CIRecursos)
                                Case (Algoritmo = Enumeraciones.AlgoritmoFractal.MANDELBOX2DSQUARED Or Algoritmo = Enumeraciones.AlgoritmoFractal.MANDELBOX2DSQUAREDXRAY)
                                    CBMetodoMB2D.SelectedItem = Recursos.GetString("FRMParametros_MutacionS", CIRecursos)
                            End Select

                            ' The tab is selected before the layer limits are set, so those limits
                            ' are applied to the tab that is already showing.
                            TCFractales.SelectedTab = TPMandelbox2D

                            ' The layer limits are derived from the scale value (ExponenteDeZ),
                            ' after the layer text has already been filled.
                            EstableceLimitesCapaMandelbox2D(MainFormInstance.FRMActivo._Parametros.ExponenteDeZ)
                        ' IFS images fill the function system combo and up to eight rows of
                        ' coefficients A to F plus a P value. An empty row may be added to the
                        ' stored transformations.
                        Case Consultas.EsFamiliaIFS(Algoritmo)
                            ' This is a plain Select Case on the enum value, so each named IFS
                            ' algorithm maps to one resource text for the combo.
                            Select Case Algoritmo
                                Case Enumeraciones.AlgoritmoFractal.IFS_BARNSLEY_FERN
                                    ' Each text is looked up with CIRecursos. The combo's items
                                    ' must hold the same texts for the lookup to find an entry.
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_HelechoBarnsley", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_BARNSLEY_DRAGON
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_DragonBarnsley", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_HEIGHWAY_DRAGON
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_DragonHeighway", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_GOLDEN_DRAGON
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_DragonDorado", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_LEVY_CURVE
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_CurvaLevy", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_KOCH_CURVE
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_CurvaKoch", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_KIESSWETTER_CURVE
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_CurvaKiesswetter", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_CANTOR_SET
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_ConjuntoCantor", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_CRABS_PROCESSION
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_ProcesionCangrejos", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_SIERPINSKI_TRIANGLE
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_TrianguloSierpinski", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_VEGETAL_TAPESTRY
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_TapizVegetal", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_MAPLE_LEAF
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_HojaArce", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_TREE_01
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_Arbol01", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_TREE_02
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_Arbol02", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_TREE_03
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_Arbol03", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_PENTADENDRITE
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_Pentadendrita", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_LEAF
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_Hoja", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_TWIG
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_Rama", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_TREE_04
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_Arbol04", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_SIERPINSKI_ITERATIONS
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_IteracionesSierpinski", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_SIERPINSKI_CARPET
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_AlfombraSierpinski", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_SIERPINSKI_PENTAGON
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_PentagonoSierpinski", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_KOCH_SNOWFLAKE
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_CopoKoch", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_KOCH_ANTI_SNOWFLAKE
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_AntiCopoKoch", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_LEVY_DIAMONDS
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_DiamanteLevy", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_Z2_GOLDEN_DRAGON
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_DragonAureoZ2", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_Z2_HEIGHWAY_DRAGON
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_DragonHeighwayZ2", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_TWIN_DRAGON
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_DragonGemelo", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_SPACE_FILLING_CURVE
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_CurvaSpaceFilling", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_SYMMETRIC_BINARY_TREE
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_ArbolBinarioSimetrico", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_TERDRAGON
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_Terdragon", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_MC_WORTER_PENTIGREE
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_PentigreeMcWorter", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_FUDGEFLAKE
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_CopoFudge", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_FLOW_SNAKE
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_RastroSerpiente", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_DURER_PENTAGONS
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_PentagonosDurer", CIRecursos)
                                Case Enumeraciones.AlgoritmoFractal.IFS_LEVY_CURVE_TREE
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("FRMParametros_IFS_ArbolCurvaLevy", CIRecursos)
                                Case Else
                                    ' Any IFS algorithm without its own case is listed as the
                                    ' custom entry. That text is looked up under CIGuardar rather
                                    ' than CIRecursos, so the list entry must use the same text.
                                    CBSistemaFunciones.SelectedItem = Recursos.GetString("General_Personalizado", CIGuardar)
                            End Select

                            ' The P values of the shown transformations are summed and compared
                            ' with this bound to decide whether an empty slot is added.
                            Const MARGEN = 100.0#
                            ' Only the slots at indexes 0 to 7 add their P to this sum. Extra
                            ' transformations beyond index 7 neither show nor count toward MARGEN.
                            Dim AcumuladoP As Double = 0.0#
                            ' ModoDinamico ends as the index of the last transformation whose P is
                            ' exactly 0, since later slots overwrite earlier ones. It stays -1
                            ' when there is none. Below, it is only tested against -1.
                            Dim ModoDinamico As Integer = -1

                            ' Only the first eight transformations have controls (TXT00 to TXT07),
                            ' so entries beyond index 7 are not shown. Transformaciones must not
                            ' be Nothing, because its Length is read for every slot.
                            If MainFormInstance.FRMActivo._Parametros.Transformaciones.Length >= 1 Then
                                ' Example: P values of 0.25 and 0.5 at indexes 0 and 1 bring
                                ' AcumuladoP to 0.75 after the second block.
                                AcumuladoP += MainFormInstance.FRMActivo._Parametros.Transformaciones(0).P
                                ' The test is exact, so a P such as 0.0001 does not count as zero.
                                If (MainFormInstance.FRMActivo._Parametros.Transformaciones(0).P = 0.0#) Then
                                    ModoDinamico = 0
                                End If

                                ' Each text box's letter matches the coefficient it shows. Row 00
                                ' holds transformation 0.
                                TXT00A.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(0).A, 17, True)
                                TXT00B.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(0).B, 17, True)
                                TXT00C.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(0).C, 17, True)
                                TXT00D.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(0).D, 17, True)
                                TXT00E.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(0).E, 17, True)
                                TXT00F.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(0).F, 17, True)
                                TXT00P.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(0).P, 17, True)
                                ' Every present slot is enabled with True and every absent one
                                ' disabled with False, so all eight rows get an enablement call
                                ' each time this branch runs.
                                HabilitaControlesTransformacion(0, True)
                            Else
                                ' Absent slots show "0" in every field and are disabled. This way
                                ' no value from a previously shown image stays in them.
                                TXT00A.Text = "0"
                                TXT00B.Text = "0"
                                TXT00C.Text = "0"
                                TXT00D.Text = "0"
                                TXT00E.Text = "0"
                                TXT00F.Text = "0"
                                TXT00P.Text = "0"
                                HabilitaControlesTransformacion(0, False)
                            End If

                            ' Each later block repeats slot 0's pattern for the next index. Slot N
                            ' exists only when Length is at least N + 1, so with Length 2 this
                            ' block runs and the one for index 2 does not.
                            If MainFormInstance.FRMActivo._Parametros.Transformaciones.Length >= 2 Then
                                AcumuladoP += MainFormInstance.FRMActivo._Parametros.Transformaciones(1).P
                                If (MainFormInstance.FRMActivo._Parametros.Transformaciones(1).P = 0.0#) Then
                                    ' A later zero overwrites this index. With P values 0, 40, 0,
                                    ' ModoDinamico ends at 2, not 0.
                                    ModoDinamico = 1
                                End If

                                TXT01A.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(1).A, 17, True)
                                TXT01B.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(1).B, 17, True)
                                TXT01C.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(1).C, 17, True)
                                TXT01D.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(1).D, 17, True)
                                TXT01E.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(1).E, 17, True)
                                TXT01F.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(1).F, 17, True)
                                TXT01P.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(1).P, 17, True)
                                HabilitaControlesTransformacion(1, True)
                            Else
                                TXT01A.Text = "0"
                                TXT01B.Text = "0"
                                TXT01C.Text = "0"
                                TXT01D.Text = "0"
                                TXT01E.Text = "0"
                                TXT01F.Text = "0"
                                TXT01P.Text = "0"
                                HabilitaControlesTransformacion(1, False)
                            End If

                            If MainFormInstance.FRMActivo._Parametros.Transformaciones.Length >= 3 Then
                                AcumuladoP += MainFormInstance.FRMActivo._Parametros.Transformaciones(2).P
                                If (MainFormInstance.FRMActivo._Parametros.Transformaciones(2).P = 0.0#) Then
                                    ModoDinamico = 2
                                End If

                                TXT02A.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(2).A, 17, True)
                                TXT02B.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(2).B, 17, True)
                                TXT02C.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(2).C, 17, True)
                                TXT02D.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(2).D, 17, True)
                                TXT02E.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(2).E, 17, True)
                                TXT02F.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(2).F, 17, True)
                                TXT02P.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(2).P, 17, True)
                                HabilitaControlesTransformacion(2, True)
                            Else
                                TXT02A.Text = "0"
                                TXT02B.Text = "0"
                                TXT02C.Text = "0"
                                TXT02D.Text = "0"
                                TXT02E.Text = "0"
                                TXT02F.Text = "0"
                                TXT02P.Text = "0"
                                HabilitaControlesTransformacion(2, False)
                            End If

                            ' With three transformations, this test fails for index 3 and every
                            ' later one, so rows 03 to 07 show zeros and are disabled.
                            If MainFormInstance.FRMActivo._Parametros.Transformaciones.Length >= 4 Then
                                AcumuladoP += MainFormInstance.FRMActivo._Parametros.Transformaciones(3).P
                                If (MainFormInstance.FRMActivo._Parametros.Transformaciones(3).P = 0.0#) Then
                                    ModoDinamico = 3
                                End If

                                TXT03A.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(3).A, 17, True)
                                TXT03B.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(3).B, 17, True)
                                TXT03C.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(3).C, 17, True)
                                TXT03D.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(3).D, 17, True)
                                TXT03E.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(3).E, 17, True)
                                TXT03F.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(3).F, 17, True)
                                TXT03P.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(3).P, 17, True)
                                HabilitaControlesTransformacion(3, True)
                            Else
                                TXT03A.Text = "0"
                                TXT03B.Text = "0"
                                TXT03C.Text = "0"
                                TXT03D.Text = "0"
                                TXT03E.Text = "0"
                                TXT03F.Text = "0"
                                TXT03P.Text = "0"
                                HabilitaControlesTransformacion(3, False)
                            End If

                            ' With five transformations, Length 5 passes here for index 4 and
                            ' fails for indexes 5 to 7.
                            If MainFormInstance.FRMActivo._Parametros.Transformaciones.Length >= 5 Then
                                AcumuladoP += MainFormInstance.FRMActivo._Parametros.Transformaciones(4).P
                                If (MainFormInstance.FRMActivo._Parametros.Transformaciones(4).P = 0.0#) Then
                                    ModoDinamico = 4
                                End If

                                TXT04A.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(4).A, 17, True)
                                TXT04B.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(4).B, 17, True)
                                TXT04C.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(4).C, 17, True)
                                TXT04D.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(4).D, 17, True)
                                TXT04E.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(4).E, 17, True)
                                TXT04F.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(4).F, 17, True)
                                TXT04P.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(4).P, 17, True)
                                HabilitaControlesTransformacion(4, True)
                            Else
                                TXT04A.Text = "0"
                                TXT04B.Text = "0"
                                TXT04C.Text = "0"
                                TXT04D.Text = "0"
                                TXT04E.Text = "0"
                                TXT04F.Text = "0"
                                TXT04P.Text = "0"
                                HabilitaControlesTransformacion(4, False)
                            End If

                            ' Each block adds its P before the zero test, so a zero P adds nothing
                            ' to AcumuladoP but still blocks the extra slot.
                            If MainFormInstance.FRMActivo._Parametros.Transformaciones.Length >= 6 Then
                                AcumuladoP += MainFormInstance.FRMActivo._Parametros.Transformaciones(5).P
                                If (MainFormInstance.FRMActivo._Parametros.Transformaciones(5).P = 0.0#) Then
                                    ModoDinamico = 5
                                End If

                                TXT05A.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(5).A, 17, True)
                                TXT05B.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(5).B, 17, True)
                                TXT05C.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(5).C, 17, True)
                                TXT05D.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(5).D, 17, True)
                                TXT05E.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(5).E, 17, True)
                                TXT05F.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(5).F, 17, True)
                                TXT05P.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(5).P, 17, True)
                                HabilitaControlesTransformacion(5, True)
                            Else
                                TXT05A.Text = "0"
                                TXT05B.Text = "0"
                                TXT05C.Text = "0"
                                TXT05D.Text = "0"
                                TXT05E.Text = "0"
                                TXT05F.Text = "0"
                                TXT05P.Text = "0"
                                HabilitaControlesTransformacion(5, False)
                            End If

                            ' Index 6 is reached only with seven or more transformations.
                            If MainFormInstance.FRMActivo._Parametros.Transformaciones.Length >= 7 Then
                                AcumuladoP += MainFormInstance.FRMActivo._Parametros.Transformaciones(6).P
                                If (MainFormInstance.FRMActivo._Parametros.Transformaciones(6).P = 0.0#) Then
                                    ModoDinamico = 6
                                End If

                                TXT06A.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(6).A, 17, True)
                                TXT06B.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(6).B, 17, True)
                                TXT06C.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(6).C, 17, True)
                                TXT06D.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(6).D, 17, True)
                                TXT06E.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(6).E, 17, True)
                                TXT06F.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(6).F, 17, True)
                                TXT06P.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(6).P, 17, True)
                                HabilitaControlesTransformacion(6, True)
                            Else
                                TXT06A.Text = "0"
                                TXT06B.Text = "0"
                                TXT06C.Text = "0"
                                TXT06D.Text = "0"
                                TXT06E.Text = "0"
                                TXT06F.Text = "0"
                                TXT06P.Text = "0"
                                HabilitaControlesTransformacion(6, False)
                            End If

                            ' Index 7 is the last row with controls. With Length 8 or more, no
                            ' empty slot is added below, because the Length < 8 test fails.
                            If MainFormInstance.FRMActivo._Parametros.Transformaciones.Length >= 8 Then
                                AcumuladoP += MainFormInstance.FRMActivo._Parametros.Transformaciones(7).P
                                If (MainFormInstance.FRMActivo._Parametros.Transformaciones(7).P = 0.0#) Then
                                    ModoDinamico = 7
                                End If

                                TXT07A.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(7).A, 17, True)
                                TXT07B.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(7).B, 17, True)
                                TXT07C.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(7).C, 17, True)
                                TXT07D.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(7).D, 17, True)
                                TXT07E.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(7).E, 17, True)
                                TXT07F.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(7).F, 17, True)
                                TXT07P.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(7).P, 17, True)
                                HabilitaControlesTransformacion(7, True)
                            Else
                                TXT07A.Text = "0"
                                TXT07B.Text = "0"
                                TXT07C.Text = "0"
                                TXT07D.Text = "0"
                                TXT07E.Text = "0"
                                TXT07F.Text = "0"
                                TXT07P.Text = "0"
                                HabilitaControlesTransformacion(7, False)
                            End If

                            ' An extra empty slot is offered only when three things hold: the P
                            ' values sum below MARGEN, no transformation has P exactly 0, and
                            ' fewer than eight transformations exist. Example: P = 30, 30, 20 sums
                            ' to 80 with none at zero, so a fourth slot is added. P = 50, 50 sums
                            ' to 100, so nothing is added. P = 60, 0 has a zero, so nothing is
                            ' added.
                            If (AcumuladoP < MARGEN) AndAlso (ModoDinamico = -1) AndAlso
                                    (MainFormInstance.FRMActivo._Parametros.Transformaciones.Length < 8) Then
                                ' ReDim Preserve takes an inclusive upper bound, so passing the
                                ' current Length grows the array by exactly one. Example: three
                                ' transformations (indexes 0 to 2) become four (0 to 3). This
                                ' writes into the active form's _Parametros, so filling the panel
                                ' changes the stored parameters as well as the controls.
                                ReDim Preserve MainFormInstance.FRMActivo._Parametros.Transformaciones(MainFormInstance.FRMActivo._Parametros.Transformaciones.Length)
                                ' After the resize, Length - 1 is the index of the new last
                                ' element. It is set to Nothing so the slot holds the element
                                ' type's default value.
                                MainFormInstance.FRMActivo._Parametros.Transformaciones(MainFormInstance.FRMActivo._Parametros.Transformaciones.Length - 1) = Nothing
                                ' The text boxes for this index already show "0", set by the Else
                                ' branch above, because the slot did not exist when the fields
                                ' were filled. Only its controls need enabling here.
                                HabilitaControlesTransformacion(MainFormInstance.FRMActivo._Parametros.Transformaciones.Length - 1, True)
                            End If

                            TCFractales.SelectedTab = TPIFS
                        ' Formula images take their layout from the stored formula. Its name
                        ' selects the list entry, its conditions decide which fields are shown and
                        ' its pre-operations can hide the initial Z.
                        Case Consultas.EsFamiliaFormula(Algoritmo)
                            ' The prefix is the General_Formula text with one trailing space, and
                            ' it is used for both the default name and any stored name.
                            Dim PrefijoNombre As String = Recursos.GetString("General_Formula", CIRecursos) & " "
                            Dim NombreFormula As String

                            ' The stored name is compared with the default text under CIGuardar,
                            ' but the displayed default text is taken under CIMostrar. In both
                            ' cases the item looked up is the General_Formula text, one space,
                            ' then the name. That string must equal an LBFormulas entry exactly.
                            If MainFormInstance.FRMActivo._Parametros.Formula.Nombre = Recursos.GetString("General_STRPorDefecto", CIGuardar) Then
                                ' A stored name equal to the default text under CIGuardar is shown
                                ' with the CIMostrar default text after the prefix.
                                NombreFormula = PrefijoNombre & Recursos.GetString("General_STRPorDefecto", CIMostrar)
                            Else
                                ' Any other name is added after the prefix as stored. If the
                                ' prefix were "Formula " and the name "Test", the item sought
                                ' would be "Formula Test".
                                NombreFormula = PrefijoNombre & MainFormInstance.FRMActivo._Parametros.Formula.Nombre
                            End If

                            ' The list must contain the composed string exactly for this selection
                            ' to match.
                            LBFormulas.SelectedItem = NombreFormula

                            Dim TieneCondicionRadio As Boolean = False
                            Dim TieneCondicionTolerancia As Boolean = False
                            ' A RADIO condition enables the escape radius field and a TOLERANCIA
                            ' condition enables the tolerance field. The loop stops once both
                            ' kinds have been seen. A formula with no conditions leaves both
                            ' fields disabled and empty.
                            For Each Condicion In MainFormInstance.FRMActivo._Parametros.Formula.Condiciones
                                ' Conditions of any other Tipo set neither flag and do not affect
                                ' either field.
                                If Condicion.Tipo = Enumeraciones.TipoCondicion.RADIO Then
                                    TieneCondicionRadio = True
                                ElseIf Condicion.Tipo = Enumeraciones.TipoCondicion.TOLERANCIA Then
                                    TieneCondicionTolerancia = True
                                End If

                                If TieneCondicionRadio AndAlso TieneCondicionTolerancia Then
                                    ' The loop stops early once both kinds have been seen. With
                                    ' fewer kinds present, it runs through every condition.
                                    Exit For
                                End If
                            Next

                            ' The escape radius field is shown only for formulas with an ESCAPE
                            ' condition.
                            If TieneCondicionRadio Then
                                TXTRadioEscapeFormula.Enabled = True
                                TXTRadioEscapeFormula.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.RadioEscape, 17, True)
                            Else
                                TXTRadioEscapeFormula.Enabled = False
                                ' Assigning Nothing to Text leaves the box empty, so a formula
                                ' without that condition shows no stale radius.
                                TXTRadioEscapeFormula.Text = Nothing
                            End If

                            ' The tolerance field is shown only for formulas with a TOLERANCIA
                            ' condition.
                            If TieneCondicionTolerancia Then
                                TXTToleranciaFormula.Enabled = True
                                TXTToleranciaFormula.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Tolerancia, 17, True)
                            Else
                                TXTToleranciaFormula.Enabled = False
                                ' The tolerance box is emptied the same way when the formula has
                                ' no TOLERANCIA condition.
                                TXTToleranciaFormula.Text = Nothing
                            End If

                            ' The Formula tab follows the Julia-style layout, but the initial Z
                            ' depends on OperacionesPrev as well as on the mode.
                            If Consultas.EsModoMandelbrot(Algoritmo) Then
                                CHKJuliaFormula.Checked = False
                                TXTCRealFormula.Enabled = False
                                TXTCImaginariaFormula.Enabled = False

                                ' The initial Z fields are shown and editable unless a
                                ' pre-operation starts by assigning the stage input variable. In
                                ' that case they are disabled and left blank. With no
                                ' OperacionesPrev, they are always shown.
                                Dim PrintZ As Boolean = True
                                ' IsNullOrEmpty covers both Nothing and an empty string, so
                                ' ToUpper below never runs on Nothing and PrintZ stays True in
                                ' both cases.
                                If Not String.IsNullOrEmpty(MainFormInstance.FRMActivo._Parametros.Formula.OperacionesPrev) Then
                                    ' Both this text and the variable letter are upper-cased, so
                                    ' the match ignores case.
                                    Dim PrecalculoFiltrado = MainFormInstance.FRMActivo._Parametros.Formula.OperacionesPrev.ToUpper
                                    ' If no variable has Uso ITERACION, IdVariableZ stays
                                    ' Nothing and the searched prefix is just "=". Only an
                                    ' operation that itself starts with "=" would then match.
                                    Dim IdVariableZ As String = Nothing
                                    ' Only the first variable whose Uso is ITERACION supplies the
                                    ' letter. Any later one is ignored because of Exit For.
                                    For Each Variable In MainFormInstance.FRMActivo._Parametros.Formula.Variables
                                        If Variable.Uso = Enumeraciones.UsoVariable.ITERACION Then
                                            IdVariableZ = Variable.Letra.ToUpper
                                            Exit For
                                        End If
                                    Next

                                    ' Removing spaces makes "Z = ..." and "Z=..." compare the
                                    ' same.
                                    PrecalculoFiltrado = Replace(PrecalculoFiltrado, " ", Nothing)
                                    ' A ":" is turned into a line break, so the Split below treats
                                    ' ":" and a line break alike as operation separators.
                                    PrecalculoFiltrado = Replace(PrecalculoFiltrado, ":", vbNewLine)

                                    ' vbNewLine is the same separator that replaced each ":"
                                    ' above. Those positions therefore always split, while line
                                    ' breaks already in OperacionesPrev split only if they use
                                    ' that same sequence.
                                    Dim StrSeparateOperations As String() = Split(PrecalculoFiltrado, vbNewLine)
                                    For Each Operation In StrSeparateOperations
                                        ' InStr is 1-based, so a result of 1 means the operation
                                        ' starts with the variable letter followed by "=".
                                        ' Example: "z = c*2 : w = 1" becomes "Z=C*2" and "W=1",
                                        ' and the first one matches. "ZZ=1" does not match,
                                        ' because "Z=" is found at position 2.
                                        If InStr(Operation, IdVariableZ & "=") = 1 Then
                                            ' A single matching operation is enough. Exit For
                                            ' stops the scan, and the initial Z fields are
                                            ' disabled and blanked below.
                                            PrintZ = False
                                            Exit For
                                        End If
                                    Next
                                End If

                                ' PrintZ governs both enablement and the text, so a hidden initial
                                ' Z is both locked and empty.
                                TXTZRealFormula.Enabled = PrintZ
                                TXTZImaginariaFormula.Enabled = PrintZ

                                ' If with three arguments evaluates only the branch it returns, so
                                ' FormateaNumero is not called when PrintZ is False.
                                TXTZRealFormula.Text = If(PrintZ, FormateaNumero(MainFormInstance.FRMActivo._Parametros.ZInicial.Real, 17, True), Nothing)
                                TXTZImaginariaFormula.Text = If(PrintZ, FormateaNumero(MainFormInstance.FRMActivo._Parametros.ZInicial.Imaginary, 17, True), Nothing)

                                If Not IsNothing(CHKJuliterFormula.Tag) Then
                                    ' Same Tag rule as for CHKJuliterMandelbrot.
                                    If CType(CHKJuliterFormula.Tag, Object())(1).ToString <> MainFormInstance.FRMActivo.IdentificadorFRM OrElse (MainFormInstance.FRMActivo._Parametros.IteracionJ < MainFormInstance.FRMActivo._Parametros.Iteraciones AndAlso (CInt(CType(CHKJuliterFormula.Tag, Object())(0)) <> MainFormInstance.FRMActivo._Parametros.IteracionJ)) Then
                                        CHKJuliterFormula.Tag = Nothing
                                    End If
                                End If

                                ' Juliter on the Formula tab follows the same rule as the other
                                ' Julia-style tabs: enabled in Mandelbrot mode, checked when
                                ' IteracionJ < Iteraciones.
                                CHKJuliterFormula.Enabled = True
                                CHKJuliterFormula.Checked = (MainFormInstance.FRMActivo._Parametros.IteracionJ < MainFormInstance.FRMActivo._Parametros.Iteraciones)
                                HSBIteracionJuliterFormula.Enabled = CHKJuliterFormula.Checked
                            Else
                                ' In Julia mode the initial Z fields are locked and blanked,
                                ' whatever OperacionesPrev contains.
                                CHKJuliaFormula.Checked = True
                                TXTCRealFormula.Enabled = True
                                TXTCImaginariaFormula.Enabled = True
                                TXTZRealFormula.Enabled = False
                                TXTZImaginariaFormula.Enabled = False

                                CHKJuliterFormula.Enabled = False
                                HSBIteracionJuliterFormula.Enabled = False

                                ' In Julia mode the Z boxes are emptied here rather than filled
                                ' with ZInicial, unlike the other tabs, where Julia mode still
                                ' shows it.
                                TXTZRealFormula.Text = Nothing
                                TXTZImaginariaFormula.Text = Nothing
                            End If

                            ' Plane, C and the juliter constant are written after the mode switch,
                            ' in both modes.
                            CBPlanoFormula.SelectedIndex = CInt(MainFormInstance.FRMActivo._Parametros.Plano)
                            TXTCRealFormula.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteC.Real, 17, True)
                            TXTCImaginariaFormula.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteC.Imaginary, 17, True)
                            TXTJuliterRealFormula.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteJ.Real, 17, True)
                            TXTJuliterImaginariaFormula.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ConstanteJ.Imaginary, 17, True)

                            ' Same Maximum-then-Value order. Example: Iteraciones 64 with
                            ' IteracionJ 64 puts the thumb at 64, with the check box unchecked.
                            HSBIteracionJuliterFormula.Maximum = Math.Max(MainFormInstance.FRMActivo._Parametros.Iteraciones, 1) + HSBIteracionJuliterFormula.LargeChange - 1
                            HSBIteracionJuliterFormula.Value = CInt(Clamp(MainFormInstance.FRMActivo._Parametros.IteracionJ, HSBIteracionJuliterFormula.Minimum, MainFormInstance.FRMActivo._Parametros.Iteraciones))

                            TCFractales.SelectedTab = TPFormula
                    End Select

                    ' For Buddhabrot and attractor images the label switches to the
                    ' FRMParametros_Puntos text. The field stays editable only for plain
                    ' BUDDHABROT, ANTIBUDDHABROT and the attractors. The homogeneous Buddhabrot
                    ' variants disable it.
                    If Consultas.EsFamiliaBuddhabrot(Algoritmo) OrElse Consultas.EsFamiliaAtractor(Algoritmo) Then
                        LBLIteraciones.Text = Recursos.GetString("FRMParametros_Puntos", CIRecursos)
                        ' Example: BUDDHABROT_HOMOGENEO sets Habilitar to False, so the points
                        ' field is shown but cannot be edited. An attractor sets it to True.
                        Dim Habilitar As Boolean = (Algoritmo = Enumeraciones.AlgoritmoFractal.BUDDHABROT OrElse Algoritmo = Enumeraciones.AlgoritmoFractal.ANTIBUDDHABROT OrElse Consultas.EsFamiliaAtractor(Algoritmo))

                        LBLIteraciones.Enabled = Habilitar
                        TXTIteraciones.Enabled = Habilitar
                    Else
                        ' Every other family restores the iterations label and enables the field,
                        ' undoing any change left by an earlier Buddhabrot or attractor image.
                        LBLIteraciones.Text = Recursos.GetString("FRMParametros_Iteraciones", CIRecursos)
                        LBLIteraciones.Enabled = True
                        TXTIteraciones.Enabled = True
                    End If

                    ' Only direct children of the selected tab are checked. Text boxes inside
                    ' nested containers are not reached. The type test compares type names, so it
                    ' matches TextBox itself but not classes derived from it. When the measured
                    ' text is wider than the box, Select(0, 0) puts the caret at the start so the
                    ' leading characters are the visible ones.
                    For Each c In TCFractales.SelectedTab.Controls
                        If c.GetType.Name = GetType(TextBox).Name Then
                            Dim Ctrl = CType(c, TextBox)
                            ' The text is measured in the box's own font and compared with its
                            ' client width, which excludes the border.
                            Dim Measure As Size = TextRenderer.MeasureText(Ctrl.Text, Ctrl.Font)
                            If Measure.Width > Ctrl.ClientSize.Width Then
                                ' Select with a length of 0 only moves the caret, so no text is
                                ' highlighted.
                                Ctrl.Select(0, 0)
                            End If
                        End If
                    Next

                    ' Same check for the shared centre, zoom and iteration fields.
                    For Each c In GBConfiguracion.Controls
                        If c.GetType.Name = GetType(TextBox).Name Then
                            Dim Ctrl = CType(c, TextBox)
                            Dim Measure As Size = TextRenderer.MeasureText(Ctrl.Text, Ctrl.Font)
                            If Measure.Width > Ctrl.ClientSize.Width Then
                                Ctrl.Select(0, 0)
                            End If
                        End If
                    Next

                    ' Values are filled even while a canvas is being processed. Only the editing
                    ' controls are disabled then. BTNVerFormula and BTNRestablecer are enabled
                    ' regardless.
                    Dim Habilitado As Boolean = Not MainFormInstance.FRMLienzoProcesandose()
                    ' GBConfiguracion holds the shared centre, zoom and iterations fields, and
                    ' TCFractales holds every family tab. These two flags together gate all
                    ' editing on the form.
                    GBConfiguracion.Enabled = Habilitado
                    TCFractales.Enabled = Habilitado
                    BTNAplicar.Enabled = Habilitado

                    ' Aplicar is bold only while CalculoPendiente is set. CALCULANDO and
                    ' DESHABILITADO always set it back to regular.
                    If MainFormInstance.FRMActivo.CalculoPendiente Then
                        ' A new Font is built from the current one with only the style changed, so
                        ' family and size carry over.
                        BTNAplicar.Font = New Font(BTNAplicar.Font, FontStyle.Bold)
                    Else
                        BTNAplicar.Font = New Font(BTNAplicar.Font, FontStyle.Regular)
                    End If

                    ' BTNVerFormula and BTNRestablecer are enabled on this path whatever
                    ' FRMLienzoProcesandose returns.
                    BTNVerFormula.Enabled = True
                    BTNRestablecer.Enabled = True
                Else
                    ' With no usable canvas, the controls are cleared through the DESHABILITADO
                    ' branch. The nested call saves and restores TraspasandoEstado itself, so the
                    ' flag is still True when it returns here.
                    ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO)
                End If
            ' During a calculation, the fields keep their values and only editing is blocked.
            ' BTNVerFormula stays available here, unlike in DESHABILITADO.
            Case Enumeraciones.ModoConfiguracionFormularios.CALCULANDO
                ' CALCULANDO changes no text box or selection, so the values from the last
                ' PROCESANDO or ACTUALIZADO call stay on screen.
                BTNAplicar.Enabled = False
                BTNAplicar.Font = New Font(BTNAplicar.Font, FontStyle.Regular)
                BTNVerFormula.Enabled = True
                ' Restablecer is disabled while calculating, unlike BTNVerFormula, which stays
                ' enabled.
                BTNRestablecer.Enabled = False
                GBConfiguracion.Enabled = False
                TCFractales.Enabled = False
            Case Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO
                ' The transformation panel is scrolled back to its first column, and PerformLayout
                ' applies the new offset.
                PTransformaciones.HorizontalScroll.Value = 0
                PTransformaciones.PerformLayout()

                ' All four buttons are put in their inactive state before any field is cleared,
                ' and Aplicar loses any bold style.
                BTNAplicar.Enabled = False
                BTNAplicar.Font = New Font(BTNAplicar.Font, FontStyle.Regular)
                BTNVerFormula.Enabled = False
                BTNRestablecer.Enabled = False

                TCFractales.Enabled = False
                GBConfiguracion.Enabled = False

                ' Every Julia box is unchecked. The text boxes these boxes would lock or unlock
                ' keep their current Enabled state, since both containers were just disabled.
                CHKJuliaSet.Checked = False
                CHKJuliaPhoenix.Checked = False
                CHKJuliaNova.Checked = False
                CHKJuliaBShip.Checked = False
                CHKJuliaSpider.Checked = False
                CHKJuliaManowar.Checked = False
                CHKJuliaLambda.Checked = False
                CHKJuliaMagnet.Checked = False
                CHKJuliaFormula.Checked = False

                ' An index of -1 leaves each plane combo with no selection.
                CBPlanoMandelbrot.SelectedIndex = -1
                ' The same -1 reset is applied to each of the eleven plane combos, so no plane
                ' remains selected on any tab.
                CBPlanoPhoenix.SelectedIndex = -1
                CBPlanoFatou.SelectedIndex = -1
                CBPlanoNova.SelectedIndex = -1
                CBPlanoBShip.SelectedIndex = -1
                CBPlanoSpider.SelectedIndex = -1
                CBPlanoManowar.SelectedIndex = -1
                CBPlanoLambda.SelectedIndex = -1
                CBPlanoMagnet.SelectedIndex = -1
                CBPlanoIRF.SelectedIndex = -1
                CBPlanoCollatz.SelectedIndex = -1

                CHKJuliterMandelbrot.Checked = False
                CHKJuliterPhoenix.Checked = False
                CHKJuliterNova.Checked = False
                CHKJuliterBShip.Checked = False
                CHKJuliterSpider.Checked = False
                CHKJuliterManowar.Checked = False
                CHKJuliterLambda.Checked = False
                CHKJuliterMagnet.Checked = False

                ' Every Juliter Tag is cleared, including the Formula one, so no stored iteration
                ' or form identifier carries over to the next image.
                CHKJuliterMandelbrot.Tag = Nothing
                ' Clearing the Tags here means the next PROCESANDO or ACTUALIZADO call starts with
                ' no stored juliter data for any tab.
                CHKJuliterPhoenix.Tag = Nothing
                CHKJuliterNova.Tag = Nothing
                CHKJuliterBShip.Tag = Nothing
                CHKJuliterSpider.Tag = Nothing
                CHKJuliterManowar.Tag = Nothing
                CHKJuliterLambda.Tag = Nothing
                CHKJuliterMagnet.Tag = Nothing
                CHKJuliterFormula.Tag = Nothing

                ' The invert box is unchecked here, and the homogeneous box further down.
                CHKInvertirBuddhabrot.Checked = False

                ' An index of -1 removes the selection from each list. CHKLyapunov is unchecked
                ' alongside them.
                LBIRF.SelectedIndex = -1
                LBFormulas.SelectedIndex = -1
                LBBifurcacion.SelectedIndex = -1
                CHKLyapunov.Checked = False

                ' Clear empties each C box, so no constant from the previous image remains on any
                ' tab.
                TXTCRealMandelbrot.Clear()
                TXTCImaginariaMandelbrot.Clear()
                TXTCRealPhoenix.Clear()
                TXTCImaginariaPhoenix.Clear()
                TXTCRealFatou.Clear()
                TXTCImaginariaFatou.Clear()
                TXTCRealNova.Clear()
                TXTCImaginariaNova.Clear()
                TXTCRealBShip.Clear()
                TXTCImaginariaBShip.Clear()
                TXTCRealSpider.Clear()
                TXTCImaginariaSpider.Clear()
                TXTCRealManowar.Clear()
                TXTCImaginariaManowar.Clear()
                TXTCRealLambda.Clear()
                TXTCImaginariaLambda.Clear()
                TXTCRealMagnet.Clear()
                TXTCImaginariaMagnet.Clear()
                TXTCRealFormula.Clear()
                TXTCImaginariaFormula.Clear()

                ' All the initial Z boxes are emptied, including those on tabs whose mode switch
                ' had disabled them.
                TXTZRealMandelbrot.Clear()
                TXTZImaginariaMandelbrot.Clear()
                TXTZRealFormula.Clear()
                TXTZImaginariaFormula.Clear()
                TXTZRealPhoenix.Clear()
                TXTZImaginariaPhoenix.Clear()
                TXTZRealNova.Clear()
                TXTZImaginariaNova.Clear()
                TXTZRealBShip.Clear()
                TXTZImaginariaBShip.Clear()
                TXTZRealLambda.Clear()
                TXTZImaginariaLambda.Clear()
                TXTZRealMagnet.Clear()
                TXTZImaginariaMagnet.Clear()

                ' R is emptied on the Nova and IRF tabs, the two that show ConstanteR as a complex
                ' constant.
                TXTRRealNova.Clear()
                TXTRImaginariaNova.Clear()
                TXTRRealIRF.Clear()
                TXTRImaginariaIRF.Clear()

                TXTDRealPhoenix.Clear()
                TXTDImaginariaPhoenix.Clear()

                ' The shared iterations field is emptied here, and the shared centre and zoom
                ' fields a few lines below.
                TXTIteraciones.Clear()
                TXTExponenteBShip.Clear()
                TXTExponenteSpider.Clear()
                TXTExponenteManowar.Clear()
                TXTExponenteLambda.Clear()
                TXTExponenteMagnet.Clear()
                TXTExponenteCollatz.Clear()
                TXTExponenteFatou.Clear()
                TXTExponenteIRF.Clear()
                TXTExponenteMandelbrot.Clear()
                TXTExponenteNova.Clear()
                TXTExponentePhoenix.Clear()

                ' Escape radius boxes are cleared for every Julia-style tab. The Fatou, Collatz
                ' and Mandelbox 2D ones follow after the tolerance boxes.
                TXTRadioEscapeMandelbrot.Clear()
                TXTRadioEscapePhoenix.Clear()
                TXTRadioEscapeBShip.Clear()
                TXTRadioEscapeSpider.Clear()
                TXTRadioEscapeManowar.Clear()
                TXTRadioEscapeLambda.Clear()
                TXTRadioEscapeMagnet.Clear()
                TXTRadioEscapeFormula.Clear()

                ' These are the four tabs that show Tolerancia, matching the IRF, Nova, Magnet and
                ' Formula branches above.
                TXTToleranciaMagnet.Clear()
                TXTToleranciaIRF.Clear()
                TXTToleranciaNova.Clear()
                TXTToleranciaFormula.Clear()

                TXTRadioEscapeFatou.Clear()
                TXTRadioEscapeCollatz.Clear()
                TXTRadioEscapeMandelbox2D.Clear()
                TXTEscalaMandelbox2D.Clear()

                ' The three channel counts and the Buddhabrot escape radius are emptied, and the
                ' homogeneous box is unchecked.
                TXTRadioEscapeBuddhabrot.Clear()
                TXTIteracionesR.Clear()
                TXTIteracionesG.Clear()
                TXTIteracionesB.Clear()
                CHKHomogeneo.Checked = False

                ' The centre and zoom boxes are emptied, so no coordinate remains once no canvas
                ' is active.
                TXTCoordenadaCentralX.Clear()
                TXTCoordenadaCentralY.Clear()
                TXTZoom.Clear()

                ' The starting x of the bifurcation tab is emptied as well.
                TXTXInicial.Clear()

                ' The three Mandelbox 2D radius and layer fields are emptied together with its
                ' escape radius and scale above.
                TXTRFijoMandelbox2D.Clear()
                TXTRMinimoMandelbox2D.Clear()
                TXTCapaZMandelbox2D.Clear()

                TXTJuliterRealMandelbrot.Clear()
                TXTJuliterImaginariaMandelbrot.Clear()
                ' The juliter labels are restored to plain "Juliter:".
                LBLJuliterMandelbrot.Text = "Juliter:"
                ' Each tab's juliter constant is emptied and its label set back, in the same
                ' pattern as the Mandelbrot tab.
                TXTJuliterRealPhoenix.Clear()
                TXTJuliterImaginariaPhoenix.Clear()
                LBLJuliterPhoenix.Text = "Juliter:"
                TXTJuliterRealMagnet.Clear()
                TXTJuliterImaginariaMagnet.Clear()
                LBLJuliterMagnet.Text = "Juliter:"
                TXTJuliterRealNova.Clear()
                TXTJuliterImaginariaNova.Clear()
                LBLJuliterNova.Text = "Juliter:"
                TXTJuliterRealBShip.Clear()
                TXTJuliterImaginariaBShip.Clear()
                LBLJuliterBShip.Text = "Juliter:"
                TXTJuliterRealLambda.Clear()
                TXTJuliterImaginariaLambda.Clear()
                LBLJuliterLambda.Text = "Juliter:"
                TXTJuliterRealSpider.Clear()
                TXTJuliterImaginariaSpider.Clear()
                LBLJuliterSpider.Text = "Juliter:"
                TXTJuliterRealManowar.Clear()
                TXTJuliterImaginariaManowar.Clear()
                LBLJuliterManowar.Text = "Juliter:"
                TXTJuliterRealFormula.Clear()
                TXTJuliterImaginariaFormula.Clear()
                LBLJuliterFormula.Text = "Juliter:"

                ' The transformation rows are emptied rather than set to "0" as absent slots are
                ' in the IFS branch. Their enablement is not changed here.
                TXT00A.Clear()
                TXT00B.Clear()
                TXT00C.Clear()
                TXT00D.Clear()
                TXT00E.Clear()
                TXT00F.Clear()
                TXT00P.Clear()

                TXT01A.Clear()
                TXT01B.Clear()
                TXT01C.Clear()
                TXT01D.Clear()
                TXT01E.Clear()
                TXT01F.Clear()
                TXT01P.Clear()

                TXT02A.Clear()
                TXT02B.Clear()
                TXT02C.Clear()
                TXT02D.Clear()
                TXT02E.Clear()
                TXT02F.Clear()
                TXT02P.Clear()

                TXT03A.Clear()
                TXT03B.Clear()
                TXT03C.Clear()
                TXT03D.Clear()
                TXT03E.Clear()
                TXT03F.Clear()
                TXT03P.Clear()

                TXT04A.Clear()
                TXT04B.Clear()
                TXT04C.Clear()
                TXT04D.Clear()
                TXT04E.Clear()
                TXT04F.Clear()
                TXT04P.Clear()

                TXT05A.Clear()
                TXT05B.Clear()
                TXT05C.Clear()
                TXT05D.Clear()
                TXT05E.Clear()
                TXT05F.Clear()
                TXT05P.Clear()

                TXT06A.Clear()
                TXT06B.Clear()
                TXT06C.Clear()
                TXT06D.Clear()
                TXT06E.Clear()
                TXT06F.Clear()
                TXT06P.Clear()

                TXT07A.Clear()
                TXT07B.Clear()
                TXT07C.Clear()
                TXT07D.Clear()
                TXT07E.Clear()
                TXT07F.Clear()
                TXT07P.Clear()

                ' The Magnet, IRF method, Mandelbox 2D method and function system combos all lose
                ' their selection.
                CBTipoMagnet.SelectedIndex = -1

                CBMetodoIRF.SelectedIndex = -1

                CBMetodoMB2D.SelectedIndex = -1

                CBSistemaFunciones.SelectedIndex = -1

                ' The four attractor values are emptied before the labels go back to the letters A
                ' to D.
                TXTValorA.Clear()
                TXTValorB.Clear()
                TXTValorC.Clear()
                TXTValorD.Clear()
                ' The attractor labels go back to A: to D:, since the Lorenz layout renames them
                ' and the Simone layout only hides C and D.
                LBLValorA.Text = "A:"
                LBLValorB.Text = "B:"
                LBLValorC.Text = "C:"
                LBLValorD.Text = "D:"
                ' With no attractor type selected, neither the Simone nor the Lorenz item remains
                ' chosen.
                CBTipoAtractor.SelectedIndex = -1

                ' Same Lyapunov reset as the non-Lyapunov bifurcation path.
                ActualizaSecuenciaLyapunovCHK(True)
                ' The track bar is set to its Maximum after the check boxes are refreshed with
                ' True, the reverse of the order used in the non-Lyapunov bifurcation path.
                TBLongitudSecuenciaLyapunov.Value = TBLongitudSecuenciaLyapunov.Maximum
        End Select

        ' Restores the value saved at entry, so a nested call leaves the outer call's flag as it
        ' was.
        TraspasandoEstado = CacheTraspasandoEstado
    End Sub

End Class
