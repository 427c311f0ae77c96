Imports System.Numerics
Imports System.Runtime.CompilerServices

Friend Module ComplexPlugin

    <Extension> Friend Function Norma(ByVal Complejo As Complex) As Double
        ' This is the squared modulus, with no square root. For (3, 4) it gives 25.
        Return Complejo.Real * Complejo.Real + Complejo.Imaginary * Complejo.Imaginary
    End Function

    <Extension> Friend Function Phase360(ByVal Complejo As Complex) As Double
        Dim rad = Math.Atan2(Complejo.Imaginary, Complejo.Real)
        ' Atan2 returns NaN only for a NaN component, and 0 is used in that case.
        If Double.IsNaN(rad) Then rad = 0

        ' Atan2 lies between -π and π, and negative results are moved up by 360 so the range
        ' is 0 to under 360. For example, -π/2 becomes 270.
        If rad < 0 Then
            Return (360 + (rad * (180 / Math.PI)))
        Else
            Return (rad * (180 / Math.PI))
        End If
    End Function

    Friend Function ProductoEscalar(ByVal Vector1 As Complex, ByVal Vector2 As Complex) As Double
        ' This is the 2D dot product, equal to the real part of Vector1 times the conjugate of
        ' Vector2.
        Return Vector1.Real * Vector2.Real + Vector1.Imaginary * Vector2.Imaginary
    End Function

    Friend Function Voltear(ByVal Complejo As Complex) As Complex
        ' The swap equals i times the conjugate, a mirror across the line Real = Imaginary.
        Return New Complex(Complejo.Imaginary, Complejo.Real)
    End Function

    Friend Function ElevaComponentesAlCuadrado(ByVal Complejo As Complex) As Complex
        ' Each part is squared on its own, so (2, 3) gives (4, 9), not the complex square (-5,
        ' 12).
        Return New Complex(Complejo.Real * Complejo.Real, Complejo.Imaginary * Complejo.Imaginary)
    End Function

    Friend Function ComplejoToString(ByVal Complejo As Complex, Optional ByVal Cultura As System.Globalization.CultureInfo = Nothing) As String
        ' When no culture is given, the one in Comun.CIGuardar is used.
        If IsNothing(Cultura) Then Cultura = Comun.CIGuardar

        Return "(" & Comun.DoubleToString(Complejo.Real, Cultura) & " " & Comun.DoubleToString(Complejo.Imaginary, Cultura) & ")"
    End Function

    Friend Function ComplejoFromString(ByVal Complejo As String) As Complex
        ' This needs the "(re im)" form that ComplejoToString writes. Mid drops the "(" and
        ' Left drops the ")". Text without a space fails on s(1).
        Dim s() As String = Split(Complejo, " ")
        Return New Complex(Comun.StringToDouble(Mid(s(0), 2)), Comun.StringToDouble(Left(s(1), s(1).Length - 1)))
    End Function

    Friend Function Equivalente(ByVal Complejo As Complex, ByVal real As Double, ByVal imaginary As Double) As Boolean
        ' The comparison is exact, with no tolerance.
        Return (Complejo.Real = real) AndAlso (Complejo.Imaginary = imaginary)
    End Function

    Friend Function IsNotValid(ByVal Complejo As Complex) As Boolean
        Return Double.IsNaN(Complejo.Real) OrElse _
               Double.IsNaN(Complejo.Imaginary) OrElse _
               Double.IsInfinity(Complejo.Real) OrElse _
               Double.IsInfinity(Complejo.Imaginary)
    End Function

    Private Function IsCloseTo(ByVal ComplejoA As Complex, ByVal ComplejoB As Complex) As Boolean
        Return (Math.Abs(ComplejoA.Real - ComplejoB.Real) + Math.Abs(ComplejoA.Imaginary - ComplejoB.Imaginary) < 0.001)
    End Function

#Region "                      CAMBIOS DE SISTEMAS DE COORDENADAS"

    ''' <summary>
    ''' Mapea los valores de coordenadas de un sistema de puntos flotantes a otro.
    ''' </summary>
    ''' <param name="ValorSistemaOrigen">Punto del sistema de coordenadas origen que va a ser mapeado al sistema de coordenadas destino.</param>
    ''' <param name="EsquinaSupIzqSisOrigen">Esquina superior izquierda del sistema de coordenadas origen.</param>
    ''' <param name="EsquinaInfDerSisOrigen">Esquina inferior derecha del sistema de coordenadas origen.</param>
    ''' <param name="EsquinaSupIzqSisDestino">Esquina superior izquierda del sistema de coordenadas destino.</param>
    ''' <param name="EsquinaInfDerSisDestino">Esquina inferior derecha del sistema de coordenadas destino.</param>
    ''' <returns>Un PointF que representa el valor mapeado.</returns>
    Friend Function MapeaSistemaCoordenadas(ByVal ValorSistemaOrigen As PointF, _
                                            ByVal EsquinaSupIzqSisOrigen As PointF, ByVal EsquinaInfDerSisOrigen As PointF, _
                                            ByVal EsquinaSupIzqSisDestino As PointF, ByVal EsquinaInfDerSisDestino As PointF) As PointF

        ' This is a linear map per axis, and the corners may run in opposite directions to
        ' flip an axis. Mapping (50, 25) from (0,0)-(100,100) onto (-2,1)-(2,-1) gives (0,
        ' 0.5). If the source corners share an X or a Y, the division is by zero.
        Return New PointF(EsquinaSupIzqSisDestino.X + (ValorSistemaOrigen.X - EsquinaSupIzqSisOrigen.X) * (EsquinaInfDerSisDestino.X - EsquinaSupIzqSisDestino.X) / (EsquinaInfDerSisOrigen.X - EsquinaSupIzqSisOrigen.X), _
                          EsquinaSupIzqSisDestino.Y + (ValorSistemaOrigen.Y - EsquinaSupIzqSisOrigen.Y) * (EsquinaInfDerSisDestino.Y - EsquinaSupIzqSisDestino.Y) / (EsquinaInfDerSisOrigen.Y - EsquinaSupIzqSisOrigen.Y))
    End Function

#End Region

#Region "                    OPERACIONES TRIGONOMÉTRICAS"

    Friend Function Asin(ByVal Complejo As Complex) As Complex
        Return (-Complex.ImaginaryOne) * Complex.Log(Complex.ImaginaryOne * Complejo + Complex.Sqrt(1 - Complex.Pow(Complejo, 2)))
    End Function

    Friend Function Acos(ByVal Complejo As Complex) As Complex
        ' This equals π/2 - Asin(z), since the logarithm term is the same one Asin uses.
        Return (Math.PI / 2.0) + Complex.ImaginaryOne * Complex.Log(Complex.ImaginaryOne * Complejo + Complex.Sqrt(1 - Complex.Pow(Complejo, 2)))
    End Function

    Friend Function Atan(ByVal Complejo As Complex) As Complex
        Return Complex.ImaginaryOne / 2 * (Complex.Log(1 - Complex.ImaginaryOne * Complejo) - Complex.Log(Complex.ImaginaryOne * Complejo + 1))
    End Function

    Friend Function Asinh(ByVal Complejo As Complex) As Complex
        Return Complex.Log(Complejo + Complex.Sqrt(Complex.Pow(Complejo, 2) + 1))
    End Function

    Friend Function Acosh(ByVal Complejo As Complex) As Complex
        ' The two square roots are taken separately to keep the principal value for real
        ' inputs below -1. For z = -2 this gives about 1.317 + iπ. Using a single Sqrt(z² - 1)
        ' would give -1.317 + iπ.
        Return Complex.Log(Complejo + Complex.Sqrt(Complejo - 1) * Complex.Sqrt(Complejo + 1))
    End Function

    Friend Function Atanh(ByVal Complejo As Complex) As Complex
        ' At z = 1 or z = -1 one logarithm is taken of zero.
        Return 0.5 * (Complex.Log(1 + Complejo) - Complex.Log(1 - Complejo))
    End Function

#End Region

#Region "                    OPERACIONES DE ROTACIONES DE VECTORES"

    ''' <summary>
    ''' Rota un punto alrededor del origen de coordenadas.
    ''' </summary>
    ''' <param name="Complejo">Punto que se quiere rotar.</param>
    ''' <param name="Radianes">Ángulo de rotación en radianes.</param>
    ''' <returns>El punto rotado.</returns>
    <Extension> Friend Function Rotar(ByVal Complejo As Complex, ByVal Radianes As Double) As Complex
        Dim d, c As Double

        d = Math.Sin(Radianes)
        c = Math.Cos(Radianes)
        ' A positive angle turns the point clockwise when Imaginary points up. For example,
        ' (1, 0) with π/2 gives (0, -1).
        Return New Complex(Complejo.Real * c + Complejo.Imaginary * d, -Complejo.Real * d + Complejo.Imaginary * c)
    End Function

    ''' <summary>
    ''' Rota un punto alrededor del centro de coordenadas del punto Centro.
    ''' </summary>
    ''' <param name="Complejo">Punto que se quiere rotar.</param>
    ''' <param name="Radianes">Ángulo de rotación en radianes.</param>
    ''' <param name="Centro">Punto que representa el centro de rotación.</param>
    ''' <returns>El punto rotado.</returns>
    <Extension> Friend Function Rotar(ByVal Complejo As Complex, ByVal Radianes As Double, ByVal Centro As Complex) As Complex
        Dim d, c, r, i As Double

        ' This shortcut returns the same value the general formula would give with a zero
        ' centre.
        If Centro = Complex.Zero Then
            Return Rotar(Complejo, Radianes)
        Else
            d = Math.Sin(Radianes)
            c = Math.Cos(Radianes)
            i = Complejo.Imaginary - Centro.Imaginary
            r = Complejo.Real - Centro.Real
            Return New Complex(Centro.Real + r * c + i * d, Centro.Imaginary - r * d + i * c)
        End If
    End Function

    Friend Function Rotar(ByVal Real As Double, ByVal Imaginary As Double, ByVal Radianes As Double) As Complex
        Dim d, c As Double

        d = Math.Sin(Radianes)
        c = Math.Cos(Radianes)
        Return New Complex(Real * c + Imaginary * d, -Real * d + Imaginary * c)
    End Function

    Friend Function Rotar(ByVal Real As Double, ByVal Imaginary As Double, ByVal Radianes As Double, ByVal CentroReal As Double, ByVal CentroImaginary As Double) As Complex
        Dim d, c, r, i As Double

        If CentroReal = 0 AndAlso CentroImaginary = 0 Then
            Return Rotar(Real, Imaginary, Radianes)
        Else
            d = Math.Sin(Radianes)
            c = Math.Cos(Radianes)
            i = Imaginary - CentroImaginary
            r = Real - CentroReal
            Return New Complex(CentroReal + r * c + i * d, CentroImaginary - r * d + i * c)
        End If
    End Function

    ''' <summary>
    ''' Estructura que almacena datos del tipo Centro de coordenadas(complejo) y Radianes.
    ''' </summary>
    Friend Structure RotacionEscenica
        Friend Centro As Complex
        Friend Radianes As Double

        Friend Sub New(ByVal Centro As Complex, ByVal Radianes As Double)
            Me.Centro = Centro
            Me.Radianes = Radianes
        End Sub

        Friend Function RotacionToString() As String
            ' There is no separator between ")" and the angle, and RotacionFromString relies
            ' on that.
            Return "(" & Comun.DoubleToString(Centro.Real) & " " & Comun.DoubleToString(Centro.Imaginary) & ")" & Comun.DoubleToString(Radianes)
        End Function

    End Structure

    Friend Function RotacionFromString(ByVal Rotacion As String) As RotacionEscenica
        ' The expected text is "(re im)rad", as written by RotacionToString. The parenthesis
        ' is removed, the part before ")" is split on the space, and the angle is whatever
        ' follows ")".
        Dim s() As String = Split(Split(Replace(Rotacion, "(", vbNullString), ")")(0), " ")
        Dim r As String = Split(Rotacion, ")")(1)
        Return New RotacionEscenica(New Complex(Comun.StringToDouble(s(0)), Comun.StringToDouble(s(1))), _
                                      Comun.StringToDouble(r))
    End Function

    Friend Function MatrizToString(ByVal MatrizRotacion() As RotacionEscenica) As String
        Dim s As String = ""
        For i As Integer = 0 To MatrizRotacion.Length - 1
            s &= MatrizRotacion(i).RotacionToString & ";"
        Next
        ' At least one rotation is needed. Left drops the trailing ";", and on an empty array
        ' the length of -1 raises an ArgumentException.
        Return Left(s, s.Length - 1)
    End Function

    Friend Function MatrizFromString(ByVal Matriz As String) As RotacionEscenica()
        Dim s() As String = Split(Matriz, ";")
        Dim x() As String
        Dim r As String
        Dim MatrizRotacion(-1) As RotacionEscenica

        For i As Integer = 0 To s.Length - 1
            ' Each ";" item has the "(re im)rad" form. An empty input yields one empty item,
            ' and the index (1) then fails.
            x = Split(Split(Replace(s(i), "(", vbNullString), ")")(0), " ")
            r = Split(s(i), ")")(1)
            ' The array grows by one element per item so that the result length equals the
            ' item count.
            ReDim Preserve MatrizRotacion(MatrizRotacion.Length)
            MatrizRotacion(MatrizRotacion.Length - 1) = New RotacionEscenica(New Complex(Comun.StringToDouble(x(0)), Comun.StringToDouble(x(1))), Comun.StringToDouble(r))
        Next

        Return MatrizRotacion
    End Function

    Friend Function DameRotacionTotal(ByVal MatrizRotacion() As RotacionEscenica, ByVal Complejo As Complex) As Complex
        Dim PuntoRot As Complex = Complejo

        ' Rotations are applied in array order. Order matters because rotations about
        ' different centres do not commute.
        For i As Integer = 0 To MatrizRotacion.Length - 1
            PuntoRot = Rotar(PuntoRot, MatrizRotacion(i).Radianes, MatrizRotacion(i).Centro)
        Next

        Return PuntoRot
    End Function

    Friend Function DameRotacionInversaTotal(ByVal MatrizDeRotacion() As RotacionEscenica, ByVal Complejo As Complex) As Complex
        Dim PuntoRot As Complex = Complejo

        ' Each stored step is applied with its angle negated, in the reverse of the stored order.
        For i As Integer = MatrizDeRotacion.Length - 1 To 0 Step -1
            PuntoRot = Rotar(PuntoRot, -MatrizDeRotacion(i).Radianes, MatrizDeRotacion(i).Centro)
        Next

        Return PuntoRot
    End Function

    Friend Function DameRadianesTotales(ByVal MatrizDeRotacion() As RotacionEscenica) As Double
        Dim Radianes As Double = 0

        ' The sum is the net turn of the whole chain. Composing rotations about any centres
        ' gives one rotation by the summed angle plus a translation.
        For i As Integer = 0 To MatrizDeRotacion.Length - 1
            Radianes += MatrizDeRotacion(i).Radianes
        Next

        Return Radianes
    End Function

#End Region

#Region "                      NÚMERO DE TRES DIMENSIONES: TRIPLEX "

    Friend Function IsNotValid(ByVal Complejo As Triplex) As Boolean
        Return Double.IsNaN(Complejo.X) OrElse _
               Double.IsNaN(Complejo.Y) OrElse _
               Double.IsNaN(Complejo.Z) OrElse _
               Double.IsInfinity(Complejo.X) OrElse _
               Double.IsInfinity(Complejo.Y) OrElse _
               Double.IsInfinity(Complejo.Z)
    End Function

    ''' <summary>
    ''' The vector is converted to spherical form: Radio is the length, ThetaZ the elevation
    ''' above the XY plane and ThetaY the azimuth. The length is raised to Exponente and both
    ''' angles are multiplied by it. For example, (0, 1, 0) squared gives about (-1, 0, 0). A
    ''' zero vector with a negative exponent gives an infinite radius times a zero sine, which
    ''' is NaN and is caught by IsNotValid.
    ''' </summary>
    Friend Function Pow(ByVal Complejo As Triplex, ByVal Exponente As Double) As Triplex
        Dim Radio As Double = Math.Sqrt(Complejo.X * Complejo.X + Complejo.Y * Complejo.Y + Complejo.Z * Complejo.Z)
        Dim ThetaZ As Double = Math.Atan2(Complejo.Z, Math.Sqrt(Complejo.X * Complejo.X + Complejo.Y * Complejo.Y))
        Dim ThetaY As Double = Math.Atan2(Complejo.Y, Complejo.X)
        Dim Radius As Double = Math.Pow(Radio, Exponente)
        Dim TethaZ As Double = Exponente * ThetaZ
        Dim ThetaX As Double = Exponente * ThetaY
        Dim CosTethX As Double = Math.Cos(ThetaX)
        Dim SinTethX As Double = Math.Sin(ThetaX)
        Dim CosTethZ As Double = Math.Cos(TethaZ)
        Dim SinTethZ As Double = Math.Sin(TethaZ)

        Return New Triplex(Radius * CosTethX * CosTethZ, Radius * SinTethX * CosTethZ, Radius * SinTethZ)
    End Function

    ''' <summary>
    ''' Norma de un vector Triplex.
    ''' </summary>
    Friend Function Norma(ByVal Complejo As Triplex) As Double
        ' This is the squared length, with no square root.
        Return Complejo.X * Complejo.X + Complejo.Y * Complejo.Y + Complejo.Z * Complejo.Z
    End Function

#End Region

#Region "                    OPERACIONES DE ROTACIONES 3D DE VECTORES TRIPLE"

    ''' <summary>
    ''' Respresenta un vector Triplex, un vector de doble precisión con tres dimensiones (H = x, que representa el eje HORIZONTAL, V = y, que representa el eje VERTICAL y D = z, que representa el eje en DIAGONAL). 
    ''' </summary>
    Friend Class Triplex

        ''' <summary>
        ''' A new instance is returned on every call, so callers can change its fields without
        ''' affecting other users.
        ''' </summary>
        Friend Shared ReadOnly Property Zero() As Triplex
            Get
                Return New Triplex(0, 0, 0)
            End Get
        End Property

        ''' <summary>
        ''' Componente HORIZONTAL del vector Triplex.
        ''' </summary>
        Friend X As Double

        ''' <summary>
        ''' Componente VERTICAL del vector Triplex.
        ''' </summary>
        Friend Y As Double

        ''' <summary>
        ''' Componente DIAGONAL del vector Triplex.
        ''' </summary>
        Friend Z As Double

        ''' <summary>
        ''' Inicializa una instancia de tipo Triplex con sus tres componentes.
        ''' </summary>
        ''' <param name="H">Componente HORIZONTAL del vector Triplex.</param>
        ''' <param name="V">Componente VERTICAL del vector Triplex.</param>
        ''' <param name="D">Componente DIAGONAL del vector Triplex.</param>
        Friend Sub New(ByVal H As Double, ByVal V As Double, ByVal D As Double)
            Me.X = H
            Me.Y = V
            Me.Z = D
        End Sub

        ''' <summary>
        ''' Suma de dos vectores de tipo Triplex.
        ''' </summary>
        ''' <param name="Numero">Valor de tipo Triplex que representa uno de los vectores a sumar.</param>
        ''' <returns>Valor de tipo Triplex que representa la suma de los dos vectores.</returns>
        Friend Function Sumar(ByVal Numero As Triplex) As Triplex
            Return New Triplex(Me.X + Numero.X, Me.Y + Numero.Y, Me.Z + Numero.Z)
        End Function

        ''' <summary>
        ''' Rotación en tres dimensiones de un vector Triplex.
        ''' </summary>
        ''' <param name="GradosH">Angulo de rotación sobre el eje de simetría VERTICAL.</param>
        ''' <param name="GradosV">Angulo de rotación sobre el eje de simetría HORIZONTAL.</param>
        ''' <param name="GradosD">Angulo de rotación sobre el eje de simetría DIAGONAL.</param>
        ''' <returns>Valor de tipo Triplex que representa el vector Triplex rotado.</returns>
        Friend Function Rotar3D(ByVal GradosH As Single, ByVal GradosV As Single, ByVal GradosD As Single) As Triplex
            Dim Radio As Double
            Dim Angulo As Double
            ' The rotation is built on a copy, so this instance's X, Y and Z are never
            ' changed.
            Dim Punto As Triplex = New Triplex(X, Y, Z)

            ' The angles come in as degrees and are turned into radians here. They stay
            ' Single, so the radians carry Single precision.
            GradosH = GradosH * Math.PI / 180
            GradosV = GradosV * Math.PI / 180
            GradosD = GradosD * Math.PI / 180

            'Sobre el eje VERTICAL
            If (GradosH <> 0) And ((X <> 0) Or (Z <> 0)) Then
                Radio = Math.Sqrt(X ^ 2 + Z ^ 2)
                Angulo = DameAngulo(X, Z) + GradosH
                Punto.X = (Radio * Math.Cos(Angulo))
                Punto.Y = Y
                Punto.Z = (Radio * Math.Sin(Angulo))
            End If

            'Sobre el eje HORIZONTAL
            If (GradosV <> 0) And ((Punto.Y <> 0) Or (Punto.Z <> 0)) Then
                Radio = Math.Sqrt(Punto.Y ^ 2 + Punto.Z ^ 2)
                Angulo = DameAngulo(Punto.Y, Punto.Z) + GradosV
                Punto.X = Punto.X
                Punto.Y = (Radio * Math.Cos(Angulo))
                Punto.Z = (Radio * Math.Sin(Angulo))
            End If

            'Sobre el eje en DIAGONAL
            If (GradosD <> 0) And ((Punto.X <> 0) Or (Punto.Y <> 0)) Then
                Radio = Math.Sqrt(Punto.X ^ 2 + Punto.Y ^ 2)
                Angulo = DameAngulo(Punto.X, Punto.Y) + GradosD
                Punto.X = (Radio * Math.Cos(Angulo))
                Punto.Y = (Radio * Math.Sin(Angulo))
                Punto.Z = Punto.Z
            End If

            Return Punto
        End Function

        Private Function DameAngulo(ByVal X As Single, ByVal Y As Single) As Double
            ' Atan(Y/X) only covers -π/2 to π/2, so π is subtracted for X < 0 to reach the
            ' left half-plane. For X = -1, Y = 1 this gives -π/4 - π = -5π/4, the same
            ' direction as 3π/4. When X = 0 the Single division gives ±Infinity and Atan
            ' returns ±π/2.
            DameAngulo = Math.Atan(Y / X) - If(X < 0, Math.PI, 0)
        End Function

        Private Structure TripleD
            Dim X As Double
            Dim Y As Double
            Dim Z As Double
            Friend Sub New(ByVal DX As Double, ByVal DY As Double, ByVal DZ As Double)
                Me.X = DX
                Me.Y = DY
                Me.Z = DZ
            End Sub
        End Structure
    End Class

#End Region

End Module
