Imports FFExplorer.Enumeraciones

Partial Friend Class MDIPrincipal
    Inherits Form

    Friend WithEvents SubmenuLaberintoNuevoBucles_20 As ToolStripMenuItem
    Friend WithEvents SubmenuLaberintoNuevoBucles_40 As ToolStripMenuItem
    Friend WithEvents SubmenuLaberintoNuevoBucles_00 As ToolStripMenuItem
    Friend WithEvents SubmenuVerDiseñadorDLD As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator110 As ToolStripSeparator
    Friend WithEvents SubmenuTipoAtractor As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoAtractorSimone As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoAtractorLorenz As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoAtractorSimoneAleatorio As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoAtractorLorenzAleatorio As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator111 As ToolStripSeparator
#Region " Métodos de submenú responsable de aplicar diferentes ítems de paletas "

    ''' <summary>
    ''' Applies a built-in palette chosen from a menu. It selects the palette in the editing form
    ''' and runs the form's own apply button, then restores the current-palette check box. Nothing
    ''' happens while the form is loading elements or when the sender is not a menu item.
    ''' </summary>
    Friend Sub EjecutaEventoAplicaPaletaIntegrada(ByVal Sender As Object,
                                                  ByVal e As EventArgs)

        If FRMEdicion.CargandoElementos Then Return
        If IsNothing(Sender) Then Return
        ' Only the short type name is compared, so a subclass of ToolStripMenuItem is rejected
        ' here.
        If Sender.GetType.Name <> GetType(ToolStripMenuItem).Name Then Return

        Dim PaletaActual As CheckState

        PaletaActual = FRMEdicion.CHKVerPaletaActual.CheckState

        ' Cuando porviene del formulario se tiene que marcar la propiedad
        With FRMEdicion.CHKVerPaletaActual

            Select Case .CheckState

                ' Assigning Checked to a box that is already Checked raises no CheckStateChanged,
                ' so the handler is called directly to get the same refresh.
                Case CheckState.Checked : FRMEdicion.CHKVerPaletaActual_CheckStateChanged(Nothing, Nothing)

                Case Else
                    .Focus()
                    .CheckState = CheckState.Checked

            End Select

        End With

        Dim PaletaSeleccionada As ToolStripMenuItem = DirectCast(Sender, ToolStripMenuItem)

        If FRMEdicion.CHKVerPaletaActual.CheckState = CheckState.Checked Then
            FRMEdicion.CHKVerPaletaActual_CheckStateChanged(Nothing, Nothing)

        Else
            ' After the block above the box is normally Checked, so this branch runs only if the
            ' handler reset it. Setting Checked and then Unchecked forces two change events and
            ' leaves it Unchecked.
            FRMEdicion.CHKVerPaletaActual.CheckState = CheckState.Checked
            FRMEdicion.CHKVerPaletaActual.CheckState = CheckState.Unchecked

        End If

        ' Vea que es una destilación del código de los métodos del listbox, así que si soy acuener
        ' solo voy a reflejar los eventos del hipotético filtro, pero en lugar de marcarlos
        ' en el listbox, salvo que desee ver lo que ha elegido, acá no se da cuando la forma
        ' más pura donde solo se verán si para aplicarla directamente.
        ' Por el momento igual mejor dejarlo tal y está, preferible pasárselo, aunque
        ' si hubiese mucha coincidencia me podría llevar a confusión, lo mejor
        ' sería establecerle una lista no ordenada.

        Dim NombreResize As String = If(FRMEdicion.LBPaletas.SelectedIndex > -1, FRMEdicion.LBPaletas.SelectedItem.ToString, Nothing)
        ' Tengo dos controles que coinciden en dos eventos, debo focalizar quien lo hace cuando cambia directamente y el otro
        ' cuando se accede mediante el componente padre.
        ' Parece que el cambio de nombre de la paleta es suficiente para desencadenar el evento adecuado para las
        ' paletas aleatorias,

        If (PaletaSeleccionada.Name = Recursos.GetString("General_PaletaAleatoriaRGB", CIRecursos) AndAlso
            NombreResize = Recursos.GetString("General_PaletaAleatoriaRGB", CIRecursos)) Or
            (PaletaSeleccionada.Name = Recursos.GetString("General_PaletaAleatoriaR", CIRecursos) AndAlso
            NombreResize = Recursos.GetString("General_PaletaAleatoriaR", CIRecursos)) Or
            (PaletaSeleccionada.Name = Recursos.GetString("General_PaletaAleatoriaG", CIRecursos) AndAlso
            NombreResize = Recursos.GetString("General_PaletaAleatoriaG", CIRecursos)) Or
            (PaletaSeleccionada.Name = Recursos.GetString("General_PaletaAleatoriaB", CIRecursos) AndAlso
            NombreResize = Recursos.GetString("General_PaletaAleatoriaB", CIRecursos)) Or
            (PaletaSeleccionada.Name = Recursos.GetString("General_PaletaAleatoriaBYN", CIRecursos) AndAlso
            NombreResize = Recursos.GetString("General_PaletaAleatoriaBYN", CIRecursos)) Then

            ' The same random palette is already selected in the list, so assigning it again would
            ' raise no SelectedIndexChanged, and the handler is called directly.
            FRMEdicion.LBPaletas_SelectedIndexChanged(Nothing, Nothing)
            ' Bueno, si no lo tengo seleccionado? Supongo que se marcaría y constituiría
            ' una llamada directa.

        Else

            ' Index 0 is the palette type used for built-in palettes, and it is set before the
            ' item is selected by name.
            FRMEdicion.CBTipoPaletaPrincipal.SelectedIndex = 0
            FRMEdicion.LBPaletas.SelectedItem = PaletaSeleccionada.Name

        End If

        ' Esto está siendo llamado en cualquier caso.

        FRMEdicion.BTNAplicarPaleta_Click(PaletaSeleccionada, e)
        ' The user's previous view state is restored once the palette has been applied.
        FRMEdicion.CHKVerPaletaActual.CheckState = PaletaActual

    End Sub

    ''' <summary>
    ''' Applies an external or custom palette named by the menu item, using the item's Tag to choose
    ''' the palette type. It follows the same check box save and restore rules as the built-in case.
    ''' </summary>
    Friend Sub EjecutaEventoAplicaPaleta(ByVal Sender As Object,
                                         ByVal e As EventArgs)

        If FRMEdicion.CargandoElementos Then Return
        If IsNothing(Sender) Then Return
        If Sender.GetType.Name <> GetType(ToolStripMenuItem).Name Then Return

        Dim PaletaActual As CheckState

        PaletaActual = FRMEdicion.CHKVerPaletaActual.CheckState

        ' Cuando porviene del formulario se tiene que marcar la propiedad
        With FRMEdicion.CHKVerPaletaActual

            Select Case .CheckState

                Case CheckState.Checked : FRMEdicion.CHKVerPaletaActual_CheckStateChanged(Nothing, Nothing)

                Case Else
                    .Focus()
                    .CheckState = CheckState.Checked

            End Select

        End With

        Dim PaletaSeleccionada As ToolStripMenuItem = DirectCast(Sender, ToolStripMenuItem)

        ' With no Tag nothing is applied, but the check box state is still restored below.
        If Not IsNothing(PaletaSeleccionada.Tag) Then

            If FRMEdicion.CHKVerPaletaActual.CheckState = CheckState.Checked Then
                FRMEdicion.CHKVerPaletaActual_CheckStateChanged(Nothing, Nothing)

            Else
                FRMEdicion.CHKVerPaletaActual.CheckState = CheckState.Checked
                FRMEdicion.CHKVerPaletaActual.CheckState = CheckState.Unchecked

            End If

            ' The Tag must hold a TipoPaleta, or DirectCast throws. Values other than EXTERNA and
            ' PERSONALIZADA leave the palette type combo unchanged.
            Select Case DirectCast(PaletaSeleccionada.Tag, TipoPaleta)

                Case TipoPaleta.EXTERNA : FRMEdicion.CBTipoPaletaPrincipal.SelectedIndex = 1
                Case TipoPaleta.PERSONALIZADA : FRMEdicion.CBTipoPaletaPrincipal.SelectedIndex = 2

            End Select

            ' Vea que es una destilación del código de los métodos del listbox, así que si soy acuener
            ' solo voy a reflejar los eventos del hipotético filtro, pero en lugar de marcarlos
            ' en el listbox, salvo que desee ver lo que ha elegido, acá no se da cuando la forma
            ' más pura donde solo se verán si para aplicarla directamente.
            ' Por el momento igual mejor dejarlo tal y está, preferible pasárselo, aunque
            ' si hubiese mucha coincidencia me podría llevar a confusión, lo mejor
            ' sería establecerle una lista no ordenada.

            FRMEdicion.LBPaletas.SelectedItem = PaletaSeleccionada.Name

            FRMEdicion.BTNAplicarPaleta_Click(PaletaSeleccionada, e)

        End If

        FRMEdicion.CHKVerPaletaActual.CheckState = PaletaActual

    End Sub

    ''' <summary>
    ''' Applies the orbit-trap pattern named by the menu item in single-pattern mode, then restores
    ''' the current-trap check box. Unlike the palette handlers, it does not check whether elements
    ''' are loading.
    ''' </summary>
    Friend Sub EjecutaEventoAplicaTrampaOrbitalPatron(ByVal Sender As Object,
                                                      ByVal e As EventArgs)

        If IsNothing(Sender) Then Return
        If Sender.GetType.Name <> GetType(ToolStripMenuItem).Name Then Return

        Dim PatronSeleccionado As ToolStripMenuItem = DirectCast(Sender, ToolStripMenuItem)
        Dim TrampaActual As CheckState
        ' Cuando porviene del formulario por el control que
        ' provee las opciones de ampliación se tiene que marcar la propiedad
        With FRMEdicion.CHKVerTrampaActual

            TrampaActual = .CheckState

            Select Case .CheckState

                Case CheckState.Checked : FRMEdicion.CHKVerTrampaActual_CheckStateChanged(Nothing, Nothing)

                Case Else
                    .Focus()
                    .CheckState = CheckState.Checked

            End Select

        End With
        ' Multiple selection is cleared so that only the chosen pattern is applied.
        FRMEdicion.CHKMultiple.Focus()
        FRMEdicion.CHKMultiple.Checked = False

        With FRMEdicion

            .RBPatron.Focus()
            .RBPatron.Checked = True
            .LBPatrones.SelectedItem = PatronSeleccionado.Name
            FRMEdicion.BTNAplicarTrampa_Click(PatronSeleccionado, e)
            FRMEdicion.CHKVerTrampaActual.CheckState = TrampaActual

        End With

    End Sub

    ''' <summary>
    ''' Asks for confirmation with a 54x54 thumbnail carrying a question icon before deleting an
    ''' external or custom palette. A menu item with no Tag is ignored.
    ''' </summary>
    Friend Sub EjecutaEventoBorrarPaleta(ByVal Sender As Object,
                                         ByVal e As EventArgs)

        If IsNothing(Sender) Then Return
        If Sender.GetType.Name <> GetType(ToolStripMenuItem).Name Then Return

        Dim PaletaSeleccionada As ToolStripMenuItem = DirectCast(Sender, ToolStripMenuItem)
        If IsNothing(PaletaSeleccionada.Tag) Then Return
        Dim TipoSeleccionado As TipoPaleta = DirectCast(PaletaSeleccionada.Tag, TipoPaleta)
        Using Miniatura As Bitmap = New Bitmap(54, 54)
        Dim G As Graphics = Graphics.FromImage(Miniatura)
        ' Worked numbers: 54 / 2 - 6 = 21, so the thumbnail is drawn at 24x24 from (21,21) to
        ' (45,45).
        Dim Borde As Rectangle = New Rectangle(New Point(CInt(Miniatura.Width / 2 - 6),
                                                         CInt(Miniatura.Height / 2 - 6)),
                                               New Size(24, 24))

        ' 54 / 2 - 26 = 1, so the 32x32 question icon spans (1,1) to (33,33). It overlaps the
        ' thumbnail's top-left corner and is drawn after it, so it sits on top.
        Dim BordeAspa As Rectangle = New Rectangle(New Point(CInt(Miniatura.Width / 2 - 26),
                                                             CInt(Miniatura.Height / 2 - 26)),
                                                   New Size(32, 32))

        G.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

        Select Case TipoSeleccionado
            Case TipoPaleta.EXTERNA
                ' The item Name must be a key in the image list, because the thumbnail is looked
                ' up by it.
                G.DrawImage(FRMArchivo.ILMiniaturasPaletasExternas.Images(PaletaSeleccionada.Name), Borde)
            Case TipoPaleta.PERSONALIZADA
                G.DrawImage(FRMArchivo.ILMiniaturasPaletasPersonalizadas.Images(PaletaSeleccionada.Name), Borde)
        End Select

        G.DrawImage(SystemIcons.Question.ToBitmap, BordeAspa)
        G.Dispose()
        ' A name whose first character is "*" is never deleted; only an information message is
        ' shown. InStr is 1-based, so 1 means the first character.
        If InStr(PaletaSeleccionada.Name, "*") = 1 Then
            MsgBox(Replace(Recursos.GetString("General_MensajeK", CIRecursos), "###", PaletaSeleccionada.Name), MsgBoxStyle.Information, Recursos.GetString("General_Atencion", CIRecursos))
            Exit Sub
        Else
            ' Only Yes deletes. Cancel exits, and any other result, such as No, falls through and
            ' does nothing.
            Select Case (New DLGMensajes(TipoDialogo.SI_NO, Replace(Recursos.GetString("General_MensajeA", CIRecursos), "###", UCase(PaletaSeleccionada.Name)), Miniatura, "", 0, False)).DialogResult
                Case DialogResult.Cancel
                    Exit Sub
                Case DialogResult.Yes
                    ' True before and False after bracket the delete and the image reorganisation,
                    ' so the palette selection saved before the lists change is restored
                    ' afterwards.
                    FRMArchivo.GuardaRestauraPaletasSeleccionadas(True)
                    FRMArchivo.BorrarPaleta(PaletaSeleccionada.Name, TipoSeleccionado)
                    FRMArchivo.ReorganizarImagenesPaletas()
                    FRMArchivo.GuardaRestauraPaletasSeleccionadas(False)
            End Select

        End If
        End Using

    End Sub

    ''' <summary>
    ''' Same confirmation flow as palette deletion, for patterns; after deleting, the pattern images
    ''' are reorganised.
    ''' </summary>
    Friend Sub EjecutaEventoBorrarPatron(ByVal Sender As Object,
                                         ByVal e As EventArgs)

        If IsNothing(Sender) Then Return
        If Sender.GetType.Name <> GetType(ToolStripMenuItem).Name Then Return

        Dim PatronSeleccionado As ToolStripMenuItem = DirectCast(Sender, ToolStripMenuItem)
        Using Miniatura As Bitmap = New Bitmap(54, 54)
        Dim G As Graphics = Graphics.FromImage(Miniatura)
        Dim Borde As Rectangle = New Rectangle(New Point(CInt(Miniatura.Width / 2 - 6),
                                                         CInt(Miniatura.Height / 2 - 6)),
                                               New Size(24, 24))
        Dim BordeAspa As Rectangle = New Rectangle(New Point(CInt(Miniatura.Width / 2 - 26),
                                                             CInt(Miniatura.Height / 2 - 26)),
                                                   New Size(32, 32))
        G.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        ' The texture is painted behind the pattern so its transparent pixels show over it.
        Dim Textura As TextureBrush = New TextureBrush(My.Resources.TransparenciaMini)
        G.FillRectangle(Textura, Borde)
        Textura.Dispose()
        ' The thumbnail here is keyed by the item's Text, while deletion below uses its Name.
        G.DrawImage(FRMArchivo.ILMiniaturasPatrones.Images(PatronSeleccionado.Text), Borde)
        G.DrawImage(SystemIcons.Question.ToBitmap, BordeAspa)
        G.Dispose()
        If InStr(PatronSeleccionado.Name, "*") = 1 Then
            MsgBox(Replace(Recursos.GetString("General_MensajeL", CIRecursos), "###", PatronSeleccionado.Name), MsgBoxStyle.Information, Recursos.GetString("General_Atencion", CIRecursos))
            Exit Sub
        Else
            Select Case (New DLGMensajes(TipoDialogo.SI_NO, Replace(Recursos.GetString("General_MensajeC", CIRecursos), "###", UCase(PatronSeleccionado.Name)), Miniatura, "", 0, False)).DialogResult
                Case DialogResult.Cancel
                    Exit Sub
                Case DialogResult.Yes
                    FRMArchivo.BorrarPatron(PatronSeleccionado.Name)
                    FRMArchivo.ReorganizarImagenesPatrones()
            End Select

        End If
        End Using

    End Sub


#End Region

#Region " Métodos de submenú responsable de aplicar diferentes ítems de Fórmulas "

    ''' <summary>
    ''' Inicia el proceso de borrar una fórmula o función matemática personalizada.
    ''' </summary>
    Friend Sub EjecutaEventoBorrarFormula(ByVal Sender As Object,
                                          ByVal e As EventArgs)

        If IsNothing(Sender) Then Return
        If Sender.GetType.Name <> GetType(ToolStripMenuItem).Name Then Return

        Dim FormulaSeleccionada As ToolStripMenuItem = DirectCast(Sender, ToolStripMenuItem)
        Using Miniatura As Bitmap = New Bitmap(54, 54)
        Dim G As Graphics = Graphics.FromImage(Miniatura)
        Dim Borde As Rectangle = New Rectangle(New Point(CInt(Miniatura.Width / 2 - 6),
                                                         CInt(Miniatura.Height / 2 - 6)),
                                               New Size(24, 24))
        Dim BordeAspa As Rectangle = New Rectangle(New Point(CInt(Miniatura.Width / 2 - 26),
                                                             CInt(Miniatura.Height / 2 - 26)),
                                                   New Size(32, 32))
        G.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        ' A white background sits behind the formula thumbnail.
        G.FillRectangle(Brushes.White, Borde)
        G.DrawImage(FRMArchivo.ILMiniaturasFormulas.Images(FormulaSeleccionada.Name), Borde)
        G.DrawImage(SystemIcons.Question.ToBitmap, BordeAspa)
        G.Dispose()
        If InStr(FormulaSeleccionada.Name, "*") = 1 Then
            MsgBox(Replace(Recursos.GetString("General_MensajeZ", CIRecursos), "###", FormulaSeleccionada.Name), MsgBoxStyle.Information, Recursos.GetString("General_Atencion", CIRecursos))
            Exit Sub
        Else
            Select Case (New DLGMensajes(TipoDialogo.SI_NO, Replace(Recursos.GetString("General_MensajeX", CIRecursos), "###", UCase(FormulaSeleccionada.Name)), Miniatura, "", 0, False)).DialogResult
                Case DialogResult.Cancel
                    Exit Sub
                Case DialogResult.Yes
                    FRMArchivo.BorrarFormula(FormulaSeleccionada.Name, True)
            End Select

        End If
        End Using

    End Sub

    Friend Sub EjecutaEventoCargarFormula(ByVal Sender As Object,
                                          ByVal e As EventArgs)

        SubmenuNuevoAlgoritmo_Click(Sender, True)

    End Sub

    ''' <summary>
    ''' Applies escape-angle colouring with the angle taken from the item Name. Both the palette and
    ''' colouring check boxes are forced on for the refresh and restored afterwards.
    ''' </summary>
    Friend Sub EjecutaEventoAplicaAnguloEscape(ByVal Sender As Object,
                                               ByVal e As EventArgs)

        If IsNothing(Sender) Then Return
        If Sender.GetType.Name <> GetType(ToolStripMenuItem).Name Then Return

        Dim AnguloSeleccionado As ToolStripMenuItem = DirectCast(Sender, ToolStripMenuItem)
        ' Cuando porviene del formulario por el control que
        ' provee las opciones de ampliación se tiene que marcar la propiedad

        Dim PaletaActual As CheckState

        With FRMEdicion.CHKVerPaletaActual

            PaletaActual = .CheckState

            Select Case .CheckState

                Case CheckState.Checked : FRMEdicion.CHKVerPaletaActual_CheckStateChanged(Nothing, Nothing)

                Case Else
                    .Focus()
                    .CheckState = CheckState.Checked

            End Select

        End With

        Dim ColoracionActual As CheckState

        With FRMEdicion.CHKVerColoracionActual

            ColoracionActual = .CheckState

            Select Case .CheckState

                Case CheckState.Checked : FRMEdicion.CHKVerColoracionActual_CheckStateChanged(Nothing, Nothing)

                Case Else
                    ' The colouring check box follows the same rule, and its previous state is
                    ' restored at the end.
                    .Focus()
                    .CheckState = CheckState.Checked

            End Select

        End With

        FRMEdicion.RBAngulo.Focus()
        FRMEdicion.RBAngulo.Checked = True
        ' The item Name must convert to an integer, or CInt throws. A name of "45", for example,
        ' gives a reference angle of 45.
        FRMEdicion.AnguloReferencia = CInt(AnguloSeleccionado.Name)
        ' The colouring is applied with no sender, unlike the palette and trap handlers, which
        ' pass the menu item.
        FRMEdicion.BTNAplicarColoracion_Click(Nothing, Nothing)
        FRMEdicion.CHKVerPaletaActual.CheckState = PaletaActual
        FRMEdicion.CHKVerColoracionActual.CheckState = ColoracionActual

    End Sub


#End Region

End Class
