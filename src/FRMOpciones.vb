''' <summary>
''' Tool window that shows and edits the display and calculation options of the main form's active
''' fractal window, FRMActivo. ConfiguraFormulario copies the active window's state into the
''' checkboxes and the anti-alias grid combo while the shared Comun.TraspasandoEstado flag is set.
''' Each control's change handler writes the user's choice back to FRMActivo, and handlers that test
''' the flag skip prompts and redraws during that copy. Refresh and parallel calculation are kept
''' mutually exclusive through confirmation prompts. Choosing a grid records how it compares with
''' the current one, and AplicarAntialias uses that to decide whether to redraw.
''' </summary>
Friend Class FRMOpciones

    ''' <summary>
    ''' Info dialog for the PInfo icon. It is rebuilt each time it is requested while not visible.
    ''' </summary>
    Private Mensaje01 As New DLGInformacionEnlace
    ''' <summary>
    ''' Result of comparing the last chosen grid size with the one FRMActivo had before. Set in
    ''' CBRejillas_DropDownClosed and read by AplicarAntialias.
    ''' </summary>
    Private CalidadActual As Enumeraciones.COMPARADOR_CALIDAD
    Private CALIDAD As Enumeraciones.COMPARADOR_CALIDAD = Enumeraciones.COMPARADOR_CALIDAD.IGUAL

    Private Sub PInfo_Click(sender As Object, e As EventArgs) Handles PInfo.Click
        ' A visible dialog is only brought to the front, so repeated clicks never stack copies.
        ' Otherwise a fresh instance with localized title and text replaces the field.
        If Not Me.Mensaje01.Visible Then
            Me.Mensaje01 = New DLGInformacionEnlace(Comun.Recursos.GetString("FRMOpciones_Mensaje01_Titulo", Comun.CIRecursos), Comun.Recursos.GetString("FRMOpciones_Mensaje01_Texto", Comun.CIRecursos) & vbNewLine & vbNewLine & Comun.Recursos.GetString("General_MensajeH", Comun.CIRecursos), Nothing, Nothing, System.Drawing.SystemIcons.Information, False)
        Else
            Me.Mensaje01.Activate()
        End If
    End Sub

    Friend Sub ConfiguraFormulario(Modo As Enumeraciones.ModoConfiguracionFormularios)
        'Actualiza los controles del formulario al estado actual del formulario fractal activo
        Comun.TraspasandoEstado = True
        With Comun.MainFormInstance
            ' With no usable canvas, the requested mode is replaced by DESHABILITADO, so every
            ' control is cleared and disabled whatever the caller asked for.
            If .FRMLienzoDisponible(.FRMActivo) Then
                ' Fast scrolling is unavailable for special algorithms and the 2D Mandelbox
                ' family. Refresh and parallel options depend on the algorithm supporting them.
                Me.CHKDesplazamiento.Enabled = Not (Consultas.EsAlgoritmoEspecial(.FRMActivo._Parametros.Algoritmo) Or Consultas.EsFamiliaMandelbox2D(.FRMActivo._Parametros.Algoritmo))
                Me.CHKRefresco.Enabled = Consultas.EsAlgoritmoConRefresco(.FRMActivo._Parametros.Algoritmo)
                Me.CHKParalelo.Enabled = Consultas.EsAlgoritmoConCalculoParaleloOpcional(.FRMActivo._Parametros.Algoritmo)
            Else
                Modo = Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO
            End If

            Select Case Modo
                Case Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO, Enumeraciones.ModoConfiguracionFormularios.PROCESANDO
                    Me.CHKGuardar.Checked = .FRMActivo.GuardarImagenes
                    ' Masked by Enabled, so an algorithm without refresh or optional parallelism
                    ' shows the box unchecked even if FRMActivo still holds True.
                    Me.CHKRefresco.Checked = .FRMActivo.Refresco And Me.CHKRefresco.Enabled
                    Me.CHKParalelo.Checked = .FRMActivo.Paralelo And Me.CHKParalelo.Enabled
                    Me.CHKDesplazamiento.Checked = .FRMActivo.DesplazamientoRapido

                    Me.CHKMostrarGuiasMedios.Checked = .FRMActivo.MostrarGuiasMedios
                    Me.CHKMostrarGuiasTercios.Checked = .FRMActivo.MostrarGuiasTercios
                    Me.CHKMostrarGuiasAureasR.Checked = .FRMActivo.MostrarGuiasAureasR
                    Me.CHKMostrarGuiasAureasL.Checked = .FRMActivo.MostrarGuiasAureasL
                    Me.CHKMostrarGuiasCirculoMaximo.Checked = .FRMActivo.MostrarGuiasCirculoMaximo
                    Me.CHKMostrarGuiasCirculoTercio.Checked = .FRMActivo.MostrarGuiasCirculoTercio

                    Me.CHKSinBarreras.Checked = .FRMActivo.SinBarreras

                    ' The anti-alias box reflects only the SIEMPRE execution type. Any other value
                    ' shows as unchecked.
                    Me.CHKAntiAlias.Checked = (.FRMActivo.UtilizarRejilla = Enumeraciones.TipoEjecucion.SIEMPRE)
                    Dim CualAF As Enumeraciones.AlgoritmoFractal = .FRMActivo._Parametros.Algoritmo
                    Me.CHKAntiAlias.Enabled = Not Consultas.EsAlgoritmoEspecial(CualAF) OrElse Consultas.EsFamiliaBifurcacion(CualAF)
                    ' The grid combo is usable only when anti-aliasing is allowed for the
                    ' algorithm and currently checked.
                    Me.CBRejillas.Enabled = If(Not Consultas.EsAlgoritmoEspecial(CualAF) OrElse Consultas.EsFamiliaBifurcacion(CualAF), Me.CHKAntiAlias.Checked, False)
                    Me.GBOpcionesSinCalculo.Enabled = True
                    ' Options that need a recalculation stay locked while the canvas is being
                    ' processed. Display-only options remain editable.
                    Me.GBOpcionesConCalculo.Enabled = Not .FRMLienzoProcesandose

                    If Me.CHKAntiAlias.Checked Then
                        ' Maps the stored grid size to the combo's text entries. This is the
                        ' reverse of the mapping in CBRejillas_DropDownClosed.
                        Select Case .FRMActivo.Rejilla
                            Case Enumeraciones.TamañoRejillaAntiAlias.x2 : Me.CBRejillas.SelectedItem = "2x2"
                            Case Enumeraciones.TamañoRejillaAntiAlias.x3 : Me.CBRejillas.SelectedItem = "3x3"
                            Case Enumeraciones.TamañoRejillaAntiAlias.x4 : Me.CBRejillas.SelectedItem = "4x4"
                            Case Enumeraciones.TamañoRejillaAntiAlias.x8 : Me.CBRejillas.SelectedItem = "8x8"
                        End Select
                    Else
                        ' No grid is selected when anti-aliasing is off, so a later DropDownClosed
                        ' with index -1 does nothing.
                        Me.CBRejillas.SelectedIndex = -1
                    End If

                ' During a calculation only the display-only group stays enabled. Unlike
                ' ACTUALIZADO, the parallel box is not masked by Enabled and the grid combo is
                ' left untouched.
                Case Enumeraciones.ModoConfiguracionFormularios.CALCULANDO
                    Me.GBOpcionesConCalculo.Enabled = False
                    Me.CHKGuardar.Checked = .FRMActivo.GuardarImagenes
                    ' Refresh is forced off for algorithms that do not support it, even if
                    ' FRMActivo has it set.
                    If Not Consultas.EsAlgoritmoConRefresco(.FRMActivo._Parametros.Algoritmo) Then
                        Me.CHKRefresco.Checked = False
                    Else
                        Me.CHKRefresco.Checked = .FRMActivo.Refresco
                    End If
                    Me.CHKParalelo.Checked = .FRMActivo.Paralelo
                    Me.CHKDesplazamiento.Checked = .FRMActivo.DesplazamientoRapido

                    Me.CHKMostrarGuiasMedios.Checked = .FRMActivo.MostrarGuiasMedios
                    Me.CHKMostrarGuiasTercios.Checked = .FRMActivo.MostrarGuiasTercios
                    Me.CHKMostrarGuiasAureasR.Checked = .FRMActivo.MostrarGuiasAureasR
                    Me.CHKMostrarGuiasAureasL.Checked = .FRMActivo.MostrarGuiasAureasL
                    Me.CHKMostrarGuiasCirculoMaximo.Checked = .FRMActivo.MostrarGuiasCirculoMaximo
                    Me.CHKMostrarGuiasCirculoTercio.Checked = .FRMActivo.MostrarGuiasCirculoTercio

                    Me.CHKSinBarreras.Checked = .FRMActivo.SinBarreras

                    Me.CHKAntiAlias.Checked = (.FRMActivo.UtilizarRejilla = Enumeraciones.TipoEjecucion.SIEMPRE)

                ' Both option groups are disabled and the checkboxes are cleared. CHKParalelo
                ' keeps its current state.
                Case Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO
                    Me.GBOpcionesSinCalculo.Enabled = False
                    Me.GBOpcionesConCalculo.Enabled = False
                    Me.CHKRefresco.Checked = False
                    Me.CHKDesplazamiento.Checked = False

                    Me.CHKMostrarGuiasMedios.Checked = False
                    Me.CHKMostrarGuiasTercios.Checked = False
                    Me.CHKMostrarGuiasAureasR.Checked = False
                    Me.CHKMostrarGuiasAureasL.Checked = False
                    Me.CHKMostrarGuiasCirculoMaximo.Checked = False
                    Me.CHKMostrarGuiasCirculoTercio.Checked = False

                    Me.CHKSinBarreras.Checked = False
                    Me.CHKGuardar.Checked = False
                    Me.CHKAntiAlias.Checked = False

            End Select
        End With
        ' Cleared so that later changes made by the user propagate to FRMActivo again.
        Comun.TraspasandoEstado = False
    End Sub

    Private Sub FRMOpciones_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The window is hidden, and the menu item is unchecked so it shows the window as not open.
        Me.Hide()
        Comun.MainFormInstance.SubmenuVerOpciones.Checked = False
    End Sub

    Private Sub FRMOpciones_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        ' Indeterminate marks the window as open but not focused. Activated restores Checked, and
        ' closing sets it to unchecked.
        If Comun.MainFormInstance.SubmenuVerOpciones.Checked Then
            Comun.MainFormInstance.SubmenuVerOpciones.CheckState = CheckState.Indeterminate
        End If
    End Sub

    Private Sub FRMOpciones_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        Comun.MainFormInstance.SubmenuVerOpciones.CheckState = CheckState.Checked
    End Sub

    Private Sub CHKAntiAlias_CheckedChanged(sender As Object, e As EventArgs) Handles CHKAntiAlias.CheckedChanged
        ' Keeps the grid combo usable only while anti-aliasing is checked. This also runs during
        ' ConfiguraFormulario.
        CBRejillas.Enabled = Me.CHKAntiAlias.Checked
    End Sub

    ''' <summary>
    ''' Also called directly from CBRejillas_DropDownClosed with Nothing arguments, to apply a newly
    ''' chosen grid.
    ''' </summary>
    Friend Sub CHKAntiAlias_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKAntiAlias.CheckStateChanged
        If Not Comun.TraspasandoEstado Then
            If Me.CHKAntiAlias.Checked Then
                Comun.MainFormInstance.FRMActivo.UtilizarRejilla = Enumeraciones.TipoEjecucion.SIEMPRE
                ' A redraw is attempted only once a grid is selected. Checking the box with no
                ' selection just records SIEMPRE.
                If Me.CBRejillas.SelectedIndex > -1 Then
                    Call AplicarAntialias()
                End If
            Else
                Comun.MainFormInstance.FRMActivo.UtilizarRejilla = Enumeraciones.TipoEjecucion.OTRA_VEZ
                ' Clearing the selection keeps the combo consistent with anti-aliasing being off.
                Me.CBRejillas.SelectedIndex = -1
            End If
        End If
    End Sub

    Private Sub AplicarAntialias()
        ' Nothing is redrawn while a calculation is running.
        If Not Comun.MainFormInstance.FRMActivo.CalculandoFractal Then
            ' After an interrupted calculation, any grid choice triggers a redraw, and the last
            ' argument is True only when the grid size did not change.
            If Comun.MainFormInstance.FRMActivo.Interrupcion Then
                If Me.CalidadActual = Enumeraciones.COMPARADOR_CALIDAD.IGUAL Then
                    Comun.MainFormInstance.FRMActivo.DibujaFractal(False, False, True, True)
                Else
                    Comun.MainFormInstance.FRMActivo.DibujaFractal(False, False, True, False)
                End If
            Else
                ' After a completed calculation, only a smaller grid triggers a redraw here. For
                ' example, switching from 4x4 to 2x2 gives INFERIOR and redraws, while an equal or
                ' larger grid does not.
                If Me.CalidadActual = Enumeraciones.COMPARADOR_CALIDAD.INFERIOR Then
                    Comun.MainFormInstance.FRMActivo.DibujaFractal(False, False, True, False)
                End If
            End If
            Me.CBRejillas.Focus()
        End If
    End Sub

    Private Sub CBRejillas_KeyDown(sender As Object, e As KeyEventArgs) Handles CBRejillas.KeyDown
        ' Enter applies the current selection the same way closing the drop-down does.
        If e.KeyCode = Keys.Enter Then CBRejillas_DropDownClosed(Nothing, Nothing)
    End Sub

    Friend Sub CBRejillas_DropDownClosed(sender As Object, e As EventArgs) Handles CBRejillas.DropDownClosed
        If Me.CBRejillas.SelectedIndex > -1 AndAlso Not Comun.TraspasandoEstado Then
            Me.Cursor = Cursors.WaitCursor
            ' Val of the first character gives the grid size from the item text, for example "3x3"
            ' gives 3. This is compared with the numeric value of the current Rejilla, so if
            ' Rejilla holds 4, the result is INFERIOR. The comparison must happen before Rejilla
            ' is overwritten below.
            Me.CalidadActual = If(Val(Me.CBRejillas.SelectedItem.ToString().Chars(0)) = Comun.MainFormInstance.FRMActivo.Rejilla, Enumeraciones.COMPARADOR_CALIDAD.IGUAL, If(Val(Me.CBRejillas.SelectedItem.ToString.Chars(0)) > Comun.MainFormInstance.FRMActivo.Rejilla, Enumeraciones.COMPARADOR_CALIDAD.SUPERIOR, Enumeraciones.COMPARADOR_CALIDAD.INFERIOR))
            Select Case Me.CBRejillas.SelectedItem.ToString
                Case "2x2" : Comun.MainFormInstance.FRMActivo.Rejilla = Enumeraciones.TamañoRejillaAntiAlias.x2
                Case "3x3" : Comun.MainFormInstance.FRMActivo.Rejilla = Enumeraciones.TamañoRejillaAntiAlias.x3
                Case "4x4" : Comun.MainFormInstance.FRMActivo.Rejilla = Enumeraciones.TamañoRejillaAntiAlias.x4
                Case "8x8" : Comun.MainFormInstance.FRMActivo.Rejilla = Enumeraciones.TamañoRejillaAntiAlias.x8
            End Select
            ' Routes through the anti-alias handler so that the redraw decision in
            ' AplicarAntialias uses the CalidadActual just computed.
            If Me.CHKAntiAlias.Checked Then
                CHKAntiAlias_CheckStateChanged(Nothing, Nothing)
            End If
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub CHKRefresco_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKRefresco.CheckStateChanged
        If Me.CHKRefresco.Checked Then
            If Not Comun.TraspasandoEstado Then
                ' Checking by the user needs confirmation. Checks made while TraspasandoEstado is
                ' set change only the control and do not set Refresco.
                Select Case MsgBox(Comun.Recursos.GetString("General_MensajeS", Comun.CIRecursos), vbYesNo + MsgBoxStyle.Question, Comun.Recursos.GetString("General_Atencion", Comun.CIRecursos))
                    Case MsgBoxResult.Yes
                        Comun.MainFormInstance.FRMActivo.Refresco = True
                        ' When refresh is enabled mid-calculation, the canvas picture box is
                        ' pointed at MBLienzo.
                        If Comun.MainFormInstance.FRMActivo.CalculandoFractal And Me.CHKRefresco.Checked Then
                            Comun.MainFormInstance.FRMActivo.PBLienzo.Image = Comun.MainFormInstance.FRMActivo.MBLienzo
                        End If
                        ' Refresh and parallel are exclusive. Unchecking here runs the parallel
                        ' handler's else branch, which sets Paralelo to False.
                        Me.CHKParalelo.CheckState = CheckState.Unchecked
                    Case MsgBoxResult.No, MsgBoxResult.Cancel
                        ' Declining unchecks the box, which re-enters this handler and sets
                        ' Refresco to False.
                        Me.CHKRefresco.Checked = False
                End Select
            End If
        Else
            Comun.MainFormInstance.FRMActivo.Refresco = False
        End If
    End Sub

    Private Sub CHKParalelo_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKParalelo.CheckStateChanged
        If Me.CHKParalelo.Checked Then
            If Not Comun.TraspasandoEstado Then
                ' Turning on parallel calculation while refresh is active asks first. Accepting
                ' unchecks refresh, whose handler clears Refresco.
                If Me.CHKRefresco.Checked Then
                    Select Case MsgBox(Comun.Recursos.GetString("General_MensajeT", Comun.CIRecursos), vbInformation + vbYesNo, Comun.Recursos.GetString("General_Atencion", Comun.CIRecursos))
                        Case MsgBoxResult.Yes
                            Me.CHKRefresco.CheckState = CheckState.Unchecked
                            Comun.MainFormInstance.FRMActivo.Paralelo = True
                        Case MsgBoxResult.No, MsgBoxResult.Cancel
                            ' Reverting re-enters this handler through the else branch, which sets
                            ' Paralelo to False.
                            Me.CHKParalelo.Checked = False
                    End Select
                Else
                    Comun.MainFormInstance.FRMActivo.Paralelo = True
                End If
            End If
        Else
            Comun.MainFormInstance.FRMActivo.Paralelo = False
        End If
    End Sub

    Private Sub CHKSinBarreras_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKSinBarreras.CheckStateChanged
        ' This and the guide handlers below copy the box state straight into FRMActivo without
        ' testing TraspasandoEstado.
        Comun.MainFormInstance.FRMActivo.SinBarreras = Me.CHKSinBarreras.Checked
    End Sub

    Private Sub CHKMostrarGuiasMedios_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKMostrarGuiasMedios.CheckStateChanged
        Comun.MainFormInstance.FRMActivo.MostrarGuiasMedios = Me.CHKMostrarGuiasMedios.Checked
    End Sub

    Private Sub CHKMostrarGuiasTercios_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKMostrarGuiasTercios.CheckStateChanged
        Comun.MainFormInstance.FRMActivo.MostrarGuiasTercios = Me.CHKMostrarGuiasTercios.Checked
    End Sub

    Private Sub CHKMostrarGuiasAureasR_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKMostrarGuiasAureasR.CheckStateChanged
        Comun.MainFormInstance.FRMActivo.MostrarGuiasAureasR = Me.CHKMostrarGuiasAureasR.Checked
    End Sub

    Private Sub CHKMostrarGuiasAureasL_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKMostrarGuiasAureasL.CheckStateChanged
        Comun.MainFormInstance.FRMActivo.MostrarGuiasAureasL = Me.CHKMostrarGuiasAureasL.Checked
    End Sub

    Private Sub CHKMostrarGuiasCirculoMaximo_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKMostrarGuiasCirculoMaximo.CheckStateChanged
        Comun.MainFormInstance.FRMActivo.MostrarGuiasCirculoMaximo = Me.CHKMostrarGuiasCirculoMaximo.Checked
    End Sub

    Private Sub CHKMostrarGuiasCirculoTercio_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKMostrarGuiasCirculoTercio.CheckStateChanged
        Comun.MainFormInstance.FRMActivo.MostrarGuiasCirculoTercio = Me.CHKMostrarGuiasCirculoTercio.Checked
    End Sub

    Private Sub CHKDesplazamiento_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKDesplazamiento.CheckStateChanged
        With Comun.MainFormInstance
            .FRMActivo.DesplazamientoRapido = Me.CHKDesplazamiento.Checked
            ' The window icon shows whether a recalculation is pending, blue if so and gray if
            ' not, with the white variant when fast scrolling is on. The Apply button on
            ' FRMParametros is shown bold while parameters are pending.
            If .FRMActivo.CalculoPendiente() Then
                .FRMActivo.Icon = If(.FRMActivo.DesplazamientoRapido, My.Resources.FRMActivoAzulBlanco, My.Resources.FRMActivoAzul)
                .FRMActivo.ParametrosPendientes = True
                FRMParametros.BTNAplicar.Font = New Font(FRMParametros.BTNAplicar.Font, FontStyle.Bold)
            Else
                .FRMActivo.Icon = If(.FRMActivo.DesplazamientoRapido, My.Resources.FRMActivoGrisBlanco, My.Resources.FRMActivoGris)
                .FRMActivo.ParametrosPendientes = False
                FRMParametros.BTNAplicar.Font = New Font(FRMParametros.BTNAplicar.Font, FontStyle.Regular)
            End If
        End With
    End Sub

    Friend Sub CHKGuardar_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKGuardar.CheckStateChanged
        Comun.MainFormInstance.FRMActivo.GuardarImagenes = Me.CHKGuardar.Checked
    End Sub

    Private Sub FRMOpciones_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Icon = My.Resources.Formularios
        ' The 8x8 entry is removed from the combo, so it cannot be chosen here, although the text
        ' mappings above still handle it.
        Me.CBRejillas.Items.Remove("8x8")
    End Sub

    Private Sub FRMOpciones_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        ' Runs after a resize finishes, passing this form to the main form's
        ' CompruebaCampoMagnetico with both numeric arguments set to 35.
        Comun.MainFormInstance.CompruebaCampoMagnetico(New Form() {Me}, 35, 35)
    End Sub


End Class
