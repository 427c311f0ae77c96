' Reacts to the palette list and the palette preview in the edit form. Selecting an entry builds
' PaletaPrincipal: names starting with "*" come from the built-in generators, and other names are
' read from a .F2C or .F2CC file in CarpetaPaletasFF, chosen by CBTipoPaletaPrincipal. The
' selection handler then clamps the shared offset DesplazamientoPaletaPrincipal to the palette
' length. It also sets the preview cursor and border colour, updates the labels and decides
' whether BTNAplicarPaleta is enabled. The mouse-down handler relies on that cursor, so the
' selection handler must run first.
Imports System.Drawing.Drawing2D

Partial Class FRMEdicion
    Inherits System.Windows.Forms.Form

#Region "Declaraciones"

    ''' <summary>
    ''' DesplazamientoPaletaPrincipal is the palette offset, which the selection handler keeps
    ''' within plus or minus the palette length. X1P and X2P both receive the x position of a press
    ''' inside the inner preview area.
    ''' </summary>
    Private DesplazamientoPaletaPrincipal,
            X1P, X2P As Integer

#End Region

#Region "Controles"

#Region "De sólo lectura"

    ''' <summary>
    ''' Rebuilds PaletaPrincipal from the selected entry and brings every dependent control into
    ''' line with it. The method is public, so it can be called directly as well as by the list
    ''' event.
    ''' </summary>
    Friend Sub LBPaletas_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LBPaletas.SelectedIndexChanged

        TTLBPaletas.Hide(LBPaletas)

        ' The old font is disposed only if it is neither the default font nor the parent's font,
        ' because those instances are shared and disposing them would affect other controls.
        Dim FuenteAnterior As System.Drawing.Font = BTNEditor.Font
        ' The editor button is shown in bold only while the selected entry is the editor palette.
        BTNEditor.Font = If(LBPaletas.SelectedIndex > -1 AndAlso LBPaletas.SelectedItem.ToString = Comun.Recursos.GetString("General_PaletaEditor", Comun.CIRecursos),
                            New System.Drawing.Font(BTNEditor.Font, FontStyle.Bold),
                            New System.Drawing.Font(BTNEditor.Font, FontStyle.Regular))
        If FuenteAnterior IsNot System.Windows.Forms.Control.DefaultFont AndAlso (BTNEditor.Parent Is Nothing OrElse FuenteAnterior IsNot BTNEditor.Parent.Font) Then FuenteAnterior.Dispose()

        With LBPaletas
            Select Case .SelectedIndex
                Case Is <> -1
                    PBVistaPreviaPaleta.Cursor = System.Windows.Forms.Cursors.NoMoveHoriz
                    PBordeVistaPreviaPaleta.BackColor = System.Drawing.Color.FromArgb(0, 102, 204)
                Case Else
                    PBVistaPreviaPaleta.Cursor = System.Windows.Forms.Cursors.Default
                    PBordeVistaPreviaPaleta.BackColor = System.Drawing.Color.FromArgb(230, 45, 45)
            End Select
        End With

        LBLDesplazamientoPaleta.Enabled = LBPaletas.SelectedIndex <> -1
        LBLValorDesplazamientoPaleta.Enabled = LBPaletas.SelectedIndex <> -1

        LBLNumeroDeColores.Enabled = LBPaletas.SelectedIndex <> -1
        LBLValorNumeroDeColores.Enabled = LBPaletas.SelectedIndex <> -1

        ' Because And binds tighter than OrElse, this reads Not TraspasandoEstado OrElse (selected
        ' AndAlso editor palette). Inside it, "show current palette" is unchecked when the
        ' translated selected name differs from the active fractal's non-empty palette name.
        If Not TraspasandoEstado OrElse LBPaletas.SelectedIndex > -1 AndAlso LBPaletas.SelectedItem.ToString = Comun.Recursos.GetString("General_PaletaEditor", Comun.CIRecursos) Then
            If CHKVerPaletaActual.Checked AndAlso LBPaletas.SelectedIndex > -1 Then
                If MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Nombre <> "" AndAlso TraduceCadena(LBPaletas.SelectedItem.ToString) <> MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Nombre Then
                    CHKVerPaletaActual.Checked = False
                End If
            End If
        End If

        If LBPaletas.SelectedIndex > -1 Then
            Dim NombrePaleta As String = LBPaletas.SelectedItem.ToString, ArrayColores() As Color
            ' Names starting with "*" are built-in palettes, and these never offer a separate
            ' last-iteration colour.
            If NombrePaleta.StartsWith("*") Then
                CHKUltimaIteracionPaleta.Enabled = False
                ' The upper-cased display name is matched against localized names (CIRecursos),
                ' while DamePaleta receives the same key in the CIGuardar culture.
                Select Case UCase(NombrePaleta)
                    Case Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIRecursos)
                        ' For the default palette and random RGB, a checked "show current palette"
                        ' reuses the active fractal's palette as is. Otherwise a fresh palette is
                        ' generated.
                        PaletaPrincipal = If(CHKVerPaletaActual.Checked, MainFormInstance.FRMActivo._Parametros.PaletaPrincipal, PaletaColor.DamePaleta(Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIGuardar), MainFormInstance.FRMActivo._Parametros.Algoritmo, True, -1, Nothing))
                    Case Comun.Recursos.GetString("General_PaletaAleatoriaRGB", Comun.CIRecursos)
                        PaletaPrincipal = If(CHKVerPaletaActual.Checked, MainFormInstance.FRMActivo._Parametros.PaletaPrincipal, PaletaColor.DamePaleta(Comun.Recursos.GetString("General_PaletaAleatoriaRGB", Comun.CIGuardar), Enumeraciones.AlgoritmoFractal.MANDELBROT, True, -1, Nothing))
                    Case Comun.Recursos.GetString("General_PaletaAleatoriaR", Comun.CIRecursos)
                        ' The random single-channel, black-and-white and editor palettes are
                        ' reused only when the translated name matches the active palette's name
                        ' as well.
                        PaletaPrincipal = If(CHKVerPaletaActual.Checked And TraduceCadena(NombrePaleta) = MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Nombre, MainFormInstance.FRMActivo._Parametros.PaletaPrincipal, PaletaColor.DamePaleta(Comun.Recursos.GetString("General_PaletaAleatoriaR", Comun.CIGuardar), Enumeraciones.AlgoritmoFractal.MANDELBROT, True, -1, Nothing))
                    Case Comun.Recursos.GetString("General_PaletaAleatoriaG", Comun.CIRecursos)
                        PaletaPrincipal = If(CHKVerPaletaActual.Checked And TraduceCadena(NombrePaleta) = MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Nombre, MainFormInstance.FRMActivo._Parametros.PaletaPrincipal, PaletaColor.DamePaleta(Comun.Recursos.GetString("General_PaletaAleatoriaG", Comun.CIGuardar), Enumeraciones.AlgoritmoFractal.MANDELBROT, True, -1, Nothing))
                    Case Comun.Recursos.GetString("General_PaletaAleatoriaB", Comun.CIRecursos)
                        PaletaPrincipal = If(CHKVerPaletaActual.Checked And TraduceCadena(NombrePaleta) = MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Nombre, MainFormInstance.FRMActivo._Parametros.PaletaPrincipal, PaletaColor.DamePaleta(Comun.Recursos.GetString("General_PaletaAleatoriaB", Comun.CIGuardar), Enumeraciones.AlgoritmoFractal.MANDELBROT, True, -1, Nothing))
                    Case Comun.Recursos.GetString("General_PaletaAleatoriaBYN", Comun.CIRecursos)
                        PaletaPrincipal = If(CHKVerPaletaActual.Checked And TraduceCadena(NombrePaleta) = MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Nombre, MainFormInstance.FRMActivo._Parametros.PaletaPrincipal, PaletaColor.DamePaleta(Comun.Recursos.GetString("General_PaletaAleatoriaBYN", Comun.CIGuardar), Enumeraciones.AlgoritmoFractal.MANDELBROT, True, -1, Nothing))
                    Case Comun.Recursos.GetString("General_PaletaEditor", Comun.CIRecursos)
                        PaletaPrincipal = If(CHKVerPaletaActual.Checked And TraduceCadena(NombrePaleta) = MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Nombre, MainFormInstance.FRMActivo._Parametros.PaletaPrincipal, PaletaColor.DamePaleta(Comun.Recursos.GetString("General_PaletaEditor", Comun.CIGuardar), Enumeraciones.AlgoritmoFractal.MANDELBROT, True, -1, Nothing))
                    ' Banded, continuous and rainbow palettes are always regenerated and ignore
                    ' "show current palette".
                    Case Comun.Recursos.GetString("General_PaletaBandeadaV0", Comun.CIRecursos)
                        PaletaPrincipal = PaletaColor.DamePaleta(Comun.Recursos.GetString("General_PaletaBandeadaV0", Comun.CIGuardar), Enumeraciones.AlgoritmoFractal.MANDELBROT, True, -1, Nothing)
                    Case Comun.Recursos.GetString("General_PaletaContinuaV0", Comun.CIRecursos)
                        PaletaPrincipal = PaletaColor.DamePaleta(Comun.Recursos.GetString("General_PaletaContinuaV0", Comun.CIGuardar), Enumeraciones.AlgoritmoFractal.MANDELBROT, True, -1, Nothing)
                    Case Comun.Recursos.GetString("General_PaletaBandeada", Comun.CIRecursos)
                        PaletaPrincipal = PaletaColor.DamePaleta(Comun.Recursos.GetString("General_PaletaBandeada", Comun.CIGuardar), Enumeraciones.AlgoritmoFractal.MANDELBROT, True, -1, Nothing)
                    Case Comun.Recursos.GetString("General_PaletaContinua", Comun.CIRecursos)
                        PaletaPrincipal = PaletaColor.DamePaleta(Comun.Recursos.GetString("General_PaletaContinua", Comun.CIGuardar), Enumeraciones.AlgoritmoFractal.MANDELBROT, True, -1, Nothing)
                    Case Comun.Recursos.GetString("General_PaletaArcoiris", Comun.CIRecursos)
                        PaletaPrincipal = PaletaColor.DamePaleta(Comun.Recursos.GetString("General_PaletaArcoiris", Comun.CIGuardar), Enumeraciones.AlgoritmoFractal.MANDELBROT, True, -1, Nothing)
                End Select
            Else
                ' Index 1 reads a .F2C file and index 2 reads a .F2CC file. Any other index leaves
                ' PaletaPrincipal as it was.
                Select Case CBTipoPaletaPrincipal.SelectedIndex
                    Case Is = 1
                        Try
                            ArrayColores = FRMArchivo.DameColoresDeArchivo_F2C_F2CC(CarpetaPaletasFF & "\" & NombrePaleta & ".F2C")
                            ' The last-iteration option needs at least 256 colours in the file. If
                            ' the option is disabled, its checked state is cleared too.
                            CHKUltimaIteracionPaleta.Enabled = ArrayColores.Length >= 256
                            CHKUltimaIteracionPaleta.Checked = CHKUltimaIteracionPaleta.Checked AndAlso CHKUltimaIteracionPaleta.Enabled
                            ' The first file colour becomes the last-iteration colour and is
                            ' removed from the palette. For example, 257 colours are shifted left
                            ' by one and then shrunk to 256.
                            If CHKUltimaIteracionPaleta.Checked Then
                                PrimerColorPaletaExterna = ArrayColores(0)
                                CDColorUltimaIteracion.Color = PrimerColorPaletaExterna
                                PColorUltimaIteracion.BackColor = PrimerColorPaletaExterna
                                Array.Copy(ArrayColores, 1, ArrayColores, 0, ArrayColores.Length - 1)
                                ReDim Preserve ArrayColores(ArrayColores.Length - 2)
                            End If
                            PaletaPrincipal = New PaletaColor.Paleta(NombrePaleta, ArrayColores, 0, Nothing, -1)
                            ' An empty palette is turned into error 5 so that it takes the same
                            ' Catch path as a failed read.
                            If PaletaPrincipal.Longitud = 0 Then Err.Raise(5)
                        Catch When Err.Number <> 0
                            If New System.IO.FileInfo(CarpetaPaletasFF & "\" & NombrePaleta & ".F2C").Exists Then
                                MsgBox(Replace(Comun.Recursos.GetString("FRMEdicion_Mensaje01", Comun.CIRecursos), "###", NombrePaleta, 1, 1), MsgBoxStyle.Exclamation, Comun.Recursos.GetString("General_Atencion", Comun.CIRecursos))
                            Else
                                MsgBox(Replace(Comun.Recursos.GetString("FRMEdicion_Mensaje02", Comun.CIRecursos), "###", NombrePaleta, 1, 1), MsgBoxStyle.Exclamation, Comun.Recursos.GetString("General_Atencion", Comun.CIRecursos))
                            End If
                            PaletaPrincipal = PaletaColor.DamePaleta(Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIGuardar), MainFormInstance.FRMActivo._Parametros.Algoritmo, True, -1, Nothing)
                        End Try
                    Case Is = 2
                        Try
                            Dim ArrayColoresFF2CC() As Color
                            Dim MezcladorFF2CC As ColorBlend
                            CHKUltimaIteracionPaleta.Enabled = False
                            ' Quotes are stripped from the name only when building the path.
                            ' Colours and the ColorBlend are read separately from the same .F2CC
                            ' file.
                            ArrayColoresFF2CC = FRMArchivo.DameColoresDeArchivo_F2C_F2CC(CarpetaPaletasFF & "\" & Replace(NombrePaleta, """", "") & ".F2CC")
                            MezcladorFF2CC = FRMArchivo.DameMezcladorDeArchivo_F2CC(CarpetaPaletasFF & "\" & Replace(NombrePaleta, """", "") & ".F2CC")
                            PaletaPrincipal = New PaletaColor.Paleta(NombrePaleta, ArrayColoresFF2CC, 0, MezcladorFF2CC, -1)
                            If PaletaPrincipal.Longitud = 0 Then Err.Raise(5)
                        Catch When Err.Number <> 0
                            If New System.IO.FileInfo(CarpetaPaletasFF & "\" & Replace(NombrePaleta, """", "") & ".F2CC").Exists Then
                                MsgBox(Replace(Comun.Recursos.GetString("FRMEdicion_Mensaje01", Comun.CIRecursos), "###", NombrePaleta, 1, 1), MsgBoxStyle.Exclamation, Comun.Recursos.GetString("General_Atencion", Comun.CIRecursos))
                            Else
                                MsgBox(Replace(Comun.Recursos.GetString("FRMEdicion_Mensaje02", Comun.CIRecursos), "###", NombrePaleta, 1, 1), MsgBoxStyle.Exclamation, Comun.Recursos.GetString("General_Atencion", Comun.CIRecursos))
                            End If
                            PaletaPrincipal = PaletaColor.DamePaleta(Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIGuardar), MainFormInstance.FRMActivo._Parametros.Algoritmo, True, -1, Nothing)
                        End Try
                End Select
            End If

            ' Called directly so the last-iteration controls reflect the Enabled and Checked
            ' values just set.
            CHKUltimaIteracionPaleta_CheckStateChanged(Nothing, Nothing)

            ' Clamps the offset to the palette length. For example, -300 with a length of 256
            ' becomes -256, while 100 stays 100.
            If Math.Abs(DesplazamientoPaletaPrincipal) > PaletaPrincipal.Longitud Then _
                DesplazamientoPaletaPrincipal = If(DesplazamientoPaletaPrincipal < 0, -PaletaPrincipal.Longitud, PaletaPrincipal.Longitud)

            ' With one colour no offset is possible. At +Longitud the cursor PanWest allows
            ' movement only back, at -Longitud PanEast allows it only forward, and in between both
            ' directions are allowed.
            If PaletaPrincipal.Longitud = 1 Then
                PBVistaPreviaPaleta.Cursor = System.Windows.Forms.Cursors.Default
                PBordeVistaPreviaPaleta.BackColor = System.Drawing.Color.FromArgb(230, 45, 45)
            ElseIf DesplazamientoPaletaPrincipal >= PaletaPrincipal.Longitud Then
                PBVistaPreviaPaleta.Cursor = System.Windows.Forms.Cursors.PanWest
                PBordeVistaPreviaPaleta.BackColor = System.Drawing.Color.FromArgb(0, 102, 204)
            ElseIf DesplazamientoPaletaPrincipal <= -PaletaPrincipal.Longitud Then
                PBVistaPreviaPaleta.Cursor = System.Windows.Forms.Cursors.PanEast
                PBordeVistaPreviaPaleta.BackColor = System.Drawing.Color.FromArgb(0, 102, 204)
            Else
                PBVistaPreviaPaleta.Cursor = System.Windows.Forms.Cursors.NoMoveHoriz
                PBordeVistaPreviaPaleta.BackColor = System.Drawing.Color.FromArgb(0, 102, 204)
            End If

            ' Special algorithms always show "0". Otherwise positive values get a "+" prefix, so 5
            ' shows "+5" and -5 shows "-5".
            LBLValorDesplazamientoPaleta.Text = If(EsAlgoritmoEspecial(MainFormInstance.FRMActivo._Parametros.Algoritmo),
                                                    "0",
                                                    If(DesplazamientoPaletaPrincipal > 0, "+", "") & DesplazamientoPaletaPrincipal)

            ' Right-aligns the label with the preview's right edge, and the next label is aligned
            ' the same way after its text changes.
            LBLValorDesplazamientoPaleta.Left = PBVistaPreviaPaleta.Left + PBVistaPreviaPaleta.Width - LBLValorDesplazamientoPaleta.Width

            LBLValorNumeroDeColores.Text = PaletaPrincipal.Longitud.ToString()
            LBLValorNumeroDeColores.Left = PBVistaPreviaPaleta.Left + PBVistaPreviaPaleta.Width - LBLValorNumeroDeColores.Width

            ' Called only after PaletaPrincipal and the clamped offset are final.
            DibujaMapaColor()

        Else
            PBVistaPreviaPaleta.Image = Nothing
        End If

        Dim TipoAlgoritmo = MainFormInstance.FRMActivo._Parametros.Algoritmo,
            AlgoritmoEspecial = EsAlgoritmoEspecial(TipoAlgoritmo),
            LienzoProcesandose = MainFormInstance.FRMLienzoProcesandose(),
            EsLyapunov = EsComponenteLyapunov(TipoAlgoritmo)

        ' Applying is possible only while the active fractal is visible, idle and not disposing,
        ' and is not in the Buddhabrot family. For special algorithms or those with built-in
        ' colouring, only the default palette can be applied.
        If MainFormInstance.FRMActivo.Visible AndAlso Not MainFormInstance.FRMLienzoProcesandose() AndAlso Not MainFormInstance.FRMActivo.CalculandoFractal AndAlso
           Not MainFormInstance.FRMActivo.Disposing AndAlso Not EsFamiliaBuddhabrot(MainFormInstance.FRMActivo._Parametros.Algoritmo) Then
            BTNAplicarPaleta.Enabled = LBPaletas.Enabled AndAlso LBPaletas.SelectedIndex > -1 AndAlso Not LienzoProcesandose AndAlso ((Not AlgoritmoEspecial AndAlso Not TieneColoracionIntegrada(TipoAlgoritmo)) OrElse
                                                                                                                   (AlgoritmoEspecial OrElse TieneColoracionIntegrada(TipoAlgoritmo)) AndAlso LBPaletas.SelectedItem.ToString = Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIRecursos))
        Else
            BTNAplicarPaleta.Enabled = False
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Starts either a drag or a stepwise offset change, depending on where the preview is pressed.
    ''' </summary>
    Private Sub PBVistaPreviaPaleta_MouseDown(sender As Object, e As MouseEventArgs) Handles PBVistaPreviaPaleta.MouseDown

        ' The Default cursor means there is no selection or the palette has a single colour, so
        ' nothing can move.
        Select Case PBVistaPreviaPaleta.Cursor
            Case Is = Cursors.Default : Exit Sub
        End Select

        If e.Button <> Windows.Forms.MouseButtons.Left OrElse IsNothing(MBPaleta) OrElse LBPaletas.SelectedIndex = -1 Then Exit Sub

        ' The "AccesoDirecto" sender, or a press in the inner area, only prepares a drag: it
        ' resets InterrumpirSelector and records the x position without moving the palette.
        If sender.ToString = "AccesoDirecto" OrElse
           RectanguloInteriorExtendido.Contains(PBVistaPreviaPaleta.PointToClient(Cursor.Position)) Then
            InterrumpirSelector = False : X1P = e.X : X2P = e.X
            Exit Sub
        End If

        ' A press outside the inner area sets the direction flag for whichever side rectangle
        ' contains the cursor. It then applies one step immediately.
        MovimientoClick = True

        If RectanguloDerechoExtendido.Contains(PBVistaPreviaPaleta.PointToClient(Cursor.Position)) Then
            MovimientoDerecha = True
        ElseIf RectanguloIzquierdoExtendido.Contains(PBVistaPreviaPaleta.PointToClient(Cursor.Position)) Then
            MovimientoIzquierda = True
        End If
        AplicaMovimientoClick("PALETA")

        ' The timer is started only if it is not already running, and it is tagged "PALETA" to
        ' match the immediate call above.
        If Not TemporizadorMovimientoClick.Enabled Then
            TemporizadorMovimientoClick.Tag = "PALETA"
            TemporizadorMovimientoClick.Start()
        End If

    End Sub

#End Region

End Class
