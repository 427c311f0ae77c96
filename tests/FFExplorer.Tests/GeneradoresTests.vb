Imports System.ComponentModel
Imports System.Reflection
Imports Xunit
Imports FFExplorer
Imports FFExplorer.Enumeraciones

Public Class GeneradoresTests

    Private Const Privado As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ' Los dos botones de inicio de la esfera guardan el estado en su texto: con el de
    ' General_Iniciar empiezan la generación; con cualquier otro preguntan si se detiene.
    <Fact>
    Public Sub EsferaDeRiemannEmpiezaConElTextoDeIniciar()
        If Comun.MainFormInstance Is Nothing Then Comun.MainFormInstance = New MDIPrincipal()
        Dim Iniciar As String = UCase(Comun.Recursos.GetString("General_Iniciar", Comun.CIRecursos))
        Using R As New FRMRiemann
            Assert.Equal(Iniciar, UCase(R.BTNIniciarGeneracionDeImagenes.Text))
            Assert.Equal(Iniciar, UCase(R.BTNIniciarGeneracionDeSecuencia.Text))
        End Using
    End Sub

End Class
