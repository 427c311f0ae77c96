' Event handlers for the parameters form. They copy the user's choices into the active fractal
' window's `_Parametros` and then ask that window to redraw. Most handlers return at once while
' `TraspasandoEstado` is True, so that copying state into the controls does not write it back.
' Otherwise they recompute `Algoritmo` with `DameTipoAlgoritmoConfigurado` before calling
' `DibujaFractal`. Text-field commits are deferred through `TemporizadorParametrosPendientes`,
' which replays the stored field context on its tick. The Lyapunov sequence is kept as a Boolean
' array mirrored by up to 16 checkboxes and an A/B label, and `ConfiguraIndicadoresIncoherencia`
' shows pending changes through the window icon and a bold Apply button.
Imports System.Drawing.Drawing2D
Imports System.Resources
Imports FFExplorer.Comun
Imports FFExplorer.Enumeraciones
Imports FFExplorer.Serializador

Partial Friend Class FRMParametros
    Inherits Form

    ''' <summary>
    ''' Records which field lost focus and restarts the timer, so the commit runs only when
    ''' `TemporizadorParametrosPendientes` ticks. Stop followed by Start resets the countdown. If
    ''' further lost-focus events arrive before the tick, they overwrite the stored sender,
    ''' component and parameter, so only the last one is committed.
    ''' </summary>
    Private Sub AuxTXTParametroLostFocus(sender As Object, Componente As ComponentesParametro, Parametro As Parametros)

        auxSender = sender
        auxComponentes = Componente
        auxParametro = Parametro
        TemporizadorParametrosPendientes.Stop()
        TemporizadorParametrosPendientes.Start()

    End Sub

    ''' <summary>
    ''' Marks whether the active window holds changes not yet drawn. With `CalculoPendiente` set,
    ''' the icon turns blue (the white-blended variant when `DesplazamientoRapido`),
    ''' `ParametrosPendientes` becomes True and Apply turns bold. Otherwise the marks revert to gray
    ''' and regular, unless `LimiteZoom` is set; in that case nothing changes and the previous marks
    ''' stay.
    ''' </summary>
    Private Sub ConfiguraIndicadoresIncoherencia()

        If MainFormInstance.FRMActivo.CalculoPendiente Then

            MainFormInstance.FRMActivo.Icon = If(MainFormInstance.FRMActivo.DesplazamientoRapido, My.Resources.FRMActivoAzulBlanco, My.Resources.FRMActivoAzul)
            MainFormInstance.FRMActivo.ParametrosPendientes = True
            BTNAplicar.Font = New Drawing.Font(BTNAplicar.Font, FontStyle.Bold)

            ' For the IFS family, any edit means the parameters no longer match a named preset, so
            ' the combo is moved to the custom entry. `TraspasandoEstado` is raised around the
            ' assignment so that `CBSistemaFunciones_SelectedIndexChanged` returns early instead
            ' of reloading a preset. It is then restored to its previous value rather than to
            ' False, which keeps an enclosing transfer guarded.
            If EsFamiliaIFS(MainFormInstance.FRMActivo._Parametros.Algoritmo) Then
                Dim auxTraspasandoEstado As Boolean = TraspasandoEstado
                TraspasandoEstado = True
                CBSistemaFunciones.SelectedItem = Recursos.GetString("General_Personalizado", CIGuardar)
                TraspasandoEstado = auxTraspasandoEstado
                ' Recomputed after the combo change, because the configured algorithm now reflects
                ' the custom system.
                MainFormInstance.FRMActivo._Parametros.Algoritmo = DameTipoAlgoritmoConfigurado()
            End If

        ElseIf Not LimiteZoom Then

            MainFormInstance.FRMActivo.Icon = If(MainFormInstance.FRMActivo.DesplazamientoRapido, My.Resources.FRMActivoGrisBlanco, My.Resources.FRMActivoGris)
            MainFormInstance.FRMActivo.ParametrosPendientes = False
            BTNAplicar.Font = New Drawing.Font(BTNAplicar.Font, FontStyle.Regular)

        End If

    End Sub

    ''' <summary>
    ''' Fires once per deferred commit because it stops itself first. `ITERACIONES` values and
    ''' `P_TRANSFORMACION` components go through the integer handler, and every other field goes
    ''' through the general one.
    ''' </summary>
    Private Sub TemporizadorParametrosPendientes_Tick(sender As Object, e As EventArgs) Handles TemporizadorParametrosPendientes.Tick

        TemporizadorParametrosPendientes.Stop()

        If auxParametro = Parametros.ITERACIONES OrElse auxComponentes = ComponentesParametro.P_TRANSFORMACION Then
            TXTParametroEnteroLostFocus(auxSender, auxComponentes, auxParametro)
        Else
            TXTParametroLostFocus(auxSender, auxComponentes, auxParametro)
        End If

        ' Clears the stored context. `RI_COMPLEJO` and `C_JULIA` are placeholders that the next
        ' `AuxTXTParametroLostFocus` call overwrites, and the interval is set back to 3000 ms for
        ' the next deferral.
        auxSender = Nothing
        auxComponentes = ComponentesParametro.RI_COMPLEJO
        auxParametro = Parametros.C_JULIA
        TemporizadorParametrosPendientes.Interval = 3000
    End Sub

    ''' <summary>
    ''' Each Julia-variant checkbox forwards to the shared `CHKJuliaCheckStateChanged`.
    ''' </summary>
    Private Sub CHKJuliaSet_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CHKJuliaSet.CheckStateChanged
        CHKJuliaCheckStateChanged(sender, e)
    End Sub

    Private Sub CHKJuliaNova_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CHKJuliaNova.CheckStateChanged
        CHKJuliaCheckStateChanged(sender, e)
    End Sub

    Private Sub CHKJuliaPhoenix_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CHKJuliaPhoenix.CheckStateChanged
        ' This variant forwards only once the window handle exists, so check-state changes raised
        ' before the form is shown are ignored.
        If Not IsHandleCreated Then Exit Sub
        CHKJuliaCheckStateChanged(sender, e)
    End Sub

    Private Sub CHKJuliaBShip_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CHKJuliaBShip.CheckStateChanged
        CHKJuliaCheckStateChanged(sender, e)
    End Sub

    Private Sub CHKJuliaSpider_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CHKJuliaSpider.CheckStateChanged
        CHKJuliaCheckStateChanged(sender, e)
    End Sub

    Private Sub CHKJuliaLambda_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CHKJuliaLambda.CheckStateChanged
        CHKJuliaCheckStateChanged(sender, e)
    End Sub

    Private Sub CHKJuliaMagnet_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CHKJuliaMagnet.CheckStateChanged
        CHKJuliaCheckStateChanged(sender, e)
    End Sub

    Private Sub CHKJuliaFormula_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CHKJuliaFormula.CheckStateChanged
        CHKJuliaCheckStateChanged(sender, e)
    End Sub

    Private Sub CHKJuliaManowar_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CHKJuliaManowar.CheckStateChanged
        CHKJuliaCheckStateChanged(sender, e)
    End Sub

    Private Sub LBIRF_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LBIRF.SelectedIndexChanged

        ' Returns both during a state transfer and when the selection leaves the configured
        ' algorithm unchanged, which avoids a redraw with identical parameters.
        If TraspasandoEstado OrElse MainFormInstance.FRMActivo._Parametros.Algoritmo = DameTipoAlgoritmoConfigurado() Then Exit Sub

        MainFormInstance.FRMActivo._Parametros.Algoritmo = DameTipoAlgoritmoConfigurado()
        MainFormInstance.FRMActivo.DibujaFractal(True, True, True, False)
        ' Focus is put back on the list after the redraw so keyboard navigation continues there.
        LBIRF.Focus()

    End Sub

    Private Sub LBFormulas_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LBFormulas.SelectedIndexChanged

        ' Runs before the guard so the list height is restored even during transfers or when the
        ' selection is cleared.
        RestauraAlturaLBFormulas()
        If TraspasandoEstado OrElse LBFormulas.SelectedIndex <= -1 Then Exit Sub

        ' Items read as the localized formula label followed by the name. `Mid` from the label
        ' length plus one drops the label, and `Trim` removes padding: with an 8-character label,
        ' "<label> Spiral" yields "Spiral".
        Dim auxNombreFormula As String = Trim(Mid(LBFormulas.SelectedItem.ToString, Recursos.GetString("General_Formula", CIRecursos).Length + 1))
        ' The default formula is displayed under its `CIMostrar` name but stored under its
        ' `CIGuardar` name, so the display text is mapped before the comparison and the lookup.
        If auxNombreFormula = Recursos.GetString("General_STRPorDefecto", CIMostrar) Then auxNombreFormula = Recursos.GetString("General_STRPorDefecto", CIGuardar)
        ' Reselecting the formula already in use does not redraw.
        If MainFormInstance.FRMActivo._Parametros.Formula.Nombre = auxNombreFormula Then Exit Sub

        ' Choosing any formula forces the `FORMULAM` algorithm, and the formula is looked up by
        ' its stored name.
        MainFormInstance.FRMActivo._Parametros.Algoritmo = AlgoritmoFractal.FORMULAM
        MainFormInstance.FRMActivo._Parametros.Formula = FRMArchivo.DameFormulaPorNombre(auxNombreFormula)
        MainFormInstance.FRMActivo.DibujaFractal(True, True, True, False)
        LBFormulas.Focus()

    End Sub

    ''' <summary>
    ''' Forwards to the shared inversion handler.
    ''' </summary>
    Private Sub CHKInvertirBuddhabrot_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CHKInvertirBuddhabrot.CheckStateChanged
        CHKInvertirCCheckStateChanged(sender, e)
    End Sub

    Private Sub CHKXRayMandelbox2D_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKXRayMandelbox2D.CheckStateChanged

        If TraspasandoEstado Then Exit Sub

        ' The algorithm must be updated first, because the default palette below is chosen for it.
        MainFormInstance.FRMActivo._Parametros.Algoritmo = DameTipoAlgoritmoConfigurado()

        ' Unchecking restores the palette saved when X-ray was switched on, provided one was saved
        ' (`Longitud` greater than zero), and then clears the saved copy.
        If Not CHKXRayMandelbox2D.Checked AndAlso MainFormInstance.FRMActivo.auxPaletaAnteriorXRay.Longitud > 0 Then
            MainFormInstance.FRMActivo._Parametros.PaletaPrincipal = MainFormInstance.FRMActivo.auxPaletaAnteriorXRay
            MainFormInstance.FRMActivo.auxPaletaAnteriorXRay = Nothing
        Else
            ' Checking saves the current palette before it is replaced. Unchecking with nothing
            ' saved clears the slot. In both cases the default palette for the new algorithm is
            ' loaded.
            MainFormInstance.FRMActivo.auxPaletaAnteriorXRay = If(CHKXRayMandelbox2D.Checked, MainFormInstance.FRMActivo._Parametros.PaletaPrincipal, Nothing)
            MainFormInstance.FRMActivo._Parametros.PaletaPrincipal = PaletaColor.DamePaleta(Recursos.GetString("General_STRPorDefecto", CIGuardar), MainFormInstance.FRMActivo._Parametros.Algoritmo, True, -1, Nothing)
        End If

        MainFormInstance.FRMActivo.DibujaFractal(True, True, True, False)

    End Sub

    ''' <summary>
    ''' The iteration label and box are enabled before the guard so they follow the checkbox during
    ''' transfers too; homogeneous mode disables iteration input.
    ''' </summary>
    Private Sub CHKHomogeneo_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKHomogeneo.CheckStateChanged

        LBLIteraciones.Enabled = Not CHKHomogeneo.Checked
        TXTIteraciones.Enabled = LBLIteraciones.Enabled

        If TraspasandoEstado Then Exit Sub

        MainFormInstance.FRMActivo._Parametros.Algoritmo = DameTipoAlgoritmoConfigurado()
        MainFormInstance.FRMActivo.DibujaFractal(True, True, True, False)

    End Sub

    ''' <summary>
    ''' Method change recomputes the algorithm, redraws and returns focus to the combo.
    ''' </summary>
    Private Sub CBMetodoIRF_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBMetodoIRF.SelectedIndexChanged

        If TraspasandoEstado Then Exit Sub

        MainFormInstance.FRMActivo._Parametros.Algoritmo = DameTipoAlgoritmoConfigurado()
        MainFormInstance.FRMActivo.DibujaFractal(True, True, True, False)
        CBMetodoIRF.Focus()

    End Sub

    ''' <summary>
    ''' Same pattern for the Magnet type selection.
    ''' </summary>
    Private Sub CBTipoMagnet_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBTipoMagnet.SelectedIndexChanged

        If TraspasandoEstado Then Exit Sub

        MainFormInstance.FRMActivo._Parametros.Algoritmo = DameTipoAlgoritmoConfigurado()
        MainFormInstance.FRMActivo.DibujaFractal(True, True, True, False)
        CBTipoMagnet.Focus()

    End Sub

    Private Sub CBMetodoMB2D_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBMetodoMB2D.SelectedIndexChanged

        If TraspasandoEstado Then Exit Sub

        MainFormInstance.FRMActivo._Parametros.Algoritmo = DameTipoAlgoritmoConfigurado()

        ' Only for algorithms with built-in colouring, the last-iteration colouring settings are
        ' copied from an embedded JSON preset; the rest of the parameters are left untouched.
        If TieneColoracionIntegrada(MainFormInstance.FRMActivo._Parametros.Algoritmo) Then
            ' The Mandelbrot preset is the fallback and is loaded before the `Select Case`, so
            ' each X-ray variant deserializes two presets and keeps its own.
            Dim auxParametrosColoracion As ParametrosAlgoritmo = FRMArchivo.DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MANDELBROT), Nothing, OrigenCargaParametros.HISTORIAL, False)
            Select Case MainFormInstance.FRMActivo._Parametros.Algoritmo
                Case AlgoritmoFractal.MANDELBOX2DORIGINALXRAY : auxParametrosColoracion = FRMArchivo.DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MANDELBOX2DORIGINALXRAY), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case AlgoritmoFractal.MANDELBOX2DROUNDEDXRAY : auxParametrosColoracion = FRMArchivo.DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MANDELBOX2DROUNDEDXRAY), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case AlgoritmoFractal.MANDELBOX2DSQUAREDXRAY : auxParametrosColoracion = FRMArchivo.DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MANDELBOX2DSQUAREDXRAY), Nothing, OrigenCargaParametros.HISTORIAL, False)
            End Select
            MainFormInstance.FRMActivo._Parametros.ColoracionUltimaIteracion = auxParametrosColoracion.ColoracionUltimaIteracion
            MainFormInstance.FRMActivo._Parametros.ColorUltimaIteracion = auxParametrosColoracion.ColorUltimaIteracion
        End If

        MainFormInstance.FRMActivo.DibujaFractal(True, True, True, False)

    End Sub

    Private Sub LBBifurcacion_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LBBifurcacion.SelectedIndexChanged

        ' Skips transfers, an unchanged algorithm and an empty selection (`SelectedIndex` of -1).
        If TraspasandoEstado OrElse MainFormInstance.FRMActivo._Parametros.Algoritmo = DameTipoAlgoritmoConfigurado() OrElse LBBifurcacion.SelectedIndex <= -1 Then Exit Sub

        MainFormInstance.FRMActivo._Parametros.Algoritmo = DameTipoAlgoritmoConfigurado()

        ' "Mandelbrot" is compared as a literal, while the logistic entry is matched against its
        ' localized resource string. The list has to contain exactly these texts for either branch
        ' to run; any other item only updates the algorithm and redraws.
        If LBBifurcacion.SelectedItem.ToString = "Mandelbrot" Then
            ' The Mandelbrot map uses exponent 2 and the logistic map uses 1. The Lyapunov
            ' checkbox picks between the Lyapunov variant with 40 iterations and the plain
            ' bifurcation diagram with 5000. `InicializaCoordenadasEncaje` is called with that
            ' algorithm and the current view bounds.
            MainFormInstance.FRMActivo._Parametros.ExponenteDeZ = 2
            If CHKLyapunov.Checked Then
                InicializaCoordenadasEncaje(AlgoritmoFractal.BIFLYAPUNOVM, MainFormInstance.FRMActivo._Parametros.XMin, MainFormInstance.FRMActivo._Parametros.XMax, MainFormInstance.FRMActivo._Parametros.YMin, MainFormInstance.FRMActivo._Parametros.YMax)
                MainFormInstance.FRMActivo._Parametros.Iteraciones = 40
            Else
                InicializaCoordenadasEncaje(AlgoritmoFractal.BIFMANDELBROT, MainFormInstance.FRMActivo._Parametros.XMin, MainFormInstance.FRMActivo._Parametros.XMax, MainFormInstance.FRMActivo._Parametros.YMin, MainFormInstance.FRMActivo._Parametros.YMax)
                MainFormInstance.FRMActivo._Parametros.Iteraciones = 5000
            End If
        ElseIf LBBifurcacion.SelectedItem.ToString = Recursos.GetString("FRMParametros_Logistica", CIRecursos) Then
            MainFormInstance.FRMActivo._Parametros.ExponenteDeZ = 1
            If CHKLyapunov.Checked Then
                InicializaCoordenadasEncaje(AlgoritmoFractal.BIFLYAPUNOVL, MainFormInstance.FRMActivo._Parametros.XMin, MainFormInstance.FRMActivo._Parametros.XMax, MainFormInstance.FRMActivo._Parametros.YMin, MainFormInstance.FRMActivo._Parametros.YMax)
                MainFormInstance.FRMActivo._Parametros.Iteraciones = 40
            Else
                InicializaCoordenadasEncaje(AlgoritmoFractal.BIFLOGISTICA, MainFormInstance.FRMActivo._Parametros.XMin, MainFormInstance.FRMActivo._Parametros.XMax, MainFormInstance.FRMActivo._Parametros.YMin, MainFormInstance.FRMActivo._Parametros.YMax)
                MainFormInstance.FRMActivo._Parametros.Iteraciones = 5000
            End If
        End If

        MainFormInstance.FRMActivo.DibujaFractal(True, True, True, False)
        LBBifurcacion.Focus()

    End Sub

    ''' <summary>
    ''' Applies the same algorithm, exponent and iteration table as
    ''' `LBBifurcacion_SelectedIndexChanged`, triggered by the checkbox instead. It redraws only
    ''' when the selected item matches one of the two known names.
    ''' </summary>
    Private Sub CHKLyapunov_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHKLyapunov.CheckedChanged

        If TraspasandoEstado OrElse LBBifurcacion.SelectedIndex <= -1 Then Exit Sub

        If LBBifurcacion.SelectedItem.ToString = Recursos.GetString("FRMParametros_Logistica", CIRecursos) Then
            MainFormInstance.FRMActivo._Parametros.Algoritmo = DameTipoAlgoritmoConfigurado()
            MainFormInstance.FRMActivo._Parametros.ExponenteDeZ = 1
            If CHKLyapunov.Checked Then
                InicializaCoordenadasEncaje(AlgoritmoFractal.BIFLYAPUNOVL, MainFormInstance.FRMActivo._Parametros.XMin, MainFormInstance.FRMActivo._Parametros.XMax, MainFormInstance.FRMActivo._Parametros.YMin, MainFormInstance.FRMActivo._Parametros.YMax)
                MainFormInstance.FRMActivo._Parametros.Iteraciones = 40
            Else
                InicializaCoordenadasEncaje(AlgoritmoFractal.BIFLOGISTICA, MainFormInstance.FRMActivo._Parametros.XMin, MainFormInstance.FRMActivo._Parametros.XMax, MainFormInstance.FRMActivo._Parametros.YMin, MainFormInstance.FRMActivo._Parametros.YMax)
                MainFormInstance.FRMActivo._Parametros.Iteraciones = 5000
            End If
            MainFormInstance.FRMActivo.DibujaFractal(True, True, True, False)
        ElseIf LBBifurcacion.SelectedItem.ToString = "Mandelbrot" Then
            MainFormInstance.FRMActivo._Parametros.Algoritmo = DameTipoAlgoritmoConfigurado()
            MainFormInstance.FRMActivo._Parametros.ExponenteDeZ = 2
            If CHKLyapunov.Checked Then
                InicializaCoordenadasEncaje(AlgoritmoFractal.BIFLYAPUNOVM, MainFormInstance.FRMActivo._Parametros.XMin, MainFormInstance.FRMActivo._Parametros.XMax, MainFormInstance.FRMActivo._Parametros.YMin, MainFormInstance.FRMActivo._Parametros.YMax)
                MainFormInstance.FRMActivo._Parametros.Iteraciones = 40
            Else
                InicializaCoordenadasEncaje(AlgoritmoFractal.BIFMANDELBROT, MainFormInstance.FRMActivo._Parametros.XMin, MainFormInstance.FRMActivo._Parametros.XMax, MainFormInstance.FRMActivo._Parametros.YMin, MainFormInstance.FRMActivo._Parametros.YMax)
                MainFormInstance.FRMActivo._Parametros.Iteraciones = 5000
            End If
            MainFormInstance.FRMActivo.DibujaFractal(True, True, True, False)
        End If

    End Sub

#Region "Secuencia Lyapunov"
    ''' <summary>
    ''' The array is rebuilt on every change and holds 16 checkboxes at indices 0 to 15. The loop
    ''' indexes it from the trackbar's `Minimum` to `Maximum`, so that range must stay within 0 to
    ''' 15.
    ''' </summary>
    Private Sub TBLongitudSecuenciaLyapunov_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBLongitudSecuenciaLyapunov.ValueChanged

        SecuenciaLyapunovCHK = New CheckBox() {SecuenciaLyapunovCHK00,
                                               SecuenciaLyapunovCHK01,
                                               SecuenciaLyapunovCHK02,
                                               SecuenciaLyapunovCHK03,
                                               SecuenciaLyapunovCHK04,
                                               SecuenciaLyapunovCHK05,
                                               SecuenciaLyapunovCHK06,
                                               SecuenciaLyapunovCHK07,
                                               SecuenciaLyapunovCHK08,
                                               SecuenciaLyapunovCHK09,
                                               SecuenciaLyapunovCHK10,
                                               SecuenciaLyapunovCHK11,
                                               SecuenciaLyapunovCHK12,
                                               SecuenciaLyapunovCHK13,
                                               SecuenciaLyapunovCHK14,
                                               SecuenciaLyapunovCHK15}


        For i As Byte = CByte(TBLongitudSecuenciaLyapunov.Minimum) To CByte(TBLongitudSecuenciaLyapunov.Maximum)
            ' Boxes up to and including `Value` are enabled. With `Value` 3, boxes 0 to 3 are
            ' active and 4 to 15 are greyed.
            If i <= TBLongitudSecuenciaLyapunov.Value Then
                SecuenciaLyapunovCHK(i).Enabled = True
            Else
                SecuenciaLyapunovCHK(i).Enabled = False
            End If
        Next

        ' The enable states above are updated even during a transfer; only the write-back to the
        ' parameters is skipped.
        If TraspasandoEstado Then Exit Sub

        ' `Value` becomes the upper bound, so the array holds `Value` + 1 entries. `Preserve`
        ' keeps the leading entries when growing, and shrinking drops the trailing ones: going
        ' from 5 to 3 keeps entries 0 to 3.
        ReDim Preserve MainFormInstance.FRMActivo._Parametros.SecuenciaLyapunov(TBLongitudSecuenciaLyapunov.Value)
        ActualizaSecuenciaLyapunov()

    End Sub

    ''' <summary>
    ''' Copies the checked states of boxes 0 to `Value` into `SecuenciaLyapunov` and spells them
    ''' out, with A for checked and B for unchecked. With `Value` 3 and only boxes 0 and 3 checked,
    ''' the label reads "ABBA". The array must already have at least `Value` + 1 entries, which the
    ''' `ReDim` in the trackbar handler ensures.
    ''' </summary>
    Private Sub ActualizaSecuenciaLyapunov()

        LBLLetrasSecuencia.Text = ""
        For i As Byte = 0 To CByte(TBLongitudSecuenciaLyapunov.Value)
            MainFormInstance.FRMActivo._Parametros.SecuenciaLyapunov(i) = SecuenciaLyapunovCHK(i).Checked
            LBLLetrasSecuencia.Text &= If(SecuenciaLyapunovCHK(i).Checked, "A", "B")
        Next
        ' Refreshes the pending-change marks after every sequence edit.
        ConfiguraIndicadoresIncoherencia()

    End Sub

    ''' <summary>
    ''' The reverse direction, from the parameters to the checkboxes. Reset unchecks all 16 boxes
    ''' and shows "..." as a placeholder. Otherwise each stored element is copied to its box and
    ''' every box beyond the array length is cleared: a length of 4 sets boxes 0 to 3 and clears 4
    ''' to 15.
    ''' </summary>
    Private Sub ActualizaSecuenciaLyapunovCHK(Optional ByVal Resetear As Boolean = False)

        If Resetear Then
            LBLLetrasSecuencia.Text = "..."
            For i As Byte = 0 To CByte(SecuenciaLyapunovCHK.Length - 1)
                SecuenciaLyapunovCHK(i).Checked = False
            Next
        Else
            LBLLetrasSecuencia.Text = ""
            For i As Byte = 0 To CByte(MainFormInstance.FRMActivo._Parametros.SecuenciaLyapunov.Length - 1)
                ' Setting `Checked` raises the `CheckedChanged` handlers below, which skip the
                ' write-back only while `TraspasandoEstado` is True.
                SecuenciaLyapunovCHK(i).Checked = MainFormInstance.FRMActivo._Parametros.SecuenciaLyapunov(i)
                LBLLetrasSecuencia.Text &= If(SecuenciaLyapunovCHK(i).Checked, "A", "B")
            Next
            For i As Byte = CByte(MainFormInstance.FRMActivo._Parametros.SecuenciaLyapunov.Length) To CByte(SecuenciaLyapunovCHK.Length - 1)
                SecuenciaLyapunovCHK(i).Checked = False
            Next
        End If

    End Sub

    ''' <summary>
    ''' All 16 box handlers are identical and rewrite the whole sequence rather than a single
    ''' element.
    ''' </summary>
    Private Sub SecuenciaLyapunovCHK00_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SecuenciaLyapunovCHK00.CheckedChanged
        If TraspasandoEstado Then Exit Sub
        ActualizaSecuenciaLyapunov()
    End Sub

    Private Sub SecuenciaLyapunovCHK01_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SecuenciaLyapunovCHK01.CheckedChanged
        If TraspasandoEstado Then Exit Sub
        ActualizaSecuenciaLyapunov()
    End Sub

    Private Sub SecuenciaLyapunovCHK02_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SecuenciaLyapunovCHK02.CheckedChanged
        If TraspasandoEstado Then Exit Sub
        ActualizaSecuenciaLyapunov()
    End Sub

    Private Sub SecuenciaLyapunovCHK03_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SecuenciaLyapunovCHK03.CheckedChanged
        If TraspasandoEstado Then Exit Sub
        ActualizaSecuenciaLyapunov()
    End Sub

    Private Sub SecuenciaLyapunovCHK04_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SecuenciaLyapunovCHK04.CheckedChanged
        If TraspasandoEstado Then Exit Sub
        ActualizaSecuenciaLyapunov()
    End Sub

    Private Sub SecuenciaLyapunovCHK05_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SecuenciaLyapunovCHK05.CheckedChanged
        If TraspasandoEstado Then Exit Sub
        ActualizaSecuenciaLyapunov()
    End Sub

    Private Sub SecuenciaLyapunovCHK06_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SecuenciaLyapunovCHK06.CheckedChanged
        If TraspasandoEstado Then Exit Sub
        ActualizaSecuenciaLyapunov()
    End Sub

    Private Sub SecuenciaLyapunovCHK07_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SecuenciaLyapunovCHK07.CheckedChanged
        If TraspasandoEstado Then Exit Sub
        ActualizaSecuenciaLyapunov()
    End Sub

    Private Sub SecuenciaLyapunovCHK08_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SecuenciaLyapunovCHK08.CheckedChanged
        If TraspasandoEstado Then Exit Sub
        ActualizaSecuenciaLyapunov()
    End Sub

    Private Sub SecuenciaLyapunovCHK09_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SecuenciaLyapunovCHK09.CheckedChanged
        If TraspasandoEstado Then Exit Sub
        ActualizaSecuenciaLyapunov()
    End Sub

    Private Sub SecuenciaLyapunovCHK10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SecuenciaLyapunovCHK10.CheckedChanged
        If TraspasandoEstado Then Exit Sub
        ActualizaSecuenciaLyapunov()
    End Sub

    Private Sub SecuenciaLyapunovCHK11_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SecuenciaLyapunovCHK11.CheckedChanged
        If TraspasandoEstado Then Exit Sub
        ActualizaSecuenciaLyapunov()
    End Sub

    Private Sub SecuenciaLyapunovCHK12_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SecuenciaLyapunovCHK12.CheckedChanged
        If TraspasandoEstado Then Exit Sub
        ActualizaSecuenciaLyapunov()
    End Sub

    Private Sub SecuenciaLyapunovCHK13_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SecuenciaLyapunovCHK13.CheckedChanged
        If TraspasandoEstado Then Exit Sub
        ActualizaSecuenciaLyapunov()
    End Sub

    Private Sub SecuenciaLyapunovCHK14_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SecuenciaLyapunovCHK14.CheckedChanged
        If TraspasandoEstado Then Exit Sub
        ActualizaSecuenciaLyapunov()
    End Sub

    Private Sub SecuenciaLyapunovCHK15_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SecuenciaLyapunovCHK15.CheckedChanged
        If TraspasandoEstado Then Exit Sub
        ActualizaSecuenciaLyapunov()
    End Sub

    ''' <summary>
    ''' Applies the sequence by recomputing the algorithm and redrawing. It passes False as the
    ''' first `DibujaFractal` argument, where the selection handlers pass True.
    ''' </summary>
    Private Sub BTNAplicarLyapunov_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNAplicarLyapunov.Click
        MainFormInstance.FRMActivo._Parametros.Algoritmo = DameTipoAlgoritmoConfigurado()
        MainFormInstance.FRMActivo.DibujaFractal(False, True, True, False)
    End Sub
#End Region

    ''' <summary>
    ''' After a resize finishes, `CompruebaCampoMagnetico` is called with this form alone and the
    ''' values 35 and 35.
    ''' </summary>
    Private Sub FRMParametros_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        MainFormInstance.CompruebaCampoMagnetico(New Form() {Me}, 35, 35)
    End Sub

    Friend Sub BTNAplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNAplicar.Click

        ' Nothing happens while `LimiteZoom` is set, not even clearing the pending marks.
        If LimiteZoom Then Exit Sub

        ' The pending marks are cleared before the redraw check, so they reset even when no redraw
        ' follows.
        BTNAplicar.Font = New Drawing.Font(BTNAplicar.Font, FontStyle.Regular)
        MainFormInstance.FRMActivo.Icon = If(MainFormInstance.FRMActivo.DesplazamientoRapido, My.Resources.FRMActivoGrisBlanco, My.Resources.FRMActivoGris)
        MainFormInstance.FRMActivo.ParametrosPendientes = False

        ' Redraws only when the window was interrupted (nonzero `Interrupcion`) or still has a
        ' calculation pending.
        If Not (MainFormInstance.FRMActivo.Interrupcion <> 0 OrElse MainFormInstance.FRMActivo.CalculoPendiente()) Then Exit Sub

        ' An undefined `ColoracionJ` becomes `ACTIVADO` when `IteracionJ` is below the iteration
        ' count, and is otherwise left as it is. With `IteracionJ` 100 and 500 iterations it
        ' activates; with `IteracionJ` 600 it stays `NO_DEFINIDO`.
        MainFormInstance.FRMActivo._Parametros.ColoracionJ = If(MainFormInstance.FRMActivo._Parametros.ColoracionJ = EstadosColoracionJ.NO_DEFINIDO AndAlso
                                                                MainFormInstance.FRMActivo._Parametros.IteracionJ < MainFormInstance.FRMActivo._Parametros.Iteraciones,
                                                                EstadosColoracionJ.ACTIVADO, MainFormInstance.FRMActivo._Parametros.ColoracionJ)
        ' `Continuar` is passed through as the last argument.
        MainFormInstance.FRMActivo.DibujaFractal(False, True, True, Continuar)

    End Sub

    Private Sub BTNVerFormula_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNVerFormula.Click

        ' For non-special algorithms with the formula window enabled, the formula view is
        ' refreshed. If the checkbox is already checked, setting it again would raise no event, so
        ' its handler is called directly; otherwise checking it raises the handler.
        If FRMFormula.Habilitado AndAlso Not EsAlgoritmoEspecial(MainFormInstance.FRMActivo._Parametros.Algoritmo) Then
            If FRMFormula.CHKVerFormula.Checked Then
                FRMFormula.CHKVerFormula_CheckStateChanged(Nothing, Nothing)
            Else
                FRMFormula.CHKVerFormula.Checked = True
            End If
            MainFormInstance.SubmenuVerEditorFormula_Click(MainFormInstance.SubmenuVerEditorFormula, Nothing)
        End If
        ' Outside the formula family, the formula viewer menu item is unchecked and its click
        ' handler is run so the viewer reflects that state.
        If Not EsFamiliaFormula(MainFormInstance.FRMActivo._Parametros.Algoritmo) Then MainFormInstance.SubmenuVerVisorFormulas.Checked = False : MainFormInstance.SubmenuVerVisorFormulas_Click(MainFormInstance.SubmenuVerVisorFormulas, Nothing)

    End Sub

    Private Sub PLineaVMandelbox2D_Paint(sender As Object, e As PaintEventArgs) Handles PLineaVMandelbox2D.Paint

        ' Draws a 2-pixel gray vertical line at the panel's horizontal centre. `CInt` rounds half
        ' to even, so a width of 10 gives (10 - 1) / 2 = 4.5, which becomes 4.
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        Using auxPen As New Pen(Brushes.Gray, 2)
            e.Graphics.DrawLine(auxPen, New Point(CInt((PLineaVMandelbox2D.ClientSize.Width - 1) / 2), 0), New Point(CInt((PLineaVMandelbox2D.ClientSize.Width - 1) / 2), PLineaVMandelbox2D.ClientSize.Height - 1))
        End Using

    End Sub

    Private Sub PLineaHMandelbox2D_Paint(sender As Object, e As PaintEventArgs) Handles PLineaHMandelbox2D.Paint

        ' Draws a horizontal line at half the height. A height of 7 gives 3.5, which `CInt` rounds
        ' to 4.
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        Using auxPen As New Pen(Brushes.Gray, 2)
            e.Graphics.DrawLine(auxPen, New Point(0, CInt((PLineaHMandelbox2D.ClientSize.Height / 2))), New Point(PLineaHMandelbox2D.ClientSize.Width - 1, CInt((PLineaHMandelbox2D.ClientSize.Height / 2))))
        End Using

    End Sub

    Private Sub CBSistemaFunciones_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBSistemaFunciones.SelectedIndexChanged

        ' The guard stops the custom selection made inside `ConfiguraIndicadoresIncoherencia` from
        ' loading a preset.
        If TraspasandoEstado Then Exit Sub
        Dim auxTipoAlgoritmo As AlgoritmoFractal = DameTipoAlgoritmoConfigurado()
        ' Loads the preset for the chosen function system by looking up the configured algorithm's
        ' name in `Diccionarios.TipoAlgoritmoNombre`, and then redraws.
        FRMArchivo.CargaInicial(MainFormInstance.FRMActivo, Diccionarios.TipoAlgoritmoNombre(auxTipoAlgoritmo))
        MainFormInstance.FRMActivo.DibujaFractal(True, True, True, False)
        CBSistemaFunciones.Focus()

    End Sub

End Class
