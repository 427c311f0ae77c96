' Draws the editing form's two previews and applies the configured orbit trap. The trap preview
' samples the square -2..2 of the complex plane with an antialiasing grid through an
' AlgoritmoDibujo and writes MBTrampa pixel by pixel. The palette map draws the main palette as
' coloured sectors around the centre of MBPaleta. BTNAplicarTrampa_Click takes a fresh trap from
' DameTrampaConfigurada and hands it either to the active fractal's parameters or to FRMTrampa's
' list of traps. The list-box handlers add typed characters to TextoTecleado for prefix search and
' refresh the trap tab when the selection changes.
Option Explicit On
Option Infer Off
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Numerics
Partial Class FRMEdicion
    Inherits System.Windows.Forms.Form

#Region "Ordinario"
#Region "Pestaña Trampa"
    ''' <summary>
    ''' Replaces TrampaVistaPrevia with a newly configured trap, renders it into MBTrampa and
    ''' refreshes the value labels. When the configured name maps to NINGUNA nothing is sampled, so
    ''' the transparent bitmap shows the Transparencia background.
    ''' </summary>
    Private Sub DibujaTrampaOrbital()

        ' Each call builds a new preview trap, so the previous one is disposed first.
        If Not IsNothing(TrampaVistaPrevia) Then TrampaVistaPrevia.Dispose()
        TrampaVistaPrevia = DameTrampaConfigurada()


        ' The palette-type combo goes back to its first entry only when the trap is not a PATRON
        ' and PaletaTrampa has no colours.
        If TrampaVistaPrevia.Tipo = AlgoritmoTrampaOrbital.PATRON OrElse _
            Not IsNothing(PaletaTrampa.Colores) Then
            'no se hace nada
        Else
            Me.CBTipoPaletaTrampa.SelectedIndex = 0
        End If

        ' The colour strip is redrawn only for the simple and superformula options.
        If Me.RBSimple.Checked OrElse Me.RBSuperFormula.Checked Then
            Me.DibujaTiraColor()
        End If

        ' The ARGB format keeps the alpha channel that is averaged below.
        Me.MBTrampa = New Bitmap(Me.PBVistaPreviaTrampa.ClientSize.Width, Me.PBVistaPreviaTrampa.ClientSize.Height, PixelFormat.Format32bppArgb)
        ' El mapa nuevo ya es transparente. No se borra con Graphics.Clear: libgdiplus (Mono) lo da
        ' entonces por vacío y, al dibujarlo, no ve los SetPixel de abajo (la vista previa salía negra).


        Me.PBVistaPreviaTrampa.BackgroundImage = My.Resources.Transparencia

        If Diccionarios.DameClaveTipoTrampaNombre(Me.DameNombreTrampaConfigurada) = AlgoritmoTrampaOrbital.NINGUNA Then
            'Como que aquí no se hace nada.
        Else
            'Preparamos los parámetros necesarios para la llamada a su ejecución
            Dim pvConjutoFormas() As Trampa = {TrampaVistaPrevia}

            ' The preview always covers -2..2 on both axes, whatever the picture box size, so a
            ' non-square box stretches the trap.
            Dim pvX0 As Double = -2.0
            Dim pvX1 As Double = 2.0
            Dim pvY0 As Double = -2.0
            Dim pvY1 As Double = 2.0
            Dim pvTamañoRejillaAntiAlias As TamañoRejillaAntiAlias = TamañoRejillaAntiAlias.x3
            ' Sampling starts at the top-left corner (-2, 2i). The imaginary part decreases
            ' downward, so positive imaginary values appear at the top of the picture.
            Dim pvPtoComplejoInicial As Complex = New Complex(pvX0, pvY1)
            ' This is the spacing between pixel points, chosen so the first and last columns land
            ' exactly on -2 and 2. For example, a width of 201 gives 4 / 200 = 0.02 per pixel.
            Dim pvDeltaX As Double = (pvX1 - pvX0) / (Me.MBTrampa.Width - 1)
            Dim pvDeltaY As Double = (pvY1 - pvY0) / (Me.MBTrampa.Height - 1)
            Dim pvPtoComplejo As Complex
            ' For a grid value N, each pixel is sampled N×N times at steps of delta/N. The samples
            ' run right and downward from the pixel's own point.
            Dim pvDeltaXAntiAlias As Double = pvDeltaX / pvTamañoRejillaAntiAlias
            Dim pvDeltaYAntiAlias As Double = pvDeltaY / pvTamañoRejillaAntiAlias

            Dim pvAcumuladorA, pvAcumuladorR, pvAcumuladorG, pvAcumuladorB As Double

            Dim pvTrampaLocalColor As Color
            ' These parameters give a single transparent palette colour, a transparent
            ' last-iteration colour, one iteration, and a SIMPLE trap set that holds only the
            ' preview trap. The colour therefore comes from the trap test alone.
            Dim pvParam As New ParametrosAlgoritmo(Nothing) With { _
                .PaletaPrincipal = New PaletaColor.Paleta("tmp", {Color.Transparent}, 0, Nothing, -1), _
                .ColorUltimaIteracion = Color.Transparent, _
                .Iteraciones = 1, _
                .TrampaOrbital = New TrampaOrbital(pvConjutoFormas, Enumeraciones.TipoTrampa.SIMPLE) _
            }

            ' In SEPARARCOLORES mode the trap in the set is switched to PALETACOMPLETA, and its
            ' colour shares are recomputed with InicializaRepartosColor before drawing.
            If TrampaVistaPrevia.ModoColoracion = ModoColoracionTrampa.SEPARARCOLORES Then
                pvParam.TrampaOrbital.Trampas(0).ModoColoracion = ModoColoracionTrampa.PALETACOMPLETA
                pvParam.TrampaOrbital.InicializaRepartosColor()
            End If

            Dim pvAlgoritmoDibujo As New AlgoritmoDibujo(pvParam)
            ' Columns form the outer loop and rows the inner loop. pvPtoComplejoInicial follows
            ' the current pixel's point across both loops.
            For I As Integer = 0 To MBTrampa.Width - 1
                For J As Integer = 0 To MBTrampa.Height - 1
                    ' The sample point and the four accumulators restart for every pixel.
                    pvPtoComplejo = pvPtoComplejoInicial
                    pvAcumuladorA = 0.0
                    pvAcumuladorR = 0.0
                    pvAcumuladorG = 0.0
                    pvAcumuladorB = 0.0


                    For II As Integer = 0 To pvTamañoRejillaAntiAlias - 1
                        For JJ As Integer = 0 To pvTamañoRejillaAntiAlias - 1
                            pvTrampaLocalColor = System.Drawing.Color.FromArgb(0, 0, 0, 0)

                            ' An X of -1 means the point is not caught by the trap. Otherwise the
                            ' returned point is passed to DameColorTrampaMonocapa to get the
                            ' sample colour.
                            Dim pvPtoRetorno As PointF = pvAlgoritmoDibujo.CompruebaTrampaMonocapa(pvPtoComplejo, UsoTrampa.NORMAL)
                            If pvPtoRetorno.X <> -1 Then
                                pvTrampaLocalColor = pvAlgoritmoDibujo.DameColorTrampaMonocapa(pvPtoRetorno, 1, 0, Nothing, Nothing, 0, pvPtoComplejo, pvParam.Iteraciones, pvParam.Coloracion, pvParam.ColorUltimaIteracion)
                                ' Channels are raised to the power 2.2 before averaging and taken
                                ' back afterwards, so averaging happens in linear light. For
                                ' example, half the samples at 255 and half at 0 give a mean of
                                ' 0.5, which comes back as 0.5^(1/2.2) × 255 ≈ 186 rather than
                                ' 128. Alpha goes through the same curve.
                                pvAcumuladorA += (pvTrampaLocalColor.A / 255.0) ^ 2.2
                                pvAcumuladorR += (pvTrampaLocalColor.R / 255.0) ^ 2.2
                                pvAcumuladorG += (pvTrampaLocalColor.G / 255.0) ^ 2.2
                                pvAcumuladorB += (pvTrampaLocalColor.B / 255.0) ^ 2.2
                            Else
                                ' Samples outside the trap contribute the trap's ColorExterior.
                                pvAcumuladorA += (pvParam.TrampaOrbital.Trampas(0).ColorExterior.A / 255.0) ^ 2.2
                                pvAcumuladorR += (pvParam.TrampaOrbital.Trampas(0).ColorExterior.R / 255.0) ^ 2.2
                                pvAcumuladorG += (pvParam.TrampaOrbital.Trampas(0).ColorExterior.G / 255.0) ^ 2.2
                                pvAcumuladorB += (pvParam.TrampaOrbital.Trampas(0).ColorExterior.B / 255.0) ^ 2.2
                            End If
                            ' Each inner step moves the sample down by one sub-step.
                            pvPtoComplejo = New Complex(pvPtoComplejo.Real, pvPtoComplejo.Imaginary - pvDeltaYAntiAlias)
                        Next JJ

                        ' After a column of sub-samples, the sample moves one sub-step right and
                        ' returns to the top of the current pixel.
                        pvPtoComplejo = New Complex(pvPtoComplejo.Real + pvDeltaXAntiAlias, pvPtoComplejoInicial.Imaginary)
                    Next II

                    ' Dividing by N² turns the sums into means. The means stay within 0..1, so the
                    ' results stay within 0..255.
                    pvAcumuladorA /= ((pvTamañoRejillaAntiAlias) ^ 2)
                    pvAcumuladorR /= ((pvTamañoRejillaAntiAlias) ^ 2)
                    pvAcumuladorG /= ((pvTamañoRejillaAntiAlias) ^ 2)
                    pvAcumuladorB /= ((pvTamañoRejillaAntiAlias) ^ 2)

                    pvAcumuladorA = pvAcumuladorA ^ (1 / 2.2) * 255.0
                    pvAcumuladorR = pvAcumuladorR ^ (1 / 2.2) * 255.0
                    pvAcumuladorG = pvAcumuladorG ^ (1 / 2.2) * 255.0
                    pvAcumuladorB = pvAcumuladorB ^ (1 / 2.2) * 255.0

                    ' SetPixel is used for the reason given in the note above the bitmap creation.
                    Me.MBTrampa.SetPixel(I, J, Color.FromArgb(pvAcumuladorA, pvAcumuladorR, pvAcumuladorG, pvAcumuladorB))
                    ' Moves to the next row. After the last row, the line that follows moves one
                    ' column right and returns to the top edge, pvY1.
                    pvPtoComplejoInicial = New Complex(pvPtoComplejoInicial.Real, pvPtoComplejoInicial.Imaginary - pvDeltaY)
                Next J
                pvPtoComplejoInicial = New Complex(pvPtoComplejoInicial.Real + pvDeltaX, pvY1)
            Next I
        End If

        ' The bitmap is assigned even when nothing was sampled, so the transparent result replaces
        ' the previous preview.
        Me.PBVistaPreviaTrampa.Image = Me.MBTrampa
        ' Labels that only make sense for a real trap are blanked when the choice is NINGUNA.
        If Diccionarios.DameClaveTipoTrampaNombre(Me.DameNombreTrampaConfigurada) = AlgoritmoTrampaOrbital.NINGUNA Then
            Me.LBLValorDesplazamientoTrampa.Text = "..."

            Me.LBLValorTamañoTrampa.Text = ""
            Me.LBLValorOpacidadTrampa.Text = ""
            Me.LBLValorRotacionTrampa.Text = ""
            Me.LBLValorDesplazamientoPaletaTrampa.Text = ""
        Else
            ' The Y displacement is shown negated. For example, a stored 0.5 is displayed as
            ' y:-0.5.
            Me.LBLValorDesplazamientoTrampa.Text = "x:" & Comun.FormateaNumero(Me.DesplazamientoXTrampa, 6, False) & ", " & "y:" & Comun.FormateaNumero(Me.DesplazamientoYTrampa * (-1), 6, False)

            'Ajuste circunstancial para el valor del tamaño
            If CInt(Me.RadioTrampa) - Me.RadioTrampa = 0 Then
                Me.LBLValorTamañoTrampa.Text = CInt(Me.RadioTrampa).ToString
            Else
                Me.LBLValorTamañoTrampa.Text = Comun.FormateaNumero(Me.RadioTrampa, (PosicionadorRadio.ToString).Length - 1, False)
            End If
            ' Each value label is right-aligned against the left edge of its scroll bar by
            ' subtracting its width.
            Me.LBLValorTamañoTrampa.Left = Me.HSBTamañoTrampa.Left - Me.LBLValorTamañoTrampa.Width

            ' The opacity scroll value 0..255 is shown as a percentage. For example, 128 gives
            ' about 50.2 %.
            Me.LBLValorOpacidadTrampa.Text = Comun.FormateaNumero(Me.HSBOpacidadTrampa.Value * 100 / 255, 2, True) & " %"
            Me.LBLValorOpacidadTrampa.Left = Me.HSBOpacidadTrampa.Left - Me.LBLValorOpacidadTrampa.Width

            ' The scroll value indexes Divisores360, so the angular label is shown only when the
            ' bar is enabled and its value is not negative.
            If Me.HSBDivisorTrampa.Enabled AndAlso Me.HSBDivisorTrampa.Value > -1 Then

                Dim pvFuenteAnterior As Font = Me.LBLValorDivisorTrampa.Font
                ' The label turns bold when 360 divided by the divisor is even. For example, 45
                ' gives 8 (bold), 120 gives 3 (regular) and 7 gives 51.4 (regular).
                If (360 / Me.Divisores360(Me.HSBDivisorTrampa.Value)) Mod 2 = 0 Then Me.LBLValorDivisorTrampa.Font = New Font(Me.LBLValorDivisorTrampa.Font, FontStyle.Bold) _
                    Else Me.LBLValorDivisorTrampa.Font = New Font(Me.LBLValorDivisorTrampa.Font, FontStyle.Regular)
                ' The replaced font is disposed unless it is the parent's Font instance. A label
                ' without its own font returns that inherited instance, and the parent still uses
                ' it.
                If Me.LBLValorDivisorTrampa.Parent IsNot Nothing AndAlso pvFuenteAnterior IsNot Me.LBLValorDivisorTrampa.Parent.Font Then pvFuenteAnterior.Dispose()

                Me.LBLValorDivisorTrampa.Text = Me.Divisores360(Me.HSBDivisorTrampa.Value) & " º"

                Me.LBLValorDivisorTrampa.Left = Me.HSBDivisorTrampa.Left - Me.LBLValorDivisorTrampa.Width

                Me.LBLValorDivisorTrampa.Visible = True
                ' The caption reads Angular when a divisor applies and Radial otherwise.
                Me.LBLDivisorTrampa.Text = "Angular:"
            Else
                Me.LBLValorDivisorTrampa.Visible = False
                Me.LBLDivisorTrampa.Text = "Radial:"
            End If
        End If
        ' In both branches the displacement label is right-aligned with the right edge of the
        ' preview box.
        Me.LBLValorDesplazamientoTrampa.Left = Me.PBVistaPreviaTrampa.Left + Me.PBVistaPreviaTrampa.Width - Me.LBLValorDesplazamientoTrampa.Width


    End Sub

#End Region

#Region "Pestaña paleta"
    ''' <summary>
    ''' Draws each palette colour as a sector around the centre of MBPaleta, turned by
    ''' DesplazamientoPaletaPrincipal. A red and white dashed line from the centre to the right edge
    ''' is drawn on top. The coloring preview is then updated according to the coloring controls.
    ''' </summary>
    Private Sub DibujaMapaColor()
        Dim pvPuntosPoligono() As PointF
        Dim pvPuntoActualPoligono As Complex

        ' The 24-bit format has no alpha, so the sectors are drawn over an opaque
        ' SystemColors.Control background.
        MBPaleta = New Bitmap(PBVistaPreviaPaleta.ClientSize.Width, PBVistaPreviaPaleta.ClientSize.Height, PixelFormat.Format24bppRgb)

        Dim gfxPaletaPrincipal As Graphics = Graphics.FromImage(MBPaleta)

        ' Antialiasing of the sectors is enabled only for the named random palettes. The other
        ' palettes get hard edges, and smoothing is switched on later only for the marker line.
        If PaletaPrincipal.Nombre = Recursos.GetString("General_PaletaAleatoriaBYN", CIGuardar) Or
            PaletaPrincipal.Nombre = Recursos.GetString("General_PaletaAleatoriaRGB", CIGuardar) Or
            PaletaPrincipal.Nombre = Recursos.GetString("General_PaletaAleatoriaR", CIGuardar) Or
            PaletaPrincipal.Nombre = Recursos.GetString("General_PaletaAleatoriaG", CIGuardar) Or
            PaletaPrincipal.Nombre = Recursos.GetString("General_PaletaAleatoriaB", CIGuardar) Then
            gfxPaletaPrincipal.SmoothingMode = SmoothingMode.HighQuality
        End If

        Dim pvAnguloIntervalo As Integer = 360
        Dim pvAnguloActual As Double = 0
        Dim pvRadioPaleta As Double = 2
        ' With three or more colours, each colour fills a triangle from the centre to two
        ' consecutive points on a circle of radius 6. That circle lies well outside the visible
        ' -2..2 square, so the triangles also cover the corners.
        If PaletaPrincipal.Longitud >= 3 Then
            ' The start point is turned by -360/n × shift degrees, converted to radians. For
            ' example, 8 colours with a shift of 1 give -45°.
            Dim pvPuntoAnteriorPoligono As Complex = Rotar(New Complex(pvRadioPaleta * 3, 0), -360 / PaletaPrincipal.Longitud * DesplazamientoPaletaPrincipal * (Math.PI / 180))
            Dim pvPuntoActualPoligonoAntiguo As Complex = New Complex(pvPuntoAnteriorPoligono.Real, pvPuntoAnteriorPoligono.Imaginary)

            ' Complex coordinates map to pixels as x = (re + 2) / (4 / width) and y = (im - 2) /
            ' (-4 / height). A width of 200 puts re = 0 at x = 100. Index 0 of the array is the
            ' centre, index 1 the previous rim point and index 2 the current rim point.
            pvPuntosPoligono = {New PointF(CSng(MBPaleta.Width / 2), CSng(MBPaleta.Height / 2)),
                                New PointF(),
                                New PointF(CSng((pvPuntoActualPoligonoAntiguo.Real - -pvRadioPaleta) / (pvRadioPaleta * 2 / MBPaleta.Width)), CSng((pvPuntoActualPoligonoAntiguo.Imaginary - pvRadioPaleta) / (-(pvRadioPaleta * 2 / MBPaleta.Height))))}

            gfxPaletaPrincipal.Clear(SystemColors.Control)
            For indice As Integer = 0 To PaletaPrincipal.Longitud - 1

                ' The angle advances 360/n for each colour, so the last triangle ends on the start
                ' point and closes the circle.
                pvAnguloActual += pvAnguloIntervalo / PaletaPrincipal.Longitud
                If pvAnguloIntervalo > 360 Then pvPuntoAnteriorPoligono = Rotar(New Complex(pvRadioPaleta * (1 - pvAnguloActual / pvAnguloIntervalo), 0), -360 / PaletaPrincipal.Longitud * DesplazamientoPaletaPrincipal * (Math.PI / 180))
                pvPuntoActualPoligono = Rotar(pvPuntoAnteriorPoligono, -pvAnguloActual * (Math.PI / 180))

                ' The previous rim point becomes the first edge of the next triangle.
                pvPuntosPoligono(1) = pvPuntosPoligono(2)
                pvPuntosPoligono(2) = New PointF(CSng((pvPuntoActualPoligono.Real - -pvRadioPaleta) / (pvRadioPaleta * 2 / MBPaleta.Width)), CSng((pvPuntoActualPoligono.Imaginary - pvRadioPaleta) / (-(pvRadioPaleta * 2 / MBPaleta.Height))))
                gfxPaletaPrincipal.FillPolygon(New SolidBrush(PaletaPrincipal.Colores(indice)), pvPuntosPoligono)
            Next
        ElseIf PaletaPrincipal.Longitud = 2 Then
            Dim pvPuntoActualPoligono1 As Complex = Rotar(New Complex(pvRadioPaleta * 1, 0), -360 / PaletaPrincipal.Longitud * DesplazamientoPaletaPrincipal * (Math.PI / 180))
            Dim pvPuntoActualPoligono1A As Complex = Rotar(New Complex(pvRadioPaleta * 1, -pvRadioPaleta * 1), -360 / PaletaPrincipal.Longitud * DesplazamientoPaletaPrincipal * (Math.PI / 180))
            Dim pvPuntoActualPoligono2 As Complex = Rotar(New Complex(-pvRadioPaleta * 1, -pvRadioPaleta * 1), -360 / PaletaPrincipal.Longitud * DesplazamientoPaletaPrincipal * (Math.PI / 180))
            Dim pvPuntoActualPoligono2A As Complex = Rotar(New Complex(-pvRadioPaleta * 1, 0), -360 / PaletaPrincipal.Longitud * DesplazamientoPaletaPrincipal * (Math.PI / 180))
            pvPuntosPoligono = {New PointF(), New PointF(), New PointF(), New PointF()}

            gfxPaletaPrincipal.Clear(SystemColors.Control)
            For indice As Integer = 0 To PaletaPrincipal.Longitud - 1
                pvAnguloActual += pvAnguloIntervalo / PaletaPrincipal.Longitud

                Dim pvPuntoActualPoligono1Antiguo As Complex = Rotar(pvPuntoActualPoligono1, -pvAnguloActual * (Math.PI / 180))
                Dim pvPuntoActualPoligono1AAntiguo As Complex = Rotar(pvPuntoActualPoligono1A, -pvAnguloActual * (Math.PI / 180))
                Dim pvPuntoActualPoligono2AntiguoA As Complex = Rotar(pvPuntoActualPoligono2, -pvAnguloActual * (Math.PI / 180))
                Dim pvPuntoActualPoligono2AAntiguoA As Complex = Rotar(pvPuntoActualPoligono2A, -pvAnguloActual * (Math.PI / 180))

                pvPuntosPoligono(0) = New PointF(CSng((pvPuntoActualPoligono1Antiguo.Real - -pvRadioPaleta) / (pvRadioPaleta * 2 / MBPaleta.Width)), CSng((pvPuntoActualPoligono1Antiguo.Imaginary - pvRadioPaleta) / (-(pvRadioPaleta * 2 / MBPaleta.Height))))
                pvPuntosPoligono(1) = New PointF(CSng((pvPuntoActualPoligono1AAntiguo.Real - -pvRadioPaleta) / (pvRadioPaleta * 2 / MBPaleta.Width)), CSng((pvPuntoActualPoligono1AAntiguo.Imaginary - pvRadioPaleta) / (-(pvRadioPaleta * 2 / MBPaleta.Height))))
                pvPuntosPoligono(2) = New PointF(CSng((pvPuntoActualPoligono2AntiguoA.Real - -pvRadioPaleta) / (pvRadioPaleta * 2 / MBPaleta.Width)), CSng((pvPuntoActualPoligono2AntiguoA.Imaginary - pvRadioPaleta) / (-(pvRadioPaleta * 2 / MBPaleta.Height))))
                pvPuntosPoligono(3) = New PointF(CSng((pvPuntoActualPoligono2AAntiguoA.Real - -pvRadioPaleta) / (pvRadioPaleta * 2 / MBPaleta.Width)), CSng((pvPuntoActualPoligono2AAntiguoA.Imaginary - pvRadioPaleta) / (-(pvRadioPaleta * 2 / MBPaleta.Height))))

                gfxPaletaPrincipal.FillPolygon(New SolidBrush(PaletaPrincipal.Colores(indice)), pvPuntosPoligono)
            Next
        ElseIf PaletaPrincipal.Longitud = 1 Then
            ' A single colour fills the whole bitmap. With no colours nothing is filled.
            gfxPaletaPrincipal.Clear(PaletaPrincipal.Colores(0))
        End If

        ' Smoothing is turned on here for the marker line in every case.
        gfxPaletaPrincipal.SmoothingMode = SmoothingMode.HighQuality

        ' The red 2-pixel line and the white dashed line run from the centre to the right edge,
        ' the direction of the unturned start point.
        gfxPaletaPrincipal.DrawLine(New Pen(Brushes.Red, 2), New PointF(CSng(MBPaleta.Width / 2), CSng(MBPaleta.Height / 2)), New PointF(MBPaleta.Width, CSng(MBPaleta.Height / 2)))
        gfxPaletaPrincipal.DrawLine(LapizBlancoDiscontinuoPersonalizadoLargo, New PointF(CSng(MBPaleta.Width / 2), CSng(MBPaleta.Height / 2)), New PointF(MBPaleta.Width, CSng(MBPaleta.Height / 2)))


        ' The picture box receives a copy, not the bitmap the Graphics object drew on.
        MBPaleta = CType(MBPaleta.Clone, Bitmap)
        PBVistaPreviaPaleta.Image = MBPaleta

        ' Three cases follow. When viewing the current coloring with none of escape, distance or
        ' angle chosen, the palette is copied and those options are enabled without redrawing.
        ' When not viewing it, the coloring is redrawn and its panel refreshed. Otherwise nothing
        ' more happens.
        If Me.CHKVerColoracionActual.Checked And Not Me.RBEscape.Checked And Not Me.RBDistancia.Checked And Not Me.RBAngulo.Checked Then
            PaletaColoracion = PaletaPrincipal
            PaletaColoracion.Desplazamiento = Me.DesplazamientoPaletaPrincipal
            Me.RBEscape.Enabled = True
            Me.RBDistancia.Enabled = True
            Me.RBAngulo.Enabled = True
        ElseIf Not Me.CHKVerColoracionActual.Checked Then
            PaletaColoracion = PaletaPrincipal
            PaletaColoracion.Desplazamiento = Me.DesplazamientoPaletaPrincipal
            Me.DibujaColoracion()
            Me.ActualizaPanelPaletaColoracion()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Applies the configured trap either to the active fractal or to the multiple-trap manager.
    ''' </summary>
    Friend Sub BTNAplicarTrampa_Click(sender As Object, e As EventArgs) Handles BTNAplicarTrampa.Click
        ' DoEvents keeps the message loop running, so the timer's events are still processed while
        ' this waits for it to become disabled.
        While Me.TemporizadorTrampa.Enabled
            Application.DoEvents()
        End While

        ' Ownership of this new trap passes to the parameter set or the manager. In the unchanged
        ' PATRON case it is disposed instead.
        Dim pvTrampaPreAplicar As Trampa = DameTrampaConfigurada()

        If Not Me.CHKMultiple.Checked Then

            Dim pvHanCambiadoLasTrampas As Boolean = False

            ' The NINGUNA trap is stored as TipoTrampa.SIN_TRAMPA, and every other algorithm as
            ' TipoTrampa.SIMPLE. The set is only rebuilt when it differs, and the old one is
            ' disposed first.
            If pvTrampaPreAplicar.Tipo = AlgoritmoTrampaOrbital.NINGUNA Then

                If Not Trampa.Equals(MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas, {pvTrampaPreAplicar}) OrElse
                    MainFormInstance.FRMActivo._Parametros.TrampaOrbital.TipoDeTrampa <> TipoTrampa.SIN_TRAMPA Then
                    MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Dispose()
                    MainFormInstance.FRMActivo._Parametros.TrampaOrbital = New TrampaOrbital({pvTrampaPreAplicar}, TipoTrampa.SIN_TRAMPA)
                    pvHanCambiadoLasTrampas = True
                End If


                ' With no trap, the last-iteration coloring modes that apply over a trap fall back
                ' to their plain counterparts.
                Select Case MainFormInstance.FRMActivo._Parametros.ColoracionUltimaIteracion
                    Case ModoColoracionUltimaIteracion.POR_DEFECTO_SOBRE_TRAMPA
                        MainFormInstance.FRMActivo._Parametros.ColoracionUltimaIteracion = ModoColoracionUltimaIteracion.POR_DEFECTO
                    Case ModoColoracionUltimaIteracion.PERSONALIZADA_SOBRE_TRAMPA
                        MainFormInstance.FRMActivo._Parametros.ColoracionUltimaIteracion = ModoColoracionUltimaIteracion.PERSONALIZADA
                End Select
            ElseIf pvTrampaPreAplicar.Tipo = AlgoritmoTrampaOrbital.PATRON Then

                ' Besides Equals and the set type, the stored pattern bitmap is compared by hash
                ' with its pattern. A changed pattern image therefore forces a rebuild even when
                ' Equals matches.
                If Not Trampa.Equals(MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas, {pvTrampaPreAplicar}) OrElse
                    MainFormInstance.FRMActivo._Parametros.TrampaOrbital.TipoDeTrampa <> TipoTrampa.SIMPLE OrElse
                    Not MainFormInstance.Imagenes.CompararHash(MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).PatronMB, MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Patron) Then
                    MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Dispose()
                    MainFormInstance.FRMActivo._Parametros.TrampaOrbital = New TrampaOrbital({pvTrampaPreAplicar}, TipoTrampa.SIMPLE)
                    pvHanCambiadoLasTrampas = True
                Else
                    If Not IsNothing(pvTrampaPreAplicar) Then pvTrampaPreAplicar.Dispose()
                End If

            Else

                ' For a SUPERFORMULA trap the FormulaSF values are also compared, so a change of
                ' formula alone forces a rebuild.
                If Not Trampa.Equals(MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas, {pvTrampaPreAplicar}) OrElse
                    MainFormInstance.FRMActivo._Parametros.TrampaOrbital.TipoDeTrampa <> TipoTrampa.SIMPLE OrElse
                    (MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Tipo = AlgoritmoTrampaOrbital.SUPERFORMULA AndAlso
                    Not Equals(MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).FormulaSF, pvTrampaPreAplicar.FormulaSF)) Then
                    MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Dispose()
                    MainFormInstance.FRMActivo._Parametros.TrampaOrbital = New TrampaOrbital({pvTrampaPreAplicar}, TipoTrampa.SIMPLE)
                    pvHanCambiadoLasTrampas = True
                End If

            End If

            ' The fractal is redrawn when the traps changed or when the active form's Interrupcion
            ' is not zero.
            If MainFormInstance.FRMActivo.Interrupcion <> 0 OrElse pvHanCambiadoLasTrampas Then
                MainFormInstance.FRMActivo.DibujaFractal(False, True, True, False)
            End If
        Else
            ' In multiple mode the trap goes into FRMTrampa's list. The apply button stays
            ' disabled while that list is updated.
            If FRMTrampa.WindowState = FormWindowState.Minimized Then
                FRMTrampa.WindowState = FormWindowState.Normal
                FRMTrampa.Activate()
            End If
            Me.BTNAplicarTrampa.Enabled = False
            FRMTrampa.CHKVerTrampaActual.Checked = False

            ' When the list is full and nothing is selected, the first item is selected. The new
            ' trap then replaces slot 0 instead of growing the array.
            If FRMTrampa.LVTrampaMultiple.Items.Count = FRMTrampa.NumeroMaximoDeTrampas AndAlso FRMTrampa.LVTrampaMultiple.SelectedIndices.Count = 0 Then
                FRMTrampa.LVTrampaMultiple.Items(0).Selected = True
            End If

            ' With no selection, the array grows by one and every existing trap shifts up one
            ' slot. For example, [A, B] becomes [new, A, B].
            If FRMTrampa.LVTrampaMultiple.SelectedIndices.Count = 0 Then
                'Como que no hay ninguna selccionada, se mueve todo para abajo copiando el último y pirulí
                Dim pvTrampasAntiguas() As Trampa = FRMTrampa.TrampasGestor
                ' ReDim without Preserve creates an empty array of old length + 1, which is why
                ' the old entries are saved first and copied back from index 1.
                ReDim FRMTrampa.TrampasGestor(FRMTrampa.TrampasGestor.Length)
                If FRMTrampa.TrampasGestor.Length Then Array.Copy(pvTrampasAntiguas, 0, FRMTrampa.TrampasGestor, 1, FRMTrampa.TrampasGestor.Length - 1)
                If Not IsNothing(FRMTrampa.TrampasGestor(0)) Then FRMTrampa.TrampasGestor(0).Dispose()
                FRMTrampa.TrampasGestor(0) = pvTrampaPreAplicar
                FRMTrampa.ActualizaPosicionTrampasGestor()
                FRMTrampa.MuestraInformacionTrampas(FRMTrampa.TrampasGestor)

                If FRMTrampa.LVTrampaMultiple.Items.Count = FRMTrampa.NumeroMaximoDeTrampas Then FRMTrampa.LVTrampaMultiple.Items(0).Selected = True
                FRMTrampa.LVTrampaMultiple.EnsureVisible(0)

            Else
                ' The selected index is converted to Byte, so it must stay below 256.
                Dim pvSeleccionada As Byte = CByte(FRMTrampa.LVTrampaMultiple.SelectedIndices(0))

                ' The trap in the selected slot is disposed before being overwritten, and the
                ' selection is then restored on the same item.
                If Not IsNothing(FRMTrampa.TrampasGestor(pvSeleccionada)) Then FRMTrampa.TrampasGestor(pvSeleccionada).Dispose()
                FRMTrampa.TrampasGestor(pvSeleccionada) = pvTrampaPreAplicar
                FRMTrampa.ActualizaPosicionTrampasGestor()
                FRMTrampa.MuestraInformacionTrampas(FRMTrampa.TrampasGestor)

                FRMTrampa.LVTrampaMultiple.Items(pvSeleccionada).Selected = True
                FRMTrampa.LVTrampaMultiple.EnsureVisible(pvSeleccionada)
            End If

            FRMTrampa.Activate()
            Me.BTNAplicarTrampa.Enabled = True

        End If
    End Sub
#End Region

#Region "Ordinario"
#Region "Pestaña Trampa"
    ''' <summary>
    ''' Enter applies the trap only while the apply button is enabled.
    ''' </summary>
    Private Sub LBTrampas_KeyDown(sender As Object, e As KeyEventArgs) Handles LBTrampas.KeyDown
        Me.TTLBTrampas.Hide(Me.LBTrampas)
        If e.KeyCode = Keys.Enter And Me.BTNAplicarTrampa.Enabled Then BTNAplicarTrampa_Click(sender, e)
    End Sub
    ''' <summary>
    ''' Enter in the shapes list applies the coloring, under the same enabled check.
    ''' </summary>
    Private Sub LBFormas_KeyDown(sender As Object, e As KeyEventArgs) Handles LBFormas.KeyDown
        Me.TTLBTrampas.Hide(Me.LBFormas)
        If e.KeyCode = Keys.Enter And Me.BTNAplicarColoracion.Enabled Then BTNAplicarColoracion_Click(sender, e)
    End Sub
    Private Sub LBFormulas_KeyDown(sender As Object, e As KeyEventArgs) Handles LBFormulas.KeyDown
        Me.TTLBTrampas.Hide(Me.LBFormulas)
        If e.KeyCode = Keys.Enter And Me.BTNAplicarColoracion.Enabled Then BTNAplicarColoracion_Click(sender, e)
    End Sub
    ''' <summary>
    ''' Typed characters build a prefix in TextoTecleado. The first item starting with it, found by
    ''' ListBox.FindString ignoring case, is selected. Setting Handled suppresses the list box's own
    ''' one-letter search. Space is ignored, and TemporizadorBusqueda restarts on every key, so
    ''' typing "s" then "u" searches for "su".
    ''' </summary>
    Private Sub LBTrampas_KeyPress(sender As Object, e As KeyPressEventArgs) Handles LBTrampas.KeyPress
        Me.TTLBTrampas.Hide(Me.LBTrampas)
        e.Handled = True
        If Not e.KeyChar = " "c Then
            Me.TemporizadorBusqueda.Stop()
            Me.TextoTecleado &= e.KeyChar
            If Not Me.LBTrampas.FindString(Me.TextoTecleado).Equals(-1) Then
                Me.LBTrampas.SelectedIndex = Me.LBTrampas.FindString(Me.TextoTecleado)
            End If
            Me.TemporizadorBusqueda.Start()
        End If
    End Sub
    ''' <summary>
    ''' Same prefix search as the trap list, applied to the shapes list.
    ''' </summary>
    Private Sub LBFormas_KeyPress(sender As Object, e As KeyPressEventArgs) Handles LBFormas.KeyPress
        Me.TTLBTrampas.Hide(Me.LBFormas)
        e.Handled = True
        If Not e.KeyChar = " "c Then
            Me.TemporizadorBusqueda.Stop()
            Me.TextoTecleado &= e.KeyChar
            If Not Me.LBFormas.FindString(Me.TextoTecleado).Equals(-1) Then
                Me.LBFormas.SelectedIndex = Me.LBFormas.FindString(Me.TextoTecleado)
            End If
            Me.TemporizadorBusqueda.Start()
        End If
    End Sub
    ''' <summary>
    ''' Same prefix search, applied to the formulas list.
    ''' </summary>
    Private Sub LBFormulas_KeyPress(sender As Object, e As KeyPressEventArgs) Handles LBFormulas.KeyPress
        Me.TTLBTrampas.Hide(Me.LBFormulas)
        e.Handled = True
        If Not e.KeyChar = " "c Then
            Me.TemporizadorBusqueda.Stop()
            Me.TextoTecleado &= e.KeyChar
            If Not Me.LBFormulas.FindString(Me.TextoTecleado).Equals(-1) Then
                Me.LBFormulas.SelectedIndex = Me.LBFormulas.FindString(Me.TextoTecleado)
            End If
            Me.TemporizadorBusqueda.Start()
        End If
    End Sub
    ''' <summary>
    ''' Any change of trap or superformula selection rebuilds the trap tab through
    ''' ConfiguraPestañaTrampa.
    ''' </summary>
    Private Sub LBTrampas_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LBTrampas.SelectedIndexChanged
        Me.TTLBTrampas.Hide(Me.LBTrampas)
        Me.ConfiguraPestañaTrampa()
    End Sub
    Private Sub LBSuperFormulas_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LBSuperFormulas.SelectedIndexChanged
        Me.TTLBSuperFormulas.Hide(Me.LBSuperFormulas)
        Me.ConfiguraPestañaTrampa()
    End Sub

    ''' <summary>
    ''' Maps the selected shape name to DistanciaForma, passing Nothing when no item is selected. It
    ''' then resynchronises the distance scroll bars and schedules a coloring refresh.
    ''' </summary>
    Private Sub LBFormas_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LBFormas.SelectedIndexChanged

        Me.TTLBTrampas.Hide(Me.LBFormas)

        Dim pvNombreForma As String = If(Me.LBFormas.SelectedIndex > -1, Me.LBFormas.SelectedItem.ToString, Nothing)

        Me.DistanciaForma = Diccionarios.DameClaveTipoTrampaNombre(pvNombreForma)

        ' Viewing the current coloring is switched off when the shape differs from the canvas's
        ' shape.
        If Me.CHKVerColoracionActual.Checked And Me.NombreFormaLienzoEsDiferente Then
            Me.CHKVerColoracionActual.Checked = False
        End If


        Dim pvReseteo As Boolean = False

        If Me.HSBDistanciaInicial.Enabled Then
            ' The bar holds DistanciaInicial × PosicionadorColoracion. If the value changes,
            ' assigning it raises ValueChanged, and pvReseteo records this so the timer is not
            ' started here. If it is unchanged, the handler is called directly with
            ' TraspasandoEstado forced True and then restored.
            If Me.HSBDistanciaInicial.Value <> CInt(Me.DistanciaInicial * PosicionadorColoracion) Then
                Me.HSBDistanciaInicial.Value = CInt(Me.DistanciaInicial * PosicionadorColoracion)
                pvReseteo = Not TraspasandoEstado And Not Reseteando
            Else
                Dim pvTraspasando As Boolean = TraspasandoEstado
                TraspasandoEstado = True
                Me.HSBDistanciaInicial_ValueChanged(Nothing, Nothing)
                TraspasandoEstado = pvTraspasando
            End If
        Else
            Me.LBLValorDistanciaInicial.Text = ""
        End If

        If Me.HSBDistanciaRotacion.Enabled Then
            ' The rotation bar holds DistanciaRotacion × -100. For example, 0.25 gives -25. The
            ' same assign-or-call rule applies as for the initial distance.
            If Me.HSBDistanciaRotacion.Value <> CInt(Me.DistanciaRotacion * (-100)) Then
                Me.HSBDistanciaRotacion.Value = CInt(Me.DistanciaRotacion * (-100))
                pvReseteo = Not TraspasandoEstado And Not Reseteando
            Else
                Dim pvTraspasando As Boolean = TraspasandoEstado
                TraspasandoEstado = True
                Me.HSBDistanciaRotacion_ValueChanged(Nothing, Nothing)
                TraspasandoEstado = pvTraspasando
            End If
        Else
            Me.LBLValorDistanciaRotacion.Text = ""
        End If

        ' TemporizadorColoracion is started only when no scroll value was changed here without
        ' TraspasandoEstado or Reseteando set.
        If Not pvReseteo Then TemporizadorColoracion.Start()

    End Sub

#End Region
#End Region

End Class
