' Keeps the anti-alias tool window in step with the active canvas and writes the chosen grid size
' back to it. ConfiguraFormulario takes a mode. In ACTUALIZADO and PROCESANDO it shows the
' canvas's Rejilla in CBRejillas and enables the group box unless the canvas is processing, or the
' algorithm is special but not a Lyapunov component. In CALCULANDO it shows the grid but locks the
' box. With no available canvas, or in DESHABILITADO, it locks the box and clears the selection.
' Applying, by the button or by Enter in the combo, stores the grid on the canvas and redraws it.
' The window's focus state is mirrored in the check mark of SubmenuVerAntiAlias.
Partial Friend Class FRMFiltroAntialias
    Inherits System.Windows.Forms.Form


    ' Procedimiento para configurar el estado del formulario segun el modo de ejecucion
    Friend Sub ConfiguraFormulario(ByVal Modo As Enumeraciones.ModoConfiguracionFormularios)

        ' inicio de traslado de estados
        TraspasandoEstado = True

        Select Case Modo

            Case Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO, Enumeraciones.ModoConfiguracionFormularios.PROCESANDO

                ' Without an available active canvas, the method calls itself in DESHABILITADO
                ' mode. That inner call sets and clears TraspasandoEstado, and the outer call then
                ' clears it again.
                If MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) Then

                    Select Case MainFormInstance.FRMActivo.Rejilla
                        Case Enumeraciones.TamañoRejillaAntiAlias.x2 : CBRejillas.SelectedItem = "2x2"
                        Case Enumeraciones.TamañoRejillaAntiAlias.x3 : CBRejillas.SelectedItem = "3x3"
                        Case Enumeraciones.TamañoRejillaAntiAlias.x4 : CBRejillas.SelectedItem = "4x4"
                        Case Enumeraciones.TamañoRejillaAntiAlias.x8 : CBRejillas.SelectedItem = "8x8"
                    End Select

                    Dim AlgoritmoFractal As Enumeraciones.AlgoritmoFractal = MainFormInstance.FRMActivo._Parametros.Algoritmo
                    ' For example, a special algorithm that is not a Lyapunov component keeps the
                    ' box disabled even when nothing is being processed.
                    GBAntiAlias.Enabled = If(MainFormInstance.FRMLienzoProcesandose() OrElse (EsAlgoritmoEspecial(AlgoritmoFractal) AndAlso Not EsComponenteLyapunov(AlgoritmoFractal)), False, True)

                Else

                    ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO)

                End If

            Case Enumeraciones.ModoConfiguracionFormularios.CALCULANDO
                If MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) Then

                    GBAntiAlias.Enabled = False

                    Select Case MainFormInstance.FRMActivo.Rejilla
                        Case Enumeraciones.TamañoRejillaAntiAlias.x2 : CBRejillas.SelectedItem = "2x2"
                        Case Enumeraciones.TamañoRejillaAntiAlias.x3 : CBRejillas.SelectedItem = "3x3"
                        Case Enumeraciones.TamañoRejillaAntiAlias.x4 : CBRejillas.SelectedItem = "4x4"
                        Case Enumeraciones.TamañoRejillaAntiAlias.x8 : CBRejillas.SelectedItem = "8x8"
                    End Select

                Else

                    ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO)

                End If

            Case Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO
                GBAntiAlias.Enabled = False
                ' SelectedIndex -1 leaves no grid chosen, which also makes
                ' BTNAplicarAntialias_Click do nothing until a size is picked.
                CBRejillas.SelectedIndex = -1

        End Select

        ' fin de traslado de estados
        TraspasandoEstado = False

    End Sub

    Private Sub CBRejillas_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CBRejillas.KeyPress
        ' ChrW(13) is the Enter key, so pressing Enter in the combo applies the grid exactly as
        ' the button does.
        If e.KeyChar = ChrW(13) Then BTNAplicarAntialias_Click(Nothing, Nothing)
    End Sub

    ' control de antialias que suaviza los pixeles
    Friend Sub BTNAplicarAntialias_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNAplicarAntialias.Click

        ' Nothing happens while the fractal is being calculated or when no grid size is selected.
        If Not MainFormInstance.FRMActivo.CalculandoFractal AndAlso CBRejillas.SelectedIndex > -1 Then
            ' A SIEMPRE setting is kept as it is; any other setting is changed to UNA_VEZ.
            If Not MainFormInstance.FRMActivo.UtilizarRejilla = Enumeraciones.TipoEjecucion.SIEMPRE Then MainFormInstance.FRMActivo.UtilizarRejilla = Enumeraciones.TipoEjecucion.UNA_VEZ
            ' comprobamos que opcion eligio el usuario en la rejilla
            Select Case CBRejillas.SelectedItem.ToString()
                Case "2x2" : MainFormInstance.FRMActivo.Rejilla = Enumeraciones.TamañoRejillaAntiAlias.x2
                Case "3x3" : MainFormInstance.FRMActivo.Rejilla = Enumeraciones.TamañoRejillaAntiAlias.x3
                Case "4x4" : MainFormInstance.FRMActivo.Rejilla = Enumeraciones.TamañoRejillaAntiAlias.x4
                Case "8x8" : MainFormInstance.FRMActivo.Rejilla = Enumeraciones.TamañoRejillaAntiAlias.x8
            End Select
            ' realizamos el calculo en la imagen seleccionada
            MainFormInstance.FRMActivo.DibujaFractal(False, False, True, False)
        End If

    End Sub

    Private Sub FRMFiltroAntialias_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' The handler disables and hides the window and clears its menu check.
        Me.Enabled = False
        Me.Hide()
        MainFormInstance.SubmenuVerAntiAlias.Checked = False
    End Sub

    Private Sub FRMFiltroAntialias_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        ' While the window is open but not focused, the menu check turns indeterminate; Activated
        ' sets it back to checked.
        If MainFormInstance.SubmenuVerAntiAlias.Checked Then MainFormInstance.SubmenuVerAntiAlias.CheckState = CheckState.Indeterminate
    End Sub

    Private Sub FRMFiltroAntialias_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        MainFormInstance.SubmenuVerAntiAlias.CheckState = CheckState.Checked
    End Sub

    Private Sub FRMFiltroAntialias_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.Formularios
        ' 8x8 is taken out of the combo at load, so it cannot be chosen from this window.
        Me.CBRejillas.Items.Remove("8x8")
    End Sub

    Private Sub FRMFiltroAntialias_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeEnd
        MainFormInstance.CompruebaCampoMagnetico({Me}, 35, 35)
    End Sub

End Class
