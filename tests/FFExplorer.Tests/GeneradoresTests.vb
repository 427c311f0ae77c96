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
        Dim Iniciar As String = UCase(Comun.Recursos.GetString("General_Iniciar", Comun.CIRecursos))
        Using R As New FRMRiemann
            Assert.Equal(Iniciar, UCase(R.BTNIniciarGeneracionDeImagenes.Text))
            Assert.Equal(Iniciar, UCase(R.BTNIniciarGeneracionDeSecuencia.Text))
        End Using
    End Sub

    ' Lienzo de 41 x 41 con el preset de la entrada del menú Nuevo, calculado por el mismo camino
    ' que el BackgroundWorker del lienzo.
    Private Shared Function CalculaPreset(Entrada As ToolStripMenuItem) As Bitmap
        Comun.NumeroHilos = 2
        Comun.DLLBytes = New Byte() {}
        Dim L As New FRMLienzo
        L.AreasVacias = {New Rectangle(0, 0, 41, 41)}
        Using Archivo As New FRMArchivo
            Archivo.AplicarAlgoritmo(L, Entrada.Text)
        End Using
        Dim e As New DoWorkEventArgs(New Bitmap(41, 41))
        GetType(FRMLienzo).GetMethod("BGW_DoWork", Privado).Invoke(L, New Object() {New BackgroundWorker, e})
        Return DirectCast(e.Result, Bitmap)
    End Function

    ' Los presets de Nova Schröder Julia (plano, inverso y mirror), con la constante al azar que
    ' les da el menú Nuevo (dos veces cada uno, con una serie de Rnd fija), convergen a distinto
    ' ritmo en distintos puntos: el lienzo no es de un solo color.
    <Fact>
    Public Sub NovaSchroderJuliaDibujaUnaImagenConEstructura()
        Rnd(-1) : Randomize(1)
        With Comun.MainFormInstance
            For Each Entrada In {.SubmenuNuevoNovaJSC, .SubmenuNuevoNovaJSCI, .SubmenuNuevoNovaJSCM, .SubmenuNuevoNovaJSC, .SubmenuNuevoNovaJSCI, .SubmenuNuevoNovaJSCM}
                Dim Imagen = CalculaPreset(Entrada)
                Dim Colores As New Dictionary(Of Integer, Integer)
                For X = 0 To 40
                    For Y = 0 To 40
                        Dim C = Imagen.GetPixel(X, Y).ToArgb
                        Colores(C) = If(Colores.ContainsKey(C), Colores(C), 0) + 1
                    Next
                Next
                Assert.True(Colores.Values.Max < 41 * 41 * 0.9, Entrada.Name & ": " & Colores.Values.Max)
            Next
        End With
    End Sub

    ' Los presets de Nova Schröder Mandelbrot (plano, inverso y mirror), con R = 0,3, convergen a
    ' distinto ritmo en distintos puntos: ningún color cubre la mitad del lienzo (con R = 1, el
    ' inverso la pasa y los otros dos son casi de un solo color).
    <Fact>
    Public Sub NovaSchroderMandelbrotDibujaUnaImagenConEstructura()
        With Comun.MainFormInstance
            For Each Entrada In {.SubmenuNuevoNovaMSC, .SubmenuNuevoNovaMSCI, .SubmenuNuevoNovaMSCM}
                Dim Imagen = CalculaPreset(Entrada)
                Dim Mayoria = Enumerable.Range(0, 41 * 41).GroupBy(Function(I) Imagen.GetPixel(I Mod 41, I \ 41).ToArgb).Max(Function(G) G.Count)
                Assert.True(Mayoria < 41 * 41 / 2, Entrada.Name & ": " & Mayoria)
            Next
        End With
    End Sub

    ' La secuencia de la esfera (25 fotogramas de 160 x 160, una vuelta en un segundo) deja sus
    ' PNG dentro de la carpeta FFE-<id>-R que crea, no al lado con la ruta en el nombre. El aviso
    ' final se cierra solo.
    <Fact>
    Public Sub SecuenciaDeRiemannGuardaLosFotogramasEnSuCarpeta()
        Comun.MainFormInstance = New MDIPrincipal()
        Comun.DLLBytes = New Byte() {}
        Comun.NumeroHilos = Math.Min(Environment.ProcessorCount, 8)
        Dim L = Comun.MainFormInstance.FRMActivo
        Using Archivo As New FRMArchivo
            Archivo.AplicarAlgoritmo(L, Comun.MainFormInstance.SubmenuNuevoMandelbrot.Text)
        End Using
        L._Parametros.Iteraciones = 8
        Using R As New FRMRiemann, Reloj = RelojQueCierraLosModales()
            GetType(FRMRiemann).GetMethod("FRMRiemann_Load", Privado).Invoke(R, New Object() {R, EventArgs.Empty})
            GetType(FRMRiemann).GetField("_Parametros", Privado).SetValue(R, New ParametrosAlgoritmo(L))
            R.CBTamaños.SelectedIndex = 0
            R.HSBDuracion.Value = 1
            R.HSBVueltasEsfera.Value = 1
            Reloj.Start()
            GetType(FRMRiemann).GetMethod("BTNIniciarGeneracionDeSecuencia_Click", Privado).Invoke(R, New Object() {R.BTNIniciarGeneracionDeSecuencia, EventArgs.Empty})
            Dim Nombre = "FFE-" & CStr(GetType(FRMRiemann).GetField("NombrePropuestoSecuencia", Privado).GetValue(R))
            Dim Carpeta As New IO.DirectoryInfo(Rutas.CarpetaImagenesUsuario & "\" & Nombre)
            Try
                Assert.Equal(25, Carpeta.GetFiles(Nombre & "-*.png").Length)
                Assert.Empty(Carpeta.Parent.GetFiles(Nombre & "*"))
            Finally
                For Each Archivo In Carpeta.Parent.GetFiles(Nombre & "*")
                    Archivo.Delete()
                Next
                Carpeta.Delete(True)
            End Try
        End Using
    End Sub

    ' La esfera de Riemann y el descriptor lagrangiano trabajan sobre una copia de los parámetros
    ' del lienzo: la copia conserva el giro de la forma de escape.
    <Fact>
    Public Sub LaCopiaDeLosParametrosConservaElGiroDeLaFormaDeEscape()
        Using L As New FRMLienzo
            L._Parametros.RadioEscapeRotacion = 0.25
            Assert.Equal(0.25, New ParametrosAlgoritmo(L).RadioEscapeRotacion)
        End Using
    End Sub

    ' Cancelar el diálogo de un color personalizado del autómata deja el color que había: las
    ' células vivas no pasan a transparentes ni la estela pierde su paleta.
    <Fact>
    Public Sub CancelarElColorPersonalizadoDelAutomataDejaElQueHabia()
        Using Automata As New FRMAutomataCelular, Reloj = RelojQueCierraLosModales()
            Automata.Show()
            Reloj.Start()
            Automata.CambiarColorCelula(Nothing)
            Automata.CambiarColorEstela(Nothing)
            Assert.Equal(Color.White.ToArgb, Automata.ColorCelula.ToArgb)
            Assert.True(Automata.UtilizarPaleta AndAlso Automata.MostrarEstela)
        End Using
    End Sub

    ' Pasar A y B de 1 y 12 a 11 y 2 deja las mismas cifras seguidas, pero es otra forma: el editor
    ' la vuelve a dibujar.
    <Fact>
    Public Sub LaSuperformulaSeRedibujaAlPasarCifrasDeAaB()
        Using Editor As New FRMSuperFormula
            Editor.Show()
            Editor.Formula.A = 1 : Editor.Formula.B = 12
            Editor.DibujaSuperFormula()
            Dim Antes As Image = Editor.PBVistaPrevia.Image
            Editor.Formula.A = 11 : Editor.Formula.B = 2
            Editor.DibujaSuperFormula()
            Assert.NotSame(Antes, Editor.PBVistaPrevia.Image)
        End Using
    End Sub

    ' El ruido de una sola célula en (0, 0) tiene su máxima distancia en la esquina opuesta. Una
    ' segunda pasada sobre 10 x 10 da la de su esquina (9, 9), no la mayor de la de 40 x 40.
    <Fact>
    Public Sub RuidoMasPequenoRecalculaSuDistanciaMaxima()
        Comun.NumeroHilos = 2
        Using Ruido As New FRMRuido
            GetType(FRMRuido).GetMethod("InicializaBGW", Privado).Invoke(Ruido, Nothing)
            GetType(FRMRuido).GetField("Celulas", Privado).SetValue(Ruido, New Point() {New Point(0, 0)})
            GetType(FRMRuido).GetField("NumeroDeCelulas", Privado).SetValue(Ruido, 1)
            For Each Lado In {40, 10}
                GetType(FRMRuido).GetField("MBRuido", Privado).SetValue(Ruido, New Bitmap(Lado, Lado))
                GetType(FRMRuido).GetMethod("IniciarCalculoAsincrono", Privado).Invoke(Ruido, Nothing)
            Next
            Assert.Equal(Math.Sqrt(162), CDbl(GetType(FRMRuido).GetField("DistanciaMaxima", Privado).GetValue(Ruido)), 9)
        End Using
    End Sub

    ' Detener los boids y volver a iniciarlos antes de que el hilo acabe su fotograma no falla:
    ' el inicio espera a que el hilo termine.
    <Fact>
    Public Sub BoidsVuelvenAIniciarseAntesDeAcabarElFotograma()
        Using Boids As New FRMBoids
            Boids.Show()
            For Each Pulsacion In {"Iniciar", "Detener", "Iniciar"}
                Boids.BTNIniciar.PerformClick()
            Next
            Assert.Equal(Comun.Recursos.GetString("General_Detener", Comun.CIRecursos), Boids.BTNIniciar.Text)
            Boids.Close()
        End Using
    End Sub

    ' Una hormiga con la inspección ve lo que tiene alrededor: va a por el cursor de interés que
    ' tiene a 45 px, delante y a su derecha, en vez de seguir recta.
    <Fact>
    Public Sub LaHormigaQueInspeccionaVaHaciaElCursor()
        Using Boids As New FRMBoids
            Boids.Show()
            Boids.RBTierra.PerformClick()
            Boids.CHKReglaEspecial.Checked = True
            Boids.RBInteres.PerformClick()
            Dim Hormiga As New Boid(100, 100, False, 0) With {.Vx = 1, .Vy = 0, .CuentaAtrasPausa = 600}
            GetType(FRMBoids).GetField("ListaBoids", Privado).SetValue(Boids, New List(Of Boid) From {Hormiga})
            GetType(FRMBoids).GetField("CoordenadasCursor", Privado).SetValue(Boids, New PointF(120, 140))
            Boids.BTNIniciar.PerformClick()
            While Hormiga.X = 100
                Application.DoEvents()
            End While
            Boids.Close()
            Assert.True(Hormiga.Y > 100, CStr(Hormiga.Y))
        End Using
    End Sub

    ' En migración, el ave que sigue de cerca a un líder frena su tope de velocidad, pero el ave
    ' sola que se calcula después en el mismo fotograma mantiene el suyo.
    <Fact>
    Public Sub ElAveSolaNoHeredaLaFrenadaDeLaQueSigueAlLider()
        Using Boids As New FRMBoids
            Boids.Show()
            Boids.RBAire.PerformClick()
            Boids.CHKReglaEspecial.Checked = True
            Dim Sola As New Boid(100, 150, False, 2) With {.Vx = 0, .Vy = 12}
            GetType(FRMBoids).GetField("ListaBoids", Privado).SetValue(Boids, New List(Of Boid) From {
                New Boid(120, 100, False, 0) With {.Vx = 4, .Vy = 0}, New Boid(100, 100, False, 1) With {.Vx = 4, .Vy = 0}, Sola})
            Boids.BTNIniciar.PerformClick()
            While Sola.Y = 150
                Application.DoEvents()
            End While
            Boids.Close()
            Assert.Equal(CSng(GetType(FRMBoids).GetField("VelocidadMax", Privado).GetValue(Boids)), Math.Sqrt(Sola.Vx ^ 2 + Sola.Vy ^ 2), 3)
        End Using
    End Sub

    ' Un reloj que, una vez en marcha, cierra cada 100 ms los diálogos modales abiertos.
    Private Shared Function RelojQueCierraLosModales() As Timer
        Dim Reloj As New Timer With {.Interval = 100}
        AddHandler Reloj.Tick, Sub()
                                   For Each F In Application.OpenForms.Cast(Of Form).Where(Function(X) X.Modal).ToList()
                                       F.Close()
                                   Next
                               End Sub
        Return Reloj
    End Function

End Class
