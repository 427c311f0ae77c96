' Keeps the main window's menus in step with the state of the child windows, and handles the rule
' entry for the cellular automaton. The rule text box is handled in three layers: KeyPress filters
' keystrokes, TextChanged trims and bounds the text and passes it to
' FRMAutomataCelular.CambiarRegla, and Enter or a click switches the automaton to rule mode. The
' Chequea methods all follow one pattern: clear every check mark in a submenu, then re-check the
' entry that matches the current value held by FRMFractalesLineales, FRMAutomataCelular or
' FRMActivo. They keep no state of their own and read those forms at call time, so the marks
' reflect whatever the forms hold when the method runs.
Partial Friend Class MDIPrincipal
    Inherits Form

    Friend Sub EjecutaEventoKeyDown_AC(
            ByVal Sender As Object, ByVal e As KeyEventArgs)
        ' Enter acts like clicking the rule entry. Nothing is passed as the event arguments
        ' because EjecutaEventoClick_AC never reads them.
        If e.KeyCode = Keys.Enter Then
            EjecutaEventoClick_AC(Sender, Nothing)
        End If
    End Sub

    Friend Sub EjecutaEventoKeyPress_AC(
            ByVal Sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Only digits and backspace reach the box; any other typed character is swallowed by
        ' setting Handled. This filters keystrokes only, so TextChanged still checks whatever text
        ' arrives by other routes, such as a paste.
        If Not IsNumeric(e.KeyChar) AndAlso
                e.KeyChar <> vbBack Then
            e.Handled = True
        End If
    End Sub

    Friend Sub EjecutaEventoTextChanged_AC(
            ByVal Sender As System.Object, ByVal e As System.EventArgs)
        ' The sender is identified by comparing type names rather than by a cast, so a null sender
        ' or a control of another type is ignored without error.
        If Not IsNothing(Sender) AndAlso
                Sender.GetType.Name = GetType(TextBox).Name Then
            With CType(Sender, TextBox)
                ' Keeps the last three characters, so typing a fourth digit into "123" to get
                ' "1234" leaves "234".
                If .Text.Length > 3 Then
                    .Text = Strings.Right(.Text, 3)
                End If
                ' Empty or non-numeric text fails IsNumeric and is left as it is, and the rule is
                ' not changed.
                If IsNumeric(.Text) Then
                    ' The value is bounded to 0 and 255 before CByte, so "300" becomes "255" and
                    ' "007" becomes "7". Assigning .Text raises TextChanged again, and that second
                    ' pass finds text that is already in range.
                    .Text = Clamp(CInt(.Text), 0, 255).ToString
                    FRMAutomataCelular.CambiarRegla(CByte(.Text))
                End If
            End With
        End If
    End Sub

    Friend Sub EjecutaEventoClick_AC(
            ByVal Sender As System.Object, ByVal e As System.EventArgs)
        ' The three mode entries act as a radio group: rule mode is checked and the life and
        ' multistate modes are cleared before the mode itself changes.
        SubmenuAutomatasCambiarModoJuegoRegla.Checked = True
        SubmenuAutomatasCambiarModoJuegoVida.Checked = False
        SubmenuAutomatasCambiarModoJuegoMultiestado.Checked = False

        ' This must be read before CambiaModo, because the mode is always REGLA afterwards. True
        ' means rule mode was already active. In that case the grid starts from Aleatorio; coming
        ' from another mode, it keeps its cells with ACTUAL.
        Dim ModoJuegoAnterior As Boolean = FRMAutomataCelular.Modo = ModoAutomata.REGLA

        FRMAutomataCelular.CambiaModo(ModoAutomata.REGLA,
                                      If(ModoJuegoAnterior,
                                         InicializacionAutomataCelular.Aleatorio,
                                         InicializacionAutomataCelular.ACTUAL))

        ' Only when rule mode was already active, a right button press at (0, 0) is sent to the
        ' grid's MouseDown handler, with Nothing as the sender and as the third argument.
        If ModoJuegoAnterior Then
            FRMAutomataCelular.PBCuadricula_MouseDown(Nothing,
                                                      New MouseEventArgs(MouseButtons.Right, 0, 0, 0, 0),
                                                      Nothing)
        End If

        ' The designer menu's drop-down is closed explicitly, because this method is also reached
        ' from Enter in the rule box, where no menu click would close it.
        MenuDiseñadorAutomatas.HideDropDown()
    End Sub

    ''' <summary>
    ''' Re-checks the coloring entries of the linear-fractal menu against FRMFractalesLineales. The
    ''' sender's Name chooses which of three groups is refreshed: palette, line colour or background
    ''' colour. A null sender, or one that is not a ToolStripMenuItem, leaves every mark untouched.
    ''' </summary>
    Private Sub ChequeaItemsDeColoracionLineales(ByVal sender As System.Object)
        If IsNothing(sender) Then Exit Sub

        If sender.GetType.Name <> GetType(ToolStripMenuItem).Name Then Exit Sub

        With CType(sender, ToolStripMenuItem)
            Select Case .Name
                Case SubmenuLinealesColorearLineaDePaleta.Name
                    ' idx keeps the position of the first palette group that holds the active
                    ' palette, so that group can be marked after the loops; -1 means no group
                    ' matched.
                    Dim idx As Integer = -1

                    For Each Elemento As ToolStripMenuItem In SubmenuLinealesColorearLineaDePaleta.DropDown.Items
                        Elemento.Checked = False

                        For Each ElementoPadre As ToolStripMenuItem In Elemento.DropDown.Items
                            ' When the window is not using a palette, every palette entry is
                            ' cleared and no group is marked, whatever the names are.
                            If Not FRMFractalesLineales.UtilizarPaleta Then
                                ElementoPadre.Checked = False
                            ElseIf ElementoPadre.GetType.Name = GetType(ToolStripMenuItem).Name Then
                                ' Menu item names go through TraduceCadena before they are
                                ' compared with the palette name, so the match is against the
                                ' translated text and not against the raw control name.
                                If TraduceCadena(ElementoPadre.Name) = FRMFractalesLineales.NombrePaleta Then
                                    ElementoPadre.Checked = True
                                    If idx = -1 Then
                                        idx = SubmenuLinealesColorearLineaDePaleta.DropDown.Items.IndexOf(Elemento)
                                    End If
                                    Elemento.Checked = True
                                Else
                                    ElementoPadre.Checked = False
                                End If
                            End If
                        Next
                    Next

                    ' The group holding the first match is checked again here, after all groups
                    ' were cleared inside the loop.
                    If idx > -1 Then
                        CType(SubmenuLinealesColorearLineaDePaleta.DropDown.Items(idx), ToolStripMenuItem).Checked = True
                    End If

                Case SubmenuLinealesColorearLineasDeColor.Name
                    For Each ElementoPadre In SubmenuLinealesColorearLineasDeColor.DropDownItems
                        If ElementoPadre.GetType.Name = GetType(ToolStripMenuItem).Name Then
                            CType(ElementoPadre, ToolStripMenuItem).Checked = False
                        End If
                    Next

                    ' Colour entries are marked only while the parent entry is checked; otherwise
                    ' all of them stay cleared after the loop above.
                    If SubmenuLinealesColorearLineasDeColor.Checked Then
                        ' Colours are compared by their ToArgb integers because Color equality
                        ' also compares the colour's name, so a colour built from the same channel
                        ' values would not equal Color.Black. Green is matched against Color.Lime
                        ' (0, 255, 0), not Color.Green.
                        Select Case FRMFractalesLineales.ColorLinea.ToArgb
                            Case Color.Black.ToArgb
                                SubmenuLinealesColorearLineaDeNegro.Checked = True
                            Case Color.Gray.ToArgb
                                SubmenuLinealesColorearLineaDeGris.Checked = True
                            Case Color.White.ToArgb
                                SubmenuLinealesColorearLineaDeBlanco.Checked = True
                            Case Color.Red.ToArgb
                                SubmenuLinealesColorearLineaDeRojo.Checked = True
                            Case Color.Lime.ToArgb
                                SubmenuLinealesColorearLineaDeVerde.Checked = True
                            Case Color.Blue.ToArgb
                                SubmenuLinealesColorearLineaDeAzul.Checked = True
                            Case Color.Cyan.ToArgb
                                SubmenuLinealesColorearLineaDeCian.Checked = True
                            Case Color.Magenta.ToArgb
                                SubmenuLinealesColorearLineaDeMagenta.Checked = True
                            Case Color.Yellow.ToArgb
                                SubmenuLinealesColorearLineaDeAmarillo.Checked = True
                            ' Any colour outside the nine listed ones, for example (255, 128, 0),
                            ' marks the custom entry.
                            Case Else
                                SubmenuLinealesColorearLineaDePersonalizado.Checked = True
                        End Select
                    End If

                Case SubmenuLinealesColorearFondoDeColor.Name
                    For Each ElementoPadre In SubmenuLinealesColorearFondoDeColor.DropDownItems
                        If ElementoPadre.GetType.Name = GetType(ToolStripMenuItem).Name Then
                            CType(ElementoPadre, ToolStripMenuItem).Checked = False
                        End If
                    Next

                    ' Background entries follow the same rule as line colours: they are marked
                    ' only while the parent is checked, and unlisted colours fall to the custom
                    ' entry.
                    If SubmenuLinealesColorearFondoDeColor.Checked Then
                        Select Case FRMFractalesLineales.ColorFondo.ToArgb
                            Case Color.Black.ToArgb
                                SubmenuLinealesColorearFondoDeNegro.Checked = True
                            Case Color.Gray.ToArgb
                                SubmenuLinealesColorearFondoDeGris.Checked = True
                            Case Color.White.ToArgb
                                SubmenuLinealesColorearFondoDeBlanco.Checked = True
                            Case Color.Red.ToArgb
                                SubmenuLinealesColorearFondoDeRojo.Checked = True
                            Case Color.Lime.ToArgb
                                SubmenuLinealesColorearFondoDeVerde.Checked = True
                            Case Color.Blue.ToArgb
                                SubmenuLinealesColorearFondoDeAzul.Checked = True
                            Case Color.Cyan.ToArgb
                                SubmenuLinealesColorearFondoDeCian.Checked = True
                            Case Color.Magenta.ToArgb
                                SubmenuLinealesColorearFondoDeMagenta.Checked = True
                            Case Color.Yellow.ToArgb
                                SubmenuLinealesColorearFondoDeAmarillo.Checked = True
                            Case Else
                                SubmenuLinealesColorearFondoDePersonalizado.Checked = True
                        End Select
                    End If
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Mirrors the linear-fractal version for FRMAutomataCelular, with five groups: trail palette,
    ''' trail colour, background, cell and grid. Only the trail colour group depends on its parent
    ''' being checked. Background, cell and grid always get one entry marked, falling back to
    ''' custom.
    ''' </summary>
    Private Sub ChequeaItemsDeColoracionAutomatas(ByVal sender As System.Object)
        If IsNothing(sender) Then Exit Sub

        If sender.GetType.Name <> GetType(ToolStripMenuItem).Name Then Exit Sub

        With CType(sender, ToolStripMenuItem)
            Select Case .Name
                Case SubmenuAutomatasColorearEstelaDePaleta.Name
                    Dim idx As Integer = -1

                    For Each Elemento As ToolStripMenuItem In SubmenuAutomatasColorearEstelaDePaleta.DropDown.Items
                        Elemento.Checked = False

                        For Each ElementoPadre As ToolStripMenuItem In Elemento.DropDown.Items
                            ' When no palette is in use, every trail palette entry is cleared and
                            ' no group is marked.
                            If Not FRMAutomataCelular.UtilizarPaleta Then
                                ElementoPadre.Checked = False
                            ElseIf ElementoPadre.GetType.Name = GetType(ToolStripMenuItem).Name Then
                                ' The comparison is against the name of the trail palette object,
                                ' after TraduceCadena has been applied to the menu item's name.
                                If TraduceCadena(ElementoPadre.Name) = FRMAutomataCelular.PaletaEstela.Nombre Then
                                    ElementoPadre.Checked = True
                                    If idx = -1 Then
                                        idx = SubmenuAutomatasColorearEstelaDePaleta.DropDown.Items.IndexOf(Elemento)
                                    End If
                                    Elemento.Checked = True
                                Else
                                    ElementoPadre.Checked = False
                                End If
                            End If
                        Next
                    Next

                    ' The first group found holding the trail palette is checked again after the
                    ' loops, as in the linear-fractal version.
                    If idx > -1 Then
                        CType(SubmenuAutomatasColorearEstelaDePaleta.DropDown.Items(idx), ToolStripMenuItem).Checked = True
                    End If

                Case SubmenuAutomatasColorearEstelaDeColor.Name
                    For Each ElementoPadre In SubmenuAutomatasColorearEstelaDeColor.DropDownItems
                        If ElementoPadre.GetType.Name = GetType(ToolStripMenuItem).Name Then
                            CType(ElementoPadre, ToolStripMenuItem).Checked = False
                        End If
                    Next

                    ' Trail colour entries are marked only while the trail colour parent is
                    ' checked.
                    If SubmenuAutomatasColorearEstelaDeColor.Checked Then
                        Select Case FRMAutomataCelular.ColorEstela.ToArgb
                            Case Color.Black.ToArgb
                                SubmenuAutomatasColorearEstelaDeNegro.Checked = True
                            Case Color.Gray.ToArgb
                                SubmenuAutomatasColorearEstelaDeGris.Checked = True
                            Case Color.White.ToArgb
                                SubmenuAutomatasColorearEstelaDeBlanco.Checked = True
                            Case Color.Red.ToArgb
                                SubmenuAutomatasColorearEstelaDeRojo.Checked = True
                            Case Color.Lime.ToArgb
                                SubmenuAutomatasColorearEstelaDeVerde.Checked = True
                            Case Color.Blue.ToArgb
                                SubmenuAutomatasColorearEstelaDeAzul.Checked = True
                            Case Color.Cyan.ToArgb
                                SubmenuAutomatasColorearEstelaDeCian.Checked = True
                            Case Color.Magenta.ToArgb
                                SubmenuAutomatasColorearEstelaDeMagenta.Checked = True
                            Case Color.Yellow.ToArgb
                                SubmenuAutomatasColorearEstelaDeAmarillo.Checked = True
                            Case Else
                                SubmenuAutomatasColorearEstelaDePersonalizado.Checked = True
                        End Select
                    End If

                Case SubmenuAutomatasColorearFondoDeColor.Name
                    For Each ElementoPadre In SubmenuAutomatasColorearFondoDeColor.DropDownItems
                        If ElementoPadre.GetType.Name = GetType(ToolStripMenuItem).Name Then
                            CType(ElementoPadre, ToolStripMenuItem).Checked = False
                        End If
                    Next

                    ' No check on the parent here: a background colour entry is always marked, and
                    ' unlisted colours fall to custom.
                    Select Case FRMAutomataCelular.ColorFondo.ToArgb
                        Case Color.Black.ToArgb
                            SubmenuAutomatasColorearFondoDeNegro.Checked = True
                        Case Color.Gray.ToArgb
                            SubmenuAutomatasColorearFondoDeGris.Checked = True
                        Case Color.White.ToArgb
                            SubmenuAutomatasColorearFondoDeBlanco.Checked = True
                        Case Color.Red.ToArgb
                            SubmenuAutomatasColorearFondoDeRojo.Checked = True
                        Case Color.Lime.ToArgb
                            SubmenuAutomatasColorearFondoDeVerde.Checked = True
                        Case Color.Blue.ToArgb
                            SubmenuAutomatasColorearFondoDeAzul.Checked = True
                        Case Color.Cyan.ToArgb
                            SubmenuAutomatasColorearFondoDeCian.Checked = True
                        Case Color.Magenta.ToArgb
                            SubmenuAutomatasColorearFondoDeMagenta.Checked = True
                        Case Color.Yellow.ToArgb
                            SubmenuAutomatasColorearFondoDeAmarillo.Checked = True
                        Case Else
                            SubmenuAutomatasColorearFondoDePersonalizado.Checked = True
                    End Select

                Case SubmenuAutomatasColorearCelulaDeColor.Name
                    For Each ElementoPadre In SubmenuAutomatasColorearCelulaDeColor.DropDownItems
                        If ElementoPadre.GetType.Name = GetType(ToolStripMenuItem).Name Then
                            CType(ElementoPadre, ToolStripMenuItem).Checked = False
                        End If
                    Next

                    ' Cell colour is matched the same way. Every branch marks one entry, so after
                    ' this group exactly one item is checked.
                    Select Case FRMAutomataCelular.ColorCelula.ToArgb
                        Case Color.Black.ToArgb
                            SubmenuAutomatasColorearCelulaDeNegro.Checked = True
                        Case Color.Gray.ToArgb
                            SubmenuAutomatasColorearCelulaDeGris.Checked = True
                        Case Color.White.ToArgb
                            SubmenuAutomatasColorearCelulaDeBlanco.Checked = True
                        Case Color.Red.ToArgb
                            SubmenuAutomatasColorearCelulaDeRojo.Checked = True
                        Case Color.Lime.ToArgb
                            SubmenuAutomatasColorearCelulaDeVerde.Checked = True
                        Case Color.Blue.ToArgb
                            SubmenuAutomatasColorearCelulaDeAzul.Checked = True
                        Case Color.Cyan.ToArgb
                            SubmenuAutomatasColorearCelulaDeCian.Checked = True
                        Case Color.Magenta.ToArgb
                            SubmenuAutomatasColorearCelulaDeMagenta.Checked = True
                        Case Color.Yellow.ToArgb
                            SubmenuAutomatasColorearCelulaDeAmarillo.Checked = True
                        Case Else
                            SubmenuAutomatasColorearCelulaDePersonalizado.Checked = True
                    End Select

                Case SubmenuAutomatasColorearCuadriculaDeColor.Name
                    For Each ElementoPadre In SubmenuAutomatasColorearCuadriculaDeColor.DropDownItems
                        If ElementoPadre.GetType.Name = GetType(ToolStripMenuItem).Name Then
                            CType(ElementoPadre, ToolStripMenuItem).Checked = False
                        End If
                    Next

                    ' The grid list adds Transparent. Its ARGB value has alpha 0 and white
                    ' channels, which differs from White's opaque value, so the two entries never
                    ' collide.
                    Select Case FRMAutomataCelular.ColorCuadricula.ToArgb
                        Case Color.Transparent.ToArgb
                            SubmenuAutomatasColorearCuadriculaDeTransparente.Checked = True
                        Case Color.Black.ToArgb
                            SubmenuAutomatasColorearCuadriculaDeNegro.Checked = True
                        Case Color.Gray.ToArgb
                            SubmenuAutomatasColorearCuadriculaDeGris.Checked = True
                        Case Color.White.ToArgb
                            SubmenuAutomatasColorearCuadriculaDeBlanco.Checked = True
                        Case Color.Red.ToArgb
                            SubmenuAutomatasColorearCuadriculaDeRojo.Checked = True
                        Case Color.Lime.ToArgb
                            SubmenuAutomatasColorearCuadriculaDeVerde.Checked = True
                        Case Color.Blue.ToArgb
                            SubmenuAutomatasColorearCuadriculaDeAzul.Checked = True
                        Case Color.Cyan.ToArgb
                            SubmenuAutomatasColorearCuadriculaDeCian.Checked = True
                        Case Color.Magenta.ToArgb
                            SubmenuAutomatasColorearCuadriculaDeMagenta.Checked = True
                        Case Color.Yellow.ToArgb
                            SubmenuAutomatasColorearCuadriculaDeAmarillo.Checked = True
                        Case Else
                            SubmenuAutomatasColorearCuadriculaDePersonalizado.Checked = True
                    End Select
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Marks the anti-alias grid size of the active window. All entries are cleared first, and
    ''' nothing is marked while the filter parent is unchecked.
    ''' </summary>
    Private Sub ChequeaItemsDeRejillas()
        For Each ElementoPadre In SubmenuActivarFiltroAntiAlias.DropDownItems
            If ElementoPadre.GetType.Name = GetType(ToolStripMenuItem).Name Then
                CType(ElementoPadre, ToolStripMenuItem).Checked = False
            End If
        Next

        If SubmenuActivarFiltroAntiAlias.Checked Then
            ' There is no Case Else, so a Rejilla value other than the four listed sizes leaves
            ' every size entry unchecked.
            Select Case FRMActivo.Rejilla
                Case TamañoRejillaAntiAlias.x2
                    SubmenuActivarFiltroAntiAlias2x2.Checked = True
                Case TamañoRejillaAntiAlias.x3
                    SubmenuActivarFiltroAntiAlias3x3.Checked = True
                Case TamañoRejillaAntiAlias.x4
                    SubmenuActivarFiltroAntiAlias4x4.Checked = True
                Case TamañoRejillaAntiAlias.x8
                    SubmenuActivarFiltroAntiAlias8x8.Checked = True
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Marks the colour used for the last iteration in the active window's parameters, under the
    ''' same rules as the other colour groups: the parent must be checked, values are compared by
    ''' ARGB, and unlisted colours go to custom.
    ''' </summary>
    Private Sub ChequeaItemsDeColoresUltimaIteracion()
        For Each ElementoPadre In SubmenuColorearUltimaIteracion.DropDownItems
            If ElementoPadre.GetType.Name = GetType(ToolStripMenuItem).Name Then
                CType(ElementoPadre, ToolStripMenuItem).Checked = False
            End If
        Next

        If SubmenuColorearUltimaIteracion.Checked Then
            Select Case FRMActivo._Parametros.ColorUltimaIteracion.ToArgb
                Case Color.Black.ToArgb
                    SubmenuColorearUltimaIteracionDeNegro.Checked = True
                Case Color.Gray.ToArgb
                    SubmenuColorearUltimaIteracionDeGris.Checked = True
                Case Color.White.ToArgb
                    SubmenuColorearUltimaIteracionDeBlanco.Checked = True
                Case Color.Red.ToArgb
                    SubmenuColorearUltimaIteracionDeRojo.Checked = True
                Case Color.Lime.ToArgb
                    SubmenuColorearUltimaIteracionDeVerde.Checked = True
                Case Color.Blue.ToArgb
                    SubmenuColorearUltimaIteracionDeAzul.Checked = True
                Case Color.Cyan.ToArgb
                    SubmenuColorearUltimaIteracionDeCian.Checked = True
                Case Color.Magenta.ToArgb
                    SubmenuColorearUltimaIteracionDeMagenta.Checked = True
                Case Color.Yellow.ToArgb
                    SubmenuColorearUltimaIteracionDeAmarillo.Checked = True
                Case Else
                    SubmenuColorearUltimaIteracionDePersonalizado.Checked = True
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Marks the active window's main palette in the two-level apply-palette menu. Unlike the
    ''' coloring methods, it takes no sender and does not depend on any parent being checked or on a
    ''' palette flag, so a match is always marked.
    ''' </summary>
    Friend Sub ChequeaItemsDePaletasEdicion()
        Dim idx As Integer = -1

        For Each ElementoPadre As ToolStripMenuItem In SubmenuAplicarPaleta.DropDown.Items
            ElementoPadre.Checked = False

            For Each ElementoHijo As ToolStripMenuItem In ElementoPadre.DropDown.Items
                ' Every child whose translated name equals the palette name is checked, in any
                ' group. However, only the first group that contains a match gets its own mark,
                ' through idx.
                If TraduceCadena(ElementoHijo.Name) = FRMActivo._Parametros.PaletaPrincipal.Nombre Then
                    ElementoHijo.Checked = True
                    If idx = -1 Then
                        idx = SubmenuAplicarPaleta.DropDown.Items.IndexOf(ElementoPadre)
                    End If
                Else
                    ElementoHijo.Checked = False
                End If
            Next
        Next

        ' With no match anywhere, idx stays -1 and every group and child in the menu is left
        ' unchecked.
        If idx > -1 Then
            CType(SubmenuAplicarPaleta.DropDown.Items(idx), ToolStripMenuItem).Checked = True
        End If
    End Sub

End Class
