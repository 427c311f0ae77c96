''' <summary>
''' Holds the window, the output size and the four coefficients A to D for the strange attractors.
''' </summary>
Class Atractores

#Region "Declaraciones 'Datos Atractores'"

    ' Definición plano de salida (integeres)
    Private width As Integer
    Private height As Integer

    ' Definición del plano de cálculo y visualización (double)
    ' Parámetros algoritmo
    Private rotacion As Double
    Private FXmin As Double
    Private FYmin As Double
    Private RepartoXSeleccion As Double
    Private RepartoYSeleccion As Double
    Private A As Double
    Private B As Double
    Private C As Double
    Private D As Double

#End Region

#Region "Constructor 'Datos Atractores'"

    '''    <param name="parametros">Parámetros del algoritmo seleccionado</param>
    Sub New(Ancho As Integer, Alto As Integer, parametros As ParametrosAlgoritmo)
        ' Definición plano de salida (integeres)
        Me.width = Ancho
        Me.height = Alto
        ' Definición del plano de cálculo y visualización (double)
        ' Parámetros algoritmo
        Me.rotacion = -parametros.Rotacion
        ' FXmax and FYmax are not stored; only the pixel sizes derived from them are kept.
        Me.FXmin = parametros.FXmin
        Me.FYmin = parametros.FYmin
        Me.RepartoXSeleccion = (parametros.FXmax - Me.FXmin) / Me.width
        Me.RepartoYSeleccion = (parametros.FYmax - Me.FYmin) / Me.height
        ' A and B come from the real and imaginary parts of ConstanteC; C and D come from those of
        ' ConstanteD.
        Me.A = parametros.ConstanteC.Real
        Me.B = parametros.ConstanteC.Imaginary
        Me.C = parametros.ConstanteD.Real
        Me.D = parametros.ConstanteD.Imaginary
    End Sub

#End Region

#Region "Cálculo radio de Atractores"

    ''' <summary>
    ''' Returns a value in (-1, 1) with a random sign. It draws from Rnd twice, so each call uses up
    ''' two values of the sequence.
    ''' </summary>
    Private Function RandomMenosUnoAUno() As Double
        Return Rnd() * (If(Rnd() < 0.5, -1, 1))
    End Function

    ''' <summary>
    ''' Una etapa de cálculo: parte de un punto al azar del cubo ±rectangulo, pasa por alto las
    ''' primeras 'descartes' iteraciones y suma en la matriz un acierto por cada una de las 'saltos'
    ''' siguientes que cae en el lienzo (la fila 0 es FYmin). Simone: x' = sin(x² - y² + A),
    ''' y' = cos(2xy + B). Lorenz: dx = A(y - x), dy = x(B - z) - y, dz = xy - Cz, con paso D, visto
    ''' en el plano XZ.
    ''' </summary>
    Friend Sub CalculaEtapa(matriz As Integer(,), saltos As Integer, descartes As Integer, rectangulo As Double, lorenz As Boolean)
        Dim x As Double = rectangulo * RandomMenosUnoAUno()
        Dim y As Double = rectangulo * RandomMenosUnoAUno()
        Dim z As Double = rectangulo * RandomMenosUnoAUno()
        Dim dx, dy, dz As Double
        Dim seno As Double = Math.Sin(rotacion), coseno As Double = Math.Cos(rotacion)
        For i As Integer = 1 To descartes + saltos
            If lorenz Then
                dx = A * (y - x) : dy = x * (B - z) - y : dz = x * y - C * z
                x += dx * D : y += dy * D : z += dz * D
            Else
                dx = Math.Sin(x * x - y * y + A)
                y = Math.Cos(2 * x * y + B)
                x = dx
            End If
            If i > descartes Then
                Dim v As Double = If(lorenz, z, y)
                Dim columna As Double = (x * coseno + v * seno - FXmin) / RepartoXSeleccion
                Dim fila As Double = (-x * seno + v * coseno - FYmin) / RepartoYSeleccion
                If columna >= 0 AndAlso columna < width AndAlso fila >= 0 AndAlso fila < height Then
                    matriz(CInt(Math.Floor(columna)), CInt(Math.Floor(fila))) += 1
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Alternativa: Normalizar por rango constante el recuento de Hits. 
    ''' Reparto uniforme de colores
    ''' </summary>
    Friend Function NormalizarHistograma(matrizComponente As Integer(,)) As Integer(,)
        '  Definir matriz de componentes (R, G, B)
        Dim matrizComponenteResultante As Integer(,) = New Integer(width - 1, height - 1) {}
        ' The input must be at least width × height. If every count is 0, the result is all zeros,
        ' because the scaling is skipped.
        Dim maxComponente = 0
        For ix = 0 To width - 1
            For iy = 0 To height - 1
                If matrizComponente(ix, iy) > maxComponente Then
                    maxComponente = matrizComponente(ix, iy)
                End If
            Next
        Next
        '  Evitar una división por cero
        If maxComponente > 0 Then
            For ix = 0 To width - 1
                For iy = 0 To height - 1
                    ' A count of 0 gives H = 0 and the maximum gives H = 1. With a maximum of
                    ' 1000, a count of 31 gives H of about 0.5, which ends as 186.
                    Dim H As Double = Math.Log(1 + matrizComponente(ix, iy)) / Math.Log(1 + maxComponente)
                    Dim Hn As Double = Math.Pow(H, 5 / 11)
                    ' The Double is rounded to the nearest Integer; the two checks below keep the
                    ' result within 0 to 255.
                    Dim colorComponenteNormalizado As Integer = 255 * Hn
                    If colorComponenteNormalizado < 0 Then colorComponenteNormalizado = 0
                    If colorComponenteNormalizado > 255 Then colorComponenteNormalizado = 255
                    matrizComponenteResultante(ix, iy) = colorComponenteNormalizado
                Next
            Next
        End If
        Return matrizComponenteResultante
    End Function

#End Region

End Class
