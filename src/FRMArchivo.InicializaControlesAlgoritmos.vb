' Rebuilds the fractal-algorithm lists and the example-formula menu from scratch, so it can be
' called again to refresh them. It clears every target list and array, refills them from the
' Algoritmos array passed to ObtenerAlgoritmosMenu, and updates matching entries in
' Comun.InfoAlgoritmos. It keeps NombresAlgoritmos and IconosAlgoritmos aligned by index with
' CBFractales, and the DLGConfiguracion arrays aligned with that dialog's combo. The example menu
' holds the built-in default formula first, then a separator, then one submenu per classification.
' Finally it restores the combo selection the user had before the rebuild.
Partial Friend Class FRMArchivo
    Inherits System.Windows.Forms.Form

    Friend Sub InicializaControlesAlgoritmos()
        Dim DescripcionAlgoritmoAnterior As String
        ' Read before the combo is cleared, so the same description can be selected again at the
        ' end; Nothing when nothing was selected.
        DescripcionAlgoritmoAnterior = If(CBFractales.SelectedIndex > -1, CBFractales.SelectedItem.ToString(), Nothing)
        CBFractales.Items.Clear()
        DLGConfiguracion.CBFractales.Items.Clear()
        FRMParametros.LBFormulas.Items.Clear()
        MainFormInstance.SubmenuFormulasEjemplo.DropDown.Items.Clear()
        ' ReDim to -1 leaves zero-length arrays, so each ReDim Preserve below grows them by one,
        ' starting at index 0.
        ReDim NombresAlgoritmos(-1)
        ReDim IconosAlgoritmos(-1)
        ReDim DLGConfiguracion.NombresAlgoritmos(-1)
        ReDim DLGConfiguracion.IconosAlgoritmos(-1)
        Dim Algoritmos As InfoAlgoritmo() = New InfoAlgoritmo(-1) {}
        Dim i As Integer
        ' Algoritmos starts empty and is passed to ObtenerAlgoritmosMenu; if it comes back empty,
        ' the loop below adds nothing.
        ObtenerAlgoritmosMenu(MainFormInstance.SubmenuNuevoTipo, Algoritmos)

        ' One handler serves every example item; each item's Tag carries the FormulaPortable it
        ' loads.
        Dim ManejadorEvento As New System.EventHandler(AddressOf EjecutaEventoCargarFormulaEjemplo)

        'Iniciamos primero el submenú de fórmula por defecto
        Dim SubMenuFormulaPorDefecto As New System.Windows.Forms.ToolStripMenuItem("* FFE", MainFormInstance.SubmenuTipoFormula.Image, Nothing, "* FFE")
        SubMenuFormulaPorDefecto.ImageScaling = Windows.Forms.ToolStripItemImageScaling.None

        ' The default formula is deserialized from an embedded JSON resource rather than taken
        ' from the algorithm list.
        Dim FormulaPorDefecto As FormulaPortable = Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_000_POR_DEFECTO)
        Dim StringsOperacionIter As String() = Split(FormulaPorDefecto.OperacionesIter, vbNewLine)

        ' Tooltip lines longer than 32 characters are cut: a 40-character line becomes its first
        ' 32 characters plus "...", 35 in all.
        For i = 0 To StringsOperacionIter.Length - 1
            If StringsOperacionIter(i).Length > 32 Then
                StringsOperacionIter(i) = Strings.Left(StringsOperacionIter(i), 32) & "..."
            End If
        Next i

        Dim NombreFormulaPorDefecto As String
        NombreFormulaPorDefecto = FormulaPorDefecto.Nombre

        ' A name stored in the saving culture's word for "default" is replaced by the display
        ' culture's word, so the menu shows localized text.
        If NombreFormulaPorDefecto = Comun.Recursos.GetString("General_STRPorDefecto", CIGuardar) Then
            NombreFormulaPorDefecto = Comun.Recursos.GetString("General_STRPorDefecto", CIMostrar)
        End If

        ' Each item's Name is set equal to its text, because the following lines look it up
        ' through Items(Name).
        SubMenuFormulaPorDefecto.DropDown.Items.Add(New Windows.Forms.ToolStripMenuItem(NombreFormulaPorDefecto, Nothing, ManejadorEvento, NombreFormulaPorDefecto))
        SubMenuFormulaPorDefecto.DropDown.Items(NombreFormulaPorDefecto).Tag = FormulaPorDefecto
        SubMenuFormulaPorDefecto.DropDown.Items(NombreFormulaPorDefecto).Image = MainFormInstance.SubmenuTipoFormula.Image
        SubMenuFormulaPorDefecto.DropDown.Items(NombreFormulaPorDefecto).ImageScaling = Windows.Forms.ToolStripItemImageScaling.None
        SubMenuFormulaPorDefecto.DropDown.Items(NombreFormulaPorDefecto).ToolTipText = Join(StringsOperacionIter, vbNewLine)
        ' Built-in tooltips are off; ToolTipText still holds the text, and the main form's hover
        ' and leave handlers are attached to the item.
        SubMenuFormulaPorDefecto.DropDown.ShowItemToolTips = False
        AddHandler SubMenuFormulaPorDefecto.DropDown.Items(NombreFormulaPorDefecto).MouseHover, MainFormInstance.ManejadorEventoToolStripMenuItem_Hover
        AddHandler SubMenuFormulaPorDefecto.DropDown.Items(NombreFormulaPorDefecto).MouseLeave, MainFormInstance.ManejadorEventoToolStripMenuItem_Leave
        MainFormInstance.SubmenuFormulasEjemplo.DropDown.Items.Add(SubMenuFormulaPorDefecto)
        ' Index 0 is the default submenu and index 1 this separator; the insert at the end relies
        ' on that layout.
        MainFormInstance.SubmenuFormulasEjemplo.DropDown.Items.Add(New Windows.Forms.ToolStripSeparator())
        ' Only the local reference is dropped; the menu item's Tag still holds the formula.
        FormulaPorDefecto = Nothing


        ' Holder for formulas with no classification; it is only put in the menu if it ends up
        ' with children.
        Dim ItemSinClasificar As New System.Windows.Forms.ToolStripMenuItem(Comun.Recursos.GetString("General_SinClasificar", CIRecursos), MainFormInstance.SubmenuTipoFormula.Image, Nothing, Comun.Recursos.GetString("General_SinClasificar", CIRecursos))
        ItemSinClasificar.ImageScaling = Windows.Forms.ToolStripItemImageScaling.None

        For i = 0 To Algoritmos.Length - 1

            CBFractales.Items.Add(Algoritmos(i).DescripcionAlgoritmo)

            ' Compares the description's start with the localized "formula" word, ignoring case;
            ' only matches go into LBFormulas.
            If Algoritmos(i).DescripcionAlgoritmo.ToLower.StartsWith(Comun.Recursos.GetString("General_Formula", CIRecursos).ToLower()) Then
                FRMParametros.LBFormulas.Items.Add(Algoritmos(i).DescripcionAlgoritmo)
            End If
            ' Both arrays grow with every algorithm, so index i matches item i of CBFractales.
            ReDim Preserve NombresAlgoritmos(NombresAlgoritmos.Length)
            NombresAlgoritmos(NombresAlgoritmos.Length - 1) = Algoritmos(i).DescripcionAlgoritmo
            ReDim Preserve IconosAlgoritmos(IconosAlgoritmos.Length)
            IconosAlgoritmos(IconosAlgoritmos.Length - 1) = Algoritmos(i).IconoAlgoritmo

            Dim indiceAlgoritmo As Integer
            ' Matches by description. Entries not found in Comun.InfoAlgoritmos are not added;
            ' found ones get their key, number, icon and efficiency data refreshed.
            indiceAlgoritmo = Array.FindIndex(Comun.InfoAlgoritmos, Function(Algo As InfoAlgoritmo) Algo.DescripcionAlgoritmo = Algoritmos(i).DescripcionAlgoritmo)
            If indiceAlgoritmo >= 0 Then
                Comun.InfoAlgoritmos(indiceAlgoritmo).ClaveAlgoritmo = Algoritmos(i).ClaveAlgoritmo
                Comun.InfoAlgoritmos(indiceAlgoritmo).NumeroAlgoritmoFractal = Algoritmos(i).NumeroAlgoritmoFractal
                Comun.InfoAlgoritmos(indiceAlgoritmo).DescripcionAlgoritmo = Algoritmos(i).DescripcionAlgoritmo
                Comun.InfoAlgoritmos(indiceAlgoritmo).IconoAlgoritmo = Algoritmos(i).IconoAlgoritmo
                Comun.InfoAlgoritmos(indiceAlgoritmo).TextoEficiencia = Algoritmos(i).TextoEficiencia
                Comun.InfoAlgoritmos(indiceAlgoritmo).ImagenEficiencia = Algoritmos(i).ImagenEficiencia
            End If

            ' Buddhabrot algorithms, and those whose description holds both the localized "linear"
            ' and "points" words, are left out of the configuration dialog. Its arrays and combo
            ' grow together, so they stay index-aligned.
            If Not (Algoritmos(i).DescripcionAlgoritmo.ToLower.Contains("buddhabrot")) Then
                If Not (Algoritmos(i).DescripcionAlgoritmo.ToLower.Contains(Comun.Recursos.GetString("General_Lineal", Comun.CIRecursos).ToLower) AndAlso Algoritmos(i).DescripcionAlgoritmo.ToLower.Contains(Comun.Recursos.GetString("General_Puntos", Comun.CIRecursos).ToLower)) Then
                    ReDim Preserve DLGConfiguracion.NombresAlgoritmos(DLGConfiguracion.NombresAlgoritmos.Length)
                    DLGConfiguracion.NombresAlgoritmos(DLGConfiguracion.NombresAlgoritmos.Length - 1) = Algoritmos(i).DescripcionAlgoritmo
                    ReDim Preserve DLGConfiguracion.IconosAlgoritmos(DLGConfiguracion.IconosAlgoritmos.Length)
                    DLGConfiguracion.IconosAlgoritmos(DLGConfiguracion.IconosAlgoritmos.Length - 1) = Algoritmos(i).IconoAlgoritmo
                    DLGConfiguracion.CBFractales.Items.Add(Algoritmos(i).DescripcionAlgoritmo)
                End If

            End If

            Dim FormulaPorEjemplo As FormulaPortable


            ' Only algorithms carrying formula JSON get an example menu item.
            If Not String.IsNullOrEmpty(Algoritmos(i).FormulaJSON) Then
                FormulaPorEjemplo = Serializador.DeserializaFormulaDLL(Algoritmos(i).FormulaJSON)
                ' If deserialization yields Nothing, the lines become an empty array and no item
                ' is created below.
                StringsOperacionIter = If(IsNothing(FormulaPorEjemplo), New String() {}, Split(FormulaPorEjemplo.OperacionesIter, vbNewLine))

                For j As Integer = 0 To StringsOperacionIter.Length - 1
                    If StringsOperacionIter(j).Length > 32 Then
                        StringsOperacionIter(j) = Strings.Left(StringsOperacionIter(j), 32) & "..."
                    End If
                Next j

                If Not IsNothing(FormulaPorEjemplo) Then


                    Dim Submenu As ToolStripMenuItem
                    Dim SubmenuItem As ToolStripItem()

                    SubmenuItem = New Windows.Forms.ToolStripItem() {}

                    If Not String.IsNullOrEmpty(FormulaPorEjemplo.Clasificacion) Then
                        ' Searches only the top-level items of the example menu, by Name
                        ' (searchAllChildren is False), for an existing classification submenu.
                        SubmenuItem = MainFormInstance.SubmenuFormulasEjemplo.DropDown.Items.Find(FormulaPorEjemplo.Clasificacion, False)
                    End If

                    Submenu = Nothing
                    If Not IsNothing(SubmenuItem) AndAlso SubmenuItem.Length > 0 Then
                        Submenu = CType(SubmenuItem(0), ToolStripMenuItem)
                    Else
                        If Not String.IsNullOrEmpty(FormulaPorEjemplo.Clasificacion) Then
                            ' The new submenu's Name is the classification, so later formulas with
                            ' the same classification find it. Its icon is a grayscale copy of
                            ' this algorithm's icon.
                            Submenu = New System.Windows.Forms.ToolStripMenuItem(FormulaPorEjemplo.Clasificacion, Imagenes.DameImagenEscalaGrises(Algoritmos(i).IconoAlgoritmo), Nothing, FormulaPorEjemplo.Clasificacion)
                            Submenu.ImageScaling = Windows.Forms.ToolStripItemImageScaling.None
                            MainFormInstance.SubmenuFormulasEjemplo.DropDown.Items.Add(Submenu)
                        Else
                            ' Formulas with an empty classification collect under the unclassified
                            ' holder.
                            Submenu = ItemSinClasificar
                        End If
                    End If

                    ' The item's Name is the formula name; with duplicate names, the Items(name)
                    ' lookups that follow reach the first item with that name.
                    Submenu.DropDown.Items.Add(New Windows.Forms.ToolStripMenuItem(FormulaPorEjemplo.Nombre, Nothing, ManejadorEvento, FormulaPorEjemplo.Nombre))
                    Submenu.DropDown.Items(FormulaPorEjemplo.Nombre).Tag = FormulaPorEjemplo
                    Submenu.DropDown.Items(FormulaPorEjemplo.Nombre).Image = Algoritmos(i).IconoAlgoritmo
                    Submenu.DropDown.Items(FormulaPorEjemplo.Nombre).ImageScaling = Windows.Forms.ToolStripItemImageScaling.None
                    Submenu.DropDown.Items(FormulaPorEjemplo.Nombre).ToolTipText = Join(StringsOperacionIter, vbNewLine)
                    Submenu.DropDown.ShowItemToolTips = False

                    AddHandler Submenu.DropDown.Items(FormulaPorEjemplo.Nombre).MouseHover, MainFormInstance.ManejadorEventoToolStripMenuItem_Hover
                    AddHandler Submenu.DropDown.Items(FormulaPorEjemplo.Nombre).MouseLeave, MainFormInstance.ManejadorEventoToolStripMenuItem_Leave
                End If

            End If
        Next i

        If ItemSinClasificar.DropDown.Items.Count > 0 Then
            ' Inserting at 1 places the unclassified submenu between the default submenu and the
            ' separator.
            MainFormInstance.SubmenuFormulasEjemplo.DropDown.Items.Insert(1, ItemSinClasificar)
        End If

        ' "None" is added last and has no entry in the dialog's arrays, so its index equals
        ' DLGConfiguracion.NombresAlgoritmos.Length.
        DLGConfiguracion.CBFractales.Items.Add(Comun.Recursos.GetString("General_Ninguno", CIRecursos))

        ' In Visual Basic, comparing a String with Nothing treats Nothing as an empty string, so
        ' an empty description also falls through to index 0.
        If DescripcionAlgoritmoAnterior <> Nothing Then
            If CBFractales.Items.IndexOf(DescripcionAlgoritmoAnterior) > -1 Then
                CBFractales.SelectedIndex = CBFractales.Items.IndexOf(DescripcionAlgoritmoAnterior)
            Else
                ' The previous algorithm is no longer listed, so the first entry is selected
                ' instead.
                CBFractales.SelectedIndex = 0
            End If
        Else
            CBFractales.SelectedIndex = 0
        End If


    End Sub


End Class
