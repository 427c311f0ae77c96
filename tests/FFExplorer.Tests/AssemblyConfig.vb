' Forms created in parallel test classes crash Mono's test host.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: FFExplorer.Tests.EstadoDelPrograma>

' Cada prueba empieza como tras un arranque en inglés (Program.Main y ConfiguracionGlobal), sea
' cual sea la que corrió antes: xunit cambia el orden de las clases en cada ejecución. Un error en
' un evento de un formulario hace fallar la prueba: sin manejador, Mono llama a Application.Exit,
' y la ventana principal abierta, al cerrarse, termina el proceso de pruebas.
Public Class EstadoDelPrograma
    Inherits Xunit.Sdk.BeforeAfterTestAttribute

    Private Shared ReadOnly Errores As New List(Of Exception)
    Private Shared Registrado As Boolean

    Public Overrides Sub Before(methodUnderTest As Reflection.MethodInfo)
        If Not Registrado Then AddHandler Application.ThreadException, Sub(s, e) Errores.Add(e.Exception)
        Registrado = True
        Errores.Clear()
        FFExplorer.Comun.CIRecursos = New Globalization.CultureInfo("en")
        Threading.Thread.CurrentThread.CurrentUICulture = FFExplorer.Comun.CIRecursos
        ' Los formularios de My.Forms y la ventana principal que una prueba anterior abrió (un
        ' arranque) se descartan: el siguiente uso crea uno nuevo.
        Dim Formularios As Object = Global.FFExplorer.My.MyProject.Forms
        For Each Campo In Formularios.GetType().GetFields()
            TryCast(Campo.GetValue(Formularios), Form)?.Dispose()
        Next
        If FFExplorer.Comun.MainFormInstance?.Visible Then FFExplorer.Comun.MainFormInstance.Dispose() : FFExplorer.Comun.MainFormInstance = Nothing
        If FFExplorer.Comun.MainFormInstance Is Nothing Then FFExplorer.Comun.MainFormInstance = New FFExplorer.MDIPrincipal()
        InicioTests.VaciaDiccionarios()
        FFExplorer.Diccionarios.InicializaDiccionariosTrampa() : FFExplorer.Diccionarios.InicializaDiccionarioElementosIntegrados()
        FFExplorer.Diccionarios.InicializaDiccionarioTipoAlgoritmoNombre() : FFExplorer.Diccionarios.InicializaDiccionarioNombreAlgoritmoFormulaJSON()
        FFExplorer.Diccionarios.InicializaDiccionarioCodigoAlgoritmoTipo() : FFExplorer.Diccionarios.InicializaDiccionariosCarga()
    End Sub

    Public Overrides Sub After(methodUnderTest As Reflection.MethodInfo)
        If Errores.Count > 0 Then Throw New AggregateException(Errores.ToArray)
    End Sub

End Class
