Imports System.Numerics

''' <summary>
''' Holds the output size, the viewing window and the sub-pixel steps for the Buddhabrot.
''' </summary>
Friend Class Buddhabrot

#Region "Declaraciones 'Datos Buddhabrot'"

    ' Definición plano de salida (integeres)
    Dim width As Integer
    Dim height As Integer

    ' Definición del plano de cálculo y visualización (float)
    Private FXmin As Double
    Private FXmax As Double
    Private FYmin As Double
    Private FYmax As Double
    Private RepartoXSeleccion As Double
    Private RepartoYSeleccion As Double
    Private antialias As Integer
    Private SubSaltoX As Double
    Private SubSaltoY As Double

    ' Parámetros algoritmo 
    Private rotacion As Double
    Private auxRadioEscape2 As Double

    Private esModoInverso As Boolean

#End Region

#Region "Constructor 'Datos Buddhabrot'"

    ''' <summary>
    ''' rejillaAntialias is the side of the sample grid inside one pixel, so it must be at least
    ''' 1. The rotation is stored negated.
    ''' </summary>
    Sub New(Ancho As Integer, Alto As Integer, parametros As ParametrosAlgoritmo, rejillaAntialias As Integer)

        esModoInverso = Consultas.EsModoInverso(parametros.Algoritmo)

        ' Definición plano de salida (integeres)
        Me.width = Ancho
        Me.height = Alto
        ' Definición del plano de cálculo y visualización (double)
        Me.FXmin = parametros.FXmin
        Me.FXmax = parametros.FXmax
        Me.FYmin = parametros.FYmin
        Me.FYmax = parametros.FYmax
        ' Salto de extracción de los datos
        Me.RepartoXSeleccion = (Me.FXmax - Me.FXmin) / width
        Me.RepartoYSeleccion = (Me.FYmax - Me.FYmin) / height
        ' Antialias
        Me.antialias = rejillaAntialias
        ' One pixel is split into antialias × antialias samples. For example, a pixel size of
        ' 0.01 with antialias 4 gives a step of 0.0025.
        Me.SubSaltoX = Me.RepartoXSeleccion / antialias
        Me.SubSaltoY = Me.RepartoYSeleccion / antialias
        ' Parámetros algoritmo
        Me.rotacion = -parametros.Rotacion
        Me.auxRadioEscape2 = parametros.auxRadioEscape2

    End Sub

#End Region

#Region "Cálculo 'Datos Buddhabrot'"

    ''' <summary>
    ''' Itera z² + c desde z = 0. Si el punto escapa antes de maxIteraciones (o, en modo inverso, si
    ''' no escapa) se recorre de nuevo la órbita y cada punto que cae en el lienzo suma un acierto en
    ''' la matriz; maximo sigue al mayor recuento.
    ''' </summary>
    Friend Sub CalculaOrbita(c As Complex, maxIteraciones As Integer, matriz As Integer(,), ByRef maximo As Integer)
        Dim zr As Double = 0, zi As Double = 0, aux As Double
        Dim n As Integer = 0
        While n < maxIteraciones AndAlso zr * zr + zi * zi <= auxRadioEscape2
            aux = zr * zr - zi * zi + c.Real : zi = 2 * zr * zi + c.Imaginary : zr = aux
            n += 1
        End While
        If (zr * zr + zi * zi > auxRadioEscape2) = esModoInverso Then Exit Sub

        ' Los puntos de la órbita se giran a la vista del lienzo; la fila 0 es FYmin.
        Dim seno As Double = Math.Sin(rotacion), coseno As Double = Math.Cos(rotacion)
        zr = 0 : zi = 0
        For i As Integer = 1 To n
            aux = zr * zr - zi * zi + c.Real : zi = 2 * zr * zi + c.Imaginary : zr = aux
            Dim x As Double = (zr * coseno + zi * seno - FXmin) / RepartoXSeleccion
            Dim y As Double = (-zr * seno + zi * coseno - FYmin) / RepartoYSeleccion
            If x >= 0 AndAlso x < width AndAlso y >= 0 AndAlso y < height Then
                Dim ix As Integer = CInt(Math.Floor(x)), iy As Integer = CInt(Math.Floor(y))
                matriz(ix, iy) += 1
                If matriz(ix, iy) > maximo Then maximo = matriz(ix, iy)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Variante homogénea: calcula la órbita de cada una de las antialias × antialias muestras de
    ''' cada píxel de la columna.
    ''' </summary>
    Friend Sub CalculaColumna(columna As Integer, maxIteraciones As Integer, matriz As Integer(,), ByRef maximo As Integer)
        For fila As Integer = 0 To height - 1
            For i As Integer = 0 To antialias - 1
                For j As Integer = 0 To antialias - 1
                    Dim p As New Complex(FXmin + columna * RepartoXSeleccion + (i + 0.5) * SubSaltoX, FYmin + fila * RepartoYSeleccion + (j + 0.5) * SubSaltoY)
                    CalculaOrbita(ComplexPlugin.Rotar(p, -rotacion), maxIteraciones, matriz, maximo)
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Variante aleatoria: calcula la órbita de un punto al azar del círculo de escape.
    ''' </summary>
    Friend Sub CalculaPuntoAleatorio(maxIteraciones As Integer, matriz As Integer(,), ByRef maximo As Integer)
        Dim radio As Double = Math.Sqrt(auxRadioEscape2)
        Dim c As Complex
        Do
            c = New Complex(radio * (2 * Rnd() - 1), radio * (2 * Rnd() - 1))
        Loop While c.Real * c.Real + c.Imaginary * c.Imaginary > auxRadioEscape2
        CalculaOrbita(c, maxIteraciones, matriz, maximo)
    End Sub

#End Region

End Class
