' Runs the coloring-mode section of the edit form, where three radio buttons choose escape, angle
' or distance coloring. Each CheckedChanged handler picks the palette for the preview, shows only
' that mode's panel and value labels, and then gets the preview redrawn. The escape and angle
' handlers call DibujaColoracion themselves, while the distance handler relies on the shape or
' formula list handlers. The palette comes from the active canvas while 'view current coloring'
' stays checked, and otherwise from the form's main palette with its stored offset.
' DibujaColoracion reads that shared palette and the form's trap, angle and offset fields, so they
' must be set before it runs.
Imports System.Numerics

Partial Class FRMEdicion
    Inherits System.Windows.Forms.Form

#Region "Declaraciones"


#End Region

#Region "Eventos"

    ''' <summary>
    ''' Rebuilds the multilayer trap manager on resize only while the trap tab is shown with
    ''' multiple traps enabled, and never while the form is minimized.
    ''' </summary>
    Private Sub FRMEdicion_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged

        If TCEdicion.SelectedTab.Name = TPTrampa.Name And CHKMultiple.Checked AndAlso Me.WindowState <> FormWindowState.Minimized Then

            MuestraGestorMulticapa()

        End If

    End Sub

    ''' <summary>
    ''' CheckedChanged fires when the button is checked and also when it is unchecked, so the
    ''' apply-button block runs in both cases. Choosing angle or distance unchecks this button, and
    ''' that is how applying gets disabled for the Mandelbox 2D and bifurcation families, which
    ''' accept only escape coloring here.
    ''' </summary>
    Friend Sub RBEscape_CheckedChanged(sender As Object, e As EventArgs) _
        Handles RBEscape.CheckedChanged

        'Evalúa si se puede aplicar la coloración
        If MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) Then
            ' When no canvas is available, none of this runs and the apply button keeps whatever
            ' state it already had.
            Dim Algoritmo As AlgoritmoFractal = MainFormInstance.FRMActivo._Parametros.Algoritmo
            Dim AlgoritmoEspecial As Boolean = Consultas.EsAlgoritmoEspecial(Algoritmo)
            Dim RenderProcesado As Boolean = MainFormInstance.FRMLienzoProcesandose()
            ' Special algorithms block coloring, except Lyapunov components, and nothing can be
            ' applied while the canvas is still rendering.
            If ((Not AlgoritmoEspecial) OrElse (Consultas.EsComponenteLyapunov(Algoritmo))) AndAlso (Not RenderProcesado) Then

                If (Consultas.EsFamiliaMandelbox2D(Algoritmo) OrElse Consultas.EsFamiliaBifurcacion(Algoritmo)) AndAlso (Not RBEscape.Checked) Then

                    BTNAplicarColoracion.Enabled = False

                Else

                    BTNAplicarColoracion.Enabled = True

                End If

            Else

                BTNAplicarColoracion.Enabled = False

            End If

        End If

        If RBEscape.Checked Then

            ' Re-runs the tab selection logic only once the window handle exists, so it is skipped
            ' while the form is still being built.
            If Me.IsHandleCreated Then

                TCEdicion_SelectedIndexChanged(Nothing, Nothing)

            End If

            ' Clears 'view current coloring' when there is no canvas or when the canvas uses a
            ' different coloring from the one configured here. This happens before the palette is
            ' chosen, so that choice sees the final state of the box.
            If CHKVerColoracionActual.Checked And ((Not MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo)) OrElse (Not DameColoracionConfigurada() = MainFormInstance.FRMActivo._Parametros.Coloracion)) Then CHKVerColoracionActual.Checked = False

            If CHKVerColoracionActual.Checked Then
                PaletaColoracion = MainFormInstance.FRMActivo._Parametros.PaletaPrincipal

            Else
                ' The local main palette gets its stored offset re-applied, so the preview shows
                ' it shifted the same way.
                PaletaColoracion = PaletaPrincipal

                PaletaColoracion.Desplazamiento = DesplazamientoPaletaPrincipal

            End If

            'Aplica los ajustes apropiados al borde que delimita la vista previa                
            PBVistaPreviaColoracion.Cursor = Cursors.Default
            ' A red border marks escape mode; the angle and distance modes use blue.
            PBordeVistaPreviaColoracion.BackColor = Color.FromArgb(230, 45, 45)

            'Deshabilita los controles de la sección 'Desplazamiento'
            PControlesColoracionEscape.Visible = True
            PControlesColoracionDistancia.Visible = False
            PControlesColoracionAngulo.Visible = False

            ' Value labels are emptied as well as disabled, so no value from another mode stays
            ' visible.
            LBLValorDesplazamientoColoracion.Enabled = False
            LBLValorDesplazamientoColoracion.Text = ""

            HSBDistanciaInicial.Enabled = False
            LBLDistanciaInicial.Enabled = False
            LBLValorDistanciaInicial.Enabled = False
            LBLValorDistanciaInicial.Text = ""

            HSBDistanciaRotacion.Enabled = False
            LBLDistanciaRotacion.Enabled = False
            LBLValorDistanciaRotacion.Enabled = False
            LBLValorDistanciaRotacion.Text = ""

            LBLDivisor.Enabled = False
            LBLValorDivisor.Enabled = False
            LBLValorDivisor.Text = ""

            'Genera la vista previa de la coloracion
            DibujaColoracion()

        End If

    End Sub

    ''' <summary>
    ''' Acts only when this button becomes checked; when it is unchecked, the handler of the newly
    ''' checked button sets up the section instead.
    ''' </summary>
    Friend Sub RBAngulo_CheckedChanged(sender As Object, e As EventArgs) _
        Handles RBAngulo.CheckedChanged

        If RBAngulo.Checked Then

            If Me.IsHandleCreated Then

                TCEdicion_SelectedIndexChanged(Nothing, Nothing)

            End If

            If CHKVerColoracionActual.Checked And ((Not MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo)) OrElse (Not DameColoracionConfigurada() = MainFormInstance.FRMActivo._Parametros.Coloracion)) Then CHKVerColoracionActual.Checked = False

            If CHKVerColoracionActual.Checked Then
                PaletaColoracion = MainFormInstance.FRMActivo._Parametros.PaletaPrincipal

            Else
                PaletaColoracion = PaletaPrincipal

                PaletaColoracion.Desplazamiento = DesplazamientoPaletaPrincipal

            End If

            ' Divisores360 runs from the largest angle at index 0 to the smallest at the last
            ' index. The cursor over the preview shows which way the reference angle can still
            ' move.
            If AnguloReferencia = Divisores360(Divisores360.Length - 1) Then

                'Si el ángulo de referencia es el menor de los valores posibles en la lista
                'establece el puntero para indicar que ha llegado al límite y no puede decrementarse más                    
                PBVistaPreviaColoracion.Cursor = Cursors.PanWest

            ElseIf AnguloReferencia = Divisores360(0) Then

                'Si el ángulo de referencia es el mayor de los valores posibles en la lista
                'establece el puntero para indicar que ha llegado al límite y no puede incrementarse más                    
                PBVistaPreviaColoracion.Cursor = Cursors.PanEast

            Else

                ' Between the two limits, both horizontal directions stay open.
                PBVistaPreviaColoracion.Cursor = Cursors.NoMoveHoriz

            End If

            'Aplica los ajustes apropiados al borde que delimita la vista previa                
            PBordeVistaPreviaColoracion.BackColor = Color.FromArgb(0, 102, 204)

            'Deshabilita los controles de la sección 'Desplazamiento'
            PControlesColoracionEscape.Visible = False
            PControlesColoracionDistancia.Visible = False
            PControlesColoracionAngulo.Visible = True

            LBLValorDesplazamientoColoracion.Enabled = False
            LBLValorDesplazamientoColoracion.Text = ""

            LBLValorDistanciaInicial.Text = ""

            HSBDistanciaInicial.Enabled = False
            LBLDistanciaInicial.Enabled = False
            LBLValorDistanciaInicial.Enabled = False
            LBLValorDistanciaInicial.Text = ""

            HSBDistanciaRotacion.Enabled = False
            LBLDistanciaRotacion.Enabled = False
            LBLValorDistanciaRotacion.Enabled = False
            LBLValorDistanciaRotacion.Text = ""

            'Habilita los controles del divisor de la circunferencia
            LBLDivisor.Enabled = True
            ' Only angle mode enables the divisor labels; the other two handlers disable them and
            ' empty their text.
            LBLValorDivisor.Enabled = True

            'Pone en negrita el valor del ángulo de referencia para los ángulos que dividen  
            'uniformemente la circunferencia (360º entre 2, 4, 6, 8 ... etc), pone en       
            'normal en resto de ángulos                
            If CHKVerColoracionActual.Checked Then

                ' When viewing the current coloring, the label and the preview use the canvas's
                ' reference angle instead of the local one.
                AnguloReferencia = MainFormInstance.FRMActivo._Parametros.AnguloReferencia

            End If

            Dim FuenteAnterior As Font = LBLValorDivisor.Font
            ' The division is floating point before Mod 2. At 45º, 360/45 = 8 and 8 Mod 2 = 0, so
            ' the label is bold. At 120º the result is 3, so it is regular. At 7º it is about
            ' 51.43, which leaves 1.43, so it is regular too.
            LBLValorDivisor.Font = If(((360 / AnguloReferencia) Mod 2) = 0, New Font(LBLValorDivisor.Font, FontStyle.Bold), New Font(LBLValorDivisor.Font, FontStyle.Regular))
            ' Disposes the replaced font unless it is the parent's own Font object, which the
            ' label returns while it inherits its font and which the parent still needs.
            If LBLValorDivisor.Parent IsNot Nothing AndAlso FuenteAnterior IsNot LBLValorDivisor.Parent.Font Then FuenteAnterior.Dispose()
            LBLValorDivisor.Text = AnguloReferencia & " º"
            ' Right-aligns the value 4 pixels left of the angle info panel; this comes after the
            ' text is set because the position depends on the label's width.
            LBLValorDivisor.Left = (PInfoColoracionAngulo.Left - LBLValorDivisor.Width) - 4

            'Genera la vista previa de la coloracion
            DibujaColoracion()

        End If

    End Sub

    ''' <summary>
    ''' Sets up distance coloring by enabling the start-distance and rotation controls. It then
    ''' makes sure a shape or formula is selected so that the list's selection handler runs. When
    ''' the button is unchecked, it only hides the shape tooltip.
    ''' </summary>
    Friend Sub RBDistancia_CheckedChanged(sender As Object, e As EventArgs) _
        Handles RBDistancia.CheckedChanged

        If RBDistancia.Checked Then

            If Me.IsHandleCreated Then

                TCEdicion_SelectedIndexChanged(Nothing, Nothing)

            End If

            'Si el usuario ha decidido ver la coloración actual                
            If CHKVerColoracionActual.Checked Then

                'Evalúa si debe continuar mostrando la coloración actual            
                If (Not MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo)) OrElse
                (Not DameColoracionConfigurada() = MainFormInstance.FRMActivo._Parametros.Coloracion) Then

                    ' Same rule as in the other modes: the canvas is no longer shown when it is
                    ' missing or its coloring differs.
                    CHKVerColoracionActual.Checked = False

                End If

            End If

            If CHKVerColoracionActual.Checked Then
                PaletaColoracion = MainFormInstance.FRMActivo._Parametros.PaletaPrincipal

            Else
                PaletaColoracion = PaletaPrincipal

                PaletaColoracion.Desplazamiento = DesplazamientoPaletaPrincipal

            End If

            'Aplica los ajustes apropiados al borde que delimita la vista previa                
            PBVistaPreviaColoracion.Cursor = Cursors.NoMove2D
            PBordeVistaPreviaColoracion.BackColor = Color.FromArgb(0, 102, 204)

            'Dependiendo del tipo de coloreado que se haya seleccionado, habilita/deshabilita
            'los controles de la sección 'Desplazamiento'
            PControlesColoracionEscape.Visible = False
            PControlesColoracionDistancia.Visible = True
            PControlesColoracionAngulo.Visible = False

            LBLDivisor.Enabled = False
            LBLValorDivisor.Enabled = False
            LBLValorDivisor.Text = ""

            ' Only distance mode enables the offset, start-distance and rotation controls.
            LBLValorDesplazamientoColoracion.Enabled = True

            HSBDistanciaInicial.Enabled = True
            LBLDistanciaInicial.Enabled = True
            LBLValorDistanciaInicial.Enabled = True

            HSBDistanciaRotacion.Enabled = True
            LBLDistanciaRotacion.Enabled = True
            LBLValorDistanciaRotacion.Enabled = True

            If CHKVerColoracionActual.Checked Then

                ' If the shape name shown differs from the canvas's, the lists are resynchronised.
                ' The canvas's superformula or shape is selected when the list holds it. Otherwise
                ' the first entry is selected, or, if an entry is already selected, its handler is
                ' called directly.
                If NombreFormaLienzoEsDiferente() Then

                    If MainFormInstance.FRMActivo._Parametros.DistanciaForma = AlgoritmoTrampaOrbital.SUPERFORMULA Then

                        ' IndexOf returns -1 when the translated name of the canvas's formula is
                        ' not among the list entries.
                        If LBFormulas.Items.IndexOf(TraduceCadena(MainFormInstance.FRMActivo._Parametros.DistanciaFormula)) = -1 Then

                            If LBFormulas.SelectedIndex = -1 Then

                                'Selecciona la primera fórmula de la lista
                                LBFormulas.SelectedIndex = 0

                            Else

                                ' Assigning the index a list already has does not raise
                                ' SelectedIndexChanged, so the handler is invoked by hand to
                                ' refresh from the current selection.
                                LBFormulas_SelectedIndexChanged(Nothing, Nothing)

                            End If

                        Else

                            'Actualiza el valor de la fórmula que está en uso
                            LBFormulas.SelectedItem = TraduceCadena(MainFormInstance.FRMActivo._Parametros.DistanciaFormula)

                        End If

                    ElseIf MainFormInstance.FRMActivo._Parametros.DistanciaForma <> AlgoritmoTrampaOrbital.SUPERFORMULA Then

                        ' Same lookup for plain shapes, using the display name that
                        ' TipoTrampaNombre gives for the canvas's shape.
                        If LBFormas.Items.IndexOf(TipoTrampaNombre(MainFormInstance.FRMActivo._Parametros.DistanciaForma)) = -1 Then

                            If LBFormas.SelectedIndex = -1 Then

                                'Selecciona la primera forma de la lista
                                LBFormas.SelectedIndex = 0

                            Else

                                LBFormas_SelectedIndexChanged(Nothing, Nothing)

                            End If

                        Else

                            'Actualiza el valor de la fórmula que está en uso
                            LBFormas.SelectedItem = TipoTrampaNombre(MainFormInstance.FRMActivo._Parametros.DistanciaForma)

                        End If

                    End If

                Else

                    ' The names already match, so the selection stays as it is and only the
                    ' handler for the canvas's kind of shape is re-run.
                    If MainFormInstance.FRMActivo._Parametros.DistanciaForma = AlgoritmoTrampaOrbital.SUPERFORMULA Then

                        LBFormulas_SelectedIndexChanged(Nothing, Nothing)

                    ElseIf MainFormInstance.FRMActivo._Parametros.DistanciaForma <> AlgoritmoTrampaOrbital.SUPERFORMULA Then

                        LBFormas_SelectedIndexChanged(Nothing, Nothing)

                    End If

                End If

            Else

                ' Without the current coloring, CHKFormula decides which list drives the preview.
                ' An empty list selection is filled with the first entry, which raises
                ' SelectedIndexChanged by itself.
                If CHKFormula.Checked Then

                    If LBFormulas.SelectedIndex = -1 Then

                        'Selecciona la primera fórmula de la lista
                        LBFormulas.SelectedIndex = 0

                    Else

                        LBFormulas_SelectedIndexChanged(Nothing, Nothing)

                    End If

                Else

                    If LBFormas.SelectedIndex = -1 Then

                        'Selecciona la primera forma de la lista
                        LBFormas.SelectedIndex = 0

                    Else

                        LBFormas_SelectedIndexChanged(Nothing, Nothing)

                    End If

                End If

            End If

            TTSelectorForma.SetToolTip(PBVistaPreviaColoracion, Recursos.GetString("FRMEdicion_ToolTipTextoFormas", CIRecursos))

        Else

            ' Removes any tooltip still shown over the preview once distance mode is left.
            TTSelectorForma.Hide(PBVistaPreviaColoracion)

        End If

    End Sub

    ''' <summary>
    ''' Renders the preview for the checked mode into a new bitmap sized to the preview's client
    ''' area, then swaps it into the picture box. The distance branch replaces MBColoracion with the
    ''' bitmap built by FastImage, so MBInicial keeps the bitmap the Graphics drew on, and that
    ''' bitmap can be disposed if it was replaced.
    ''' </summary>
    Private Sub DibujaColoracion()

        'Dibuja la ventana para mostrar la previsualización
        Dim MBAnterior = MBColoracion
        MBColoracion = New Bitmap(PBVistaPreviaColoracion.ClientSize.Width, PBVistaPreviaColoracion.ClientSize.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        Dim MBInicial As Bitmap = MBColoracion
        Dim Renderizador As Graphics = Graphics.FromImage(MBColoracion)

        ' Every branch overwrites every pixel, so this black is left only when no mode is checked.
        Renderizador.Clear(Color.FromArgb(255, 0, 0, 0))

        'Representa la coloración radial por distancia desde el origen                        
        If RBDistancia.Checked Then

            ' Maps the preview onto the square from -2 to 2 on both axes. Dividing by Width - 1
            ' puts the first and last columns exactly on the edges; a width of 201 pixels gives
            ' DeltaX = 4 / 200 = 0.02.
            Dim FXmin As Double = -2 : Dim FXmax As Double = +2
            Dim FYmin As Double = -2 : Dim FYmax As Double = +2
            Dim DeltaX As Double = (FXmax - FXmin) / (MBColoracion.Width - 1)
            Dim DeltaY As Double = (FYmax - FYmin) / (MBColoracion.Height - 1)
            ' Each pixel is split into an N by N grid of sub-samples, where N is the grid size,
            ' stepped by FDx and FDy from the pixel's top-left point. TotalMuestras = N² samples
            ' are averaged per pixel.
            Dim RejillaAntiAlias As TamañoRejillaAntiAlias = TamañoRejillaAntiAlias.x3
            Dim FDx As Double = DeltaX / RejillaAntiAlias
            Dim FDy As Double = DeltaY / RejillaAntiAlias
            Dim FrX As Double = FXmin
            ' Y starts at FYmax because row 0 is the top of the image while the plane's Y grows
            ' upward.
            Dim FrY As Double = FYmax
            Dim TotalMuestras As Integer = RejillaAntiAlias ^ 2

            'Genera una trampa temporal cuyo único objetivo es el de calcular la distancia de cada píxel
            Dim TrampaTemp As New Trampa(DistanciaForma, 255, New Complex(DistanciaCentroX, -DistanciaCentroY), DistanciaInicial,
            Color.FromArgb(0, 255, 255, 255), Recursos.GetString("General_STRPorDefecto", CIGuardar), PaletaColoracion,
            ModoColoracionTrampa.PALETACOMPLETA, DistanciaRotacion, DistanciaFormula, 0)

            'Actulaiza los parámetros del algoritmo temporal para poder calcular la trampa
            Dim ParamTemp As New ParametrosAlgoritmo(Nothing) With {.PaletaPrincipal = New PaletaColor.Paleta("tmp", {Color.Transparent}, 0, Nothing, -1),
                                                                    .ColorUltimaIteracion = Color.Transparent,
                                                                    .Iteraciones = 1,
                                                                    .FormaColoracionDistancia = New TrampaOrbital({TrampaTemp}, TipoTrampa.SIMPLE),
                                                                    .auxUsarFormaDistancia = True}

            'Genera el algoritmo temporal
            Dim AlgoritmoTemp = New AlgoritmoDibujo(ParamTemp)

            'Usa una copia del Bitmap original para que el acceso a la memoria sea más rápido
            Dim ImageQueue As FastImage = FastImage.Create(MBColoracion)
            Dim xCoord As Integer
            ' Columns run one after another, while the rows of each column run in parallel. FrX
            ' changes only between columns, so every row of a column reads the same X.
            For xCoord = 0 To (ImageQueue.Width - 1)

                Parallel.For(0, ImageQueue.Height,
                    Sub(yCoord As Integer)

                        Dim ColorIteracion As Color
                        Dim TmpR As Double = 0
                        Dim TmpG As Double = 0
                        Dim TmpB As Double = 0
                        Dim MZD As Double
                        Dim FrXMuestra As Double = FrX
                        ' Each row works out its own Y from yCoord rather than from a shared
                        ' running value, so the parallel iterations do not depend on each other.
                        Dim FrYMuestra As Double = FrY - yCoord * DeltaY

                        For z As Integer = 0 To RejillaAntiAlias - 1

                            For m As Integer = 0 To RejillaAntiAlias - 1

                                ' AlgoritmoTemp wraps a one-iteration parameter set whose single
                                ' trap is built from the form's shape, center, start distance,
                                ' rotation and formula, with the Y center negated. Radio2D gives
                                ' the sample's distance to that shape.
                                MZD = AlgoritmoTemp.Radio2D(FrXMuestra, FrYMuestra, ParamTemp.Iteraciones)

                                ' The palette turns that distance into a color, measured against
                                ' the trap's Distancia.
                                ColorIteracion = PaletaColoracion.DameColorDistancia(MZD, ParamTemp.FormaColoracionDistancia.DameTrampaAsignada(0).Distancia)

                                ' Samples are summed in linear light by undoing a 2.2 gamma, so
                                ' mixing bright and dark samples does not darken edges.
                                TmpR += (ColorIteracion.R / 255) ^ 2.2
                                TmpG += (ColorIteracion.G / 255) ^ 2.2
                                TmpB += (ColorIteracion.B / 255) ^ 2.2

                                FrYMuestra -= FDy

                            Next

                            ' Moves to the next sub-column and restarts the sub-rows from the
                            ' pixel's top edge.
                            FrXMuestra += FDx

                            'Restablece el valor pre-incrementado
                            FrYMuestra = FrY - yCoord * DeltaY

                        Next

                        ' The average is gamma-encoded again. A pixel that is half white and half
                        ' black gives 0.5^(1/2.2) ≈ 0.73, which is 186, instead of the 128 a plain
                        ' average would give.
                        TmpR = ((TmpR / (TotalMuestras)) ^ (1 / 2.2)) * 255
                        TmpG = ((TmpG / (TotalMuestras)) ^ (1 / 2.2)) * 255
                        TmpB = ((TmpB / (TotalMuestras)) ^ (1 / 2.2)) * 255

                        ImageQueue.SetPixel(xCoord,
                                       yCoord,
                                       Color.FromArgb(CInt(TmpR),
                                                      CInt(TmpG),
                                                      CInt(TmpB)))

                    End Sub)

                ' FrY is never changed inside the rows, so resetting it only keeps each column's
                ' start at the top edge.
                FrX += DeltaX
                FrY = FYmax

            Next

            ' Takes the finished bitmap back from FastImage; the bitmap that Renderizador drew on
            ' is disposed at the end through MBInicial.
            MBColoracion = ImageQueue.ToBitmap

            'Actualiza los controles de la sección 'Desplazamiento' en función de la coloración elegida        
            Select Case DameColoracionConfigurada()

                Case AlgoritmoColoracion.DISTANCIA_FORMA, AlgoritmoColoracion.DISTANCIA_FORMULA

                    ' Shows the trap center with Y negated, the same sign used when the trap was
                    ' built; any other configured coloring shows '...'.
                    LBLValorDesplazamientoColoracion.Text = "x:" & FormateaNumero(DistanciaCentroX, 6, False) & ", y:" & FormateaNumero(-DistanciaCentroY, 6, False)

                Case Else

                    LBLValorDesplazamientoColoracion.Text = "..."

            End Select

            ' Right-aligns the label with the right edge of the preview.
            LBLValorDesplazamientoColoracion.Left = PBVistaPreviaColoracion.Left + PBVistaPreviaColoracion.Width - LBLValorDesplazamientoColoracion.Width

            'Representa la coloración radial por ángulo desde el origen            
        ElseIf RBAngulo.Checked Then

            Dim FXmin As Double = -2 : Dim FXmax As Double = +2
            Dim FYmin As Double = -2 : Dim FYmax As Double = +2
            Dim DeltaX As Double = (FXmax - FXmin) / (MBColoracion.Width - 1)
            Dim DeltaY As Double = (FYmax - FYmin) / (MBColoracion.Height - 1)
            Dim RejillaAntiAlias As TamañoRejillaAntiAlias = TamañoRejillaAntiAlias.x3
            Dim FDx As Double = DeltaX / RejillaAntiAlias
            Dim FDy As Double = DeltaY / RejillaAntiAlias
            ' Uses the same mapping and supersampling as the distance branch, but runs on a single
            ' thread with Bitmap.SetPixel. FrXInicial and FrYInicial hold the current pixel's
            ' top-left point.
            Dim FrXInicial As Double = FXmin
            Dim FrYInicial As Double = FYmax
            Dim FrX As Double, FrY As Double
            Dim TmpR As Double, TmpG As Double, TmpB As Double, TmpColor As Color, ColorRejilla1 As Color
            Dim TotalMuestras As Integer = RejillaAntiAlias ^ 2
            Dim ColorRejillaMomentaneo As Double

            'Genera una trampa temporal cuyo único objetivo es el de calcular la distancia de cada píxel
            Dim TrampaTemp As New Trampa(DistanciaForma, 255, New Complex(DistanciaCentroX, -DistanciaCentroY), DistanciaInicial,
            Color.FromArgb(0, 255, 255, 255), Recursos.GetString("General_STRPorDefecto", CIGuardar), PaletaColoracion,
            ModoColoracionTrampa.PALETACOMPLETA, DistanciaRotacion, DistanciaFormula, 0)

            'Actulaiza los parámetros del algoritmo temporal para poder calcular la trampa
            Dim ParamTemp As New ParametrosAlgoritmo(Nothing) With {.PaletaPrincipal = New PaletaColor.Paleta("tmp", {Color.Transparent}, 0, Nothing, -1),
                                                                    .ColorUltimaIteracion = Color.Transparent,
                                                                    .Iteraciones = 1,
                                                                    .FormaColoracionDistancia = New TrampaOrbital({TrampaTemp}, TipoTrampa.SIMPLE)}

            'Genera el algoritmo temporal
            Dim AlgoritmoTemp = New AlgoritmoDibujo(ParamTemp)

            For xCoord = 0 To (MBColoracion.Width - 1)

                For yCoord = 0 To (MBColoracion.Height - 1)

                    ' Each pixel restarts its sub-sample walk from its top-left point with empty
                    ' sums.
                    FrX = FrXInicial : FrY = FrYInicial : TmpR = 0 : TmpG = 0 : TmpB = 0

                    For z As Integer = 0 To RejillaAntiAlias - 1

                        For p As Integer = 0 To RejillaAntiAlias - 1

                            ' Gets the angle of the sample point around the origin on the 360
                            ' scale that the reference angle divides.
                            ColorRejillaMomentaneo = ComplexPlugin.Phase360(New Numerics.Complex(FrX, FrY))

                            If CHKSuavizadoColoracion.Checked Then

                                ' The circle is cut into sectors AnguloReferencia wide, numbered
                                ' 1, 2, 3 and so on by Ceiling(angle / AnguloReferencia). Even
                                ' sectors run the palette backwards, so neighbouring sectors
                                ' mirror each other and meet on the same color instead of jumping
                                ' from the last color to the first.
                                If Math.Ceiling(ColorRejillaMomentaneo / AnguloReferencia) Mod 2 = 0 Then

                                    'Dibuja el ángulo
                                    ColorRejilla1 = PaletaColoracion.DameColorSuave(AnguloReferencia - (ColorRejillaMomentaneo Mod AnguloReferencia), AnguloReferencia)

                                Else

                                    ' The smooth version passes the offset within the sector as a
                                    ' fractional position, with the sector width as its range.
                                    ColorRejilla1 = PaletaColoracion.DameColorSuave(ColorRejillaMomentaneo Mod AnguloReferencia, AnguloReferencia)

                                End If

                            Else

                                If Math.Ceiling(ColorRejillaMomentaneo / AnguloReferencia) Mod 2 = 0 Then

                                    ' With AnguloReferencia = 45 and a 90-entry palette, angle 60
                                    ' falls in sector 2, which is even, with offset 15. The index
                                    ' is 90 - Ceiling(15·90/45) = 90 - 30 = 60.
                                    ColorRejilla1 = PaletaColoracion.DameColor(CInt(PaletaColoracion.Longitud - Math.Ceiling((ColorRejillaMomentaneo Mod AnguloReferencia) * PaletaColoracion.Longitud / AnguloReferencia)))

                                Else

                                    ' Angle 100 falls in sector 3, which is odd, with offset 10.
                                    ' The index is Ceiling(10·90/45) - 1 = 20 - 1 = 19.
                                    ColorRejilla1 = PaletaColoracion.DameColor(CInt(Math.Ceiling((ColorRejillaMomentaneo Mod AnguloReferencia) * PaletaColoracion.Longitud / AnguloReferencia) - 1))

                                End If

                            End If

                            TmpR += (ColorRejilla1.R / 255) ^ 2.2
                            TmpG += (ColorRejilla1.G / 255) ^ 2.2
                            TmpB += (ColorRejilla1.B / 255) ^ 2.2

                            FrY -= FDy

                        Next

                        ' Moves to the next sub-column and restarts the sub-rows from the pixel's
                        ' top edge.
                        FrX += FDx

                        'Restablece el valor pre-incrementado
                        FrY = FrYInicial

                    Next

                    ' Same gamma-correct average as in the distance branch.
                    TmpR = ((TmpR / (TotalMuestras)) ^ (1 / 2.2)) * 255
                    TmpG = ((TmpG / (TotalMuestras)) ^ (1 / 2.2)) * 255
                    TmpB = ((TmpB / (TotalMuestras)) ^ (1 / 2.2)) * 255

                    TmpColor = Color.FromArgb(CInt(TmpR), CInt(TmpG), CInt(TmpB))

                    MBColoracion.SetPixel(xCoord, yCoord, TmpColor)

                    'Avanza a la siguiente fila
                    FrYInicial -= DeltaY

                Next

                'Restablceme valores
                FrXInicial += DeltaX : FrYInicial = FYmax

            Next

            'Actualiza los controles de la sección 'Desplazamiento' en función de la coloración elegida        
            Select Case DameColoracionConfigurada()

                Case AlgoritmoColoracion.DISTANCIA_FORMA, AlgoritmoColoracion.DISTANCIA_FORMULA

                    LBLValorDesplazamientoColoracion.Text = "x:" & FormateaNumero(DistanciaCentroX, 6, False) & ", y:" & FormateaNumero(-DistanciaCentroY, 6, False)

                Case Else

                    LBLValorDesplazamientoColoracion.Text = "..."

            End Select

            ' Right-aligns the label with the right edge of the preview.
            LBLValorDesplazamientoColoracion.Left = PBVistaPreviaColoracion.Left + PBVistaPreviaColoracion.Width - LBLValorDesplazamientoColoracion.Width

        ElseIf RBEscape.Checked Then

            ' Escape mode draws the palette as a ramp from left to right, one vertical line per
            ' column. A 256-entry palette over 128 columns gives TmpInterpolacion = 2, so column
            ' 10 reads entry 20.
            Dim TmpInterpolacion As Double = PaletaColoracion.Longitud / MBColoracion.Width
            For xCoord = 0 To MBColoracion.Width - 1

                If CHKSuavizadoColoracion.Checked Then

                    ' Smooth mode passes the fractional position with the palette length as its
                    ' range; plain mode rounds the position down to a whole index.
                    Using Lapiz As New Pen(PaletaColoracion.DameColorSuave((xCoord * TmpInterpolacion), PaletaColoracion.Longitud), 1)
                        Renderizador.DrawLine(Lapiz,
                                              xCoord, 0, xCoord, MBColoracion.Height - 1)
                    End Using

                Else

                    Using Lapiz As New Pen(PaletaColoracion.DameColor(CInt(Math.Floor(xCoord * TmpInterpolacion))), 1)
                        Renderizador.DrawLine(Lapiz, xCoord, 0, xCoord, MBColoracion.Height - 1)
                    End Using

                End If

            Next

        End If

        ' Renderizador drew on MBInicial, so it is released before that bitmap may be disposed.
        Renderizador.Dispose()
        If MBInicial IsNot MBColoracion Then MBInicial.Dispose()

        'Dibuja la ventana para mostrar la previsualización
        PBVistaPreviaColoracion.Image = MBColoracion
        ' The previous image is disposed only after the picture box points at the new one, so the
        ' control never holds a disposed bitmap.
        If MBAnterior IsNot Nothing AndAlso MBAnterior IsNot MBColoracion Then MBAnterior.Dispose()

    End Sub

#End Region

End Class
