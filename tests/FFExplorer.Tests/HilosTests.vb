Imports System.ComponentModel
Imports System.Numerics
Imports System.Reflection
Imports Xunit
Imports FFExplorer
Imports FFExplorer.Enumeraciones

Public Class HilosTests

    Private Const Privado As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ' Lienzo de Ancho x Alto sobre el cuadrado [-2, 2] x [-2, 2], con dos hilos.
    Private Shared Function NuevoLienzo(Algoritmo As AlgoritmoFractal, Ancho As Integer, Alto As Integer) As FRMLienzo
        Comun.NumeroHilos = 2
        Comun.DLLBytes = New Byte() {}
        Dim L As New FRMLienzo
        With L._Parametros
            .Algoritmo = Algoritmo
            .FXmin = -2 : .FXmax = 2 : .FYmin = -2 : .FYmax = 2
        End With
        L.AreasVacias = {New Rectangle(0, 0, Ancho, Alto)}
        Return L
    End Function

    ' Calcula la imagen por el mismo camino que el BackgroundWorker del lienzo.
    Private Shared Function Calcula(L As FRMLienzo, Imagen As Bitmap) As Bitmap
        Dim e As New DoWorkEventArgs(Imagen)
        GetType(FRMLienzo).GetMethod("BGW_DoWork", Privado).Invoke(L, New Object() {New BackgroundWorker, e})
        Return DirectCast(e.Result, Bitmap)
    End Function

    Private Shared Function Negro(C As Color) As Boolean
        Return (C.ToArgb And &HFFFFFF) = 0
    End Function

    ' Carga en el lienzo el preset que carga la entrada Mandelbrot del menú Nuevo.
    Private Shared Sub AplicaPresetMandelbrot(L As FRMLienzo)
        Using Archivo As New FRMArchivo
            Archivo.AplicarAlgoritmo(L, Comun.MainFormInstance.SubmenuNuevoMandelbrot.Text)
        End Using
    End Sub

    ' Color opaco que el algoritmo de Mandelbrot de estos parámetros da al punto.
    Friend Shared Function ColorMandelbrot(Parametros As ParametrosAlgoritmo, Punto As Complex) As Integer
        Return Color.FromArgb(255, New AlgoritmoDibujo(Parametros).MANDELBROT(Punto, 0, 0)).ToArgb
    End Function

    ' Lienzo de Mandelbrot de 21 x 21 con el preset del menú Nuevo: un píxel cada 0,2, con
    ' (10, 10) en el origen. La ventana principal es nueva, con su lienzo activo.
    Private Shared Function NuevoMandelbrot() As FRMLienzo
        Comun.MainFormInstance = New MDIPrincipal()
        Dim L = NuevoLienzo(AlgoritmoFractal.MANDELBROT, 21, 21)
        AplicaPresetMandelbrot(L)
        With L._Parametros
            .FXmin = -2 : .FXmax = 2 : .FYmin = -2 : .FYmax = 2
        End With
        Return L
    End Function

    <Fact>
    Public Sub MandelbrotPintaElInteriorYElExterior()
        Using L = NuevoMandelbrot()
            Dim Imagen = Calcula(L, New Bitmap(21, 21))
            ' (9, 10) es (-0,2; 0), dentro del conjunto; (18, 3) es (1,6; 1,4), que escapa.
            Dim Interior As Integer = ColorMandelbrot(L._Parametros, New Complex(-0.2, 0))
            Assert.Equal(Interior, Imagen.GetPixel(9, 10).ToArgb)
            Assert.NotEqual(Interior, Imagen.GetPixel(18, 3).ToArgb)
            Assert.Equal(0, L.Interrupcion)
        End Using
    End Sub

    <Fact>
    Public Sub MandelbrotInterrumpidoSigueDondeSeParo()
        Using L = NuevoMandelbrot()
            ' Una pasada anterior dejó los hilos en las columnas 10 y 11; esta se interrumpe tras
            ' una columna por hilo.
            Dim Imagen As New Bitmap(21, 21)
            Using G = Graphics.FromImage(Imagen)
                G.Clear(Color.Magenta)
            End Using
            L.InterrupcionSub = {10, 11}
            L.InterrumpirCalculo = True
            Imagen = Calcula(L, Imagen)
            Assert.Equal(10, L.Interrupcion)
            Assert.Equal({10, 11}, L.InterrupcionSub)
            Assert.NotEqual(Color.Magenta.ToArgb, Imagen.GetPixel(11, 10).ToArgb)
            Assert.Equal(Color.Magenta.ToArgb, Imagen.GetPixel(12, 10).ToArgb)
            ' La reanudación termina las columnas que faltaban y no toca las anteriores.
            Imagen = Calcula(L, Imagen)
            Assert.Equal(0, L.Interrupcion)
            Assert.Empty(L.InterrupcionSub)
            Assert.NotEqual(Color.Magenta.ToArgb, Imagen.GetPixel(20, 10).ToArgb)
            Assert.Equal(Color.Magenta.ToArgb, Imagen.GetPixel(9, 10).ToArgb)
        End Using
    End Sub

    ' Calcula desde la columna Columna: por el BackgroundWorker, con una pausa que dejó los dos
    ' hilos en Columna y Columna + 1, o con refresco (CalcularImagen), desde Interrupcion.
    Private Shared Function CalculaDesde(L As FRMLienzo, Imagen As Bitmap, Columna As Integer) As Bitmap
        If Not L.Refresco Then
            If Columna > 0 Then L.InterrupcionSub = {Columna, Columna + 1}
            Return Calcula(L, Imagen)
        End If
        ' Como tras el arranque: el título con el avance ya no va a la pantalla de carga.
        Global.FFExplorer.My.SplashScreenProperties.SplashClosing = True
        L.MBCalculo = Imagen : L.Interrupcion = Columna
        GetType(FRMLienzo).GetMethod("CalcularImagen", Privado).Invoke(L, Nothing)
        Return L.MBCalculo
    End Function

    ' Burning Ship con el preset del menú Nuevo y 1000 iteraciones tecleadas (IteracionJ las
    ' sigue), pausado en la columna 12 y continuado. Cada columna ha de caer en la misma X que
    ' en el cálculo seguido; en el borde del conjunto un redondeo distinto cambia las
    ' iteraciones y el color. Rutas: filas en secuencia, en paralelo y con refresco.
    <Fact>
    Public Sub BurningShipContinuadoIgualQueSinPausa()
        For Each Ruta In {"Secuencia", "Paralelo", "Refresco"}
            Using L = NuevoLienzo(AlgoritmoFractal.BURNINGSHIPM, 48, 48)
                Using Archivo As New FRMArchivo
                    Archivo.AplicarAlgoritmo(L, Comun.MainFormInstance.SubmenuNuevoBurningShipM.Text)
                End Using
                L.Paralelo = Ruta = "Paralelo" : L.Refresco = Ruta = "Refresco"
                L._Parametros.Iteraciones = 1000 : L._Parametros.IteracionJ = 1000
                Dim Seguido = CalculaDesde(L, New Bitmap(48, 48), 0)
                Dim Pausado As New Bitmap(Seguido)
                Using G = Graphics.FromImage(Pausado)
                    G.FillRectangle(Brushes.Black, 12, 0, 36, 48)
                End Using
                Dim Continuado = CalculaDesde(L, Pausado, 12)
                Assert.Equal(0, L.Interrupcion)
                Dim Distintos = PixelesDistintosDesde12(Continuado, Seguido)
                Assert.True(Distintos = 0, Ruta & ": " & Distintos)
            End Using
        Next
    End Sub

    Private Shared Function PixelesDistintosDesde12(A As Bitmap, B As Bitmap) As Integer
        For x = 12 To 47
            For y = 0 To 47
                If A.GetPixel(x, y) <> B.GetPixel(x, y) Then PixelesDistintosDesde12 += 1
            Next
        Next
    End Function

    ' El mismo Burning Ship en el renderizador, por los hilos del BackgroundWorker (filas en
    ' secuencia y en paralelo), reanudado desde la columna 12 de un backup: cada columna ha de
    ' caer en la misma X que en el render seguido.
    <Fact>
    Public Sub RenderReanudadoIgualQueSinDetener()
        Using L = NuevoLienzo(AlgoritmoFractal.BURNINGSHIPM, 48, 48)
            Using Archivo As New FRMArchivo
                Archivo.AplicarAlgoritmo(L, Comun.MainFormInstance.SubmenuNuevoBurningShipM.Text)
            End Using
            L._Parametros.Iteraciones = 1000 : L._Parametros.IteracionJ = 1000
            For Each Paralelo In {False, True}
                Using R As New FRMRenderizador With {.Paralelo = Paralelo}
                    ' Lo que ReanudaHibernacion carga del backup antes de arrancar.
                    Dim Pon = Sub(Campo As String, Valor As Object) GetType(FRMRenderizador).GetField(Campo, Privado).SetValue(R, Valor)
                    Dim P As New ParametrosAlgoritmo(L)
                    Pon("_Parametros", P) : Pon("_Dibujo", New AlgoritmoDibujo(P))
                    Pon("FXmin", P.FXmin) : Pon("FXmax", P.FXmax) : Pon("FYmin", P.FYmin) : Pon("FYmax", P.FYmax)
                    Dim Render = Function(Columna As Integer) As Bitmap
                                     Pon("PuntoArranque", Columna)
                                     GetType(FRMRenderizador).GetMethod("BGW_DoWork", Privado).Invoke(R, New Object() {New BackgroundWorker, New DoWorkEventArgs(New Bitmap(48, 48))})
                                     Return DirectCast(GetType(FRMRenderizador).GetField("MBRenderizador", Privado).GetValue(R), Bitmap)
                                 End Function
                    Dim Seguido = Render(0), Reanudado = Render(12)
                    Dim Distintos = PixelesDistintosDesde12(Reanudado, Seguido)
                    Assert.True(Distintos = 0, Paralelo & ": " & Distintos)
                End Using
            Next
        End Using
    End Sub

    <Fact>
    Public Sub BuddhabrotSigueLasOrbitasQueEscapanYAntibuddhabrotLasQueNo()
        ' 20 píxeles, uno cada 0,2, con la fila 0 de la imagen en y = 2: (19, 0) es la esquina
        ' (1,9; 1,9), que escapa y a la que no llega ninguna órbita acotada, y (9, 9) es
        ' (-0,1; 0,1), del cardioide. El rojo itera hasta Tolerancia.
        Using L = NuevoLienzo(AlgoritmoFractal.BUDDHABROT_HOMOGENEO, 20, 20)
            L._Parametros.Tolerancia = 25
            Dim Imagen = Calcula(L, New Bitmap(20, 20))
            Assert.NotEqual(0, CInt(Imagen.GetPixel(19, 0).R))
            Assert.Equal(0, L.Interrupcion)
        End Using
        Using L = NuevoLienzo(AlgoritmoFractal.ANTIBUDDHABROT_HOMOGENEO, 20, 20)
            L._Parametros.Tolerancia = 25
            Dim Imagen = Calcula(L, New Bitmap(20, 20))
            Assert.True(Negro(Imagen.GetPixel(19, 0)))
            Assert.NotEqual(0, CInt(Imagen.GetPixel(9, 9).R))
        End Using
    End Sub

    <Fact>
    Public Sub AtractorDeSimoneQuedaDentroDelCuadradoUnidad()
        ' sin y cos no salen de [-1, 1]: columnas y filas 10 a 29 de 40.
        Using L = NuevoLienzo(AlgoritmoFractal.SIMONE_ATTRACTOR, 40, 40)
            L._Parametros.ConstanteC = New Complex(0.5, -0.3)
            L._Parametros.Iteraciones = 200
            Dim Imagen = Calcula(L, New Bitmap(40, 40))
            Dim Pintados As Integer = 0
            For x = 0 To 39
                For y = 0 To 39
                    If Not Negro(Imagen.GetPixel(x, y)) Then
                        Pintados += 1
                        Assert.InRange(x, 10, 29)
                        Assert.InRange(y, 10, 29)
                    End If
                Next
            Next
            Assert.True(Pintados > 0)
            Assert.Equal(200, L.Capturas)
            Assert.Equal(0, L.Interrupcion)
        End Using
    End Sub

    <Fact>
    Public Sub HelechoDeBarnsleyTieneTalloYNoLlegaALaEsquina()
        Using L = NuevoLienzo(AlgoritmoFractal.IFS_BARNSLEY_FERN, 30, 50)
            With L._Parametros
                .FXmin = -3 : .FXmax = 3 : .FYmin = 0 : .FYmax = 10
                .Iteraciones = 100000
                .ColorUltimaIteracion = Color.White
                .Transformaciones = {New SistemaFuncionesIteradas.Transformacion(0, 0, 0, 0.16, 0, 0, 1),
                                     New SistemaFuncionesIteradas.Transformacion(0.85, 0.04, -0.04, 0.85, 0, 1.6, 85),
                                     New SistemaFuncionesIteradas.Transformacion(0.2, -0.26, 0.23, 0.22, 0, 1.6, 7),
                                     New SistemaFuncionesIteradas.Transformacion(-0.15, 0.28, 0.26, 0.24, 0, 0.44, 7)}
            End With
            Dim Imagen = Calcula(L, New Bitmap(30, 50))
            ' Un píxel cada 0,2 con la fila 0 en y = 10: (15, 45) es el tallo en (0, 1) y (1, 1)
            ' la esquina (-2,8; 9,8).
            Assert.False(Negro(Imagen.GetPixel(15, 45)))
            Assert.True(Negro(Imagen.GetPixel(1, 1)))
            Assert.Equal(0, L.Interrupcion)
        End Using
    End Sub

    ' Al hibernar o copiar un lienzo IFS, su histograma se vuelve a pintar sobre el lienzo que se
    ' ve (antes se borraba este y se pintaba en MBCalculo, y el lienzo quedaba en negro).
    <Fact>
    Public Sub HistogramaIFSSePintaSobreElLienzo()
        Using L = NuevoLienzo(AlgoritmoFractal.IFS_BARNSLEY_FERN, 4, 4)
            L._Parametros.ColorUltimaIteracion = Color.White
            L.MBLienzo = New Bitmap(4, 4) : L.MBCalculo = New Bitmap(4, 4)
            L.MatrizA = New Integer(4, 4) {} : L.MatrizA(1, 2) = 10 : L.maxValorA = 10
            L.DibujaHistograma()
            Assert.False(Negro(L.MBLienzo.GetPixel(1, 2)))
        End Using
    End Sub

    ' Con una sola transformación que lleva cada punto a (0, 0), los ocho hilos suman los 800000
    ' puntos en la misma celda, sin perder ninguno, y ese es el máximo.
    <Fact>
    Public Sub LosHilosDelIFSNoPierdenAciertos()
        Using L = NuevoLienzo(AlgoritmoFractal.IFS_BARNSLEY_FERN, 3, 3)
            Comun.NumeroHilos = 8
            L._Parametros.Iteraciones = 800000
            L._Parametros.Transformaciones = {New SistemaFuncionesIteradas.Transformacion(0, 0, 0, 0, 0, 0, 100)}
            Calcula(L, New Bitmap(3, 3))
            Assert.Equal(800000, L.MatrizA.Cast(Of Integer).Sum)
            Assert.Equal(800000, L.maxValorA)
        End Using
    End Sub

    <Fact>
    Public Sub DiagramaLogisticoConvergeAlPuntoFijo()
        ' C de 2,5 a 4 en 31 columnas (la 6 es C = 2,8) y x de 1 a 0 en 21 filas. Para C = 2,8 la
        ' órbita tiende a x = 1 - 1/C = 0,643 (fila 7) y no vuelve a x = 0,175 (fila 16). Cada hilo
        ' llena todas las columnas de su componente de color, así que las primeras salen grises.
        Using L = NuevoLienzo(AlgoritmoFractal.BIFLOGISTICA, 31, 21)
            With L._Parametros
                .FXmin = 2.5 : .FXmax = 4 : .FYmin = 0 : .FYmax = 1
                .Iteraciones = 1000
            End With
            Dim Imagen = Calcula(L, New Bitmap(31, 21))
            Assert.False(Negro(Imagen.GetPixel(6, 7)))
            Assert.True(Negro(Imagen.GetPixel(6, 16)))
            Assert.Equal(0, L.Interrupcion)
            Assert.Empty(L.InterrupcionSub)
            For x = 0 To 2
                Dim P = Imagen.GetPixel(x, 7)
                Assert.False(Negro(P), x.ToString)
                Assert.True(P.R = P.G AndAlso P.G = P.B, x & ": " & P.ToString)
            Next
        End Using
    End Sub

    ' Lyapunov de x ← x² + r en 21 x 21 sobre [-2, 2] x [-2, 2], con la corona blanca. En el
    ' píxel (10, 10), r = 0: x = 0 es un punto fijo de derivada 2x = 0, así que el exponente es
    ' -infinito y el píxel, negro (con la derivada 2x + 1 salía 0 y quedaba el blanco de la corona).
    <Fact>
    Public Sub LyapunovCuadraticoPintaDeNegroElPuntoFijoSuperatractor()
        Using L = NuevoLienzo(AlgoritmoFractal.BIFLYAPUNOVM, 21, 21)
            L._Parametros.ColorUltimaIteracion = Color.White
            Dim Imagen = Calcula(L, New Bitmap(21, 21))
            Assert.True(Negro(Imagen.GetPixel(10, 10)))
        End Using
    End Sub

    ' Descriptor lagrangiano de 8 x 8 con dos hilos y una barrera: el hilo 0 se detiene tras su
    ' primera columna y el 1 termina las suyas (1, 3, 5 y 7) y sigue por las tres etapas. El
    ' hilo que se detiene ha de dejar la barrera, o el otro espera en ella para siempre.
    <Fact>
    Public Sub DescriptorLagrangianoDetenidoNoBloqueaElOtroHilo()
        Using L = NuevoLienzo(AlgoritmoFractal.MANDELBROT, 8, 8)
            L._Parametros.Iteraciones = 20
            Dim DLD As New DescriptorLagrangianoDiscreto(8, 8, New ParametrosAlgoritmo(L), 4, 0.25)
            Dim Barrera As New Threading.Barrier(2)
            Dim Imagen(7, 7) As Byte, Campo(7, 7) As Double, Maximos(1) As Double, Progreso(1) As Integer
            Dim Etapa As EtapasDLD, Detenido As Boolean = True, Sigue As Boolean = False
            Dim Hilos = {Threading.Tasks.Task.Run(Sub() DLD.CalculaDLD(Detenido, Progreso, Etapa, Barrera, Imagen, Campo, Maximos, False, 0, 2)),
                         Threading.Tasks.Task.Run(Sub() DLD.CalculaDLD(Sigue, Progreso, Etapa, Barrera, Imagen, Campo, Maximos, False, 1, 2))}
            Assert.True(Threading.Tasks.Task.WaitAll(Hilos, 20000))
            Assert.Equal(EtapasDLD.NINGUNA, Etapa)
        End Using
    End Sub

    ' Esfera de 41 x 41 (disco de radio 20 centrado en (20, 20)) con el preset de Mandelbrot del
    ' menú Nuevo, el lienzo desplazado para centrarlo en (-0,75; 0,1) sin cambiar su anchura de 4.
    ' El radio de la esfera es esa anchura entre la del plano inicial, 1. En la cara inferior el
    ' centro del disco es el punto (0, 0, -1), que se proyecta en el centro del plano con
    ' opacidad de sombra 0, así que lleva el color del preset sin mezclar.
    <Fact>
    Public Sub EsferaInferiorLlevaElCentroDelPlanoAlCentroDelDisco()
        Comun.MainFormInstance = New MDIPrincipal()
        Comun.DLLBytes = New Byte() {}
        Comun.NumeroHilos = 2
        Dim L = Comun.MainFormInstance.FRMActivo
        AplicaPresetMandelbrot(L)
        With L._Parametros
            .FXmin -= 0.25 : .FXmax -= 0.25 : .FYmin += 0.1 : .FYmax += 0.1
        End With
        Dim Centro As Integer = ColorMandelbrot(L._Parametros, New Complex(-0.75, 0.1))
        ' Se prueban las dos rutas: columnas en secuencia y filas en paralelo.
        For Each Paralelo In {False, True}
            Comun.MainFormInstance.SubmenuActivarCalculoParaleloPorDefecto.Checked = Paralelo
            Using R As New FRMRiemann
                ' Lo que hacen ConfiguraFormulario (parámetros del lienzo activo) y el
                ' temporizador (cara inferior) antes de lanzar el BackgroundWorker.
                GetType(FRMRiemann).GetField("_Parametros", Privado).SetValue(R, New ParametrosAlgoritmo(L))
                GetType(FRMRiemann).GetField("Tipo", Privado).SetValue(R, TipoEsfera.VISTAPREVIAINFERIOR)
                GetType(FRMRiemann).GetField("PosicionEsfera", Privado).SetValue(R, New _3D.Rotacion3D(180, 0, 0, Eje.X))
                GetType(FRMRiemann).GetMethod("BGW_DoWork", Privado).Invoke(R, New Object() {New BackgroundWorker, New DoWorkEventArgs(New Bitmap(41, 41))})
                Dim Imagen = DirectCast(GetType(FRMRiemann).GetField("MBEsfera", Privado).GetValue(R), Bitmap)
                Assert.Equal(Centro, Imagen.GetPixel(20, 20).ToArgb)
                ' (20, 2) está dentro del disco y se pinta opaco; la esquina queda fuera y, sin
                ' fondo marcado, transparente.
                Assert.Equal(255, CInt(Imagen.GetPixel(20, 2).A))
                Assert.Equal(0, CInt(Imagen.GetPixel(0, 0).A))
            End Using
        Next
    End Sub

End Class
