' Handles the edit form's orbital-trap controls (size, opacity, rotation, angular divisor,
' exterior colour) and several canvas tools: applying rotation, undo/redo, copying the canvas and
' zooming out. Each trap slider stores its scaled value in a shared field, right-aligns a value
' label against the slider and, unless TraspasandoEstado or Reseteando is set, restarts
' TemporizadorTrampa when ActualizarVistaPreviaTrampa returns True. The tools act on
' MainFormInstance.FRMActivo or a viewer canvas, changing its _Parametros bounds and rotation
' before redrawing. For rotation, a quick path can instead rotate the stored history bitmap.
Partial Friend Class FRMEdicion
    Inherits System.Windows.Forms.Form

#Region "FUNCIONES COMUNES DESCRIPTORES Y EDITORES"

    ''' <summary>
    ''' Converts the slider position to a radius and stores it both in RadioTrampa and in the radius
    ''' field of the group the configured trap kind belongs to. For example, if PosicionadorRadio
    ''' were 100, a value of 250 gives a radius of 2.5.
    ''' </summary>
    Private Sub HSBTamañoTrampa_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSBTamañoTrampa.ValueChanged
        ' A user change while the current-trap box is checked drops it to Indeterminate;
        ' programmatic transfers (TraspasandoEstado) leave the box as it is.
        If Not TraspasandoEstado AndAlso CHKVerTrampaActual.Checked = True Then CHKVerTrampaActual.CheckState = CheckState.Indeterminate

        Dim Nombre As String = DameNombreTrampaConfigurada()
        ' With no trap configured, no radius is stored and the value label is cleared.
        If Nombre <> TipoTrampaNombre(AlgoritmoTrampaOrbital.NINGUNA) Then
            RadioTrampa = HSBTamañoTrampa.Value / PosicionadorRadio
            ' Each group of trap kinds has its own radius field; kinds not listed in any case
            ' update only RadioTrampa.
            Select Case DameClaveTipoTrampaNombre(Nombre)
                Case AlgoritmoTrampaOrbital.HORIZONTAL,
             AlgoritmoTrampaOrbital.VERTICAL,
             AlgoritmoTrampaOrbital.CRUZ,
             AlgoritmoTrampaOrbital.DIAGONALA,
             AlgoritmoTrampaOrbital.DIAGONALB,
             AlgoritmoTrampaOrbital.ASPA
                    RadioTrampasInfinitas = RadioTrampa
                Case AlgoritmoTrampaOrbital.CUADRADO,
             AlgoritmoTrampaOrbital.CIRCULO,
             AlgoritmoTrampaOrbital.HIPERCUBO,
             AlgoritmoTrampaOrbital.TOROIDE,
             AlgoritmoTrampaOrbital.MINICRUZ,
             AlgoritmoTrampaOrbital.MINIASPA,
             AlgoritmoTrampaOrbital.CORAZON,
             AlgoritmoTrampaOrbital.CORAZONH,
             AlgoritmoTrampaOrbital.CARDIOIDE,
             AlgoritmoTrampaOrbital.CARDIOIDEH,
             AlgoritmoTrampaOrbital.POLIGONO03,
             AlgoritmoTrampaOrbital.POLIGONO03H,
             AlgoritmoTrampaOrbital.POLIGONO05,
             AlgoritmoTrampaOrbital.POLIGONO05H,
             AlgoritmoTrampaOrbital.POLIGONO06,
             AlgoritmoTrampaOrbital.POLIGONO06H,
             AlgoritmoTrampaOrbital.POLIGONO07,
             AlgoritmoTrampaOrbital.POLIGONO07H,
             AlgoritmoTrampaOrbital.POLIGONO08,
             AlgoritmoTrampaOrbital.POLIGONO08H,
             AlgoritmoTrampaOrbital.POLIGONO09,
             AlgoritmoTrampaOrbital.POLIGONO09H,
             AlgoritmoTrampaOrbital.POLIGONO10,
             AlgoritmoTrampaOrbital.POLIGONO10H,
             AlgoritmoTrampaOrbital.POLIGONO11,
             AlgoritmoTrampaOrbital.POLIGONO11H,
             AlgoritmoTrampaOrbital.POLIGONO12,
             AlgoritmoTrampaOrbital.POLIGONO12H
                    RadioTrampasPequeñas = RadioTrampa
                Case AlgoritmoTrampaOrbital.ESTRELLA02,
             AlgoritmoTrampaOrbital.ESTRELLA02H,
             AlgoritmoTrampaOrbital.ESTRELLA03,
             AlgoritmoTrampaOrbital.ESTRELLA03H,
             AlgoritmoTrampaOrbital.ESTRELLA04,
             AlgoritmoTrampaOrbital.ESTRELLA04H,
             AlgoritmoTrampaOrbital.ESTRELLA05,
             AlgoritmoTrampaOrbital.ESTRELLA05H,
             AlgoritmoTrampaOrbital.ESTRELLA05Thick,
             AlgoritmoTrampaOrbital.ESTRELLA05HThick,
             AlgoritmoTrampaOrbital.ESTRELLA05Slim,
             AlgoritmoTrampaOrbital.ESTRELLA05HSlim,
             AlgoritmoTrampaOrbital.ESTRELLA06,
             AlgoritmoTrampaOrbital.ESTRELLA06H,
             AlgoritmoTrampaOrbital.ESTRELLA07,
             AlgoritmoTrampaOrbital.ESTRELLA07H,
             AlgoritmoTrampaOrbital.ESTRELLA08,
             AlgoritmoTrampaOrbital.ESTRELLA08H,
             AlgoritmoTrampaOrbital.ESTRELLA09,
             AlgoritmoTrampaOrbital.ESTRELLA09H,
             AlgoritmoTrampaOrbital.ESTRELLA10,
             AlgoritmoTrampaOrbital.ESTRELLA10H,
             AlgoritmoTrampaOrbital.ESTRELLA11,
             AlgoritmoTrampaOrbital.ESTRELLA11H,
             AlgoritmoTrampaOrbital.ESTRELLA12,
             AlgoritmoTrampaOrbital.ESTRELLA12H,
             AlgoritmoTrampaOrbital.CAPSULA100,
             AlgoritmoTrampaOrbital.CAPSULA100H,
             AlgoritmoTrampaOrbital.CAPSULA075,
             AlgoritmoTrampaOrbital.CAPSULA075H,
             AlgoritmoTrampaOrbital.CAPSULA050,
             AlgoritmoTrampaOrbital.CAPSULA050H,
             AlgoritmoTrampaOrbital.CAPSULA025,
             AlgoritmoTrampaOrbital.CAPSULA025H,
             AlgoritmoTrampaOrbital.CAPSULA000,
             AlgoritmoTrampaOrbital.CAPSULA000H
                    RadioTrampasMedianas = RadioTrampa
                Case AlgoritmoTrampaOrbital.RECTANGULO075,
             AlgoritmoTrampaOrbital.RECTANGULO075H,
             AlgoritmoTrampaOrbital.RECTANGULOPHI,
             AlgoritmoTrampaOrbital.RECTANGULOPHIH,
             AlgoritmoTrampaOrbital.RECTANGULO050,
             AlgoritmoTrampaOrbital.RECTANGULO050H,
             AlgoritmoTrampaOrbital.RECTANGULO025,
             AlgoritmoTrampaOrbital.RECTANGULO025H
                    RadioTrampasGrandes = RadioTrampa
                Case AlgoritmoTrampaOrbital.PATRON
                    RadioPatron = RadioTrampa
                Case AlgoritmoTrampaOrbital.SUPERFORMULA
                    RadioSuperFormula = RadioTrampa
            End Select
            ' Whole radii are shown without decimals, e.g. 3.0 gives "3"; any fractional part
            ' fails this test.
            If CInt(RadioTrampa) - RadioTrampa = 0 Then
                LBLValorTamañoTrampa.Text = CInt(RadioTrampa).ToString
            Else
                ' The number of decimals follows the digits of PosicionadorRadio, e.g. 100 gives 2
                ' decimals, so the label matches the slider's resolution.
                LBLValorTamañoTrampa.Text = FormateaNumero(RadioTrampa, (PosicionadorRadio.ToString.Length - 1S), False)
            End If
            ' Places the label so it ends at the slider's left edge, whatever the text width.
            LBLValorTamañoTrampa.Left = HSBTamañoTrampa.Left - LBLValorTamañoTrampa.Width
        Else
            LBLValorTamañoTrampa.Text = ""
        End If
        ' Stop followed by Start restarts the countdown, so a burst of slider moves produces a
        ' single preview tick after the last one. AndAlso means ActualizarVistaPreviaTrampa is not
        ' called at all during a transfer or reset.
        If Not TraspasandoEstado AndAlso Not Reseteando AndAlso ActualizarVistaPreviaTrampa() Then
            TemporizadorTrampa.Stop()
            TemporizadorTrampa.Start()
        End If
    End Sub


    ''' <summary>
    ''' The slider value is an alpha from 0 to 255, stored as is and shown as a percentage, e.g. 128
    ''' gives 128*100/255 = 50.196, requested with two decimals.
    ''' </summary>
    Private Sub HSBOpacidadTrampa_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSBOpacidadTrampa.ValueChanged
        If Not TraspasandoEstado AndAlso CHKVerTrampaActual.Checked = True Then CHKVerTrampaActual.CheckState = CheckState.Indeterminate

        Dim Nombre As String = DameNombreTrampaConfigurada()
        If Nombre <> TipoTrampaNombre(AlgoritmoTrampaOrbital.NINGUNA) Then
            auxOpacidadTrampaOrbital = HSBOpacidadTrampa.Value
            LBLValorOpacidadTrampa.Text = FormateaNumero(HSBOpacidadTrampa.Value * 100 / 255, 2, True) & " %"
            LBLValorOpacidadTrampa.Left = HSBOpacidadTrampa.Left - LBLValorOpacidadTrampa.Width
            ' The tooltip with the raw alpha appears only for real events (sender not Nothing)
            ' outside a transfer; it stays for twice the timer interval, just right of the slider.
            If Not IsNothing(sender) AndAlso Not TraspasandoEstado Then TTAlpha.Show("Alpha: " & HSBOpacidadTrampa.Value.ToString, HSBOpacidadTrampa, New Point(HSBOpacidadTrampa.Width + 1, -2), TemporizadorTrampa.Interval * 2)

        Else
            LBLValorOpacidadTrampa.Text = ""
        End If
        If Not TraspasandoEstado AndAlso Not Reseteando AndAlso ActualizarVistaPreviaTrampa() Then
            TemporizadorTrampa.Stop()
            TemporizadorTrampa.Start()
        End If
    End Sub


    ''' <summary>
    ''' The rotation is stored negated and divided by PosicionadorRotacionTrampa; for example, with
    ''' a divisor of 10, a value of 455 stores -45.5 and the label reads "+45.5 º".
    ''' </summary>
    Private Sub HSBRotacionTrampa_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSBRotacionTrampa.ValueChanged
        If Not TraspasandoEstado AndAlso CHKVerTrampaActual.Checked = True Then CHKVerTrampaActual.CheckState = CheckState.Indeterminate

        Dim Nombre As String = DameNombreTrampaConfigurada()
        If Nombre <> TipoTrampaNombre(AlgoritmoTrampaOrbital.NINGUNA) Then
            auxRotacionTrampaOrbital = -HSBRotacionTrampa.Value / PosicionadorRotacionTrampa

            'Diferencia entre el método de cálculo con respecto a la manivela o brazo de la trampa orbital.
            If HSBRotacionTrampa.Value > 0 And HSBRotacionTrampa.Value < HSBRotacionTrampa.Maximum - (HSBRotacionTrampa.LargeChange - 1S) Then
                LBLValorRotacionTrampa.Text = "+" & FormateaNumero(-auxRotacionTrampaOrbital, (PosicionadorRotacionTrampa.ToString.Length - 1S), False) & " º"
            ElseIf HSBRotacionTrampa.Value < 0 And HSBRotacionTrampa.Value > HSBRotacionTrampa.Minimum Then
                LBLValorRotacionTrampa.Text = "-" & FormateaNumero(Math.Abs(auxRotacionTrampaOrbital), (PosicionadorRotacionTrampa.ToString.Length - 1S), False) & " º"
            ElseIf HSBRotacionTrampa.Value = HSBRotacionTrampa.Maximum - (HSBRotacionTrampa.LargeChange - 1S) Then
                LBLValorRotacionTrampa.Text = "+360 º"
            ElseIf HSBRotacionTrampa.Value = HSBRotacionTrampa.Minimum Then
                LBLValorRotacionTrampa.Text = "-360 º"
            Else
                LBLValorRotacionTrampa.Text = "0 º"
            End If

            LBLValorRotacionTrampa.Left = HSBRotacionTrampa.Left - LBLValorRotacionTrampa.Width
        Else
            LBLValorRotacionTrampa.Text = ""
        End If
        If Not TraspasandoEstado AndAlso Not Reseteando AndAlso ActualizarVistaPreviaTrampa() Then
            TemporizadorTrampa.Stop()
            TemporizadorTrampa.Start()
        End If
    End Sub


    ''' <summary>
    ''' Sets the reference angle used to divide the trap angularly, or 0 for radial mode, and
    ''' updates the label and caption to match.
    ''' </summary>
    Private Sub HSBDivisorTrampa_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSBDivisorTrampa.ValueChanged
        If Not TraspasandoEstado AndAlso CHKVerTrampaActual.Checked = True Then CHKVerTrampaActual.CheckState = CheckState.Indeterminate

        ' No trap and pattern traps take no angular divisor, and a value of -1 selects none. In
        ' those cases the reference angle is 0 and the slider is labelled radial.
        If DameNombreTrampaConfigurada() <> TipoTrampaNombre(AlgoritmoTrampaOrbital.NINGUNA) AndAlso DameNombreTrampaConfigurada() <> TipoTrampaNombre(AlgoritmoTrampaOrbital.PATRON) AndAlso HSBDivisorTrampa.Value > -1 Then
            ' The slider value is an index into Divisores360; the entry in degrees becomes the
            ' reference angle.
            auxAnguloReferenciaTrampaOrbital = Divisores360(HSBDivisorTrampa.Value)
            Dim FuenteAnterior As Font = LBLValorDivisorTrampa.Font
            ' The label turns bold when the divisor splits the circle into an even number of
            ' sectors, e.g. 90 gives 4 (bold) and 120 gives 3 (regular).
            LBLValorDivisorTrampa.Font = If((360 / Divisores360(HSBDivisorTrampa.Value)) Mod 2 = 0, New Font(LBLValorDivisorTrampa.Font, FontStyle.Bold), New Font(LBLValorDivisorTrampa.Font, FontStyle.Regular))
            ' The replaced font is disposed unless it is the parent's Font object, which the label
            ' shares with it when inheriting and which must stay alive.
            If Not IsNothing(LBLValorDivisorTrampa.Parent) AndAlso FuenteAnterior IsNot LBLValorDivisorTrampa.Parent.Font Then FuenteAnterior.Dispose()
            LBLValorDivisorTrampa.Text = Divisores360(HSBDivisorTrampa.Value) & " º"
            LBLValorDivisorTrampa.Left = HSBDivisorTrampa.Left - LBLValorDivisorTrampa.Width
            LBLValorDivisorTrampa.Visible = True
            LBLDivisorTrampa.Text = "Angular:"
        Else
            LBLValorDivisorTrampa.Visible = False
            LBLDivisorTrampa.Text = "Radial:"
            auxAnguloReferenciaTrampaOrbital = 0
        End If
        ' Runs in both branches, after the reference angle is settled.
        ConfiguraCHKSepararColores()
        If Not TraspasandoEstado AndAlso Not Reseteando AndAlso ActualizarVistaPreviaTrampa() Then
            TemporizadorTrampa.Stop()
            TemporizadorTrampa.Start()
        End If
    End Sub


    ''' <summary>
    ''' Unlike the sliders, this only restarts the preview timer or clears the preview; it does not
    ''' check TraspasandoEstado or Reseteando before doing so.
    ''' </summary>
    Private Sub PColorExterior_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PColorExterior.Click
        If CDColorExterior.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            If Not TraspasandoEstado AndAlso CHKVerTrampaActual.Checked = True Then CHKVerTrampaActual.CheckState = CheckState.Indeterminate

            ' The swatch shows only a fully opaque colour; any other alpha shows
            ' SystemColors.Control, while the dialog keeps the chosen colour.
            PColorExterior.BackColor = If(CDColorExterior.Color.A = 255, CDColorExterior.Color, SystemColors.Control)
            If DameNombreTrampaConfigurada() <> TipoTrampaNombre(AlgoritmoTrampaOrbital.NINGUNA) Then
                If ActualizarVistaPreviaTrampa() Then
                    TemporizadorTrampa.Stop()
                    TemporizadorTrampa.Start()
                End If
            Else
                ' With no trap configured there is nothing to preview, so the image is removed
                ' rather than rescheduled.
                PBVistaPreviaTrampa.Image = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rotates the active canvas by Grados in degrees without recomputing, either by remapping its
    ''' bounds and rotating the stored undo image or, when Interrupcion is not 0, by redrawing.
    ''' </summary>
    Friend Sub RotarLienzoSinCalcular(Grados As Double)
        Dim TamañoRotado As Size = MainFormInstance.FRMActivo.MBLienzo.Size

        ' Swaps width and height once per quarter turn, e.g. 90 swaps once and 180 swaps twice,
        ' which restores the original size.
        For i = 1 To CInt(Grados / 90)
            TamañoRotado = New Size(TamañoRotado.Height, TamañoRotado.Width)
        Next
        MainFormInstance.FRMActivo.AjustaTamañoDelLienzo(TamañoRotado.Width, TamañoRotado.Height)

        ' Rotacion is kept in radians, so Grados is converted and subtracted.
        MainFormInstance.FRMActivo._Parametros.Rotacion += -Grados * (Math.PI / 180)
        Dim nXmin, nXmax, nYmin, nYmax As Double
        ' Select Case True takes the first true case, so any Grados up to 90 uses the quarter-turn
        ' mapping. Example for 90: X [-2,1], Y [-1.5,1.5] becomes X [-1.5,1.5], Y [-1,2].
        Select Case True
            Case Grados <= 90
                nXmin = MainFormInstance.FRMActivo._Parametros.FYmin
                nXmax = MainFormInstance.FRMActivo._Parametros.FYmax
                nYmin = -MainFormInstance.FRMActivo._Parametros.FXmax
                nYmax = -MainFormInstance.FRMActivo._Parametros.FXmin
            ' Negating a range swaps which end is smaller, so the old max becomes the new min and
            ' each min stays below its max.
            Case Grados <= 180
                nXmin = -MainFormInstance.FRMActivo._Parametros.FXmax
                nXmax = -MainFormInstance.FRMActivo._Parametros.FXmin
                nYmin = -MainFormInstance.FRMActivo._Parametros.FYmax
                nYmax = -MainFormInstance.FRMActivo._Parametros.FYmin
            Case Grados <= 270
                nXmin = -MainFormInstance.FRMActivo._Parametros.FYmax
                nXmax = -MainFormInstance.FRMActivo._Parametros.FYmin
                nYmin = MainFormInstance.FRMActivo._Parametros.FXmin
                nYmax = MainFormInstance.FRMActivo._Parametros.FXmax
        End Select
        MainFormInstance.FRMActivo._Parametros.FXmin = nXmin
        MainFormInstance.FRMActivo._Parametros.FXmax = nXmax
        MainFormInstance.FRMActivo._Parametros.FYmin = nYmin
        MainFormInstance.FRMActivo._Parametros.FYmax = nYmax

        ' The quick path rewrites the JSON of the last applied parameters from the bounds just
        ' changed, then rotates the image saved at the current undo position.
        If MainFormInstance.FRMActivo.Interrupcion = 0 Then
            MainFormInstance.FRMActivo.UltimosParametrosAplicadosJSON = FRMExportarParametros.DameParametrosJSON(TipoParametros.CONFIGURADOS, MainFormInstance.FRMActivo, False, "", "", "")
            Dim Historial As HistorialCambiosJSON = MainFormInstance.FRMActivo.DameHistorialActivo
            Dim HistorialEstado As HistorialCambiosJSON.Objetos = Historial.ObjetosHistorial(Historial.PosicionDeshacer)
            ' RotateFlip changes a bitmap in place, so it works on a clone that then replaces the
            ' entry's image before the history is updated.
            Dim nImagen As Bitmap = CType(HistorialEstado.Imagen.Clone, Bitmap)
            Select Case True
                ' RotateFlipType turns clockwise, so -90 maps to Rotate270, and -270 to Rotate90,
                ' as a quarter turn the other way.
                Case Grados = -90
                    nImagen.RotateFlip(RotateFlipType.Rotate270FlipNone)
                Case Grados = 90
                    nImagen.RotateFlip(RotateFlipType.Rotate90FlipNone)
                Case Grados = 180, Grados = -180
                    nImagen.RotateFlip(RotateFlipType.Rotate180FlipNone)
                Case Grados = -270
                    nImagen.RotateFlip(RotateFlipType.Rotate90FlipNone)
                Case Grados = 270
                    nImagen.RotateFlip(RotateFlipType.Rotate270FlipNone)
            End Select
            HistorialEstado.Imagen = nImagen
            MainFormInstance.FRMActivo.ActualizaHistorial(False, HistorialEstado)
            ' MBCalculo and MBLienzo get separate clones; only the displayed MBLienzo has the
            ' CorreccionGamma adjustment applied.
            MainFormInstance.FRMActivo.MBCalculo = CType(HistorialEstado.Imagen.Clone, Bitmap)
            MainFormInstance.FRMActivo.MBLienzo = AjustarGamma(CType(HistorialEstado.Imagen.Clone, Image), MainFormInstance.FRMActivo._Parametros.CorreccionGamma)
            MainFormInstance.FRMActivo.PBLienzo.Image = MainFormInstance.FRMActivo.MBLienzo
            MainFormInstance.FRMActivo.PBLienzo.Refresh()
            MainFormInstance.FRMActivo.ComunicaEstado(False)
        Else
            MainFormInstance.FRMActivo.DibujaFractal(True, True, False, False)
        End If
    End Sub

    Friend Sub BTNAplicarRotacion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNAplicarRotacion.Click
        Dim FRMActivo As FRMLienzo = MainFormInstance.FRMActivo
        ' A canvas form passed as sender takes the place of the active canvas; the match is by
        ' type name.
        If Not IsNothing(sender) AndAlso sender.GetType.Name = FRMLienzo.GetType.Name Then FRMActivo = CType(sender, FRMLienzo)

        ' Adds up the total turn in degrees: preview angle, pending offset, and the canvas
        ' rotation converted from radians. For example, a preview of 30 with a rotation of -30°
        ' (-π/6) gives 0.
        DesplazamientoRotacion = RotacionActualVistaPrevia + DesplazamientoRotacion + FRMActivo._Parametros.Rotacion * (180 / Math.PI)
        ' A total of 0 or ±360 is a whole turn, so nothing is done.
        If DesplazamientoRotacion = 0 OrElse Math.Abs(DesplazamientoRotacion) = 360 Then
        ElseIf FRMActivo.Interrupcion = 0 AndAlso (Math.Abs(CInt(DesplazamientoRotacion)) = 180 Or (FRMActivo.MBLienzo.Width = FRMActivo.MBLienzo.Height AndAlso Math.Abs(CInt(DesplazamientoRotacion)) Mod 90 = 0)) Then
            RotarSinCalcular(DesplazamientoRotacion, FRMActivo)
        Else
            ' Otherwise the rotation is applied around the centre of the current bounds, itself
            ' rotated by the current Rotacion, with the angle converted to negated radians before
            ' redrawing.
            FRMActivo.AplicarRotacion(New ComplexPlugin.RotacionEscenica(ComplexPlugin.Rotar(New Numerics.Complex(FRMActivo._Parametros.FXmax - (FRMActivo._Parametros.FXmax - FRMActivo._Parametros.FXmin) / 2, FRMActivo._Parametros.FYmax - (FRMActivo._Parametros.FYmax - FRMActivo._Parametros.FYmin) / 2), FRMActivo._Parametros.Rotacion), (-DesplazamientoRotacion * (Math.PI / 180))))
            Select Case FRMActivo.Modo
                Case ModoLienzo.VISOR_JULIA
                    FRMActivo.DibujaFractal_VisorJulia()
                Case ModoLienzo.VISOR_JULITER
                    FRMActivo.DibujaFractal_VisorJuliter()
                Case Else
                    ' The third argument is False only when the call comes from the 0° rotate
                    ' submenu item.
                    FRMActivo.DibujaFractal(True, True, Not Object.Equals(sender, MainFormInstance.SubmenuRotar000Grados), False)
            End Select
        End If
        ' Resyncs the preview angle to the canvas rotation in degrees and clears the pending
        ' offset, so the next call starts from the applied state.
        RotacionActualVistaPrevia = -FRMActivo._Parametros.Rotacion * (180 / Math.PI)
        DesplazamientoRotacion = 0
        If CHKVerRotacionActual.CheckState = CheckState.Unchecked Then MostrarRotacion(RotacionActualVistaPrevia, False)

    End Sub
    ''' <summary>
    ''' '-' asks the active history to step back.
    ''' </summary>
    Friend Sub BTNDeshacer_Click(sender As Object, e As EventArgs) Handles BTNDeshacer.Click
        BTNDesRehacerClick(sender, "-"c)
    End Sub

    ''' <summary>
    ''' '+' asks the active history to step forward.
    ''' </summary>
    Friend Sub BTNRehacer_Click(sender As Object, e As EventArgs) Handles BTNRehacer.Click
        BTNDesRehacerClick(sender, "+"c)
    End Sub
    ''' <summary>
    ''' SemaforoDesRehaciendo blocks re-entry while a record is being loaded, and no step is taken
    ''' while the canvas is computing. The call is accepted when the active canvas is the active MDI
    ''' child or when it comes from this form's own buttons.
    ''' </summary>
    Private Sub BTNDesRehacerClick(sender As Object, Accion As Char)
        If Not SemaforoDesRehaciendo AndAlso Not MainFormInstance.FRMActivo.CalculandoFractal AndAlso (MainFormInstance.FRMActivo.Equals(MainFormInstance.ActiveMdiChild) OrElse sender.Equals(BTNDeshacer) OrElse sender.Equals(BTNRehacer)) Then
            SemaforoDesRehaciendo = True
            ' Loads the returned parameter record with the HISTORIAL origin, as opposed to the
            ' COPIA origin used by the copy below.
            Dim RegistroACargar As String = MainFormInstance.FRMActivo.DameHistorialActivo.DeshacerRehacer(Accion)

            FRMArchivo.CargarParametros(RegistroACargar, OrigenCargaParametros.HISTORIAL)
            SemaforoDesRehaciendo = False
        End If
    End Sub

    Friend Sub BTNCopiarLienzo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNCopiarLienzo.Click
        If MainFormInstance.FRMActivo.Equals(MainFormInstance.ActiveMdiChild) Or sender.Equals(BTNCopiarLienzo) Then
            ' Round-trips the canvas parameters through JSON into a ParametrosPortables object and
            ' registers it under "tmp" before the copy is loaded.
            Dim p As ParametrosPortables = Serializador.DeserializaParametrosPortables(FRMExportarParametros.DameParametrosJSON(TipoParametros.AUTOMATICO, MainFormInstance.FRMActivo, False, "", "", ""))
            FRMArchivo.RegistrarParametros("tmp", True, p)
            ' Volatile palettes are appended to FRMArchivo's lists by growing each array one slot;
            ' both arrays must already exist, since Length is read first.
            If EsPaletaVolatil(MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Nombre) Then
                ReDim Preserve FRMArchivo.PaletasVolatilesColoracion(FRMArchivo.PaletasVolatilesColoracion.Length)
                FRMArchivo.PaletasVolatilesColoracion(FRMArchivo.PaletasVolatilesColoracion.Length - 1) = MainFormInstance.FRMActivo._Parametros.PaletaPrincipal
            End If
            For Each t As Trampa In MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas
                If EsPaletaVolatil(t.Paleta.Nombre) Then
                    ReDim Preserve FRMArchivo.PaletasVolatilesTrampa(FRMArchivo.PaletasVolatilesTrampa.Length)
                    FRMArchivo.PaletasVolatilesTrampa(FRMArchivo.PaletasVolatilesTrampa.Length - 1) = t.Paleta
                End If
            Next
            ' Index -1 with the COPIA origin loads the copy built above.
            FRMArchivo.CargarParametros(-1, OrigenCargaParametros.COPIA)
        End If
    End Sub

    Friend Sub BTNAlejarPunto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNAlejarPunto.Click
        Dim FRMActivo As FRMLienzo = Nothing
        ' Picks the canvas to zoom out: the Julia viewer if it is the active MDI child, then the
        ' Juliter viewer, then the main canvas if it is visible and not computing; otherwise
        ' nothing happens.
        If Not IsNothing(MainFormInstance.FRMLienzoVisorJulias) AndAlso MainFormInstance.FRMLienzoVisorJulias.Equals(MainFormInstance.ActiveMdiChild) Then
            FRMActivo = MainFormInstance.FRMLienzoVisorJulias
        ElseIf Not IsNothing(MainFormInstance.FRMLienzoVisorJuliter) AndAlso MainFormInstance.FRMLienzoVisorJuliter.Equals(MainFormInstance.ActiveMdiChild) Then
            FRMActivo = MainFormInstance.FRMLienzoVisorJuliter
        ElseIf Not MainFormInstance.FRMActivo.CalculandoFractal AndAlso MainFormInstance.FRMActivo.Visible Then
            FRMActivo = MainFormInstance.FRMActivo
        End If
        If Not IsNothing(FRMActivo) Then
            ' Centre of the current bounds; the zoom keeps it fixed.
            Dim Centro As Numerics.Complex = New Numerics.Complex(FRMActivo._Parametros.FXmax - (FRMActivo._Parametros.FXmax - FRMActivo._Parametros.FXmin) / 2, FRMActivo._Parametros.FYmax - (FRMActivo._Parametros.FYmax - FRMActivo._Parametros.FYmin) / 2)
            ' The spans come from XMin..XMax and YMin..YMax, not from the current F bounds.
            Dim AnchoAlto As Double = FRMActivo._Parametros.XMax - FRMActivo._Parametros.XMin
            Dim Alto As Double = FRMActivo._Parametros.YMax - FRMActivo._Parametros.YMin
            Dim XFMin As Double = Centro.Real - AnchoAlto / 2
            Dim XFMax As Double = Centro.Real + AnchoAlto / 2
            Dim YFMin As Double = Centro.Imaginary - Alto / 2
            Dim YFMax As Double = Centro.Imaginary + Alto / 2

            ' When the current bounds fit inside the box of those spans around the centre, they
            ' snap to that box. Otherwise each side grows by half a span. Example: with X and Y
            ' spans of 4 and bounds [-0.5,0.5], the bounds become [-2,2], and a second call gives
            ' [-4,4].
            If (FRMActivo._Parametros.FXmin > XFMin OrElse FRMActivo._Parametros.FXmax < XFMax) AndAlso FRMActivo._Parametros.FYmin > YFMin AndAlso FRMActivo._Parametros.FYmax < YFMax Then
                FRMActivo._Parametros.FXmin = XFMin
                FRMActivo._Parametros.FXmax = XFMax
                FRMActivo._Parametros.FYmin = YFMin
                FRMActivo._Parametros.FYmax = YFMax
            Else
                FRMActivo._Parametros.FXmin -= (-FRMActivo._Parametros.XMin + FRMActivo._Parametros.XMax) / 2
                FRMActivo._Parametros.FXmax += (-FRMActivo._Parametros.XMin + FRMActivo._Parametros.XMax) / 2
                FRMActivo._Parametros.FYmin -= (-FRMActivo._Parametros.YMin + FRMActivo._Parametros.YMax) / 2
                FRMActivo._Parametros.FYmax += (-FRMActivo._Parametros.YMin + FRMActivo._Parametros.YMax) / 2
            End If

            ' Viewer canvases use their own draw routines; other modes redraw the full fractal.
            Select Case FRMActivo.Modo
                Case ModoLienzo.VISOR_JULIA
                    FRMActivo.DibujaFractal_VisorJulia()
                Case ModoLienzo.VISOR_JULITER
                    FRMActivo.DibujaFractal_VisorJuliter()
                Case Else
                    FRMActivo.DibujaFractal(True, True, True, False)
            End Select
        End If
    End Sub
#End Region
End Class
