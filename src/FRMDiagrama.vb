' Draws a modular multiplication diagram: points spaced evenly on a circle are joined, point i to
' the position i × Multiplicador taken modulo the point count, and the result goes into a
' full-resolution bitmap. That bitmap feeds the form's picture box and, optionally, the main
' window background. Text boxes and Enter keys commit the count and multiplier, colour controls
' and palette lists set the colours, and most handlers end by calling DibujaDiagrama. CBTamaños
' must have a selection before drawing, because its handler creates the MBDiagrama and
' GRMBDiagrama that DibujaDiagrama writes into. The animation runs as a DoEvents loop on the UI
' thread, and the flags AnimacionEnCurso and Reseteando keep other handlers from redrawing while
' it or a reset is in progress.
Imports System.Numerics
Imports System.Drawing.Drawing2D

Friend Class FRMDiagrama
    ''' <summary>
    ''' Type-ahead buffer for CBPaletas; it grows with each key in CBPaletas_KeyPress and is cleared
    ''' when TemporizadorBusqueda ticks.
    ''' </summary>
    Dim TextoTecleado As String = ""
    ''' <summary>
    ''' Upper bound for the number of points, enforced by TXTOperaciones_LostFocus and by the clamp
    ''' in Animacion, and the value a reset restores.
    ''' </summary>
    Const MaximoNumeroDeOperaciones As Integer = 800
    ''' <summary>
    ''' Number of sub-points each arc between neighbouring points is split into, so a fractional
    ''' product such as 7.25 lands 25/100 of the way to the next point; unrelated to the local
    ''' Decimales in TXTMultipicador_KeyPress.
    ''' </summary>
    Const Decimales As Integer = 100
    ''' <summary>
    ''' Number of points on the circle; with zero, every line and mark loop is skipped and only the
    ''' background and circle are drawn.
    ''' </summary>
    Dim NumeroDeOperaciones% = MaximoNumeroDeOperaciones
    ''' <summary>
    ''' Factor applied to each point index; the text box and the animation keep it between 0 and
    ''' NumeroDeOperaciones, which keeps the palette index of the second colour method within the
    ''' palette.
    ''' </summary>
    Dim Multiplicador# = 2
    Dim ColorExterior As Color = Color.LightGray
    Dim ColorInterior As Color = Color.White
    Dim ColorMarcas As Color = Color.Black
    Dim ColorLinea As Color = ColorAzulOscuro
    ''' <summary>
    ''' Stays empty until a palette is chosen in CBPaletas; its length sets the scale of both
    ''' palette colour methods in DibujaDiagrama.
    ''' </summary>
    Dim ColoresPaleta() As Color = {}
    ''' <summary>
    ''' True while the Animacion loop runs; setting it to False is what ends the loop.
    ''' </summary>
    Dim AnimacionEnCurso As Boolean = False
    ''' <summary>
    ''' Set by BTNResetearValores_Click so the many control changes it makes do not each trigger a
    ''' draw.
    ''' </summary>
    Dim Reseteando As Boolean = False
    ''' <summary>
    ''' Full-resolution drawing at the size chosen in CBTamaños; each size change replaces it and
    ''' recreates GRMBDiagrama from it, so both always refer to the same image.
    ''' </summary>
    Dim MBDiagrama As Bitmap = Nothing
    Dim GRMBDiagrama As Graphics = Nothing

    ''' <summary>
    ''' Refills CBTamaños from one of two resolution lists, chosen by DLGAcercaDe.EstadoFirma, and
    ''' restores a selection; setting SelectedIndex at the end fires CBTamaños_SelectedIndexChanged,
    ''' which builds the bitmap.
    ''' </summary>
    Friend Sub CargaTamaños()
        ' Captured before Clear, because clearing the items resets the selection to -1.
        Dim IndiceSeleccionado As Integer = CBTamaños.SelectedIndex
        Dim IndiceDefault As Integer = 0

        CBTamaños.Items.Clear()
        If DLGAcercaDe.EstadoFirma = Enumeraciones.EstadoFirma.INDETERMINADO Then
            For Each Resolucion In FRMTamaño.Resoluciones100
                CBTamaños.Items.Add(Resolucion.Width.ToString & " x " & Resolucion.Height.ToString)
                ' Zero doubles as the "not found yet" marker, so the default becomes the first
                ' entry found while the marker is still zero whose width reaches the picture box
                ' width; with no such entry the first resolution is used.
                If IndiceDefault = 0 Then
                    If Resolucion.Width >= PBDiagrama.ClientSize.Width Then
                        IndiceDefault = CBTamaños.Items.Count - 1
                    End If
                End If
            Next
        Else
            ' Same search over the other resolution list.
            For Each Resolucion In FRMTamaño.ResolucionesSoportadas100
                CBTamaños.Items.Add(Resolucion.Width.ToString & " x " & Resolucion.Height.ToString)
                If IndiceDefault = 0 Then
                    If Resolucion.Width >= PBDiagrama.ClientSize.Width Then
                        IndiceDefault = CBTamaños.Items.Count - 1
                    End If
                End If
            Next
        End If
        ' A previous choice is kept but capped at the last entry, because the new list can be
        ' shorter than the old one.
        If IndiceSeleccionado = -1 Then
            CBTamaños.SelectedIndex = IndiceDefault
        Else
            CBTamaños.SelectedIndex = Math.Min(IndiceSeleccionado, CBTamaños.Items.Count - 1)
        End If
    End Sub


    Private Sub FRMDiagrama_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Me.Icon = My.Resources.CuadradoSi

        'Carga tamaños soportados
        CargaTamaños()

        'Colores iniciales de los botones
        PColorExterior.BackColor = ColorExterior
        PColorInterior.BackColor = ColorInterior

        'Parámetros iniciales
        HSBMultiplicador.LargeChange = 10
        ' A scroll bar's Value can only reach Maximum - LargeChange + 1, so adding LargeChange - 1
        ' makes 200 reachable; after the division by 100 in Animacion, the range -200..200 becomes
        ' a step of -2.00..+2.00 per pass.
        HSBMultiplicador.Maximum = 200 + HSBMultiplicador.LargeChange - 1
        HSBMultiplicador.Minimum = -200
        HSBMultiplicador.SmallChange = 1
        TXTMultipicador.Text = FormateaNumero(Multiplicador, 2, False)
        TXTOperaciones.Text = FormateaNumero(NumeroDeOperaciones, 0, False)
    End Sub

#Region "Dibujo"

    ''' <summary>
    ''' Redraws MBDiagrama from the current fields, then refreshes both previews. The logical plane
    ''' spans -2..2 on each axis and is scaled separately in X and Y, so on an 800 × 600 bitmap (200
    ''' and 150 px per unit) the circle becomes a 784 × 588 ellipse, and every point follows the
    ''' same mapping.
    ''' </summary>
    Private Sub DibujaDiagrama()
        ' Returns without drawing while a reset is in progress.
        If Reseteando Then Exit Sub
        Dim Izquierda As Double = -2
        Dim Derecha As Double = 2
        Dim Abajo As Double = -2
        Dim Arriba As Double = 2
        Dim Centro As New PointF(0, 0)
        ' 4 × 0.98 = 3.92 logical units, so on an 800-pixel-wide bitmap (200 px per unit) the
        ' circle spans 784 px and leaves 8 px on each side.
        Dim DiametroExteriorLogico As Double = (Derecha - Izquierda) * 0.98
        Dim FactorConversionX As Double = MBDiagrama.Width / (Derecha - Izquierda)
        Dim FactorConversionY As Double = MBDiagrama.Height / (Arriba - Abajo)
        ' With the centre at 0 this is (2 × FactorConversionX, 2 × FactorConversionY), the middle
        ' of the bitmap.
        Dim CentroBitmap As New Point(CInt((Centro.X - Izquierda) * FactorConversionX), CInt((Centro.Y + Arriba) * FactorConversionY))
        ' Holds NumeroDeOperaciones + 1 points, indices 0..N, because the wrapped index below can
        ' equal N exactly.
        Dim Origenes(NumeroDeOperaciones) As System.Numerics.Complex
        Dim Conjunto(Decimales - 1) As System.Numerics.Complex
        ' Starting point at angle zero, one radius (1.96) to the right of the centre.
        Dim PrimerOrigen As Complex = New Complex(DiametroExteriorLogico / 2 - Centro.X, CDbl(Centro.Y))
        ' Angle between neighbouring points in degrees; with 800 points it is 0.45°.
        Dim IncAngular As Double = 360 / NumeroDeOperaciones
        Dim RectanguloExterior As RectangleF

        With GRMBDiagrama
            '----------- Pintado de fondo
            .Clear(ColorExterior)

            RectanguloExterior = New RectangleF(New PointF(CentroBitmap.X - DiametroExteriorLogico / 2 * FactorConversionX, CentroBitmap.Y - DiametroExteriorLogico / 2 * FactorConversionY), New SizeF(CSng(DiametroExteriorLogico * FactorConversionX), CSng(DiametroExteriorLogico * FactorConversionY)))

            ' Filling with a fully transparent brush would leave the exterior colour untouched, so
            ' a transparent interior over an opaque exterior is made by clipping to the circle and
            ' clearing, which replaces pixels instead of blending.
            If (ColorInterior.A = 0) And (ColorExterior.A = 255) Then
                ' recortamos la elipse interior antes de borrar el interior
                Dim g As New GraphicsPath()
                g.AddEllipse(RectanguloExterior)
                Dim RegionInterior As New Region(g)
                .SetClip(RegionInterior, CombineMode.Replace)

                ' ahora pintamos el interior transparente
                .Clear(Color.FromArgb(0, 255, 255, 255))

                ' y volvemos a establecer el recorte del objeto Graphics a toda la
                ' superficie del control
                .ResetClip()
            Else
                .FillEllipse(New SolidBrush(ColorInterior), RectanguloExterior)
            End If
            ' The outline and the point marks share ColorMarcas.
            .DrawEllipse(New Pen(ColorMarcas, 1), RectanguloExterior)


            '----------- Pintado de operaciones
            Origenes(0) = PrimerOrigen
            ' Each point comes from Rotar applied to the first point, with I × IncAngular
            ' converted from degrees to radians.
            For I% = 1 To NumeroDeOperaciones
                Origenes(I) = Rotar(PrimerOrigen, I * IncAngular * (Math.PI / 180))
            Next
            For I% = 0 To NumeroDeOperaciones - 1
                ' Worked case with N = 800: multiplier 2 and I = 500 give 1000, which wraps to 200
                ' below; multiplier 2.5 and I = 3 give 7.5, so IndiceLinea is 7 and the projected
                ' index is floor(100 × 0.5) = 50.
                Dim Modulador As Double = I * Multiplicador

                ' Subtracts N rather than taking Mod, leaving values in 0..N; a value equal to N
                ' stays N and uses the extra point Origenes(N).
                Do While (Modulador > Origenes.Length - 1)
                    Modulador -= Origenes.Length - 1
                Loop
                Dim IndiceLinea% = CInt(Math.Floor(Modulador))
                ' The fractional part, scaled to 0..Decimales-1, picks which sub-point of the arc
                ' after IndiceLinea ends the line.
                Dim IndiceLineaProyectado% = CInt(Math.Floor(Conjunto.Length * (Modulador - IndiceLinea)))

                ' ReDim gives a fresh array for each line; every element is then rewritten from
                ' the new base point.
                ReDim Conjunto(Decimales - 1)
                Conjunto(0) = Origenes(IndiceLinea)

                ' Sub-point J lies J × IncAngular / 100 degrees past Origenes(IndiceLinea); in the
                ' 7.5 case above, J = 50 sits 0.225° beyond point 7, halfway to point 8.
                For J% = 1 To Conjunto.Length - 1
                    Conjunto(J) = Rotar(Conjunto(0), J * (IncAngular / Conjunto.Length) * (Math.PI / 180))
                Next

                ' Chord length between both ends of the line. The longest chord equals
                ' DiametroExteriorLogico, which keeps the first palette method's index within the
                ' palette while the points stay on the circle.
                Dim Visible As Double = (Origenes(I) - Conjunto(IndiceLineaProyectado)).Magnitude    'Valor absoluto ya que el módulo de un complejo es absoluto

                Dim ColorLineaIteracion As Color
                ' Solid colour mode ignores the palette; otherwise CBMetodo chooses between
                ' colouring by chord length and colouring by the multiplier.
                If RBColorLinea.Checked Then
                    ColorLineaIteracion = ColorLinea
                Else
                    If (CBMetodo.SelectedIndex = 0) Then
                        ' A diameter-long chord maps to the last of 256 colours (3.92 × 255 / 3.92
                        ' = 255), and shorter chords scale linearly down to index 0.
                        ColorLineaIteracion = ColoresPaleta(CInt(Visible * (ColoresPaleta.Length - 1) / DiametroExteriorLogico))
                    Else
                        ' Depends only on the multiplier, so all lines of one drawing share a
                        ' colour; with multiplier 2, 800 points and 256 colours the index is
                        ' CInt(0.6375) = 1.
                        ColorLineaIteracion = ColoresPaleta(CInt(Multiplicador * (ColoresPaleta.Length - 1) / NumeroDeOperaciones))
                    End If
                End If

                ' Both ends use the same mapping: with Arriba = 2 and Abajo = -2, adding Arriba
                ' and subtracting Abajo both add 2 to the imaginary part. The Y axis is not
                ' flipped, so larger imaginary parts land lower in the image.
                .DrawLine(New Pen(ColorLineaIteracion, 1.5), New PointF((Origenes(I).Real - Izquierda) * FactorConversionX, (Origenes(I).Imaginary + Arriba) * FactorConversionY), New PointF((Conjunto(IndiceLineaProyectado).Real - Izquierda) * FactorConversionX, (Conjunto(IndiceLineaProyectado).Imaginary - Abajo) * FactorConversionY))
            Next

            '----------- Puntos origen
            For I% = 1 To NumeroDeOperaciones
                .FillEllipse(New SolidBrush(ColorMarcas), New RectangleF(New PointF(CSng((Origenes(I).Real - Izquierda) * FactorConversionX - 2), CSng((Origenes(I).Imaginary + Arriba) * FactorConversionY - 2)), New SizeF(4, 4)))
            Next
        End With
        ' The picture box shows a copy that DameVistaPrevia sizes to its client area, while
        ' MBDiagrama keeps the full resolution used for saving.
        PBDiagrama.Image = DameVistaPrevia(MBDiagrama, PBDiagrama.ClientSize)
        ' Passing the preview checkbox as sender means that, when preview is on, the handler takes
        ' its first branch and refreshes the main window background with the new drawing.
        CHKPrevisualizarDiagrama_CheckStateChanged(CHKPrevisualizarDiagrama, Nothing)
    End Sub

#End Region

    ''' <summary>
    ''' A close by the user only hides the form, so its settings and bitmap survive until it is
    ''' shown again; other close reasons go ahead.
    ''' </summary>
    Private Sub FRMDiagrama_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            MainFormInstance.SubmenuVerDiseñadorDiagramas.Checked = False
            Me.Hide()
            e.Cancel = True
            ' With a Nothing sender the preview handler skips its first two branches, and it only
            ' restores the main window background once no form is previewing.
            CHKPrevisualizarDiagrama_CheckStateChanged(Nothing, Nothing)
        End If
    End Sub

    Private Sub FRMDiagrama_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        ' The menu item shows Indeterminate while the form is open but not active; Activated sets
        ' it back to Checked.
        If MainFormInstance.SubmenuVerDiseñadorDiagramas.Checked = True Then
            MainFormInstance.SubmenuVerDiseñadorDiagramas.CheckState = CheckState.Indeterminate
        End If
    End Sub

    Private Sub FRMDiagrama_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        MainFormInstance.SubmenuVerDiseñadorDiagramas.CheckState = CheckState.Checked
    End Sub

    ''' <summary>
    ''' ResizeEnd also fires after the user moves the form; CompruebaCampoMagnetico is given this
    ''' form and the values 35 and 35.
    ''' </summary>
    Private Sub FRMDiagrama_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        MainFormInstance.CompruebaCampoMagnetico(New Form() {Me}, 35, 35)
    End Sub

    ''' <summary>
    ''' Draws a 2-pixel grey vertical line down the middle of PLineaPaleta.
    ''' </summary>
    Private Sub PLineaPaleta_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PLineaPaleta.Paint
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        e.Graphics.DrawLine(New Pen(Brushes.Gray, 2), New Point(CInt((PLineaPaleta.ClientSize.Width - 1) / 2), 0), New Point(CInt((PLineaPaleta.ClientSize.Width - 1) / 2), PLineaPaleta.ClientSize.Height - 1))
    End Sub

    ''' <summary>
    ''' Filters keys so the multiplier text stays a non-negative number with at most one decimal
    ''' separator and two decimals; Enter commits both text boxes and redraws.
    ''' </summary>
    Private Sub TXTMultipicador_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTMultipicador.KeyPress
        Dim LongitudConTecla% = Len(TXTMultipicador.Text & e.KeyChar)
        ' Local limit of two decimals; inside this handler it hides the class constant Decimales.
        Dim Decimales% = 2

        If e.KeyChar = ChrW(Keys.Enter) Then
            TXTMultipicador_LostFocus(Nothing, Nothing)
            TXTOperaciones_LostFocus(Nothing, Nothing)
            BTNAplicarParametros_Click(Nothing, Nothing)

            Exit Sub
        End If

        ' Comma and dot both become the culture's separator before any check.
        If e.KeyChar = "," Or e.KeyChar = "." Then e.KeyChar = SeparadorDecimal
        If Char.IsDigit(e.KeyChar) Or e.KeyChar = SeparadorDecimal Or Char.IsControl(e.KeyChar) Then
            e.Handled = False
        Else
            e.Handled = True
            Exit Sub
        End If

        If e.KeyChar = SeparadorDecimal Then
            ' LongitudConTecla is 1 only when the box is empty, so a separator cannot be the first
            ' character typed.
            If (LongitudConTecla = 1 And e.KeyChar = (SeparadorDecimal)) Then e.Handled = True : Exit Sub
            If TXTMultipicador.SelectedText <> "" Then
                If e.KeyChar = SeparadorDecimal Then e.Handled = True : Exit Sub
            Else
                If InStr(TXTMultipicador.Text, CStr(SeparadorDecimal)) Then
                    e.Handled = True
                    Exit Sub
                End If

                ' Placing the separator more than two characters before the end would leave three
                ' or more decimals; for "1234", a caret at 1 is refused and a caret at 2 gives
                ' "12", the separator, then "34".
                If TXTMultipicador.SelectionStart < Len(TXTMultipicador.Text) - Decimales Then
                    e.Handled = True
                    Exit Sub
                Else
                    e.Handled = False
                    Exit Sub
                End If
            End If
        ElseIf Char.IsNumber(e.KeyChar) Then
            If TXTMultipicador.SelectedText = TXTMultipicador.Text Then
                e.Handled = False
                Exit Sub
            ElseIf (InStr(TXTMultipicador.Text, CStr(SeparadorDecimal)) > 0 And TXTMultipicador.SelectionStart >= InStr(TXTMultipicador.Text, CStr(SeparadorDecimal))) Then
                ' With two decimals already present and nothing selected to overwrite, another
                ' digit there is refused.
                If Len(Mid(TXTMultipicador.Text, InStr(TXTMultipicador.Text, CStr(SeparadorDecimal)) + 1)) = Decimales And TXTMultipicador.SelectedText = "" Then
                    e.Handled = True
                    Exit Sub
                Else
                    e.Handled = False : Exit Sub
                End If
            Else
                e.Handled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Normalises the multiplier text and copies it into Multiplicador; runs on focus loss and is
    ''' called directly by both Enter handlers.
    ''' </summary>
    Private Sub TXTMultipicador_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXTMultipicador.LostFocus
        ' Replace's fourth argument is the start position, so every comma and dot is turned into
        ' the separator.
        TXTMultipicador.Text = Replace(TXTMultipicador.Text, ",", SeparadorDecimal, 1)
        TXTMultipicador.Text = Replace(TXTMultipicador.Text, ".", SeparadorDecimal, 1)

        If TXTMultipicador.Text <> "" Then
            ' A lone separator becomes "0", a leading one gets a "0" in front (".5" becomes
            ' "0.5"), and a trailing one is dropped ("3." becomes "3").
            If TXTMultipicador.Text = SeparadorDecimal Then
                TXTMultipicador.Text = "0"
            ElseIf InStr(TXTMultipicador.Text, CStr(SeparadorDecimal)) = 1 Then
                TXTMultipicador.Text = Replace(TXTMultipicador.Text, CStr(SeparadorDecimal), "0" & SeparadorDecimal)
            ElseIf InStr(TXTMultipicador.Text, CStr(SeparadorDecimal)) = Len(TXTMultipicador.Text) Then
                TXTMultipicador.Text = Strings.Left(TXTMultipicador.Text, Len(TXTMultipicador.Text) - 1)
            End If


            If Not ConvertibleADouble(TXTMultipicador.Text, CIMostrar) OrElse (StringToDouble(TXTMultipicador.Text, CIMostrar) = 0) Then
                TXTMultipicador.Text = "0"
            Else
                ' Capped at the current operation count, so with 100 points a typed 250 becomes
                ' 100.
                TXTMultipicador.Text = FormateaNumero(Math.Min(StringToDouble(TXTMultipicador.Text, CIMostrar), StringToDouble(TXTOperaciones.Text, CIMostrar)), 2, False)
            End If
        Else
            TXTMultipicador.Text = "0"
        End If

        Multiplicador = StringToDouble(TXTMultipicador.Text, CIMostrar)

        ' If the text does not fit, the caret moves to the start so the beginning of the number
        ' shows.
        Dim SysDrawSize As Size = TextRenderer.MeasureText(TXTMultipicador.Text, TXTMultipicador.Font)
        If SysDrawSize.Width > TXTMultipicador.ClientSize.Width Then TXTMultipicador.Select(0, 0)
    End Sub


    ''' <summary>
    ''' Enter commits the operation count before the multiplier, so the multiplier's cap uses the
    ''' new count; it then redraws and puts the caret at the end.
    ''' </summary>
    Private Sub TXTOperaciones_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTOperaciones.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            TXTOperaciones_LostFocus(Nothing, Nothing)
            TXTMultipicador_LostFocus(Nothing, Nothing)
            BTNAplicarParametros_Click(Nothing, Nothing)
            TXTOperaciones.Select(TXTOperaciones.Text.Length, 0)

            Exit Sub
        End If

        ' Only digits and control keys pass, so a typed count cannot be negative or fractional.
        If Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar) Then
            e.Handled = False
            Exit Sub
        End If
        e.Handled = True
    End Sub

    Private Sub TXTOperaciones_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXTOperaciones.LostFocus
        If TXTOperaciones.Text <> "" Then
            ' Invalid or zero input becomes "0"; otherwise the count is capped at
            ' MaximoNumeroDeOperaciones and the multiplier text is recapped against it.
            If Not ConvertibleADouble(TXTOperaciones.Text, CIMostrar) OrElse (StringToDouble(TXTOperaciones.Text, CIMostrar) = 0) Then
                TXTOperaciones.Text = "0"
            Else
                TXTOperaciones.Text = Math.Min(StringToDouble(TXTOperaciones.Text, CIMostrar), MaximoNumeroDeOperaciones).ToString
                TXTMultipicador.Text = FormateaNumero(Math.Min(StringToDouble(TXTMultipicador.Text, CIMostrar), StringToDouble(TXTOperaciones.Text, CIMostrar)), 2, False)
            End If
        Else
            TXTOperaciones.Text = "0"
        End If

        ' The text holds at most 800 here, so CInt always fits.
        NumeroDeOperaciones = CInt(StringToDouble(TXTOperaciones.Text, CIMostrar))

        Dim SysDrawSize As Size = TextRenderer.MeasureText(TXTOperaciones.Text, TXTOperaciones.Font)
        If SysDrawSize.Width > TXTOperaciones.ClientSize.Width Then TXTOperaciones.Select(0, 0)
    End Sub

    ''' <summary>
    ''' The wait cursor is shown only for the length of the synchronous draw.
    ''' </summary>
    Private Sub BTNAplicarParametros_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNAplicarParametros.Click
        Me.Cursor = Cursors.WaitCursor
        DibujaDiagrama()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Apply stays enabled while at least one value is not animating, and saving or resetting only
    ''' while neither is. Animacion(True) does not return until its loop ends, so it is only entered
    ''' when no loop is running; unchecking both boxes clears the flag that ends the running loop.
    ''' </summary>
    Private Sub CHKMultiplicador_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHKMultiplicador.CheckStateChanged
        TXTMultipicador.Enabled = Not CHKMultiplicador.Checked
        BTNAplicarParametros.Enabled = Not CHKMultiplicador.Checked Or Not CHKOperaciones.Checked
        BTNGuardarImagen.Enabled = Not CHKMultiplicador.Checked And Not CHKOperaciones.Checked
        BTNResetearValores.Enabled = BTNGuardarImagen.Enabled

        If CHKMultiplicador.Checked Or CHKOperaciones.Checked Then
            If Not AnimacionEnCurso Then
                Animacion(True)
            End If
        Else
            Animacion(False)
        End If
    End Sub

    ''' <summary>
    ''' Mirror of CHKMultiplicador_CheckStateChanged for the operation count.
    ''' </summary>
    Private Sub CHKOperaciones_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHKOperaciones.CheckStateChanged
        TXTOperaciones.Enabled = Not CHKOperaciones.Checked
        BTNAplicarParametros.Enabled = Not CHKMultiplicador.Checked Or Not CHKOperaciones.Checked
        BTNGuardarImagen.Enabled = Not CHKMultiplicador.Checked And Not CHKOperaciones.Checked
        BTNResetearValores.Enabled = BTNGuardarImagen.Enabled

        If CHKMultiplicador.Checked Or CHKOperaciones.Checked Then
            If Not AnimacionEnCurso Then
                Animacion(True)
            End If
        Else
            Animacion(False)
        End If
    End Sub

    ''' <summary>
    ''' Runs the animation on the UI thread: each pass pumps messages with DoEvents, so checkbox
    ''' clicks, scroll bar moves and typing keep working while the caller waits inside this loop.
    ''' Calling it with False only clears AnimacionEnCurso, which makes the running loop exit after
    ''' its current pass.
    ''' </summary>
    Private Sub Animacion(ByVal Iniciar As Boolean)
        System.Windows.Forms.Application.DoEvents()
        AnimacionEnCurso = Iniciar

        If Iniciar Then
            While AnimacionEnCurso
                System.Windows.Forms.Application.DoEvents()

                Dim OldNumOps% = NumeroDeOperaciones
                Dim OldMult# = Multiplicador

                If CHKOperaciones.Checked Then
                    ' The scroll bar value is added on each pass and the result kept between 0 and
                    ' 800; for example, 795 plus 10 stops at 800.
                    NumeroDeOperaciones = Clamp(NumeroDeOperaciones + HSBOperaciones.Value, 0, MaximoNumeroDeOperaciones)
                    TXTOperaciones.Text = NumeroDeOperaciones.ToString
                End If

                If CHKMultiplicador.Checked Then
                    ' The step per pass is the scroll bar value divided by 100, so a value of 5
                    ' adds 0.05; the cap is the current operation count.
                    Multiplicador = Clamp(Multiplicador + HSBMultiplicador.Value / 100, 0, NumeroDeOperaciones)
                    TXTMultipicador.Text = FormateaNumero(Multiplicador, 2, False)
                Else
                    ' Even when it is not animated, the multiplier is recapped, because the
                    ' operation count may have dropped below it.
                    Multiplicador = Clamp(Multiplicador, 0, NumeroDeOperaciones)
                    TXTMultipicador.Text = FormateaNumero(Multiplicador, 2, False)
                End If

                ' Redraws only on a change, so once both values sit at a limit the loop keeps
                ' pumping messages without drawing.
                If OldNumOps <> NumeroDeOperaciones Or OldMult <> Multiplicador Then
                    DibujaDiagrama()
                End If
            End While
        Else
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Creates a new bitmap and Graphics at the chosen resolution, taken from the same list
    ''' CargaTamaños filled, and then draws.
    ''' </summary>
    Private Sub CBTamaños_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBTamaños.SelectedIndexChanged
        If DLGAcercaDe.EstadoFirma = Enumeraciones.EstadoFirma.INDETERMINADO Then
            MBDiagrama = New Bitmap(FRMTamaño.Resoluciones100(CBTamaños.SelectedIndex).Width, FRMTamaño.Resoluciones100(CBTamaños.SelectedIndex).Height)
        Else
            MBDiagrama = New Bitmap(FRMTamaño.ResolucionesSoportadas100(CBTamaños.SelectedIndex).Width, FRMTamaño.ResolucionesSoportadas100(CBTamaños.SelectedIndex).Height)
        End If
        GRMBDiagrama = Graphics.FromImage(MBDiagrama)
        ' HighQuality smoothing applies to every line and ellipse DibujaDiagrama draws into this
        ' bitmap.
        GRMBDiagrama.SmoothingMode = SmoothingMode.HighQuality
        ' Setting the first method fires CBMetodo_SelectedIndexChanged, which draws; otherwise
        ' that handler is called directly, so one draw happens either way.
        If CBMetodo.SelectedIndex = -1 Then
            CBMetodo.SelectedIndex = 0
        Else
            CBMetodo_SelectedIndexChanged(Nothing, Nothing)
        End If

        CHKPrevisualizarDiagrama_CheckStateChanged(CHKPrevisualizarDiagrama, Nothing)
    End Sub

    ''' <summary>
    ''' Toggling keeps the RGB values and only sets alpha to 255 or 0, so switching back on restores
    ''' the previous colour; while off, the swatch shows the transparency pattern and cannot be
    ''' clicked.
    ''' </summary>
    Private Sub CHKColorExterior_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHKColorExterior.CheckStateChanged
        If CHKColorExterior.Checked Then
            ColorExterior = Color.FromArgb(255, ColorExterior.R, ColorExterior.G, ColorExterior.B)
            CDColor.Color = ColorExterior
            PColorExterior.BackColor = CDColor.Color
            PColorExterior.BackgroundImage = Nothing
            PColorExterior.Enabled = True
            PColorExterior.Cursor = Cursors.Hand
        Else
            ColorExterior = Color.FromArgb(0, ColorExterior.R, ColorExterior.G, ColorExterior.B)
            PColorExterior.BackColor = SystemColors.Control
            PColorExterior.BackgroundImage = My.Resources.Transparencia
            PColorExterior.Enabled = False
            PColorExterior.Cursor = Cursors.Default
        End If

        ' IsHandleCreated skips drawing while the form is still being set up, and during an
        ' animation the redraw is left to the animation loop.
        If IsHandleCreated And Not AnimacionEnCurso Then
            DibujaDiagrama()
        End If
    End Sub

    ''' <summary>
    ''' Same handling for the interior colour; a transparent interior over an opaque exterior takes
    ''' the clipping path in DibujaDiagrama.
    ''' </summary>
    Private Sub CHKColorInterior_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHKColorInterior.CheckStateChanged
        If CHKColorInterior.Checked Then
            ColorInterior = Color.FromArgb(255, ColorInterior.R, ColorInterior.G, ColorInterior.B)
            CDColor.Color = ColorInterior
            PColorInterior.BackColor = CDColor.Color
            PColorInterior.BackgroundImage = Nothing
            PColorInterior.Enabled = True
            PColorInterior.Cursor = Cursors.Hand
        Else
            ColorInterior = Color.FromArgb(0, ColorInterior.R, ColorInterior.G, ColorInterior.B)
            PColorInterior.BackColor = SystemColors.Control
            PColorInterior.BackgroundImage = My.Resources.Transparencia
            PColorInterior.Enabled = False
            PColorInterior.Cursor = Cursors.Default
        End If

        If IsHandleCreated And Not AnimacionEnCurso Then
            DibujaDiagrama()
        End If
    End Sub
    ''' <summary>
    ''' Same handling for the colour of the outline and the point marks.
    ''' </summary>
    Private Sub CHKColorMarcas_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHKColorMarcas.CheckStateChanged
        If CHKColorMarcas.Checked Then
            ColorMarcas = Color.FromArgb(255, ColorMarcas.R, ColorMarcas.G, ColorMarcas.B)
            CDColor.Color = ColorMarcas
            PColorMarcas.BackColor = CDColor.Color
            PColorMarcas.BackgroundImage = Nothing
            PColorMarcas.Enabled = True
            PColorMarcas.Cursor = Cursors.Hand
        Else
            ColorMarcas = Color.FromArgb(0, ColorMarcas.R, ColorMarcas.G, ColorMarcas.B)
            PColorMarcas.BackColor = SystemColors.Control
            PColorMarcas.BackgroundImage = My.Resources.Transparencia
            PColorMarcas.Enabled = False
            PColorMarcas.Cursor = Cursors.Default
        End If

        If IsHandleCreated And Not AnimacionEnCurso Then
            DibujaDiagrama()
        End If
    End Sub

    ''' <summary>
    ''' Solid colour mode enables the swatch and disables the palette controls; palette mode
    ''' re-enables them, with CBPaletas enabled only if it has items. ColorLinea itself is kept; the
    ''' disabled swatch just shows black.
    ''' </summary>
    Private Sub RBColorLinea_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBColorLinea.CheckedChanged
        If RBColorLinea.Checked Then
            CDColor.Color = ColorLinea
            PColorLinea.BackColor = CDColor.Color
            PColorLinea.BackgroundImage = Nothing
            PColorLinea.Enabled = True
            PColorLinea.Cursor = Cursors.Hand
            CBTipoPaleta.Enabled = False
            CBPaletas.Enabled = False
            CBMetodo.Enabled = False
        Else
            PColorLinea.BackColor = Color.Black
            PColorLinea.Enabled = False
            PColorLinea.Cursor = Cursors.Default
            CBTipoPaleta.Enabled = True
            CBPaletas.Enabled = CBTipoPaleta.Enabled AndAlso CBPaletas.Items.Count > 0
            CBMetodo.Enabled = True
        End If

        If IsHandleCreated And Not AnimacionEnCurso Then
            DibujaDiagrama()
        End If
    End Sub

    ''' <summary>
    ''' The dialog opens on the current colour; Cancel leaves everything unchanged.
    ''' </summary>
    Private Sub PColorExterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PColorExterior.Click
        CDColor.Color = ColorExterior
        If Not CDColor.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        ColorExterior = CDColor.Color
        PColorExterior.BackColor = ColorExterior
        DibujaDiagrama()
    End Sub

    Private Sub PColorInterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PColorInterior.Click
        CDColor.Color = ColorInterior
        If Not CDColor.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        ColorInterior = CDColor.Color
        PColorInterior.BackColor = ColorInterior
        DibujaDiagrama()
    End Sub

    Private Sub PColorMarcas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PColorMarcas.Click
        CDColor.Color = ColorMarcas
        If Not CDColor.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        ColorMarcas = CDColor.Color
        PColorMarcas.BackColor = ColorMarcas
        DibujaDiagrama()
    End Sub

    Private Sub PColorLinea_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PColorLinea.Click
        CDColor.Color = ColorLinea
        If Not CDColor.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        ColorLinea = CDColor.Color
        PColorLinea.BackColor = ColorLinea
        DibujaDiagrama()
    End Sub

    ''' <summary>
    ''' Shows the step per pass with an explicit + for non-negative values; the division by 100
    ''' matches the one in Animacion.
    ''' </summary>
    Private Sub HSBMultiplicador_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSBMultiplicador.ValueChanged
        CHKMultiplicador.Text = (If(HSBMultiplicador.Value >= 0, "+", "")) & FormateaNumero(HSBMultiplicador.Value / 100, 2, False)
    End Sub

    ''' <summary>
    ''' Shows the change per pass of the operation count, signed the same way.
    ''' </summary>
    Private Sub HSBOperaciones_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSBOperaciones.ValueChanged
        CHKOperaciones.Text = (If(HSBOperaciones.Value >= 0, "+", "")) & HSBOperaciones.Value
    End Sub

    ''' <summary>
    ''' Refills CBPaletas from the main form's built-in, external or custom palette names for the
    ''' chosen type; does nothing while the form is hidden.
    ''' </summary>
    Private Sub CBTipoPaleta_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBTipoPaleta.SelectedIndexChanged
        If Not Me.Visible Then Exit Sub

        Select Case CBTipoPaleta.SelectedIndex
            Case 0
                CBPaletas.Items.Clear()
                For I% = 0 To MainFormInstance.PaletasIntegradas.Length - 1
                    If CBTipoPaleta.SelectedIndex = 0 Then
                        CBPaletas.Items.Add(MainFormInstance.PaletasIntegradas(I))
                    End If
                Next
            Case 1
                CBPaletas.Items.Clear()
                For I% = 0 To MainFormInstance.PaletasExternas.Length - 1
                    If CBTipoPaleta.SelectedIndex = 1 Then
                        CBPaletas.Items.Add(MainFormInstance.PaletasExternas(I))
                    End If
                Next
            Case 2
                CBPaletas.Items.Clear()
                For I% = 0 To MainFormInstance.PaletasPersonalizadas.Length - 1
                    If CBTipoPaleta.SelectedIndex = 2 Then
                        CBPaletas.Items.Add(MainFormInstance.PaletasPersonalizadas(I))
                    End If
                Next
        End Select
        If CBPaletas.Items.Count > 0 Then
            ' The built-in list selects the localized default palette name, and IndexOf gives -1,
            ' which means no selection, if that name is absent; the other lists take their first
            ' item.
            CBPaletas.SelectedIndex = If(CBTipoPaleta.SelectedIndex = 0, CBPaletas.Items.IndexOf(Recursos.GetString("General_STRPorDefecto", CIRecursos)), 0)
            CBPaletas.Enabled = True
        Else
            CBPaletas.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Owner-drawn items: a white square holding a 12-pixel thumbnail from the matching image list
    ''' in FRMArchivo, then that image's key as the label, 14 pixels from the left.
    ''' </summary>
    Private Sub CBPaletas_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles CBPaletas.DrawItem
        Const Margen As Byte = 2
        Const TamañoIcono As Byte = 12

        e.DrawBackground()

        If e.Index >= 0 Then
            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            e.Graphics.FillRectangle(Brushes.White, New Rectangle(New Point(e.Bounds.Left - 1, e.Bounds.Top - 1), New Size((TamañoIcono + Margen) + 1, CBPaletas.ItemHeight + 1)))
            Select Case CBTipoPaleta.SelectedIndex
                Case 0
                    ' Items beyond the thumbnails in the image list get only the background.
                    If e.Index < FRMArchivo.ILMiniaturasPaletasIntegradas.Images.Count Then
                        Dim Imagen As Image = New Bitmap(FRMArchivo.ILMiniaturasPaletasIntegradas.Images(e.Index), New Size(TamañoIcono, TamañoIcono))
                        e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                        e.Graphics.DrawString(FRMArchivo.ILMiniaturasPaletasIntegradas.Images.Keys(e.Index), e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + TamañoIcono + Margen, e.Bounds.Top)
                    End If
                Case 1
                    If e.Index < FRMArchivo.ILMiniaturasPaletasExternas.Images.Count Then
                        Dim Imagen As Image = New Bitmap(FRMArchivo.ILMiniaturasPaletasExternas.Images(e.Index), New Size(TamañoIcono, TamañoIcono))
                        e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                        e.Graphics.DrawString(FRMArchivo.ILMiniaturasPaletasExternas.Images.Keys(e.Index), e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + TamañoIcono + Margen, e.Bounds.Top)
                    End If
                Case 2
                    If e.Index < FRMArchivo.ILMiniaturasPaletasPersonalizadas.Images.Count Then
                        Dim Imagen As Image = New Bitmap(FRMArchivo.ILMiniaturasPaletasPersonalizadas.Images(e.Index), New Size(TamañoIcono, TamañoIcono))
                        e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                        e.Graphics.DrawString(FRMArchivo.ILMiniaturasPaletasPersonalizadas.Images.Keys(e.Index), e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + TamañoIcono + Margen, e.Bounds.Top)
                    End If
            End Select
            ' The drop-down is widened to the widest label plus icon and margin, and also the
            ' scroll bar width when the list has more items than MaxDropDownItems.
            Dim BarraDeDesplazamiento% = If(CBPaletas.Items.Count > CBPaletas.MaxDropDownItems, SystemInformation.VerticalScrollBarWidth, 0)
            Dim AnchoDelMenu% = CBPaletas.Width
            For Each Item As String In CBPaletas.Items
                AnchoDelMenu = Math.Max(CInt(e.Graphics.MeasureString(Item, e.Font).Width) + BarraDeDesplazamiento + TamañoIcono + Margen, AnchoDelMenu)
            Next
            CBPaletas.DropDownWidth = AnchoDelMenu
        End If
    End Sub

    ''' <summary>
    ''' Type-ahead search: every key is marked handled, which turns off the combo box's own
    ''' matching, and typed characters build up in TextoTecleado. Restarting the timer on each key
    ''' means the buffer is cleared only after a pause in typing.
    ''' </summary>
    Private Sub CBPaletas_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CBPaletas.KeyPress
        e.Handled = True
        If e.KeyChar = " "c Then Exit Sub
        TemporizadorBusqueda.Stop()
        TextoTecleado = TextoTecleado & e.KeyChar
        Dim Aux As String = ""
        Select Case CBTipoPaleta.SelectedIndex
            ' FindString matches the start of an item, so the search gets a "* " prefix for
            ' built-in palettes and a double quote for custom ones; only items beginning with that
            ' marker can match.
            Case 0 : Aux = "* "
            Case 2 : Aux = """"
        End Select
        If CBPaletas.FindString(Aux & TextoTecleado) <> -1 Then
            CBPaletas.SelectedIndex = CBPaletas.FindString(Aux & TextoTecleado)
        End If
        TemporizadorBusqueda.Start()
    End Sub

    ''' <summary>
    ''' Loads the colours of the selected palette and redraws. The name from TraduceCadena is
    ''' compared with resource strings in the CIGuardar culture: the default and continuous names
    ''' give 256 colours, the banded name gives 16, and any other name is loaded through DamePaleta.
    ''' </summary>
    Private Sub CBPaletas_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBPaletas.SelectedIndexChanged
        If CBPaletas.SelectedIndex < 0 Then
            Exit Sub
        End If
        Dim NombrePaleta As String = TraduceCadena(CBPaletas.SelectedItem.ToString)
        If NombrePaleta = Recursos.GetString("General_STRPorDefecto", CIGuardar) OrElse NombrePaleta = Recursos.GetString("General_PaletaContinua", CIGuardar) Then
            ColoresPaleta = DameColoresPaleta(256, Nothing)
        ElseIf NombrePaleta = Recursos.GetString("General_PaletaBandeada", CIGuardar) Then
            ColoresPaleta = DameColoresPaleta(16, Nothing)
        Else
            ColoresPaleta = DamePaleta(NombrePaleta, AlgoritmoFractal.NINGUNO, True, -1, Nothing).Colores
        End If

        If IsHandleCreated And Not AnimacionEnCurso Then
            DibujaDiagrama()
        End If

    End Sub

    ''' <summary>
    ''' Saves a copy of MBDiagrama resized to the selected resolution. The suggested name combines
    ''' the current tick count, the multiplier and the operation count, for example
    ''' "FFE-&lt;ticks&gt;-D - 2m 800o".
    ''' </summary>
    Friend Sub BTNGuardarImagen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNGuardarImagen.Click
        Dim MBRedimensionado As Bitmap = Nothing

        If DLGAcercaDe.EstadoFirma = Enumeraciones.EstadoFirma.INDETERMINADO Then
            MBRedimensionado = New Bitmap(MBDiagrama, FRMTamaño.Resoluciones100(CBTamaños.SelectedIndex).Width, FRMTamaño.Resoluciones100(CBTamaños.SelectedIndex).Height)
        Else
            MBRedimensionado = New Bitmap(MBDiagrama, FRMTamaño.ResolucionesSoportadas100(CBTamaños.SelectedIndex).Width, FRMTamaño.ResolucionesSoportadas100(CBTamaños.SelectedIndex).Height)
        End If

        With SFDGuardarDiagrama
            .CheckPathExists = True
            .AddExtension = True
            .FilterIndex = 1
            .Filter = Recursos.GetString("General_Filtro02", CIRecursos) & "|" & Recursos.GetString("General_Filtro03", CIRecursos)
            .FileName = "FFE-" & CStr(Date.Now.Ticks) & "-D - " & Multiplicador & "m " & NumeroDeOperaciones & "o"
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                FRMArchivo.GuardaImagenEnArchivo(MBRedimensionado, .FileName, Nothing)
                ' The folder of the saved file becomes the dialog's starting folder next time.
                .InitialDirectory = IO.Path.GetDirectoryName(.FileName)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Keeps the main window background in step with this form's preview checkbox and those of the
    ''' other forms. It is called by this form's own checkbox, by other forms passing their own
    ''' checkbox, or with Nothing.
    ''' </summary>
    Friend Sub CHKPrevisualizarDiagrama_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHKPrevisualizarDiagrama.CheckStateChanged
        Dim CheckBoxSender As CheckBox = Nothing
        If Not IsNothing(sender) Then
            CheckBoxSender = CType(sender, CheckBox)
        End If

        ' When this checkbox turns on, each other form's handler is called with this checkbox as
        ' sender, the same way other forms reach the branch below with theirs.
        If CHKPrevisualizarDiagrama.Checked AndAlso Not IsNothing(CheckBoxSender) AndAlso CheckBoxSender.Name = CHKPrevisualizarDiagrama.Name Then
            'Llamamos a las previsualizaciones de la Clase FRMAgregado
            FRMAgregado.CHKPrevisualizarAgregado_CheckStateChanged(CHKPrevisualizarDiagrama, Nothing)
            'Llamamos a las previsualizaciones de la Clase FRMCaleidoscopio
            FRMCaleidoscopio.CHKPrevisualizarCaleidoscopio_CheckStateChanged(CHKPrevisualizarDiagrama, Nothing)
            'Llamamos a las previsualizaciones de la Clase FRMRenderizador
            FRMRenderizador.CHKPrevisualizarResolucion_CheckStateChanged(CHKPrevisualizarDiagrama, Nothing)
            'Llamamos a las previsualizaciones de la Clase FRMSierpinski
            FRMSierpinski.CHKPrevisualizarSierpinski_CheckStateChanged(CHKPrevisualizarDiagrama, Nothing)
            'Llamamos a las previsualizaciones de la Clase FRMPitagoras
            FRMPitagoras.CHKPrevisualizarPitagoras_CheckStateChanged(CHKPrevisualizarDiagrama, Nothing)
            'Llamamos a las previsualizaciones de la Clase FRMCopos
            FRMCopos.CHKPrevisualizarCopos_CheckStateChanged(CHKPrevisualizarDiagrama, Nothing)
            'Llamamos a las previsualizaciones de la Clase FRMRuido
            FRMRuido.CHKPrevisualizarRuido_CheckStateChanged(CHKPrevisualizarDiagrama, Nothing)
            'Llamamos a las previsualizaciones de la Clase FRMMapaJulias
            FRMMapaJulias.CHKPrevisualizarMapa_CheckStateChanged(CHKPrevisualizarDiagrama, Nothing)
            'Llamamos a las previsualizaciones de la Clase FRMRiemann
            FRMRiemann.CHKPrevisualizarEsfera_CheckStateChanged(CHKPrevisualizarDiagrama, Nothing)
            'Llamamos a las previsualizaciones de la Clase FRMDescriptorLagrangiano
            FRMDescriptorLagrangiano.CHKPrevisualizarDLD_CheckStateChanged(CHKPrevisualizarDiagrama, Nothing)
            'Si existe MBDiagrama entonces se establece la imagen de previsualizacion
            If Not IsNothing(MBDiagrama) Then
                ' While the main window is minimized, the background is left as it is.
                If MainFormInstance.WindowState = FormWindowState.Minimized Then Exit Sub
                MainFormInstance.Espacio.BackgroundImage = DameVistaPrevia(MBDiagrama, New Size(MainFormInstance.ClientSize.Width, MainFormInstance.ClientSize.Height - MainFormInstance.MSPrincipal.Height))
                ' The close-preview button is hidden when the active child or one of the listed
                ' forms is maximized and would cover the background.
                MainFormInstance.BTNCerrarVistaPrevia.Visible = Not (MainFormInstance.FRMActivo.WindowState = FormWindowState.Maximized OrElse (FRMFractalesLineales.Visible AndAlso FRMFractalesLineales.WindowState = FormWindowState.Maximized) OrElse (FRMAutomataCelular.Visible AndAlso FRMAutomataCelular.WindowState = FormWindowState.Maximized) OrElse (FRMLaberintos.Visible AndAlso FRMLaberintos.WindowState = FormWindowState.Maximized))
                Exit Sub
            End If
        ElseIf CHKPrevisualizarDiagrama.Checked AndAlso Not IsNothing(CheckBoxSender) AndAlso CheckBoxSender.Name <> CHKPrevisualizarDiagrama.Name Then
            CHKPrevisualizarDiagrama.Checked = False
            Exit Sub
        ElseIf Not FRMAgregado.CHKPrevisualizarAgregado.Checked And Not FRMCaleidoscopio.CHKPrevisualizarCaleidoscopio.Checked And Not FRMRenderizador.CHKPrevisualizarResolucion.Checked And Not FRMSierpinski.CHKPrevisualizarSierpinski.Checked And Not FRMPitagoras.CHKPrevisualizarPitagoras.Checked And Not FRMCopos.CHKPrevisualizarCopos.Checked And Not FRMRuido.CHKPrevisualizarRuido.Checked And Not CHKPrevisualizarDiagrama.Checked And Not FRMMapaJulias.CHKPrevisualizarMapa.Checked And Not FRMRiemann.CHKPrevisualizarEsfera.Checked And Not FRMDescriptorLagrangiano.CHKPrevisualizarDLD.Checked And MainFormInstance.BTNCerrarVistaPrevia.Visible Then
            MainFormInstance.BTNCerrarVistaPrevia.Visible = False
        Else : Exit Sub
        End If
        ' Also reached when this preview turns on before any bitmap exists, which shows the
        ' default background.
        MainFormInstance.Espacio.BackgroundImage = ImagenFondo
    End Sub

    ''' <summary>
    ''' Refreshes the preview state and enables saving and resetting only once a bitmap exists and
    ''' neither value is animating.
    ''' </summary>
    Friend Sub ConfiguraFormulario()
        CHKPrevisualizarDiagrama_CheckStateChanged(Nothing, Nothing)
        If IsNothing(MBDiagrama) Then
            BTNGuardarImagen.Enabled = False
            BTNResetearValores.Enabled = False
        Else
            BTNGuardarImagen.Enabled = Not CHKMultiplicador.Checked And Not CHKOperaciones.Checked
            BTNResetearValores.Enabled = BTNGuardarImagen.Enabled
        End If

    End Sub

    ''' <summary>
    ''' Every method change redraws; unlike the colour handlers, there is no IsHandleCreated or
    ''' animation check here.
    ''' </summary>
    Private Sub CBMetodo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBMetodo.SelectedIndexChanged
        DibujaDiagrama()
    End Sub

    ''' <summary>
    ''' Restores all defaults. Each assignment below can fire a handler that would redraw, so
    ''' Reseteando makes DibujaDiagrama return at once until the single draw at the end.
    ''' </summary>
    Private Sub BTNResetearValores_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNResetearValores.Click
        Reseteando = True
        HSBMultiplicador.Value = 0
        HSBOperaciones.Value = 0

        Multiplicador = 2
        TXTMultipicador.Text = FormateaNumero(Multiplicador, 2, False)

        NumeroDeOperaciones = MaximoNumeroDeOperaciones
        TXTOperaciones.Text = NumeroDeOperaciones.ToString

        ColorExterior = Color.LightGray
        CHKColorExterior.Checked = True
        PColorExterior.BackColor = ColorExterior

        ColorInterior = Color.White
        CHKColorInterior.Checked = True
        PColorInterior.BackColor = ColorInterior

        ColorMarcas = Color.Black
        CHKColorMarcas.Checked = True
        PColorMarcas.BackColor = ColorMarcas

        ColorLinea = ColorAzulOscuro
        RBColorPaleta.Checked = True

        CBTipoPaleta.SelectedIndex = 0
        CBPaletas.SelectedItem = Recursos.GetString("General_STRPorDefecto", CIRecursos)
        RBColorPaleta.Checked = True
        CBMetodo.SelectedIndex = 0

        Reseteando = False

        DibujaDiagrama()
    End Sub

    ''' <summary>
    ''' Clears the type-ahead buffer after a pause in typing and stops until the next key restarts
    ''' the timer.
    ''' </summary>
    Private Sub TemporizadorBusqueda_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TemporizadorBusqueda.Tick
        TextoTecleado = ""
        TemporizadorBusqueda.Stop()
    End Sub
End Class
