' Rebuilds the formula catalogue and handles the hibernation list. BuscarArchivosFormula locks
' every formula control, drops the old name entries and menus, and calls
' FRMFormula.CompilarFormulas. On success it draws a thumbnail for each formula and fills the list
' view, the image lists, the load and delete submenus grouped by Clasificacion, and
' Diccionarios.AlgoritmoCargaNombre; on failure it hides every formula feature. It then unlocks
' the controls. The hibernation handlers resume the selected saved calculations through
' ProcesarArchivoParametrosF2Zx and CargarParametros, or discard them one at a time after asking
' the user.
Imports System.Drawing.Drawing2D

Partial Class FRMArchivo
    Inherits System.Windows.Forms.Form

#Region "  Sección Archivo/Búsqueda algoritmos (Subrutina) "
    Friend Sub BuscarArchivosFormula()
        ' Every control that shows or acts on formulas is disabled until the rebuild finishes, so
        ' the user cannot pick a formula while the menus are half built.
        MainFormInstance.SubmenuTipoFormula.Enabled = False
        MainFormInstance.SubmenuImportarFormulas.Enabled = False
        MainFormInstance.SubmenuBorrarFormula.Enabled = False
        CBFractales.Enabled = False
        DLGConfiguracion.CBFractales.Enabled = False
        FRMParametros.LBFormulas.Enabled = False
        LVFormulas.Enabled = False
        CHKSeleccionarTodasLasFormulas.Enabled = False
        BTNImportarFormulas.Enabled = False
        BTNBorrarFormulas.Enabled = False

        For Each tsiTSI As ToolStripItem In MainFormInstance.SubmenuTipoFormula.DropDown.Items
            ' Only menu items are searched; separators and other ToolStripItems have no dropdown
            ' of formulas.
            If tsiTSI.GetType.Name = GetType(ToolStripMenuItem).Name Then
                For Each tsiTCI As ToolStripItem In CType(tsiTSI, ToolStripMenuItem).DropDown.Items
                    Dim fpfFormula As FormulaPortable = DameFormulaPorNombre(tsiTCI.Name)
                    Dim strAuxNombreAlgoritmo As String = ("~Formula_" & FRMFormula.DameNombreArchivoFormula(fpfFormula, True)).ToLower
                    If Diccionarios.AlgoritmoCargaNombre.ContainsKey(strAuxNombreAlgoritmo) Then
                        Diccionarios.AlgoritmoCargaNombre.Remove(strAuxNombreAlgoritmo)
                    End If
                Next
            End If
        Next

        LVFormulas.Items.Clear()
        DLGSelector.ILMiniaturasFormulas.Images.Clear()
        ILMiniaturasFormulas.Images.Clear()
        MainFormInstance.SubmenuTipoFormula.DropDown.Items.Clear()
        MainFormInstance.SubmenuBorrarFormula.DropDown.Items.Clear()

        Dim evhCargarFormula As New EventHandler(AddressOf MainFormInstance.EjecutaEventoCargarFormula)
        Dim evhBorrarFormula As New EventHandler(AddressOf MainFormInstance.EjecutaEventoBorrarFormula)
        ' Updates and layout are suspended for every filled control, and resumed at the end of the
        ' method whatever the compile result.
        LVFormulas.BeginUpdate()
        DLGSelector.LVElementos.BeginUpdate()
        MainFormInstance.SubmenuTipoFormula.DropDown.SuspendLayout()
        MainFormInstance.SubmenuBorrarFormula.DropDown.SuspendLayout()
        CBFractales.SuspendLayout()
        DLGConfiguracion.CBFractales.SuspendLayout()
        FRMParametros.LBFormulas.SuspendLayout()

        ' Passing Nothing to CompilarFormulas compiles the whole set; the menus are built only
        ' when it returns True.
        If FRMFormula.CompilarFormulas(Nothing) Then
            'Creamos el bloque de color para usar como base:
            Dim cblAuxColorBlend As New ColorBlend()
            cblAuxColorBlend.Positions = {0.0F, 1.0F}
            cblAuxColorBlend.Colors = {Color.White, Color.Green}

            'Creamos los diferentes colores
            Dim auxColores() As Color = PaletaColor.DameColoresPaleta(MainFormInstance.Formulas.Length, cblAuxColorBlend)

            'Añadimos al menú de cargar el item FFE:
            Dim smnSMNFFE As New ToolStripMenuItem("* FFE", MainFormInstance.SubmenuTipoFormula.Image, Nothing, "* FFE")
            smnSMNFFE.ImageScaling = ToolStripItemImageScaling.None
            MainFormInstance.SubmenuTipoFormula.DropDown.Items.Add(smnSMNFFE)
            MainFormInstance.SubmenuTipoFormula.DropDown.Items.Add(New ToolStripSeparator)

            'Añadimos al menú de borrar el item FFE:
            Dim smnSMNFFB As New ToolStripMenuItem("* FFE", MainFormInstance.SubmenuTipoFormula.Image, Nothing, "* FFE")
            smnSMNFFB.ImageScaling = ToolStripItemImageScaling.None
            MainFormInstance.SubmenuBorrarFormula.DropDown.Items.Add(smnSMNFFB)
            MainFormInstance.SubmenuBorrarFormula.DropDown.Items.Add(New ToolStripSeparator)

            Dim smnSMNSinClasificarC As New ToolStripMenuItem(Recursos.GetString("General_SinClasificar", CIRecursos), MainFormInstance.SubmenuTipoFormula.Image, Nothing, Recursos.GetString("General_SinClasificar", CIRecursos))
            smnSMNSinClasificarC.ImageScaling = ToolStripItemImageScaling.None
            Dim smnSMNSinClasificarB As New ToolStripMenuItem(Recursos.GetString("General_SinClasificar", CIRecursos), MainFormInstance.SubmenuTipoFormula.Image, Nothing, Recursos.GetString("General_SinClasificar", CIRecursos))
            smnSMNSinClasificarB.ImageScaling = ToolStripItemImageScaling.None

            For intFormula = 0 To MainFormInstance.Formulas.Length - 1
                Dim fpfFormula As FormulaPortable = MainFormInstance.Formulas(intFormula)
                If Not IsNothing(fpfFormula) Then
                    Dim strNombreMostrar As String = fpfFormula.Nombre
                    ' A default name stored in the save culture is shown in the display culture.
                    If strNombreMostrar = Recursos.GetString("General_STRPorDefecto", CIGuardar) Then strNombreMostrar = Recursos.GetString("General_STRPorDefecto", CIMostrar)
                    If Not My.SplashScreenProperties.SplashClosing Then SplashScreenInstance.Texto = Recursos.GetString("FRMArchivo_Estado13", CIRecursos) & ": " & strNombreMostrar

                    ' Two images per formula: a 64x64 one for the selector dialog and a 24x24 one
                    ' for this form's list and the menus.
                    Dim auxImagenGrande As New Bitmap(64, 64)

                    Dim auxImagenMed As Bitmap = Nothing
                    Using gr = Graphics.FromImage(auxImagenGrande)
                        ' The example is used only if it passes the hash check; the last 28
                        ' characters are cut off before it is decoded.
                        If Not String.IsNullOrEmpty(fpfFormula.Ejemplo) AndAlso Criptografia.ValidaHashCadena(fpfFormula.Ejemplo) Then
                            'Añadimos la miniatura del ejemplo, si es que la tiene, en el centro de la imagen:
                            Dim strAuxParámetros As String = Criptografia.Cifrado(False, Criptografia.CambiaTerminacionB64(Strings.Left(fpfFormula.Ejemplo, fpfFormula.Ejemplo.Length - 28), False), Nothing, Nothing, Criptografia.Codificacion.B64)
                            ' A decode that returns "error" leaves auxImagenMed empty, so the
                            ' generated icon below is used instead.
                            If Not strAuxParámetros = "error" Then
                                Dim ppAuxParams As ParametrosPortables = Serializador.DeserializaParametrosPortables(SanearParametros(strAuxParámetros))
                                If Not String.IsNullOrEmpty(ppAuxParams.Informacion.MiniaturaFractalB64) Then
                                    Dim auxImagenPeque As Bitmap = Imagenes.DameImagenB64(ppAuxParams.Informacion.MiniaturaFractalB64)
                                    ' The example thumbnail is centred in the 64x64 image; a 24x24
                                    ' copy is made separately for the small image list.
                                    gr.DrawImage(auxImagenPeque, New PointF(CSng(auxImagenGrande.Width / 2 - auxImagenPeque.Width / 2), CSng(auxImagenGrande.Height / 2 - auxImagenPeque.Height / 2)))
                                    auxImagenMed = Imagenes.AjustarTamaño(Imagenes.DameImagenB64(ppAuxParams.Informacion.MiniaturaFractalB64), 24, 24)
                                End If
                            End If
                        End If

                        'Si no existe una miniatura de ejemplo, la creamos nosotros:
                        If IsNothing(auxImagenMed) Then
                            auxImagenMed = New Bitmap(24, 24)
                            Using gr2 = Graphics.FromImage(auxImagenMed)
                                gr2.SmoothingMode = SmoothingMode.HighQuality
                                gr2.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                                gr2.Clear(Color.Transparent)
                                ' Fills 23x23 with the formula's colour, then draws a 2-pixel
                                ' black frame at (1,1) sized 21x21 inside it.
                                gr2.FillRectangle(New SolidBrush(auxColores(intFormula)), New RectangleF(New PointF(0, 0), New SizeF(auxImagenMed.Width - 1, auxImagenMed.Height - 1)))
                                gr2.DrawRectangles(New Pen(Brushes.Black, 2), New RectangleF() {New RectangleF(New PointF(1, 1), New SizeF(auxImagenMed.Width - 3, auxImagenMed.Height - 3))})

                                ' Acronym: the formula file name without underscores, first two
                                ' characters; for example "ab_cd" gives "abcd" and then "ab".
                                Dim strAuxAcronimo As String = FRMFormula.DameNombreArchivoFormula(fpfFormula, False)
                                strAuxAcronimo = Replace(strAuxAcronimo, "_", Nothing)
                                strAuxAcronimo = Strings.Left(strAuxAcronimo, 2)

                                'Ahora en gde dibujamos el número de formula:
                                Dim fntAuxParams As New Font("Verdana", 10, FontStyle.Bold, GraphicsUnit.Pixel)
                                Dim sizParams As SizeF = TextRenderer.MeasureText(strAuxAcronimo, fntAuxParams)
                                ' The text is centred on the icon and moved 0.7 pixel to the
                                ' right.
                                gr2.DrawString(strAuxAcronimo, fntAuxParams, New SolidBrush(Color.Black), New PointF(CSng(auxImagenMed.Width / 2 - sizParams.Width / 2 + 0.7), CSng(auxImagenMed.Height / 2 - sizParams.Height / 2)))
                            End Using

                            ' The generated 24x24 icon is also centred on the 64x64 image, so both
                            ' image lists get an entry.
                            gr.DrawImage(auxImagenMed, New PointF(CSng(auxImagenGrande.Width / 2 - auxImagenMed.Width / 2), CSng(auxImagenGrande.Height / 2 - auxImagenMed.Height / 2)))
                        End If

                    End Using
                    strNombreMostrar = Recursos.GetString("General_Formula", CIRecursos) & " " & strNombreMostrar

                    DLGSelector.ILMiniaturasFormulas.Images.Add(fpfFormula.Nombre, auxImagenGrande)
                    ILMiniaturasFormulas.Images.Add(fpfFormula.Nombre, auxImagenMed)

                    ' The iteration operations are joined on one line, e.g. "z^2+c" and "z*2"
                    ' become "z^2+c ▪ z*2", and cut to 32 characters plus "..." when longer.
                    Dim strFuncionesIter As String = Replace(fpfFormula.OperacionesIter, vbNewLine, " ▪ ")
                    If strFuncionesIter.Length > 32 Then strFuncionesIter = Strings.Left(strFuncionesIter, 32) & "..."

                    LVFormulas.Items.Add(fpfFormula.Nombre, strNombreMostrar, fpfFormula.Nombre)
                    LVFormulas.Items(fpfFormula.Nombre).SubItems.Add(strFuncionesIter)
                    LVFormulas.Items(fpfFormula.Nombre).SubItems.Add(If(String.IsNullOrEmpty(fpfFormula.Clasificacion), Recursos.GetString("General_SinClasificar", CIRecursos), fpfFormula.Clasificacion))

                    'Añadimos el algortimo al menú de carga y borrado:
                    Dim tsiAuxCarpeta As ToolStripItem()
                    tsiAuxCarpeta = {}
                    ' Category submenus are named after the Clasificacion, so Find (top level
                    ' only) tells whether one was already made for an earlier formula.
                    If Not String.IsNullOrEmpty(fpfFormula.Clasificacion) Then tsiAuxCarpeta = MainFormInstance.SubmenuTipoFormula.DropDown.Items.Find(fpfFormula.Clasificacion, False)
                    Dim tsiAuxBorrar As ToolStripItem()
                    tsiAuxBorrar = {}
                    If Not String.IsNullOrEmpty(fpfFormula.Clasificacion) Then tsiAuxBorrar = MainFormInstance.SubmenuBorrarFormula.DropDown.Items.Find(fpfFormula.Clasificacion, False)

                    Dim tsmAuxCategoriaC As ToolStripMenuItem = Nothing
                    Dim tsmAuxCategoriaB As ToolStripMenuItem = Nothing

                    If Not IsNothing(tsiAuxCarpeta) AndAlso tsiAuxCarpeta.Length > 0 Then
                        tsmAuxCategoriaC = CType(tsiAuxCarpeta(0), ToolStripMenuItem)
                        tsmAuxCategoriaB = CType(tsiAuxBorrar(0), ToolStripMenuItem)
                    ElseIf Not String.IsNullOrEmpty(fpfFormula.Clasificacion) Then
                        ' First formula of a new category: a pair of submenus is created, one for
                        ' loading and one for deleting.
                        tsmAuxCategoriaC = New ToolStripMenuItem(fpfFormula.Clasificacion, Nothing, Nothing, fpfFormula.Clasificacion) With {.ImageScaling = ToolStripItemImageScaling.None}
                        tsmAuxCategoriaB = New ToolStripMenuItem(fpfFormula.Clasificacion, Nothing, Nothing, fpfFormula.Clasificacion) With {.ImageScaling = ToolStripItemImageScaling.None}

                        Dim imaBorrarC As New Bitmap(24, 24)
                        Using gr2 = Graphics.FromImage(imaBorrarC)
                            gr2.SmoothingMode = SmoothingMode.HighQuality
                            gr2.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                            gr2.Clear(Color.Transparent)
                            gr2.FillRectangle(New SolidBrush(auxColores(intFormula)), New RectangleF(New PointF(0, 0), New SizeF(imaBorrarC.Width - 1, imaBorrarC.Height - 1)))
                            gr2.DrawRectangles(New Pen(Brushes.Black, 2), New RectangleF() {New RectangleF(New PointF(1, 1), New SizeF(imaBorrarC.Width - 3, imaBorrarC.Height - 3))})

                            ' The category icon is drawn like the formula icon, but its acronym
                            ' comes from DameNombreArchivoFormula called with True, and it takes
                            ' the colour of the formula that created the category.
                            Dim strAuxAcronimo As String = FRMFormula.DameNombreArchivoFormula(fpfFormula, True)
                            strAuxAcronimo = Replace(strAuxAcronimo, "_", Nothing)
                            strAuxAcronimo = Strings.Left(strAuxAcronimo, 2)

                            'Ahora en gde dibujamos el número de formula:
                            Dim fntAuxParams As New Font("Verdana", 10, FontStyle.Bold, GraphicsUnit.Pixel)
                            Dim sizParams As SizeF = TextRenderer.MeasureText(strAuxAcronimo, fntAuxParams)
                            gr2.DrawString(strAuxAcronimo, fntAuxParams, New SolidBrush(Color.Black), New PointF(CSng(imaBorrarC.Width / 2 - sizParams.Width / 2 + 0.7), CSng(imaBorrarC.Height / 2 - sizParams.Height / 2)))
                        End Using

                        tsmAuxCategoriaC.Image = imaBorrarC
                        MainFormInstance.SubmenuTipoFormula.DropDown.Items.Add(tsmAuxCategoriaC)

                        ' The delete menu shows the same category icon in grey.
                        tsmAuxCategoriaB.Image = Imagenes.DameImagenEscalaGrises(imaBorrarC)
                        MainFormInstance.SubmenuBorrarFormula.DropDown.Items.Add(tsmAuxCategoriaB)
                    Else
                        tsmAuxCategoriaC = smnSMNSinClasificarC
                        tsmAuxCategoriaB = smnSMNSinClasificarB
                    End If

                    ' The item Name is the formula's Nombre, so the lines that follow look the
                    ' item up by that key.
                    tsmAuxCategoriaC.DropDown.Items.Add(New ToolStripMenuItem(strNombreMostrar, Nothing, evhCargarFormula, fpfFormula.Nombre))
                    tsmAuxCategoriaC.DropDown.Items(fpfFormula.Nombre).Tag = "NINGUNO = -1"
                    tsmAuxCategoriaC.DropDown.Items(fpfFormula.Nombre).Image = auxImagenMed
                    tsmAuxCategoriaC.DropDown.Items(fpfFormula.Nombre).ImageScaling = ToolStripItemImageScaling.None

                    tsmAuxCategoriaB.DropDown.Items.Add(New ToolStripMenuItem(strNombreMostrar, Nothing, evhBorrarFormula, fpfFormula.Nombre))
                    ' The tooltip keeps one line per operation, each cut to 32 characters plus
                    ' "...".
                    Dim auxToolTip() As String = Split(fpfFormula.OperacionesIter, vbNewLine)
                    For intLinea = 0 To auxToolTip.Length - 1
                        If auxToolTip(intLinea).Length > 32 Then auxToolTip(intLinea) = Strings.Left(auxToolTip(intLinea), 32) & "..."
                    Next
                    tsmAuxCategoriaB.DropDown.Items(fpfFormula.Nombre).ToolTipText = Join(auxToolTip, vbNewLine)
                    ' Built-in tooltips are turned off for the delete dropdown; the hover and
                    ' leave handlers attached below act on the item instead.
                    tsmAuxCategoriaB.DropDown.ShowItemToolTips = False
                    tsmAuxCategoriaB.DropDown.Items(fpfFormula.Nombre).Image = auxImagenMed
                    tsmAuxCategoriaB.DropDown.Items(fpfFormula.Nombre).ImageScaling = ToolStripItemImageScaling.None
                    AddHandler tsmAuxCategoriaB.DropDown.Items(fpfFormula.Nombre).MouseHover, MainFormInstance.ManejadorEventoToolStripMenuItem_Hover
                    AddHandler tsmAuxCategoriaB.DropDown.Items(fpfFormula.Nombre).MouseLeave, MainFormInstance.ManejadorEventoToolStripMenuItem_Leave

                    Dim strAuxNombreAlgoritmo As String = ("~Formula_" & FRMFormula.DameNombreArchivoFormula(fpfFormula, True)).ToLower
                    Diccionarios.AlgoritmoCargaNombre.Add(strAuxNombreAlgoritmo, Recursos.GetString("General_Formula", CIRecursos) & " " & fpfFormula.Nombre)
                End If
                ' Lets the splash text and the UI repaint between formulas during a long rebuild.
                Application.DoEvents()
            Next

            ' Index 1 puts the unclassified submenu straight after "* FFE", ahead of the separator
            ' and the categories.
            If smnSMNSinClasificarC.DropDown.Items.Count > 0 Then
                MainFormInstance.SubmenuTipoFormula.DropDown.Items.Insert(1, smnSMNSinClasificarC)
                MainFormInstance.SubmenuBorrarFormula.DropDown.Items.Insert(1, smnSMNSinClasificarB)
            End If
        Else
            'La Formula del sistema tenía errores, y no se ha podido cargar:
            FRMFormula.Habilitado = False

            FRMParametros.TCFractales.TabPages.Remove(FRMParametros.TPFormula)
            TCArchivo.TabPages.Remove(TPFormulas)
            MainFormInstance.SubmenuImportarFormulas.Visible = False
            MainFormInstance.SubmenuBorrarFormula.Visible = False
            MainFormInstance.SubmenuFormulasEjemplo.Visible = False
            MainFormInstance.TSSFormulas.Visible = False

            MainFormInstance.SubmenuVerEditorFormula.Visible = False
            MainFormInstance.SubmenuVerEditorFormula.ShortcutKeys = Keys.None
            MainFormInstance.SubmenuTipoFormula.Visible = False

            ' While the splash is still showing, the error goes to its status text; otherwise a
            ' message box shows the compilation output.
            If Not My.SplashScreenProperties.SplashClosing Then
                SplashScreenInstance.Texto = Recursos.GetString("FRMArchivo_Estado13", CIRecursos) & ": " & Recursos.GetString("FRMFormula_Errores01", CIRecursos)
            Else
                MsgBox(Recursos.GetString("FRMFormula_Errores02", CIRecursos) & " " & vbNewLine & _
                       vbNewLine & FRMFormula.InfoCompilacion, _
                       MsgBoxStyle.Exclamation, _
                       Recursos.GetString("General_Atencion", CIRecursos))
            End If
        End If

        ' Runs on both paths, before updates are resumed.
        InicializaControlesAlgoritmos()

        LVFormulas.EndUpdate()
        DLGSelector.LVElementos.EndUpdate()
        MainFormInstance.SubmenuTipoFormula.DropDown.ResumeLayout()
        MainFormInstance.SubmenuBorrarFormula.DropDown.ResumeLayout()
        CBFractales.ResumeLayout()
        DLGConfiguracion.CBFractales.ResumeLayout()
        FRMParametros.LBFormulas.ResumeLayout()

        MainFormInstance.SubmenuTipoFormula.Enabled = True
        MainFormInstance.SubmenuImportarFormulas.Enabled = True
        MainFormInstance.SubmenuBorrarFormula.Enabled = True
        CBFractales.Enabled = True
        DLGConfiguracion.CBFractales.Enabled = True
        FRMParametros.LBFormulas.Enabled = True
        LVFormulas.Enabled = True
        ' The select-all box is usable only when the list has rows, and it is always left
        ' unchecked.
        CHKSeleccionarTodasLasFormulas.Enabled = LVFormulas.Items.Count > 0
        BTNImportarFormulas.Enabled = True
        CHKSeleccionarTodasLasFormulas.Checked = False
    End Sub
#End Region

#Region "  Sección Archivo/Hibernaciones (Subrutina) "
    ''' <summary>
    ''' A double click does the same as the continue button.
    ''' </summary>
    Private Sub LVHibernaciones_DoubleClick(sender As Object, e As EventArgs) Handles LVHibernaciones.DoubleClick
        BTNContinuarHibernaciones_Click(sender, e)
    End Sub

    Friend Sub BTNContinuarHibernaciones_Click(sender As Object, e As EventArgs) Handles BTNContinuarHibernaciones.Click
        ' The flag stays True for the whole batch and is set back to False as the last step.
        auxCargandoHibernaciones = True
        LVHibernaciones.Enabled = False
        BTNContinuarHibernaciones.Enabled = False
        BTNDescartarHibernaciones.Enabled = False
        CHKSeleccionarTodosLosCalculos.Enabled = False

        ' Each selected row index is also its index in MainFormInstance.Hibernaciones.
        For Each intHibernacion As Integer In LVHibernaciones.SelectedIndices
            ' The file name is the text before the first "\" on the entry's first line, e.g.
            ' "calc.f2zh\rest" gives "calc.f2zh".
            Dim strNombreArchivo As String = Split(Split(MainFormInstance.Hibernaciones(intHibernacion), vbNewLine)(0), "\")(0)

            'El ALGORITMO debe estar caragado, si no es probable que se haya borrado por versiones supervisadas y las preferencias 
            FRMImportarParametros.ProcesarArchivoParametrosF2Zx(Rutas.CarpetaHibernacionesFF & "\" & strNombreArchivo)
            ' The file is processed first, then the parameters are loaded for the same index.
            CargarParametros(intHibernacion, Enumeraciones.OrigenCargaParametros.HIBERNADOS)
        Next

        For i As Integer = 0 To LVHibernaciones.Items.Count - 1
            LVHibernaciones.Items(i).Selected = False
        Next

        LVHibernaciones.Enabled = True
        CHKSeleccionarTodosLosCalculos.Enabled = True
        CHKSeleccionarTodosLosCalculos.Checked = False

        ' If the flag is set, the hibernation list is rebuilt once after all loads, and the flag
        ' is cleared.
        If auxActualizarHibernaciones Then
            BuscarArchivosHibernacion()
            auxActualizarHibernaciones = False
        End If

        ' If the File menu is open, its opening handler runs again so it reflects the new state.
        If MainFormInstance.MenuArchivo.DropDown.Visible Then
            MainFormInstance.MenuArchivo_DropDownOpening(Nothing, Nothing)
        End If
        auxCargandoHibernaciones = False
    End Sub

    Private Sub BTNDescartarHibernaciones_Click(sender As Object, e As EventArgs) Handles BTNDescartarHibernaciones.Click
        Dim auxPreguntaTodosLosCálculos As Boolean = False
        Dim strLstHibernDesc() As String = {}

        LVHibernaciones.Enabled = False
        BTNContinuarHibernaciones.Enabled = False
        BTNDescartarHibernaciones.Enabled = False
        CHKSeleccionarTodosLosCalculos.Enabled = False

        'Montores lista de elementos a descartar:
        For Each lviHibernacion As Integer In LVHibernaciones.SelectedIndices
            ' The array grows by one per selected row. Item names are stored rather than indices,
            ' because each discard removes a row and moves the indices of later rows; IndexOfKey
            ' finds the current one.
            ReDim Preserve strLstHibernDesc(strLstHibernDesc.Length)
            strLstHibernDesc(strLstHibernDesc.Length - 1) = LVHibernaciones.Items(lviHibernacion).Name
        Next

        'Borramos todos los elementos:
        LVHibernaciones.BeginUpdate()
        ' Each pass handles strLstHibernDesc(0) and then drops it, until the list is empty or the
        ' user aborts.
        While strLstHibernDesc.Length > 0
            ' After yes-to-all, the remaining items are discarded without asking.
            If Not auxPreguntaTodosLosCálculos Then
                'Generamos imagen para el mensaje:
                Dim imaFractalMini As New Bitmap(54, 54)
                Dim gd As Graphics = Graphics.FromImage(imaFractalMini)

                ' On the 54x54 image the thumbnail is drawn at (21,21) with size 24x24, and the
                ' question icon at (1,1) with size 32x32.
                Dim pto1 As New Point(CInt(imaFractalMini.Width / 2 - 6), CInt(imaFractalMini.Height / 2 - 6))
                Dim rec1 As New Rectangle(pto1, New Size(24, 24))
                Dim pto2 As New Point(CInt(imaFractalMini.Width / 2 - 26), CInt(imaFractalMini.Height / 2 - 26))
                Dim rec2 As New Rectangle(pto2, New Size(32, 32))

                gd.InterpolationMode = InterpolationMode.HighQualityBicubic
                gd.DrawImage(ILMiniaturasHibernaciones.Images(strLstHibernDesc(0)), rec1)
                gd.DrawImage(SystemIcons.Question.ToBitmap, rec2)
                gd.Dispose()

                ' A single item gets Yes/No only. Several items add yes-to-all and cancel, which answers no to all.
                Select Case New DLGMensajes(If(strLstHibernDesc.Length = 1, Enumeraciones.TipoDialogo.SI_NO, Enumeraciones.TipoDialogo.SI_NO_SITODO_CANCELAR), _
                                            Replace(Recursos.GetString("FRMArchivo_Mensaje18", CIRecursos), "###", UCase(Replace(UCase(strLstHibernDesc(0)), ".F2ZH", Nothing))) & "" & _
                                            vbNewLine & vbNewLine _
                                            & LVHibernaciones.Columns(1).Text & ": " & LVHibernaciones.Items(LVHibernaciones.Items.IndexOfKey(strLstHibernDesc(0))).SubItems(1).Text & ", " _
                                            & LCase(LVHibernaciones.Columns(2).Text) & ": " & LVHibernaciones.Items(LVHibernaciones.Items.IndexOfKey(strLstHibernDesc(0))).SubItems(2).Text & ", " _
                                            & LCase(LVHibernaciones.Columns(3).Text) & ": " & LVHibernaciones.Items(LVHibernaciones.Items.IndexOfKey(strLstHibernDesc(0))).SubItems(3).Text & ".", imaFractalMini, "", 0, False).DialogResult
                    Case DialogResult.Cancel
                    Case DialogResult.No  'Siguiente
                    Case DialogResult.Yes  'Aceptar
                        DescartarHibernacion(LVHibernaciones.Items.IndexOfKey(strLstHibernDesc(0)))
                    ' Retry is the yes-to-all answer: this item is discarded and the flag set, so
                    ' the later items skip the dialog.
                    Case DialogResult.Retry
                        DescartarHibernacion(LVHibernaciones.Items.IndexOfKey(strLstHibernDesc(0)))
                        auxPreguntaTodosLosCálculos = True
                    ' Abort empties the list and leaves the loop, so no other item is touched.
                    Case DialogResult.Abort  'No a todo
                        imaFractalMini.Dispose()
                        ReDim strLstHibernDesc(-1)
                        Exit While
                End Select
                imaFractalMini.Dispose()
            Else
                DescartarHibernacion(LVHibernaciones.Items.IndexOfKey(strLstHibernDesc(0)))
            End If
            ' Shifts every name one place left, then drops the last slot; for example {a,b,c}
            ' becomes {b,c,c} and then {b,c}. With one item the copy moves nothing and the ReDim
            ' to -1 leaves an empty array, which ends the loop.
            Array.Copy(strLstHibernDesc, 1, strLstHibernDesc, 0, strLstHibernDesc.Length - 1)
            ReDim Preserve strLstHibernDesc(strLstHibernDesc.Length - 2)
        End While

        ' Runs once, after every discard, rather than after each removal.
        ReorganizarImagenesHibernaciones()

        For i As Integer = 0 To LVHibernaciones.Items.Count - 1
            LVHibernaciones.Items(i).Selected = False
        Next

        LVHibernaciones.EndUpdate()
        LVHibernaciones.Enabled = True
        ' The select-all box is enabled only if rows remain, and it is left unchecked.
        CHKSeleccionarTodosLosCalculos.Enabled = LVHibernaciones.Items.Count > 0
        CHKSeleccionarTodosLosCalculos.Checked = False
    End Sub
#End Region

End Class
