Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Numerics
Imports System.Net.Http

Partial Class AlgoritmoDibujo
    Implements IDisposable

#Region "Variables"

    ' Parámetros del Mandelbrot


#End Region

#Region "Variables Usadas por varias funciones"

#End Region

#Region "Funciones Varias"

#Region "Dibujado del Mandelbrot"

    ''' <summary>
    ''' Colors one point by iterating z = z^Exp / (D + z^(Exp-1)) + C, with D fixed at 0.5+0.5i. The
    ''' escape test, trap checks and lighting are spelled out in each of the six branches, so a
    ''' change to the formula or the exit rules has to be made in all of them.
    ''' </summary>
    Friend Function TALISJ(ByVal Punto As Complex, ByVal SaltoX As Double, ByVal SaltoY As Double) As Color
        ' Constantes
        Dim constanteD As New Complex(0.5, 0.5)
        ' Every call overwrites Parametros.ConstanteD with 0.5+0.5i, so any value stored there
        ' beforehand is replaced.
        Parametros.ConstanteD = constanteD

        Dim tipoPlano As Enumeraciones.TipoPlano = Parametros.Plano

        Dim colorBase As Color = Parametros.ColorUltimaIteracion
        Dim tieneTransparencia As Boolean = Parametros.TrampaOrbital.TieneTransparencia
        Dim Exp As Double = Parametros.ExponenteDeZ
        Dim radioEscape2 As Double = Parametros.auxRadioEscape2
        Dim usarFormaDistancia As Boolean = Parametros.auxUsarFormaDistancia
        Dim usarFormaEscape As Boolean = Parametros.auxUsarFormaEscape

        Dim modoColoracion As Enumeraciones.AlgoritmoColoracion = Parametros.Coloracion
        Dim retratoFase As Boolean = (modoColoracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE)

        Dim maxIteraciones As Integer = Parametros.Iteraciones
        Dim paleta As PaletaColor.Paleta = Parametros.PaletaPrincipal
        Dim rotacion As Double = Parametros.Rotacion
        Dim modoIluminacion As Enumeraciones.TipoIluminacionBase = Parametros.ModoIluminacion

        Dim tipoTrampa As Enumeraciones.TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa
        Dim auxConstanteC As Complex = Parametros.ConstanteC

        ' Variables de distancia y dirección aproximadas
        Dim iteracion As Integer = 0

        ' The distance starts at the last palette index and Math.Min only lowers it, so it never
        ' goes above that index. With 256 colors it starts at 255, and stays there if no trap
        ' distance comes in lower.
        Dim distanciaAprox As Double = (paleta.Longitud - 1)

        ' Rotación
        Dim ez As Complex = ComplexPlugin.Rotar(Punto, rotacion)
        ' Complex.Reciprocal maps zero to zero, so the origin stays at zero on the inverse plane
        ' instead of becoming infinite.
        If tipoPlano = Enumeraciones.TipoPlano.INVERSO Then
            ez = Complex.Reciprocal(ez)
        End If

        ' Dibujado de color
        If modoIluminacion = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then
            ' Rotación
            Dim ex As Complex = ComplexPlugin.Rotar(Punto + SaltoX, rotacion)
            ' The neighbors are offset by SaltoX on the real axis and by SaltoY on the imaginary
            ' axis before rotating, so the offsets turn with the view. They go through the same
            ' rotation and inversion as ez, so the differences compare like with like.
            Dim ei As Complex = ComplexPlugin.Rotar(Punto + New Complex(0, SaltoY), rotacion)
            If tipoPlano = Enumeraciones.TipoPlano.INVERSO Then
                ex = Complex.Reciprocal(ex)
                ei = Complex.Reciprocal(ei)
            End If

            ' Both neighbor distances start at the same cap as distanciaAprox, so a neighbor whose
            ' orbit never comes closer adds no difference of its own.
            Dim d_ex As Double = distanciaAprox
            Dim d_ei As Double = distanciaAprox

            If tipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then

                ' Puntos de captura de cada forma
                Dim col_capturas As New TrampaOrbital.Capturas(-1)

                ' Bucle del algoritmo
                While iteracion < maxIteraciones AndAlso (ComplexPlugin.Norma(ez) <= radioEscape2 OrElse retratoFase)
                    ' Only the escape radius ends these differentiation loops; usarFormaEscape is
                    ' not consulted here. With phase portrait coloring the loop always runs until
                    ' maxIteraciones, because retratoFase alone keeps the condition true.
                    ez = (Complex.Pow(ez, Exp) / (constanteD + Complex.Pow(ez, Exp - 1))) + auxConstanteC

                    ' Si se ha salido del rango posible, cortamos el bucle
                    If ComplexPlugin.IsNotValid(ez) Then
                        ' All three orbits are reset together, so the lighting sees no difference
                        ' between ez and its neighbors. The failed step is not counted, so
                        ' iteracion stays below maxIteraciones.
                        ez = Complex.Zero
                        ex = Complex.Zero
                        ei = Complex.Zero

                        Exit While
                    End If

                    ' The neighbors advance after the validity check and only as long as ez does.
                    ' Their own escape is never tested, so all three always run the same number of
                    ' steps.
                    ex = (Complex.Pow(ex, Exp) / (constanteD + Complex.Pow(ex, Exp - 1))) + auxConstanteC
                    ei = (Complex.Pow(ei, Exp) / (constanteD + Complex.Pow(ei, Exp - 1))) + auxConstanteC

                    ' Trampa orbital
                    CompruebaTrampaMulticapa(ez, iteracion, col_capturas)

                    ' Fórmula de la distancia
                    If usarFormaDistancia Then

                        distanciaAprox = Math.Min(distanciaAprox, CompruebaTrampaMonocapa(ez, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        d_ex = Math.Min(d_ex, CompruebaTrampaMonocapa(ex, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        d_ei = Math.Min(d_ei, CompruebaTrampaMonocapa(ei, Enumeraciones.UsoTrampa.DISTANCIA).X)

                    End If

                    ' iteracion reaches maxIteraciones only if the orbit neither escaped nor
                    ' became invalid. Every test for the interior color below relies on that.
                    iteracion += 1
                End While

                ' Para algunos modos, en vez de usar el último color enrutamos la salida a la primera de las capas
                If iteracion = maxIteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    ' When no layer caught the orbit, or interior points are drawn over the trap,
                    ' a non-escaping point takes colorBase.
                    If col_capturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return colorBase
                    End If
                End If

                ' Color de dentro de la trampa
                If iteracion = maxIteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    ' Here iteracion equals maxIteraciones, so the index is fixed. For example,
                    ' 500 iterations with 256 colors gives index 244. The palette must have at
                    ' least one entry or the Mod throws.
                    Return paleta.DameColor(iteracion Mod paleta.Longitud)
                Else
                    ' Dibujado del color
                    Return DameColorTrampaMulticapa(col_capturas, iteracion, distanciaAprox, ez, Complex.Zero, DameLuzRadioEscapeDif(iteracion, distanciaAprox, d_ex, d_ei, ez, ex, ei, maxIteraciones), maxIteraciones, modoColoracion, colorBase)
                End If
            ElseIf tipoTrampa = Enumeraciones.TipoTrampa.SIMPLE Then
                ' Punto de captura
                Dim capturado As New PointF(-1, 0)
                ' If no capture happens, this stays at its default of zero.
                Dim Z2TRAMPA As Complex

                ' Bucle del algoritmo
                While iteracion < maxIteraciones AndAlso (ComplexPlugin.Norma(ez) <= radioEscape2 OrElse retratoFase)
                    ez = (Complex.Pow(ez, Exp) / (constanteD + Complex.Pow(ez, Exp - 1))) + auxConstanteC

                    ' Si se ha salido del rango posible, cortamos el bucle
                    If ComplexPlugin.IsNotValid(ez) Then
                        ez = Complex.Zero
                        ex = Complex.Zero
                        ei = Complex.Zero

                        Exit While
                    End If

                    ex = (Complex.Pow(ex, Exp) / (constanteD + Complex.Pow(ex, Exp - 1))) + auxConstanteC
                    ei = (Complex.Pow(ei, Exp) / (constanteD + Complex.Pow(ei, Exp - 1))) + auxConstanteC

                    ' Trampa orbital
                    If capturado.X = -1 Then
                        ' An X of -1 means nothing has been caught yet. Once another value comes
                        ' back, the trap is no longer tested, so only the first capture and the z
                        ' value at that moment are kept.
                        capturado = CompruebaTrampaMonocapa(ez, Enumeraciones.UsoTrampa.NORMAL)
                        Z2TRAMPA = ez
                    End If

                    ' Fórmula de la distancia
                    If usarFormaDistancia Then

                        distanciaAprox = Math.Min(distanciaAprox, CompruebaTrampaMonocapa(ez, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        d_ex = Math.Min(d_ex, CompruebaTrampaMonocapa(ex, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        d_ei = Math.Min(d_ei, CompruebaTrampaMonocapa(ei, Enumeraciones.UsoTrampa.DISTANCIA).X)

                    End If

                    iteracion += 1
                End While

                ' Para algunos modos, en vez de usar el último color enrutamos la salida a la primera de las capas
                If iteracion = maxIteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    If capturado.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return colorBase
                    End If
                End If

                ' Color de dentro de la trampa
                If iteracion = maxIteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return paleta.DameColor(iteracion Mod paleta.Longitud)
                Else
                    ' Dibujado del color
                    Return DameColorTrampaMonocapa(capturado, iteracion, distanciaAprox, ez, Complex.Zero, DameLuzRadioEscapeDif(iteracion, distanciaAprox, d_ex, d_ei, ez, ex, ei, maxIteraciones), Z2TRAMPA, maxIteraciones, modoColoracion, colorBase)
                End If
            Else
                ' Bucle del algoritmo
                While iteracion < maxIteraciones AndAlso (ComplexPlugin.Norma(ez) <= radioEscape2 OrElse retratoFase)
                    ez = (Complex.Pow(ez, Exp) / (constanteD + Complex.Pow(ez, Exp - 1))) + auxConstanteC

                    ' Si se ha salido del rango posible, cortamos el bucle
                    If ComplexPlugin.IsNotValid(ez) Then
                        ez = Complex.Zero
                        ex = Complex.Zero
                        ei = Complex.Zero

                        Exit While
                    End If

                    ex = (Complex.Pow(ex, Exp) / (constanteD + Complex.Pow(ex, Exp - 1))) + auxConstanteC
                    ei = (Complex.Pow(ei, Exp) / (constanteD + Complex.Pow(ei, Exp - 1))) + auxConstanteC

                    ' Fórmula de la distancia
                    If usarFormaDistancia Then

                        distanciaAprox = Math.Min(distanciaAprox, CompruebaTrampaMonocapa(ez, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        d_ex = Math.Min(d_ex, CompruebaTrampaMonocapa(ex, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        d_ei = Math.Min(d_ei, CompruebaTrampaMonocapa(ei, Enumeraciones.UsoTrampa.DISTANCIA).X)

                    End If

                    iteracion += 1
                End While

                ' Para algunos modos, en vez de usar el último color enrutamos la salida a la primera de las capas
                If iteracion = maxIteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    ' Without a trap, any non-zero origin setting gives colorBase to every point
                    ' that never escaped.
                    Return colorBase
                End If

                ' Dibujado del color
                Return IluminaColor(DameColorBase(iteracion, maxIteraciones, modoColoracion, distanciaAprox, ez, Complex.Zero), DameLuzRadioEscapeDif(iteracion, distanciaAprox, d_ex, d_ei, ez, ex, ei, maxIteraciones))
            End If
        Else
            ' Código si no se está usando la diferenciación

            If tipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then
                ' Punto de captura de cada forma
                Dim col_capturas As New TrampaOrbital.Capturas(-1)

                ' Bucle del algoritmo
                While iteracion < maxIteraciones AndAlso ((Not usarFormaEscape AndAlso ComplexPlugin.Norma(ez) <= radioEscape2) OrElse (usarFormaEscape AndAlso CompruebaTrampaMonocapa(ez, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse retratoFase)
                    ' With usarFormaEscape, the ESCAPE trap replaces the radius: the loop goes on
                    ' while that trap returns an X above -1.
                    ez = (Complex.Pow(ez, Exp) / (constanteD + Complex.Pow(ez, Exp - 1))) + auxConstanteC

                    ' Si se ha salido del rango posible, cortamos el bucle
                    If ComplexPlugin.IsNotValid(ez) Then
                        ' Without differentiation there are no neighbor orbits to reset.
                        ez = Complex.Zero
                        Exit While
                    End If

                    ' Trampa orbital
                    CompruebaTrampaMulticapa(ez, iteracion, col_capturas)

                    ' Fórmula de la distancia
                    If usarFormaDistancia Then

                        distanciaAprox = Math.Min(distanciaAprox, CompruebaTrampaMonocapa(ez, Enumeraciones.UsoTrampa.DISTANCIA).X)

                    End If

                    iteracion += 1
                End While

                ' Para algunos modos, en vez de usar el último color enrutamos la salida a la primera de las capas
                If iteracion = maxIteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    If col_capturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return colorBase
                    End If
                End If

                ' Color de dentro de la trampa
                If iteracion = maxIteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return paleta.DameColor(iteracion Mod paleta.Longitud)
                Else
                    ' Dibujado del color
                    Return DameColorTrampaMulticapa(col_capturas, iteracion, distanciaAprox, ez, Complex.Zero, 0, maxIteraciones, modoColoracion, colorBase)
                End If

            ElseIf tipoTrampa = Enumeraciones.TipoTrampa.SIMPLE Then

                ' Punto de captura
                Dim capturado As New PointF(-1, 0)
                Dim Z2TRAMPA As Complex

                ' Bucle del algoritmo
                While iteracion < maxIteraciones AndAlso ((Not usarFormaEscape AndAlso ComplexPlugin.Norma(ez) <= radioEscape2) OrElse (usarFormaEscape AndAlso CompruebaTrampaMonocapa(ez, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse retratoFase)
                    ez = (Complex.Pow(ez, Exp) / (constanteD + Complex.Pow(ez, Exp - 1))) + auxConstanteC

                    ' Si se ha salido del rango posible, cortamos el bucle
                    If ComplexPlugin.IsNotValid(ez) Then
                        ez = Complex.Zero
                        Exit While
                    End If

                    ' Trampa orbital
                    If capturado.X = -1 Then
                        capturado = CompruebaTrampaMonocapa(ez, Enumeraciones.UsoTrampa.NORMAL)
                        Z2TRAMPA = ez
                    End If

                    ' Fórmula de la distancia
                    If usarFormaDistancia Then

                        distanciaAprox = Math.Min(distanciaAprox, CompruebaTrampaMonocapa(ez, Enumeraciones.UsoTrampa.DISTANCIA).X)

                    End If

                    iteracion += 1
                End While

                ' Para algunos modos, en vez de usar el último color enrutamos la salida a la primera de las capas
                If iteracion = maxIteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    If capturado.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return colorBase
                    End If
                End If

                ' Color de dentro de la trampa
                If iteracion = maxIteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return paleta.DameColor(iteracion Mod paleta.Longitud)
                Else
                    ' Dibujado del color
                    Return DameColorTrampaMonocapa(capturado, iteracion, distanciaAprox, ez, Complex.Zero, 0, Z2TRAMPA, maxIteraciones, modoColoracion, colorBase)
                End If

            Else
                ' Bucle del algoritmo
                While iteracion < maxIteraciones AndAlso ((Not usarFormaEscape AndAlso ComplexPlugin.Norma(ez) <= radioEscape2) OrElse (usarFormaEscape AndAlso CompruebaTrampaMonocapa(ez, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse retratoFase)
                    ez = (Complex.Pow(ez, Exp) / (constanteD + Complex.Pow(ez, Exp - 1))) + auxConstanteC

                    ' Si se ha salido del rango posible, cortamos el bucle
                    If ComplexPlugin.IsNotValid(ez) Then
                        ez = Complex.Zero
                        Exit While
                    End If

                    ' Fórmula de la distancia
                    If usarFormaDistancia Then

                        distanciaAprox = Math.Min(distanciaAprox, CompruebaTrampaMonocapa(ez, Enumeraciones.UsoTrampa.DISTANCIA).X)

                    End If

                    iteracion += 1
                End While

                ' Para algunos modos, en vez de usar el último color enrutamos la salida a la primera de las capas
                If iteracion = maxIteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    Return colorBase
                End If

                ' Dibujado del color
                Return DameColorBase(iteracion, maxIteraciones, modoColoracion, distanciaAprox, ez, Complex.Zero)
            End If

        End If
    End Function

#End Region

#End Region

End Class

''' <summary>
''' Estimates the fractal dimension of an image by box counting. Any pixel with alpha above 16 is
''' occupied, and the result is the slope of log(count) against log(1/box side).
''' </summary>
Class ConteoCajas
    Friend ReadOnly Property Dimension As Double

    Public Sub New(ByVal Imagen As Bitmap, Optional ByVal CeldaCuadrada As Boolean = True)
        Dim ImagenTraspuesta As Bitmap

        ' Recortamos los bordes de la imagen
        Dim ImagenFuente As Bitmap = Imagenes.RecortaBordesImagen(Imagen)

        ' With square cells the image is centered on a transparent square canvas with an even
        ' side. For example, 301x200 becomes 302x302, drawn at offset (0, 51). The padding is
        ' fully transparent, so it never counts as occupied.
        If CeldaCuadrada AndAlso (ImagenFuente.Width <> ImagenFuente.Height OrElse ImagenFuente.Width Mod 2 <> 0) Then
            Dim Tamanyo As Integer = Math.Max(ImagenFuente.Width, ImagenFuente.Height)
            If Tamanyo Mod 2 <> 0 Then Tamanyo += 1

            ' Creamos un fondo transparente de la siguiente resolución de 2 (por si en el siguiente bucle hay antialiasing) que permita calcular la dimensión fractal
            Dim FondoTransparente As Bitmap = New Bitmap(Tamanyo, Tamanyo)
            Dim g As Graphics = Graphics.FromImage(FondoTransparente)
            g.Clear(Color.Transparent)
            g.DrawImage(ImagenFuente, New Rectangle(New Point(CInt(FondoTransparente.Width / 2 - ImagenFuente.Width / 2), CInt(FondoTransparente.Height / 2 - ImagenFuente.Height / 2)), ImagenFuente.Size))
            g.Dispose()
            ImagenTraspuesta = FondoTransparente.Clone
            FondoTransparente.Dispose()
        Else
            ImagenTraspuesta = ImagenFuente.Clone
        End If
        If ImagenFuente IsNot Imagen Then ImagenFuente.Dispose()

        ' Tamaño de la primera caja
        Dim Ancho As Double = ImagenTraspuesta.Width
        Dim Alto As Double = ImagenTraspuesta.Height

        ' Declaramos la nube de puntos vacía
        Dim NubeDispersion(-1) As PointF

        Dim auxFactorReduccion As Double = 1 / 2
        Dim refactorizando As Boolean = False
        ' Box sides are halved each pass and can become fractional. The pass stops once either
        ' side drops below one pixel.
        Do While Ancho >= 1 AndAlso Alto >= 1
            Dim TotalCajas = 0

            ' Recorremos toda la imagen
            For i As Double = 0 To ImagenTraspuesta.Width - Ancho Step Ancho
                For j As Double = 0 To ImagenTraspuesta.Height - Alto Step Alto

                    ' Rectángulo que incluye la caja
                    For regionY As Integer = CInt(Math.Ceiling(i)) To CInt(Math.Ceiling(i + Ancho)) - 1
                        For regionX As Integer = CInt(Math.Ceiling(j)) To CInt(Math.Ceiling(j + Alto)) - 1
                            ' Only alpha is tested, so the color of a pixel does not matter.
                            If ImagenTraspuesta.GetPixel(regionY, regionX).A > 16 Then ' Más de 0: Más de 51 (20%), 128 (50%), 191 (75%)
                                TotalCajas += 1

                                ' En este caso pasamos directamente a examinar la siguiente
                                GoTo SalirRegion
                            End If
                        Next
                    Next
' The GoTo lands at the end of the j loop body, so the scan of a box stops at its first occupied
' pixel and moves on to the next box.
SalirRegion:
                Next
            Next

            ' Grows the array by one element for each box size.
            ReDim Preserve NubeDispersion(NubeDispersion.Length)
            ' If no pixel is occupied, the count is 0. Its logarithm is then negative infinity,
            ' and the regression does not give a finite number.
            NubeDispersion(NubeDispersion.Length - 1) = New PointF(CSng(Ancho), CSng(TotalCajas))

            If CeldaCuadrada AndAlso Not refactorizando Then
                ' Salimos al detectar que hemos llegado al pixel y estaba activada la opción de refactorización en función del tamaño de celda
                If Ancho > 1 AndAlso Ancho * auxFactorReduccion < 1 OrElse Alto > 1 AndAlso Alto * auxFactorReduccion < 1 Then
                    Ancho = 1
                    Alto = 1
                    refactorizando = True

                    Continue Do
                End If
            End If

            ' Reducimos el canvas hasta llegar a un pixel
            Ancho *= auxFactorReduccion
            Alto *= auxFactorReduccion
        Loop

        ' En este punto, ya tenemos una serie de puntos que contienen la tendencia del fractal, así que ahora hay que cargarlos en unos
        ' buffers ordenados
        ImagenTraspuesta.Dispose()
        _Dimension = DameDimensionFractal(NubeDispersion)
    End Sub

    ''' <summary>
    ''' Least-squares slope m = (nΣxy − ΣxΣy) / (nΣx² − (Σx)²), with x = log(1/side) and y =
    ''' log(count). At least two different box sizes are needed, or the denominator is zero.
    ''' </summary>
    Private Function DameDimensionFractal(ByVal NubeDispersion As PointF()) As Double
        Dim Tamanyo As Integer = NubeDispersion.Length

        Dim x(Tamanyo - 1) As Double
        Dim y(Tamanyo - 1) As Double

        ' Variables para el cálculo de la regresión lineal
        Dim logaritmoInversoN(Tamanyo - 1) As Double
        Dim logaritmoDirectoR(Tamanyo - 1) As Double

        Dim sumaLogsInversos, sumaLogsDirectos, sumaLogsInversosCuadrados, sumaProdLogsInversosDirectos As Double
        For i As Integer = 0 To Tamanyo - 1
            x(i) = NubeDispersion(i).X
            y(i) = NubeDispersion(i).Y

            ' For example, one box at side 256 gives (−5.545, 0) and 40000 boxes at side 1 give
            ' (0, 10.597), for a slope of about 1.91.
            logaritmoInversoN(i) = Math.Log(1 / NubeDispersion(i).X)
            logaritmoDirectoR(i) = Math.Log(NubeDispersion(i).Y)

            sumaLogsInversos += logaritmoInversoN(i)
            sumaLogsDirectos += logaritmoDirectoR(i)
            sumaLogsInversosCuadrados += Math.Pow(logaritmoInversoN(i), 2)
            sumaProdLogsInversosDirectos += logaritmoInversoN(i) * logaritmoDirectoR(i)
        Next

        ' Cálculo de M por regresión lineal
        Return (Tamanyo * sumaProdLogsInversosDirectos - sumaLogsInversos * sumaLogsDirectos) / (Tamanyo * sumaLogsInversosCuadrados - Math.Pow(sumaLogsInversos, 2))
    End Function
End Class
