' Event handlers for the palette, pattern and formula lists of this form.
' GuardaRestauraPaletasSeleccionadas locks the palette controls on this form, the main menu and
' several other forms while recording which palette name each picker shows, then unlocks them and
' reselects those names; it has to be called with True before it is called with False. The
' select-all checkboxes raise the shared SeleccionandoTodo flag while they change the list
' selection, so the SelectedIndexChanged handlers don't turn them Indeterminate halfway through.
' Each import handler takes a String array of paths as sender, or asks for files in a dialog.
' Pattern deletion prompts for one name at a time.
Imports System.IO
Imports System.Math
Imports System.Web.HttpUtility
Imports FFExplorer.Algoritmos
Imports FFExplorer.Almacenamiento
Imports FFExplorer.Colores
Imports FFExplorer.Configuracion
Imports FFExplorer.Efectos
Imports FFExplorer.Enumeraciones
Imports FFExplorer.FormulasPropias
Imports FFExplorer.Matematicas

Partial Friend Class FRMArchivo
    Inherits Form

#Region "PALETAS" ' ******************************************************************************************************************************************************************************

#Region "GuardaRestauraPaletasSeleccionadas"


    ''' <summary>
    ''' Called with True, it disables every palette picker and stores the selected names. Called
    ''' with False, it re-enables the pickers by their current contents and reselects the stored
    ''' names. The Static locals keep their values between the two calls. If the restore runs
    ''' without a save before it, every name is Nothing and each picker falls back to its default
    ''' choice.
    ''' </summary>
    Friend Sub GuardaRestauraPaletasSeleccionadas(ByVal Guardar As Boolean)

        Static SeleccionFRMEdicionLB As String
        Static SeleccionFRMEdicionCB As String
        Static SeleccionFRMAgregado As String
        Static SeleccionFRMRuido As String
        Static SeleccionFRMDiagrama As String
        Static SeleccionFRMPaletas As String

        Select Case Guardar
            Case True
                CBTipoPaleta.Enabled = False
                LVPaletas.Enabled = False
                CHKSeleccionarTodasLasPaletas.Enabled = False
                BTNBorrarPaletas.Enabled = False
                BTNImportarPaletas.Enabled = False
                MainFormInstance.SubmenuBorrarPaleta.Enabled = False
                MainFormInstance.SubmenuImportarPaletasColor.Enabled = False
                MainFormInstance.SubmenuAplicarPaleta.Enabled = False
                MainFormInstance.SubmenuLinealesColorearLineaDePaleta.Enabled = False
                FRMEdicion.CBTipoPaletaPrincipal.Enabled = False
                FRMEdicion.LBPaletas.Enabled = False
                FRMEdicion.BTNAplicarPaleta.Enabled = False
                FRMEdicion.CBTipoPaletaTrampa.Enabled = False
                FRMEdicion.CBPaletas.Enabled = False
                FRMEdicion.BTNAplicarTrampa.Enabled = False
                FRMAgregado.CBTipoPaleta.Enabled = False
                FRMAgregado.CBPaletas.Enabled = False
                FRMRuido.CBTipoPaleta.Enabled = False
                FRMRuido.CBPaletas.Enabled = False
                FRMDiagrama.CBTipoPaleta.Enabled = False
                FRMDiagrama.CBPaletas.Enabled = False
                FRMPaletas.CBPaletas.Enabled = False
                FRMPaletas.LBLCargarPaleta.Enabled = False
                ' A SelectedIndex of -1 means nothing is selected, so Nothing is stored and the
                ' restore step later uses the fallback choice instead.
                SeleccionFRMEdicionLB = If(FRMEdicion.LBPaletas.SelectedIndex > -1, FRMEdicion.LBPaletas.SelectedItem.ToString, Nothing)
                SeleccionFRMEdicionCB = If(FRMEdicion.CBPaletas.SelectedIndex > -1, FRMEdicion.CBPaletas.SelectedItem.ToString, Nothing)
                SeleccionFRMAgregado = If(FRMAgregado.CBPaletas.SelectedIndex > -1, FRMAgregado.CBPaletas.SelectedItem.ToString, Nothing)
                SeleccionFRMRuido = If(FRMRuido.CBPaletas.SelectedIndex > -1, FRMRuido.CBPaletas.SelectedItem.ToString, Nothing)
                SeleccionFRMDiagrama = If(FRMDiagrama.CBPaletas.SelectedIndex > -1, FRMDiagrama.CBPaletas.SelectedItem.ToString, Nothing)
                SeleccionFRMPaletas = If(FRMPaletas.CBPaletas.SelectedIndex > -1, FRMPaletas.CBPaletas.SelectedItem.ToString, Nothing)

            Case Else
                CBTipoPaleta.Enabled = True
                ' A list with no items stays disabled, so an empty palette set can't be clicked.
                LVPaletas.Enabled = If(LVPaletas.Items.Count > 0, True, False)
                ' Select-all is offered only when the list has items and the palette type combo is
                ' not on its first entry.
                CHKSeleccionarTodasLasPaletas.Enabled = If(LVPaletas.Enabled AndAlso CBTipoPaleta.SelectedIndex <> 0, True, False)
                BTNImportarPaletas.Enabled = True
                MainFormInstance.SubmenuBorrarPaleta.Enabled = True
                MainFormInstance.SubmenuImportarPaletasColor.Enabled = True
                ' Applying a palette needs a visible active view that is idle and not calculating.
                ' Its algorithm must also be neither special nor one with built-in colouring. Any
                ' one of these failing leaves the menu item disabled.
                MainFormInstance.SubmenuAplicarPaleta.Enabled = MainFormInstance.FRMActivo.Visible AndAlso MainFormInstance.FRMActivo.Tarea = Enumeraciones.TipoTarea.NINGUNA AndAlso
                                                                Not MainFormInstance.FRMActivo.CalculandoFractal AndAlso Not EsAlgoritmoEspecial(MainFormInstance.FRMActivo._Parametros.Algoritmo) AndAlso
                                                                Not TieneColoracionIntegrada(MainFormInstance.FRMActivo._Parametros.Algoritmo)
                MainFormInstance.SubmenuLinealesColorearLineaDePaleta.Enabled = True
                FRMEdicion.CBTipoPaletaPrincipal.Enabled = True
                FRMEdicion.LBPaletas.Enabled = If(FRMEdicion.LBPaletas.Items.Count > 0, True, False)
                FRMEdicion.BTNAplicarPaleta.Enabled = FRMEdicion.LBPaletas.Enabled

                ' The trap palette combo only makes sense for orbit traps other than NINGUNA and
                ' PATRON, so it is compared against those two trap names.
                Dim Trampa As String = FRMEdicion.DameNombreTrampaConfigurada
                FRMEdicion.CBTipoPaletaTrampa.Enabled = If((Trampa <> TipoTrampaNombre(AlgoritmoTrampaOrbital.NINGUNA) AndAlso _
                                                            Trampa <> TipoTrampaNombre(AlgoritmoTrampaOrbital.PATRON)), True, False)
                FRMEdicion.CBPaletas.Enabled = If(FRMEdicion.CBTipoPaletaTrampa.Enabled AndAlso FRMEdicion.CBPaletas.Items.Count > 0, True, False)
                FRMEdicion.PBVistaPreviaTiraColor.Enabled = FRMEdicion.CBPaletas.Enabled
                ' Applying the trap is possible when NINGUNA or PATRON is chosen, or when a trap
                ' palette is selected. The canvas must also be available and not processing, and
                ' the algorithm must be neither special nor of the 2D Mandelbox family.
                FRMEdicion.BTNAplicarTrampa.Enabled = (FRMEdicion.RBNinguna.Checked OrElse FRMEdicion.RBPatron.Checked OrElse (FRMEdicion.CBPaletas.Enabled AndAlso FRMEdicion.CBPaletas.SelectedIndex > -1)) AndAlso
                                                        MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) AndAlso Not EsAlgoritmoEspecial(MainFormInstance.FRMActivo._Parametros.Algoritmo) And
                                                        Not EsFamiliaMandelbox2D(MainFormInstance.FRMActivo._Parametros.Algoritmo) And Not MainFormInstance.FRMLienzoProcesandose
                FRMAgregado.CBTipoPaleta.Enabled = True
                FRMAgregado.CBPaletas.Enabled = If(FRMAgregado.CBPaletas.Items.Count > 0, True, False)
                FRMAgregado.BTNIniciar.Enabled = FRMAgregado.CBPaletas.Enabled
                FRMRuido.CBTipoPaleta.Enabled = True
                FRMRuido.CBPaletas.Enabled = If(FRMRuido.CBPaletas.Items.Count > 0, True, False)
                FRMRuido.BTNIniciar.Enabled = FRMRuido.CBPaletas.Enabled
                FRMDiagrama.CBTipoPaleta.Enabled = True
                FRMDiagrama.CBPaletas.Enabled = If(FRMDiagrama.CBPaletas.Items.Count > 0, True, False)
                FRMPaletas.CBPaletas.Enabled = If(FRMPaletas.CBPaletas.Items.Count > 0, True, False)
                FRMPaletas.LBLCargarPaleta.Enabled = FRMPaletas.CBPaletas.Enabled

                ' Each picker goes through the same restore steps. If the saved name is still in
                ' the list, it is selected again by index. If not, a first type entry selects the
                ' localized default palette and any other type selects item 0. Example: the saved
                ' name was deleted during the lock and the type combo is on its second entry, so
                ' the first palette gets selected.
                If FRMEdicion.LBPaletas.Enabled Then
                    ' VB compares a Nothing string as equal to an empty string, so an empty saved
                    ' name also counts as no selection here.
                    If SeleccionFRMEdicionLB <> Nothing AndAlso FRMEdicion.LBPaletas.Items.IndexOf(SeleccionFRMEdicionLB) > -1 Then
                        FRMEdicion.LBPaletas.SelectedIndex = FRMEdicion.LBPaletas.Items.IndexOf(SeleccionFRMEdicionLB)
                    Else
                        If FRMEdicion.CBTipoPaletaPrincipal.SelectedIndex = 0 Then
                            FRMEdicion.LBPaletas.SelectedItem = Recursos.GetString("General_STRPorDefecto", CIRecursos)
                        Else : FRMEdicion.LBPaletas.SelectedIndex = 0
                        End If
                    End If
                End If

                If FRMEdicion.CBPaletas.Enabled Then
                    If SeleccionFRMEdicionCB <> Nothing AndAlso FRMEdicion.CBPaletas.Items.IndexOf(SeleccionFRMEdicionCB) > -1 Then
                        FRMEdicion.CBPaletas.SelectedIndex = FRMEdicion.CBPaletas.Items.IndexOf(SeleccionFRMEdicionCB)
                    Else
                        If FRMEdicion.CBTipoPaletaTrampa.SelectedIndex = 0 Then
                            FRMEdicion.CBPaletas.SelectedItem = Recursos.GetString("General_STRPorDefecto", CIRecursos)
                        Else : FRMEdicion.CBPaletas.SelectedIndex = 0
                        End If
                    End If
                End If

                If FRMAgregado.CBPaletas.Enabled Then
                    If SeleccionFRMAgregado <> Nothing AndAlso FRMAgregado.CBPaletas.Items.IndexOf(SeleccionFRMAgregado) > -1 Then
                        FRMAgregado.CBPaletas.SelectedIndex = FRMAgregado.CBPaletas.Items.IndexOf(SeleccionFRMAgregado)
                    Else
                        If FRMAgregado.CBTipoPaleta.SelectedIndex = 0 Then
                            FRMAgregado.CBPaletas.SelectedItem = Recursos.GetString("General_STRPorDefecto", CIRecursos)
                        Else : FRMAgregado.CBPaletas.SelectedIndex = 0
                        End If
                    End If
                End If

                If FRMRuido.CBPaletas.Enabled Then
                    If SeleccionFRMRuido <> Nothing AndAlso FRMRuido.CBPaletas.Items.IndexOf(SeleccionFRMRuido) > -1 Then
                        FRMRuido.CBPaletas.SelectedIndex = FRMRuido.CBPaletas.Items.IndexOf(SeleccionFRMRuido)
                    Else
                        If FRMRuido.CBTipoPaleta.SelectedIndex = 0 Then
                            FRMRuido.CBPaletas.SelectedItem = Recursos.GetString("General_STRPorDefecto", CIRecursos)
                        Else : FRMRuido.CBPaletas.SelectedIndex = 0
                        End If
                    End If
                End If

                If FRMDiagrama.CBPaletas.Enabled Then
                    If SeleccionFRMDiagrama <> Nothing AndAlso FRMDiagrama.CBPaletas.Items.IndexOf(SeleccionFRMDiagrama) > -1 Then
                        FRMDiagrama.CBPaletas.SelectedIndex = FRMDiagrama.CBPaletas.Items.IndexOf(SeleccionFRMDiagrama)
                    Else
                        If FRMDiagrama.CBTipoPaleta.SelectedIndex = 0 Then
                            FRMDiagrama.CBPaletas.SelectedItem = Recursos.GetString("General_STRPorDefecto", CIRecursos)
                        Else : FRMDiagrama.CBPaletas.SelectedIndex = 0
                        End If
                    End If
                End If

                ' The palette editor works differently: with no saved name it clears the palette
                ' selection and selects the first theme, if there is one, instead of selecting a
                ' default palette.
                If FRMPaletas.CBPaletas.Enabled Then
                    If SeleccionFRMPaletas <> Nothing AndAlso FRMPaletas.CBPaletas.Items.IndexOf(SeleccionFRMPaletas) > -1 Then
                        FRMPaletas.CBPaletas.SelectedIndex = FRMPaletas.CBPaletas.Items.IndexOf(SeleccionFRMPaletas)
                    Else
                        FRMPaletas.CBPaletas.SelectedIndex = -1
                        If FRMPaletas.CBTemas.Items.Count > 0 Then FRMPaletas.CBTemas.SelectedIndex = 0
                    End If
                End If

                ' The names are cleared so that a later restore with no new save can't reselect
                ' stale names.
                SeleccionFRMEdicionLB = Nothing
                SeleccionFRMEdicionCB = Nothing
                SeleccionFRMAgregado = Nothing
                SeleccionFRMRuido = Nothing
                SeleccionFRMDiagrama = Nothing
                SeleccionFRMPaletas = Nothing
        End Select

    End Sub

#End Region

#Region "BTNImportarPaletas_Click"

    ''' <summary>
    ''' Code can pass file paths straight in by using a String array as sender. The type name is
    ''' compared because a real click sends the button. For a click, the user picks one or more
    ''' files, and an activity message stays open while ImportarPaletas runs.
    ''' </summary>
    Friend Sub BTNImportarPaletas_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNImportarPaletas.Click

        If sender.GetType.Name = GetType(String()).Name Then
            ImportarPaletas(sender, Nothing)
        Else
            ' Clearing FileName keeps the previous choice from being preselected, and the filter
            ' starts at its first entry.
            OFDImportarPaletas.FileName = Nothing
            OFDImportarPaletas.FilterIndex = 1
            OFDImportarPaletas.Filter = Recursos.GetString("FRMArchivo_Filtro01", CIRecursos)
            OFDImportarPaletas.Multiselect = True
            If OFDImportarPaletas.ShowDialog = DialogResult.OK Then
                MainFormInstance.MensajeImportacionArchivosJ = New DLGMensajes(TipoDialogo.ACTIVIDAD, Recursos.GetString("General_MensajeJ", CIRecursos), My.Resources.FFExplorer.ToBitmap,,, False)
                ImportarPaletas(OFDImportarPaletas.FileNames, Nothing)
                MainFormInstance.MensajeImportacionArchivosJ.Close()
                ' FileName holds the first selected file, so the next dialog opens in that file's
                ' folder.
                OFDImportarPaletas.InitialDirectory = Path.GetDirectoryName(OFDImportarPaletas.FileName)
            End If
        End If

    End Sub

#End Region

#Region "CHKSeleccionarTodasLasPaletas_CheckStateChanged"

    ''' <summary>
    ''' Indeterminate is set by the selection handlers when the user deselects part of a list, and
    ''' it must not change the selection, so it is skipped. Checked selects every item and unchecked
    ''' deselects every item. SeleccionandoTodo stays True during the loop so that each item's
    ''' selection change doesn't flip this checkbox back to Indeterminate.
    ''' </summary>
    Private Sub CHKSeleccionarTodasLasPaletas_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CHKSeleccionarTodasLasPaletas.CheckStateChanged

        SeleccionandoTodo = True
        If CHKSeleccionarTodasLasPaletas.CheckState <> CheckState.Indeterminate Then
            For i As Integer = 0 To LVPaletas.Items.Count - 1
                LVPaletas.Items(i).Selected = CHKSeleccionarTodasLasPaletas.Checked
            Next
        End If
        SeleccionandoTodo = False

    End Sub

#End Region

#End Region

#Region "PATRONES" ' *****************************************************************************************************************************************************************************

#Region "LVPatrones_SelectedIndexChanged"

    ''' <summary>
    ''' Delete is enabled when at least one pattern is selected. If select-all was checked and the
    ''' user's own change leaves fewer items selected than exist, the checkbox turns Indeterminate.
    ''' Example: 5 patterns all selected, one deselected, 4 &lt; 5. The check-state handler ignores
    ''' Indeterminate, so the selection is not changed again.
    ''' </summary>
    Private Sub LVPatrones_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LVPatrones.SelectedIndexChanged

        If LVPatrones.Enabled Then
            BTNBorrarPatrones.Enabled = LVPatrones.SelectedIndices.Count > 0
            If Not SeleccionandoTodo And CHKSeleccionarTodosLosPatrones.Checked AndAlso LVPatrones.SelectedIndices.Count < LVPatrones.Items.Count Then CHKSeleccionarTodosLosPatrones.CheckState = CheckState.Indeterminate
        End If

    End Sub

#End Region

#Region "CHKSeleccionarTodosLosPatrones_CheckStateChanged"

    ''' <summary>
    ''' Works the same way as the palette select-all handler, but for the pattern list.
    ''' </summary>
    Private Sub CHKSeleccionarTodosLosPatrones_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CHKSeleccionarTodosLosPatrones.CheckStateChanged

        SeleccionandoTodo = True
        If CHKSeleccionarTodosLosPatrones.CheckState <> CheckState.Indeterminate Then
            For i As Integer = 0 To LVPatrones.Items.Count - 1
                LVPatrones.Items(i).Selected = CHKSeleccionarTodosLosPatrones.Checked
            Next
        End If
        SeleccionandoTodo = False

    End Sub

#End Region

#Region "BTNImportarPatrones_Click"

    ''' <summary>
    ''' Works the same way as the palette import: a String array sender is imported directly, and
    ''' otherwise a multi-select dialog with the pattern filter is shown.
    ''' </summary>
    Friend Sub BTNImportarPatrones_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNImportarPatrones.Click

        If sender.GetType.Name = GetType(String()).Name Then
            ImportarPatrones(sender, Nothing)
        Else
            OFDImportarPatrones.FileName = Nothing
            OFDImportarPatrones.FilterIndex = 1
            OFDImportarPatrones.Filter = Recursos.GetString("FRMArchivo_Filtro02", CIRecursos)
            OFDImportarPatrones.Multiselect = True
            If OFDImportarPatrones.ShowDialog = DialogResult.OK Then
                MainFormInstance.MensajeImportacionArchivosJ = New DLGMensajes(TipoDialogo.ACTIVIDAD, Recursos.GetString("General_MensajeJ", CIRecursos), My.Resources.FFExplorer.ToBitmap,,, False)
                ImportarPatrones(OFDImportarPatrones.FileNames, Nothing)
                MainFormInstance.MensajeImportacionArchivosJ.Close()
                OFDImportarPatrones.InitialDirectory = Path.GetDirectoryName(OFDImportarPatrones.FileName)
            End If
        End If

    End Sub

#End Region

#Region "BTNBorrarPatrones_Click"

    ''' <summary>
    ''' Deletes the selected patterns after asking about each one by name. Patterns marked as in use
    ''' are only reported and never deleted. All pattern controls and menus stay disabled until the
    ''' loop is done.
    ''' </summary>
    Private Sub BTNBorrarPatrones_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNBorrarPatrones.Click

        Dim CancelarOperacion As Boolean = False
        ' A bound of -1 creates empty arrays, which grow by one slot per name through ReDim
        ' Preserve.
        Dim ArrayPatrones(-1) As String
        Dim ArrayPatronesEnUso(-1) As String
        TPPatrones.Cursor = Cursors.WaitCursor
        LVPatrones.Enabled = False
        FRMEdicion.LBPatrones.Enabled = False
        BTNBorrarPatrones.Enabled = False
        BTNImportarPatrones.Enabled = False
        CHKSeleccionarTodosLosPatrones.Enabled = False
        MainFormInstance.SubmenuBorrarPatron.Enabled = False
        MainFormInstance.SubmenuImportarPatrones.Enabled = False

        For Each Seleccionado As Integer In LVPatrones.SelectedIndices
            ' InStr is 1-based, so a result of 1 means the name starts with "*", which is the mark
            ' that puts a pattern on the in-use list.
            If InStr(LVPatrones.Items(Seleccionado).Text, "*") = 1 Then
                ReDim Preserve ArrayPatronesEnUso(ArrayPatronesEnUso.Length)
                ArrayPatronesEnUso(ArrayPatronesEnUso.Length - 1) = LVPatrones.Items(Seleccionado).Text
            Else
                ReDim Preserve ArrayPatrones(ArrayPatrones.Length)
                ArrayPatrones(ArrayPatrones.Length - 1) = LVPatrones.Items(Seleccionado).Text
            End If
        Next

        If ArrayPatronesEnUso.Length > 0 Then
            ' Several in-use names start on a new paragraph and are joined with ", ". Then the
            ' last separator is swapped for the localized conjunction. Example: "a, b, c" becomes
            ' Left up to the last separator, "a, b", plus Replace starting there, " y c", which
            ' gives "a, b y c".
            Dim LPatron As String = (If(ArrayPatronesEnUso.Length > 1, vbCrLf & vbCrLf, Nothing) & Join(ArrayPatronesEnUso, ", "))
            If InStr(LPatron, ", ") <> 0 Then LPatron = Strings.Left(LPatron, InStrRev(LPatron, ", ") - 1) & Replace(LPatron, ", ", " " & Recursos.GetString("General_Y", CIRecursos) & " ", InStrRev(LPatron, ", "), 1)
            ' The "###" placeholder in the localized message takes the list of names.
            MsgBox(Replace(Recursos.GetString("General_MensajeL", CIRecursos), "###", LPatron), MsgBoxStyle.Information, Recursos.GetString("General_Atencion", CIRecursos))
        End If

        ' Every list and drop-down that shows patterns is frozen here and resumed after the loop,
        ' so the deletions don't redraw each control over and over.
        LVPatrones.BeginUpdate()
        DLGSelector.LVElementos.BeginUpdate()
        FRMEdicion.LBPatrones.BeginUpdate()
        MainFormInstance.SubmenuBorrarPatron.DropDown.SuspendLayout()
        MainFormInstance.SubmenuAplicarTrampaOrbitalPatron.DropDown.SuspendLayout()
        Dim Mensaje As New DLGMensajes(TipoDialogo.ACTIVIDAD, Recursos.GetString("FRMArchivo_Mensaje01", CIRecursos), My.Resources.FFExplorer.ToBitmap,,, False)

        ' Each pass handles the first name only, then shifts the array left and shrinks it by one.
        ' Three names take three passes unless Abort empties the array first.
        Do While ArrayPatrones.Length > 0
            ' Lets the form process pending messages and repaint between prompts.
            Application.DoEvents()
            If Not CancelarOperacion Then
                ' Builds a 54x54 prompt icon. The pattern thumbnail is drawn at 24x24 on a
                ' transparency tile at (27-6, 27-6) = (21, 21), and a 32x32 question icon overlaps
                ' it at (27-26, 27-26) = (1, 1).
                Dim Icono As New Bitmap(54, 54)
                Dim G As Graphics = Graphics.FromImage(Icono)
                Dim RectPatron As New Rectangle(New Point((Icono.Width / 2) - 6, (Icono.Height / 2) - 6), New Size(24, 24))
                Dim RectAviso As New Rectangle(New Point((Icono.Width / 2) - 26, (Icono.Height / 2) - 26), New Size(32, 32))
                G.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                Using Pincel As New TextureBrush(My.Resources.TransparenciaMini)
                    G.FillRectangle(Pincel, RectPatron)
                End Using
                ' The thumbnail is looked up in the image list by the pattern name as its key.
                G.DrawImage(ILMiniaturasPatrones.Images(ArrayPatrones(0)), RectPatron)
                Using Aviso As Bitmap = SystemIcons.Question.ToBitmap
                    G.DrawImage(Aviso, RectAviso)
                End Using
                G.Dispose()

                ' When only one name is left, the dialog offers Yes or No. Otherwise it offers
                ' Yes, No, All and Cancel. Cancel and No both skip only the current name.
                Select Case New DLGMensajes(If(ArrayPatrones.Length = 1, TipoDialogo.SI_NO, TipoDialogo.SI_NO_SITODO_CANCELAR),
                                            Replace(Recursos.GetString("General_MensajeC", CIRecursos), "###", UCase(ArrayPatrones(0))), Icono).DialogResult
                    Case DialogResult.Cancel
                        Exit Select
                    Case DialogResult.No
                        Exit Select
                    ' Yes deletes only the current name, and the loop asks again for the next one.
                    Case DialogResult.Yes
                        BorrarPatron(ArrayPatrones(0))
                    ' Retry deletes the current name and sets CancelarOperacion. From then on the
                    ' Else branch deletes each remaining name without asking.
                    Case DialogResult.Retry
                        BorrarPatron(ArrayPatrones(0))
                        CancelarOperacion = True
                    ' Abort drops all remaining names and leaves the loop. The icon is disposed
                    ' here because the Dispose after the Select is skipped.
                    Case DialogResult.Abort
                        ReDim ArrayPatrones(-1)
                        Icono.Dispose()
                        Exit Do
                End Select
                Icono.Dispose()
            Else : BorrarPatron(ArrayPatrones(0))
            End If
            ' Shifts the remaining names down one place. With one name left, the copy length is 0
            ' and the ReDim to -1 leaves an empty array, which ends the loop.
            Array.Copy(ArrayPatrones, 1, ArrayPatrones, 0, ArrayPatrones.Length - 1)
            ReDim Preserve ArrayPatrones(ArrayPatrones.Length - 2)
        Loop

        ' The pattern images are reorganized once, after all deletions, and before the activity
        ' message closes.
        ReorganizarImagenesPatrones()
        Mensaje.Close()
        LVPatrones.EndUpdate()
        DLGSelector.LVElementos.EndUpdate()
        FRMEdicion.LBPatrones.EndUpdate()
        MainFormInstance.SubmenuBorrarPatron.DropDown.ResumeLayout()
        MainFormInstance.SubmenuAplicarTrampaOrbitalPatron.DropDown.ResumeLayout()
        ' The list is still disabled when the selection is cleared, so its SelectedIndexChanged
        ' handler does nothing and the delete button stays disabled. Unchecking select-all then
        ' runs its handler, which deselects an already empty selection.
        LVPatrones.SelectedItems.Clear()
        CHKSeleccionarTodosLosPatrones.Checked = False
        LVPatrones.Enabled = True
        FRMEdicion.LBPatrones.Enabled = True
        TPPatrones.Cursor = Cursors.Default
        BTNImportarPatrones.Enabled = True
        CHKSeleccionarTodosLosPatrones.Enabled = True
        MainFormInstance.SubmenuBorrarPatron.Enabled = True
        MainFormInstance.SubmenuImportarPatrones.Enabled = True

    End Sub

#End Region

#End Region

#Region "SUPERFORMULAS Y FORMULAS" ' **************************************************************************************************************************************************************

#Region "LVSuperFormulas_SelectedIndexChanged"

    ''' <summary>
    ''' Works the same way as the pattern list handler: it enables delete when something is selected
    ''' and turns select-all Indeterminate after a partial deselection.
    ''' </summary>
    Private Sub LVSuperFormulas_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LVSuperFormulas.SelectedIndexChanged

        If LVSuperFormulas.Enabled Then
            BTNBorrarSuperFormulas.Enabled = LVSuperFormulas.SelectedIndices.Count > 0
            If Not SeleccionandoTodo And CHKSeleccionarTodasLasSuperFormulas.Checked AndAlso LVSuperFormulas.SelectedIndices.Count < LVSuperFormulas.Items.Count Then CHKSeleccionarTodasLasSuperFormulas.CheckState = CheckState.Indeterminate
        End If

    End Sub

#End Region

#Region "LVFormulas_SelectedIndexChanged"

    ''' <summary>
    ''' Works the same way for the formula list and its own select-all checkbox.
    ''' </summary>
    Private Sub LVFormulas_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LVFormulas.SelectedIndexChanged

        If LVFormulas.Enabled Then
            BTNBorrarFormulas.Enabled = LVFormulas.SelectedIndices.Count > 0
            If Not SeleccionandoTodo And CHKSeleccionarTodasLasFormulas.Checked AndAlso LVFormulas.SelectedIndices.Count < LVFormulas.Items.Count Then CHKSeleccionarTodasLasFormulas.CheckState = CheckState.Indeterminate
        End If

    End Sub

#End Region

#Region "CHKSeleccionarTodasLasSuperFormulas_CheckStateChanged"

    ''' <summary>
    ''' Selects or deselects every superformula, unless the checkbox is Indeterminate, while
    ''' SeleccionandoTodo holds the selection handler back.
    ''' </summary>
    Private Sub CHKSeleccionarTodasLasSuperFormulas_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CHKSeleccionarTodasLasSuperFormulas.CheckStateChanged

        SeleccionandoTodo = True
        If CHKSeleccionarTodasLasSuperFormulas.CheckState <> CheckState.Indeterminate Then
            For i As Integer = 0 To LVSuperFormulas.Items.Count - 1
                LVSuperFormulas.Items(i).Selected = CHKSeleccionarTodasLasSuperFormulas.Checked
            Next
        End If
        SeleccionandoTodo = False

    End Sub

#End Region

#Region "CHKSeleccionarTodasLasFormulas_CheckStateChanged"

    ''' <summary>
    ''' Works the same way for the formula list.
    ''' </summary>
    Private Sub CHKSeleccionarTodasLasFormulas_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CHKSeleccionarTodasLasFormulas.CheckStateChanged

        SeleccionandoTodo = True
        If CHKSeleccionarTodasLasFormulas.CheckState <> CheckState.Indeterminate Then
            For i As Integer = 0 To LVFormulas.Items.Count - 1
                LVFormulas.Items(i).Selected = CHKSeleccionarTodasLasFormulas.Checked
            Next
        End If
        SeleccionandoTodo = False

    End Sub

#End Region

#Region "BTNImportarSuperFormulas_Click"

    ''' <summary>
    ''' Works the same way as the other imports: a String array sender goes straight to
    ''' ImportarSuperFormulas, and otherwise a multi-select dialog with the superformula filter is
    ''' shown. The next dialog then opens in the folder of the first chosen file.
    ''' </summary>
    Friend Sub BTNImportarSuperFormulas_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNImportarSuperFormulas.Click

        If sender.GetType.Name = GetType(String()).Name Then
            ImportarSuperFormulas(sender, Nothing)
        Else
            OFDImportarSuperFormulas.FileName = Nothing
            OFDImportarSuperFormulas.FilterIndex = 1
            OFDImportarSuperFormulas.Filter = Recursos.GetString("FRMArchivo_Filtro03", CIRecursos)
            OFDImportarSuperFormulas.Multiselect = True
            If OFDImportarSuperFormulas.ShowDialog = DialogResult.OK Then
                MainFormInstance.MensajeImportacionArchivosJ = New DLGMensajes(TipoDialogo.ACTIVIDAD, Recursos.GetString("General_MensajeJ", CIRecursos), My.Resources.FFExplorer.ToBitmap,,, False)
                ImportarSuperFormulas(OFDImportarSuperFormulas.FileNames, Nothing)
                MainFormInstance.MensajeImportacionArchivosJ.Close()
                OFDImportarSuperFormulas.InitialDirectory = Path.GetDirectoryName(OFDImportarSuperFormulas.FileName)
            End If
        End If

    End Sub

#End Region

#End Region

End Class
