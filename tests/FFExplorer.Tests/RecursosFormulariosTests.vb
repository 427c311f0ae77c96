Imports Xunit

Public Class RecursosFormulariosTests

    <Fact>
    Public Sub ElCopoDelPatronPorDefectoEsCuadradoComoSuVistaPrevia()
        If Comun.MainFormInstance Is Nothing Then Comun.MainFormInstance = New MDIPrincipal()
        Using Copos As New FRMCopos()
            Copos.Show()
            Application.DoEvents()
            ' DameCopo hace 4W x 2H con el patrón escalado a un cuarto del ancho de la vista previa.
            Assert.False(Copos.IsDisposed)
            Dim Imagen As Image = Copos.PBVistaPreviaCopo.Image
            Assert.Equal(Copos.PBVistaPreviaCopo.Width, Imagen.Width)
            Assert.Equal(Imagen.Width, Imagen.Height)
            ' Un patrón vacío toma el tamaño del editor (clic central): también ha de ser W x 2W.
            Dim Editor As Image = Copos.PBVistaPreviaPatron.Image
            Assert.Equal(2 * Editor.Width, Editor.Height)
        End Using
    End Sub

End Class
