' Manages the escape-shape coloring controls: two radio buttons, one for plain escape shapes and
' one for superformula shapes, each tied to its own combo box. Each button can be clicked again to
' uncheck it. This works through a per-button flag that CheckedChanged records and Click then
' reads. CheckedChanged preselects the shape stored in the active window's parameters and turns
' off smoothing while a shape mode is on. Pressing Enter or double-clicking in the plain shape
' list runs the same handler as the apply-coloring button.
Imports FFExplorer.Enumeraciones

Partial Friend Class FRMEdicion
    Inherits System.Windows.Forms.Form

    Private Sub CBFormasEscape_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CBFormasEscape.KeyPress
        ' ChrW(13) is the Enter key, and it only acts when an item is selected.
        If e.KeyChar = ChrW(13) AndAlso CBFormasEscape.SelectedIndex > -1 Then
            Me.BTNAplicarColoracion_Click(sender, e)
            Me.CBFormasEscape.Focus()
        End If
    End Sub

    Private Sub CBFormasEscape_DoubleClick(sender As Object, e As EventArgs) Handles CBFormasEscape.DoubleClick
        If CBFormasEscape.SelectedIndex > -1 Then
            Me.BTNAplicarColoracion_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' In WinForms, clicking an unchecked radio button checks it and raises CheckedChanged before
    ''' Click, so the flag is True and the Else branch runs and clears it. On a second click the
    ''' flag is already False, so the first branch unchecks the button and disables the rotation
    ''' controls.
    ''' </summary>
    Private Sub RBFormaEscape_Click(sender As Object, e As EventArgs) Handles RBFormaEscape.Click
        If RBFormaEscape.Checked AndAlso Not RBFormaEscapeChecked Then
            RBFormaEscape.Checked = False
            Me.HSBEscapeRotacion.Enabled = False
            Me.LBLEscapeRotacion.Enabled = False
            Me.LBLValorEscapeRotacion.Visible = False
        Else
            RBFormaEscape.Checked = True
            RBFormaEscapeChecked = False
            Me.HSBEscapeRotacion.Enabled = True
            Me.LBLEscapeRotacion.Enabled = True
            Me.LBLValorEscapeRotacion.Visible = True
        End If
    End Sub

    Private Sub RBFormaEscape_CheckedChanged(sender As Object, e As EventArgs) Handles RBFormaEscape.CheckedChanged
        ' TraspasandoEstado stops programmatic state copies from changing the toggle flag or the
        ' current-coloring checkbox.
        If Not TraspasandoEstado Then RBFormaEscapeChecked = RBFormaEscape.Checked
        ' A user change while the current coloring is shown sets that checkbox to Indeterminate.
        If Not TraspasandoEstado AndAlso Me.CHKVerColoracionActual.Checked Then Me.CHKVerColoracionActual.CheckState = CheckState.Indeterminate
        If RBFormaEscape.Checked Then
            Dim AuxActual As String
            ' Defaults to the first list entry, unless the active parameters use a
            ' non-superformula escape shape, in which case the stored shape's display name is
            ' used.
            AuxActual = CBFormasEscape.Items(0).ToString
            If MainFormInstance.FRMActivo._Parametros.auxUsarFormaEscape AndAlso MainFormInstance.FRMActivo._Parametros.RadioEscapeForma <> AlgoritmoTrampaOrbital.SUPERFORMULA Then AuxActual = Diccionarios.TipoTrampaNombre.Item(MainFormInstance.FRMActivo._Parametros.RadioEscapeForma)
            If Me.CBFormasEscape.Items.Contains(AuxActual) Then
                Me.CBFormasEscape.SelectedItem = AuxActual
            Else
                ' A stored name missing from the list leaves nothing selected, so Enter and
                ' double-click do nothing.
                Me.CBFormasEscape.SelectedIndex = -1
            End If
            Me.CBFormasEscape.Enabled = True
            ' Smoothing is unchecked and locked while a shape mode is on, and unlocked again when
            ' it is turned off.
            Me.CHKSuavizadoColoracion.Enabled = False
            Me.CHKSuavizadoColoracion.Checked = False
        Else
            Me.CHKSuavizadoColoracion.Enabled = True
            Me.CBFormasEscape.SelectedIndex = -1
            Me.CBFormasEscape.Enabled = False
        End If
        Me.PInfoEscape.Focus()
    End Sub

    Private Sub RBSuperFormaEscape_Click(sender As Object, e As EventArgs) Handles RBSuperFormaEscape.Click
        If RBSuperFormaEscape.Checked AndAlso Not RBSuperFormaEscapeChecked Then
            RBSuperFormaEscape.Checked = False
            Me.HSBEscapeRotacion.Enabled = False
            Me.LBLEscapeRotacion.Enabled = False
            Me.LBLValorEscapeRotacion.Visible = False
        Else
            RBSuperFormaEscape.Checked = True
            RBSuperFormaEscapeChecked = False
            Me.HSBEscapeRotacion.Enabled = True
            Me.LBLEscapeRotacion.Enabled = True
            Me.LBLValorEscapeRotacion.Visible = True
        End If
    End Sub

    Private Sub RBSuperFormaEscape_CheckedChanged(sender As Object, e As EventArgs) Handles RBSuperFormaEscape.CheckedChanged
        If Not TraspasandoEstado Then RBSuperFormaEscapeChecked = RBSuperFormaEscape.Checked
        If Not TraspasandoEstado AndAlso Me.CHKVerColoracionActual.Checked Then Me.CHKVerColoracionActual.CheckState = CheckState.Indeterminate
        If RBSuperFormaEscape.Checked Then
            Dim AuxActual As String
            AuxActual = CBSuperFormasEscape.Items(0).ToString
            ' The stored formula goes through TraduceCadena before it is compared with the list
            ' entries.
            If MainFormInstance.FRMActivo._Parametros.auxUsarFormaEscape Then AuxActual = TraduceCadena(MainFormInstance.FRMActivo._Parametros.RadioEscapeFormula)
            If Me.CBSuperFormasEscape.Items.Contains(AuxActual) Then
                Me.CBSuperFormasEscape.SelectedItem = AuxActual
            Else
                Me.CBSuperFormasEscape.SelectedIndex = -1
            End If
            Me.CBSuperFormasEscape.Enabled = True
            Me.CHKSuavizadoColoracion.Enabled = False
            Me.CHKSuavizadoColoracion.Checked = False
        Else
            Me.CHKSuavizadoColoracion.Enabled = True
            Me.CBSuperFormasEscape.SelectedIndex = -1
            Me.CBSuperFormasEscape.Enabled = False
        End If
        Me.PInfoEscape.Focus()
    End Sub

    Private Sub PonerBackColorChk(ByVal Chk As CheckBox)
        ' Disabled or unchecked gives a transparent background, Checked gives ColorAzulOscuro, and
        ' Indeterminate gives ColorAzulClaro.
        Chk.BackColor = If(Not Chk.Enabled OrElse Chk.CheckState = CheckState.Unchecked, Color.Transparent, If(Chk.CheckState = CheckState.Checked, ColorAzulOscuro, ColorAzulClaro))
    End Sub

End Class
