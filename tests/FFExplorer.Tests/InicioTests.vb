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

    ' Cálculo > Recalcular con un clic como Mono lo recibe (mover, pulsar y soltar sobre la opción):
    ' el cálculo corre dentro del Click, y mientras corre ninguna ventana debe tener el ratón
    ' capturado; si no, el primer clic en la barra de menús va al desplegable ya cerrado.
    <Fact>
    Public Sub UnCalculoLanzadoDesdeElMenuNoRetieneElRaton()
        Dim Lienzo As FRMLienzo = Arranca("")
        Dim Principal As MDIPrincipal = Comun.MainFormInstance
        Dim Captura As Object() = {New IntPtr(-1), False, Rectangle.Empty}
        AddHandler Principal.SubmenuRecalcular.Click, Sub() GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUI").GetMethod("GrabInfo", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, Captura)
        Principal.MenuCalculo.ShowDropDown()
        Dim Desplegable As ToolStripDropDown = Principal.MenuCalculo.DropDown
        Dim Punto As Point = Principal.SubmenuRecalcular.Bounds.Location + New Size(20, 10)
        Cursor.Position = Desplegable.PointToScreen(Punto) ' el puntero real sobre la opción, como con un clic
        For Each Mensaje In {&H200, &H201, &H202} ' WM_MOUSEMOVE, WM_LBUTTONDOWN, WM_LBUTTONUP
            GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Desplegable, {Message.Create(Desplegable.Handle, Mensaje, New IntPtr(If(Mensaje = &H201, 1, 0)), New IntPtr(Punto.Y << 16 Or Punto.X))})
        Next
        Assert.Equal(IntPtr.Zero, CType(Captura(0), IntPtr))
    End Sub

    ' Archivo > Salir pulsado mientras un lienzo calcula (Antialias > Rejilla 8 X 8, que calcula
    ' dentro del Click): como al cerrar la ventana principal, cuando esta se cierra (y hiberna los
    ' lienzos que calculan con Interrupcion > 0) el lienzo ya está interrumpido. Con un archivo de
    ' parámetros abierto la ventana principal solo se oculta y el proceso no termina.
    <Fact>
    Public Sub SalirInterrumpeElCalculoAntesDeHibernarlo()
        Dim Lienzo As FRMLienzo = Arranca("")
        Dim Principal As MDIPrincipal = Comun.MainFormInstance
        Dim Hibernable As Boolean
        AddHandler Principal.FormClosing, Sub() Hibernable = Lienzo.CalculandoFractal AndAlso Lienzo.Interrupcion > 0
        Comun.ArchivoAbierto = True
        Try
            Using Reloj As New Timer With {.Interval = 1000}
                AddHandler Reloj.Tick, Sub()
                                           Reloj.Stop()
                                           Principal.SubmenuSalir.PerformClick()
                                       End Sub
                Reloj.Start()
                Principal.SubmenuRejilla8X8.PerformClick()
            End Using
            Assert.True(Hibernable)
        Finally
            Comun.ArchivoAbierto = False
            Principal.Dispose()
            Application.OpenForms.OfType(Of DLGMensajes).ToList.ForEach(Sub(F) F.Dispose())
        End Try
    End Sub

End Class
