''' <summary>
''' Shows a filterable thumbnail picker for one element type (PALETA_BASE, PALETA_TRAMPA, TRAMPA,
''' FORMA, ESCAPE, SUPERFORMULA, FORMULA or TEMA). It builds the picker from the names, image lists
''' and menu tooltips already held by FRMEdicion, FRMPaletas and MainFormInstance. The caller sets
''' TipoElemento before the dialog loads. Load sizes the window and calls CargarLista, which picks
''' the source list and image list from that type and the owner's current mode, fills LVElementos
''' and preselects the owner's current choice. Typing in TXTFiltro restarts Temporizador, whose tick
''' stores the uppercase filter for the type and reloads. Confirming by button, double-click or
''' Enter writes the one selected name back into the owning control and closes the dialog.
''' </summary>
Public Class DLGSelector
    ''' <summary>
    ''' Decides which source, image list, filter field and write-back target every method uses. It
    ''' must be set before Load, because Load calls CargarLista at once. With the default NINGUNO no
    ''' branch in CargarLista matches, so the list stays empty.
    ''' </summary>
    Friend Property TipoElemento As TipoElementosSelector = TipoElementosSelector.NINGUNO 'Paleta, Trampa o Superformula
    ''' <summary>
    ''' Holds one filter text per element type, always stored in uppercase by ActualizaFiltro, so
    ''' each type keeps its own filter for as long as this form instance lives. Each starts as
    ''' Nothing, which the IsNullOrEmpty tests treat as "show every name".
    ''' </summary>
    Private Filtro_PALETA_BASE, Filtro_PALETA_TRAMPA, Filtro_TRAMPA, Filtro_SUPERFORMULA, Filtro_TEMA, Filtro_FORMULA, Filtro_FORMA, Filtro_ESCAPE As String
    ''' <summary>
    ''' Holds the filter of the current type, copied by EstableceFiltroActivo at the start of each
    ''' reload. CargarLista compares each uppercased name against it with Contains.
    ''' </summary>
    Private FiltroActivo As String
    ''' <summary>
    ''' Is True only while code writes FiltroActivo into TXTFiltro, so TXTFiltro_TextChanged can
    ''' tell that write apart from user typing. Without it, every reload would restart the timer and
    ''' trigger another reload.
    ''' </summary>
    Private TraspasandoEstado As Boolean = False

    Private Sub DLGSelector_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Icon = My.Resources.FFExplorer

        ' Makes the client area 60% of the screen working area; a 1920x1040 working area gives
        ' 1152x624. Left and Top then center the outer window, which is a little larger than the
        ' client area because of its borders and title bar.
        SetClientSizeCore(My.Computer.Screen.WorkingArea.Width * 0.6, My.Computer.Screen.WorkingArea.Height * 0.6)
        Left = (My.Computer.Screen.WorkingArea.Width - Width) / 2
        Top = (My.Computer.Screen.WorkingArea.Height - Height) / 2

        ' Sets the minimum to half the outer size just computed, so the window can shrink to half
        ' but no further; the Double results are converted implicitly to Integer.
        MinimumSize = New Size(Width / 2, Height / 2)
        ' Reads TipoElemento and the owners' current modes here at load; later changes on those
        ' forms are only seen when a filter edit causes a reload.
        CargarLista()
    End Sub

    ''' <summary>
    ''' Copies the stored filter of the current type into FiltroActivo and shows it in TXTFiltro.
    ''' For NINGUNO no case matches and FiltroActivo keeps its previous value. Because the stored
    ''' value is uppercase, the textbox turns uppercase after each reload: typing "spi" shows "SPI"
    ''' once the timer fires.
    ''' </summary>
    Private Sub EstableceFiltroActivo()
        Select Case TipoElemento
            Case TipoElementosSelector.PALETA_BASE
                FiltroActivo = Filtro_PALETA_BASE
            Case TipoElementosSelector.PALETA_TRAMPA
                FiltroActivo = Filtro_PALETA_TRAMPA
            Case TipoElementosSelector.TRAMPA
                FiltroActivo = Filtro_TRAMPA
            Case TipoElementosSelector.SUPERFORMULA
                FiltroActivo = Filtro_SUPERFORMULA
            Case TipoElementosSelector.TEMA
                FiltroActivo = Filtro_TEMA
            Case TipoElementosSelector.FORMULA
                FiltroActivo = Filtro_FORMULA
            Case TipoElementosSelector.FORMA
                FiltroActivo = Filtro_FORMA
            Case TipoElementosSelector.ESCAPE
                FiltroActivo = Filtro_ESCAPE
        End Select
        ' Wraps the textbox write in the flag so the TextChanged it raises does not restart
        ' Temporizador. The caret is then moved to the end, because assigning Text puts it at the
        ' start and further typing would otherwise insert before the filter.
        TraspasandoEstado = True
        TXTFiltro.Text = FiltroActivo
        TXTFiltro.SelectionStart = TXTFiltro.Text.Length
        TraspasandoEstado = False
    End Sub

    ''' <summary>
    ''' Stores the textbox text, uppercased, in the filter field of the current type. It does not
    ''' reload anything, so Temporizador_Tick calls it before CargarLista; for NINGUNO nothing is
    ''' stored.
    ''' </summary>
    Private Sub ActualizaFiltro()
        Select Case TipoElemento
            Case TipoElementosSelector.PALETA_BASE
                Filtro_PALETA_BASE = TXTFiltro.Text.ToUpper
            Case TipoElementosSelector.PALETA_TRAMPA
                Filtro_PALETA_TRAMPA = TXTFiltro.Text.ToUpper
            Case TipoElementosSelector.TRAMPA
                Filtro_TRAMPA = TXTFiltro.Text.ToUpper
            Case TipoElementosSelector.SUPERFORMULA
                Filtro_SUPERFORMULA = TXTFiltro.Text.ToUpper
            Case TipoElementosSelector.TEMA
                Filtro_TEMA = TXTFiltro.Text.ToUpper
            Case TipoElementosSelector.FORMULA
                Filtro_FORMULA = TXTFiltro.Text.ToUpper
            Case TipoElementosSelector.FORMA
                Filtro_FORMA = TXTFiltro.Text.ToUpper
            Case TipoElementosSelector.ESCAPE
                Filtro_ESCAPE = TXTFiltro.Text.ToUpper
        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds LVElementos for the current type. Each branch picks an image list and a source list
    ''' from the owner's mode. It adds names only when the thumbnail count equals the source count,
    ''' so image key i belongs to name i. It keys each item by its name, sets the title and
    ''' preselects the owner's current choice if that name passed the filter. When nothing is
    ''' preselected BTNUsar is disabled, and only LVElementos_SelectedIndexChanged enables it again.
    ''' </summary>
    Private Sub CargarLista()
        EstableceFiltroActivo()
        ' Pairs SuspendLayout with the ResumeLayout at the end, so the many additions do not
        ' re-lay out the view one by one.
        LVElementos.SuspendLayout()
        LVElementos.Items.Clear()
        ' Select Case True runs the first case whose condition is True, so the first checked
        ' button of RBSimple, RBSuperFormula and RBPatron picks the source. If none is checked, no
        ' case runs and the list stays empty.
        If TipoElemento = TipoElementosSelector.TRAMPA Then
            Select Case True
                Case FRMEdicion.RBSimple.Checked
                    LVElementos.LargeImageList = ILMiniaturasTrampasIntegradas
                    LVElementos.Items.Clear()
                    ' Skips the loop when the thumbnail and name counts differ, leaving the list
                    ' empty. Images.Keys(i) would otherwise label names with the wrong thumbnail
                    ' or run past the key collection.
                    If ILMiniaturasTrampasIntegradas.Images.Keys.Count = FRMEdicion.LBTrampas.Items.Count Then
                        For i As Integer = 0 To FRMEdicion.LBTrampas.Items.Count - 1
                            ' An empty or Nothing filter matches every name. Otherwise the test is
                            ' a case-insensitive substring match, since FiltroActivo is already
                            ' uppercase: "SPI" matches "Spiral" through "SPIRAL".
                            If String.IsNullOrEmpty(FiltroActivo) OrElse FRMEdicion.LBTrampas.Items(i).ToString.ToUpper.Contains(FiltroActivo) Then
                                ' Uses the name as both item key and text, so the ContainsKey and
                                ' Items(name) lookups below and the write-back in BTNUsar_Click
                                ' all use the same string. With duplicate names a key lookup finds
                                ' only the first item.
                                LVElementos.Items.Add(FRMEdicion.LBTrampas.Items(i).ToString, FRMEdicion.LBTrampas.Items(i).ToString, ILMiniaturasTrampasIntegradas.Images.Keys(i))
                            End If
                        Next
                    End If
                    ' Sets the title before the preselection below, because selecting an item
                    ' raises SelectedIndexChanged, which rebuilds this base title and appends ": "
                    ' and the name.
                    Text = Comun.Recursos.GetString("DLGSelector_Trampas_Titulo", Comun.CIRecursos) & " (" & Comun.Recursos.GetString("DLGSelector_Trampas_ModoForma", Comun.CIRecursos) & ")"
                    ' Preselects only if the owner has a current item that survived the filter.
                    ' With the owner on "Circle" and the filter "SQ", nothing is selected and
                    ' BTNUsar stays off until the user picks an item.
                    If FRMEdicion.LBTrampas.SelectedIndex > -1 AndAlso LVElementos.Items.ContainsKey(FRMEdicion.LBTrampas.SelectedItem.ToString) Then
                        ' Focused and Selected start keyboard focus and highlight on the owner's
                        ' item, and setting Selected raises SelectedIndexChanged, which enables
                        ' BTNUsar.
                        LVElementos.Items(FRMEdicion.LBTrampas.SelectedItem.ToString).Focused = True
                        LVElementos.Items(FRMEdicion.LBTrampas.SelectedItem.ToString).Selected = True
                    Else
                        BTNUsar.Enabled = False
                    End If
                Case FRMEdicion.RBSuperFormula.Checked
                    LVElementos.LargeImageList = ILMiniaturasSuperFormulas
                    LVElementos.Items.Clear()
                    If ILMiniaturasSuperFormulas.Images.Keys.Count = FRMEdicion.LBSuperFormulas.Items.Count Then
                        For i As Integer = 0 To FRMEdicion.LBSuperFormulas.Items.Count - 1
                            If String.IsNullOrEmpty(FiltroActivo) OrElse FRMEdicion.LBSuperFormulas.Items(i).ToString.ToUpper.Contains(FiltroActivo) Then
                                LVElementos.Items.Add(FRMEdicion.LBSuperFormulas.Items(i).ToString, FRMEdicion.LBSuperFormulas.Items(i).ToString, ILMiniaturasSuperFormulas.Images.Keys(i))
                                ' Takes the tooltip from the submenu item at the same index i, so
                                ' the submenu must list its items in the same order as
                                ' LBSuperFormulas.Items.
                                LVElementos.Items(FRMEdicion.LBSuperFormulas.Items(i).ToString).ToolTipText = MainFormInstance.SubmenuAplicarTrampaOrbitalSuperForma.DropDown.Items(i).ToolTipText
                            End If
                        Next
                    End If
                    Text = Comun.Recursos.GetString("DLGSelector_Trampas_Titulo", Comun.CIRecursos) & " (" & Comun.Recursos.GetString("DLGSelector_Trampas_ModoSuperForma", Comun.CIRecursos) & ")"
                    If FRMEdicion.LBSuperFormulas.SelectedIndex > -1 AndAlso LVElementos.Items.ContainsKey(FRMEdicion.LBSuperFormulas.SelectedItem.ToString) Then
                        LVElementos.Items(FRMEdicion.LBSuperFormulas.SelectedItem.ToString).Focused = True
                        LVElementos.Items(FRMEdicion.LBSuperFormulas.SelectedItem.ToString).Selected = True
                    Else
                        BTNUsar.Enabled = False
                    End If
                Case FRMEdicion.RBPatron.Checked
                    LVElementos.LargeImageList = ILMiniaturasPatrones
                    LVElementos.Items.Clear()
                    If ILMiniaturasPatrones.Images.Keys.Count = FRMEdicion.LBPatrones.Items.Count Then
                        For i As Integer = 0 To FRMEdicion.LBPatrones.Items.Count - 1
                            If String.IsNullOrEmpty(FiltroActivo) OrElse FRMEdicion.LBPatrones.Items(i).ToString.ToUpper.Contains(FiltroActivo) Then
                                LVElementos.Items.Add(FRMEdicion.LBPatrones.Items(i).ToString, FRMEdicion.LBPatrones.Items(i).ToString, ILMiniaturasPatrones.Images.Keys(i))
                                ' Pairs patterns with SubmenuAplicarTrampaOrbitalPatron tooltips
                                ' by the same index i.
                                LVElementos.Items(FRMEdicion.LBPatrones.Items(i).ToString).ToolTipText = MainFormInstance.SubmenuAplicarTrampaOrbitalPatron.DropDown.Items(i).ToolTipText
                            End If
                        Next
                    End If
                    Text = Comun.Recursos.GetString("DLGSelector_Trampas_Titulo", Comun.CIRecursos) & " (" & Comun.Recursos.GetString("DLGSelector_Trampas_ModoPatron", Comun.CIRecursos) & ")"
                    If FRMEdicion.LBPatrones.SelectedIndex > -1 AndAlso LVElementos.Items.ContainsKey(FRMEdicion.LBPatrones.SelectedItem.ToString) Then
                        LVElementos.Items(FRMEdicion.LBPatrones.SelectedItem.ToString).Focused = True
                        LVElementos.Items(FRMEdicion.LBPatrones.SelectedItem.ToString).Selected = True
                    Else
                        BTNUsar.Enabled = False
                    End If
            End Select
        ElseIf TipoElemento = TipoElementosSelector.FORMA Then
            Select Case True
                ' Picks the simple shape list for any state of CHKFormula other than checked, and
                ' the formula list when checked, so exactly one of the two cases always runs.
                Case Not FRMEdicion.CHKFormula.Checked 'Simple
                    LVElementos.LargeImageList = ILMiniaturasTrampasIntegradas
                    LVElementos.Items.Clear()
                    ' Reuses the simple trap thumbnails for simple shapes, so this branch fills
                    ' only when LBFormas has exactly as many items as that image list has keys.
                    If ILMiniaturasTrampasIntegradas.Images.Keys.Count = FRMEdicion.LBFormas.Items.Count Then
                        For i As Integer = 0 To FRMEdicion.LBFormas.Items.Count - 1
                            If String.IsNullOrEmpty(FiltroActivo) OrElse FRMEdicion.LBFormas.Items(i).ToString.ToUpper.Contains(FiltroActivo) Then
                                LVElementos.Items.Add(FRMEdicion.LBFormas.Items(i).ToString, FRMEdicion.LBFormas.Items(i).ToString, ILMiniaturasTrampasIntegradas.Images.Keys(i))
                            End If
                        Next
                    End If
                    Text = Comun.Recursos.GetString("DLGSelector_Formas_Titulo", Comun.CIRecursos) & " (" & Comun.Recursos.GetString("DLGSelector_Trampas_ModoForma", Comun.CIRecursos) & ")"
                    If FRMEdicion.LBFormas.SelectedIndex > -1 AndAlso LVElementos.Items.ContainsKey(FRMEdicion.LBFormas.SelectedItem.ToString) Then
                        LVElementos.Items(FRMEdicion.LBFormas.SelectedItem.ToString).Focused = True
                        LVElementos.Items(FRMEdicion.LBFormas.SelectedItem.ToString).Selected = True
                    Else
                        BTNUsar.Enabled = False
                    End If
                Case Else 'Formula
                    LVElementos.LargeImageList = ILMiniaturasSuperFormulas
                    LVElementos.Items.Clear()
                    If ILMiniaturasSuperFormulas.Images.Keys.Count = FRMEdicion.LBFormulas.Items.Count Then
                        For i As Integer = 0 To FRMEdicion.LBFormulas.Items.Count - 1
                            If String.IsNullOrEmpty(FiltroActivo) OrElse FRMEdicion.LBFormulas.Items(i).ToString.ToUpper.Contains(FiltroActivo) Then
                                LVElementos.Items.Add(FRMEdicion.LBFormulas.Items(i).ToString, FRMEdicion.LBFormulas.Items(i).ToString, ILMiniaturasSuperFormulas.Images.Keys(i))
                                ' Gives formula shapes their tooltips from the superformula
                                ' submenu by index, as in the superformula trap list.
                                LVElementos.Items(FRMEdicion.LBFormulas.Items(i).ToString).ToolTipText = MainFormInstance.SubmenuAplicarTrampaOrbitalSuperForma.DropDown.Items(i).ToolTipText
                            End If
                        Next
                    End If
                    Text = Comun.Recursos.GetString("DLGSelector_Formas_Titulo", Comun.CIRecursos) & " (" & Comun.Recursos.GetString("DLGSelector_Trampas_ModoSuperForma", Comun.CIRecursos) & ")"
                    If FRMEdicion.LBFormulas.SelectedIndex > -1 AndAlso LVElementos.Items.ContainsKey(FRMEdicion.LBFormulas.SelectedItem.ToString) Then
                        LVElementos.Items(FRMEdicion.LBFormulas.SelectedItem.ToString).Focused = True
                        LVElementos.Items(FRMEdicion.LBFormulas.SelectedItem.ToString).Selected = True
                    Else
                        BTNUsar.Enabled = False
                    End If
            End Select
        ElseIf TipoElemento = TipoElementosSelector.ESCAPE Then
            Select Case True
                ' Uses the solid image-list variants for escape shapes; RBSuperFormaEscape chooses
                ' between the two combo boxes, and with only these two cases one always runs.
                Case Not FRMEdicion.RBSuperFormaEscape.Checked 'Simple
                    LVElementos.LargeImageList = ILMiniaturasTrampasIntegradasSolidas
                    LVElementos.Items.Clear()
                    If ILMiniaturasTrampasIntegradasSolidas.Images.Keys.Count = FRMEdicion.CBFormasEscape.Items.Count Then
                        For i As Integer = 0 To FRMEdicion.CBFormasEscape.Items.Count - 1
                            If String.IsNullOrEmpty(FiltroActivo) OrElse FRMEdicion.CBFormasEscape.Items(i).ToString.ToUpper.Contains(FiltroActivo) Then
                                LVElementos.Items.Add(FRMEdicion.CBFormasEscape.Items(i).ToString, FRMEdicion.CBFormasEscape.Items(i).ToString, ILMiniaturasTrampasIntegradasSolidas.Images.Keys(i))
                            End If
                        Next
                    End If
                    Text = Comun.Recursos.GetString("DLGSelector_Formas_Titulo", Comun.CIRecursos) & " (" & Comun.Recursos.GetString("DLGSelector_Trampas_ModoForma", Comun.CIRecursos) & ")"
                    If FRMEdicion.CBFormasEscape.SelectedIndex > -1 AndAlso LVElementos.Items.ContainsKey(FRMEdicion.CBFormasEscape.SelectedItem.ToString) Then
                        LVElementos.Items(FRMEdicion.CBFormasEscape.SelectedItem.ToString).Focused = True
                        LVElementos.Items(FRMEdicion.CBFormasEscape.SelectedItem.ToString).Selected = True
                    Else
                        BTNUsar.Enabled = False
                    End If
                Case Else
                    LVElementos.LargeImageList = ILMiniaturasSuperFormulasSolidas
                    LVElementos.Items.Clear()
                    If ILMiniaturasSuperFormulasSolidas.Images.Keys.Count = FRMEdicion.CBSuperFormasEscape.Items.Count Then
                        For i As Integer = 0 To FRMEdicion.CBSuperFormasEscape.Items.Count - 1
                            If String.IsNullOrEmpty(FiltroActivo) OrElse FRMEdicion.CBSuperFormasEscape.Items(i).ToString.ToUpper.Contains(FiltroActivo) Then
                                LVElementos.Items.Add(FRMEdicion.CBSuperFormasEscape.Items(i).ToString, FRMEdicion.CBSuperFormasEscape.Items(i).ToString, ILMiniaturasSuperFormulasSolidas.Images.Keys(i))
                                ' Takes tooltips from SubmenuAplicarTrampaOrbitalSuperForma by
                                ' index, so its order must match CBSuperFormasEscape.
                                LVElementos.Items(FRMEdicion.CBSuperFormasEscape.Items(i).ToString).ToolTipText = MainFormInstance.SubmenuAplicarTrampaOrbitalSuperForma.DropDown.Items(i).ToolTipText
                            End If
                        Next
                    End If
                    Text = Comun.Recursos.GetString("DLGSelector_Formas_Titulo", Comun.CIRecursos) & " (" & Comun.Recursos.GetString("DLGSelector_Trampas_ModoSuperForma", Comun.CIRecursos) & ")"
                    If FRMEdicion.CBSuperFormasEscape.SelectedIndex > -1 AndAlso LVElementos.Items.ContainsKey(FRMEdicion.CBSuperFormasEscape.SelectedItem.ToString) Then
                        LVElementos.Items(FRMEdicion.CBSuperFormasEscape.SelectedItem.ToString).Focused = True
                        LVElementos.Items(FRMEdicion.CBSuperFormasEscape.SelectedItem.ToString).Selected = True
                    Else
                        BTNUsar.Enabled = False
                    End If
            End Select
        ElseIf TipoElemento = TipoElementosSelector.SUPERFORMULA Then
            ' Fills SUPERFORMULA from LBSuperFormulas with no mode switch and no owner selection
            ' to restore.
            LVElementos.LargeImageList = ILMiniaturasSuperFormulas
            LVElementos.Items.Clear()
            If ILMiniaturasSuperFormulas.Images.Keys.Count = FRMEdicion.LBSuperFormulas.Items.Count Then
                For i As Integer = 0 To FRMEdicion.LBSuperFormulas.Items.Count - 1
                    If String.IsNullOrEmpty(FiltroActivo) OrElse FRMEdicion.LBSuperFormulas.Items(i).ToString.ToUpper.Contains(FiltroActivo) Then
                        LVElementos.Items.Add(FRMEdicion.LBSuperFormulas.Items(i).ToString, FRMEdicion.LBSuperFormulas.Items(i).ToString, ILMiniaturasSuperFormulas.Images.Keys(i))
                        LVElementos.Items(FRMEdicion.LBSuperFormulas.Items(i).ToString).ToolTipText = MainFormInstance.SubmenuAplicarTrampaOrbitalSuperForma.DropDown.Items(i).ToolTipText
                    End If
                Next
            End If
            Text = Comun.Recursos.GetString("DLGSelector_Superformulas_Titulo", Comun.CIRecursos)
            ' Disables BTNUsar after every reload for this type, since nothing is preselected; it
            ' turns on once the user selects exactly one item.
            BTNUsar.Enabled = False
        ElseIf TipoElemento = TipoElementosSelector.FORMULA Then
            ' Closes FRMFormula.Mensaje05 if it exists and is showing; AndAlso short-circuits, so
            ' Visible is never read on Nothing.
            If Not IsNothing(FRMFormula.Mensaje05) AndAlso FRMFormula.Mensaje05.Visible Then
                FRMFormula.Mensaje05.Close()
            End If
            LVElementos.LargeImageList = ILMiniaturasFormulas
            LVElementos.Items.Clear()
            ' Takes names from MainFormInstance.Formulas rather than a list control, matched by
            ' Nombre; the thumbnail count must equal the array length.
            If ILMiniaturasFormulas.Images.Keys.Count = MainFormInstance.Formulas.Length Then
                For i As Integer = 0 To MainFormInstance.Formulas.Length - 1
                    If String.IsNullOrEmpty(FiltroActivo) OrElse MainFormInstance.Formulas(i).Nombre.ToUpper.Contains(FiltroActivo) Then
                        LVElementos.Items.Add(MainFormInstance.Formulas(i).Nombre, MainFormInstance.Formulas(i).Nombre, ILMiniaturasFormulas.Images.Keys(i))
                        ' Builds the tooltip from each line of OperacionesIter, cut to 32
                        ' characters plus "..." when longer. A 40-character line becomes its first
                        ' 32 characters and "...", 35 in all, while lines of 32 or fewer stay
                        ' unchanged.
                        Dim TipTheOperation() As String = Split(MainFormInstance.Formulas(i).OperacionesIter, vbCrLf)
                        For j As Integer = 0 To TipTheOperation.Length - 1
                            If TipTheOperation(j).Length > 32 Then
                                TipTheOperation(j) = Strings.Left(TipTheOperation(j), 32) & "..."
                            End If
                        Next
                        LVElementos.Items(MainFormInstance.Formulas(i).Nombre).ToolTipText = Join(TipTheOperation, vbCrLf)
                    End If
                Next
            End If
            Text = Comun.Recursos.GetString("DLGSelector_Formulas_Titulo", Comun.CIRecursos)
            ' Leaves the button off after each reload, as for SUPERFORMULA, since nothing is
            ' preselected.
            BTNUsar.Enabled = False
        ElseIf TipoElemento = TipoElementosSelector.TEMA Then
            LVElementos.LargeImageList = ILMiniaturasTemas
            LVElementos.Items.Clear()
            ' Lists themes from FRMPaletas.CBTemas. The tooltip is
            ' FRMPaletas.Temas(i).Colors.Length followed by the localized FRMArchivo_Colores word,
            ' so Temas must keep the same order as CBTemas.Items.
            If ILMiniaturasTemas.Images.Keys.Count = FRMPaletas.CBTemas.Items.Count Then
                For i As Integer = 0 To FRMPaletas.CBTemas.Items.Count - 1
                    If String.IsNullOrEmpty(FiltroActivo) OrElse FRMPaletas.CBTemas.Items(i).ToString.ToUpper.Contains(FiltroActivo) Then
                        LVElementos.Items.Add(FRMPaletas.CBTemas.Items(i).ToString, FRMPaletas.CBTemas.Items(i).ToString, ILMiniaturasTemas.Images.Keys(i))
                        LVElementos.Items(FRMPaletas.CBTemas.Items(i).ToString).ToolTipText = FRMPaletas.Temas(i).Colors.Length & " " & Comun.Recursos.GetString("FRMArchivo_Colores", Comun.CIRecursos)
                    End If
                Next
            End If
            Text = Comun.Recursos.GetString("DLGSelector_Temas_Titulo", Comun.CIRecursos)
            If FRMPaletas.CBTemas.SelectedIndex > -1 AndAlso LVElementos.Items.ContainsKey(FRMPaletas.CBTemas.SelectedItem.ToString) Then
                LVElementos.Items(FRMPaletas.CBTemas.SelectedItem.ToString).Focused = True
                LVElementos.Items(FRMPaletas.CBTemas.SelectedItem.ToString).Selected = True
            Else
                BTNUsar.Enabled = False
            End If
        ElseIf TipoElemento = TipoElementosSelector.PALETA_BASE Then
            Select Case True
                ' Lets CBTipoPaletaPrincipal index 0, 1 or 2 pick the image list and submenu,
                ' while LBPaletas supplies the names in all three. Any other index, such as -1,
                ' matches no case, so the list stays empty and the title is not changed.
                Case FRMEdicion.CBTipoPaletaPrincipal.SelectedIndex = 0 'Integrada
                    LVElementos.LargeImageList = ILMiniaturasPaletasIntegradas
                    LVElementos.Items.Clear()
                    If ILMiniaturasPaletasIntegradas.Images.Keys.Count = FRMEdicion.LBPaletas.Items.Count Then
                        For i As Integer = 0 To FRMEdicion.LBPaletas.Items.Count - 1
                            If String.IsNullOrEmpty(FiltroActivo) OrElse FRMEdicion.LBPaletas.Items(i).ToString.ToUpper.Contains(FiltroActivo) Then
                                LVElementos.Items.Add(FRMEdicion.LBPaletas.Items(i).ToString, FRMEdicion.LBPaletas.Items(i).ToString, ILMiniaturasPaletasIntegradas.Images.Keys(i))
                                LVElementos.Items(FRMEdicion.LBPaletas.Items(i).ToString).ToolTipText = MainFormInstance.SubmenuAplicarPaletaIntegrada.DropDown.Items(i).ToolTipText
                            End If
                        Next
                    End If
                    Text = Comun.Recursos.GetString("DLGSelector_Paletas_Titulo", Comun.CIRecursos) & " (" & Comun.Recursos.GetString("DLGSelector_Paletas_ModoIntegrada", Comun.CIRecursos) & ")"
                Case FRMEdicion.CBTipoPaletaPrincipal.SelectedIndex = 1 'Externa
                    LVElementos.LargeImageList = ILMiniaturasPaletasExternas
                    LVElementos.Items.Clear()
                    If ILMiniaturasPaletasExternas.Images.Keys.Count = FRMEdicion.LBPaletas.Items.Count Then
                        For i As Integer = 0 To FRMEdicion.LBPaletas.Items.Count - 1
                            If String.IsNullOrEmpty(FiltroActivo) OrElse FRMEdicion.LBPaletas.Items(i).ToString.ToUpper.Contains(FiltroActivo) Then
                                LVElementos.Items.Add(FRMEdicion.LBPaletas.Items(i).ToString, FRMEdicion.LBPaletas.Items(i).ToString, ILMiniaturasPaletasExternas.Images.Keys(i))
                                LVElementos.Items(FRMEdicion.LBPaletas.Items(i).ToString).ToolTipText = MainFormInstance.SubmenuAplicarPaletaExterna.DropDown.Items(i).ToolTipText
                            End If
                        Next
                    End If
                    Text = Comun.Recursos.GetString("DLGSelector_Paletas_Titulo", Comun.CIRecursos) & " (" & Comun.Recursos.GetString("DLGSelector_Paletas_ModoExterna", Comun.CIRecursos) & ")"
                Case FRMEdicion.CBTipoPaletaPrincipal.SelectedIndex = 2 'Personalizada
                    LVElementos.LargeImageList = ILMiniaturasPaletasPersonalizadas
                    LVElementos.Items.Clear()
                    If ILMiniaturasPaletasPersonalizadas.Images.Keys.Count = FRMEdicion.LBPaletas.Items.Count Then
                        For i As Integer = 0 To FRMEdicion.LBPaletas.Items.Count - 1
                            If String.IsNullOrEmpty(FiltroActivo) OrElse FRMEdicion.LBPaletas.Items(i).ToString.ToUpper.Contains(FiltroActivo) Then
                                LVElementos.Items.Add(FRMEdicion.LBPaletas.Items(i).ToString, FRMEdicion.LBPaletas.Items(i).ToString, ILMiniaturasPaletasPersonalizadas.Images.Keys(i))
                                LVElementos.Items(FRMEdicion.LBPaletas.Items(i).ToString).ToolTipText = MainFormInstance.SubmenuAplicarPaletaPersonalizada.DropDown.Items(i).ToolTipText
                            End If
                        Next
                    End If
                    Text = Comun.Recursos.GetString("DLGSelector_Paletas_Titulo", Comun.CIRecursos) & " (" & Comun.Recursos.GetString("DLGSelector_Paletas_ModoPersonalizada", Comun.CIRecursos) & ")"
            End Select
            ' Shares one preselection step among all three palette modes, since they all read
            ' LBPaletas.
            If FRMEdicion.LBPaletas.SelectedIndex > -1 AndAlso LVElementos.Items.ContainsKey(FRMEdicion.LBPaletas.SelectedItem.ToString) Then
                LVElementos.Items(FRMEdicion.LBPaletas.SelectedItem.ToString).Focused = True
                LVElementos.Items(FRMEdicion.LBPaletas.SelectedItem.ToString).Selected = True
            Else
                BTNUsar.Enabled = False
            End If
        ElseIf TipoElemento = TipoElementosSelector.PALETA_TRAMPA Then
            Select Case True
                ' Mirrors PALETA_BASE, but takes the mode from CBTipoPaletaTrampa and the names
                ' from CBPaletas.
                Case FRMEdicion.CBTipoPaletaTrampa.SelectedIndex = 0 'Integrada
                    LVElementos.LargeImageList = ILMiniaturasPaletasIntegradas
                    LVElementos.Items.Clear()
                    If ILMiniaturasPaletasIntegradas.Images.Keys.Count = FRMEdicion.CBPaletas.Items.Count Then
                    For i As Integer = 0 To FRMEdicion.CBPaletas.Items.Count - 1
                        If String.IsNullOrEmpty(FiltroActivo) OrElse FRMEdicion.CBPaletas.Items(i).ToString.ToUpper.Contains(FiltroActivo) Then
                            LVElementos.Items.Add(FRMEdicion.CBPaletas.Items(i).ToString, FRMEdicion.CBPaletas.Items(i).ToString, ILMiniaturasPaletasIntegradas.Images.Keys(i))
                            LVElementos.Items(FRMEdicion.CBPaletas.Items(i).ToString).ToolTipText = MainFormInstance.SubmenuAplicarPaletaIntegrada.DropDown.Items(i).ToolTipText
                        End If
                    Next
                    End If
                    Text = Comun.Recursos.GetString("DLGSelector_Paletas_Titulo", Comun.CIRecursos) & " (" & Comun.Recursos.GetString("DLGSelector_Paletas_ModoIntegrada", Comun.CIRecursos) & ")"
                Case FRMEdicion.CBTipoPaletaTrampa.SelectedIndex = 1 'Externa
                    LVElementos.LargeImageList = ILMiniaturasPaletasExternas
                    LVElementos.Items.Clear()
                    If ILMiniaturasPaletasExternas.Images.Keys.Count = FRMEdicion.CBPaletas.Items.Count Then
                    For i As Integer = 0 To FRMEdicion.CBPaletas.Items.Count - 1
                        If String.IsNullOrEmpty(FiltroActivo) OrElse FRMEdicion.CBPaletas.Items(i).ToString.ToUpper.Contains(FiltroActivo) Then
                            LVElementos.Items.Add(FRMEdicion.CBPaletas.Items(i).ToString, FRMEdicion.CBPaletas.Items(i).ToString, ILMiniaturasPaletasExternas.Images.Keys(i))
                            LVElementos.Items(FRMEdicion.CBPaletas.Items(i).ToString).ToolTipText = MainFormInstance.SubmenuAplicarPaletaExterna.DropDown.Items(i).ToolTipText
                        End If
                    Next
                    End If
                    Text = Comun.Recursos.GetString("DLGSelector_Paletas_Titulo", Comun.CIRecursos) & " (" & Comun.Recursos.GetString("DLGSelector_Paletas_ModoExterna", Comun.CIRecursos) & ")"
                Case FRMEdicion.CBTipoPaletaTrampa.SelectedIndex = 2 'Personalizada
                    LVElementos.LargeImageList = ILMiniaturasPaletasPersonalizadas
                    LVElementos.Items.Clear()
                    If ILMiniaturasPaletasPersonalizadas.Images.Keys.Count = FRMEdicion.CBPaletas.Items.Count Then
                    For i As Integer = 0 To FRMEdicion.CBPaletas.Items.Count - 1
                        If String.IsNullOrEmpty(FiltroActivo) OrElse FRMEdicion.CBPaletas.Items(i).ToString.ToUpper.Contains(FiltroActivo) Then
                            LVElementos.Items.Add(FRMEdicion.CBPaletas.Items(i).ToString, FRMEdicion.CBPaletas.Items(i).ToString, ILMiniaturasPaletasPersonalizadas.Images.Keys(i))
                            LVElementos.Items(FRMEdicion.CBPaletas.Items(i).ToString).ToolTipText = MainFormInstance.SubmenuAplicarPaletaPersonalizada.DropDown.Items(i).ToolTipText
                        End If
                    Next
                    End If
                    Text = Comun.Recursos.GetString("DLGSelector_Paletas_Titulo", Comun.CIRecursos) & " (" & Comun.Recursos.GetString("DLGSelector_Paletas_ModoPersonalizada", Comun.CIRecursos) & ")"
            End Select
            ' Preselects from CBPaletas, shared by the three trap palette modes.
            If FRMEdicion.CBPaletas.SelectedIndex > -1 AndAlso LVElementos.Items.ContainsKey(FRMEdicion.CBPaletas.SelectedItem.ToString) Then
                LVElementos.Items(FRMEdicion.CBPaletas.SelectedItem.ToString).Focused = True
                LVElementos.Items(FRMEdicion.CBPaletas.SelectedItem.ToString).Selected = True
            Else
                BTNUsar.Enabled = False
            End If
        End If
        LVElementos.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Closes the dialog when the Escape character reaches the form's KeyPress; nothing is written
    ''' back to any owner control.
    ''' </summary>
    Private Sub DLGSelector_KeyPress(sender As Object, e As KeyPressEventArgs) Handles MyBase.KeyPress
        If e.KeyChar = ChrW(Keys.Escape) Then
            Close()
        End If
    End Sub

    'Modificación del filtro
    Private Sub TXTFiltro_TextChanged(sender As Object, e As EventArgs) Handles TXTFiltro.TextChanged
        ' Stops and restarts Temporizador on each user edit, so the list reloads once, on the tick
        ' after typing pauses, rather than per keystroke. Writes made by EstableceFiltroActivo are
        ' excluded by the flag.
        If Not TraspasandoEstado Then
            Temporizador.Stop()
            Temporizador.Start()
        End If
        ' Keeps BTNBorrar usable only while there is text to clear. This also runs for code-driven
        ' writes, so it follows the filter restored on reload.
        BTNBorrar.Enabled = TXTFiltro.Text.Length > 0
    End Sub

    ''' <summary>
    ''' Stores the filter before reloading, because CargarLista reads it back through
    ''' EstableceFiltroActivo. Reloading first would rebuild with the old filter and overwrite the
    ''' user's edit in the textbox. Stopping the timer makes each pause cause one reload only.
    ''' </summary>
    Private Sub Temporizador_Tick(sender As Object, e As EventArgs) Handles Temporizador.Tick
        ActualizaFiltro()
        CargarLista()
        Temporizador.Stop()
    End Sub

    ''' <summary>
    ''' Clearing the text raises TextChanged, which disables BTNBorrar. Restarting the timer makes
    ''' the next tick store the empty filter and reload the full list.
    ''' </summary>
    Private Sub BTNBorrar_Click(sender As Object, e As EventArgs) Handles BTNBorrar.Click
        TXTFiltro.Text = ""
        Temporizador.Stop()
        Temporizador.Start()
    End Sub

    ''' <summary>
    ''' Makes a double-click on an item act like the use button; BTNUsar_Click ignores its
    ''' arguments, so Nothing is passed for both.
    ''' </summary>
    Private Sub LVElementos_DoubleClick(sender As Object, e As EventArgs) Handles LVElementos.DoubleClick
        BTNUsar_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Confirms on Enter too. This ignores BTNUsar.Enabled, but BTNUsar_Click still requires
    ''' exactly one selected item.
    ''' </summary>
    Private Sub LVElementos_KeyPress(sender As Object, e As KeyPressEventArgs) Handles LVElementos.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            BTNUsar_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Writes the selected name into the owner control matching the current type and mode, then
    ''' closes the dialog. With zero or several selected items it does nothing and the dialog stays
    ''' open. The mode checks repeat those in CargarLista, so the name returns to the list it came
    ''' from unless the owner's mode changed meanwhile.
    ''' </summary>
    Private Sub BTNUsar_Click(sender As Object, e As EventArgs) Handles BTNUsar.Click
        If LVElementos.SelectedIndices.Count = 1 Then
            If TipoElemento = TipoElementosSelector.TRAMPA Then
                If FRMEdicion.RBSimple.Checked Then
                    FRMEdicion.LBTrampas.SelectedItem = LVElementos.SelectedItems(0).Text
                ElseIf FRMEdicion.RBPatron.Checked Then
                    FRMEdicion.LBPatrones.SelectedItem = LVElementos.SelectedItems(0).Text
                ElseIf FRMEdicion.RBSuperFormula.Checked Then
                    FRMEdicion.LBSuperFormulas.SelectedItem = LVElementos.SelectedItems(0).Text
                End If
            ElseIf TipoElemento = TipoElementosSelector.FORMA Then
                If Not FRMEdicion.CHKFormula.Checked Then
                    FRMEdicion.LBFormas.SelectedItem = LVElementos.SelectedItems(0).Text
                Else
                    FRMEdicion.LBFormulas.SelectedItem = LVElementos.SelectedItems(0).Text
                End If
            ElseIf TipoElemento = TipoElementosSelector.ESCAPE Then
                If Not FRMEdicion.RBSuperFormaEscape.Checked Then
                    FRMEdicion.CBFormasEscape.SelectedItem = LVElementos.SelectedItems(0).Text
                Else
                    FRMEdicion.CBSuperFormasEscape.SelectedItem = LVElementos.SelectedItems(0).Text
                End If
            ElseIf TipoElemento = TipoElementosSelector.SUPERFORMULA Then
                ' Looks the superformula up by its full name and assigns it before
                ' CargarSuperFormula runs.
                FRMSuperFormula.Formula = Trampa.DameSuperFormula(LVElementos.SelectedItems(0).Text)
                Dim Nombre As String = LVElementos.SelectedItems(0).Text
                ' Passes an empty name to CargarSuperFormula when the name contains "*", although
                ' the formula itself was already fetched by the full name.
                If Nombre.Contains("*") Then
                    Nombre = ""
                End If
                FRMSuperFormula.CargarSuperFormula(Nombre)
            ElseIf TipoElemento = TipoElementosSelector.FORMULA Then
                ' Clears CHKVerFormula and runs BTNLimpiar_Click before MostrarFormula, so the
                ' formula found by FRMArchivo.DameFormulaPorNombre is shown after that reset.
                FRMFormula.CHKVerFormula.Checked = False
                FRMFormula.BTNLimpiar_Click(Nothing, Nothing)
                FRMFormula.MostrarFormula(FRMArchivo.DameFormulaPorNombre(LVElementos.SelectedItems(0).Text))
            ElseIf TipoElemento = TipoElementosSelector.TEMA Then
                ' Calls the handler directly when the chosen theme is already selected in CBTemas.
                ' Assigning SelectedItem would not change the index there, so SelectedIndexChanged
                ' would not fire and the theme would not be reapplied.
                If FRMPaletas.CBTemas.SelectedIndex > -1 AndAlso FRMPaletas.CBTemas.SelectedItem.ToString = LVElementos.SelectedItems(0).Text Then
                    FRMPaletas.CBTemas_SelectedIndexChanged(Nothing, Nothing)
                Else
                    FRMPaletas.CBTemas.SelectedItem = LVElementos.SelectedItems(0).Text
                End If
            ElseIf TipoElemento = TipoElementosSelector.PALETA_BASE Then
                FRMEdicion.LBPaletas.SelectedItem = LVElementos.SelectedItems(0).Text
            ElseIf TipoElemento = TipoElementosSelector.PALETA_TRAMPA Then
                FRMEdicion.CBPaletas.SelectedItem = LVElementos.SelectedItems(0).Text
            End If
            ' Closes only after a single selection was written back, so a confirm with no
            ' selection leaves the dialog open.
            Close()
        End If
    End Sub

    ''' <summary>
    ''' The title is rebuilt from its base text on each change, so the ": name" suffix does not pile
    ''' up.
    ''' </summary>
    Private Sub LVElementos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LVElementos.SelectedIndexChanged
        ' Rebuilds each base title to match the one CargarLista sets for the same type and mode.
        If TipoElemento = TipoElementosSelector.TRAMPA Then
            Select Case True
                Case FRMEdicion.RBSimple.Checked
                    Text = Comun.Recursos.GetString("DLGSelector_Trampas_Titulo", Comun.CIRecursos) & " (" & Comun.Recursos.GetString("DLGSelector_Trampas_ModoForma", Comun.CIRecursos) & ")"
                Case FRMEdicion.RBSuperFormula.Checked
                    Text = Comun.Recursos.GetString("DLGSelector_Trampas_Titulo", Comun.CIRecursos) & " (" & Comun.Recursos.GetString("DLGSelector_Trampas_ModoSuperForma", Comun.CIRecursos) & ")"
                Case FRMEdicion.RBPatron.Checked
                    Text = Comun.Recursos.GetString("DLGSelector_Trampas_Titulo", Comun.CIRecursos) & " (" & Comun.Recursos.GetString("DLGSelector_Trampas_ModoPatron", Comun.CIRecursos) & ")"
            End Select
        ElseIf TipoElemento = TipoElementosSelector.FORMA Then
            Select Case True
                Case Not FRMEdicion.CHKFormula.Checked 'Simple
                    Text = Comun.Recursos.GetString("DLGSelector_Formas_Titulo", Comun.CIRecursos) & " (" & Comun.Recursos.GetString("DLGSelector_Trampas_ModoForma", Comun.CIRecursos) & ")"
                Case Else
                    Text = Comun.Recursos.GetString("DLGSelector_Formas_Titulo", Comun.CIRecursos) & " (" & Comun.Recursos.GetString("DLGSelector_Trampas_ModoSuperForma", Comun.CIRecursos) & ")"
            End Select
        ElseIf TipoElemento = TipoElementosSelector.ESCAPE Then
            Select Case True
                Case Not FRMEdicion.RBSuperFormaEscape.Checked 'Simple
                    Text = Comun.Recursos.GetString("DLGSelector_Formas_Titulo", Comun.CIRecursos) & " (" & Comun.Recursos.GetString("DLGSelector_Trampas_ModoForma", Comun.CIRecursos) & ")"
                Case Else
                    Text = Comun.Recursos.GetString("DLGSelector_Formas_Titulo", Comun.CIRecursos) & " (" & Comun.Recursos.GetString("DLGSelector_Trampas_ModoSuperForma", Comun.CIRecursos) & ")"
            End Select
        ElseIf TipoElemento = TipoElementosSelector.SUPERFORMULA Then
            Text = Comun.Recursos.GetString("DLGSelector_Superformulas_Titulo", Comun.CIRecursos)
        ElseIf TipoElemento = TipoElementosSelector.FORMULA Then
            Text = Comun.Recursos.GetString("DLGSelector_Formulas_Titulo", Comun.CIRecursos)
        ElseIf TipoElemento = TipoElementosSelector.TEMA Then
            Text = Comun.Recursos.GetString("DLGSelector_Temas_Titulo", Comun.CIRecursos)
        ElseIf TipoElemento = TipoElementosSelector.PALETA_BASE Then
            ' Treats index 0 and any other index besides 1 and 2 as the built-in palette title
            ' through Case Else. CargarLista, by contrast, leaves the title untouched for indexes
            ' outside 0 to 2.
            Select Case True
                Case FRMEdicion.CBTipoPaletaPrincipal.SelectedIndex = 1 'Externa
                    Text = Comun.Recursos.GetString("DLGSelector_Paletas_Titulo", Comun.CIRecursos) & " (" & Comun.Recursos.GetString("DLGSelector_Paletas_ModoExterna", Comun.CIRecursos) & ")"
                Case FRMEdicion.CBTipoPaletaPrincipal.SelectedIndex = 2 'Personalizada
                    Text = Comun.Recursos.GetString("DLGSelector_Paletas_Titulo", Comun.CIRecursos) & " (" & Comun.Recursos.GetString("DLGSelector_Paletas_ModoPersonalizada", Comun.CIRecursos) & ")"
                Case Else 'Integrada
                    Text = Comun.Recursos.GetString("DLGSelector_Paletas_Titulo", Comun.CIRecursos) & " (" & Comun.Recursos.GetString("DLGSelector_Paletas_ModoIntegrada", Comun.CIRecursos) & ")"
            End Select
        ElseIf TipoElemento = TipoElementosSelector.PALETA_TRAMPA Then
            Select Case True
                Case FRMEdicion.CBTipoPaletaTrampa.SelectedIndex = 0 'Integrada
                    Text = Comun.Recursos.GetString("DLGSelector_Paletas_Titulo", Comun.CIRecursos) & " (" & Comun.Recursos.GetString("DLGSelector_Paletas_ModoIntegrada", Comun.CIRecursos) & ")"
                Case FRMEdicion.CBTipoPaletaTrampa.SelectedIndex = 1 'Externa
                    Text = Comun.Recursos.GetString("DLGSelector_Paletas_Titulo", Comun.CIRecursos) & " (" & Comun.Recursos.GetString("DLGSelector_Paletas_ModoExterna", Comun.CIRecursos) & ")"
                Case FRMEdicion.CBTipoPaletaTrampa.SelectedIndex = 2 'Personalizada
                    Text = Comun.Recursos.GetString("DLGSelector_Paletas_Titulo", Comun.CIRecursos) & " (" & Comun.Recursos.GetString("DLGSelector_Paletas_ModoPersonalizada", Comun.CIRecursos) & ")"
            End Select
        End If
        ' Appends ": " and the name only with exactly one selected item; picking "Spiral" gives
        ' the base title followed by ": Spiral". With no selection or several, the base title
        ' stays.
        If LVElementos.SelectedIndices.Count = 1 Then
            Text &= ": " & LVElementos.SelectedItems(0).Text
        End If
        ' Keeps the use button on only while exactly one item is selected, which undoes the
        ' disabling done in CargarLista once the user picks.
        BTNUsar.Enabled = (LVElementos.SelectedIndices.Count = 1)
    End Sub
End Class
