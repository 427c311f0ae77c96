Imports System.Globalization
Imports System.Resources
Imports Xunit
Imports FFExplorer

Public Class EspanolTests

    ' Un arranque con #ES (Program.Main pone CIRecursos en "es") abre su primer lienzo con los
    ' diccionarios en español, y el menú, los formularios y los mensajes salen en español. Cada
    ' clave de Textos.resx tiene su texto en Textos.es.resx.
    <Fact>
    Public Sub ElArranqueEnEspañolMuestraMenusFormulariosYMensajesEnEspañol()
        Dim Neutro As ResourceSet = Textos.ResourceManager.GetResourceSet(CultureInfo.InvariantCulture, True, False)
        Dim Espanol As ResourceSet = Textos.ResourceManager.GetResourceSet(New CultureInfo("es"), True, False)
        Dim SinTraducir = (From E As DictionaryEntry In Neutro.Cast(Of DictionaryEntry)
                           Where String.IsNullOrEmpty(Espanol.GetString(CStr(E.Key))) Select CStr(E.Key)).ToList
        Assert.Empty(SinTraducir)

        Comun.CIRecursos = New CultureInfo("es")
        Threading.Thread.CurrentThread.CurrentUICulture = Comun.CIRecursos ' Como Program.Main, antes de la ventana principal.
        Dim Lienzo As FRMLienzo = InicioTests.Arranca("#ES")
        Assert.NotNull(Lienzo)
        Assert.Equal("&Archivo", Comun.MainFormInstance.MenuArchivo.Text)

        Comun.MainFormInstance.MenuArchivo.ShowDropDown() ' Al abrirse, el menú Archivo rotula su primera entrada.
        Comun.MainFormInstance.MenuArchivo.HideDropDown()
        Assert.Equal("Nuevo lienzo (Mandelbrot)", Comun.MainFormInstance.SubmenuNuevo.Text)
        Assert.Equal(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO03, Diccionarios.DameClaveTipoTrampaNombre("TRIÁNGULO"))
        Using Ajustes As New DLGConfiguracion
            Assert.Equal("Configuración de inicio", Ajustes.Text)
            Assert.Equal("Guardar", Ajustes.BTNGuardar.Text)
        End Using
        Assert.Equal("El cálculo de este lienzo no ha terminado. ¿Desea hibernarlo para reanudarlo más tarde?", Comun.Recursos.GetString("FRMLienzo_Mensaje04", Comun.CIRecursos))
    End Sub

    ' En español, la casilla "Guardar" y el botón "Grabar imagen" del renderizador caben enteros:
    ' su .es.resx da a la casilla un ancho mayor que el neutro y al botón un texto que cabe.
    <Fact>
    Public Sub LosTextosEnEspañolDelRenderizadorNoSeCortan()
        Threading.Thread.CurrentThread.CurrentUICulture = New CultureInfo("es")
        Using Renderizador As New FRMRenderizador
            Assert.Equal("Guardar", Renderizador.CHKGuardar.Text)
            Assert.True(TextRenderer.MeasureText(Renderizador.CHKGuardar.Text, Renderizador.CHKGuardar.Font).Width + 12 <= Renderizador.CHKGuardar.Width)
            Assert.True(TextRenderer.MeasureText(Renderizador.BTNGuardarImagen.Text, Renderizador.BTNGuardarImagen.Font).Width <= Renderizador.BTNGuardarImagen.Width)
        End Using
    End Sub

End Class
