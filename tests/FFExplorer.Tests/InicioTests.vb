Imports System.Globalization
Imports System.Numerics
Imports Xunit
Imports FFExplorer

Public Class InicioTests

    ' Arranca como Program.Main: un proceso nuevo empieza con los diccionarios vacíos, muestra la
    ' pantalla de carga y después la ventana principal con la línea de inicio Comando, y espera a
    ' que su primer lienzo termine de dibujarse.
    Friend Shared Function Arranca(Comando As String) As FRMLienzo
        VaciaDiccionarios()
        Global.FFExplorer.My.SplashScreenProperties.SplashClosing = False
        Comun.SplashScreenInstance = New SSCarga
        Comun.SplashScreenInstance.Show()
        Do Until Global.FFExplorer.My.SplashScreenProperties.SplashShown
            Application.DoEvents()
        Loop
        Comun.MainFormInstance = New MDIPrincipal With {.ComandoInicio = Comando}
        Comun.MainFormInstance.Show()
        Dim Lienzo As FRMLienzo
        Dim Limite As Date = Now.AddSeconds(90)
        Do
            Threading.Thread.Sleep(100)
            Application.DoEvents()
            Lienzo = Comun.MainFormInstance.MdiChildren.OfType(Of FRMLienzo).FirstOrDefault
        Loop Until (Lienzo IsNot Nothing AndAlso Not Lienzo.CalculandoFractal AndAlso Lienzo.PBLienzo.Image IsNot Nothing) OrElse Now > Limite
        Return Lienzo
    End Function

    Friend Shared Sub VaciaDiccionarios()
        Diccionarios.ElementosIntegrados.Clear() : Diccionarios.CodigoAlgoritmoTipo.Clear() : Diccionarios.TipoAlgoritmoNombre.Clear()
        Diccionarios.TipoTrampaNombre.Clear() : Diccionarios.AlgoritmoCargaNombre.Clear() : Diccionarios.NombreAlgoritmoFormulaJSON.Clear()
    End Sub

    ' Los ajustes de inicio guardan su línea en FF\FFE.F2I; el arranque siguiente (como Program.Main,
    ' sin línea de comandos: splash y ventana principal) la lee, y la ventana principal abre su
    ' primer lienzo y lo dibuja.
    <Fact>
    Public Sub ElArranqueLeeLosAjustesGuardadosYDibujaElPrimerMandelbrot()
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(Rutas.ArchivoConfiguracionInicialFF))
        Comun.MainFormInstance = New MDIPrincipal With {.ComandoInicio = ""}
        Using Ajustes As New DLGConfiguracion
            Ajustes.Show()
            Ajustes.CBNumeroSubprocesos.SelectedIndex = 0
            Ajustes.BTNGuardar.PerformClick()
        End Using
        Assert.Contains("/SP01", IO.File.ReadAllText(Rutas.ArchivoConfiguracionInicialFF))

        Dim Lienzo As FRMLienzo
        Dim Imagen As Bitmap
        Try
            Lienzo = Arranca("") ' Command() es la línea del proceso de pruebas.
            Assert.NotNull(Lienzo)
            Imagen = New Bitmap(Lienzo.PBLienzo.Image)
        Finally
            IO.File.Delete(Rutas.ArchivoConfiguracionInicialFF)
        End Try
        Assert.Equal(1, Comun.NumeroHilos)
        Assert.Equal(Enumeraciones.AlgoritmoFractal.MANDELBROT, Lienzo._Parametros.Algoritmo)

        ' (-0,2; 0) está dentro del conjunto y (1,5; 1,5) escapa enseguida.
        Dim Pixel = Function(Punto As Complex) As Color
                        With Lienzo._Parametros
                            Return Imagen.GetPixel(CInt((Punto.Real - .FXmin) / (.FXmax - .FXmin) * (Imagen.Width - 1)),
                                                   CInt((.FYmax - Punto.Imaginary) / (.FYmax - .FYmin) * (Imagen.Height - 1)))
                        End With
                    End Function
        Dim Interior As Integer = HilosTests.ColorMandelbrot(Lienzo._Parametros, New Complex(-0.2, 0))
        Assert.Equal(Interior, Pixel(New Complex(-0.2, 0)).ToArgb)
        Assert.NotEqual(Interior, Pixel(New Complex(1.5, 1.5)).ToArgb)
    End Sub

End Class
