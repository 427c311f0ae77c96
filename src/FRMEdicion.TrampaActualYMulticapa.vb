' Keeps the orbit-trap controls of the editing window in step with the active canvas and with the
' multiple-trap manager window. Toggling the multiple checkbox relabels and enables the apply
' button, and can open the manager next to this window; MuestraFRMEdicion does the reverse and
' places this window next to the manager. Checking the current-trap preview box copies trap 0 of
' the active canvas into the form's fields, palette combos and radio buttons. The two comparison
' functions decide whether only the trap list needs reloading or the trap-kind radio buttons must
' be switched first. The scrollbar handlers apply the trap on Enter and show the opacity value in
' a tooltip that is rebuilt on each mouse entry.
Imports FFExplorer.Comun
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Partial Friend Class FRMEdicion
    Inherits Form


#Region "TRAMPA"


    ''' <summary>
    ''' In multiple mode the apply button reads "add" only while the manager list has room and no
    ''' row is selected, and "replace" otherwise. For example, a list below the maximum with nothing
    ''' selected gives Añadir, while a selected row or a full list gives Reemplazar. Leaving
    ''' multiple mode restores the "apply" label and re-checks whether applying is allowed at all.
    ''' </summary>
    Private Sub CHKMultiple_CheckedChanged(sender As Object, e As EventArgs) Handles CHKMultiple.CheckedChanged

        ' This runs before either branch, so it already sees the new checked state.
        ConfiguraCHKSepararColores()

        If CHKMultiple.Checked Then

            ' The preview is unchecked only when the canvas's trap mode disagrees with the new
            ' checkbox state. Setting Checked to False raises
            ' CHKVerTrampaActual_CheckStateChanged, whose unchecked path may reload the trap list.
            If CHKVerTrampaActual.Checked Then
                If MainFormInstance.FRMActivo._Parametros.TrampaOrbital.TipoDeTrampa <> TipoTrampa.MULTIPLE Then
                    'Desmarcar el checkbox la vista previa de una trampa simple
                    CHKVerTrampaActual.Checked = False
                End If
            End If

            If FRMTrampa.LVTrampaMultiple.Items.Count < FRMTrampa.NumeroMaximoDeTrampas Then
                If FRMTrampa.LVTrampaMultiple.SelectedIndices.Count = 0 Then
                    BTNAplicarTrampa.Text = Recursos.GetString("FRMEdicion_Añadir", CIRecursos)
                Else
                    BTNAplicarTrampa.Text = Recursos.GetString("FRMEdicion_Reemplazar", CIRecursos)
                End If
            Else
                BTNAplicarTrampa.Text = Recursos.GetString("FRMEdicion_Reemplazar", CIRecursos)
            End If

            ' The manager window is opened only while the trap tab is the one showing.
            If TCEdicion.SelectedTab.Name = TPTrampa.Name Then
                MuestraGestorMulticapa()
            End If

            ' In multiple mode the button is enabled without the canvas availability and algorithm
            ' checks used in the other branch.
            BTNAplicarTrampa.Enabled = True

        Else

            ' This is the mirror of the checked branch: here the preview is dropped when the
            ' canvas holds a multiple trap.
            If CHKVerTrampaActual.Checked Then
                If MainFormInstance.FRMActivo._Parametros.TrampaOrbital.TipoDeTrampa = TipoTrampa.MULTIPLE Then
                    CHKVerTrampaActual.Checked = False
                End If
            End If

            ' Applying a single trap needs an available canvas that is not calculating or being
            ' processed, and whose algorithm is neither special nor of the 2D Mandelbox family.
            If MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) AndAlso Not MainFormInstance.FRMActivo.CalculandoFractal AndAlso Not MainFormInstance.FRMLienzoProcesandose() AndAlso
               Not EsAlgoritmoEspecial(MainFormInstance.FRMActivo._Parametros.Algoritmo) AndAlso Not EsFamiliaMandelbox2D(MainFormInstance.FRMActivo._Parametros.Algoritmo) Then
                ' The "none" and "pattern" kinds need no palette; every other kind needs an
                ' enabled palette combo with an entry selected.
                BTNAplicarTrampa.Enabled = RBNinguna.Checked OrElse RBPatron.Checked OrElse (CBPaletas.Enabled AndAlso CBPaletas.SelectedIndex > -1)
            Else
                BTNAplicarTrampa.Enabled = False
            End If

            BTNAplicarTrampa.Text = Recursos.GetString("FRMEdicion_Aplicar", CIRecursos)
        End If

    End Sub

    ''' <summary>
    ''' Does nothing when the manager is already visible. Otherwise it computes the position first
    ''' and then calls the main form's menu handler for the multiple-trap editor, so opening follows
    ''' the same path as the menu.
    ''' </summary>
    Private Sub MuestraGestorMulticapa()
        If Not FRMTrampa.Visible Then
            FRMTrampa.StartPosition = FormStartPosition.Manual
            ' Put the manager on whichever side of this window has more room. Free space on the
            ' right is the canvas area's client width minus this window's right edge. Example:
            ' X=100, AnchoEstandar=300, width 1200 gives 800 on the right against 100 on the left,
            ' so Left = 400. A la izquierda se aparta el ancho del gestor, no el de esta ventana.
            FRMTrampa.Left = Location.X + If(Location.X < (MainFormInstance.Espacio.ClientSize.Width - (Location.X + AnchoEstandar)), AnchoEstandar, -FRMTrampa.Width)
            ' Top is clamped at 0, so a window placed above the top edge does not put the manager
            ' at a negative Y.
            FRMTrampa.Top = Math.Max(0, Location.Y)
            MainFormInstance.SubmenuVerEditorTrampaMultiple_Click(MainFormInstance.SubmenuVerEditorTrampaMultiple, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Places this window beside the manager, using the manager's own width to measure free space.
    ''' If this window is already visible, it is only restored and focused. Both paths end on the
    ''' trap tab.
    ''' </summary>
    Friend Sub MuestraFRMEdicion()
        If Not Visible Then
            StartPosition = FormStartPosition.Manual

            ' Example: manager at X=500 with width 400 in a 1200-wide area leaves 300 on the
            ' right. Because 500 is not less than 300, this window goes on the left, at 500 minus
            ' AnchoEstandar.
            If FRMTrampa.Location.X < (MainFormInstance.Espacio.ClientSize.Width - (FRMTrampa.Location.X + FRMTrampa.Width)) Then
                Left = FRMTrampa.Location.X + FRMTrampa.Size.Width
            Else
                Left = FRMTrampa.Location.X - AnchoEstandar
            End If

            Top = Math.Max(0, FRMTrampa.Location.Y)
            ' Passes Me as sender to the main form's custom orbit-trap menu handler once the
            ' position has been set.
            MainFormInstance.SubmenuAplicarTrampaOrbitalPersonalizado_Click(Me, Nothing)
        Else
            ' An already visible window is not moved; it is only un-minimized and focused.
            If WindowState = FormWindowState.Minimized Then
                WindowState = FormWindowState.Normal
            End If

            Focus()
        End If

        TCEdicion.SelectedTab = TPTrampa
    End Sub

    ''' <summary>
    ''' Returns True when the canvas and the checkbox disagree on the mode. That means a MULTIPLE
    ''' canvas with the box unchecked, or a SIMPLE or SIN_TRAMPA canvas with the box checked. Any
    ''' other TipoDeTrampa value gives False.
    ''' </summary>
    Private Function ModoTrampaLienzoEsDiferente() As Boolean
        Dim Diferente As Boolean = False
        If MainFormInstance.FRMActivo._Parametros.TrampaOrbital.TipoDeTrampa = TipoTrampa.MULTIPLE AndAlso Not CHKMultiple.Checked Then
            Diferente = True
        ElseIf MainFormInstance.FRMActivo._Parametros.TrampaOrbital.TipoDeTrampa = TipoTrampa.SIMPLE OrElse MainFormInstance.FRMActivo._Parametros.TrampaOrbital.TipoDeTrampa = TipoTrampa.SIN_TRAMPA Then
            If CHKMultiple.Checked Then
                Diferente = True
            End If
        End If

        Return Diferente
    End Function

    ''' <summary>
    ''' Only trap 0 of the canvas is compared. When the kind names match, superformula and pattern
    ''' traps also compare the selected list entry, translated, against the stored formula or
    ''' pattern name.
    ''' </summary>
    Private Function NombreTrampaLienzoEsDiferente() As Boolean
        Dim NombreTrampa As String = DameNombreTrampaConfigurada()
        Dim NombreDiferente As Boolean = False
        If NombreTrampa <> TipoTrampaNombre(MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Tipo) Then
            NombreDiferente = True
        ElseIf NombreTrampa = TipoTrampaNombre(AlgoritmoTrampaOrbital.SUPERFORMULA) Then
            ' No selection counts as different. For example, both sides SUPERFORMULA with
            ' LBSuperFormulas at index -1 returns True.
            If LBSuperFormulas.SelectedIndex = -1 OrElse (LBSuperFormulas.SelectedIndex > -1 AndAlso TraduceCadena(LBSuperFormulas.SelectedItem.ToString()) <> MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Formula) Then
                NombreDiferente = True
            End If
        ElseIf NombreTrampa = TipoTrampaNombre(AlgoritmoTrampaOrbital.PATRON) Then
            If LBPatrones.SelectedIndex = -1 OrElse (LBPatrones.SelectedIndex > -1 AndAlso TraduceCadena(LBPatrones.SelectedItem.ToString()) <> MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Patron) Then
                NombreDiferente = True
            End If
        End If
        Return NombreDiferente
    End Function

    ''' <summary>
    ''' Checked loads the canvas's trap 0 into the controls. Unchecked may refresh the preview from
    ''' the form's own settings. Indeterminate only updates the back colour. Everything except the
    ''' back colour is skipped until the active canvas has a handle.
    ''' </summary>
    Friend Sub CHKVerTrampaActual_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CHKVerTrampaActual.CheckStateChanged
        PonerBackColorChk(CHKVerTrampaActual)

        If MainFormInstance.FRMActivo.IsHandleCreated Then
            'Cambiando el radiobutton trampasorbital por código el tooltip de la trampa molesta
            Dim Temp_TraspasandoEstado As Boolean = TraspasandoEstado
            ' The previous value is restored at the end instead of being set to False, so a nested
            ' call cannot clear a flag raised by an outer caller.
            TraspasandoEstado = True

            If CHKVerTrampaActual.CheckState = CheckState.Checked Then

                ' Shows the trap offset as x and y with six decimals, or "..." when the canvas has
                ' no trap.
                LBLValorDesplazamientoTrampa.Text = If(MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Tipo <> AlgoritmoTrampaOrbital.NINGUNA, "x:" & FormateaNumero(MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Desplazamiento.Real, 6, False) & ", y:" & FormateaNumero(MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Desplazamiento.Imaginary, 6, False), "...")

                ' The palette combo and colour strip are enabled only for traps other than "none"
                ' and "pattern".
                CBPaletas.Enabled = (MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Tipo <> AlgoritmoTrampaOrbital.NINGUNA) And (MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Tipo <> AlgoritmoTrampaOrbital.PATRON)
                PBVistaPreviaTiraColor.Enabled = CBPaletas.Enabled

                ' Right-aligns the label against the preview box, but only after the preview box
                ' has a handle.
                If PBVistaPreviaTrampa.IsHandleCreated Then LBLValorDesplazamientoTrampa.Left = PBVistaPreviaTrampa.Left + PBVistaPreviaTrampa.Width - LBLValorDesplazamientoTrampa.Width

                CDColorExterior.Color = MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).ColorExterior
                ' Only a fully opaque exterior colour (alpha 255) counts as active and is shown as
                ' the swatch. Any lower alpha shows the control colour over the transparency image
                ' and unchecks the activation box.
                PColorExterior.BackColor = If(CDColorExterior.Color.A = 255, CDColorExterior.Color, SystemColors.Control)

                PColorExterior.BackgroundImage = If(CDColorExterior.Color.A = 255, Nothing, My.Resources.Transparencia)
                CHKActivarColorExterior.Checked = (CDColorExterior.Color.A = 255)
                CHKSuavizadoTrampa.Checked = (MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).ModoColoracion = ModoColoracionTrampa.PALETASUAVE)

                ' The radius goes into one of several size-group fields chosen by shape family,
                ' and only that group's field is overwritten. Kinds not listed, such as NINGUNA,
                ' leave every radius field unchanged.
                Select Case MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Tipo
                    Case AlgoritmoTrampaOrbital.HORIZONTAL,
                        AlgoritmoTrampaOrbital.VERTICAL,
                        AlgoritmoTrampaOrbital.CRUZ,
                        AlgoritmoTrampaOrbital.DIAGONALA,
                        AlgoritmoTrampaOrbital.DIAGONALB,
                        AlgoritmoTrampaOrbital.ASPA
                        RadioTrampasInfinitas = MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Radio
                    Case AlgoritmoTrampaOrbital.CUADRADO,
                        AlgoritmoTrampaOrbital.CIRCULO,
                        AlgoritmoTrampaOrbital.HIPERCUBO,
                        AlgoritmoTrampaOrbital.TOROIDE,
                        AlgoritmoTrampaOrbital.MINICRUZ,
                        AlgoritmoTrampaOrbital.MINIASPA,
                        AlgoritmoTrampaOrbital.CORAZON,
                        AlgoritmoTrampaOrbital.CORAZONH,
                        AlgoritmoTrampaOrbital.CARDIOIDE,
                        AlgoritmoTrampaOrbital.CARDIOIDEH,
                        AlgoritmoTrampaOrbital.POLIGONO03,
                        AlgoritmoTrampaOrbital.POLIGONO03H,
                        AlgoritmoTrampaOrbital.POLIGONO05,
                        AlgoritmoTrampaOrbital.POLIGONO05H,
                        AlgoritmoTrampaOrbital.POLIGONO06,
                        AlgoritmoTrampaOrbital.POLIGONO06H,
                        AlgoritmoTrampaOrbital.POLIGONO07,
                        AlgoritmoTrampaOrbital.POLIGONO07H,
                        AlgoritmoTrampaOrbital.POLIGONO08,
                        AlgoritmoTrampaOrbital.POLIGONO08H,
                        AlgoritmoTrampaOrbital.POLIGONO09,
                        AlgoritmoTrampaOrbital.POLIGONO09H,
                        AlgoritmoTrampaOrbital.POLIGONO10,
                        AlgoritmoTrampaOrbital.POLIGONO10H,
                        AlgoritmoTrampaOrbital.POLIGONO11,
                        AlgoritmoTrampaOrbital.POLIGONO11H,
                        AlgoritmoTrampaOrbital.POLIGONO12,
                        AlgoritmoTrampaOrbital.POLIGONO12H
                        RadioTrampasPequeñas = MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Radio
                    Case AlgoritmoTrampaOrbital.ESTRELLA02,
                        AlgoritmoTrampaOrbital.ESTRELLA02H,
                        AlgoritmoTrampaOrbital.ESTRELLA03,
                        AlgoritmoTrampaOrbital.ESTRELLA03H,
                        AlgoritmoTrampaOrbital.ESTRELLA04,
                        AlgoritmoTrampaOrbital.ESTRELLA04H,
                        AlgoritmoTrampaOrbital.ESTRELLA05,
                        AlgoritmoTrampaOrbital.ESTRELLA05H,
                        AlgoritmoTrampaOrbital.ESTRELLA05Thick,
                        AlgoritmoTrampaOrbital.ESTRELLA05HThick,
                        AlgoritmoTrampaOrbital.ESTRELLA05Slim,
                        AlgoritmoTrampaOrbital.ESTRELLA05HSlim,
                        AlgoritmoTrampaOrbital.ESTRELLA06,
                        AlgoritmoTrampaOrbital.ESTRELLA06H,
                        AlgoritmoTrampaOrbital.ESTRELLA07,
                        AlgoritmoTrampaOrbital.ESTRELLA07H,
                        AlgoritmoTrampaOrbital.ESTRELLA08,
                        AlgoritmoTrampaOrbital.ESTRELLA08H,
                        AlgoritmoTrampaOrbital.ESTRELLA09,
                        AlgoritmoTrampaOrbital.ESTRELLA09H,
                        AlgoritmoTrampaOrbital.ESTRELLA10,
                        AlgoritmoTrampaOrbital.ESTRELLA10H,
                        AlgoritmoTrampaOrbital.ESTRELLA11,
                        AlgoritmoTrampaOrbital.ESTRELLA11H,
                        AlgoritmoTrampaOrbital.ESTRELLA12,
                        AlgoritmoTrampaOrbital.ESTRELLA12H,
                        AlgoritmoTrampaOrbital.CAPSULA100,
                        AlgoritmoTrampaOrbital.CAPSULA100H,
                        AlgoritmoTrampaOrbital.CAPSULA075,
                        AlgoritmoTrampaOrbital.CAPSULA075H,
                        AlgoritmoTrampaOrbital.CAPSULA050,
                        AlgoritmoTrampaOrbital.CAPSULA050H,
                        AlgoritmoTrampaOrbital.CAPSULA025,
                        AlgoritmoTrampaOrbital.CAPSULA025H,
                        AlgoritmoTrampaOrbital.CAPSULA000,
                        AlgoritmoTrampaOrbital.CAPSULA000H
                        RadioTrampasMedianas = MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Radio
                    Case AlgoritmoTrampaOrbital.RECTANGULO075,
                           AlgoritmoTrampaOrbital.RECTANGULO075H,
                           AlgoritmoTrampaOrbital.RECTANGULOPHI,
                           AlgoritmoTrampaOrbital.RECTANGULOPHIH,
                           AlgoritmoTrampaOrbital.RECTANGULO050,
                           AlgoritmoTrampaOrbital.RECTANGULO050H,
                           AlgoritmoTrampaOrbital.RECTANGULO025,
                           AlgoritmoTrampaOrbital.RECTANGULO025H
                        RadioTrampasGrandes = MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Radio
                    Case AlgoritmoTrampaOrbital.PATRON
                        RadioPatron = MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Radio
                    Case AlgoritmoTrampaOrbital.SUPERFORMULA
                        RadioSuperFormula = MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Radio
                End Select

                ' The bounds are a window from -2 to 2 on each axis, shifted by the negative
                ' offset. Example: a real offset of 0.5 gives DXMinT=-2.5 and DXMaxT=1.5.
                DXMinT = -2 - MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Desplazamiento.Real
                DXMaxT = 2 - MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Desplazamiento.Real
                DYMinT = -2 - MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Desplazamiento.Imaginary
                DYMaxT = 2 - MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Desplazamiento.Imaginary

                DesplazamientoXTrampa = MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Desplazamiento.Real
                ' Unlike X, the Y offset is stored with the imaginary part negated.
                DesplazamientoYTrampa = -MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Desplazamiento.Imaginary
                ' Opacity, rotation and reference angle are copied only for an actual trap; with
                ' NINGUNA they keep their previous values.
                If MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Tipo <> AlgoritmoTrampaOrbital.NINGUNA Then
                    auxOpacidadTrampaOrbital = MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Opacidad
                    auxRotacionTrampaOrbital = MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Rotacion
                    auxAnguloReferenciaTrampaOrbital = MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).AnguloReferencia
                End If

                CHKSepararColores.Checked = (MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).ModoColoracion = ModoColoracionTrampa.SEPARARCOLORES)

                If CBPaletas.Enabled Then

                    DesplazamientoPaletaTrampa = MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Paleta.Desplazamiento

                    ' The palette source index is 0 for built-in, 1 for external and 2 for custom.
                    ' The translated name is searched in that order, and an unknown name falls
                    ' back to 0.
                    Dim IndexAntiguoCBTipoPaletas As Integer = CBTipoPaletaTrampa.SelectedIndex
                    Dim IndexNuevoCBTipoPaletas As Integer = -1

                    If Array.IndexOf(MainFormInstance.PaletasIntegradas, TraduceCadena(MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Paleta.Nombre)) <> -1 Then
                        IndexNuevoCBTipoPaletas = 0
                    ElseIf Array.IndexOf(MainFormInstance.PaletasExternas, TraduceCadena(MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Paleta.Nombre)) <> -1 Then
                        IndexNuevoCBTipoPaletas = 1
                    ElseIf Array.IndexOf(MainFormInstance.PaletasPersonalizadas, TraduceCadena(MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Paleta.Nombre)) <> -1 Then
                        IndexNuevoCBTipoPaletas = 2
                    Else
                        IndexNuevoCBTipoPaletas = 0
                    End If

                    ' Assigning an unchanged SelectedIndex raises no SelectedIndexChanged event,
                    ' so the handler is called directly to refill CBPaletas.
                    If IndexAntiguoCBTipoPaletas <> IndexNuevoCBTipoPaletas Then
                        CBTipoPaletaTrampa.SelectedIndex = IndexNuevoCBTipoPaletas
                    Else
                        'Cargar el combo
                        CBTipoPaletaTrampa_SelectedIndexChanged(Nothing, Nothing)
                    End If

                    ' This lookup runs after the source combo has refilled CBPaletas. A name found
                    ' in none of the three lists selects the default-palette entry instead.
                    Dim IndexAntiguoCBPaletas As Integer = CBPaletas.SelectedIndex
                    Dim IndexNuevoCBPaletas As Integer = -1

                    If Array.IndexOf(MainFormInstance.PaletasIntegradas, TraduceCadena(MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Paleta.Nombre)) <> -1 Then
                        IndexNuevoCBPaletas = CBPaletas.Items.IndexOf(TraduceCadena(MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Paleta.Nombre))
                    ElseIf Array.IndexOf(MainFormInstance.PaletasExternas, TraduceCadena(MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Paleta.Nombre)) <> -1 Then
                        IndexNuevoCBPaletas = CBPaletas.Items.IndexOf(TraduceCadena(MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Paleta.Nombre))
                    ElseIf Array.IndexOf(MainFormInstance.PaletasPersonalizadas, TraduceCadena(MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Paleta.Nombre)) <> -1 Then
                        IndexNuevoCBPaletas = CBPaletas.Items.IndexOf(TraduceCadena(MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Paleta.Nombre))
                    Else
                        IndexNuevoCBPaletas = CBPaletas.Items.IndexOf(Recursos.GetString("General_STRPorDefecto", CIRecursos))
                    End If

                    ' Same reasoning as the source combo: an unchanged index would not raise the
                    ' event that loads the palette.
                    If IndexAntiguoCBPaletas <> IndexNuevoCBPaletas Then
                        CBPaletas.SelectedIndex = IndexNuevoCBPaletas
                    Else
                        'Cargar la paleta, en caso de ser paleta personalizada se recuperará la original
                        CBPaletas_SelectedIndexChanged(Nothing, Nothing)
                    End If
                Else
                    ' With the combo disabled, the palette selection is cleared.
                    CBPaletas.SelectedIndex = -1
                End If

                'Cargar el listbox
                If Not ModoTrampaLienzoEsDiferente() AndAlso Not NombreTrampaLienzoEsDiferente() Then
                    ' InStr is 1-based, so this is true only when the palette name starts with
                    ' "*". Such a palette is copied as the trap palette itself.
                    If InStr(MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Paleta.Nombre, "*") = 1 Then
                        PaletaTrampa = MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Paleta
                    End If
                    LBTrampas_SelectedIndexChanged(Nothing, Nothing)
                Else
                    If MainFormInstance.FRMActivo.IsHandleCreated Then
                        If MainFormInstance.FRMActivo._Parametros.TrampaOrbital.TipoDeTrampa = TipoTrampa.SIN_TRAMPA Then
                            If Not RBNinguna.Checked Then
                                ' Setting Checked on an already checked radio button raises no
                                ' change event, so the else branch calls the handler directly.
                                RBNinguna.Focus()
                                RBNinguna.Checked = True
                            Else
                                RBNinguna_CheckedChanged(Nothing, Nothing)
                            End If
                            ' A canvas without a trap always leaves multiple mode off. This raises
                            ' CHKMultiple_CheckedChanged only if the box actually changes.
                            CHKMultiple.Checked = False
                        Else
                            ' The radio button is picked by the trap kind name: pattern,
                            ' superformula, or the simple group for everything else.
                            Select Case TipoTrampaNombre(MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Tipo)
                                Case TipoTrampaNombre(AlgoritmoTrampaOrbital.PATRON)
                                    If Not RBPatron.Checked Then
                                        RBPatron.Focus()
                                        RBPatron.Checked = True
                                    Else
                                        Me.RBPatron_CheckedChanged(Nothing, Nothing)
                                    End If
                                Case TipoTrampaNombre(AlgoritmoTrampaOrbital.SUPERFORMULA)
                                    If Not RBSuperFormula.Checked Then
                                        RBSuperFormula.Focus()
                                        RBSuperFormula.Checked = True
                                    Else
                                        RBSuperFormula_CheckedChanged(Nothing, Nothing)
                                    End If
                                Case Else
                                    If Not RBSimple.Checked Then
                                        RBSimple.Focus()
                                        RBSimple.Checked = True
                                    Else
                                        RBSimple_CheckedChanged(Nothing, Nothing)
                                    End If
                            End Select

                            ' The box now matches the canvas mode, so the
                            ' CHKMultiple_CheckedChanged this raises does not uncheck the preview.
                            If MainFormInstance.FRMActivo._Parametros.TrampaOrbital.TipoDeTrampa = TipoTrampa.MULTIPLE Then
                                CHKMultiple.Checked = True
                                ' Separate-colours is set again after the multiple toggle, because
                                ' that handler runs ConfiguraCHKSepararColores.
                                If CBPaletas.Enabled Then CHKSepararColores.Checked = (MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).ModoColoracion = ModoColoracionTrampa.SEPARARCOLORES)
                            Else
                                CHKMultiple.Checked = False
                            End If
                        End If
                    End If
                End If

                LBTrampas.Focus()

            ElseIf CHKVerTrampaActual.CheckState <> CheckState.Indeterminate Then

                ' The unchecked path refreshes the preview from the form's own settings. It does
                ' so only when the default palette is selected, or when the configured kind is not
                ' the pattern and its enum value is not 0.
                If (CBPaletas.SelectedIndex > -1 AndAlso CBPaletas.SelectedItem.ToString() = Recursos.GetString("General_STRPorDefecto", CIRecursos)) OrElse (DameClaveTipoTrampaNombre(DameNombreTrampaConfigurada()) <> AlgoritmoTrampaOrbital.PATRON AndAlso CByte(DameClaveTipoTrampaNombre(DameNombreTrampaConfigurada())) <> 0) Then

                    If CBPaletas.SelectedIndex > -1 AndAlso CBPaletas.SelectedItem.ToString() = Recursos.GetString("General_STRPorDefecto", CIRecursos) Then
                        ' The default palette is rebuilt by the name from the saving culture
                        ' (CIGuardar), while the combo entry is matched using the display culture.
                        ' The current palette offset is then reapplied to it.
                        PaletaTrampa = PaletaColor.DamePaleta(Recursos.GetString("General_STRPorDefecto", CIGuardar), MainFormInstance.FRMActivo._Parametros.Algoritmo, True, 0, Nothing)
                        PaletaTrampa.Desplazamiento = DesplazamientoPaletaTrampa
                    End If

                    ' The offset is clamped to plus or minus the palette length. Example: length
                    ' 256 and offset -300 give -256.
                    If Math.Abs(DesplazamientoPaletaTrampa) > PaletaTrampa.Longitud Then DesplazamientoPaletaTrampa = If(DesplazamientoPaletaTrampa < 0, -PaletaTrampa.Longitud, PaletaTrampa.Longitud)
                    PaletaTrampa.Desplazamiento = DesplazamientoPaletaTrampa

                    Call LBTrampas_SelectedIndexChanged(Nothing, Nothing)
                End If
            End If

            ' Restored on every path that entered the handle-created block.
            TraspasandoEstado = Temp_TraspasandoEstado
        End If
    End Sub

    Private Sub HSBTamañoTrampa_KeyDown(sender As Object, e As KeyEventArgs) Handles HSBTamañoTrampa.KeyDown
        ' Enter on the size bar acts as the apply button, but only while that button is enabled.
        If e.KeyCode = Keys.Enter And BTNAplicarTrampa.Enabled Then BTNAplicarTrampa_Click(sender, e)
    End Sub

    Private Sub HSBOpacidadTrampa_KeyDown(sender As Object, e As KeyEventArgs) Handles HSBOpacidadTrampa.KeyDown
        ' The opacity tooltip is hidden on any key, so it does not linger while the value changes.
        TTAlpha.Hide(HSBOpacidadTrampa)
        If e.KeyCode = Keys.Enter And BTNAplicarTrampa.Enabled Then BTNAplicarTrampa_Click(sender, e)
    End Sub

    Private Sub HSBOpacidadTrampa_MouseEnter(sender As Object, e As EventArgs) Handles HSBOpacidadTrampa.MouseEnter
        ' The tooltip is disposed and recreated on each mouse entry. Its text therefore shows the
        ' opacity at the moment of entry, after a one-second delay.
        TTAlpha.RemoveAll()
        TTAlpha.Dispose()
        TTAlpha = New ToolTip With {
            .InitialDelay = 1000,
            .AutoPopDelay = 10000,
            .ReshowDelay = 0
        }
        TTAlpha.SetToolTip(HSBOpacidadTrampa, "Alpha: " & HSBOpacidadTrampa.Value.ToString)
    End Sub

    Private Sub HSBOpacidadTrampa_MouseLeave(sender As Object, e As EventArgs) Handles HSBOpacidadTrampa.MouseLeave
        ' The tooltip is hidden only when the cursor is really outside the bar's client rectangle.
        If Not HSBOpacidadTrampa.ClientRectangle.Contains(HSBOpacidadTrampa.PointToClient(Cursor.Position)) Then
            TTAlpha.Hide(HSBOpacidadTrampa)
        End If
    End Sub
#End Region



End Class
