' Handles the events of the file form: formula import, superformula deletion, the publish
' checkbox, a debug-only timing test of the fractal algorithms, the select-all tooltips and the
' palette list. Superformula deletion disables every list and menu that shows superformulas, in
' this form, FRMEdicion, DLGSelector and MainFormInstance. It then asks about each selected name
' in turn, calls BorrarSuperFormula and ReorganizarImagenesSuperFormulas, and only then re-enables
' those controls. The publish checkbox keeps FRMRegistrarParametros.CHKPublicar and the "/@" start
' parameter in step with its own state.
Imports FFExplorer.Comun
Imports FFExplorer.Enumeraciones
Imports FFExplorer.General
Imports BaseDatosFFExplorer.DAO
Imports BaseDatosFFExplorer.General
Imports System.Runtime.InteropServices

Partial Class FRMArchivo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' If sender is a string array (compared by type name), it is taken as the list of file paths
    ''' and handed to ImportarFormulas without showing a dialog, so code can call this handler
    ''' directly with paths; any other sender opens the file dialog.
    ''' </summary>
    Friend Sub BTNImportarFormulas_Click(sender As Object, e As EventArgs) Handles BTNImportarFormulas.Click
        If sender.GetType().Name = GetType(String()).Name Then
            ImportarFormulas(sender, Nothing)
        Else
            ' Clearing FileName stops the dialog from preselecting the last import, and
            ' FilterIndex 1 selects the first entry of the localized filter.
            OFDImportarFormulas.FileName = Nothing
            OFDImportarFormulas.FilterIndex = 1
            OFDImportarFormulas.Filter = Recursos.GetString("FRMArchivo_Filtro04", CIRecursos)
            OFDImportarFormulas.Multiselect = True
            If OFDImportarFormulas.ShowDialog = DialogResult.OK Then
                ' The activity dialog is stored on MainFormInstance rather than in a local, so it
                ' stays reachable while ImportarFormulas runs and is closed as soon as the import
                ' returns.
                MainFormInstance.MensajeImportacionArchivosJ = New DLGMensajes(TipoDialogo.ACTIVIDAD,
                                                                               Recursos.GetString("General_MensajeJ", CIRecursos),
                                                                               My.Resources.FFExplorer.ToBitmap,
                                                                               "", 0, False)
                ImportarFormulas(OFDImportarFormulas.FileNames, Nothing)
                MainFormInstance.MensajeImportacionArchivosJ.Close()
                ' With Multiselect on, FileName holds the first selected file, so the next dialog
                ' opens in that file's folder.
                OFDImportarFormulas.InitialDirectory = IO.Path.GetDirectoryName(OFDImportarFormulas.FileName)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sorts the selected superformulas into protected ones (name starting with "*") and deletable
    ''' ones. It reports the protected names in a single message, then confirms and deletes the rest
    ''' one by one, offering a delete-all answer when more than one remains.
    ''' </summary>
    Private Sub BTNBorrarSuperFormulas_Click(sender As Object, e As EventArgs) Handles BTNBorrarSuperFormulas.Click
        Dim SuperFormulasABorrar() As String = {}
        Dim SuperFormulasProtegidas() As String = {}
        ' Everything that could change or use the superformula list during deletion is disabled
        ' here and re-enabled at the end of the method, so the user cannot act on an item while it
        ' is being removed.
        TPSuperFormulas.Cursor = Cursors.WaitCursor
        LVSuperFormulas.Enabled = False
        FRMEdicion.LBSuperFormulas.Enabled = False
        BTNBorrarSuperFormulas.Enabled = False
        BTNImportarSuperFormulas.Enabled = False
        CHKSeleccionarTodasLasSuperFormulas.Enabled = False
        MainFormInstance.SubmenuBorrarSuperFormula.Enabled = False
        MainFormInstance.SubmenuImportarSuperFormulas.Enabled = False
        MainFormInstance.SubmenuAplicarTrampaOrbitalSuperForma.Enabled = False
        MainFormInstance.SubmenuAplicarDistanciaSuperFormas.Enabled = False
        For Each i As Integer In LVSuperFormulas.SelectedIndices
            'Comprueba si alguna de las superformulas seleccionadas está protegida.
            If InStr(LVSuperFormulas.Items(i).Text, "*") = 1 Then
                ' ReDim Preserve grows the array by one slot, and the name goes into the new last
                ' slot; the same pattern fills the deletable list below.
                ReDim Preserve SuperFormulasProtegidas(SuperFormulasProtegidas.Length)
                SuperFormulasProtegidas(SuperFormulasProtegidas.Length - 1) = LVSuperFormulas.Items(i).Text
            Else
                ReDim Preserve SuperFormulasABorrar(SuperFormulasABorrar.Length)
                SuperFormulasABorrar(SuperFormulasABorrar.Length - 1) = LVSuperFormulas.Items(i).Text
            End If
        Next i
        If SuperFormulasProtegidas.Length > 0 Then
            ' The two leading line breaks are added only when there are several names, so a list
            ' starts on its own line while a single name stays inline. For example,
            ' {"*A","*B","*C"} becomes two line breaks followed by "*A, *B, *C".
            Dim NombresDeLasSuperFormulasProtegidas As String = If(SuperFormulasProtegidas.Length > 1, vbCrLf & vbCrLf, Nothing) &
                                                                Join(SuperFormulasProtegidas, ", ")
            ' InStr returns a position, and any non-zero value counts as True, so this runs
            ' whenever at least two names were joined.
            If InStr(NombresDeLasSuperFormulasProtegidas, ", ") Then
                ' Swaps only the last ", " for the localized "and" word. Left keeps everything
                ' before that separator, and Replace with a start position returns the text from
                ' that position onward with one replacement. "*A, *B, *C" therefore becomes "*A,
                ' *B" plus " <and> *C".
                NombresDeLasSuperFormulasProtegidas = Strings.Left(NombresDeLasSuperFormulasProtegidas, InStrRev(NombresDeLasSuperFormulasProtegidas, ", ") - 1) &
                                                      Replace(NombresDeLasSuperFormulasProtegidas,
                                                              ", ",
                                                              $" {Recursos.GetString("General_Y", CIRecursos)} ",
                                                              InStrRev(NombresDeLasSuperFormulasProtegidas, ", "), 1)
            End If
            ' The "###" placeholder in the localized message receives the formatted list of
            ' protected names.
            MsgBox(Replace(Recursos.GetString("General_MensajeW", CIRecursos),
                           "###",
                           NombresDeLasSuperFormulasProtegidas),
                   MsgBoxStyle.Information,
                   Recursos.GetString("General_Atencion", CIRecursos))
        End If
        ' Redraw of the three lists and layout of the three menus stay suspended across the whole
        ' deletion loop and resume after it, so the controls are not repainted after each single
        ' deletion.
        LVSuperFormulas.BeginUpdate()
        DLGSelector.LVElementos.BeginUpdate()
        FRMEdicion.LBSuperFormulas.BeginUpdate()
        MainFormInstance.SubmenuBorrarSuperFormula.DropDown.SuspendLayout()
        MainFormInstance.SubmenuAplicarTrampaOrbitalSuperForma.DropDown.SuspendLayout()
        MainFormInstance.SubmenuAplicarDistanciaSuperFormas.DropDown.SuspendLayout()
        ' This activity dialog stays open through every confirmation and deletion and is closed
        ' only after the thumbnails have been reorganized.
        Dim MensajeEliminacionSuperFormula As New DLGMensajes(TipoDialogo.ACTIVIDAD,
                                                              Recursos.GetString("FRMArchivo_Mensaje01", CIRecursos),
                                                              My.Resources.FFExplorer.ToBitmap,
                                                              "", 0, False)
        ' Once set, the rest of the queue is deleted without asking again.
        Dim SiATodo As Boolean = False
        ' Each pass handles element 0 and then shifts the array left by one, so the loop ends when
        ' the queue is empty. An Abort answer empties the queue and leaves at once.
        Do Until SuperFormulasABorrar.Length = 0
            'Borra las superformulas seleccionadas de la lista y los diccionarios y actualiza la lista(s) de archivos.
            Application.DoEvents()
            If Not SiATodo Then
                ' Builds a 54x54 preview for the confirmation dialog. The thumbnail sits in a
                ' 24x24 box at (21,21), since 54/2-6 = 21. The question icon sits in a 32x32 box
                ' at (1,1), since 54/2-26 = 1. The icon is drawn last, so it covers the
                ' thumbnail's top-left corner.
                Using ImagenAMostrar As New Bitmap(54, 54)
                Dim GraficosImagen As Graphics = Graphics.FromImage(ImagenAMostrar)
                Dim RectangulodestinoIMagen As Rectangle = New Rectangle(New Point(ImagenAMostrar.Width / 2 - 6,
                                                                              ImagenAMostrar.Height / 2 - 6),
                                                                    New Size(24, 24))
                Dim RectanguloInterrogacion As Rectangle = New Rectangle(New Point(ImagenAMostrar.Width / 2 - 26,
                                                                              ImagenAMostrar.Height / 2 - 26),
                                                                    New Size(32, 32))
                GraficosImagen.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                ' The texture is painted under the thumbnail so that transparent areas of the
                ' thumbnail show a tiled background instead of empty pixels.
                Using Textura As Bitmap = My.Resources.TransparenciaMini, Pincel As New TextureBrush(Textura)
                    GraficosImagen.FillRectangle(Pincel, RectangulodestinoIMagen)
                End Using
                ' The thumbnail is looked up in ILMiniaturasSuperFormulas by a key equal to the
                ' superformula's name.
                GraficosImagen.DrawImage(ILMiniaturasSuperFormulas.Images(SuperFormulasABorrar(0)), RectangulodestinoIMagen)
                Using Interrogacion As Bitmap = SystemIcons.Question.ToBitmap
                    GraficosImagen.DrawImage(Interrogacion, RectanguloInterrogacion)
                End Using
                GraficosImagen.Dispose()
                ' With one name left, the dialog offers only Yes and No; with more, it uses the
                ' type that adds the delete-all and cancel answers. The name is shown upper-cased
                ' in the message.
                Select Case New DLGMensajes(If(SuperFormulasABorrar.Length = 1, TipoDialogo.SI_NO, TipoDialogo.SI_NO_SITODO_CANCELAR),
                                            Replace(Recursos.GetString("General_MensajeV", CIRecursos),
                                                    "###",
                                                    UCase(SuperFormulasABorrar(0))),
                                             ImagenAMostrar,
                                             "", 0, False).DialogResult
                    ' Cancel and No skip only the current superformula: it is still removed from
                    ' the queue below, and the next one is asked about.
                    Case Windows.Forms.DialogResult.Cancel
                    Case Windows.Forms.DialogResult.No
                    Case Windows.Forms.DialogResult.Yes
                        BorrarSuperFormula(SuperFormulasABorrar(0))
                    ' Retry is the result that deletes the current item and switches SiATodo on
                    ' for all remaining items.
                    Case Windows.Forms.DialogResult.Retry
                        BorrarSuperFormula(SuperFormulasABorrar(0))
                        SiATodo = True
                    ' Abort stops the whole operation; names still in the queue are not deleted.
                    Case Windows.Forms.DialogResult.Abort
                        SuperFormulasABorrar = {}
                        Exit Do
                End Select
                End Using
            Else
                BorrarSuperFormula(SuperFormulasABorrar(0))
            End If
            ' Drops the first element. {"a","b","c"} becomes {"b","c","c"} after the copy and
            ' {"b","c"} after the ReDim. With one element, the copy moves nothing and ReDim to -1
            ' leaves an empty array, which ends the loop.
            Array.Copy(SuperFormulasABorrar, 1, SuperFormulasABorrar, 0, SuperFormulasABorrar.Length - 1)
            ReDim Preserve SuperFormulasABorrar(SuperFormulasABorrar.Length - 2)
        Loop
        ' Runs once after the loop, whether or not anything was deleted.
        ReorganizarImagenesSuperFormulas()
        MensajeEliminacionSuperFormula.Close()
        LVSuperFormulas.EndUpdate()
        DLGSelector.LVElementos.EndUpdate()
        FRMEdicion.LBSuperFormulas.EndUpdate()
        MainFormInstance.SubmenuBorrarSuperFormula.DropDown.ResumeLayout()
        MainFormInstance.SubmenuAplicarTrampaOrbitalSuperForma.DropDown.ResumeLayout()
        MainFormInstance.SubmenuAplicarDistanciaSuperFormas.DropDown.ResumeLayout()
        ' Clears the selection and the select-all box so that no stale selection of deleted items
        ' remains.
        LVSuperFormulas.SelectedItems.Clear()
        CHKSeleccionarTodasLasSuperFormulas.Checked = False
        LVSuperFormulas.Enabled = True
        FRMEdicion.LBSuperFormulas.Enabled = True
        TPSuperFormulas.Cursor = Cursors.Default
        BTNImportarSuperFormulas.Enabled = True
        CHKSeleccionarTodasLasSuperFormulas.Enabled = True
        MainFormInstance.SubmenuBorrarSuperFormula.Enabled = True
        MainFormInstance.SubmenuAplicarTrampaOrbitalSuperForma.Enabled = True
        MainFormInstance.SubmenuAplicarDistanciaSuperFormas.Enabled = True
        MainFormInstance.SubmenuImportarSuperFormulas.Enabled = True
    End Sub

    ''' <summary>
    ''' Any state other than Unchecked triggers a connection check. Success forces Checked, so
    ''' Indeterminate also becomes Checked. Failure shows a tooltip and sets Indeterminate. Checked
    ''' is true for both of those states, so switching between them here does not raise
    ''' CheckedChanged again.
    ''' </summary>
    Friend Sub CHKPublicar_CheckedChanged(sender As Object, e As EventArgs) Handles CHKPublicar.CheckedChanged
        'Comprueba si hay conexión a Internet. Si no la hay, cancela el cambio de estado de CHKPublicar.
        If Not CHKPublicar.CheckState = CheckState.Unchecked Then
            Try
                CompruebaConexionAInternet()
                CHKPublicar.CheckState = CheckState.Checked
            Catch When Err.Number <> 0
                With New ToolTip With {.IsBalloon = False,
                                        .BackColor = ColorAzulClaro,
                                        .ToolTipTitle = Recursos.GetString("General_Atencion", CIRecursos),
                                        .ToolTipIcon = ToolTipIcon.Info}
                    ' The tooltip appears next to whichever publish control the user was working
                    ' with. That is this form's checkbox or the registration form's checkbox if
                    ' focused and checked, otherwise the main menu's send option under the menu's
                    ' X position. It shows for 3000 ms.
                    If (CHKPublicar.Focused = True And CHKPublicar.CheckState = CheckState.Checked) Then
                        .Show(Recursos.GetString("General_SinConexion", CIRecursos),
                              CHKPublicar,
                              New Point(0, 0),
                              3000)
                    ElseIf (FRMRegistrarParametros.CHKPublicar.Focused = True And FRMRegistrarParametros.CHKPublicar.CheckState = CheckState.Checked) Then
                        .Show(Recursos.GetString("General_SinConexion", CIRecursos),
                              FRMRegistrarParametros.CHKPublicar, New Point(0, 0), 3000)
                    ElseIf (MainFormInstance.MSPrincipal.Focus = True And MainFormInstance.SubmenuEnviarAlRegistrar.CheckState = CheckState.Checked) Then
                        .Show(Recursos.GetString("General_SinConexion", CIRecursos),
                              MainFormInstance.Espacio,
                              New Point(MainFormInstance.MenuConfiguracion.Bounds.X, 0),
                              3000)
                    End If
                    ' Indeterminate marks a publish request that could not be honoured; the Select
                    ' below treats it like Checked.
                    CHKPublicar.CheckState = CheckState.Indeterminate
                End With
            End Try
        End If
        With MainFormInstance
            ' The registration form's checkbox is updated only when its state differs, so it does
            ' not receive redundant state changes.
            If CHKPublicar.CheckState <> FRMRegistrarParametros.CHKPublicar.CheckState Then
                FRMRegistrarParametros.CHKPublicar.CheckState = CHKPublicar.CheckState
            End If
            ' Unchecked shows the link in bold blue (0,102,204) with the info panel and registers
            ' "/@" as False. Checked and Indeterminate show it in regular black without the panel
            ' and register "/@" as True, but only if BuscarParametroInicio does not already find
            ' it.
            Select Case CHKPublicar.CheckState
                Case CheckState.Unchecked
                    LNKPublicar.Font = New Font(LNKPublicar.Font, FontStyle.Bold)
                    Dim ColorEnlace As Color = Color.FromArgb(0, 102, 204)
                    LNKPublicar.LinkColor = ColorEnlace
                    LNKPublicar.VisitedLinkColor = ColorEnlace
                    LNKPublicar.ActiveLinkColor = ColorEnlace
                    PInfo.Visible = True
                    DLGConfiguracion.RegistrarParametro(False, "/@")
                Case Else
                    LNKPublicar.Font = New Font(LNKPublicar.Font, FontStyle.Regular)
                    LNKPublicar.LinkColor = Color.Black
                    LNKPublicar.VisitedLinkColor = Color.Black
                    LNKPublicar.ActiveLinkColor = Color.Black
                    PInfo.Visible = False
                    If Not .BuscarParametroInicio("/@") Then DLGConfiguracion.RegistrarParametro(True, "/@")
            End Select
        End With
    End Sub

    Private Sub FRMArchivo_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        'Ajusta el formulario a los bordes magnéticos de la ventana principal
        MainFormInstance.CompruebaCampoMagnetico({Me}, 35, 35)
    End Sub

    ''' <summary>
    ''' The efficiency-test button is enabled and shown only when BuildFind reports a DEBUG build.
    ''' The publish controls start hidden. Both tooltips wait 1 s before showing, stay up 10 s and
    ''' reappear with no delay.
    ''' </summary>
    Private Sub FRMArchivo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BTNTestEficiencia.Enabled = BuildFind.GetBuildType(Nothing) = BuildFind.ModosCompilacion.DEBUG
        BTNTestEficiencia.Visible = BTNTestEficiencia.Enabled
        With Me
            CHKPublicar.Visible = False
            LNKPublicar.Visible = False
            PInfo.Visible = False
            .Icon = My.Resources.Formularios
            With TTSeleccionaTodo
                .InitialDelay = 1000
                .AutoPopDelay = 10000
                .ReshowDelay = 0
                .IsBalloon = True
                .BackColor = ColorAzulClaro
            End With
            With TTImgAlertaTiempoCarga
                .InitialDelay = 1000
                .AutoPopDelay = 10000
                .ReshowDelay = 0
                .IsBalloon = True
                .BackColor = ColorAzulClaro
            End With
        End With
    End Sub

    ''' <summary>
    ''' Hides this form and times each qualifying entry of CBFractales by opening a new canvas
    ''' through BTNNuevoLienzo_Click. The time is read from the active form's Cronometro. The
    ''' results are sorted and written out as the text of a Visual Basic InfoAlgoritmos array
    ''' initializer, in a new file under RutaAplicacion.
    ''' </summary>
    Private Sub BTNTestEficiencia_Click(sender As Object, e As EventArgs) Handles BTNTestEficiencia.Click
        Visible = False
        Dim CuentaRepeticiones As Integer = 1
        Dim TiempoMedido As Integer = 0
        Dim InfoAlgoritmos(-1) As InfoAlgoritmo
        Dim Cancelar As Boolean = False
        For Each i In CBFractales.Items
            Dim Algoritmo As String = Nothing
            ' An entry is measured only if its lower-cased text contains "fórmula" and none of the
            ' listed words. "Fórmula X" is timed, while any entry containing "Lyapunov" or "IFS",
            ' or lacking "fórmula", is skipped.
            If Not (i.ToString.Contains("Bifurcation") OrElse
                    i.ToString.Contains("Bifurcación") OrElse
                    i.ToString.Contains("Lyapunov") OrElse
                    i.ToString.Contains("Mandelbox") OrElse
                    i.ToString.Contains("IFS") OrElse
                    i.ToString.ToLower.Contains("buddhabrot") OrElse
                    i.ToString.Contains("random") OrElse
                    i.ToString.Contains("aleatorio") OrElse
                    i.ToString.Contains("Lineal") OrElse
                    i.ToString.Contains("Linear") OrElse
                    Not i.ToString.ToLower.Contains("fórmula")) Then
                TiempoMedido = 0
                CBFractales.SelectedItem = i
                ' Runs CuentaRepeticiones times and sums the elapsed milliseconds; the stored
                ' TiempoCarga is the sum divided by the count. With 2 runs of 300 and 500 ms the
                ' result is 400.
                For j As Integer = 1 To CuentaRepeticiones
                    BTNNuevoLienzo_Click(Nothing, Nothing)
                    TiempoMedido += MainFormInstance.FRMActivo.Cronometro.ElapsedMilliseconds
                    Application.DoEvents()
                    If Cancelar Then MainFormInstance.FRMActivo.Close()
                    ' Forcing a collection and pausing 1 s between runs keeps leftovers from one
                    ' canvas from being timed in the next run.
                    GC.Collect()
                    Threading.Thread.Sleep(1000)
                Next
                Dim NumeroAlgoritmoFractal As AlgoritmoFractal = AlgoritmoFractal.NINGUNO
                ' The key comes from the display name. The enum value is looked up in the
                ' module-level Comun.InfoAlgoritmos, not the local array of the same name, and
                ' stays NINGUNO when no entry matches.
                Algoritmo = DameClaveAlgoritmoCargaNombre(i.ToString)
                Dim Posicion As Integer = Array.FindIndex(Comun.InfoAlgoritmos, Function(x) x.ClaveAlgoritmo = Algoritmo)
                If Posicion >= 0 Then NumeroAlgoritmoFractal = Comun.InfoAlgoritmos(Posicion).NumeroAlgoritmoFractal
                If Not Cancelar Then
                    ReDim Preserve InfoAlgoritmos(InfoAlgoritmos.Length)
                    InfoAlgoritmos(InfoAlgoritmos.Length - 1) = New InfoAlgoritmo With {.ClaveAlgoritmo = Algoritmo,
                                                                                        .TiempoCarga = TiempoMedido / CuentaRepeticiones,
                                                                                        .DescripcionAlgoritmo = CBFractales.SelectedItem.ToString,
                                                                                        .NumeroAlgoritmoFractal = NumeroAlgoritmoFractal}
                End If
            End If
        Next
        If Not IsNothing(InfoAlgoritmos) AndAlso
               InfoAlgoritmos.Length > 0 Then
            ' ComparadorTiempoDeCarga sets the order of the entries in the generated text.
            Array.Sort(InfoAlgoritmos, AddressOf ComparadorTiempoDeCarga)
            ' Doubled braces in the interpolated string produce a literal "{". Each entry is
            ' followed by ", " and a line break, except the last, which closes the array with "}".
            Dim texto As String = $"Friend InfoAlgoritmos() As InfoAlgoritmo = {{ 'Tiempos medios de carga de los algoritmos no aleatorios.{vbCrLf}"
            For i As Integer = 0 To InfoAlgoritmos.Length - 1
                texto &= $"New InfoAlgoritmo(""{InfoAlgoritmos(i).ClaveAlgoritmo}"", {InfoAlgoritmos(i).TiempoCarga}, ""{InfoAlgoritmos(i).DescripcionAlgoritmo}"", AlgoritmoFractal.{InfoAlgoritmos(i).NumeroAlgoritmoFractal.ToString}, Nothing, Nothing, Nothing, Nothing, Nothing){If(i <> InfoAlgoritmos.Length - 1, $", {vbCrLf}", "}")}"
            Next
            ' Date.Now.Ticks in the file name gives each test run its own file, so earlier results
            ' are not overwritten.
            Using w As New IO.StreamWriter(RutaAplicacion & "\InfoAlgoritmos-" & Date.Now.Ticks.ToString & ".txt")
                w.WriteLine(texto)
                w.Flush()
                w.Close()
            End Using
        End If
        Visible = True
        MsgBox("Test finalizado")
    End Sub

    ''' <summary>
    ''' Puts the list's item count into the "###" of the localized select-all text. For exactly one
    ''' item, it drops the last character of the localized "elements" word wherever it appears, so a
    ''' plural ending in s reads as singular. The text is set when the pointer hovers, so the count
    ''' is always current.
    ''' </summary>
    Private Sub CHKSeleccionarTodosLosParametrosRegistrados_MouseHover(sender As Object, e As EventArgs) Handles CHKSeleccionarTodosLosParametrosRegistrados.MouseHover
        Dim Texto As String = Replace(Recursos.GetString("General_SeleccionarTodo", CIRecursos), "###", LVParametrosRegistrados.Items.Count.ToString)
        If LVParametrosRegistrados.Items.Count = 1 Then
            Texto = Replace(Texto,
                            Recursos.GetString("General_Elementos", CIRecursos),
                            Strings.Left(Recursos.GetString("General_Elementos", CIRecursos),
                                   Recursos.GetString("General_Elementos", CIRecursos).Length - 1))
        End If
        TTSeleccionaTodo.SetToolTip(CHKSeleccionarTodosLosParametrosRegistrados, Texto)
    End Sub

    ''' <summary>
    ''' Same tooltip rule as the registered-parameters box, counting the items of
    ''' LVRecuperarParametros.
    ''' </summary>
    Private Sub CHKSeleccionarTodosLosPuntosDescartados_MouseHover(sender As Object, e As EventArgs) Handles CHKSeleccionarTodosLosPuntosDescartados.MouseHover
        Dim Texto As String = Replace(Recursos.GetString("General_SeleccionarTodo", CIRecursos), "###", LVRecuperarParametros.Items.Count.ToString)
        If LVRecuperarParametros.Items.Count = 1 Then
            Texto = Replace(Texto,
                            Recursos.GetString("General_Elementos", CIRecursos),
                            Strings.Left(Recursos.GetString("General_Elementos", CIRecursos),
                                   Recursos.GetString("General_Elementos", CIRecursos).Length - 1))
        End If
        TTSeleccionaTodo.SetToolTip(CHKSeleccionarTodosLosPuntosDescartados, Texto)
    End Sub

    ''' <summary>
    ''' Same tooltip rule, counting the palettes currently listed, which depend on the palette type
    ''' chosen.
    ''' </summary>
    Private Sub CHKSeleccionarTodasLasPaletas_MouseHover(sender As Object, e As EventArgs) Handles CHKSeleccionarTodasLasPaletas.MouseHover
        Dim Texto As String = Replace(Recursos.GetString("General_SeleccionarTodo", CIRecursos), "###", LVPaletas.Items.Count.ToString)
        If LVPaletas.Items.Count = 1 Then
            Texto = Replace(Texto,
                            Recursos.GetString("General_Elementos", CIRecursos),
                            Strings.Left(Recursos.GetString("General_Elementos", CIRecursos),
                                   Recursos.GetString("General_Elementos", CIRecursos).Length - 1))
        End If
        TTSeleccionaTodo.SetToolTip(CHKSeleccionarTodasLasPaletas, Texto)
    End Sub

    ''' <summary>
    ''' Same tooltip rule, counting LVPatrones.
    ''' </summary>
    Private Sub CHKSeleccionarTodosLosPatrones_MouseHover(sender As Object, e As EventArgs) Handles CHKSeleccionarTodosLosPatrones.MouseHover
        Dim Texto As String = Replace(Recursos.GetString("General_SeleccionarTodo", CIRecursos), "###", LVPatrones.Items.Count.ToString)
        If LVPatrones.Items.Count = 1 Then
            Texto = Replace(Texto,
                            Recursos.GetString("General_Elementos", CIRecursos),
                            Strings.Left(Recursos.GetString("General_Elementos", CIRecursos),
                                   Recursos.GetString("General_Elementos", CIRecursos).Length - 1))
        End If
        TTSeleccionaTodo.SetToolTip(CHKSeleccionarTodosLosPatrones, Texto)
    End Sub

    ''' <summary>
    ''' Same tooltip rule, counting LVSuperFormulas.
    ''' </summary>
    Private Sub CHKSeleccionarTodasLasSuperFormulas_MouseHover(sender As Object, e As EventArgs) Handles CHKSeleccionarTodasLasSuperFormulas.MouseHover
        Dim Texto As String = Replace(Recursos.GetString("General_SeleccionarTodo", CIRecursos), "###", LVSuperFormulas.Items.Count.ToString)
        If LVSuperFormulas.Items.Count = 1 Then
            Texto = Replace(Texto,
                            Recursos.GetString("General_Elementos", CIRecursos),
                            Strings.Left(Recursos.GetString("General_Elementos", CIRecursos),
                                   Recursos.GetString("General_Elementos", CIRecursos).Length - 1))
        End If
        TTSeleccionaTodo.SetToolTip(CHKSeleccionarTodasLasSuperFormulas, Texto)
    End Sub

    ''' <summary>
    ''' Same tooltip rule, counting LVFormulas.
    ''' </summary>
    Private Sub CHKSeleccionarTodasLasFormulas_MouseHover(sender As Object, e As EventArgs) Handles CHKSeleccionarTodasLasFormulas.MouseHover
        Dim Texto As String = Replace(Recursos.GetString("General_SeleccionarTodo", CIRecursos), "###", LVFormulas.Items.Count.ToString)
        If LVFormulas.Items.Count = 1 Then
            Texto = Replace(Texto,
                            Recursos.GetString("General_Elementos", CIRecursos),
                            Strings.Left(Recursos.GetString("General_Elementos", CIRecursos),
                                   Recursos.GetString("General_Elementos", CIRecursos).Length - 1))
        End If
        TTSeleccionaTodo.SetToolTip(CHKSeleccionarTodasLasFormulas, Texto)
    End Sub

    ''' <summary>
    ''' Rebuilds LVPaletas from the palette array chosen by the combo index: 0 built-in, 1 external,
    ''' 2 custom. Any other index leaves the list empty. Select-all is re-enabled only for external
    ''' and custom palettes that have items, and the delete button stays disabled here.
    ''' </summary>
    Private Sub CBTipoPaleta_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBTipoPaleta.SelectedIndexChanged
        Cursor = Cursors.WaitCursor
        CBTipoPaleta.Enabled = False
        CHKSeleccionarTodasLasPaletas.Enabled = False
        ' Select-all is cleared before the items are removed so that it never refers to palettes
        ' from the previous type.
        If CHKSeleccionarTodasLasPaletas.Checked Then CHKSeleccionarTodasLasPaletas.Checked = False
        BTNBorrarPaletas.Enabled = False
        BTNImportarPaletas.Enabled = False
        LVPaletas.BeginUpdate()
        LVPaletas.Enabled = False
        LVPaletas.Items.Clear()
        Select Case CBTipoPaleta.SelectedIndex
            Case 0
                'Paletas integradas
                LVPaletas.SmallImageList = ILMiniaturasPaletasIntegradas
                For i As Integer = 0 To MainFormInstance.PaletasIntegradas.Length - 1
                    ' Each name serves as item text, key and image key, so the image list swapped
                    ' in above must hold thumbnails under the same names.
                    LVPaletas.Items.Add(MainFormInstance.PaletasIntegradas(i),
                                        MainFormInstance.PaletasIntegradas(i),
                                        MainFormInstance.PaletasIntegradas(i))
                    ' The subitem is the first space-separated word of the tooltip of the menu
                    ' entry at the same index, so the array and that menu must list palettes in
                    ' the same order.
                    LVPaletas.Items(MainFormInstance.PaletasIntegradas(i)).SubItems.Add(Split(MainFormInstance.SubmenuAplicarPaletaIntegrada.DropDown.Items(i).ToolTipText, " ")(0))
                Next i
            Case 1
                'Paletas externas.
                LVPaletas.SmallImageList = ILMiniaturasPaletasExternas
                For i As Integer = 0 To MainFormInstance.PaletasExternas.Length - 1
                    LVPaletas.Items.Add(MainFormInstance.PaletasExternas(i),
                                        MainFormInstance.PaletasExternas(i),
                                        MainFormInstance.PaletasExternas(i))
                    LVPaletas.Items(MainFormInstance.PaletasExternas(i)).SubItems.Add(Split(MainFormInstance.SubmenuAplicarPaletaExterna.DropDown.Items(i).ToolTipText, " ")(0))
                Next i
                CHKSeleccionarTodasLasPaletas.Enabled = LVPaletas.Items.Count > 0
            Case 2
                'Paletas personalizadas.
                LVPaletas.SmallImageList = ILMiniaturasPaletasPersonalizadas
                For i As Integer = 0 To MainFormInstance.PaletasPersonalizadas.Length - 1
                    LVPaletas.Items.Add(MainFormInstance.PaletasPersonalizadas(i),
                                        MainFormInstance.PaletasPersonalizadas(i),
                                        MainFormInstance.PaletasPersonalizadas(i))
                    LVPaletas.Items(MainFormInstance.PaletasPersonalizadas(i)).SubItems.Add(Split(MainFormInstance.SubmenuAplicarPaletaPersonalizada.DropDown.Items(i).ToolTipText, " ")(0))
                Next i
                CHKSeleccionarTodasLasPaletas.Enabled = LVPaletas.Items.Count > 0
        End Select
        ' An empty list stays disabled.
        LVPaletas.Enabled = LVPaletas.Items.Count > 0
        LVPaletas.EndUpdate()
        CBTipoPaleta.Enabled = True
        BTNImportarPaletas.Enabled = True
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Selects the first fractal when the list opens with nothing selected, so a selection always
    ''' exists once the list is shown.
    ''' </summary>
    Private Sub CBFractales_DropDown(sender As Object, e As EventArgs) Handles CBFractales.DropDown
        If CBFractales.SelectedIndex = -1 Then CBFractales.SelectedIndex = 0
    End Sub

End Class
