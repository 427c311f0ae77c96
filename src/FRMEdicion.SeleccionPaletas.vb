' Palette selection for the edit form. Two handlers rebuild either the palette list (LBPaletas) or
' the trap palette combo (CBPaletas) from one of three palette collections on the main form,
' chosen by index in a type combo. A third handler turns the combo's chosen name into the
' PaletaTrampa object and refreshes its preview. The handlers share CargandoElementos, which
' blocks reentrant calls while a list is being rebuilt, and TraspasandoEstado, which separates
' changes the code makes itself from user edits. ActualizarVistaPreviaTrampa decides whether the
' trap preview timer must restart.
Imports FFExplorer.PaletaColor
Imports System.Drawing.Drawing2D
Imports FFExplorer.Enumeraciones
Imports System.IO

Partial Friend Class FRMEdicion
    Inherits System.Windows.Forms.Form

#Region "Trampa"
#End Region

    ''' <summary>
    ''' Resolves the selected name into PaletaTrampa, clamps the stored colour offset to the new
    ''' palette's length and sets the cursor of the colour strip to match. When the list has become
    ''' empty, it clears the trap preview instead.
    ''' </summary>
    Friend Sub CBPaletas_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBPaletas.SelectedIndexChanged

        ' Only a user-driven change moves a checked CHKVerTrampaActual to Indeterminate. Changes
        ' made while TraspasandoEstado is set leave the check box as it is.
        If Not TraspasandoEstado Then
            If CHKVerTrampaActual.Checked Then
                CHKVerTrampaActual.CheckState = CheckState.Indeterminate
            End If
        End If

        ' NombreElemento stays Nothing when nothing is selected, and the IsNothing test below
        ' keeps it from being used in that case.
        Dim NombreElemento As String = Nothing
        If CBPaletas.SelectedIndex > -1 Then NombreElemento = CBPaletas.SelectedItem.ToString

        If Not IsNothing(CBPaletas.SelectedItem) Then

            ' Names starting with "*" are matched against resource strings in the CIRecursos
            ' culture and loaded through the same key in the CIGuardar culture, so the shown name
            ' and the name passed to DamePaleta can differ. The item is upper-cased before
            ' comparison, so each resource text must match in its upper-case form.
            If NombreElemento.StartsWith("*") Then
                Select Case UCase(NombreElemento)
                    Case Recursos.GetString("General_STRPorDefecto", CIRecursos)
                        ' Only the default palette is built for the active canvas algorithm. Every
                        ' other named palette passes MANDELBROT.
                        PaletaTrampa = DamePaleta(Recursos.GetString("General_STRPorDefecto", CIGuardar), MainFormInstance.FRMActivo._Parametros.Algoritmo, True)
                    Case Recursos.GetString("General_PaletaAleatoriaRGB", CIRecursos)
                        ' For the random and editor palettes, when CHKVerTrampaActual is checked
                        ' and the active canvas's first trap already uses a palette with the same
                        ' stored name, that palette object is reused. Otherwise a new one is
                        ' generated, so the preview shows the canvas's actual colours rather than
                        ' fresh random ones.
                        If CHKVerTrampaActual.Checked And (MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Paleta.Nombre = Recursos.GetString("General_PaletaAleatoriaRGB", CIGuardar)) Then
                            PaletaTrampa = MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Paleta
                        Else
                            PaletaTrampa = DamePaleta(Recursos.GetString("General_PaletaAleatoriaRGB", CIGuardar), AlgoritmoFractal.MANDELBROT, True)
                        End If
                    Case Recursos.GetString("General_PaletaAleatoriaR", CIRecursos)
                        If CHKVerTrampaActual.Checked And (MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Paleta.Nombre = Recursos.GetString("General_PaletaAleatoriaR", CIGuardar)) Then
                            PaletaTrampa = MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Paleta
                        Else
                            PaletaTrampa = DamePaleta(Recursos.GetString("General_PaletaAleatoriaR", CIGuardar), AlgoritmoFractal.MANDELBROT, True)
                        End If
                    Case Recursos.GetString("General_PaletaAleatoriaG", CIRecursos)
                        If CHKVerTrampaActual.Checked And (MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Paleta.Nombre = Recursos.GetString("General_PaletaAleatoriaG", CIGuardar)) Then
                            PaletaTrampa = MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Paleta
                        Else
                            PaletaTrampa = DamePaleta(Recursos.GetString("General_PaletaAleatoriaG", CIGuardar), AlgoritmoFractal.MANDELBROT, True)
                        End If
                    Case Recursos.GetString("General_PaletaAleatoriaB", CIRecursos)
                        If CHKVerTrampaActual.Checked And (MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Paleta.Nombre = Recursos.GetString("General_PaletaAleatoriaB", CIGuardar)) Then
                            PaletaTrampa = MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Paleta
                        Else
                            PaletaTrampa = DamePaleta(Recursos.GetString("General_PaletaAleatoriaB", CIGuardar), AlgoritmoFractal.MANDELBROT, True)
                        End If
                    Case Recursos.GetString("General_PaletaAleatoriaBYN", CIRecursos)
                        If CHKVerTrampaActual.Checked And (MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Paleta.Nombre = Recursos.GetString("General_PaletaAleatoriaBYN", CIGuardar)) Then
                            PaletaTrampa = MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Paleta
                        Else
                            PaletaTrampa = DamePaleta(Recursos.GetString("General_PaletaAleatoriaBYN", CIGuardar), AlgoritmoFractal.MANDELBROT, True)
                        End If
                    Case Recursos.GetString("General_PaletaEditor", CIRecursos)
                        If CHKVerTrampaActual.Checked And (MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Paleta.Nombre = Recursos.GetString("General_PaletaEditor", CIGuardar)) Then
                            PaletaTrampa = MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Paleta
                        Else
                            PaletaTrampa = DamePaleta(Recursos.GetString("General_PaletaEditor", CIGuardar), AlgoritmoFractal.MANDELBROT, True)
                        End If
                    ' Banded, continuous and rainbow palettes are always rebuilt, whatever the
                    ' check box state.
                    Case Recursos.GetString("General_PaletaBandeadaV0", CIRecursos)
                        PaletaTrampa = DamePaleta(Recursos.GetString("General_PaletaBandeadaV0", CIGuardar), AlgoritmoFractal.MANDELBROT, True)
                    Case Recursos.GetString("General_PaletaContinuaV0", CIRecursos)
                        PaletaTrampa = DamePaleta(Recursos.GetString("General_PaletaContinuaV0", CIGuardar), AlgoritmoFractal.MANDELBROT, True)
                    Case Recursos.GetString("General_PaletaBandeada", CIRecursos)
                        PaletaTrampa = DamePaleta(Recursos.GetString("General_PaletaBandeada", CIGuardar), AlgoritmoFractal.MANDELBROT, True)
                    Case Recursos.GetString("General_PaletaContinua", CIRecursos)
                        PaletaTrampa = DamePaleta(Recursos.GetString("General_PaletaContinua", CIGuardar), AlgoritmoFractal.MANDELBROT, True)
                    Case Recursos.GetString("General_PaletaArcoiris", CIRecursos)
                        PaletaTrampa = DamePaleta(Recursos.GetString("General_PaletaArcoiris", CIGuardar), AlgoritmoFractal.MANDELBROT, True)
                End Select
            Else
                ' Names without "*" come from files. Type index 1 loads through DamePaleta with
                ' NINGUNO and False, and index 2 reads the colours and the blend of an .F2CC file
                ' directly.
                Select Case CBTipoPaletaTrampa.SelectedIndex
                    Case 1
                        Try
                            PaletaTrampa = DamePaleta(NombreElemento, AlgoritmoFractal.NINGUNO, False)
                            ' A palette with zero colours is turned into error 5, so it takes the
                            ' same Catch path as an exception thrown while loading.
                            If PaletaTrampa.Longitud = 0 Then Err.Raise(5)

                        Catch When Err.Number <> 0
                            ' The message depends on whether the .F2C file exists:
                            ' FRMEdicion_Mensaje01 when it is present and FRMEdicion_Mensaje02
                            ' when it is missing, each with "###" replaced by the name. Either
                            ' way, the default palette is loaded afterwards.
                            If (New FileInfo(CarpetaPaletasFF & "\" & NombreElemento & ".F2C")).Exists Then
                                MsgBox(Replace(Recursos.GetString("FRMEdicion_Mensaje01", CIRecursos), "###", NombreElemento), MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
                            Else
                                MsgBox(Replace(Recursos.GetString("FRMEdicion_Mensaje02", CIRecursos), "###", NombreElemento), MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
                            End If

                            PaletaTrampa = DamePaleta(Recursos.GetString("General_STRPorDefecto", CIGuardar), MainFormInstance.FRMActivo._Parametros.Algoritmo, True)
                        End Try
                    Case 2
                        Try
                            ' Double quotes are stripped from the name only when building the
                            ' .F2CC path, while the Paleta keeps the name as listed. Both the
                            ' colour array and the ColorBlend come from that one file.
                            Dim ColoresPaleta() As Color = FRMArchivo.DameColoresDeArchivo_F2C_F2CC(CarpetaPaletasFF & "\" & Replace(NombreElemento, """", "") & ".F2CC")
                            Dim Mezclador As ColorBlend = FRMArchivo.DameMezcladorDeArchivo_F2CC(CarpetaPaletasFF & "\" & Replace(NombreElemento, """", "") & ".F2CC")
                            PaletaTrampa = New PaletaColor.Paleta(NombreElemento, ColoresPaleta, , Mezclador)

                            ' As with type 1, an empty palette is routed to the Catch block
                            ' through error 5.
                            If PaletaTrampa.Longitud = 0 Then Err.Raise(5)

                        Catch When Err.Number <> 0
                            ' The same file-exists test as type 1, but on the quote-stripped .F2CC
                            ' path.
                            If (New FileInfo(CarpetaPaletasFF & "\" & Replace(NombreElemento, """", "") & ".F2CC")).Exists Then
                                MsgBox(Replace(Recursos.GetString("FRMEdicion_Mensaje01", CIRecursos), "###", NombreElemento), MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
                            Else
                                MsgBox(Replace(Recursos.GetString("FRMEdicion_Mensaje02", CIRecursos), "###", NombreElemento), MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
                            End If
                            PaletaTrampa = DamePaleta(Recursos.GetString("General_STRPorDefecto", CIGuardar), MainFormInstance.FRMActivo._Parametros.Algoritmo, True)
                        End Try
                End Select
            End If

            ' Calling Stop and then Start restarts the timer's interval, so quick successive
            ' selections postpone the preview refresh until the selection stops changing.
            If ActualizarVistaPreviaTrampa() Then
                TemporizadorTrampa.Stop()
                TemporizadorTrampa.Start()
            End If

            ' Keeps the offset within plus or minus Longitud while preserving its sign. For
            ' example, an offset of -9 with a 5-colour palette becomes -5, and 9 becomes 5.
            If Math.Abs(DesplazamientoPaletaTrampa) > PaletaTrampa.Longitud Then DesplazamientoPaletaTrampa = If(DesplazamientoPaletaTrampa < 0, -PaletaTrampa.Longitud, PaletaTrampa.Longitud)

            ' A single-colour palette cannot be shifted, so it gets the default cursor. At the
            ' positive limit only PanWest is offered, at the negative limit only PanEast, and
            ' NoMoveHoriz anywhere in between.
            If PaletaTrampa.Longitud = 1 Then
                PBVistaPreviaTiraColor.Cursor = System.Windows.Forms.Cursors.Default
            Else
                If DesplazamientoPaletaTrampa >= PaletaTrampa.Longitud Then
                    PBVistaPreviaTiraColor.Cursor = Cursors.PanWest
                ElseIf DesplazamientoPaletaTrampa <= -PaletaTrampa.Longitud Then
                    PBVistaPreviaTiraColor.Cursor = Cursors.PanEast
                Else
                    PBVistaPreviaTiraColor.Cursor = Cursors.NoMoveHoriz
                End If
            End If

            ' The offset is applied only after clamping, so the palette never receives a value
            ' outside its length.
            PaletaTrampa.Desplazamiento = DesplazamientoPaletaTrampa

            ' Leaving here keeps a successful selection from reaching the empty-list handling
            ' below.
            Exit Sub
        End If

        'La lista pasa a estar vacía
        If Not (DameNombreTrampaConfigurada() = TipoTrampaNombre(AlgoritmoTrampaOrbital.PATRON)) Then
            ' The list is empty at this point. Unless the configured trap is PATRON, the preview
            ' image is removed and its border turns red (230, 45, 45).
            PBVistaPreviaTrampa.Image = Nothing
            PBVistaPreviaTrampa.Cursor = Cursors.Default
            PBordeVistaPreviaTrampa.BackColor = Color.FromArgb(230, 45, 45)
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the trap preview must be redrawn. That requires a requested trap other
    ''' than NINGUNA plus any of these: no MBTrampa bitmap yet; the check box is unchecked and the
    ''' request differs from TrampaVistaPrevia; the check box is checked, the canvas is available,
    ''' and either the request or the preview differs from the canvas's traps; or a PATRON request
    ''' whose stored pattern hash differs from PatronMB. Trampa.Equals compares arrays, which is why
    ''' single traps are wrapped in one-element arrays.
    ''' </summary>
    Private Function ActualizarVistaPreviaTrampa() As Boolean

        ActualizarVistaPreviaTrampa = False

        Dim TrampaSolicitada As Trampa = DameTrampaConfigurada()

        If Not TrampaSolicitada.Tipo = AlgoritmoTrampaOrbital.NINGUNA Then
            If IsNothing(MBTrampa) OrElse
                ((Not CHKVerTrampaActual.Checked AndAlso (Not Trampa.Equals({TrampaSolicitada}, {TrampaVistaPrevia}))) OrElse
                ((CHKVerTrampaActual.Checked AndAlso MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo)) AndAlso (Not Trampa.Equals({TrampaSolicitada}, MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas))) OrElse
                ((CHKVerTrampaActual.Checked AndAlso MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo)) AndAlso (Not Trampa.Equals({TrampaVistaPrevia}, MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas))) OrElse
                ((TrampaSolicitada.Tipo = AlgoritmoTrampaOrbital.PATRON AndAlso (Not MainFormInstance.Imagenes.CompararHash(MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).PatronMB, MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Patron))))) Then

                ActualizarVistaPreviaTrampa = True
            End If
        End If

        ' The Trampa built by DameTrampaConfigurada is only needed for these comparisons and is
        ' disposed before returning.
        If Not IsNothing(TrampaSolicitada) Then TrampaSolicitada.Dispose()

    End Function

    ''' <summary>
    ''' Rebuilds LBPaletas from the collection chosen by CBTipoPaletaPrincipal, selects a starting
    ''' item and decides whether the apply button is enabled.
    ''' </summary>
    Private Sub CBTipoPaletaPrincipal_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBTipoPaletaPrincipal.SelectedIndexChanged

        ' Calls raised while a list is being rebuilt are ignored. The flag is set below for the
        ' whole rebuild.
        If CargandoElementos Then Exit Sub

        If Not TraspasandoEstado Then
            ' Unlike the trap handler, a user change here unchecks CHKVerPaletaActual outright
            ' instead of setting it to Indeterminate.
            If CHKVerPaletaActual.Checked Then CHKVerPaletaActual.CheckState = CheckState.Unchecked
        End If

        CargandoElementos = True

        Me.Cursor = Cursors.WaitCursor

        ' The list and related controls stay disabled while items are replaced, and are re-enabled
        ' once filling ends.
        LBPaletas.SuspendLayout()
        LBPaletas.Enabled = False
        LBPaletas.Items.Clear()
        CHKVerPaletaActual.Enabled = False
        CHKVerPaletaActual.BackColor = Color.Transparent
        CBTipoPaletaPrincipal.Enabled = False
        BTNAplicarPaleta.Enabled = False

        ' Index 0 is integrated, 1 external and 2 custom. Any other index leaves the list empty.
        Select Case CBTipoPaletaPrincipal.SelectedIndex
            Case 0
                For i2 As Integer = 0 To MainFormInstance.PaletasIntegradas.Length - 1
                    LBPaletas.Items.Add(MainFormInstance.PaletasIntegradas(i2))
                Next
            Case 1
                For i2 As Integer = 0 To MainFormInstance.PaletasExternas.Length - 1
                    LBPaletas.Items.Add(MainFormInstance.PaletasExternas(i2))
                Next
            Case 2
                For i2 As Integer = 0 To MainFormInstance.PaletasPersonalizadas.Length - 1
                    LBPaletas.Items.Add(MainFormInstance.PaletasPersonalizadas(i2))
                Next
        End Select
        CHKVerPaletaActual.Enabled = True
        PonerBackColorChk(CHKVerPaletaActual)
        CBTipoPaletaPrincipal.Enabled = True
        LBPaletas.Enabled = True
        LBPaletas.ResumeLayout()
        Me.Cursor = Cursors.Default

        CargandoElementos = False

        ' The tooltip is removed here and set again only when the list has items.
        TTSelectorPaleta.RemoveAll()

        If LBPaletas.Items.Count > 0 Then
            ' Restores the MBPaleta image if an earlier empty list cleared the preview.
            If IsNothing(PBVistaPreviaPaleta.Image) Then PBVistaPreviaPaleta.Image = MBPaleta

            ' While CHKVerPaletaActual is checked, TraspasandoEstado is raised for the selection
            ' made on the next line, so that change counts as a state transfer. The previous value
            ' is restored afterwards.
            Dim EstadoTraspasandoAnterior As Boolean = TraspasandoEstado
            If CHKVerPaletaActual.Checked Then TraspasandoEstado = True
            ' Integrated lists start on the default palette. IndexOf gives -1 when that name is
            ' absent, which leaves nothing selected. The other lists start on their first item.
            LBPaletas.SelectedIndex = If(CBTipoPaletaPrincipal.SelectedIndex = 0, LBPaletas.Items.IndexOf(Recursos.GetString("General_STRPorDefecto", CIRecursos)), 0)
            If CHKVerPaletaActual.Checked Then TraspasandoEstado = EstadoTraspasandoAnterior
            LBPaletas.Enabled = True

            Dim FA As AlgoritmoFractal = MainFormInstance.FRMActivo._Parametros.Algoritmo
            Dim AlgoritmoEspecial As Boolean = EsAlgoritmoEspecial(FA)
            ' This local reflects FRMLienzoProcesandose, not the active form's own
            ' CalculandoFractal property, which is tested separately below.
            Dim CalculandoFractal As Boolean = MainFormInstance.FRMLienzoProcesandose()
            Dim ComponenteLyapunov As Boolean = EsComponenteLyapunov(FA)

            If MainFormInstance.FRMActivo.Visible AndAlso
                Not MainFormInstance.FRMLienzoProcesandose() AndAlso
                Not MainFormInstance.FRMActivo.CalculandoFractal Then

                ' Apply needs a selection and an idle canvas. Algorithms that are special or have
                ' built-in colouring accept only the default palette; for example, a special
                ' algorithm with any other palette selected leaves the button disabled.
                BTNAplicarPaleta.Enabled = (LBPaletas.Enabled AndAlso LBPaletas.SelectedIndex > -1) AndAlso
                                             (Not CalculandoFractal AndAlso
                                                ((Not AlgoritmoEspecial AndAlso Not TieneColoracionIntegrada(FA)) OrElse
                                                ((AlgoritmoEspecial OrElse TieneColoracionIntegrada(FA)) AndAlso (LBPaletas.SelectedItem.ToString = Recursos.GetString("General_STRPorDefecto", CIRecursos)))))

            Else
                BTNAplicarPaleta.Enabled = False
            End If

            TTSelectorPaleta.SetToolTip(PBVistaPreviaPaleta, Recursos.GetString("FRMEdicion_ToolTipTextoPaletas", CIRecursos))
        Else
            ' With an empty list, the value labels are reset to "0". Each is right-aligned to the
            ' preview's right edge by subtracting its width from that edge.
            LBPaletas.Enabled = False
            PBVistaPreviaPaleta.Image = Nothing
            If Me.Visible Then BTNAplicarPaleta.Enabled = False
            PBVistaPreviaPaleta.Cursor = Cursors.Default
            PBordeVistaPreviaPaleta.BackColor = Color.FromArgb(230, 45, 45)
            LBLValorDesplazamientoPaleta.Text = "0"
            LBLValorDesplazamientoPaleta.Left = PBVistaPreviaPaleta.Left + PBVistaPreviaPaleta.Width - LBLValorDesplazamientoPaleta.Width
            LBLValorNumeroDeColores.Text = "0"
            LBLValorNumeroDeColores.Left = PBVistaPreviaPaleta.Left + PBVistaPreviaPaleta.Width - LBLValorNumeroDeColores.Width
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds CBPaletas from the collection chosen by CBTipoPaletaTrampa, selects a starting
    ''' palette and enables the trap controls and the apply button to match.
    ''' </summary>
    Private Sub CBTipoPaletaTrampa_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBTipoPaletaTrampa.SelectedIndexChanged

        If CargandoElementos Then Exit Sub

        If Not TraspasandoEstado Then
            If CHKVerTrampaActual.Checked Then CHKVerTrampaActual.CheckState = CheckState.Indeterminate
        End If

        CargandoElementos = True

        Me.Cursor = Cursors.WaitCursor

        CBPaletas.SuspendLayout()
        CBPaletas.Enabled = False
        CBPaletas.Items.Clear()
        CHKVerTrampaActual.Enabled = False
        CHKVerTrampaActual.BackColor = Color.Transparent
        CBTipoPaletaTrampa.Enabled = False
        BTNAplicarTrampa.Enabled = False

        Select Case CBTipoPaletaTrampa.SelectedIndex
            Case 0
                ' The last-iteration option applies only to external palettes.
                CHKUltimaIteracionPaleta.Enabled = False
                For i2 As Integer = 0 To MainFormInstance.PaletasIntegradas.Length - 1
                    CBPaletas.Items.Add(MainFormInstance.PaletasIntegradas(i2))
                Next
            Case 1
                CHKUltimaIteracionPaleta.Enabled = True
                For i2 As Integer = 0 To MainFormInstance.PaletasExternas.Length - 1
                    CBPaletas.Items.Add(MainFormInstance.PaletasExternas(i2))
                Next
            Case 2
                CHKUltimaIteracionPaleta.Enabled = False
                For i2 As Integer = 0 To MainFormInstance.PaletasPersonalizadas.Length - 1
                    CBPaletas.Items.Add(MainFormInstance.PaletasPersonalizadas(i2))
                Next
        End Select

        ' For a user change while the Ninguna or Patron trap type is chosen, the type combo is
        ' reset to -1. The event this raises re-enters this handler, which returns at once because
        ' CargandoElementos is still set.
        If Not TraspasandoEstado Then
            If RBNinguna.Checked OrElse RBPatron.Checked Then
                If Not CBTipoPaletaTrampa.SelectedIndex = -1 Then
                    If Not CBTipoPaletaTrampa.SelectedIndex = -1 Then CBTipoPaletaTrampa.SelectedIndex = -1 Else CBTipoPaletaTrampa_SelectedIndexChanged(Nothing, Nothing)
                End If
            End If
        End If

        ' Viewing the current trap is possible only when the active canvas is available.
        CHKVerTrampaActual.Enabled = MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo)
        PonerBackColorChk(CHKVerTrampaActual)
        ' Once its index is -1, the type combo stays disabled.
        CBTipoPaletaTrampa.Enabled = CBTipoPaletaTrampa.SelectedIndex > -1
        CBPaletas.ResumeLayout()
        Me.Cursor = Cursors.Default

        CargandoElementos = False

        If CBTipoPaletaTrampa.SelectedIndex > -1 AndAlso CBPaletas.Items.Count > 0 Then
            ' Selecting here raises CBPaletas_SelectedIndexChanged, which builds PaletaTrampa for
            ' the chosen name. The same default-or-first rule as the main list applies.
            CBPaletas.SelectedIndex = If(CBTipoPaletaTrampa.SelectedIndex = 0, CBPaletas.Items.IndexOf(Recursos.GetString("General_STRPorDefecto", CIRecursos)), 0)
            CBPaletas.Enabled = True
            CHKSuavizadoTrampa.Enabled = True
            LBLDivisorTrampa.Enabled = True
            LBLValorDivisorTrampa.Visible = True
            HSBDivisorTrampa.Enabled = True
        Else
            CBPaletas.Enabled = False
            CHKSuavizadoTrampa.Enabled = False
            LBLDivisorTrampa.Enabled = False
            LBLValorDivisorTrampa.Visible = False
            HSBDivisorTrampa.Enabled = False
            PBVistaPreviaTiraColor.Image = Nothing
            LBLValorDesplazamientoPaletaTrampa.Text = ""
            ' Without a type or items, PaletaTrampa is replaced by a default-named Paleta built
            ' with Nothing as its colours, so later code still finds an object.
            PaletaTrampa = New Paleta(Recursos.GetString("General_STRPorDefecto", CIGuardar), Nothing)
        End If

        PBVistaPreviaTiraColor.Enabled = CBPaletas.Enabled

        ' Trap changes can be applied on an available, idle canvas whose algorithm is neither
        ' special nor in the Mandelbox 2D family, or in every case when CHKMultiple is checked.
        ' Ninguna or Patron then needs no palette; other trap types need a selected palette.
        If (MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) AndAlso
            Not MainFormInstance.FRMActivo.CalculandoFractal AndAlso
            Not MainFormInstance.FRMLienzoProcesandose() AndAlso
            Not EsAlgoritmoEspecial(MainFormInstance.FRMActivo._Parametros.Algoritmo) AndAlso
            Not EsFamiliaMandelbox2D(MainFormInstance.FRMActivo._Parametros.Algoritmo)) OrElse
             CHKMultiple.Checked Then

            BTNAplicarTrampa.Enabled = (RBNinguna.Checked OrElse RBPatron.Checked) OrElse
                                       (CBPaletas.Enabled AndAlso CBPaletas.SelectedIndex > -1)
        Else
            BTNAplicarTrampa.Enabled = False
        End If

        ' Runs last, so it sees the final enabled and selection state set above.
        ConfiguraCHKSepararColores()
    End Sub

End Class
