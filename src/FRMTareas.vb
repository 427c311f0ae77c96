' Handles two interactions of a task form. Clicking the info picture opens a localized information
' dialog. AjustarValoresHSB retunes the range and step of the scroll bars that belong to whichever
' task option is selected. The step size comes from the decimal track bar and the range limits
' come from the Posicionador fields, so the bars only reflect a change to either once
' AjustarValoresHSB runs again. The dialog is kept in Mensaje01 so that a later click can reuse it
' while it is still visible.
Partial Class FRMTareas
    Inherits System.Windows.Forms.Form

    Private Sub PInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PInfo.Click
        ' Visible is read before any assignment, so Mensaje01 must already hold an instance here.
        ' While that instance is not visible, it is replaced by a new one built from the Recursos
        ' title and text for Comun.CIRecursos, with the system information icon.
        If Mensaje01.Visible = False Then
            Mensaje01 = New DLGInformacionEnlace(Recursos.GetString("FRMTareas_Mensaje02_Titulo", Comun.CIRecursos), Recursos.GetString("FRMTareas_Mensaje02_Texto", Comun.CIRecursos), Nothing, Nothing, SystemIcons.Information, False)
        Else
            ' A dialog that is still visible is brought to the front rather than opening a second
            ' copy.
            Mensaje01.Activate()
        End If
    End Sub

    ''' <summary>
    ''' Recomputes Minimum, Maximum, LargeChange and SmallChange for the bars of the selected
    ''' option, reading TBDecimal and the Posicionador fields at call time.
    ''' </summary>
    Private Sub AjustarValoresHSB()
        ' Select Case True runs only the first branch whose radio button is checked; when none is
        ' checked, no bar changes.
        Select Case True
            Case RBTareasComunes.Checked
                ' The step is 10 raised to how far the track bar sits below its Maximum. For
                ' example, Maximum 4 and Value 2 give 10^2 = 100, and Value equal to Maximum gives
                ' 1. CInt rounds the Double result of ^.
                HSBIncrementarRotacion.LargeChange = CInt(10 ^ (TBDecimal.Maximum - TBDecimal.Value))
                ' A WinForms scroll bar can only be moved up to Maximum - LargeChange + 1, so
                ' adding LargeChange - 1 makes the reachable top exactly 360 *
                ' PosicionadorComunes. For example, 1000 with a step of 100 gives Maximum 360099
                ' and a reachable top of 360000.
                HSBIncrementarRotacion.Maximum = 360 * PosicionadorComunes + HSBIncrementarRotacion.LargeChange - 1
                HSBIncrementarRotacion.Minimum = -360 * PosicionadorComunes
                ' Arrow clicks and track clicks then move by the same step.
                HSBIncrementarRotacion.SmallChange = HSBIncrementarRotacion.LargeChange
            Case RBIncrementoExponente.Checked
                HSBIncrementoExponente.LargeChange = CInt(10 ^ (TBDecimal.Maximum - TBDecimal.Value))
                ' Same pattern, but the range is plus or minus PosicionadorComunes rather than 360
                ' times it.
                HSBIncrementoExponente.Maximum = PosicionadorComunes + HSBIncrementoExponente.LargeChange - 1
                HSBIncrementoExponente.Minimum = 0 - PosicionadorComunes
                HSBIncrementoExponente.SmallChange = HSBIncrementoExponente.LargeChange
            Case RBTrampa.Checked
                ' The trap option tunes three bars with one shared step, all bounded by
                ' PosicionadorTrampa.
                HSBTamañoTrampa.LargeChange = CInt(10 ^ (TBDecimal.Maximum - TBDecimal.Value))
                HSBIncrementoTX.LargeChange = CInt(10 ^ (TBDecimal.Maximum - TBDecimal.Value))
                HSBIncrementoTY.LargeChange = CInt(10 ^ (TBDecimal.Maximum - TBDecimal.Value))
                HSBTamañoTrampa.Maximum = PosicionadorTrampa + HSBTamañoTrampa.LargeChange - 1
                HSBIncrementoTX.Maximum = PosicionadorTrampa + HSBIncrementoTX.LargeChange - 1
                HSBIncrementoTY.Maximum = PosicionadorTrampa + HSBIncrementoTY.LargeChange - 1
                HSBTamañoTrampa.Minimum = 0 - PosicionadorTrampa
                HSBIncrementoTX.Minimum = 0 - PosicionadorTrampa
                HSBIncrementoTY.Minimum = 0 - PosicionadorTrampa
                HSBTamañoTrampa.SmallChange = HSBTamañoTrampa.LargeChange
                HSBIncrementoTX.SmallChange = HSBIncrementoTX.LargeChange
                HSBIncrementoTY.SmallChange = HSBIncrementoTY.LargeChange
            ' Each remaining option tunes two bars with the same step and a range of plus or minus
            ' PosicionadorResto.
            Case RBIncrementoXY.Checked
                HSBIncrementoX.LargeChange = CInt(10 ^ (TBDecimal.Maximum - TBDecimal.Value))
                HSBIncrementoY.LargeChange = CInt(10 ^ (TBDecimal.Maximum - TBDecimal.Value))
                HSBIncrementoX.Maximum = PosicionadorResto + HSBIncrementoX.LargeChange - 1
                HSBIncrementoY.Maximum = PosicionadorResto + HSBIncrementoY.LargeChange - 1
                HSBIncrementoX.Minimum = 0 - PosicionadorResto
                HSBIncrementoY.Minimum = 0 - PosicionadorResto
                HSBIncrementoX.SmallChange = HSBIncrementoX.LargeChange
                HSBIncrementoY.SmallChange = HSBIncrementoY.LargeChange
            Case RBIncrementoC.Checked
                HSBIncrementoRC.LargeChange = CInt(10 ^ (TBDecimal.Maximum - TBDecimal.Value))
                HSBIncrementoIC.LargeChange = CInt(10 ^ (TBDecimal.Maximum - TBDecimal.Value))
                HSBIncrementoRC.Maximum = PosicionadorResto + HSBIncrementoRC.LargeChange - 1
                HSBIncrementoIC.Maximum = PosicionadorResto + HSBIncrementoIC.LargeChange - 1
                HSBIncrementoRC.Minimum = 0 - PosicionadorResto
                HSBIncrementoIC.Minimum = 0 - PosicionadorResto
                HSBIncrementoRC.SmallChange = HSBIncrementoRC.LargeChange
                HSBIncrementoIC.SmallChange = HSBIncrementoIC.LargeChange
            Case RBIncrementoZ.Checked
                HSBIncrementoRZ.LargeChange = CInt(10 ^ (TBDecimal.Maximum - TBDecimal.Value))
                HSBIncrementoIZ.LargeChange = CInt(10 ^ (TBDecimal.Maximum - TBDecimal.Value))
                HSBIncrementoRZ.Maximum = PosicionadorResto + HSBIncrementoRZ.LargeChange - 1
                HSBIncrementoIZ.Maximum = PosicionadorResto + HSBIncrementoIZ.LargeChange - 1
                HSBIncrementoRZ.Minimum = 0 - PosicionadorResto
                HSBIncrementoIZ.Minimum = 0 - PosicionadorResto
                HSBIncrementoRZ.SmallChange = HSBIncrementoRZ.LargeChange
                HSBIncrementoIZ.SmallChange = HSBIncrementoIZ.LargeChange
            Case RBIncrementoR.Checked
                HSBIncrementoRR.LargeChange = CInt(10 ^ (TBDecimal.Maximum - TBDecimal.Value))
                HSBIncrementoIR.LargeChange = CInt(10 ^ (TBDecimal.Maximum - TBDecimal.Value))
                HSBIncrementoRR.Maximum = PosicionadorResto + HSBIncrementoRR.LargeChange - 1
                HSBIncrementoIR.Maximum = PosicionadorResto + HSBIncrementoIR.LargeChange - 1
                HSBIncrementoRR.Minimum = 0 - PosicionadorResto
                HSBIncrementoIR.Minimum = 0 - PosicionadorResto
                HSBIncrementoRR.SmallChange = HSBIncrementoRR.LargeChange
                HSBIncrementoIR.SmallChange = HSBIncrementoIR.LargeChange
            Case RBIncrementoD.Checked
                HSBIncrementoRD.LargeChange = CInt(10 ^ (TBDecimal.Maximum - TBDecimal.Value))
                HSBIncrementoID.LargeChange = CInt(10 ^ (TBDecimal.Maximum - TBDecimal.Value))
                ' LargeChange has to be set before Maximum in every branch, because Maximum is
                ' computed from the freshly assigned LargeChange.
                HSBIncrementoRD.Maximum = PosicionadorResto + HSBIncrementoRD.LargeChange - 1
                HSBIncrementoID.Maximum = PosicionadorResto + HSBIncrementoID.LargeChange - 1
                HSBIncrementoRD.Minimum = 0 - PosicionadorResto
                HSBIncrementoID.Minimum = 0 - PosicionadorResto
                HSBIncrementoRD.SmallChange = HSBIncrementoRD.LargeChange
                HSBIncrementoID.SmallChange = HSBIncrementoID.LargeChange
        End Select
    End Sub
End Class
