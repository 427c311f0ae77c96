Imports System.ComponentModel

Friend Class FRMRuido
    ''' <summary>
    ''' Type-ahead buffer for CBPaletas_KeyPress; typed characters accumulate here until
    ''' TemporizadorBusqueda ticks and empties it.
    ''' </summary>
    Private TextoTecleado As String = ""
    ''' <summary>
    ''' True once the user confirms a stop in BTNIniciar_Click; ConfiguraControles then releases the
    ''' buttons, and the end of the run offers to save or discard the partial image.
    ''' </summary>
    Private Deteniendo As Boolean
    Private Color As Color = Color.Black
    Private MBRuido As Bitmap = Nothing
    ''' <summary>
    ''' Count of entries in Celulas used by every distance loop; in grid modes it is overwritten
    ''' with the number of points actually placed, and in random mode it follows HSBCelulas.
    ''' </summary>
    Private NumeroDeCelulas As Integer = 100
    ''' <summary>
    ''' Zero-based rank of the neighbour whose distance drives the colour: HSBDistancia value 1
    ''' gives 0 (nearest centre), and value 3 gives 2 (third nearest). It must stay below
    ''' NumeroDeCelulas to index the sorted distance array.
    ''' </summary>
    Private Margen As Integer = 0
    Private Interrumpir As Boolean
    Private Mensaje01 As New DLGInformacionEnlace
    ''' <summary>
    ''' Whether the colouring loop writes negated colours; it is refreshed from CHKInvertir after
    ''' each column, so a toggle takes effect from the next column.
    ''' </summary>
    Private Invertir As Boolean = False
    ''' <summary>
    ''' Column the colouring loop is working on. CHKInvertir_CheckedChanged also reads it to know
    ''' how wide the already coloured strip is (columns 0 to RecorreX).
    ''' </summary>
    Private RecorreX As Integer = 0
    ''' <summary>
    ''' Suffix with the mode, cell count and distance rank, appended to the default file name in
    ''' BTNGuardarRuido_Click.
    ''' </summary>
    Private Datos As String = Nothing
    ''' <summary>
    ''' Grid spacing in pixels for the hexagonal and square modes, used both when placing centres
    ''' and when CBModo_SelectedValueChanged counts them.
    ''' </summary>
    Private TamañoCelda As Integer = 80
    Private CerradoIzquierda As Boolean = False
    Private CerradoDerecha As Boolean = False
    Private CerradoArriba As Boolean = False
    Private CerradoAbajo As Boolean = False
    ''' <summary>
    ''' Largest (Margen+1)-th-nearest distance over all pixels. The worker threads write it under
    ''' BloqueoDistancia, and the colouring loop uses it as the divisor that maps distances into
    ''' 0..255 or into palette indices.
    ''' </summary>
    Private DistanciaMaxima As Double = 0
    Private BloqueoDistancia As New Object
    ''' <summary>
    ''' Cell centres in image pixel coordinates; the array starts empty and is rebuilt on every run.
    ''' </summary>
    Private Celulas() As Point = New Point(-1) {}
    Private ProgresoSubprocesos(NumeroHilos - 1) As Integer
    Private ProgresoImagenRapida As Integer = 0
    Private BGW As New BackgroundWorker
    ''' <summary>
    ''' Completion flag polled by IniciarCalculoAsincrono; it is True whenever no distance
    ''' calculation is running.
    ''' </summary>
    Private FinBGW As Boolean = True

    Private Sub FRMRuido_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        MainFormInstance.SubmenuVerDiseñadorRuido.CheckState = CheckState.Checked
    End Sub

    ''' <summary>
    ''' Mirrors the form's focus in the main menu entry: Checked while active, Indeterminate while
    ''' shown but inactive. An unchecked entry (form hidden) is left alone.
    ''' </summary>
    Private Sub FRMRuido_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        If MainFormInstance.SubmenuVerDiseñadorRuido.Checked Then MainFormInstance.SubmenuVerDiseñadorRuido.CheckState = CheckState.Indeterminate
    End Sub

    Private Sub FRMRuido_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Icon = My.Resources.CuadradoSi
        CBModo.SelectedIndex = 0
        CBPaletas.SelectedItem = Recursos.GetString("General_STRPorDefecto", CIRecursos)
        PColor.BackgroundImage = My.Resources.Transparencia
        ' The transparency pattern set here shows through the area DameVistaPreviaRuido clears to
        ' transparent.
        PBVistaPreviaRuido.BackgroundImage = My.Resources.Transparencia
        InicializaBGW()
    End Sub

    Private Sub FRMRuido_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        ' After each resize or move, hands this form to the main form's CompruebaCampoMagnetico
        ' with 35 and 35.
        MainFormInstance.CompruebaCampoMagnetico({Me}, 35, 35)
    End Sub

    ''' <summary>
    ''' A Nothing sender marks an internal call from BTNIniciar_Click and skips the confirmation; a
    ''' user click proceeds only on Yes. MBRuido is then disposed and set to Nothing, which
    ''' ConfiguraFormulario and the preview handler treat as having no image.
    ''' </summary>
    Private Sub BTNDescartar_Click(sender As Object, e As EventArgs) Handles BTNDescartar.Click
        If Not IsNothing(sender) Then
            Select Case New DLGMensajes(Enumeraciones.TipoDialogo.SI_NO, Recursos.GetString("General_ProcesoMensaje03", CIRecursos), Imagenes.DameImagenMSG(MBRuido, New Size(54, 54), Color.Transparent), "", 0, False).DialogResult
                Case DialogResult.Cancel
                    Exit Sub
                Case DialogResult.Yes
                Case Else
                    Exit Sub
            End Select
        End If
        If Not IsNothing(MBRuido) Then
            MBRuido.Dispose()
            MBRuido = Nothing
        End If
        ' Because no image is passed, this produces a blank white preview at the current aspect
        ' ratio.
        PBVistaPreviaRuido.Image = DameVistaPreviaRuido()
        BTNGuardarRuido.Enabled = False
        BTNDescartar.Enabled = False
        ' Puts the main window's normal background back if it was showing this image.
        If CHKPrevisualizarRuido.Checked Then MainFormInstance.Espacio.BackgroundImage = ImagenFondo
    End Sub

    ''' <summary>
    ''' Called at the start of a run, where Deteniendo is False and the settings group is locked.
    ''' Also called after the colouring loop, where a confirmed stop has set Deteniendo and the
    ''' settings and all three buttons are released.
    ''' </summary>
    Private Sub ConfiguraControles()
        If Deteniendo Then
            GBRuido.Enabled = True
            BTNDescartar.Enabled = True
            BTNIniciar.Enabled = True
            BTNGuardarRuido.Enabled = True
        Else
            GBRuido.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The default name joins FFE-, the current tick count, -N and Datos. After a successful save
    ''' the dialog reopens in the same folder. A Nothing sender, used by the GenerarNuevo path of
    ''' BTNIniciar_Click, starts a new run once the file is written.
    ''' </summary>
    Friend Sub BTNGuardarRuido_Click(sender As Object, e As EventArgs) Handles BTNGuardarRuido.Click
        SFDGuardarRuido.CheckPathExists = True
        SFDGuardarRuido.AddExtension = True
        SFDGuardarRuido.FilterIndex = 1
        SFDGuardarRuido.Filter = Recursos.GetString("General_Filtro02", CIRecursos) & "|" & Recursos.GetString("General_Filtro03", CIRecursos)
        SFDGuardarRuido.FileName = "FFE-" & DateTime.Now.Ticks & "-N" & Datos
        If SFDGuardarRuido.ShowDialog = DialogResult.OK Then
            FRMArchivo.GuardaImagenEnArchivo(MBRuido, SFDGuardarRuido.FileName, Nothing)
            SFDGuardarRuido.InitialDirectory = IO.Path.GetDirectoryName(SFDGuardarRuido.FileName)
            If IsNothing(sender) Then BTNIniciar_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Re-syncs the form after a run or from outside. It refreshes the background preview with a
    ''' Nothing sender, and allows save and discard only when an image exists and no run is active
    ''' (the button shows the start text). If no aspect ratio is selected, it defaults to the
    ''' second-to-last entry.
    ''' </summary>
    Friend Sub ConfiguraFormulario()
        CHKPrevisualizarRuido_CheckStateChanged(Nothing, Nothing)
        If IsNothing(MBRuido) Then
            BTNGuardarRuido.Enabled = False
            BTNDescartar.Enabled = False
        ElseIf UCase(BTNIniciar.Text) = UCase(Recursos.GetString("General_Iniciar", CIRecursos)) Then
            BTNGuardarRuido.Enabled = True
            BTNDescartar.Enabled = True
        End If
        If CBRelacionesDeAspecto.SelectedIndex = -1 Then
            CBRelacionesDeAspecto.SelectedIndex = CBRelacionesDeAspecto.Items.Count - 2
        End If
    End Sub

    ''' <summary>
    ''' Letterboxes an image of the chosen aspect ratio into the picture box: the aspect rectangle
    ''' is as wide as the box when the ratio is at least the box's own, otherwise as tall. For a
    ''' 300x200 box and index 5 (1.77), 1.77 &gt;= 1.5 gives 300x169, centred at y 16. The image
    ''' currently shown is disposed here, so callers must assign the returned bitmap to
    ''' PBVistaPreviaRuido.Image.
    ''' </summary>
    Private Function DameVistaPreviaRuido(Optional Imagen As Bitmap = Nothing) As Bitmap
        Dim Relacion As Double = 1
        Select Case CBRelacionesDeAspecto.SelectedIndex
            Case 0
                Relacion = My.Computer.Screen.Bounds.Size.Width / My.Computer.Screen.Bounds.Size.Height
            Case 1
                Relacion = 1
            Case 2
                Relacion = 1.33
            Case 3
                Relacion = 1.5
            Case 4
                Relacion = 1.6
            Case 5
                Relacion = 1.77
            Case 6
                Relacion = 2.39
        End Select
        Dim VistaPrevia As Size, RelacionAspecto As Double = 0
        RelacionAspecto = PBVistaPreviaRuido.ClientSize.Width / PBVistaPreviaRuido.ClientSize.Height
        If Relacion >= RelacionAspecto Then
            VistaPrevia = New Size(PBVistaPreviaRuido.ClientSize.Width, PBVistaPreviaRuido.ClientSize.Width / Relacion)
        ElseIf Relacion < RelacionAspecto Then
            VistaPrevia = New Size(PBVistaPreviaRuido.ClientSize.Height * Relacion, PBVistaPreviaRuido.ClientSize.Height)
        End If
        ' Without an image, a white bitmap of the letterbox size is drawn instead; this is the
        ' blank preview shown after a discard.
        If IsNothing(Imagen) Then
            Imagen = New Bitmap(VistaPrevia.Width, VistaPrevia.Height)
            Dim g As Graphics = Graphics.FromImage(Imagen)
            g.Clear(Color.White)
            g.Dispose()
        End If
        Dim VistaPreviaFinal As New Bitmap(PBVistaPreviaRuido.ClientSize.Width, PBVistaPreviaRuido.ClientSize.Height)
        Dim g2 As Graphics = Graphics.FromImage(VistaPreviaFinal)
        ' Alpha-160 white dims the bars outside the aspect rectangle. Clipping to the rectangle
        ' and clearing it to transparent lets the checkered background show through any
        ' transparent pixels of the image.
        g2.Clear(Color.FromArgb(160, 255, 255, 255))
        Dim Rectangulo As New Rectangle(New Point(VistaPreviaFinal.Width / 2 - VistaPrevia.Width / 2, VistaPreviaFinal.Height / 2 - VistaPrevia.Height / 2), VistaPrevia)
        Dim Region1 As New Region(Rectangulo)
        g2.SetClip(Region1, Drawing2D.CombineMode.Replace)
        g2.Clear(Color.Transparent)
        g2.DrawImage(Imagen, Rectangulo)
        g2.Dispose()
        Region1.Dispose()
        If Not IsNothing(PBVistaPreviaRuido.Image) Then PBVistaPreviaRuido.Image.Dispose()
        Return VistaPreviaFinal
    End Function

    ''' <summary>
    ''' Fully opaque colours are shown on the swatch; any other alpha shows the control colour
    ''' instead. The colouring loop reads CDColor.Color itself, not this swatch.
    ''' </summary>
    Private Sub PColor_Click(sender As Object, e As EventArgs) Handles PColor.Click
        If CDColor.ShowDialog = DialogResult.OK Then
            PColor.BackColor = If(CDColor.Color.A = 255, CDColor.Color, SystemColors.Control)
            Color = CDColor.Color
        End If
    End Sub

    ''' <summary>
    ''' Refills LBTamaños for the chosen aspect ratio, from DameResoluciones when EstadoFirma is
    ''' INDETERMINADO and from DameResolucionesSoportadas otherwise, matching the tables
    ''' BTNIniciar_Click indexes later. A previous selection is kept, clamped to the new count. With
    ''' no previous selection the pick is Count/4 - 1 or Count/2 - 1, so 12 sizes give index 2 or 5.
    ''' </summary>
    Friend Sub CBRelacionesDeAspecto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBRelacionesDeAspecto.SelectedIndexChanged
        If CBRelacionesDeAspecto.SelectedIndex > -1 Then
            Dim index As Integer = LBTamaños.SelectedIndex
            LBTamaños.Items.Clear()
            Dim Tamaños() As Size = {}
            If DLGAcercaDe.EstadoFirma = Enumeraciones.EstadoFirma.INDETERMINADO Then
                Tamaños = FRMTamaño.DameResoluciones(CBRelacionesDeAspecto.SelectedItem.ToString)
            Else
                Tamaños = FRMTamaño.DameResolucionesSoportadas(CBRelacionesDeAspecto.SelectedItem.ToString)
            End If
            For Each Tamaño As Size In Tamaños
                LBTamaños.Items.Add(FRMTamaño.TamañoToString(Tamaño))
            Next
            If index = -1 Then LBTamaños.SelectedIndex = (LBTamaños.Items.Count / If(DLGAcercaDe.EstadoFirma = Enumeraciones.EstadoFirma.INDETERMINADO, 4, 2)) - 1 Else LBTamaños.SelectedIndex = Math.Min(index, LBTamaños.Items.Count - 1)
            PBVistaPreviaRuido.Image = DameVistaPreviaRuido()
        End If
    End Sub

    ''' <summary>
    ''' Double-click and Enter on the size list start a run only while the start button is enabled
    ''' and shows the start text, so neither can start a second run during a run.
    ''' </summary>
    Private Sub LBTamaños_DoubleClick(sender As Object, e As EventArgs) Handles LBTamaños.DoubleClick
        If BTNIniciar.Enabled AndAlso UCase(BTNIniciar.Text) = UCase(Recursos.GetString("General_Iniciar", CIRecursos)) Then BTNIniciar_Click(Nothing, Nothing)
    End Sub

    Private Sub LBTamaños_KeyDown(sender As Object, e As KeyEventArgs) Handles LBTamaños.KeyDown
        If e.KeyCode = Keys.Enter AndAlso BTNIniciar.Enabled AndAlso UCase(BTNIniciar.Text) = UCase(Recursos.GetString("General_Iniciar", CIRecursos)) Then BTNIniciar_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' A scroll bar's highest reachable value is Maximum - LargeChange + 1, so adding LargeChange -
    ''' 1 lets HSBDistancia reach exactly NumeroDeCelulas; with 100 centres and LargeChange 10,
    ''' Maximum becomes 109. The clamp keeps Margen below NumeroDeCelulas.
    ''' </summary>
    Private Sub HSBCelulas_ValueChanged(sender As Object, e As EventArgs) Handles HSBCelulas.ValueChanged
        NumeroDeCelulas = HSBCelulas.Value
        HSBDistancia.Maximum = NumeroDeCelulas + HSBDistancia.LargeChange - 1
        If HSBDistancia.Value > NumeroDeCelulas Then HSBDistancia.Value = NumeroDeCelulas
        LBLValorCelulas.Text = NumeroDeCelulas.ToString
        ' Right-aligns the value label 3 pixels past CHKColor's right edge.
        LBLValorCelulas.Left = CHKColor.Location.X + CHKColor.Width - LBLValorCelulas.Width + 3
    End Sub

    Private Sub HSBDistancia_ValueChanged(sender As Object, e As EventArgs) Handles HSBDistancia.ValueChanged
        ' Slider value 1 means the nearest centre, so the array index is one less.
        Margen = HSBDistancia.Value - 1
        LBLValorDistancia.Text = HSBDistancia.Value.ToString
        LBLValorDistancia.Left = CHKColor.Location.X + CHKColor.Width - LBLValorDistancia.Width + 3
    End Sub

    ''' <summary>
    ''' Acts as start or stop depending on BTNIniciar.Text. While the button shows the start text, a
    ''' click runs the whole generation synchronously on the UI thread: place the centres, wait for
    ''' the worker's DistanciaMaxima, colour column by column, then ask what to do with the result.
    ''' During a run, a click arrives re-entrantly through DoEvents and falls through to the stop
    ''' confirmation at the end.
    ''' </summary>
    Private Sub BTNIniciar_Click(sender As Object, e As EventArgs) Handles BTNIniciar.Click
        ' Both controls stay disabled until the distance pass ends. Later, CHKInvertir.Enabled
        ' doubles as the flag showing that a toggle happened during the run.
        BTNIniciar.Enabled = False
        CHKInvertir.Enabled = False
        If UCase(BTNIniciar.Text) = UCase(Recursos.GetString("General_Iniciar", CIRecursos)) Then
            Dim GenerarNuevo As Boolean = False
            ' With an image already present, Yes discards it and continues. No or Cancel sets
            ' GenerarNuevo, which skips generation and jumps to the save-or-discard prompt below.
            If Not IsNothing(MBRuido) Then
                Select Case New DLGMensajes(Enumeraciones.TipoDialogo.SI_NO, Recursos.GetString("General_ProcesoMensaje03", CIRecursos), Imagenes.DameImagenMSG(MBRuido, New Size(54, 54), Color.Transparent), "", 0, False).DialogResult
                    Case DialogResult.Cancel, DialogResult.No
                        GenerarNuevo = True
                        BTNIniciar.Text = Recursos.GetString("General_Iniciar", CIRecursos)
                        BTNIniciar.Enabled = True
                        CHKInvertir.Enabled = True
                    Case DialogResult.Yes
                        BTNDescartar_Click(Nothing, Nothing)
                End Select
            Else
                BTNDescartar_Click(Nothing, Nothing)
            End If
            If Not GenerarNuevo Then
                GBRuido.Enabled = False
                BTNIniciar.Text = Recursos.GetString("General_Detener", CIRecursos)
                ' Deteniendo is cleared so the loop runs to completion unless a stop is confirmed;
                ' ConfiguraControles then locks GBRuido.
                Deteniendo = False
                ConfiguraControles()
                ' The bitmap size comes from the same table family that filled LBTamaños (full or
                ' supported list, chosen by EstadoFirma), indexed by the selected size; aspect
                ' index 0 uses the screen size.
                If DLGAcercaDe.EstadoFirma = Enumeraciones.EstadoFirma.INDETERMINADO Then
                    Select Case CBRelacionesDeAspecto.SelectedIndex
                        Case 0
                            MBRuido = New Bitmap(My.Computer.Screen.Bounds.Size.Width, My.Computer.Screen.Bounds.Size.Height)
                        Case 1
                            MBRuido = New Bitmap(FRMTamaño.Resoluciones100(LBTamaños.SelectedIndex).Width, FRMTamaño.Resoluciones100(LBTamaños.SelectedIndex).Height)
                        Case 2
                            MBRuido = New Bitmap(FRMTamaño.Resoluciones133(LBTamaños.SelectedIndex).Width, FRMTamaño.Resoluciones133(LBTamaños.SelectedIndex).Height)
                        Case 3
                            MBRuido = New Bitmap(FRMTamaño.Resoluciones150(LBTamaños.SelectedIndex).Width, FRMTamaño.Resoluciones150(LBTamaños.SelectedIndex).Height)
                        Case 4
                            MBRuido = New Bitmap(FRMTamaño.Resoluciones160(LBTamaños.SelectedIndex).Width, FRMTamaño.Resoluciones160(LBTamaños.SelectedIndex).Height)
                        Case 5
                            MBRuido = New Bitmap(FRMTamaño.Resoluciones177(LBTamaños.SelectedIndex).Width, FRMTamaño.Resoluciones177(LBTamaños.SelectedIndex).Height)
                        Case 6
                            MBRuido = New Bitmap(FRMTamaño.Resoluciones239(LBTamaños.SelectedIndex).Width, FRMTamaño.Resoluciones239(LBTamaños.SelectedIndex).Height)
                    End Select
                Else
                    Select Case CBRelacionesDeAspecto.SelectedIndex
                        Case 0
                            MBRuido = New Bitmap(My.Computer.Screen.Bounds.Size.Width, My.Computer.Screen.Bounds.Size.Height)
                        Case 1
                            MBRuido = New Bitmap(FRMTamaño.ResolucionesSoportadas100(LBTamaños.SelectedIndex).Width, FRMTamaño.ResolucionesSoportadas100(LBTamaños.SelectedIndex).Height)
                        Case 2
                            MBRuido = New Bitmap(FRMTamaño.ResolucionesSoportadas133(LBTamaños.SelectedIndex).Width, FRMTamaño.ResolucionesSoportadas133(LBTamaños.SelectedIndex).Height)
                        Case 3
                            MBRuido = New Bitmap(FRMTamaño.ResolucionesSoportadas150(LBTamaños.SelectedIndex).Width, FRMTamaño.ResolucionesSoportadas150(LBTamaños.SelectedIndex).Height)
                        Case 4
                            MBRuido = New Bitmap(FRMTamaño.ResolucionesSoportadas160(LBTamaños.SelectedIndex).Width, FRMTamaño.ResolucionesSoportadas160(LBTamaños.SelectedIndex).Height)
                        Case 5
                            MBRuido = New Bitmap(FRMTamaño.ResolucionesSoportadas177(LBTamaños.SelectedIndex).Width, FRMTamaño.ResolucionesSoportadas177(LBTamaños.SelectedIndex).Height)
                        Case 6
                            MBRuido = New Bitmap(FRMTamaño.ResolucionesSoportadas239(LBTamaños.SelectedIndex).Width, FRMTamaño.ResolucionesSoportadas239(LBTamaños.SelectedIndex).Height)
                    End Select
                End If
                Me.Cursor = Cursors.WaitCursor
                ' g stays open until after colouring; at the end it clears the columns that were
                ' never coloured.
                Dim g As Graphics = Graphics.FromImage(MBRuido)
                g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                g.Clear(Color.White)
                If CBModo.SelectedIndex = -1 Then CBModo.SelectedIndex = 0
                Select Case CBModo.SelectedIndex
                    Case 0
                        ' Random mode gives each centre an X in 0..Width-1 and a Y in 0..Height-1
                        ' from Rnd. Each centre is marked with a 12-pixel translucent green circle
                        ' that stays visible until its column is coloured over.
                        ReDim Celulas(NumeroDeCelulas - 1)
                        For i = 0 To NumeroDeCelulas - 1
                            Celulas(i).X = Rnd() * (MBRuido.Width - 1)
                            Celulas(i).Y = Rnd() * (MBRuido.Height - 1)
                            g.FillEllipse(New SolidBrush(Color.FromArgb(128, 0, 128, 0)), New Rectangle(New Point(Celulas(i).X - 6, Celulas(i).Y - 6), New Size(12, 12)))
                            g.DrawEllipse(Pens.Black, New Rectangle(New Point(Celulas(i).X - 6, Celulas(i).Y - 6), New Size(12, 12)))
                        Next
                    Case 1
                        ReDim Celulas(-1)
                        ' Hexagonal mode places columns 80 apart and rows AlturaFinal apart: 80 /
                        ' (sqrt(3)/2) / 2 * 1.5 is stored as 69. StartX and StartY centre the
                        ' grid; for a 1920-wide image, 1919 Mod 80 = 79, halved to 39.5 and stored
                        ' as 40. Even-numbered rows shift right by half a column and skip the
                        ' column whose shifted point would land at or past the last pixel column.
                        Dim AnchuraFinal As Integer = TamañoCelda, AlturaFinal As Integer = AnchuraFinal / (Math.Sqrt(3) / 2) / 2 * 1.5
                        Dim StartX As Integer = ((MBRuido.Width - 1) Mod AnchuraFinal) / 2
                        Dim StartY As Integer = ((MBRuido.Height - 1) Mod AlturaFinal) / 2
                        For i = StartX To MBRuido.Width - 1 Step AnchuraFinal
                            For j = StartY To MBRuido.Height - 1 Step AlturaFinal
                                If (j - StartY) / AlturaFinal Mod 2 = 0 And i >= MBRuido.Width - 1 - AnchuraFinal / 2 Then Continue For
                                ' The array grows by one per point, so its length is the running
                                ' count and the new point sits at Length - 1.
                                ReDim Preserve Celulas(Celulas.Length)
                                Celulas(Celulas.Length - 1) = New Point(i + If((j - StartY) / AlturaFinal Mod 2 = 0, AnchuraFinal / 2, 0), j)
                                g.FillEllipse(New SolidBrush(Color.FromArgb(128, 0, 128, 0)), New Rectangle(New Point(Celulas(Celulas.Length - 1).X - 6, Celulas(Celulas.Length - 1).Y - 6), New Size(12, 12)))
                                g.DrawEllipse(Pens.Black, New Rectangle(New Point(Celulas(Celulas.Length - 1).X - 6, Celulas(Celulas.Length - 1).Y - 6), New Size(12, 12)))
                            Next
                        Next
                        ' The slider count is replaced by the number of points actually placed,
                        ' which the distance loops depend on; a 1920x1080 image gives 376 here.
                        NumeroDeCelulas = Celulas.Length
                    Case 2
                        ReDim Celulas(-1)
                        ' Square mode uses a plain 80-pixel grid centred the same way; 1920x1080
                        ' gives StartX 40, StartY 20 and 24 x 14 = 336 points.
                        Dim AnchuraFinal As Integer = TamañoCelda, AlturaFinal As Integer = TamañoCelda
                        Dim StartX As Integer = ((MBRuido.Width - 1) Mod AnchuraFinal) / 2
                        Dim StartY As Integer = ((MBRuido.Height - 1) Mod AlturaFinal) / 2
                        For i = StartX To MBRuido.Width - 1 Step AnchuraFinal
                            For j = StartY To MBRuido.Height - 1 Step AlturaFinal
                                ReDim Preserve Celulas(Celulas.Length)
                                Celulas(Celulas.Length - 1) = New Point(i, j)
                                g.FillEllipse(New SolidBrush(Color.FromArgb(128, 0, 128, 0)), New Rectangle(New Point(Celulas(Celulas.Length - 1).X - 6, Celulas(Celulas.Length - 1).Y - 6), New Size(12, 12)))
                                g.DrawEllipse(Pens.Black, New Rectangle(New Point(Celulas(Celulas.Length - 1).X - 6, Celulas(Celulas.Length - 1).Y - 6), New Size(12, 12)))
                            Next
                        Next
                        NumeroDeCelulas = Celulas.Length
                End Select
                ' Datos holds " - ", the mode text with í replaced by i, then the cell count
                ' followed by c and the distance slider value followed by d, for example ending in
                ' "100c 3d".
                Datos = " - " & Replace(CBModo.SelectedItem.ToString, "í", "i") & " " & NumeroDeCelulas & "c " & HSBDistancia.Value & "d"
                PBVistaPreviaRuido.Image = DameVistaPreviaRuido(MBRuido)
                If MainFormInstance.WindowState <> FormWindowState.Minimized Then CHKPrevisualizarRuido_CheckStateChanged(CHKPrevisualizarRuido, Nothing)
                ' The title gets a stage suffix. Splitting on " -" recovers the base title, so the
                ' base title must not itself contain " -".
                Me.Text += " - " & Recursos.GetString("General_Calculando", CIRecursos)
                ' Blocks, while pumping messages, until the worker has filled DistanciaMaxima. The
                ' start button is still disabled at this point, so no stop can be requested during
                ' this pass.
                IniciarCalculoAsincrono()
                Me.Text = Split(Me.Text, " -")(0) & " - " & Recursos.GetString("General_Coloreando", CIRecursos)
                BTNIniciar.Enabled = True
                CHKInvertir.Enabled = True
                Me.Cursor = Cursors.Default
                ' XGeneral is the first column left uncoloured. It stays at Width when the loop
                ' finishes, which makes the clearing rectangle below empty.
                Dim ProgresoPasos As Integer = 0, XGeneral As Integer = MBRuido.Width
                If CHKColor.Checked Then
                    RecorreX = 0
                    With MBRuido
                        While RecorreX <= .Width - 1
                            For j = 0 To .Height - 1
                                ' Pumping messages for every pixel is what lets stop, invert and
                                ' preview clicks run while this loop is still on the stack.
                                Application.DoEvents()
                                ' Every pixel measures its distance to every centre and sorts the
                                ' results, so the cost grows with pixels times N log N.
                                Dim distances(NumeroDeCelulas - 1) As Double
                                For k = 0 To NumeroDeCelulas - 1
                                    distances(k) = Math.Sqrt((Celulas(k).X - RecorreX) ^ 2 + (Celulas(k).Y - j) ^ 2)
                                Next
                                Array.Sort(distances)
                                ' distances(Margen) never exceeds DistanciaMaxima, the maximum of
                                ' the same quantity over all pixels, so the ratio stays in 0..1
                                ' and the CByte result stays in 0..255; half the maximum gives
                                ' 127.5, rounded to 128.
                                Dim transparency As Byte = CByte(255 * distances(Margen) / DistanciaMaxima)
                                ' The plain case reduces to R*t/255 per channel: R 200 with t 128
                                ' gives 200 - 0.784*127, stored as 100. Pixels near a centre are
                                ' therefore dark, and the farthest ones reach the chosen colour;
                                ' the inverted branch writes 255 minus the same value.
                                If Not Invertir Then
                                    .SetPixel(RecorreX, j, Color.FromArgb((CDColor.Color.R) - (CDColor.Color.R / 255) * (255 - transparency), (CDColor.Color.G) - (CDColor.Color.G / 255) * (255 - transparency), (CDColor.Color.B) - (CDColor.Color.B / 255) * (255 - transparency)))
                                Else
                                    .SetPixel(RecorreX, j, Color.FromArgb(255 - (CDColor.Color.R - (CDColor.Color.R / 255) * (255 - transparency)), 255 - (CDColor.Color.G - (CDColor.Color.G / 255) * (255 - transparency)), 255 - (CDColor.Color.B - (CDColor.Color.B / 255) * (255 - transparency))))
                                End If
                            Next
                            ' Each column is coloured with the Invertir value read before it. A
                            ' toggle handled during DoEvents has disabled CHKInvertir, so columns
                            ' 0..RecorreX drawn with the old setting are negated here to match the
                            ' new one, and then the box is enabled again.
                            Invertir = CHKInvertir.Checked
                            If CHKInvertir.Enabled = False AndAlso UCase(BTNIniciar.Text) = UCase(Recursos.GetString("General_Detener", CIRecursos)) Then
                                Dim Sub_Imagen As New Bitmap(RecorreX + 1, .Height)
                                Dim gSub_Imagen As Graphics = Graphics.FromImage(Sub_Imagen)
                                Dim rc As New Rectangle(New Point(0, 0), New Size(RecorreX + 1, .Height))
                                gSub_Imagen.DrawImage(MBRuido, rc, rc, GraphicsUnit.Pixel)
                                Sub_Imagen = Imagenes.DameImagenNegativo(Sub_Imagen)
                                gSub_Imagen = Graphics.FromImage(MBRuido)
                                gSub_Imagen.DrawImage(Sub_Imagen, rc, rc, Drawing.GraphicsUnit.Pixel)
                            End If
                            CHKInvertir.Enabled = True
                            ProgresoPasos += 1
                            ' The preview and the main background refresh only every 10 columns.
                            If ProgresoPasos = 10 Then
                                ProgresoPasos = 0
                                PBVistaPreviaRuido.Image = DameVistaPreviaRuido(MBRuido)
                                If MainFormInstance.WindowState <> FormWindowState.Minimized Then CHKPrevisualizarRuido_CheckStateChanged(CHKPrevisualizarRuido, Nothing)
                            End If
                            ' A confirmed stop has already switched the button text back to start.
                            ' The loop then records the next column as the first uncoloured one
                            ' and leaves.
                            If UCase(BTNIniciar.Text) = UCase(Recursos.GetString("General_Iniciar", CIRecursos)) Then
                                XGeneral = RecorreX + 1
                                Exit While
                            Else
                                RecorreX += 1
                            End If
                        End While
                    End With
                Else
                    ' Palette branch; it runs only with a non-zero DistanciaMaxima, since that
                    ' value is the divisor below.
                    If DistanciaMaxima > 0 Then
                        Dim PaletaColores(-1) As Color
                        ' The translated palette name picks the colours: the default or continuous
                        ' entry gives a 128-colour table, the banded entry an 8-colour table, and
                        ' any other name that palette's own colours.
                        Dim Paleta As String = TraduceCadena(CBPaletas.SelectedItem.ToString)
                        If Paleta = Recursos.GetString("General_STRPorDefecto", CIGuardar) OrElse Paleta = Recursos.GetString("General_PaletaContinua", CIGuardar) Then
                            PaletaColores = PaletaColor.DameColoresPaleta(128, Nothing)
                        ElseIf Paleta = Recursos.GetString("General_PaletaBandeada", CIGuardar) Then
                            PaletaColores = PaletaColor.DameColoresPaleta(8, Nothing)
                        Else
                            Dim MiPaleta As PaletaColor.Paleta = PaletaColor.DamePaleta(Paleta, Enumeraciones.AlgoritmoFractal.NINGUNO, True, -1, Nothing)
                            PaletaColores = MiPaleta.Colores
                        End If
                        RecorreX = 0
                        While RecorreX <= MBRuido.Width - 1
                            For j = 0 To MBRuido.Height - 1
                                Application.DoEvents()
                                Dim distances(NumeroDeCelulas - 1) As Double
                                For k = 0 To NumeroDeCelulas - 1
                                    distances(k) = Math.Sqrt((Celulas(k).X - RecorreX) ^ 2 + (Celulas(k).Y - j) ^ 2)
                                Next
                                Array.Sort(distances)
                                ' The distance ratio maps linearly onto palette indices
                                ' 0..Length-1: with 128 colours, half the maximum gives
                                ' Round(63.5) = 64, since Math.Round rounds halves to even.
                                ' Inversion negates the palette colour channel by channel.
                                Dim ValorColor As Double = Math.Round((PaletaColores.Length - 1) * distances(Margen) / DistanciaMaxima)
                                If Not Invertir Then
                                    MBRuido.SetPixel(RecorreX, j, PaletaColores(ValorColor))
                                Else
                                    Dim ColorPaleta As Color = PaletaColores(ValorColor)
                                    MBRuido.SetPixel(RecorreX, j, Color.FromArgb(255 - ColorPaleta.R, 255 - ColorPaleta.G, 255 - ColorPaleta.B))
                                End If
                            Next
                            Invertir = CHKInvertir.Checked
                            If CHKInvertir.Enabled = False AndAlso UCase(BTNIniciar.Text) = UCase(Recursos.GetString("General_Detener", CIRecursos)) Then
                                Dim Sub_Imagen As New Bitmap(RecorreX + 1, MBRuido.Height)
                                Dim gSub_Imagen As Graphics = Graphics.FromImage(Sub_Imagen)
                                Dim rc As New Rectangle(New Point(0, 0), New Size(RecorreX + 1, MBRuido.Height))
                                gSub_Imagen.DrawImage(MBRuido, rc, rc, GraphicsUnit.Pixel)
                                Sub_Imagen = Imagenes.DameImagenNegativo(Sub_Imagen)
                                gSub_Imagen = Graphics.FromImage(MBRuido)
                                gSub_Imagen.DrawImage(Sub_Imagen, rc, rc, GraphicsUnit.Pixel)
                            End If
                            CHKInvertir.Enabled = True
                            ProgresoPasos += 1
                            If ProgresoPasos = 10 Then
                                ProgresoPasos = 0
                                PBVistaPreviaRuido.Image = DameVistaPreviaRuido(MBRuido)
                                If MainFormInstance.WindowState <> FormWindowState.Minimized Then CHKPrevisualizarRuido_CheckStateChanged(CHKPrevisualizarRuido, Nothing)
                            End If
                            If UCase(BTNIniciar.Text) = UCase(Recursos.GetString("General_Iniciar", CIRecursos)) Then
                                XGeneral = RecorreX + 1
                                Exit While
                            Else
                                RecorreX += 1
                            End If
                        End While
                    End If
                End If
                ' Columns from XGeneral to the right edge still hold the white fill and centre
                ' markers after a stop; here they are cleared to fully transparent.
                Dim RectanguloA As New Rectangle(New Point(XGeneral, 0), New Size(MBRuido.Width - XGeneral, MBRuido.Height))
                Dim RutaA As New Drawing2D.GraphicsPath
                RutaA.AddRectangle(RectanguloA)
                Dim RegionA As New Region(RutaA)
                g.SetClip(RegionA, Drawing2D.CombineMode.Replace)
                g.Clear(Color.FromArgb(0, 255, 255, 255))
                PBVistaPreviaRuido.Image = DameVistaPreviaRuido(MBRuido)
                PBVistaPreviaRuido.Refresh()
                If MainFormInstance.WindowState <> FormWindowState.Minimized Then CHKPrevisualizarRuido_CheckStateChanged(CHKPrevisualizarRuido, Nothing)
                ' g is disposed only now because the clearing above still needed it.
                If Not IsNothing(g) Then
                    g.Dispose()
                    g = Nothing
                End If
                ConfiguraControles()
            End If
            ' After a confirmed stop, or when GenerarNuevo skipped generation, a three-way prompt
            ' follows; with GenerarNuevo the first line of the message is left out. Yes saves,
            ' passing Nothing when GenerarNuevo is set so the save handler starts a new run
            ' afterwards. Abort discards without asking and, for GenerarNuevo, restarts, this time
            ' with no image to confirm.
            If GenerarNuevo OrElse Deteniendo Then
                Me.Text = Split(Me.Text, " -")(0)
                Select Case New DLGMensajes(Enumeraciones.TipoDialogo.SI_NO_DESCARTAR, If(GenerarNuevo = False, Recursos.GetString("General_ProcesoMensaje01A", CIRecursos) & vbCrLf, "") & Recursos.GetString("General_ProcesoMensaje01B", CIRecursos), Imagenes.DameImagenMSG(MBRuido, New Size(54, 54), Color.Transparent), "", 0, False).DialogResult
                    Case DialogResult.Yes
                        BTNGuardarRuido_Click(If(GenerarNuevo, Nothing, sender), Nothing)
                    Case DialogResult.Cancel, DialogResult.Retry, DialogResult.Ignore, DialogResult.No
                        Exit Sub
                    Case DialogResult.Abort
                        BTNDescartar_Click(Nothing, Nothing)
                        If GenerarNuevo = False Then Exit Sub
                        BTNIniciar_Click(sender, e)
                End Select
                Exit Sub
            Else
                ' On normal completion, maximized sibling forms are minimized and this form and
                ' the main window are brought back so the result is visible. OK then opens the
                ' save dialog; passing the real button as sender keeps the save handler from
                ' starting another run.
                Me.Text = Split(Me.Text, " -")(0)
                If Not IsNothing(MBRuido) Then
                    If MainFormInstance.FRMActivo.WindowState = FormWindowState.Maximized Then MainFormInstance.FRMActivo.WindowState = FormWindowState.Minimized
                    If FRMFractalesLineales.Visible AndAlso FRMFractalesLineales.WindowState = FormWindowState.Maximized Then FRMFractalesLineales.WindowState = FormWindowState.Minimized
                    If FRMAutomataCelular.Visible AndAlso FRMAutomataCelular.WindowState = FormWindowState.Maximized Then FRMAutomataCelular.WindowState = FormWindowState.Minimized
                    If FRMLaberintos.Visible AndAlso FRMLaberintos.WindowState = FormWindowState.Maximized Then FRMLaberintos.WindowState = FormWindowState.Minimized
                    If Not Visible Then
                        Visible = True
                    ElseIf WindowState = FormWindowState.Minimized Then
                        WindowState = FormWindowState.Normal
                    Else
                        BringToFront()
                    End If
                    If MainFormInstance.WindowState = FormWindowState.Minimized Then MainFormInstance.WindowState = MainFormInstance.AnteriorEstadoVentana
                    Select Case MsgBox(Recursos.GetString("General_ProcesoMensaje02", CIRecursos), MsgBoxStyle.Information + MsgBoxStyle.OkCancel, Me.Text & " - " & Recursos.GetString("General_Atencion", CIRecursos))
                        Case MsgBoxResult.Ok
                            BTNGuardarRuido_Click(BTNGuardarRuido, Nothing)
                        Case MsgBoxResult.Cancel
                    End Select
                    GBRuido.Enabled = True
                    BTNIniciar.Text = Recursos.GetString("General_Iniciar", CIRecursos)
                    BTNIniciar.Enabled = True
                    CHKInvertir.Enabled = True
                End If
            End If
            ' Only the normal-completion path reaches this line; the Exit Sub keeps it out of the
            ' stop confirmation below.
            ConfiguraFormulario()
            Exit Sub
        End If
        ' Stop mode is reached when the button shows the stop text, usually re-entrantly from the
        ' colouring loop's DoEvents. Yes sets Deteniendo and switches the text back to start,
        ' which the loop checks after each column; the button stays disabled until
        ' ConfiguraControles releases it after the loop. No simply re-enables the controls.
        If MsgBox(Recursos.GetString("General_ProcesoMensaje04", CIRecursos), MsgBoxStyle.YesNo + MsgBoxStyle.Question, Me.Text & " - " & Recursos.GetString("General_Atencion", CIRecursos)) = MsgBoxResult.Yes Then
            Deteniendo = True
            BTNIniciar.Enabled = False
            CHKInvertir.Enabled = False
            BTNIniciar.Text = Recursos.GetString("General_Iniciar", CIRecursos)
        Else
            BTNIniciar.Enabled = True
            CHKInvertir.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Outside a run, a toggle negates the coloured strip of the existing image (columns 0 to
    ''' RecorreX) at once and refreshes the previews. During a run it only disables the box, which
    ''' tells the colouring loop to negate the strip itself after the current column.
    ''' </summary>
    Private Sub CHKInvertir_CheckedChanged(sender As Object, e As EventArgs) Handles CHKInvertir.CheckedChanged
        If UCase(BTNIniciar.Text) = UCase(Recursos.GetString("General_Iniciar", CIRecursos)) Then
            Invertir = CHKInvertir.Checked
            If Not IsNothing(MBRuido) Then
                Dim Sub_Imagen As New Bitmap(RecorreX + 1, MBRuido.Height)
                Dim gSub_Imagen As Graphics = Graphics.FromImage(Sub_Imagen)
                Dim rc As New Rectangle(New Point(0, 0), New Size(RecorreX + 1, MBRuido.Height))
                gSub_Imagen.DrawImage(MBRuido, rc, rc, GraphicsUnit.Pixel)
                Sub_Imagen = Imagenes.DameImagenNegativo(Sub_Imagen)
                gSub_Imagen = Graphics.FromImage(MBRuido)
                gSub_Imagen.DrawImage(Sub_Imagen, rc, rc, Drawing.GraphicsUnit.Pixel)
            End If
            PBVistaPreviaRuido.Image = DameVistaPreviaRuido(MBRuido)
            If MainFormInstance.WindowState <> FormWindowState.Minimized Then CHKPrevisualizarRuido_CheckStateChanged(CHKPrevisualizarRuido, Nothing)
        Else
            CHKInvertir.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sets Interrumpir only when Escape is pressed while the left mouse button is held.
    ''' </summary>
    Private Sub FRMRuido_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape And MouseButtons = MouseButtons.Left Then Interrumpir = True
    End Sub

    ''' <summary>
    ''' Called by its own checkbox, by the other preview forms with their checkbox as sender, and
    ''' internally with this checkbox or Nothing. When this box is checked and is the sender, each
    ''' other form's handler receives it as sender; the middle branch here is the matching case,
    ''' where a checked box called from another form's box unchecks itself. The main background then
    ''' shows MBRuido scaled to the client area below the menu strip.
    ''' </summary>
    Friend Sub CHKPrevisualizarRuido_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKPrevisualizarRuido.CheckStateChanged
        Dim senderCheck As CheckBox = Nothing
        If Not IsNothing(sender) Then senderCheck = CType(sender, CheckBox)
        If CHKPrevisualizarRuido.Checked And Not IsNothing(senderCheck) AndAlso senderCheck.Name = CHKPrevisualizarRuido.Name Then
            FRMAgregado.CHKPrevisualizarAgregado_CheckStateChanged(CHKPrevisualizarRuido, Nothing)
            FRMCaleidoscopio.CHKPrevisualizarCaleidoscopio_CheckStateChanged(CHKPrevisualizarRuido, Nothing)
            FRMRenderizador.CHKPrevisualizarResolucion_CheckStateChanged(CHKPrevisualizarRuido, Nothing)
            FRMSierpinski.CHKPrevisualizarSierpinski_CheckStateChanged(CHKPrevisualizarRuido, Nothing)
            FRMPitagoras.CHKPrevisualizarPitagoras_CheckStateChanged(CHKPrevisualizarRuido, Nothing)
            FRMCopos.CHKPrevisualizarCopos_CheckStateChanged(CHKPrevisualizarRuido, Nothing)
            FRMDiagrama.CHKPrevisualizarDiagrama_CheckStateChanged(CHKPrevisualizarRuido, Nothing)
            FRMMapaJulias.CHKPrevisualizarMapa_CheckStateChanged(CHKPrevisualizarRuido, Nothing)
            FRMRiemann.CHKPrevisualizarEsfera_CheckStateChanged(CHKPrevisualizarRuido, Nothing)
            FRMDescriptorLagrangiano.CHKPrevisualizarDLD_CheckStateChanged(CHKPrevisualizarRuido, Nothing)
            If Not IsNothing(MBRuido) Then
                If MainFormInstance.WindowState <> FormWindowState.Minimized Then
                    MainFormInstance.Espacio.BackgroundImage = Imagenes.DameVistaPrevia(MBRuido, New Size(MainFormInstance.ClientSize.Width, MainFormInstance.ClientSize.Height - MainFormInstance.MSPrincipal.Height))
                    ' The close-preview button is shown only if neither MainFormInstance.FRMActivo
                    ' nor a visible FRMFractalesLineales, FRMAutomataCelular or FRMLaberintos is
                    ' maximized.
                    MainFormInstance.BTNCerrarVistaPrevia.Visible = If(MainFormInstance.FRMActivo.WindowState <> FormWindowState.Maximized, If(FRMFractalesLineales.Visible AndAlso FRMFractalesLineales.WindowState = FormWindowState.Maximized, False, If(FRMAutomataCelular.Visible AndAlso FRMAutomataCelular.WindowState = FormWindowState.Maximized, False, If(FRMLaberintos.Visible, FRMLaberintos.WindowState <> FormWindowState.Maximized, True))), False)
                End If
                ' Exiting keeps the new background; with no image the code falls through and
                ' restores ImagenFondo instead.
                Exit Sub
            End If
        ElseIf CHKPrevisualizarRuido.Checked And Not IsNothing(senderCheck) AndAlso senderCheck.Name <> CHKPrevisualizarRuido.Name Then
            CHKPrevisualizarRuido.Checked = False
            Exit Sub
        Else
            ' With the box unchecked or a Nothing sender, the background and close button are
            ' reset only when every preview checkbox across the forms is unchecked and the button
            ' is still visible. Turning this box off therefore never hides another form's preview.
            If Not (Not FRMAgregado.CHKPrevisualizarAgregado.Checked And Not FRMCaleidoscopio.CHKPrevisualizarCaleidoscopio.Checked And Not FRMRenderizador.CHKPrevisualizarResolucion.Checked And Not FRMSierpinski.CHKPrevisualizarSierpinski.Checked And Not FRMPitagoras.CHKPrevisualizarPitagoras.Checked And Not FRMCopos.CHKPrevisualizarCopos.Checked And Not CHKPrevisualizarRuido.Checked And Not FRMDiagrama.CHKPrevisualizarDiagrama.Checked And Not FRMMapaJulias.CHKPrevisualizarMapa.Checked And Not FRMRiemann.CHKPrevisualizarEsfera.Checked And Not FRMDescriptorLagrangiano.CHKPrevisualizarDLD.Checked And MainFormInstance.BTNCerrarVistaPrevia.Visible) Then Exit Sub
            MainFormInstance.BTNCerrarVistaPrevia.Visible = False
        End If
        MainFormInstance.Espacio.BackgroundImage = ImagenFondo
    End Sub

    ''' <summary>
    ''' Enter starts a run when the button allows it; focus returns to the list either way.
    ''' </summary>
    Private Sub CBPaletas_KeyDown(sender As Object, e As KeyEventArgs) Handles CBPaletas.KeyDown
        If e.KeyCode = Keys.Enter And BTNIniciar.Enabled Then BTNIniciar_Click(sender, e)
        CBPaletas.Focus()
    End Sub

    ''' <summary>
    ''' Type-ahead search: every key except space is swallowed and appended to TextoTecleado, and
    ''' the timer restarts so the buffer empties after a pause. Integrated palettes (type 0) are
    ''' searched with a "* " prefix, custom ones (type 2) with a double quote, and external ones
    ''' with no prefix.
    ''' </summary>
    Private Sub CBPaletas_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CBPaletas.KeyPress
        e.Handled = True
        If e.KeyChar = CChar(" ") Then Exit Sub
        TemporizadorBusqueda.Stop()
        TextoTecleado += CStr(e.KeyChar)
        Dim Cadena As String = ""
        Select Case CBTipoPaleta.SelectedIndex
            Case 0
                Cadena = "* "
            Case 2
                Cadena = Chr(34)
        End Select
        If CBPaletas.FindString(Cadena & TextoTecleado) <> -1 Then CBPaletas.SelectedIndex = CBPaletas.FindString(Cadena & TextoTecleado)
        TemporizadorBusqueda.Start()
    End Sub

    Private Sub TemporizadorBusqueda_Tick(sender As Object, e As EventArgs) Handles TemporizadorBusqueda.Tick
        TextoTecleado = ""
        TemporizadorBusqueda.Stop()
    End Sub

    ''' <summary>
    ''' CDColor's alpha records the mode: 255 in single-colour mode with the swatch enabled, and 0
    ''' otherwise, with the swatch showing the transparency pattern. The RGB part is kept, so
    ''' switching back restores the same colour.
    ''' </summary>
    Private Sub CHKColor_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKColor.CheckStateChanged
        If CHKColor.Checked Then
            CDColor.Color = Drawing.Color.FromArgb(255, CDColor.Color.R, CDColor.Color.G, CDColor.Color.B)
            PColor.BackColor = CDColor.Color
            PColor.BackgroundImage = Nothing
            PColor.Enabled = True
            Color = CDColor.Color
        Else
            CDColor.Color = Drawing.Color.FromArgb(0, CDColor.Color.R, CDColor.Color.G, CDColor.Color.B)
            PColor.BackColor = SystemColors.Control
            PColor.BackgroundImage = My.Resources.Transparencia
            PColor.Enabled = False
            Color = CDColor.Color
        End If
    End Sub

    ''' <summary>
    ''' Reuses the open info dialog by activating it; a new dialog is created only when the current
    ''' one is not visible.
    ''' </summary>
    Private Sub PInfo_Click(sender As Object, e As EventArgs) Handles PInfo.Click
        If Not Mensaje01.Visible Then
            Mensaje01 = New DLGInformacionEnlace(Recursos.GetString("FRMRuido_Mensaje01_Titulo", CIRecursos), Recursos.GetString("FRMRuido_Mensaje01_Texto", CIRecursos), Nothing, Nothing, SystemIcons.Information, False)
        Else
            Mensaje01.Activate()
        End If
    End Sub

    ''' <summary>
    ''' The palette choosers apply only to palette colouring, so they are disabled in single-colour
    ''' mode; CBPaletas also needs at least one item to be enabled.
    ''' </summary>
    Private Sub CHKColor_CheckedChanged(sender As Object, e As EventArgs) Handles CHKColor.CheckedChanged
        LBLPaleta.Enabled = Not CHKColor.Checked
        CBTipoPaleta.Enabled = Not CHKColor.Checked
        CBPaletas.Enabled = CBTipoPaleta.Enabled AndAlso CBPaletas.Items.Count > 0
    End Sub

    ''' <summary>
    ''' A user close only hides the form and unchecks the menu entry, so the settings and image
    ''' survive. The Nothing sender makes the preview handler restore the main background if no
    ''' preview box is left checked.
    ''' </summary>
    Private Sub FRMRuido_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            MainFormInstance.SubmenuVerDiseñadorRuido.Checked = False
            Me.Hide()
            e.Cancel = True
            CHKPrevisualizarRuido_CheckStateChanged(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' A different size changes how many grid points fit, so the cell sliders are recomputed.
    ''' </summary>
    Private Sub LBTamaños_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LBTamaños.SelectedIndexChanged
        CBModo_SelectedValueChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Sets the slider ranges for the mode. Random mode allows up to 200 centres and clamps the
    ''' current count. Grid modes disable the count slider and set NumeroDeCelulas to the exact
    ''' number of points BTNIniciar_Click will place for the selected size, found by the same
    ''' stepping without drawing.
    ''' </summary>
    Private Sub CBModo_SelectedValueChanged(sender As Object, e As EventArgs) Handles CBModo.SelectedValueChanged
        Dim Maximo As Integer = 0
        If CBModo.SelectedIndex = 0 Then
            LBLCelulas.Enabled = True
            LBLValorCelulas.Enabled = True
            HSBCelulas.Enabled = True
            Maximo = 200
            NumeroDeCelulas = Math.Min(NumeroDeCelulas, Maximo)
        Else
            LBLCelulas.Enabled = False
            LBLValorCelulas.Enabled = False
            HSBCelulas.Enabled = False
            Dim Resolucion As New Size
            Dim Resoluciones() As Size = {}
            ' The size lookup needs a selected aspect ratio, so the first one is forced if none is
            ' chosen.
            If CBRelacionesDeAspecto.SelectedIndex = -1 Then CBRelacionesDeAspecto.SelectedIndex = 0
            If DLGAcercaDe.EstadoFirma = Enumeraciones.EstadoFirma.INDETERMINADO Then
                Resolucion = FRMTamaño.DameResoluciones(CBRelacionesDeAspecto.SelectedItem.ToString)(LBTamaños.SelectedIndex)
            Else
                Resolucion = FRMTamaño.DameResolucionesSoportadas(CBRelacionesDeAspecto.SelectedItem.ToString)(LBTamaños.SelectedIndex)
            End If
            If CBModo.SelectedIndex = 1 Then
                Dim AnchuraFinal As Integer = TamañoCelda, AlturaFinal As Integer = AnchuraFinal / (Math.Sqrt(3) / 2) / 2 * 1.5
                Dim StartX As Integer = ((Resolucion.Width - 1) Mod AnchuraFinal) / 2
                Dim StartY As Integer = ((Resolucion.Height - 1) Mod AlturaFinal) / 2
                For i = StartX To Resolucion.Width - 1 Step AnchuraFinal
                    For j = StartY To Resolucion.Height - 1 Step AlturaFinal
                        If (j - StartY) / AlturaFinal Mod 2 = 0 And i >= Resolucion.Width - 1 - AnchuraFinal / 2 Then Continue For
                        Maximo += 1
                    Next
                Next
            ElseIf CBModo.SelectedIndex = 2 Then
                Dim AnchuraFinal As Integer = TamañoCelda, AlturaFinal As Integer = TamañoCelda
                Dim StartX As Integer = ((Resolucion.Width - 1) Mod AnchuraFinal) / 2
                Dim StartY As Integer = ((Resolucion.Height - 1) Mod AlturaFinal) / 2
                For i = StartX To Resolucion.Width - 1 Step AnchuraFinal
                    For j = StartY To Resolucion.Height - 1 Step AlturaFinal
                        Maximo += 1
                    Next
                Next
            End If
            NumeroDeCelulas = Maximo
        End If

        'ACTUALIZACIÓN DE CONTROLES ESCALA
        HSBCelulas.LargeChange = If(CBModo.SelectedIndex = 0, 10, 1)
        ' Maximum is padded by LargeChange - 1 so the top reachable value equals Maximo: 200 + 9 =
        ' 209 in random mode, and the exact point count in grid modes, where LargeChange is 1.
        HSBCelulas.Maximum = Maximo + HSBCelulas.LargeChange - 1
        HSBCelulas.Minimum = 1
        HSBCelulas.SmallChange = 1
        HSBCelulas.Value = NumeroDeCelulas

        ' The distance slider shares the range, so the neighbour rank can reach the last centre;
        ' its value is restored from Margen.
        HSBDistancia.LargeChange = HSBCelulas.LargeChange
        HSBDistancia.Maximum = HSBCelulas.Maximum
        HSBDistancia.Minimum = HSBCelulas.Minimum
        HSBDistancia.SmallChange = HSBCelulas.SmallChange
        HSBDistancia.Value = Margen + 1

        ' Called directly because ValueChanged is not raised when Value is set to its current
        ' value, yet the labels and the distance maximum must still be refreshed.
        HSBCelulas_ValueChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Refills CBPaletas from the main form's integrated, external or custom list, only while the
    ''' form is visible. The integrated list selects the default entry by name; the others select
    ''' their first entry. An empty list disables the combo and the start button.
    ''' </summary>
    Private Sub CBTipoPaleta_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBTipoPaleta.SelectedIndexChanged
        CBPaletas.SuspendLayout()
        If Me.Visible Then
            Select Case CBTipoPaleta.SelectedIndex
                Case 0
                    CBPaletas.Items.Clear()
                    For i = 0 To MainFormInstance.PaletasIntegradas.Length - 1
                        If CBTipoPaleta.SelectedIndex = 0 Then CBPaletas.Items.Add(MainFormInstance.PaletasIntegradas(i))
                    Next
                Case 1
                    CBPaletas.Items.Clear()
                    For i = 0 To MainFormInstance.PaletasExternas.Length - 1
                        If CBTipoPaleta.SelectedIndex = 1 Then CBPaletas.Items.Add(MainFormInstance.PaletasExternas(i))
                    Next
                Case 2
                    CBPaletas.Items.Clear()
                    For i = 0 To MainFormInstance.PaletasPersonalizadas.Length - 1
                        If CBTipoPaleta.SelectedIndex = 2 Then CBPaletas.Items.Add(MainFormInstance.PaletasPersonalizadas(i))
                    Next
            End Select
            If CBPaletas.Items.Count > 0 Then
                CBPaletas.SelectedIndex = If(CBTipoPaleta.SelectedIndex = 0, CBPaletas.Items.IndexOf(Recursos.GetString("General_STRPorDefecto", CIRecursos)), 0)
                CBPaletas.Enabled = True
                BTNIniciar.Enabled = True
            Else
                CBPaletas.Enabled = False
                BTNIniciar.Enabled = False
            End If
            CBPaletas.ResumeLayout()
        End If
    End Sub

    ''' <summary>
    ''' Each entry is drawn as a white square, a 12x12 thumbnail and the image key taken from the
    ''' matching FRMArchivo image list at the same index, so the combo items and the image list must
    ''' stay in the same order. The dropdown is then widened to the longest name plus the thumbnail,
    ''' plus the scroll bar when the items exceed MaxDropDownItems.
    ''' </summary>
    Private Sub CBPaletas_DrawItem(sender As Object, e As DrawItemEventArgs) Handles CBPaletas.DrawItem
        Dim ImageWidth As Byte = 2
        Dim ImageHeight As Byte = 12
        e.DrawBackground()
        If e.Index >= 0 Then
            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            e.Graphics.FillRectangle(Brushes.White, New Rectangle(New Point(e.Bounds.Left - 1, e.Bounds.Top - 1), New Size(ImageHeight + ImageWidth + 1, CBPaletas.ItemHeight + 1)))
            Select Case CBTipoPaleta.SelectedIndex
                Case 0
                    If (e.Index < FRMArchivo.ILMiniaturasPaletasIntegradas.Images.Count) Then
                        Dim img As Image = New Bitmap(FRMArchivo.ILMiniaturasPaletasIntegradas.Images(e.Index), New Size(ImageHeight, ImageHeight))
                        e.Graphics.DrawImage(img, New PointF(e.Bounds.Left, e.Bounds.Top))
                        e.Graphics.DrawString(FRMArchivo.ILMiniaturasPaletasIntegradas.Images.Keys(e.Index), e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + ImageHeight + ImageWidth, e.Bounds.Top)
                    End If
                Case 1
                    If (e.Index < FRMArchivo.ILMiniaturasPaletasExternas.Images.Count) Then
                        Dim img As Image = New Bitmap(FRMArchivo.ILMiniaturasPaletasExternas.Images(e.Index), New Size(ImageHeight, ImageHeight))
                        e.Graphics.DrawImage(img, New PointF(e.Bounds.Left, e.Bounds.Top))
                        e.Graphics.DrawString(FRMArchivo.ILMiniaturasPaletasExternas.Images.Keys(e.Index), e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + ImageHeight + ImageWidth, e.Bounds.Top)
                    End If
                Case 2
                    If (e.Index < FRMArchivo.ILMiniaturasPaletasPersonalizadas.Images.Count) Then
                        Dim img As Image = New Bitmap(FRMArchivo.ILMiniaturasPaletasPersonalizadas.Images(e.Index), New Size(ImageHeight, ImageHeight))
                        e.Graphics.DrawImage(img, New PointF(e.Bounds.Left, e.Bounds.Top))
                        e.Graphics.DrawString(FRMArchivo.ILMiniaturasPaletasPersonalizadas.Images.Keys(e.Index), e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + ImageHeight + ImageWidth, e.Bounds.Top)
                    End If
            End Select
            Dim VerticalScrollWidth As Integer = If(CBPaletas.Items.Count > CBPaletas.MaxDropDownItems, SystemInformation.VerticalScrollBarWidth, 0)
            Dim MaxSize As Integer = CBPaletas.Width
            For Each str As String In CBPaletas.Items
                MaxSize = Math.Max(CInt(e.Graphics.MeasureString(str, e.Font).Width) + VerticalScrollWidth + ImageHeight + ImageWidth, MaxSize)
            Next
            CBPaletas.DropDownWidth = MaxSize
        End If
    End Sub

    ''' <summary>
    ''' Gray 2-pixel separator lines: horizontal through the middle of PLineaPaleta, and vertical
    ''' through the middle of PLineaTamaño in the next handler.
    ''' </summary>
    Private Sub PLineaPaleta_Paint(sender As Object, e As PaintEventArgs) Handles PLineaPaleta.Paint
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        e.Graphics.DrawLine(New Pen(Brushes.Gray, 2), New Point(0, PLineaPaleta.ClientSize.Height / 2), New Point(PLineaPaleta.ClientSize.Width - 1, PLineaPaleta.ClientSize.Height / 2))
    End Sub

    Private Sub PLineaTamaño_Paint(sender As Object, e As PaintEventArgs) Handles PLineaTamaño.Paint
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        e.Graphics.DrawLine(New Pen(Brushes.Gray, 2), New Point((PLineaTamaño.ClientSize.Width - 1) / 2, 0), New Point((PLineaTamaño.ClientSize.Width - 1) / 2, PLineaTamaño.ClientSize.Height - 1))
    End Sub

#Region "Multihilo"
    ''' <summary>
    ''' Runs the distance pass on BGW and waits for it. DistanciaMaxima is reset to 0 so the maximum
    ''' starts fresh, and the worker gets a clone of MBRuido as its own bitmap object. The loop then
    ''' pumps messages until BGW_RunWorkerCompleted, raised back on the UI thread, sets FinBGW.
    ''' </summary>
    Private Sub IniciarCalculoAsincrono()
        FinBGW = False
        DistanciaMaxima = 0
        BGW.RunWorkerAsync(MBRuido.Clone)
        Do Until FinBGW
            Application.DoEvents()
        Loop
    End Sub

    ''' <summary>
    ''' Attaches the worker handlers; calling it a second time would attach them twice, and each
    ''' event would then run its handler twice.
    ''' </summary>
    Private Sub InicializaBGW()
        FinBGW = True
        AddHandler BGW.DoWork, AddressOf BGW_DoWork
        AddHandler BGW.RunWorkerCompleted, AddressOf BGW_RunWorkerCompleted
    End Sub

    ''' <summary>
    ''' Runs on a pool thread; the Boolean result is not read by BGW_RunWorkerCompleted, which only
    ''' sets the flag.
    ''' </summary>
    Private Sub BGW_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs)
        Dim Worker As BackgroundWorker = TryCast(sender, BackgroundWorker)
        e.Result = CalculoMultiHilo_Distancias(CType(e.Argument, Bitmap), Worker, e)
    End Sub

    Private Sub BGW_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
        FinBGW = True
    End Sub

    ''' <summary>
    ''' Wraps the cloned bitmap in FastImage, which the Using block disposes, and fans out one
    ''' action per thread index. mj copies the loop variable so each lambda keeps its own index, and
    ''' Parallel.Invoke returns only after all actions finish. Cancellation is checked once before
    ''' the work starts, and False is returned only when FastImage.Create gives Nothing.
    ''' </summary>
    Private Function CalculoMultiHilo_Distancias(ByVal Imagen As Bitmap, ByVal Worker As BackgroundWorker, ByVal e As DoWorkEventArgs) As Boolean
        Using ImagenBloqueo As FastImage = FastImage.Create(Imagen)
            If Worker.CancellationPending Then
                e.Cancel = True
            Else
                If IsNothing(ImagenBloqueo) Then Return False
                Dim ct(-1) As Action
                For j As Integer = 0 To NumeroHilos - 1
                    Dim mj As Integer = j
                    ReDim Preserve ct(ct.Length)
                    ct(ct.Length - 1) = Sub() CalcularDistanciaMaxima(ImagenBloqueo, mj, NumeroHilos)
                Next
                Try
                    'Iniciar render paralelo
                    Parallel.Invoke(ct)
                Catch ex As OperationCanceledException
                    Err.Clear()
                End Try
            End If
            Return True
        End Using
    End Function

    ''' <summary>
    ''' Thread NumeroHilo covers columns NumeroHilo, NumeroHilo + NumeroHilos and so on, so with 4
    ''' threads thread 1 takes columns 1, 5, 9. For each pixel it finds the (Margen+1)-th nearest
    ''' centre exactly as the colouring loop does. The image supplies only its width and height, and
    ''' DistanciaMaxima is the only shared value written.
    ''' </summary>
    Private Sub CalcularDistanciaMaxima(ByVal Imagen As FastImage, ByVal NumeroHilo As Integer, ByVal NumeroHilos As Integer)
        For x As Integer = NumeroHilo To Imagen.Width - 1 Step NumeroHilos
            For y As Integer = 0 To Imagen.Height - 1
                Application.DoEvents()
                Dim distances(NumeroDeCelulas - 1) As Double
                For i As Integer = 0 To NumeroDeCelulas - 1
                    distances(i) = Math.Sqrt((Celulas(i).X - x) ^ 2 + (Celulas(i).Y - y) ^ 2)
                Next
                Array.Sort(distances)
                ' The lock makes the compare and the update a single step; otherwise two threads
                ' could both read an old maximum, and the smaller write could land last.
                SyncLock BloqueoDistancia
                    If distances(Margen) > DistanciaMaxima Then DistanciaMaxima = distances(Margen)
                End SyncLock
            Next
        Next
    End Sub
#End Region

End Class
