''' <summary>
''' A settings dialog that builds the program's startup command line, shows it for editing and saves
''' it to the initial configuration file. Load parses MainFormInstance.ComandoInicio into the
''' language, option check boxes, thread count and starting fractal. CreaLineaComando rebuilds that
''' string from the dialog and from the main form's default submenus, and BTNGuardar_Click writes it
''' out. RegistrarParametro edits the shared ComandoInicio one option at a time and saves it at
''' once. The combo box of fractals is owner-drawn from two parallel arrays, and its selection
''' switches a panel's image and tooltip.
''' </summary>
Friend NotInheritable Class DLGConfiguracion
    Private auxReseteado As Boolean = False
    Private TTImgAlertaTiempoCarga As ToolTip = New ToolTip
    ''' <summary>
    ''' DrawItem reads this array and IconosAlgoritmos by combo item index, so both must line up
    ''' with CBFractales.Items, apart from the final "none" entry.
    ''' </summary>
    Friend NombresAlgoritmos As String() = {}
    Friend IconosAlgoritmos As Bitmap() = {}
    Private Sub CBFractales_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBFractales.SelectedIndexChanged
        If CBFractales.SelectedIndex > -1 Then
            Dim Aux As String = ""
            Dim AuxImg As Bitmap = Nothing
            ' The description is the key into InfoAlgoritmos. An unmatched item gets an empty
            ' tooltip and a blank bitmap the size of the panel.
            Dim Ind As Integer = Array.FindIndex(InfoAlgoritmos, Function(s) s.DescripcionAlgoritmo = CBFractales.SelectedItem.ToString)
            If Ind >= 0 Then
                Aux = InfoAlgoritmos(Ind).TextoEficiencia
                AuxImg = InfoAlgoritmos(Ind).ImagenEficiencia
            Else
                AuxImg = New Bitmap(PEficiencia.ClientSize.Width, PEficiencia.ClientSize.Height)
            End If
            TTImgAlertaTiempoCarga.SetToolTip(PEficiencia, Aux)
            Dim Anterior As Image = PEficiencia.BackgroundImage
            PEficiencia.BackgroundImage = AuxImg
            ' Images held in InfoAlgoritmos are shared, so the old background is disposed only
            ' when it is a blank bitmap made by an earlier call. Disposing a shared image would
            ' break any later selection of that algorithm.
            If Anterior IsNot Nothing AndAlso Anterior IsNot AuxImg AndAlso Array.FindIndex(InfoAlgoritmos, Function(s) s.ImagenEficiencia Is Anterior) < 0 Then
                Anterior.Dispose()
            End If
        End If
    End Sub
    Private Sub DLGConfiguracion_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.FFExplorer
        LBLValidarFirma.Visible = False
        CHKValidarFirma.Checked = False
        CHKValidarFirma.Visible = False
        With TTImgAlertaTiempoCarga
            .InitialDelay = 1000
            .AutoPopDelay = 10000
            .ReshowDelay = 0
            .IsBalloon = True
            .BackColor = ColorAzulClaro
        End With
        Try
            If New IO.FileInfo(ArchivoConfiguracionInicialFF).Exists Then
                ' InStr gives the first position or 0, so the marker that appears later wins. For
                ' example, "/I#ES" has "#ES" at 3 and "#EN" at 0, which selects Spanish (1). When
                ' neither marker is present, index 0 adds no marker on save.
                If InStr(UCase(MainFormInstance.ComandoInicio), "#ES", vbBinaryCompare) > InStr(UCase(MainFormInstance.ComandoInicio), "#EN", vbBinaryCompare) Then
                    CBIdioma.SelectedIndex = 1
                ElseIf InStr(UCase(MainFormInstance.ComandoInicio), "#EN", vbBinaryCompare) > InStr(UCase(MainFormInstance.ComandoInicio), "#ES", vbBinaryCompare) Then
                    CBIdioma.SelectedIndex = 2
                Else
                    CBIdioma.SelectedIndex = 0
                End If
                Dim Aux As String = MainFormInstance.ComandoInicio
                For Each Parametro In ParametrosReconocidos
                    ' Whatever remains after every recognized parameter is stripped (the text is
                    ' uppercased along the way) is treated as the algorithm key, which
                    ' CreaLineaComando writes after a space.
                    Aux = Replace(UCase(Aux), UCase(Parametro), "", , , vbBinaryCompare)
                Next
                Aux = Trim(Aux)
                Aux = DameCadenaNoNula(AlgoritmoCargaNombre(Aux), MainFormInstance.SubmenuNuevoMandelbrot.Text)
                ' The default formula is stored with its CIGuardar name but listed under its
                ' CIMostrar name. It is converted here so that FindStringExact can match it, and
                ' CreaLineaComando converts it back. A failed match returns -1 and clears the
                ' selection.
                If Aux.ToLower.StartsWith(Recursos.GetString("General_Formula", CIRecursos).ToLower) Then
                    Dim CFormula As String = Trim(Mid(Aux, Recursos.GetString("General_Formula", CIRecursos).Length + 1))
                    If CFormula = Recursos.GetString("General_STRPorDefecto", CIGuardar) Then
                        CFormula = Recursos.GetString("General_STRPorDefecto", CIMostrar)
                        Aux = Recursos.GetString("General_Formula", CIRecursos) & " " & CFormula
                    End If
                End If
                CBFractales.SelectedIndex = CBFractales.FindStringExact(Aux)
            End If
            CHKAsistenteDeImportacion.Checked = MainFormInstance.BuscarParametroInicio("/I")
            CHKValidarFirma.Checked = MainFormInstance.BuscarParametroInicio("/V")
            CHKInformarHibernaciones.Checked = MainFormInstance.BuscarParametroInicio("/H")
            ' The index is the thread count minus one. Items beyond the processor count are then
            ' removed from the end of the list.
            CBNumeroSubprocesos.SelectedIndex = NumeroHilos - 1
            While CBNumeroSubprocesos.Items.Count > Environment.ProcessorCount
                CBNumeroSubprocesos.Items.RemoveAt(CBNumeroSubprocesos.Items.Count - 1)
            End While
        Catch When Err.Number <> 0
            MsgBox(Err.Description, vbExclamation + vbOKOnly, Recursos.GetString("General_Atencion", CIRecursos))
        End Try
    End Sub
    Private Function CreaLineaComando() As String
        ' Options are concatenated with no separator, and the thread count is zero-padded to two
        ' digits. For example, 4 threads gives "/SP04".
        Dim LineaComando As String = "" + If(MainFormInstance.SubmenuMostrarGuiasMediosPorDefecto.Checked = True, "/#2", "") + If(MainFormInstance.SubmenuMostrarGuiasTerciosPorDefecto.Checked = True, "/#3", "") + If(MainFormInstance.SubmenuMostrarGuiasAureasRPorDefecto.Checked = True, "/#PR", "") + If(MainFormInstance.SubmenuMostrarGuiasAureasLPorDefecto.Checked = True, "/#PL", "") + If(MainFormInstance.SubmenuMostrarGuiasCirculoMaximoPorDefecto.Checked = True, "/#CM", "") + If(MainFormInstance.SubmenuMostrarGuiasCirculoTercioPorDefecto.Checked = True, "/#CT", "") + If(MainFormInstance.SubmenuAjustarRAProporcionesDePantallaPorDefecto.Checked = True, "/RAP", "") + If(MainFormInstance.SubmenuAjustarRACuadradoPorDefecto.Checked = True, "/RA100", "") + If(MainFormInstance.SubmenuAjustarRATelevisionPorDefecto.Checked = True, "/RA133", "") + If(MainFormInstance.SubmenuAjustarRAFotografiaPorDefecto.Checked = True, "/RA150", "") + If(MainFormInstance.SubmenuAjustarRAOrdenadorPorDefecto.Checked = True, "/RA160", "") + If(MainFormInstance.SubmenuAjustarRAPanoramicoPorDefecto.Checked = True, "/RA177", "") + If(MainFormInstance.SubmenuAjustarRACinePorDefecto.Checked = True, "/RA239", "") + If(MainFormInstance.SubmenuTamañoImportacionSVG1024.Checked = True, "/SVG1024", "") + If(MainFormInstance.SubmenuTamañoImportacionSVG2048.Checked = True, "/SVG2048", "") + If(MainFormInstance.SubmenuTamañoImportacionSVG4096.Checked = True, "/SVG4096", "") + If(MainFormInstance.SubmenuActivarDesplazamientoSinBarrerasPorDefecto.Checked = True, "/|>", "") + If(MainFormInstance.SubmenuActivarDesplazamientoRapidoPorDefecto.Checked = True, "/>", "") + If(MainFormInstance.SubmenuActivarRefrescoDeImagenPorDefecto.Checked = True, "/R", "") + If(MainFormInstance.SubmenuActivarCalculoParaleloPorDefecto.Checked = True, "/PF", "") + If(MainFormInstance.SubmenuEnviarAlRegistrar.Checked = True, "/@", "") + If(MainFormInstance.SubmenuImantarFormularios.Checked = True, "/MF", "") + If(MainFormInstance.SubmenuImantarPerimetro.Checked = True, "/MP", "") + If(MainFormInstance.SubmenuModoNoche.Checked = True, "/N", "") + If(MainFormInstance.SubmenuActivarColoracionSuavePorDefecto.Checked = True, "/CS", "") + If(MainFormInstance.SubmenuActivarColoracionIluminadaPorDefecto.Checked = True, "/CI", "") + If(CHKAsistenteDeImportacion.Checked = True, "/I", "") + If(CHKValidarFirma.Checked = True, "/V", "") + If(CHKInformarHibernaciones.Checked = True, "/H", "") + "/SP" + Format(CInt(CBNumeroSubprocesos.SelectedItem), "00")
        ' Only the first checked coloring submenu adds its flag. When none is checked, no coloring
        ' flag is written.
        Select Case True
            Case MainFormInstance.SubmenuColoracionPorDefectoDistanciaAUnPunto.Checked
                LineaComando &= "/CDP"
            Case MainFormInstance.SubmenuColoracionPorDefectoAnguloDeEscape.Checked
                LineaComando &= "/CAE"
            Case MainFormInstance.SubmenuColoracionPorDefectoTiempoDeEscape.Checked
                LineaComando &= "/CTE"
        End Select
        ' The language marker has no slash. Index 0, which BTNResetear sets, writes nothing, so
        ' Load falls back to index 0.
        Select Case CBIdioma.SelectedIndex
            Case 0
                LineaComando &= ""
            Case 1
                LineaComando &= "#ES"
            Case 2
                LineaComando &= "#EN"
        End Select
        If CBFractales.SelectedIndex > -1 Then
            Dim Aux = CBFractales.SelectedItem.ToString
            If Aux.ToLower.StartsWith(Recursos.GetString("General_Formula", CIRecursos).ToLower) Then
                Dim CFormula As String = Trim(Mid(Aux, Recursos.GetString("General_Formula", CIRecursos).Length + 1))
                If CFormula = Recursos.GetString("General_STRPorDefecto", CIMostrar) Then
                    CFormula = Recursos.GetString("General_STRPorDefecto", CIGuardar)
                    Aux = Recursos.GetString("General_Formula", CIRecursos) & " " & CFormula
                End If
            End If
            ' The algorithm key goes last, after a space, because Load treats whatever is not a
            ' recognized parameter as that key.
            LineaComando &= " " & DameClaveAlgoritmoCargaNombre(Aux)
        End If
        Return LineaComando
    End Function
    Private Sub BTNGuardar_Click(sender As Object, e As EventArgs) Handles BTNGuardar.Click
        Try
            ' ComandoInicio is updated before the file write. If the write fails, the in-memory
            ' value and the file disagree until the next save.
            MainFormInstance.ComandoInicio = CreaLineaComando()
            Using GuardarME As New IO.StreamWriter(ArchivoConfiguracionInicialFF)
                GuardarME.WriteLine(MainFormInstance.ComandoInicio)
                GuardarME.Flush()
                GuardarME.Close()
            End Using
            ' The notice is worded in the language just chosen when it differs from the current
            ' resource culture. For example, running in Spanish with English selected gives the
            ' English text.
            If UCase(CIRecursos.TwoLetterISOLanguageName) = "ES" And CBIdioma.SelectedIndex = 2 Then
                Dim Mensaje As New DLGMensajes(TipoDialogo.INFORMACION, Recursos.GetString("DLGConfiguracion_Mensaje03", New System.Globalization.CultureInfo("en")), SystemIcons.Information.ToBitmap, "", 3, False)
            ElseIf UCase(CIRecursos.TwoLetterISOLanguageName) = "EN" And CBIdioma.SelectedIndex = 1 Then
                Dim Mensaje As New DLGMensajes(TipoDialogo.INFORMACION, Recursos.GetString("DLGConfiguracion_Mensaje03", New System.Globalization.CultureInfo("es")), SystemIcons.Information.ToBitmap, "", 3, False)
            Else
                Dim Mensaje As New DLGMensajes(TipoDialogo.INFORMACION, Recursos.GetString("DLGConfiguracion_Mensaje03", CIRecursos), SystemIcons.Information.ToBitmap, "", 3, False)
            End If
        Catch When Err.Number <> 0
            MsgBox(Err.Description, vbExclamation + vbOKOnly, Recursos.GetString("General_Atencion", CIRecursos))
        End Try
        ' The dialog closes whether or not saving succeeded.
        Me.Close()
    End Sub
    Private Sub BTNCancelar_Click(sender As Object, e As EventArgs) Handles BTNCancelar.Click
        Me.Close()
    End Sub
    Private Sub BTNResetear_Click(sender As Object, e As EventArgs) Handles BTNResetear.Click
        ' These are the defaults, with threads set to the largest count left after the trim in
        ' Load. Nothing is written until BTNGuardar_Click.
        CBIdioma.SelectedIndex = 0
        CHKAsistenteDeImportacion.Checked = True
        CHKValidarFirma.Checked = False
        CHKInformarHibernaciones.Checked = True
        CBNumeroSubprocesos.SelectedIndex = (CBNumeroSubprocesos.Items.Count - 1)
        ' If the Mandelbrot name is not found, -1 is raised to 0 and the first item is selected.
        CBFractales.SelectedIndex = Math.Max(CBFractales.FindStringExact(AlgoritmoCargaNombre("~" & AlgoritmoFractal.MANDELBROT.ToString)), 0)
        auxReseteado = True
    End Sub
    Private Sub DLGConfiguracion_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' This writes the file at once. Including does not check for an existing copy, so calling it
    ''' twice stores the parameter twice. Removing deletes every case-sensitive occurrence of the
    ''' whole option, so removing "/R" leaves "/RA133" alone.
    ''' </summary>
    Friend Sub RegistrarParametro(Incluir As Boolean, Parametro As String)
        Dim Incluyendo As Boolean = True
        Const Retirando As Boolean = False
        Try
            ' Incluyendo is True and Retirando is False, so the two cases map directly onto the
            ' Boolean argument.
            Select Case Incluir
                Case Incluyendo
                    ' Prepending keeps the trailing space and algorithm key at the end of the
                    ' string.
                    MainFormInstance.ComandoInicio = Parametro & MainFormInstance.ComandoInicio
                Case Retirando
                    ' The lookahead counts a match as the whole option only when it is followed by
                    ' '/', '#', a space or the end of the string.
                    MainFormInstance.ComandoInicio = System.Text.RegularExpressions.Regex.Replace(MainFormInstance.ComandoInicio, System.Text.RegularExpressions.Regex.Escape(Parametro) & "(?=[/# ]|$)", "")
            End Select
            Using GuardarME As New IO.StreamWriter(ArchivoConfiguracionInicialFF)
                GuardarME.WriteLine(MainFormInstance.ComandoInicio)
                GuardarME.Flush()
                GuardarME.Close()
            End Using
        Catch When Err.Number <> 0
            MsgBox(Err.Description, vbExclamation + vbOKOnly, Recursos.GetString("General_Atencion", CIRecursos))
        End Try
    End Sub
    Private Sub CBFractales_DrawItem(sender As Object, e As DrawItemEventArgs) Handles CBFractales.DrawItem
        Dim Separación As Byte = 2
        Dim dimensión As Byte = 12
        e.DrawBackground()
        e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
        ' A white square is painted behind the icon column, one pixel wider than the icon plus the
        ' gap.
        e.Graphics.FillRectangle(Brushes.White, New Rectangle(New Point(e.Bounds.Left - 1, e.Bounds.Top - 1), New Size(dimensión + Separación + 1, CBFractales.ItemHeight + 1)))
        ' Every item except the last is drawn with its icon scaled to 12×12 and its name from
        ' NombresAlgoritmos. The last item is drawn as "none" with a fixed resource icon.
        If e.Index >= 0 And e.Index < CBFractales.Items.Count - 1 Then
            Dim BMI = New Bitmap(IconosAlgoritmos(e.Index), New Size(dimensión, dimensión))
            e.Graphics.DrawImage(BMI, New PointF(e.Bounds.Left, e.Bounds.Top))
            BMI.Dispose()
            Using Pincel As New SolidBrush(e.ForeColor)
                e.Graphics.DrawString(NombresAlgoritmos(e.Index), e.Font, Pincel, e.Bounds.Left + dimensión + Separación, e.Bounds.Top)
            End Using
        ElseIf e.Index = CBFractales.Items.Count - 1 Then
            Dim BMI = New Bitmap(My.Resources.x, New Size(dimensión, dimensión))
            e.Graphics.DrawImage(BMI, New PointF(e.Bounds.Left, e.Bounds.Top))
            BMI.Dispose()
            Using Pincel As New SolidBrush(e.ForeColor)
                e.Graphics.DrawString(Recursos.GetString("General_Ninguno", CIRecursos), e.Font, Pincel, e.Bounds.Left + dimensión + Separación, e.Bounds.Top)
            End Using
        End If
        ' The drop-down is widened to the widest item text plus the icon, the gap and, when the
        ' list scrolls, the scrollbar. It is never narrower than the combo box. For example, text
        ' 150 + icon 12 + gap 2 + scrollbar 17 gives 181. This is recomputed on every item draw.
        Dim vertScrollBarWidth As Integer = If(CBFractales.Items.Count > CBFractales.MaxDropDownItems, SystemInformation.VerticalScrollBarWidth, 0)
        Dim newWidth As Integer = CBFractales.Width
        For Each s As String In CBFractales.Items
            newWidth = Math.Max(CInt(e.Graphics.MeasureString(s, e.Font).Width) + vertScrollBarWidth + dimensión + Separación, newWidth)
        Next
        CBFractales.DropDownWidth = newWidth
    End Sub
End Class
