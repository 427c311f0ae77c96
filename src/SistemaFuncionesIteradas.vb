Imports System.Runtime.Serialization

''' <summary>
''' Chaos-game renderer for an affine function system. Each thread adds its hits to the shared
''' histogram and tracks its own maximum.
''' </summary>
Friend Class SistemaFuncionesIteradas

#Region "Declaraciones 'Sistema de Funciones Iteradas'"

    Private FXmin As Double
    Private FXmax As Double
    Private FYmin As Double
    Private FYmax As Double
    Private RepartoH As Double
    Private RepartoV As Double
    Private PosicionadorX As Double
    Private PosicionadorY As Double
    Private Iteraciones As Integer

    ''' <summary>
    ''' Marks must already be set by EstableceMarcasProbabilidadSistema, because
    ''' AplicarTransformacion picks a transform by comparing against MarcadorP.
    ''' </summary>
    Private transformaciones As Transformacion()

    ''' <summary> Transformación afín del sistema </summary>
    <DataContract(Name:="Transformacion")>
    Friend Structure Transformacion
        ''' <summary> Coeficientes </summary>
        <DataMember(Name:="A")> Friend A As Double
        <DataMember(Name:="B")> Friend B As Double
        <DataMember(Name:="C")> Friend C As Double
        <DataMember(Name:="D")> Friend D As Double
        <DataMember(Name:="E")> Friend E As Double
        <DataMember(Name:="F")> Friend F As Double
        ''' <summary> Probabilidad de ser seleccionada </summary>
        <DataMember(Name:="P")> Friend P As Integer
        ''' <summary>
        ''' Límite acumulado de la probabilidad de aplicar la transformación;
        ''' se calcula al preparar los datos para el cálculo
        ''' </summary>
        <DataMember(Name:="MarcadorP")> Friend MarcadorP As Integer

        ''' <summary>
        ''' MarcadorP is left at 0 here and is only filled in when the marks are set before the
        ''' calculation.
        ''' </summary>
        Friend Sub New(A As Double, B As Double, C As Double, D As Double, E As Double, F As Double, P As Integer)
            Me.A = A
            Me.B = B
            Me.C = C
            Me.D = D
            Me.E = E
            Me.F = F
            Me.P = P
        End Sub
    End Structure

#End Region

#Region "Constructor 'Sistema de Funciones Iteradas'"

    ''' <summary>
    ''' RepartoH and RepartoV are the size of one pixel in fractal units. For example FXmin -2,
    ''' FXmax 2 and ancho 400 give RepartoH 0.01 and PosicionadorX 200, so x = 0 maps to column
    ''' 200.
    ''' </summary>
    Public Sub New(ancho As Integer, alto As Integer, parametros As ParametrosAlgoritmo)
        ' Rango de extracción de los datos
        Me.FXmin = parametros.FXmin
        Me.FXmax = parametros.FXmax
        Me.FYmin = parametros.FYmin
        Me.FYmax = parametros.FYmax
        ' Salto de extracción de los datos
        Me.RepartoH = (Me.FXmax - Me.FXmin) / ancho
        Me.RepartoV = (Me.FYmax - Me.FYmin) / alto
        ' Mapeo de los datos
        Me.PosicionadorX = -(Me.FXmin / Me.RepartoH)
        ' The Y axis is flipped: row = alto - (y - FYmin) / RepartoV, so FYmax maps to row 0
        ' and larger y is drawn higher.
        Me.PosicionadorY = alto + Me.FYmin / Me.RepartoV
        ' Contador iteraciones
        Me.Iteraciones = parametros.Iteraciones
        ' Sistema de transformaciones
        Me.transformaciones = parametros.Transformaciones
    End Sub

#End Region

#Region "Cálculo 'Sistema de Funciones Iteradas'"

    ''' <summary>
    ''' Cálculo del Sistema de Funciones Iteradas marcando los aciertos
    ''' </summary>
    ''' <param name="hilo">Número de hilo actual</param>
    ''' <param name="numeroHilos">Número total de hilos</param>
    ''' <param name="interrupcionNube">Progreso del cálculo (SFI)</param>
    ''' <param name="interrumpirCalculo">Detener inmediatamente</param>
    ''' <param name="interrupcion">Umbral de puntos a pasar por alto</param>
    ''' <param name="histograma">Matriz con los aciertos</param>
    ''' <param name="maxHitsHilos">Máximo número de aciertos del hilo actual</param>
    Friend Sub CalculaIFS(ByVal hilo As Integer,
                          ByVal numeroHilos As Integer,
                          ByRef interrupcionNube As Double,
                          ByRef interrumpirCalculo As Boolean,
                          ByRef interrupcion As Integer,
                          ByRef histograma As Integer(,),
                          ByRef maxHitsHilos As Integer())
        ' Punto inicial
        Dim punto As PointF = New PointF(0, 0)
        Dim columna As Integer, fila As Integer
        Dim contadorIteraciones As Integer = 0
        ' Each thread runs its share of the points still to do, and interrupcion removes the
        ' ones already counted. The comparison is in Double, so a share that is not whole
        ' rounds up.
        While (contadorIteraciones < (Iteraciones - interrupcion) / numeroHilos)
            ' Aplicación aleatoria de una tranformada de la función
            punto = AplicarTransformacion(punto, transformaciones, 100 * Rnd())
            ' Saltar punto, si está fuera del rango; si no, mapear las coordenadas
            If punto.X >= FXmin AndAlso punto.X <= FXmax AndAlso
                    punto.Y >= FYmin AndAlso punto.Y <= FYmax Then
                ' Assigning a Double to an Integer rounds to the nearest whole number; it does
                ' not truncate.
                columna = PosicionadorX + punto.X / RepartoH
                fila = PosicionadorY - punto.Y / RepartoV
                ' Aumentar histograma y realizar el conteo del máximo
                Dim aciertos As Integer = System.Threading.Interlocked.Increment(histograma(columna, fila))
                ' The maximum is kept per thread, so threads never write the same maximum
                ' slot.
                maxHitsHilos(hilo) = Math.Max(aciertos, maxHitsHilos(hilo))
            End If
            contadorIteraciones += 1
            ' The flag is only checked after a point is plotted, and the points done so far
            ' are still added to the progress.
            If interrumpirCalculo Then Exit While
        End While
        SyncLock Me
            interrupcionNube += contadorIteraciones
        End SyncLock
    End Sub

    ''' <summary>
    ''' x' = x·cos + y·sin, y' = -x·sin + y·cos, which turns the point by -Radianes in standard
    ''' orientation.
    ''' </summary>
    Private Function Rotar(ByVal Punto As PointF, ByVal Radianes As Double) As PointF
        Return New PointF(Punto.X * Math.Cos(Radianes) + Punto.Y * Math.Sin(Radianes),
                          -Punto.X * Math.Sin(Radianes) + Punto.Y * Math.Cos(Radianes))
    End Function

    ''' <summary>
    ''' The caller passes 100 * Rnd(), which is converted to an Integer by rounding, so values
    ''' run from 0 to 100. If no mark reaches the value, the function ends without Return and
    ''' yields the default point (0, 0).
    ''' </summary>
    Friend Function AplicarTransformacion(ByVal Punto As PointF, ByVal SistemaFunciones As Transformacion(), ByVal Probabilidad As Integer) As PointF
        ' The first transform whose cumulative mark is at least the value wins, so the array
        ' must be in ascending mark order.
        For indiceSF As Integer = 0 To SistemaFunciones.Length - 1 Step 1
            If Probabilidad <= SistemaFunciones(indiceSF).MarcadorP Then
                Return New PointF(SistemaFunciones(indiceSF).A * Punto.X + SistemaFunciones(indiceSF).B * Punto.Y + SistemaFunciones(indiceSF).E,
                                  SistemaFunciones(indiceSF).C * Punto.X + SistemaFunciones(indiceSF).D * Punto.Y + SistemaFunciones(indiceSF).F)
            End If
        Next
    End Function

    ''' <summary>
    ''' Sorts by P in ascending order and turns P into cumulative marks. For example, P values
    ''' 1, 7, 7 and 85 give marks 1, 8, 15 and 100. The caller's array reference is replaced
    ''' through ByRef.
    ''' </summary>
    Friend Shared Sub EstableceMarcasProbabilidadSistema(ByRef SistemaFunciones As Transformacion())
        Dim SistemasFunciones_Conservadas As Transformacion() = {}
        Array.Sort(SistemaFunciones, AddressOf ComparadorSistemaFunciones)
        For indice As Integer = 0 To SistemaFunciones.Length - 1 Step 1
            ' Each mark is its own P plus the previous mark.
            SistemaFunciones(indice).MarcadorP = SistemaFunciones(indice).P + If(indice = 0, 0, SistemaFunciones(indice - 1).MarcadorP)
            ' With non-negative P, a mark is 0 only for the leading P = 0 entries left first
            ' by the sort, so those are the ones dropped.
            If Not SistemaFunciones(indice).MarcadorP = 0 Then
                ' The result grows by one slot for each entry that is kept.
                ReDim Preserve SistemasFunciones_Conservadas(SistemasFunciones_Conservadas.Length)
                SistemasFunciones_Conservadas(SistemasFunciones_Conservadas.Length - 1) = SistemaFunciones(indice)
            End If
        Next
        SistemaFunciones = SistemasFunciones_Conservadas
    End Sub

    ''' <summary>
    ''' Orders by P in ascending order; entries with equal P keep no guaranteed order.
    ''' </summary>
    Private Shared Function ComparadorSistemaFunciones(SistemaFuncionesA As Transformacion, SistemaFuncionesB As Transformacion) As Integer
        Return SistemaFuncionesA.P.CompareTo(SistemaFuncionesB.P)
    End Function

#End Region

End Class
