Friend Class DLGVisorEficiencia

  Private Sub DLGVisorEficiencia_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    'Asignamos el icono de la aplicación
    Icon = My.Resources.FFExplorer
    'Asignamos la imagen de fondo a la PictureBox
    If UCase(CIRecursos.TwoLetterISOLanguageName) = "ES" Then
      PBVisor.Image = My.Resources.EficienciaES
    Else
      ' Any language other than Spanish falls back to the English chart.
      PBVisor.Image = My.Resources.EficienciaEN
    End If
    'Ajustamos el tamaño del formulario para evitar el reescalado a voluntad del cliente
    SetClientSizeCore(PBVisor.Image.Width, PBVisor.Image.Height)
  End Sub

  ''' <summary>
  ''' Snapping runs once the drag ends, with 35 for both thresholds.
  ''' </summary>
  Private Sub DLGVisorEficiencia_ResizeEnd(sender As Object, e As EventArgs) Handles MyBase.ResizeEnd
    'Comprobamos el magnetismo
    MainFormInstance.CompruebaCampoMagnetico(New Form() {Me}, 35, 35)
  End Sub

  Private Sub DLGVisorEficiencia_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
    'Permitimos el acceso al cuadro a través lo estuviera ocultando (ver evento Deactivate)
    MainFormInstance.SubmenuAyudaEficiencia.Checked = False
  End Sub

  ''' <summary>
  ''' Only a checked item becomes Indeterminate, so the unchecked state set on closing is never
  ''' overwritten here.
  ''' </summary>
  Private Sub DLGVisorEficiencia_Deactivate(sender As Object, e As EventArgs) Handles MyBase.Deactivate
    'Efecto de pérdida de foco: ocultamos el cuadro
    If MainFormInstance.SubmenuAyudaEficiencia.Checked Then MainFormInstance.SubmenuAyudaEficiencia.CheckState = CheckState.Indeterminate
  End Sub
End Class
