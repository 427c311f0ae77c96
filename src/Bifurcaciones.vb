''' <summary>
''' Bifurcation diagram computed column by column, with an antialias × antialias subgrid in each
''' pixel.
''' </summary>
Class Bifurcaciones

#Region "Declaraciones 'Datos Diagrama de Bifurcación'"

    ' Definición plano de salida (integeres)
    Dim width As Integer
    Dim height As Integer

    ' Definición del plano de cálculo y visualización (double)
    Private FXmin As Double
    Private FYmin As Double
    Private FXmax As Double
    Private FYmax As Double

    ' Parámetros algoritmo
    Private iteraciones As Integer
    Private IncrementoC As Double
    Private antialias As Enumeraciones.TamañoRejillaAntiAlias

#End Region

#Region "Constructor 'Datos Diagrama de Bifurcación'"

    ''' <summary>
    ''' IncrementoC divides by width - 1, so the first column is exactly at FXmin and the last at
    ''' FXmax. For example 2.5 to 4 over 301 columns gives 0.005. width must be at least 2.
    ''' </summary>
    Sub New(Ancho As Integer, Alto As Integer, parametros As ParametrosAlgoritmo, rejilla As Enumeraciones.TamañoRejillaAntiAlias)
        ' Definición plano de salida (integeres)
        Me.width = Ancho
        Me.height = Alto
        ' Definición del plano de cálculo y visualización (double)
        Me.FXmin = parametros.FXmin
        Me.FYmin = parametros.FYmin
        Me.FXmax = parametros.FXmax
        Me.FYmax = parametros.FYmax
        ' Parámetros algoritmo
        Me.iteraciones = parametros.Iteraciones
        ' Salto de los datos
        Me.IncrementoC = (Me.FXmax - Me.FXmin) / (width - 1)
        ' Antialias
        Me.antialias = rejilla
    End Sub

#End Region

    ''' <summary>
    ''' Cálculo del diagrama de bifurcación por columnas: cada columna es un valor del parámetro 'C'.
    ''' Se itera x² + C en modo Mandelbrot (True) o la función logística C·x·(1 - x) (False)
    ''' </summary>
    ''' <param name="progresoImagenRapida">Progreso del cálculo (Imagen rápida)</param>
    ''' <param name="interrumpirCalculo">Detener inmediatamente</param>
    ''' <param name="matrizComponente">Matriz que almacena el rango dinámico de colores</param>
    ''' <param name="progresoSubprocesos">Progreso del cálculo (Paralelo)</param>
    ''' <param name="modoMandelbrot">Usar set original de Mandelbrot</param>
    ''' <param name="hilo">Número de hilo actual</param>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1806:DoNotIgnoreMethodResults", MessageId:="System.Math.Min(System.Int32,System.Int32)")>
    Friend Sub CapturaColor_Bifurcacion(ByRef progresoImagenRapida As Integer,
                                            ByRef interrumpirCalculo As Boolean,
                                            ByRef matrizComponente As Integer(,),
                                            ByRef progresoSubprocesos As Integer(),
                                            ByVal modoMandelbrot As Boolean,
                                            ByVal interrupcion As Integer, ByVal interrupcionSub As Integer(),
                                            ByVal hilo As Integer, ByVal NumeroHilos As Integer)
        ' Contador de iteraciones
        Dim ProgresoComponente As Integer = 0

        ' Cálculo del Antialias - Inicialización
        Dim Atractor(width - 1, height - 1) As Double

        ' Pixels
        Dim PixelP As Point = New Point
        Dim indiceI = 0
        ' Columna inicial: la guardada para el hilo o la que le corresponde tras la interrupción
        If Not IsNothing(interrupcionSub) _
                AndAlso interrupcionSub.Length = NumeroHilos Then
            ' Resumes from the column saved for this thread, but only when there is one saved
            ' entry per thread.
            indiceI = interrupcionSub(hilo)
        Else
            ' Otherwise every thread starts at the interruption point: each one fills all the
            ' columns of its own colour component.
            indiceI = interrupcion
        End If
        ' La imagen representa el parámetro 'C' en el eje horizontal
        Dim C1 As Double = FXmin + IncrementoC * indiceI
        ' Maps a value to a row: FYmax goes to row 0 and FYmin to row height - 1.
        Dim multiplicador_Y As Double = (height - 1) / (FYmax - FYmin)
        ' Width of one sub-column; samples sit at the centres, at offsets 0.5, 1.5 and so on.
        Dim IncrementoSubC As Double = IncrementoC / antialias
        ' One pixel's height in Y units divided by antialias, used to shift each sub-row.
        Dim sublimite_y As Double = (FYmax - FYmin) / ((height - 1) * antialias)
        ' Recorrer las columnas
        For C1Index As Integer = indiceI To width - 1 Step 1
            ' Aciertos de la columna
            Dim acumuladorHitsColumna As Double() = New Double(height - 1) {}
            ' The later CByte of antialias² only accepts grids up to 15×15; larger ones raise
            ' OverflowException. From its start column, the loop walks every remaining column.
            Dim antialias_2r As Integer
            For subcolumnas As Integer = 0 To antialias - 1 Step 1
                For subfilas As Integer = 0 To antialias - 1 Step 1
                    '  Dimensiones Subgrilla
                    Dim sub_C1 As Double = C1 + (subcolumnas + 0.5) * IncrementoSubC
                    ' The logistic map starts at 0.1 because 0 is a fixed point of C·x·(1 - x) and
                    ' would never move.
                    Dim sub_C2 As Double = If(modoMandelbrot, 0.0, 0.1)
                    Dim suby As Double = (subfilas + 0.5) * sublimite_y
                    ProgresoComponente = 0
                    ' Hits from the first 3% of iterations are ignored as transient; 1000
                    ' iterations skip the first 30.
                    While ProgresoComponente < iteraciones
                        If Not modoMandelbrot Then
                            sub_C2 = sub_C1 * sub_C2 * (1.0 - sub_C2)
                        Else
                            sub_C2 = sub_C2 ^ 2 + sub_C1
                        End If
                        ' Descartar las primeras iteraciones y los valores fuera del rango
                        If ProgresoComponente >= iteraciones * 0.03 AndAlso sub_C2 >= FYmin AndAlso sub_C2 <= FYmax Then
                            ' PixelP.Y is an Integer, so the value is rounded. Rounding and the
                            ' suby shift can land one row outside the image, which the next check
                            ' rejects.
                            PixelP.Y = (FYmax - (sub_C2 + suby)) * multiplicador_Y
                            If PixelP.Y >= 0 AndAlso PixelP.Y < height Then
                                acumuladorHitsColumna(PixelP.Y) += 1
                            End If
                        End If
                        ProgresoComponente += 1
                    End While
                Next
            Next
            ' Promediar los distintos datos calculados en la sub-grilla
            antialias_2r = CByte(antialias * antialias)
            ' Dividing by antialias² averages the sub-samples, so one column holds the mean hits
            ' per pixel.
            For y As Integer = 0 To height - 1 Step 1
                Atractor(C1Index, y) += acumuladorHitsColumna(y) / antialias_2r
            Next
            ' Progreso del hilo
            progresoSubprocesos(hilo) = C1Index
            ' Interrumpir
            If interrumpirCalculo Then Exit For

            ' Advances by one whole column; the sub-sample offsets are added on top of this base
            ' value.
            C1 += IncrementoC
            ' Actualizar el progreso
            progresoImagenRapida += 1
        Next
        ' Definir el valor máximo de la matriz acumulativa dentro de un hilo
        Dim MaxAtractor = 0.0
        ' The maximum is taken over this thread's local matrix; columns before indiceI stay at 0.
        For AtracWidth = 0 To width - 1
            For AtracHeight = 0 To height - 1
                If Atractor(AtracWidth, AtracHeight) > MaxAtractor Then
                    MaxAtractor = Atractor(AtracWidth, AtracHeight)
                End If
            Next
        Next
        '  Evitar una división por cero
        If MaxAtractor > 0 Then
            '  Normalizar logarítmicamente desde la columna inicial del hilo
            For AtracWidth = indiceI To width - 1
                ' Only columns from indiceI onward are written, so columns owned by other starts
                ' are left alone.
                For AtracHeight = 0 To height - 1
                    ' H = ln(1 + a) / ln(1 + max) lies in [0, 1], and raising it to 5/11 lifts dim
                    ' values. For example H 0.5 becomes about 0.73, which gives 186.
                    Dim H As Double = Math.Log(1 + Atractor(AtracWidth, AtracHeight)) / Math.Log(1 + MaxAtractor)
                    Dim Hn As Double = Math.Pow(H, 5 / 11)
                    ' Min and Max keep the component within 0 to 255.
                    matrizComponente(AtracWidth, AtracHeight) = Math.Min(255, Math.Max(0, CInt(255 * Hn)))
                Next
            Next
        End If
    End Sub

End Class
