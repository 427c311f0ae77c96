' Copies an orbit trap object handed over by a manager into this edit form's trap controls, and
' manages the tooltips that show list box items too wide to read. CargaTrampaGestor stores the
' radius in one of several per-family fields chosen by trap type. It then fills the offset and its
' limits, opacity, rotation, exterior color, palette and coloring mode, selects the matching list
' item and opens the trap tab. The mouse handlers share one pattern: each list box's Tag holds the
' last hovered index, so a tooltip is shown once per item. Leaving the list, wheeling it or moving
' the form hides the tooltips.
Imports FFExplorer.Dialogos_Paletas
Imports System.Numerics

Partial Friend Class FRMEdicion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Carga en el controlador de la trampa y los dialogos de selección en un gestor todos los campos de la trampa
    ''' </summary>
    ''' <param name="Trampa">Trampa pasada desde el gestor</param>
    Friend Sub CargaTrampaGestor(ByVal Trampa As Trampa)
        ' The current TraspasandoEstado is saved here so that after each span where it is forced
        ' to True it returns to the caller's value, not to False.
        Dim EstadoAnterior As Boolean = TraspasandoEstado
        ' These two check boxes are set before any trap field is copied, so whatever their change
        ' handlers do happens before the values below are written.
        CHKVerTrampaActual.Checked = False
        CHKMultiple.Checked = True

        ' Only the radius field for this trap's family is written and the other radius fields keep
        ' their previous values; a type in none of the cases changes no radius field. For example,
        ' a CIRCULO trap with Radio 0.5 sets RadioTrampasPequeñas to 0.5.
        Select Case Trampa.Tipo
            Case Enumeraciones.AlgoritmoTrampaOrbital.HORIZONTAL, Enumeraciones.AlgoritmoTrampaOrbital.VERTICAL, _
                 Enumeraciones.AlgoritmoTrampaOrbital.CRUZ, Enumeraciones.AlgoritmoTrampaOrbital.DIAGONALA, _
                 Enumeraciones.AlgoritmoTrampaOrbital.DIAGONALB, Enumeraciones.AlgoritmoTrampaOrbital.ASPA
                RadioTrampasInfinitas = Trampa.Radio
            Case Enumeraciones.AlgoritmoTrampaOrbital.CUADRADO, Enumeraciones.AlgoritmoTrampaOrbital.CIRCULO, _
                 Enumeraciones.AlgoritmoTrampaOrbital.HIPERCUBO, _
                 Enumeraciones.AlgoritmoTrampaOrbital.TOROIDE, Enumeraciones.AlgoritmoTrampaOrbital.MINICRUZ, _
                 Enumeraciones.AlgoritmoTrampaOrbital.MINIASPA, _
                 Enumeraciones.AlgoritmoTrampaOrbital.CORAZON, Enumeraciones.AlgoritmoTrampaOrbital.CORAZONH, _
                 Enumeraciones.AlgoritmoTrampaOrbital.CARDIOIDE, Enumeraciones.AlgoritmoTrampaOrbital.CARDIOIDEH, _
                 Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO03, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO03H, _
                 Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO05, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO05H, _
                 Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO06, _
                 Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO06H, _
                 Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO07, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO07H, _
                 Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO08, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO08H, _
                 Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO09, _
                 Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO09H, _
                 Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO10, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO10H, _
                 Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO11, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO11H, _
                 Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO12, _
                 Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO12H
                RadioTrampasPequeñas = Trampa.Radio
            Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA02, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA02H, _
                 Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA03, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA03H, _
                 Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA04, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA04H, _
                 Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05H, _
                 Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05Thick, _
                 Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05HThick, _
                 Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05Slim, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05HSlim, _
                 Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA06, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA06H, _
                 Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA07, _
                 Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA07H, _
                 Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA08, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA08H, _
                 Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA09, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA09H, _
                 Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA10, _
                 Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA10H, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA11, _
                 Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA11H, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA12, _
                 Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA12H, _
                 Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA100, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA100H, _
                 Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA075, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA075H, _
                 Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA050, _
                 Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA050H, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA025, _
                 Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA025H, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA000, _
                 Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA000H
                RadioTrampasMedianas = Trampa.Radio
            Case Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO075, Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO075H, _
                 Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULOPHI, Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULOPHIH, _
                 Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO050, Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO050H, _
                 Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO025, _
                 Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO025H
                RadioTrampasGrandes = Trampa.Radio
            Case Enumeraciones.AlgoritmoTrampaOrbital.PATRON
                RadioPatron = Trampa.Radio
            Case Enumeraciones.AlgoritmoTrampaOrbital.SUPERFORMULA
                RadioSuperFormula = Trampa.Radio
        End Select

        ' The Y offset is kept with the opposite sign of the imaginary part: an offset of 0.3 +
        ' 0.2i gives DesplazamientoXTrampa 0.3 and DesplazamientoYTrampa -0.2.
        DesplazamientoXTrampa = Trampa.Desplazamiento.Real
        DesplazamientoYTrampa = -Trampa.Desplazamiento.Imaginary

        ' The limits form a window 4 units wide centred on the negated offset. With Real 0.3 the X
        ' range is -2.3 to 1.7. The Y limits use the imaginary part without the sign flip, so
        ' Imaginary 0.2 gives -2.2 to 1.8.
        DXMinT = -2 - Trampa.Desplazamiento.Real
        DXMaxT = 2 - Trampa.Desplazamiento.Real
        DYMinT = -2 - Trampa.Desplazamiento.Imaginary
        DYMaxT = 2 - (Trampa.Desplazamiento.Imaginary)

        ' The label negates DesplazamientoYTrampa again, so it shows the imaginary part as stored
        ' in the trap.
        LBLValorDesplazamientoTrampa.Text = "x:" & FormateaNumero(DesplazamientoXTrampa, 6, False) & ", y:" & _
                                            FormateaNumero(-DesplazamientoYTrampa, 6, False)
        ' This runs after the text is set, so the label's new width is used to line its right edge
        ' up with the preview box's right edge.
        LBLValorDesplazamientoTrampa.Left = PBVistaPreviaTrampa.Left + PBVistaPreviaTrampa.Width - _
                                                LBLValorDesplazamientoTrampa.Width

        ' TraspasandoEstado is held True only while the opacity scroll bar changes, then restored.
        ' The value must lie within the scroll bar's Minimum to Maximum range or the assignment
        ' throws.
        TraspasandoEstado = True
        HSBOpacidadTrampa.Value = CInt(Trampa.Opacidad)
        TraspasandoEstado = EstadoAnterior
        ' Rotation is negated and scaled by PosicionadorRotacionTrampa; CInt then rounds to the
        ' nearest integer, with halves going to the even neighbour.
        HSBRotacionTrampa.Value = CInt(-Trampa.Rotacion * PosicionadorRotacionTrampa)
        CDColorExterior.Color = Trampa.ColorExterior
        ' Only a fully opaque color (alpha 255) counts as an active exterior color. Any other
        ' alpha, for example 128, shows the control color with the transparency image behind it
        ' and leaves CHKActivarColorExterior unchecked.
        PColorExterior.BackColor = If(CDColorExterior.Color.A = 255, CDColorExterior.Color, SystemColors.Control)
        PColorExterior.BackgroundImage = If(CDColorExterior.Color.A = 255, Nothing, My.Resources.Transparencia)
        CHKActivarColorExterior.Checked = CDColorExterior.Color.A = 255

        ' Pattern traps skip the palette and coloring setup and only select their pattern; every
        ' other type goes through the palette path.
        If Trampa.Tipo <> Enumeraciones.AlgoritmoTrampaOrbital.PATRON Then
            EstadoAnterior = TraspasandoEstado
            TraspasandoEstado = True
            ' Exactly one of the two radio buttons ends up checked, and both are set while
            ' TraspasandoEstado is True.
            RBSimple.Checked = Trampa.Tipo <> Enumeraciones.AlgoritmoTrampaOrbital.SUPERFORMULA
            RBSuperFormula.Checked = Trampa.Tipo = Enumeraciones.AlgoritmoTrampaOrbital.SUPERFORMULA
            ' The palette offset is copied before TraspasandoEstado is restored, inside the same
            ' span as the radio buttons.
            DesplazamientoPaletaTrampa = Trampa.Paleta.Desplazamiento

            TraspasandoEstado = EstadoAnterior
            ' Because V is True, each test is simply whether the translated palette name is found
            ' in that array.
            Dim V As Boolean = True
            ' The translated name is searched in the built-in, external and custom palette lists,
            ' in that order, and the first hit picks palette type 0, 1 or 2. CBPaletas is looked
            ' up only after the type combo has changed. If the name is not among CBPaletas' items,
            ' IndexOf gives -1 and the selection is cleared.
            If V = (Not Array.IndexOf(MainFormInstance.PaletasIntegradas, TraduceCadena(Trampa.Paleta.Nombre)) = -1) Then
                CBTipoPaletaTrampa.SelectedIndex = 0
                CBPaletas.SelectedIndex = CBPaletas.Items.IndexOf(TraduceCadena(Trampa.Paleta.Nombre))
            ElseIf V = (Not Array.IndexOf(MainFormInstance.PaletasExternas, TraduceCadena(Trampa.Paleta.Nombre)) = -1) Then
                CBTipoPaletaTrampa.SelectedIndex = 1
                CBPaletas.SelectedIndex = CBPaletas.Items.IndexOf(TraduceCadena(Trampa.Paleta.Nombre))
            ElseIf V = (Not Array.IndexOf(MainFormInstance.PaletasPersonalizadas, TraduceCadena(Trampa.Paleta.Nombre)) = -1) Then
                CBTipoPaletaTrampa.SelectedIndex = 2
                CBPaletas.SelectedIndex = CBPaletas.Items.IndexOf(TraduceCadena(Trampa.Paleta.Nombre))
            Else
                CBTipoPaletaTrampa.SelectedIndex = 0
                CBPaletas.SelectedItem = Recursos.GetString("General_STRPorDefecto", CIRecursos)
            End If

            ' For a name starting with "*", the trap's own palette object is also put in
            ' PaletaTrampa; other palettes are represented only by the combo selection.
            If Trampa.Paleta.Nombre.StartsWith("*") Then PaletaTrampa = Trampa.Paleta

            ' At most one of these two check boxes is checked; any other coloring mode leaves both
            ' unchecked.
            CHKSepararColores.Checked = Trampa.ModoColoracion = Enumeraciones.ModoColoracionTrampa.SEPARARCOLORES
            CHKSuavizadoTrampa.Checked = Trampa.ModoColoracion = Enumeraciones.ModoColoracionTrampa.PALETASUAVE

            ' If the wanted item is already selected, assigning it again raises no
            ' SelectedIndexChanged. The handler is then called directly so the trap's values are
            ' still applied.
            If RBSimple.Checked Then
                If LBTrampas.SelectedIndex > -1 AndAlso _
                        LBTrampas.SelectedItem.ToString = TipoTrampaNombre(Trampa.Tipo) Then
                    LBTrampas_SelectedIndexChanged(Nothing, Nothing)
                Else
                    LBTrampas.SelectedItem = TipoTrampaNombre(Trampa.Tipo)
                End If
            ElseIf RBSuperFormula.Checked Then
                ' Super formulas are matched by their translated name, and the same direct call
                ' covers an item that is already selected.
                If LBSuperFormulas.SelectedIndex > -1 AndAlso _
                        LBSuperFormulas.SelectedItem.ToString = TraduceCadena(Trampa.Formula) Then
                    LBSuperFormulas_SelectedIndexChanged(Nothing, Nothing)
                Else
                    LBSuperFormulas.SelectedItem = TraduceCadena(Trampa.Formula)
                End If
            End If
        Else
            ' Unlike the simple and super formula radio buttons, RBPatron is checked without
            ' raising TraspasandoEstado. The pattern name is compared as stored, without
            ' translation.
            RBPatron.Checked = True
            If LBPatrones.SelectedIndex > -1 AndAlso _
                LBPatrones.SelectedItem.ToString = Trampa.Patron Then
                LBPatrones_SelectedIndexChanged(Nothing, Nothing)
            Else
                LBPatrones.SelectedItem = Trampa.Patron
            End If
        End If

        ' The divisor scroll bar's value is the position of the trap's reference angle in
        ' Divisores360, found by exact equality, so the bar steps through that array rather than
        ' through angles.
        HSBDivisorTrampa.Value = Array.IndexOf(Divisores360, Trampa.AnguloReferencia)

        ' The trap tab is brought forward only after every control has been filled.
        TCEdicion.SelectedTab = TPTrampa
    End Sub

    ''' <summary>
    ''' The tooltip is hidden only when the cursor is really outside the client rectangle, so a
    ''' leave event raised while the pointer is still over the list keeps it. LBFormas shares the
    ''' TTLBTrampas tooltip with LBTrampas and LBFormulas.
    ''' </summary>
    Private Sub LBFormas_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) _
        Handles LBFormas.MouseLeave
        If Not LBFormas.ClientRectangle.Contains(LBFormas.PointToClient(Cursor.Position)) Then _
            TTLBTrampas.Hide(LBFormas)
    End Sub

    ''' <summary>
    ''' Same check as for LBFormas, again using the shared TTLBTrampas tooltip.
    ''' </summary>
    Private Sub LBFormulas_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) _
        Handles LBFormulas.MouseLeave
        If Not LBFormulas.ClientRectangle.Contains(LBFormulas.PointToClient(Cursor.Position)) Then _
            TTLBTrampas.Hide(LBFormulas)
    End Sub

    ''' <summary>
    ''' Same cursor check, for the palette list's own tooltip.
    ''' </summary>
    Private Sub LBPaletas_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) _
        Handles LBPaletas.MouseLeave
        If Not LBPaletas.ClientRectangle.Contains(LBPaletas.PointToClient(Cursor.Position)) Then _
            TTLBPaletas.Hide(LBPaletas)
    End Sub

    ''' <summary>
    ''' Same cursor check, for the pattern list's own tooltip.
    ''' </summary>
    Private Sub LBPatrones_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) _
        Handles LBPatrones.MouseLeave
        If Not LBPatrones.ClientRectangle.Contains(LBPatrones.PointToClient(Cursor.Position)) Then _
            TTLBPatrones.Hide(LBPatrones)
    End Sub

    ''' <summary>
    ''' Same cursor check, for the super formula list's own tooltip.
    ''' </summary>
    Private Sub LBSuperFormulas_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) _
        Handles LBSuperFormulas.MouseLeave
        If Not LBSuperFormulas.ClientRectangle.Contains(LBSuperFormulas.PointToClient(Cursor.Position)) Then _
            TTLBSuperFormulas.Hide(LBSuperFormulas)
    End Sub

    ''' <summary>
    ''' A tooltip appears only over an item whose width in AnchoItemsLBTrampas exceeds the client
    ''' width, meaning its text is cut off. An index past the end of that array is treated as not
    ''' cut off. IndexFromPoint returns -1 off the items, which takes the hiding branch.
    ''' </summary>
    Private Sub LBTrampas_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) _
        Handles LBTrampas.MouseMove
        Dim Index As Integer = LBTrampas.IndexFromPoint(e.Location)
        If Index >= 0 And Index < LBTrampas.Items.Count Then
            If Index < AnchoItemsLBTrampas.Length AndAlso AnchoItemsLBTrampas(Index) > _
                LBTrampas.ClientSize.Width Then
                ' The tooltip is shown only when Tag is empty or holds a different index, so mouse
                ' moves within one item show it once. It is placed 16 pixels in and at the item's
                ' visible top, ItemHeight times (Index minus TopIndex): with ItemHeight 16, Index
                ' 7 and TopIndex 3 that is 64. It stays for 1500 ms.
                If TTLBTrampas.GetToolTip(LBTrampas) <> LBTrampas.Items(Index).ToString AndAlso (IsNothing(LBTrampas.Tag) OrElse CInt(LBTrampas.Tag) <> Index) Then
                    LBTrampas.Tag = Index
                    TTLBTrampas.Show(LBTrampas.Items(Index).ToString, LBTrampas, 16, LBTrampas.ItemHeight * Index - _
                                     LBTrampas.TopIndex * LBTrampas.ItemHeight, 1500)
                End If
            Else
                ' Tag is updated even when hiding, so moving back onto a cut-off item counts as a
                ' new item and shows its tooltip again.
                LBTrampas.Tag = Index
                TTLBTrampas.Hide(LBTrampas)
            End If
        Else
            LBTrampas.Tag = Index
            TTLBTrampas.Hide(LBTrampas)
        End If
    End Sub

    ''' <summary>
    ''' Same rules as LBTrampas_MouseMove, using the widths in AnchoItemsLBFormas and the shared
    ''' TTLBTrampas tooltip.
    ''' </summary>
    Private Sub LBFormas_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) _
        Handles LBFormas.MouseMove
        Dim Index As Integer = LBFormas.IndexFromPoint(e.Location)
        If Index >= 0 And Index < LBFormas.Items.Count Then
            If Index < AnchoItemsLBFormas.Length AndAlso AnchoItemsLBFormas(Index) > _
                LBFormas.ClientSize.Width Then
                If TTLBTrampas.GetToolTip(LBFormas) <> LBFormas.Items(Index).ToString AndAlso (IsNothing(LBFormas.Tag) OrElse CInt(LBFormas.Tag) <> Index) Then
                    LBFormas.Tag = Index
                    TTLBTrampas.Show(LBFormas.Items(Index).ToString, LBFormas, 16, LBFormas.ItemHeight * Index - _
                                     LBFormas.TopIndex * LBFormas.ItemHeight, 1500)
                End If
            Else
                LBFormas.Tag = Index
                TTLBTrampas.Hide(LBFormas)
            End If
        Else
            LBFormas.Tag = Index
            TTLBTrampas.Hide(LBFormas)
        End If
    End Sub

    ''' <summary>
    ''' Same rules as LBTrampas_MouseMove, using the widths in AnchoItemsLBFormulas and the shared
    ''' TTLBTrampas tooltip.
    ''' </summary>
    Private Sub LBFormulas_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) _
        Handles LBFormulas.MouseMove
        Dim Index As Integer = LBFormulas.IndexFromPoint(e.Location)
        If Index >= 0 And Index < LBFormulas.Items.Count Then
            If Index < AnchoItemsLBFormulas.Length AndAlso AnchoItemsLBFormulas(Index) > _
                LBFormulas.ClientSize.Width Then
                If TTLBTrampas.GetToolTip(LBFormulas) <> LBFormulas.Items(Index).ToString AndAlso (IsNothing(LBFormulas.Tag) OrElse CInt(LBFormulas.Tag) <> Index) Then
                    LBFormulas.Tag = Index
                    TTLBTrampas.Show(LBFormulas.Items(Index).ToString, LBFormulas, 16, LBFormulas.ItemHeight * Index - _
                                     LBFormulas.TopIndex * LBFormulas.ItemHeight, 1500)
                End If
            Else
                LBFormulas.Tag = Index
                TTLBTrampas.Hide(LBFormulas)
            End If
        Else
            LBFormulas.Tag = Index
            TTLBTrampas.Hide(LBFormulas)
        End If
    End Sub

    ''' <summary>
    ''' Same rules as LBTrampas_MouseMove, using AnchoItemsLBPaletas and the palette list's own
    ''' tooltip.
    ''' </summary>
    Private Sub LBPaletas_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) _
        Handles LBPaletas.MouseMove
        Dim Index As Integer = LBPaletas.IndexFromPoint(e.Location)
        If Index >= 0 And Index < LBPaletas.Items.Count Then
            If Index < AnchoItemsLBPaletas.Length AndAlso AnchoItemsLBPaletas(Index) > _
                LBPaletas.ClientSize.Width Then
                If TTLBPaletas.GetToolTip(LBPaletas) <> LBPaletas.Items(Index).ToString AndAlso (IsNothing(LBPaletas.Tag) OrElse CInt(LBPaletas.Tag) <> Index) Then
                    LBPaletas.Tag = Index
                    TTLBPaletas.Show(LBPaletas.Items(Index).ToString, LBPaletas, 16, LBPaletas.ItemHeight * Index - _
                                     LBPaletas.TopIndex * LBPaletas.ItemHeight, 1500)
                End If
            Else
                LBPaletas.Tag = Index
                TTLBPaletas.Hide(LBPaletas)
            End If
        Else
            LBPaletas.Tag = Index
            TTLBPaletas.Hide(LBPaletas)
        End If
    End Sub

    ''' <summary>
    ''' Same rules as LBTrampas_MouseMove, using AnchoItemsLBPatrones and the pattern list's own
    ''' tooltip.
    ''' </summary>
    Private Sub LBPatrones_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) _
        Handles LBPatrones.MouseMove
        Dim Index As Integer = LBPatrones.IndexFromPoint(e.Location)
        If Index >= 0 And Index < LBPatrones.Items.Count Then
            If Index < AnchoItemsLBPatrones.Length AndAlso AnchoItemsLBPatrones(Index) > _
                LBPatrones.ClientSize.Width Then
                If TTLBPatrones.GetToolTip(LBPatrones) <> LBPatrones.Items(Index).ToString AndAlso (IsNothing(LBPatrones.Tag) OrElse CInt(LBPatrones.Tag) <> Index) Then
                    LBPatrones.Tag = Index
                    TTLBPatrones.Show(LBPatrones.Items(Index).ToString, LBPatrones, 16, LBPatrones.ItemHeight * Index - _
                                      LBPatrones.TopIndex * LBPatrones.ItemHeight, 1500)
                End If
            Else
                LBPatrones.Tag = Index
                TTLBPatrones.Hide(LBPatrones)
            End If
        Else
            LBPatrones.Tag = Index
            TTLBPatrones.Hide(LBPatrones)
        End If
    End Sub

    ''' <summary>
    ''' Same rules as LBTrampas_MouseMove, using AnchoItemsLBSuperFormulas and the super formula
    ''' list's own tooltip.
    ''' </summary>
    Private Sub LBSuperFormulas_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) _
        Handles LBSuperFormulas.MouseMove
        Dim Index As Integer = LBSuperFormulas.IndexFromPoint(e.Location)
        If Index >= 0 And Index < LBSuperFormulas.Items.Count Then
            If Index < AnchoItemsLBSuperFormulas.Length AndAlso AnchoItemsLBSuperFormulas(Index) > _
                LBSuperFormulas.ClientSize.Width Then
                If TTLBSuperFormulas.GetToolTip(LBSuperFormulas) <> LBSuperFormulas.Items(Index).ToString AndAlso (IsNothing(LBSuperFormulas.Tag) OrElse CInt(LBSuperFormulas.Tag) <> Index) Then
                    LBSuperFormulas.Tag = Index
                    TTLBSuperFormulas.Show(LBSuperFormulas.Items(Index).ToString, LBSuperFormulas, 16, LBSuperFormulas.ItemHeight * Index - _
                                            LBSuperFormulas.TopIndex * LBSuperFormulas.ItemHeight, 1500)
                End If
            Else
                LBSuperFormulas.Tag = Index
                TTLBSuperFormulas.Hide(LBSuperFormulas)
            End If
        Else
            LBSuperFormulas.Tag = Index
            TTLBSuperFormulas.Hide(LBSuperFormulas)
        End If
    End Sub

    ''' <summary>
    ''' Scrolling changes TopIndex, so a tooltip placed from the old TopIndex would no longer sit on
    ''' its item and is hidden. Tag is left as it was.
    ''' </summary>
    Private Sub LBTrampas_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) _
        Handles LBTrampas.MouseWheel
        TTLBTrampas.Hide(LBTrampas)
    End Sub

    ''' <summary>
    ''' Hidden on scroll for the same reason as in LBTrampas.
    ''' </summary>
    Private Sub LBFormas_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) _
        Handles LBFormas.MouseWheel
        TTLBTrampas.Hide(LBFormas)
    End Sub

    ''' <summary>
    ''' Hidden on scroll for the same reason as in LBTrampas.
    ''' </summary>
    Private Sub LBFormulas_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) _
        Handles LBFormulas.MouseWheel
        TTLBTrampas.Hide(LBFormulas)
    End Sub

    ''' <summary>
    ''' Hidden on scroll for the same reason as in LBTrampas.
    ''' </summary>
    Private Sub LBPaletas_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) _
        Handles LBPaletas.MouseWheel
        TTLBPaletas.Hide(LBPaletas)
    End Sub

    ''' <summary>
    ''' Hidden on scroll for the same reason as in LBTrampas.
    ''' </summary>
    Private Sub LBPatrones_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) _
        Handles LBPatrones.MouseWheel
        TTLBPatrones.Hide(LBPatrones)
    End Sub

    ''' <summary>
    ''' Hidden on scroll for the same reason as in LBTrampas.
    ''' </summary>
    Private Sub LBSuperFormulas_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) _
        Handles LBSuperFormulas.MouseWheel
        TTLBSuperFormulas.Hide(LBSuperFormulas)
    End Sub

    ''' <summary>
    ''' Tooltips shown at a position do not follow the form, so every one is hidden when the form
    ''' moves. This includes those of the opacity bar and the three preview boxes.
    ''' </summary>
    Private Sub FRMEdicion_Move(ByVal sender As Object, ByVal e As EventArgs) _
        Handles Me.Move
        TTLBTrampas.Hide(LBTrampas)
        TTLBTrampas.Hide(LBFormas)
        TTLBTrampas.Hide(LBFormulas)
        TTLBPaletas.Hide(LBPaletas)
        TTLBPatrones.Hide(LBPatrones)
        TTLBSuperFormulas.Hide(LBSuperFormulas)
        TTAlpha.Hide(HSBOpacidadTrampa)
        TTSelectorPaleta.Hide(PBVistaPreviaPaleta)
        TTSelectorTrampa.Hide(PBVistaPreviaTrampa)
        TTSelectorForma.Hide(PBVistaPreviaColoracion)
    End Sub

End Class
