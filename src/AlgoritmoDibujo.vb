' Holds the per-render state for shading fractal points. The constructor takes the parameter
' object and copies the external method handles from Comun. It also precomputes the light vector
' and the logarithms the smoothing routines divide by, and splits the last-iteration colouring
' mode into a colour source and a position. The DameIteracionSuave* functions turn an integer
' iteration count into a fractional one using escape radius, tolerance, distance or angle. The
' differentiation routines run that smoothing at a point and at its x and y neighbours, take the
' gradient and dot it with the light to get a shade, and IluminaColor applies that shade to a
' colour.
Option Explicit On
Option Strict On

Imports System.Drawing.Imaging
Imports System.Numerics
Imports System.Collections.Concurrent
Imports System.Runtime.CompilerServices


Partial Friend Class AlgoritmoDibujo
    Implements IDisposable

    ''' <summary>
    ''' Makes Dispose run its body once, so Parametros is disposed at most one time.
    ''' </summary>
    Private disposedValue As Boolean 'Para detectar llamadas redundantes

    ''' <summary>
    ''' Dispose(True) disposes this object, so the parameters passed to the constructor stop being
    ''' usable once this instance is disposed.
    ''' </summary>
    Private Parametros As ParametrosAlgoritmo

    ''' <summary>
    ''' Unit complex number pointing in the light direction; real part is x, imaginary part is y.
    ''' </summary>
    Private VectorLuz As Complex
    ''' <summary>
    ''' Light direction scaled by 1/(1+AlturaLuz); together with AlturaLuzEscalada, a unit gradient
    ''' aligned with the light yields exactly 1 when AlturaLuz is not negative.
    ''' </summary>
    Private VectorLuzEscalado As Complex
    Private AlturaLuzEscalada As Double


    ''' <summary>
    ''' Exposes the same parameter object given to the constructor.
    ''' </summary>
    Friend ReadOnly Property ParametrosDibujo() As ParametrosAlgoritmo
        Get
            Return Parametros
        End Get
    End Property

    '*************************************************************************
    '                CONSTANTES PRECALCULADAS PARA OPTIMIZAR
    '*************************************************************************
    Private LogAuxRadioEscape2 As Double
    ''' <summary>
    ''' These logarithms are computed once here so the per-point smoothing functions only divide by
    ''' cached values; a non-positive source value leaves -Infinity or NaN here.
    ''' </summary>
    Private LogAuxExponenteEfectivoIteracionSuaveRE As Double
    Private LogTolerancia As Double
    Private LogPaletaPrincipalLongitud As Double
    Private LogAnguloReferencia As Double

    ''' <summary>
    ''' Stays 0.01 unless the constructor detects differentiation lighting with a distance shape on
    ''' a tolerance algorithm or formula, which sets it to 1.
    ''' </summary>
    Friend ReguladorSalto As Double = 0.01 ' para distancia


    '*************************************************************************
    '                VARIABLES PARA ÚLTIMA ITERACIÓN
    '*************************************************************************
    Private auxOrigenColorUltimaIteracion As Enumeraciones.OrigenColorUltimaIteracion
    ''' <summary>
    ''' Derived from ColoracionUltimaIteracion in the constructor; if that mode matches no listed
    ''' value, both keep the enums' default value.
    ''' </summary>
    Private auxPosicionUltimaIteracion As Enumeraciones.PosicionUltimaIteracion


    '*************************************************************************
    '                VARIABLES PARA EL MODO DEV (DLL EXTERNA)
    '*************************************************************************
    'Variables para el modo DEV, los métodos que hay que llamar en los algoritmos personalizados en la DLL,
    'como o bien llaman o no a las subrutinas en la DLL según el algoritmo, pues hay que ver a qué llaman.
    Private DLLMetodo_PREV As Reflection.MethodInfo = Nothing
    Private DLLMetodo_ESCAPE As Reflection.MethodInfo = Nothing
    Private DLLMetodo_ITER As Reflection.MethodInfo = Nothing
    Private DLLMetodo_POST As Reflection.MethodInfo = Nothing
    ''' <summary>
    ''' Like the four method handles above, this is a snapshot of Comun at construction; assigning
    ''' new values to Comun afterwards does not reach this instance.
    ''' </summary>
    Private DLLAlgoritmos As Object = Nothing

    ''' <summary>
    ''' The parameters must be fully set before this call, because every derived value below is
    ''' computed once here and never refreshed.
    ''' </summary>
    Friend Sub New(ByRef ParametrosDibujo As ParametrosAlgoritmo)
        Parametros = ParametrosDibujo

        DLLMetodo_PREV = Comun.DLLMetodo_PREV
        DLLMetodo_ESCAPE = Comun.DLLMetodo_ESCAPE
        DLLMetodo_ITER = Comun.DLLMetodo_ITER
        DLLMetodo_POST = Comun.DLLMetodo_POST
        DLLAlgoritmos = Comun.DLLAlgoritmos


        '*************************************************************************
        '                VECTOR DE LUZ
        '*************************************************************************

        VectorLuz = Complex.Exp(New Complex(0, 1) * (Parametros.AnguloLuz + (Parametros.Rotacion * 57.29577951308232)) * 2 * Math.PI / 360)
        ' The direction above adds AnguloLuz (degrees) to Rotacion turned into degrees by
        ' 57.2957…, then converts the sum to radians; e.g. AnguloLuz 45 and Rotacion 0 give
        ' (0.707, 0.707). With AlturaLuz 1, Escala is 0.5, so the vector shrinks to length 0.5 and
        ' the height term becomes 0.5.
        Dim Escala As Double = 1 / (1 + Parametros.AlturaLuz)
        VectorLuzEscalado = New Complex(VectorLuz.Real * Escala, VectorLuz.Imaginary * Escala)
        AlturaLuzEscalada = Parametros.AlturaLuz * Escala

        '*************************************************************************
        '                OPTIMIZACIONES MATEMÁTICAS
        '*************************************************************************

        LogAuxRadioEscape2 = Math.Log(Parametros.auxRadioEscape2)
        LogAuxExponenteEfectivoIteracionSuaveRE = Math.Log(Parametros.auxExponenteEfectivoIteracionSuaveRE)

        ' A Tolerancia of zero gives -Infinity here, which then flows into
        ' DameIteracionSuaveTolerancia.
        LogTolerancia = Math.Log(Parametros.Tolerancia)

        ' Base of the distance smoothing: with a palette of 256 entries, a distance of 16 moves
        ' the result by half an iteration.
        LogPaletaPrincipalLongitud = Math.Log(CDbl(Parametros.PaletaPrincipal.Longitud))

        ' Base of the angle smoothing in DameIteracionSuaveAngulo.
        LogAnguloReferencia = Math.Log(CDbl(Parametros.AnguloReferencia))

        '************************************************************************
        '              OPTIMIZACIÓN ALGORITMOS CON CONTROL DE SALTO EN TOLERANCIA
        '************************************************************************
        If Parametros.ModoIluminacion = Enumeraciones.TipoIluminacionBase.DIFERENCIACION AndAlso Parametros.auxUsarFormaDistancia Then
            ' Reached only under differentiation lighting with the distance shape; either an
            ' algorithm with tolerance or a tolerance formula selects the larger regulator.
            If Consultas.EsAlgoritmoConTolerancia(Parametros.Algoritmo) OrElse
                Consultas.EsFormulaTolerancia(Parametros.Algoritmo, Parametros.Formula) Then

                ReguladorSalto = 1
            End If
        End If
        '*************************************************************************
        '                OPTIMIZACIONES PARA LA ÚLTIMA ITERACIÓN
        '*************************************************************************
        If Parametros.ColoracionUltimaIteracion = Enumeraciones.ModoColoracionUltimaIteracion.POR_DEFECTO OrElse Parametros.ColoracionUltimaIteracion = Enumeraciones.ModoColoracionUltimaIteracion.POR_DEFECTO_SOBRE_TRAMPA Then
            ' Each base mode and its _SOBRE_TRAMPA variant map to the same colour source; the
            ' second chain below picks the position independently.
            auxOrigenColorUltimaIteracion = Enumeraciones.OrigenColorUltimaIteracion.POR_DEFECTO
        ElseIf Parametros.ColoracionUltimaIteracion = Enumeraciones.ModoColoracionUltimaIteracion.PERSONALIZADA OrElse Parametros.ColoracionUltimaIteracion = Enumeraciones.ModoColoracionUltimaIteracion.PERSONALIZADA_SOBRE_TRAMPA Then
            auxOrigenColorUltimaIteracion = Enumeraciones.OrigenColorUltimaIteracion.PERSONALIZADO
        ElseIf Parametros.ColoracionUltimaIteracion = Enumeraciones.ModoColoracionUltimaIteracion.PALETA OrElse Parametros.ColoracionUltimaIteracion = Enumeraciones.ModoColoracionUltimaIteracion.PALETA_SOBRE_TRAMPA Then
            auxOrigenColorUltimaIteracion = Enumeraciones.OrigenColorUltimaIteracion.PALETA
        End If
        ' E.g. PALETA_SOBRE_TRAMPA yields source PALETA from the first chain and position
        ' SOBRE_TRAMPA from this one.
        If Parametros.ColoracionUltimaIteracion = Enumeraciones.ModoColoracionUltimaIteracion.POR_DEFECTO OrElse Parametros.ColoracionUltimaIteracion = Enumeraciones.ModoColoracionUltimaIteracion.PERSONALIZADA OrElse Parametros.ColoracionUltimaIteracion = Enumeraciones.ModoColoracionUltimaIteracion.PALETA Then
            auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.POR_DEFECTO
        ElseIf Parametros.ColoracionUltimaIteracion = Enumeraciones.ModoColoracionUltimaIteracion.POR_DEFECTO_SOBRE_TRAMPA OrElse Parametros.ColoracionUltimaIteracion = Enumeraciones.ModoColoracionUltimaIteracion.PERSONALIZADA_SOBRE_TRAMPA OrElse Parametros.ColoracionUltimaIteracion = Enumeraciones.ModoColoracionUltimaIteracion.PALETA_SOBRE_TRAMPA Then
            auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA
        End If
    End Sub

#Region "IDisposable Support"
    'IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' No finalizer needs to run once Dispose has released the parameters.
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Only the explicit Dispose path releases Parametros; with disposing False the
                ' flag is still set but nothing is released.
                If Not (IsNothing(Parametros)) Then
                    Parametros.Dispose()
                End If
            End If
            Me.disposedValue = True
        End If
    End Sub

#End Region

    'Y=Y_1+(\ln2-\ln(\ln(|Z|))) /(\ln(p))
    'Y=Y_1+\frac{\ln(2/\ln(|Z|))}/{\ln(p)}
    'Y=Y_1-(\ln(\ln(|Z|))-\ln(2)) /(\ln(p))
    'Y=Y_1-(\ln(\frac{\ln(|Z|)}/{2}))/(\ln(p))

#Region "Rutinas para utilizar para el salto peculiaridades del dibujo"
    ''' <summary>
    ''' Smooth count = Iteracion − ln(ln Norma(Z) / ln auxRadioEscape2) / ln(exponent). If Norma(Z)
    ''' equals auxRadioEscape2 the jump is 0. If it equals its square with exponent 2, the jump is
    ''' ln2/ln2 = 1, giving Iteracion − 1. A negative inner ratio makes the log NaN and the raw
    ''' Iteracion is returned; otherwise the value is passed through Clamp with bounds 0 and
    ''' Iteraciones.
    ''' </summary>
    Friend Function DameIteracionSuaveRadioEscape(ByVal Z As Complex, ByVal Iteracion As Integer, ByVal Iteraciones As Integer) As Double
        Dim LogSalto As Double = (Math.Log(Math.Log(ComplexPlugin.Norma(Z)) / LogAuxRadioEscape2)) / LogAuxExponenteEfectivoIteracionSuaveRE
        If Double.IsNaN(LogSalto) Then
            Return Iteracion
        Else
            Return Clamp(Iteracion - LogSalto, 0, Iteraciones)
        End If
    End Function
    ''' <summary>
    ''' Measures how far, in log space, the tolerance lies between the previous and current norms,
    ''' and adds that fraction. E.g. with ln Tolerancia −6.91, previous log −4 and current log −10,
    ''' the result is 2.91/6 ≈ 0.485, so Iteracion + 0.485. A 0/0 or the log of a negative value
    ''' gives NaN and the plain count.
    ''' </summary>
    Private Function DameIteracionSuaveTolerancia(ByVal Z As Complex, ByVal ZAnterior As Complex, ByVal Iteracion As Integer, ByVal Iteraciones As Integer) As Double
        Dim LogSalto As Double
        Dim LNLNZA As Double = Math.Log(ComplexPlugin.Norma(ZAnterior))
        LogSalto = Math.Abs((LogTolerancia - LNLNZA) / (Math.Log(ComplexPlugin.Norma(Z)) - LNLNZA))
        If Double.IsNaN(LogSalto) Then
            Return Iteracion
        Else
            Return Clamp(Iteracion + LogSalto, 0, Iteraciones)
        End If
    End Function
    ''' <summary>
    ''' Subtracts ln D in base palette length: D = 1 gives no jump, D larger than 1 lowers the
    ''' count. A negative D gives NaN and returns Iteracion; D = 0 gives +Infinity, left to Clamp.
    ''' </summary>
    Private Function DameIteracionSuaveDistancia(ByVal D As Double, ByVal Iteracion As Integer, ByVal Iteraciones As Integer) As Double
        Dim LogSalto As Double = Math.Log(D) / LogPaletaPrincipalLongitud
        If Double.IsNaN(LogSalto) Then
            Return Iteracion
        Else
            Return Clamp(Iteracion - LogSalto, 0, Iteraciones)
        End If
    End Function

    ''' <summary>
    ''' Same scheme as the distance version with AnguloReferencia as the base: an angle equal to it
    ''' lowers the count by exactly 1.
    ''' </summary>
    Private Function DameIteracionSuaveAngulo(ByVal A As Double, ByVal Iteracion As Integer, ByVal Iteraciones As Integer) As Double
        Dim LogSalto As Double = Math.Log(A) / LogAnguloReferencia
        If Double.IsNaN(LogSalto) Then
            Return Iteracion
        Else
            Return Clamp(Iteracion - LogSalto, 0, Iteraciones)
        End If
    End Function
#End Region

#Region "Rutinas para calcular la luz usada en formas de diferenciación"
    '******************************************************
    '           RUTINAS PARA CALCULAR LA SOMBRA EN MODO DIFERENCIACIÓN
    '******************************************************
    ''' <returns>La luz entre 0 si es lo más oscuro y 1 si es lo más iluminado, se recomienda multiplicar por tres para sacar colores más vivos. 
    ''' En el caso de que la luz sea negativa es que se está en la oscuridad similar a 0.</returns>
    Private Function DameLuzRadioEscapeDif(ByVal Iteracion As Integer, ByVal D As Double, ByVal Dx As Double, ByVal Dy As Double,
                                           ByVal Z As Complex, ByVal Zx As Complex, ByVal Zy As Complex, ByVal Iteraciones As Integer) As Double

        ' Smoothed values at the point and its x and y neighbours, fed to DameLuzDif as a
        ' gradient. ValorDefectoLuz is the shade used when that gradient is undefined: 0 for
        ' escape-radius and angle smoothing, 0.5 for distance smoothing. In Case Else with neither
        ' shape flag set, all three stay 0, so the shade becomes 0.
        Dim IteracionMenosSaltoAcumulado As Double
        Dim IteracionMenosSaltoAcumuladoXM1 As Double
        Dim IteracionMenosSaltoAcumuladoYM1 As Double
        Dim ValorDefectoLuz As Double = 0
        'dependiendo de la fórmula y algoritmo utilizado
        Select Case Parametros.Coloracion
            Case Enumeraciones.AlgoritmoColoracion.TIEMPOESCAPE
                ' Without the escape shape the norm of Z drives the smoothing; with it, the
                ' distances D, Dx and Dy do.
                If Parametros.auxUsarFormaEscape = False Then
                    IteracionMenosSaltoAcumulado = DameIteracionSuaveRadioEscape(Z, Iteracion, Iteraciones)
                    IteracionMenosSaltoAcumuladoXM1 = DameIteracionSuaveRadioEscape(Zx, Iteracion, Iteraciones)
                    IteracionMenosSaltoAcumuladoYM1 = DameIteracionSuaveRadioEscape(Zy, Iteracion, Iteraciones)
                    ValorDefectoLuz = 0
                Else
                    IteracionMenosSaltoAcumulado = DameIteracionSuaveDistancia(D, Iteracion, Iteraciones)
                    IteracionMenosSaltoAcumuladoXM1 = DameIteracionSuaveDistancia(Dx, Iteracion, Iteraciones)
                    IteracionMenosSaltoAcumuladoYM1 = DameIteracionSuaveDistancia(Dy, Iteracion, Iteraciones)
                    ValorDefectoLuz = 0.5
                End If

            Case Enumeraciones.AlgoritmoColoracion.ANGULOESCAPE, Enumeraciones.AlgoritmoColoracion.RETRATO_FASE
                ' Uses the phase of each point's final value through Phase360 as the angle input.
                IteracionMenosSaltoAcumulado = DameIteracionSuaveAngulo(Phase360(Z), Iteracion, Iteraciones)
                IteracionMenosSaltoAcumuladoXM1 = DameIteracionSuaveAngulo(Phase360(Zx), Iteracion, Iteraciones)
                IteracionMenosSaltoAcumuladoYM1 = DameIteracionSuaveAngulo(Phase360(Zy), Iteracion, Iteraciones)
                ValorDefectoLuz = 0

            Case Else
                ' Case Else accepts either the distance or the escape shape here, unlike the
                ' tolerance variant below.
                If Parametros.auxUsarFormaDistancia OrElse Parametros.auxUsarFormaEscape Then 'para Distancia Estimadora, orbital y ángulo
                    IteracionMenosSaltoAcumulado = DameIteracionSuaveDistancia(D, Iteracion, Iteraciones)
                    IteracionMenosSaltoAcumuladoXM1 = DameIteracionSuaveDistancia(Dx, Iteracion, Iteraciones)
                    IteracionMenosSaltoAcumuladoYM1 = DameIteracionSuaveDistancia(Dy, Iteracion, Iteraciones)
                    ValorDefectoLuz = 0.5
                End If

        End Select

        Return DameLuzDif(IteracionMenosSaltoAcumulado, IteracionMenosSaltoAcumuladoXM1, IteracionMenosSaltoAcumuladoYM1, ValorDefectoLuz)

    End Function

    ''' <summary>
    ''' Needs the previous iterate of each of the three points, because tolerance smoothing measures
    ''' the crossing between the last two values.
    ''' </summary>
    Private Function DameLuzToleranciaDif(ByVal Iteracion As Integer, ByVal D As Double, ByVal Dx As Double, ByVal Dy As Double,
                                         ByVal Z As Complex, ByVal Zx As Complex, ByVal Zy As Complex,
                                         ByVal ZAnterior As Complex, ByVal ZxAnterior As Complex, ByVal ZyAnterior As Complex, ByVal Iteraciones As Integer) As Double
        Dim IteracionMenosSaltoAcumulado As Double
        Dim IteracionMenosSaltoAcumuladoXM1 As Double
        Dim IteracionMenosSaltoAcumuladoYM1 As Double
        Dim ValorDefectoLuz As Double = 0
        'dependiendo de la fórmula y algoritmo utilizado
        Select Case Parametros.Coloracion
            Case Enumeraciones.AlgoritmoColoracion.TIEMPOESCAPE
                IteracionMenosSaltoAcumulado = DameIteracionSuaveTolerancia(Z, ZAnterior, Iteracion, Iteraciones)
                IteracionMenosSaltoAcumuladoXM1 = DameIteracionSuaveTolerancia(Zx, ZxAnterior, Iteracion, Iteraciones)
                IteracionMenosSaltoAcumuladoYM1 = DameIteracionSuaveTolerancia(Zy, ZyAnterior, Iteracion, Iteraciones)
                ValorDefectoLuz = 0

            Case Enumeraciones.AlgoritmoColoracion.ANGULOESCAPE, Enumeraciones.AlgoritmoColoracion.RETRATO_FASE
                ' Here the angle comes from the previous iterates, not from the final values used
                ' by the escape-radius variant.
                IteracionMenosSaltoAcumulado = DameIteracionSuaveAngulo(Phase360(ZAnterior), Iteracion, Iteraciones)
                IteracionMenosSaltoAcumuladoXM1 = DameIteracionSuaveAngulo(Phase360(ZxAnterior), Iteracion, Iteraciones)
                IteracionMenosSaltoAcumuladoYM1 = DameIteracionSuaveAngulo(Phase360(ZyAnterior), Iteracion, Iteraciones)
                ValorDefectoLuz = 0

            Case Else
                'si es personalizada...
                If Parametros.auxUsarFormaDistancia Then 'para Distancia Estimadora, orbital y ángulo
                    ' Only the distance shape is checked here; otherwise the three values stay 0
                    ' and the shade falls back to 0.
                    IteracionMenosSaltoAcumulado = DameIteracionSuaveDistancia(D, Iteracion, Iteraciones)
                    IteracionMenosSaltoAcumuladoXM1 = DameIteracionSuaveDistancia(Dx, Iteracion, Iteraciones)
                    IteracionMenosSaltoAcumuladoYM1 = DameIteracionSuaveDistancia(Dy, Iteracion, Iteraciones)
                    ValorDefectoLuz = 0.5
                End If

        End Select

        Return DameLuzDif(IteracionMenosSaltoAcumulado, IteracionMenosSaltoAcumuladoXM1, IteracionMenosSaltoAcumuladoYM1, ValorDefectoLuz)
    End Function

    ''' <summary>
    ''' Takes the gradient (DE−DEx, DE−DEy), normalises it to unit length, dots it with the scaled
    ''' light and adds the scaled height. E.g. DE 10, DEx 9, DEy 10 gives (1,0); with light at 0°
    ''' and AlturaLuz 1 the shade is 0.5+0.5 = 1, while the opposite gradient gives 0. Equal inputs
    ''' make a 0/0 vector whose NaN passes through Math.Max, so the default shade is returned
    ''' instead.
    ''' </summary>
    Private Function DameLuzDif(ByVal DE As Double, ByVal DEx As Double, ByVal DEy As Double, ByVal ValorDefectoLuz As Double) As Double
        Dim VectordeSalto As New Complex(DE - DEx, DE - DEy)
        VectordeSalto /= VectordeSalto.Magnitude
        Dim DifLuz As Double = (VectordeSalto.Real * VectorLuzEscalado.Real) + (VectordeSalto.Imaginary * VectorLuzEscalado.Imaginary) + AlturaLuzEscalada
        DifLuz = Math.Max(DifLuz, 0)
        If Double.IsNaN(DifLuz) Then DifLuz = ValorDefectoLuz
        Return DifLuz
    End Function

#End Region


    'Rutina específica para colorear todos los puntos que escapen, en modo diferenciación.
    Private Function IluminaColor(ByVal Color As Color, ByVal Luz As Double) As Color
        ' A shade of exactly 0 leaves the colour untouched; any positive shade is handed with
        ' ColorSombra to MezclaColoresPorcentaje_RGB.
        If Luz > 0 Then
            Return MezclaColoresPorcentaje_RGB(Color, Luz, Parametros.ColorSombra)
        Else
            Return Color
        End If
    End Function


End Class
