Imports System.ComponentModel

Partial Friend Class FRMLienzo
    Inherits System.Windows.Forms.Form

#Region "Hilos de cálculo"

    ' Los componentes de color suman su avance a InterrupcionNube desde hilos distintos.
    Private ReadOnly CerrojoNube As New Object

    ''' <summary>
    ''' Punto de reanudación de un cálculo por componentes de color: cada componente ha terminado
    ''' en la columna Ancho - 1; la primera (ordenadas) que no llegó es el punto de reanudación, 0
    ''' si todas terminaron y -1 si ninguna avanzó. InterrupcionSub guarda el avance en el orden
    ''' de los componentes.
    ''' </summary>
    Private Sub FijaInterrupcionComponentes(ByVal Ancho As Integer)
        ' Seteamos de nuevo
        Interrupcion = 0

        InterrupcionSub = CType(ProgresoSubprocesosComponentes.Clone, Integer())
        Array.Sort(ProgresoSubprocesosComponentes)
        If ProgresoSubprocesosComponentes(0) > 0 Then
            ' Buscamos el punto de interrupción
            For i = 0 To ProgresoSubprocesosComponentes.Length - 1
                If ProgresoSubprocesosComponentes(i) <> (Ancho - 1) Then
                    Interrupcion = ProgresoSubprocesosComponentes(i)
                    Exit For
                End If
            Next
        Else
            Interrupcion = -1
        End If
        InterrumpirCalculo = False
        If Interrupcion = 0 Then
            ReDim InterrupcionSub(-1)
        End If
    End Sub

    Private Sub SumaProgresoNube(ByVal Valor As Double)
        SyncLock CerrojoNube
            InterrupcionNube += Valor
        End SyncLock
    End Sub

    ''' <summary>
    ''' Datos comunes a los hilos del cálculo por columnas. AreasPV guarda la primera columna de
    ''' cada hilo en la segunda área vacía.
    ''' </summary>
    Private Class HiloCalculoNormal
        Friend CM As FastImage
        Friend Lienzo As FRMLienzo
        Friend AreasPV As Integer()

        Friend Sub New(CM As FastImage, Lienzo As FRMLienzo, AreasPV As Integer())
            Me.CM = CM
            Me.Lienzo = Lienzo
            Me.AreasPV = AreasPV
        End Sub
    End Class

    ''' <summary>
    ''' Un hilo: calcula las columnas Hilo, Hilo + NumeroHilos, etc., y deja su avance en
    ''' ProgresoSubprocesos(Hilo). Las filas de cada columna van en paralelo si el lienzo lo tiene
    ''' activado y el algoritmo lo admite.
    ''' </summary>
    Private Class HiloCalculoSeccion
        Private Normal As HiloCalculoNormal
        Private Hilo As Integer

        Friend Sub New(Normal As HiloCalculoNormal, Hilo As Integer)
            Me.Normal = Normal
            Me.Hilo = Hilo
        End Sub

        Friend Sub Ejecutar()
            With Normal.Lienzo
                If .Paralelo AndAlso Consultas.EsAlgoritmoConCalculoParaleloOpcional(._Parametros.Algoritmo) Then
                    .CalcularImagenRapida_parallel(Normal.CM, Hilo, NumeroHilos, Normal.AreasPV)
                Else
                    .CalcularImagenRapida(Normal.CM, Hilo, NumeroHilos, Normal.AreasPV)
                End If
            End With
        End Sub
    End Class

    ''' <summary>
    ''' Datos comunes del Buddhabrot: el rojo itera hasta Iteraciones_Max, el verde hasta
    ''' It_Medias_Max y el azul hasta It_Min, y cada uno suma en MatrizA, MatrizB o MatrizC.
    ''' </summary>
    Private Class HiloCalculoBuddhabrot
        Friend Lienzo As FRMLienzo
        Friend Iteraciones_Max As Integer
        Friend It_Medias_Max As Integer
        Friend It_Min As Integer
        Friend ML As Buddhabrot

        Friend Sub New(Lienzo As FRMLienzo)
            Me.Lienzo = Lienzo
        End Sub
    End Class

    ''' <summary>
    ''' Buddhabrot homogéneo: cada componente recorre las columnas desde la suya (FSA, FSR, FSV),
    ''' deja la última terminada en ProgresoSubprocesosComponentes (azul 0, rojo 1, verde 2) y suma
    ''' Progreso a ProgresoImagenRapida por columna.
    ''' </summary>
    Private Class HiloCalculoBuddhabrot_C
        Private B As HiloCalculoBuddhabrot
        Friend FSA, FSR, FSV As Integer
        Friend Progreso As Integer

        Friend Sub New(B As HiloCalculoBuddhabrot)
            Me.B = B
        End Sub

        Friend Sub AzulEjecutar()
            Ejecutar(0, FSA, B.It_Min, B.Lienzo.MatrizC, B.Lienzo.maxValorC)
        End Sub

        Friend Sub RojoEjecutar()
            Ejecutar(1, FSR, B.Iteraciones_Max, B.Lienzo.MatrizA, B.Lienzo.maxValorA)
        End Sub

        Friend Sub VerdeEjecutar()
            Ejecutar(2, FSV, B.It_Medias_Max, B.Lienzo.MatrizB, B.Lienzo.maxValorB)
        End Sub

        Private Sub Ejecutar(Componente As Integer, Inicio As Integer, MaxIteraciones As Integer, Matriz As Integer(,), ByRef Maximo As Integer)
            Dim L As FRMLienzo = B.Lienzo
            L.ProgresoSubprocesosComponentes(Componente) = Inicio - 1
            For x As Integer = Inicio To Matriz.GetLength(0) - 1
                B.ML.CalculaColumna(x, MaxIteraciones, Matriz, Maximo)
                L.ProgresoSubprocesosComponentes(Componente) = x
                Threading.Interlocked.Add(L.ProgresoImagenRapida, Progreso)
                If L.InterrumpirCalculo Then Exit For
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Buddhabrot aleatorio: cada componente calcula los puntos FS a MF - 1 y suma Progreso a
    ''' InterrupcionNube por punto.
    ''' </summary>
    Private Class HiloCalculoBuddhabrot_Normal
        Private B As HiloCalculoBuddhabrot
        Friend MF, FS As Integer
        Friend Progreso As Double

        Friend Sub New(B As HiloCalculoBuddhabrot)
            Me.B = B
        End Sub

        Friend Sub AzulEjecutar()
            Ejecutar(B.It_Min, B.Lienzo.MatrizC, B.Lienzo.maxValorC)
        End Sub

        Friend Sub RojoEjecutar()
            Ejecutar(B.Iteraciones_Max, B.Lienzo.MatrizA, B.Lienzo.maxValorA)
        End Sub

        Friend Sub VerdeEjecutar()
            Ejecutar(B.It_Medias_Max, B.Lienzo.MatrizB, B.Lienzo.maxValorB)
        End Sub

        Private Sub Ejecutar(MaxIteraciones As Integer, Matriz As Integer(,), ByRef Maximo As Integer)
            For i As Integer = FS To MF - 1
                B.ML.CalculaPuntoAleatorio(MaxIteraciones, Matriz, Maximo)
                B.Lienzo.SumaProgresoNube(Progreso)
                If B.Lienzo.InterrumpirCalculo Then Exit For
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Atractores: cada componente calcula las etapas FS a Maximo - 1 (SaltosEtapa puntos tras
    ''' pasar por alto ProgresoSimple, desde un punto al azar de ±ImagRect) y suma
    ''' ProgresoComponente a InterrupcionNube por etapa. Rojo, azul y verde suman en MatrizA,
    ''' MatrizB y MatrizC; los Esfumado* calculan el atractor de Lorenz y los demás el de Simone.
    ''' </summary>
    Private Class HiloCalculoAtractores
        Private Lienzo As FRMLienzo
        Friend SaltosEtapa, ProgresoSimple, ImagRect, Maximo, FS As Integer
        Friend ProgresoComponente As Double
        Friend Atr As Atractores

        Friend Sub New(Lienzo As FRMLienzo)
            Me.Lienzo = Lienzo
        End Sub

        Friend Sub RojoEjecutar()
            Ejecutar(Lienzo.MatrizA, False)
        End Sub

        Friend Sub AzulEjecutar()
            Ejecutar(Lienzo.MatrizB, False)
        End Sub

        Friend Sub VerdeEjecutar()
            Ejecutar(Lienzo.MatrizC, False)
        End Sub

        Friend Sub EsfumadoRojoEjecutar()
            Ejecutar(Lienzo.MatrizA, True)
        End Sub

        Friend Sub EsfumadoAzulEjecutar()
            Ejecutar(Lienzo.MatrizB, True)
        End Sub

        Friend Sub EsfumadoVerdeEjecutar()
            Ejecutar(Lienzo.MatrizC, True)
        End Sub

        Private Sub Ejecutar(Matriz As Integer(,), Lorenz As Boolean)
            For i As Integer = FS To Maximo - 1
                Atr.CalculaEtapa(Matriz, SaltosEtapa, ProgresoSimple, ImagRect, Lorenz)
                Lienzo.SumaProgresoNube(ProgresoComponente)
                If Lienzo.InterrumpirCalculo Then Exit For
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Datos comunes del IFS: CUNavesPV guarda el máximo de aciertos de cada hilo.
    ''' </summary>
    Private Class HiloCalculoIFS
        Friend Lienzo As FRMLienzo
        Friend CUNavesPV() As Integer
        Friend BAtr As SistemaFuncionesIteradas

        Friend Sub New(Lienzo As FRMLienzo)
            Me.Lienzo = Lienzo
        End Sub
    End Class

    ''' <summary>
    ''' Un hilo del IFS: su parte de los puntos pendientes, con los aciertos en MatrizA.
    ''' </summary>
    Private Class HiloCalculoIFS_L
        Private IFS As HiloCalculoIFS
        Private w0 As Integer

        Friend Sub New(IFS As HiloCalculoIFS, w0 As Integer)
            Me.IFS = IFS
            Me.w0 = w0
        End Sub

        Friend Sub Ejecutar()
            Dim L As FRMLienzo = IFS.Lienzo
            IFS.BAtr.CalculaIFS(w0, NumeroHilos, L.InterrupcionNube, L.InterrumpirCalculo, L.Interrupcion, L.MatrizA, IFS.CUNavesPV)
        End Sub
    End Class

#End Region

    Private Function CalculoMultiHilo_BIFURCACION(ByVal Imagen As Bitmap, ByVal Worker As BackgroundWorker, ByVal e As DoWorkEventArgs, ByVal color As Color, ByVal usarColor As Boolean) As Bitmap
        Using CM As FastImage = FastImage.Create(Imagen)
            ' Si se cancela la actividad del hilo trabajador terminamos
            If Worker.CancellationPending Then
                e.Cancel = True
            Else
                If IsNothing(CM) Then
                    Return New Bitmap(1, 1)
                End If

                Dim w As Integer = CM.Width
                Dim h As Integer = CM.Height

                ' Un componente por matriz: saturación y luminosidad en el modo de color
                ' personalizado, rojo, verde y azul en otro caso. Cada uno recorre todas las
                ' columnas y deja en su matriz valores de 0 a 255.
                Dim numeroComponentes As Integer = If(usarColor, 2, 3)
                If Interrupcion = 0 Then
                    ReDim MatrizA(w - 1, h - 1)
                    ReDim MatrizB(w - 1, h - 1)
                    If Not usarColor Then
                        ReDim MatrizC(w - 1, h - 1)
                    End If
                End If
                ReDim ProgresoSubprocesosComponentes(numeroComponentes - 1)

                Dim BIF As New Bifurcaciones(w, h, _Parametros, Rejilla)
                Dim modoMandelbrot As Boolean = _Parametros.Algoritmo = Enumeraciones.AlgoritmoFractal.BIFMANDELBROT

                Dim tareas(numeroComponentes - 1) As System.Action
                tareas(0) = Sub() BIF.CapturaColor_Bifurcacion(ProgresoImagenRapida, InterrumpirCalculo, MatrizA, ProgresoSubprocesosComponentes, modoMandelbrot, Interrupcion, InterrupcionSub, 0, numeroComponentes)
                tareas(1) = Sub() BIF.CapturaColor_Bifurcacion(ProgresoImagenRapida, InterrumpirCalculo, MatrizB, ProgresoSubprocesosComponentes, modoMandelbrot, Interrupcion, InterrupcionSub, 1, numeroComponentes)
                If Not usarColor Then
                    tareas(2) = Sub() BIF.CapturaColor_Bifurcacion(ProgresoImagenRapida, InterrumpirCalculo, MatrizC, ProgresoSubprocesosComponentes, modoMandelbrot, Interrupcion, InterrupcionSub, 2, numeroComponentes)
                End If

                Try
                    Parallel.Invoke(tareas)
                Catch ex As OperationCanceledException
                    Cronometro.Stop()
                    Err.Clear()
                End Try

                ' Same resume bookkeeping as the homogeneous Buddhabrot.
                FijaInterrupcionComponentes(w)

                ' Row 0 of the matrices is FYmax, the top of the image.
                For x = 0 To w - 1
                    For y = 0 To h - 1
                        If usarColor Then
                            CM.SetPixel(x, y, Colores.AjustarColor(color, MatrizA(x, y), MatrizB(x, y)))
                        Else
                            CM.SetPixel(x, y, Color.FromArgb(MatrizA(x, y), MatrizB(x, y), MatrizC(x, y)))
                        End If
                    Next
                Next
            End If

            Return CM.ToBitmap
        End Using
    End Function

End Class
