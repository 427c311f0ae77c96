Imports System.IO
Imports System.Numerics
Imports System.Reflection

''' <summary>
''' Holds every setting of one fractal render. Built with no canvas it keeps the defaults below;
''' built from a canvas it copies that canvas's _Parametros.
''' </summary>
Friend Class ParametrosAlgoritmo : Implements IDisposable

    ''' <summary>
    ''' Parámetros que se establecen por defecto cuando el algoritmo permite definir una luz, por ejemplo, la EMBOSS
    ''' </summary>
    Friend Const AnguloLuzDef As Double = 45
    ''' <summary>
    ''' Starting values for AnguloLuz and AlturaLuz.
    ''' </summary>
    Friend Const AlturaLuzDef As Double = 1.5

    ''' <summary>
    ''' Fórmula que usa este lienzo
    ''' </summary>
    Friend Formula As New FormulaPortable
    ''' <summary>
    ''' Libre comentario que el usuario puede poner a su imagen
    ''' </summary>
    Friend Comentario As String = ""
    ''' <summary>
    ''' Permite almacenar la versión con la que se ha guardado el FFE, así si en el futuro se añaden más archivos
    ''' a este tipo, sabremos con qué versión lo hemos guardado y si se puede interpretar bien o no.
    ''' Formato VersionComponente.VersionCompilacion (FechaCreacionFicheroDLL)  Ejemplo: 9.0 (21/02/2017 12:34:15)
    ''' </summary>
    Friend VersionFFE As String = String.Format(Globalization.CultureInfo.InvariantCulture, "{0}.{1}.{2}", My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build) & " (" & File.GetLastWriteTime(Assembly.GetExecutingAssembly.Location).ToString(FormatoMostrarHora, System.Globalization.CultureInfo.InvariantCulture) & ")"
    ''' <summary>
    ''' Algoritmo de la imagen
    ''' </summary>
    Friend Algoritmo As AlgoritmoFractal = AlgoritmoFractal.MANDELBROT
    ''' <summary>
    ''' Número máximo de iteraciones a aplicar para cada pixel
    ''' </summary>
    Friend Iteraciones As Integer = 256
    ''' <summary>
    ''' Color de la imagen cuando el punto llega hasta la última iteración
    ''' </summary>
    Friend ColorUltimaIteracion As Color = Color.FromArgb(255, 0, 0, 0)
    ''' <summary>
    ''' Paleta de colores en la zona de escape
    ''' </summary>
    Friend PaletaPrincipal As Paleta
    ''' <summary>
    ''' Algoritmo que se usa para colorear
    ''' </summary>
    Friend Coloracion As AlgoritmoColoracion
    ''' <summary>
    ''' Cuando usamos coloración DISTANCIA, define la correlación que hay entre la DISTANCIA y los PIXELES.
    ''' Una DISTANCIA de 1 indica que el TAMAÑO FORMA (Ovalo, Cuadrado..) vale lo mismo que UN PIXEL
    ''' Valor con el que se ha inicializado originalmente la forma para acotar su posición y tamaño
    ''' </summary>
    Friend DistanciaInicial As Double = 1
    ''' <summary>
    ''' Permite girar la imagen, en concreto la forma de la DISTANCIA
    ''' </summary>
    Friend DistanciaRotacion As Double = 0
    ''' <summary>
    ''' Cuando usamos coloración DISTANCIA, para colorear nos basamos en el color del PIXEL MAS CERCANO, 
    ''' pero hay diferentes formas de acercarse, podemos hacerlo POR ENCIMA, POR DEBAJO o DEJAR QUE SE
    ''' EQUILIBRE TODO; podemos también ROTAR 180 grados el color final 
    ''' </summary>
    Friend AnguloReferencia As Integer = 180
    ''' <summary>
    ''' Indica si usamos color directo o distribuido por toda la paleta
    ''' </summary>
    Friend ModoColoracion As ModoColoracionBase
    ''' <summary>
    ''' Define la forma de iluminar
    ''' </summary>
    Friend ModoIluminacion As TipoIluminacionBase
    ''' <summary>
    ''' Corrección de gamma que se realizará en la iluminación
    ''' </summary>
    Friend CorreccionGamma As Single = 1.0!
    ''' <summary>
    ''' Pintura que actúa como trampa orbital. Se puede cargar una figura que actúa como trampa dónde los puntos interseccionen
    ''' </summary>
    Friend TrampaOrbital As New TrampaOrbital(New Trampa() {New Trampa(AlgoritmoTrampaOrbital.NINGUNA, Opacidad:=204, Desplazamiento:=New Numerics.Complex(0, 0), Radio:=0, ColorExterior:=Color.FromArgb(0, 255, 255, 255), NombrePatron:=Recursos.GetString("General_STRPorDefecto", CIGuardar), Paleta:=New Paleta(Recursos.GetString("General_STRPorDefecto", CIGuardar), Nothing, 0, Nothing, 0), ModoColoracion:=ModoColoracionTrampa.PALETACOMPLETA, Rotacion:=0, NombreFormula:=Recursos.GetString("General_STRPorDefecto", CIGuardar), AnguloReferencia:=0)}, TipoDeTrampa:=TipoTrampa.SIN_TRAMPA)
    ''' <summary>
    ''' Tipo de coloración cuando llega hasta la última iteración
    ''' </summary>
    Friend ColoracionUltimaIteracion As ModoColoracionUltimaIteracion = ModoColoracionUltimaIteracion.POR_DEFECTO
    ''' <summary>
    ''' Ángulo de rotación de la columna a colorear (excepto en la coloración DÉMOMPHO que hace rotación sobre todo el conjunto)
    ''' </summary>
    Friend Rotacion As Double = 0
    ''' <summary>
    ''' Distancia hasta el punto más cercano de la trampa, se usa para colorear
    ''' </summary>
    Friend RadioEscape As Double = 2
    ''' <summary>
    ''' Rotación de la trampa orbital de RADIO_DE_ESCAPE
    ''' </summary>
    Friend RadioEscapeRotacion As Double = 0
    ''' <summary>
    ''' Algoritmo que se usa para dar forma al radio de escape
    ''' </summary>
    Friend RadioEscapeForma As AlgoritmoTrampaOrbital = AlgoritmoTrampaOrbital.NINGUNA
    ''' <summary>
    ''' Fórmula del RADIO_DE_ESCAPE. En el caso de ser FÓRMULA, equivale al nombre del fichero que la contiene, sino es el texto de dicha FÓRMULA
    ''' </summary>
    Friend RadioEscapeFormula As String = Recursos.GetString("General_STRPorDefecto", CIGuardar)
    ''' <summary>
    ''' Indica si hay que guardar una deformación en el radio de escape sobre la distancia 
    ''' que se calculará para colorear la imagen
    ''' </summary>
    Friend auxUsarFormaDistancia As Boolean = False
    ''' <summary>
    ''' Indica si hay que guardar una deformación en el radio de escape
    ''' </summary>
    Friend auxUsarFormaEscape As Boolean = False
    ''' <summary>
    ''' Cuadrado del radio de escape
    ''' </summary>
    Friend auxRadioEscape2 As Double = RadioEscape ^ 2
    ''' <summary>
    ''' Valor de tolerancia para calcular si en el punto actual vamos a obtener una INDETERMINACIÓN
    ''' </summary>
    Friend Tolerancia As Double = 0.0000001
    ''' <summary>
    ''' Define el orden de la ecuación a aplicar.
    ''' </summary>
    Friend ExponenteDeZ As Double = 2
    ''' <summary>
    ''' Exponente efectivo empleado para calcular la suavidad de la iteración usando el modo SUAVE del RADIO DE ESCAPE
    ''' pudiendo generar imágenes con tal grado de detalle que no podrán ser aprovechadas en plantillas que cuya
    ''' coloración se realice con paletas repetitivas
    ''' </summary>
    Friend auxExponenteEfectivoIteracionSuaveRE As Double = 2
    ''' <summary>
    ''' Contiene la forma elegida para colorear según la distancia como SFORMA
    ''' </summary>
    Friend DistanciaForma As AlgoritmoTrampaOrbital = AlgoritmoTrampaOrbital.HORIZONTAL
    ''' <summary>
    ''' Fórmula de la DISTANCIA. En el caso de ser FÓRMULA, equivale al nombre del fichero que la contiene, sino es el texto de dicha FÓRMULA
    ''' </summary>
    Friend DistanciaFormula As String = Recursos.GetString("General_STRPorDefecto", CIGuardar)
    ''' <summary>
    ''' Punto coordenada sobre la que vamos a medir la distancia por algunos algoritmos
    ''' </summary>
    Friend DistanciaCentro As Numerics.Complex = Numerics.Complex.Zero
    ''' <summary>
    ''' Punto inicial Z
    ''' </summary>
    Friend ZInicial As Numerics.Complex = Numerics.Complex.Zero
    ''' <summary>
    ''' Complejo con el que operamos
    ''' </summary>
    Friend ConstanteC As Numerics.Complex = Numerics.Complex.Zero
    ''' <summary>
    ''' Complejo con el que se opera, en el caso de la de MANDELBROT no se usa, pues 
    ''' la figura se colorea tomando cada punto del PLANO como valor de C
    ''' </summary>
    Friend ConstanteR As Numerics.Complex = Numerics.Complex.Zero
    ''' <summary>
    ''' Distancia entre figuras
    ''' </summary>
    Friend ConstanteD As Numerics.Complex = Numerics.Complex.Zero
    ''' <summary>
    ''' Constante usada para desplazar la imagen en su integridad
    ''' </summary>
    Friend ConstanteJ As Numerics.Complex = Numerics.Complex.Zero
    ''' <summary>
    ''' Guarda el valor del primer color utilizado en los algoritmos PARTIDO
    ''' Valor de iteración a partir de el que se comienza a modificar el color y que pasa a ser el color de DIVERGE
    ''' Sólo se utiliza con la coloración por DISTANCIA
    ''' </summary>
    Friend IteracionJ As Integer = Iteraciones
    ''' <summary>
    ''' Indica cómo tratar la imagen
    ''' </summary>
    Friend ColoracionJ As EstadosColoracionJ = EstadosColoracionJ.NO_DEFINIDO
    ''' <summary>
    ''' Secuencia que se van a emplear en el fraccal de LYAPUNOV
    ''' </summary>
    Friend SecuenciaLyapunov As Boolean() = {True, False}
    ''' <summary>
    ''' Valores que definen el área que se va a mostrar en la imagen, cuando la imagen es movida los nuevos valores quedan colocados en los PF
    ''' </summary>
    Friend XMin As Double = -2
    ''' <summary>
    ''' The default view is the square from -2 to 2 on both axes, with width and height 4.
    ''' </summary>
    Friend XMax As Double = 2
    Friend YMin As Double = -2
    Friend YMax As Double = 2
    ''' <summary>
    ''' Valores en coordenadas Reales que definen el área que se va a mostrar en pantalla; el área de visualización arranca cuando una imagen se carga
    ''' y detenta esos mismos valores, pero cuando la imagen es movida, se crean unos nuevos valores que son los que quedan en esta propiedad
    ''' </summary>
    Friend FXmin As Double = XMin
    ''' <summary>
    ''' FXmin to FYmax take the values of XMin to YMax when the object is initialised. Later changes
    ''' to XMin to YMax do not carry over to them.
    ''' </summary>
    Friend FXmax As Double = XMax
    Friend FYmin As Double = YMin
    Friend FYmax As Double = YMax
    ''' <summary>
    ''' Arco de ángulo en horizontal para calcular la dirección de la luz
    ''' </summary>
    Friend AnguloLuz As Double = AnguloLuzDef
    ''' <summary>
    ''' Profundidad DEL relieve encima o debajo del plano cero
    ''' </summary>
    Friend AlturaLuz As Double = AlturaLuzDef
    ''' <summary>
    ''' Color de la sombra de la 3D
    ''' </summary>
    Friend ColorSombra As Color = Color.Black
    ''' <summary>
    ''' Trampa orbital que se aplica a la distancia para colorear
    ''' </summary>
    Friend FormaColoracionDistancia As New TrampaOrbital(New Trampa() {New Trampa(AlgoritmoTrampaOrbital.NINGUNA, Opacidad:=204, Desplazamiento:=New Numerics.Complex(0, 0), Radio:=0, ColorExterior:=Color.FromArgb(0, 255, 255, 255), NombrePatron:=Recursos.GetString("General_STRPorDefecto", CIGuardar), Paleta:=New Paleta(Recursos.GetString("General_STRPorDefecto", CIGuardar), Nothing, 0, Nothing, 0), ModoColoracion:=ModoColoracionTrampa.PALETACOMPLETA, Rotacion:=0, NombreFormula:=Recursos.GetString("General_STRPorDefecto", CIGuardar), AnguloReferencia:=0)}, TipoDeTrampa:=TipoTrampa.SIMPLE)
    ''' <summary>
    ''' Forma que se va a dar a la trampa que hace de radio de escape
    ''' </summary>
    Friend FormaRadioEscape As New TrampaOrbital(New Trampa() {New Trampa(AlgoritmoTrampaOrbital.NINGUNA, Opacidad:=204, Desplazamiento:=New Numerics.Complex(0, 0), Radio:=0, ColorExterior:=Color.FromArgb(0, 255, 255, 255), NombrePatron:=Recursos.GetString("General_STRPorDefecto", CIGuardar), Paleta:=New Paleta(Recursos.GetString("General_STRPorDefecto", CIGuardar), Nothing, 0, Nothing, 0), ModoColoracion:=ModoColoracionTrampa.PALETACOMPLETA, Rotacion:=0, NombreFormula:=Recursos.GetString("General_STRPorDefecto", CIGuardar), AnguloReferencia:=0)}, TipoDeTrampa:=TipoTrampa.SIMPLE)
    ''' <summary>
    ''' Transformaciones del sistema de funciones iteradas
    ''' </summary>
    Friend Transformaciones As SistemaFuncionesIteradas.Transformacion() = {}
    ''' <summary>
    ''' Define el plano sobre el que se ha generado la imagen
    ''' </summary>
    Friend Plano As TipoPlano = TipoPlano.NORMAL

    ''' <summary>
    ''' Field initialisers run before this body, so every field first gets its default and the
    ''' copies below overwrite it. With no canvas, only those defaults remain.
    ''' </summary>
    Friend Sub New(Optional Lienzo As FRMLienzo = Nothing)
        If Not IsNothing(Lienzo) Then

            ' Copiamos todos los parámetros de forma que quede una copia idéntica y no modifique nada
            Algoritmo = Lienzo._Parametros.Algoritmo
            XMin = Lienzo._Parametros.XMin
            XMax = Lienzo._Parametros.XMax
            YMin = Lienzo._Parametros.YMin
            YMax = Lienzo._Parametros.YMax
            ' Copied explicitly because FXmin to FYmax were initialised from the default -2 and 2
            ' bounds, not from the canvas's bounds.
            FXmin = Lienzo._Parametros.FXmin
            FXmax = Lienzo._Parametros.FXmax
            FYmin = Lienzo._Parametros.FYmin
            FYmax = Lienzo._Parametros.FYmax
            Iteraciones = Lienzo._Parametros.Iteraciones
            RadioEscape = Lienzo._Parametros.RadioEscape
            ' Copied rather than recomputed, because its initialiser squared the default
            ' RadioEscape of 2 to get 4. A canvas with RadioEscape 3 needs its 9 brought over
            ' here.
            auxRadioEscape2 = Lienzo._Parametros.auxRadioEscape2
            RadioEscapeRotacion = Lienzo._Parametros.RadioEscapeRotacion
            RadioEscapeForma = Lienzo._Parametros.RadioEscapeForma
            RadioEscapeFormula = Lienzo._Parametros.RadioEscapeFormula
            Coloracion = Lienzo._Parametros.Coloracion

            auxUsarFormaDistancia = Lienzo._Parametros.auxUsarFormaDistancia
            If auxUsarFormaDistancia Then InicializaFormaDistancia()
            auxUsarFormaEscape = Lienzo._Parametros.auxUsarFormaEscape
            If auxUsarFormaEscape Then InicializaFormaEscape()
            Tolerancia = Lienzo._Parametros.Tolerancia
            ExponenteDeZ = Lienzo._Parametros.ExponenteDeZ
            auxExponenteEfectivoIteracionSuaveRE = Lienzo._Parametros.auxExponenteEfectivoIteracionSuaveRE
            Rotacion = Lienzo._Parametros.Rotacion
            ConstanteC = Lienzo._Parametros.ConstanteC
            ConstanteR = Lienzo._Parametros.ConstanteR
            ConstanteD = Lienzo._Parametros.ConstanteD
            ConstanteJ = Lienzo._Parametros.ConstanteJ
            ' Needed because the initialiser set IteracionJ to the default 256, not to the
            ' canvas's Iteraciones.
            IteracionJ = Lienzo._Parametros.IteracionJ
            ColoracionJ = Lienzo._Parametros.ColoracionJ
            ZInicial = Lienzo._Parametros.ZInicial

            ' A new TrampaOrbital is built around ClonaTrampas, so Dispose on this object disposes
            ' this instance and not the canvas's.
            TrampaOrbital.Dispose()
            TrampaOrbital = New TrampaOrbital(Lienzo._Parametros.TrampaOrbital.ClonaTrampas, Lienzo._Parametros.TrampaOrbital.TipoDeTrampa)
            PaletaPrincipal = Lienzo._Parametros.PaletaPrincipal
            ColoracionUltimaIteracion = Lienzo._Parametros.ColoracionUltimaIteracion
            ColorUltimaIteracion = Lienzo._Parametros.ColorUltimaIteracion
            ModoColoracion = Lienzo._Parametros.ModoColoracion
            ModoIluminacion = Lienzo._Parametros.ModoIluminacion
            CorreccionGamma = Lienzo._Parametros.CorreccionGamma
            ' Arrays are shared, not copied, so changing an element here also changes it on the
            ' canvas.
            SecuenciaLyapunov = Lienzo._Parametros.SecuenciaLyapunov
            DistanciaInicial = Lienzo._Parametros.DistanciaInicial
            DistanciaRotacion = Lienzo._Parametros.DistanciaRotacion
            DistanciaForma = Lienzo._Parametros.DistanciaForma
            DistanciaFormula = Lienzo._Parametros.DistanciaFormula
            DistanciaCentro = Lienzo._Parametros.DistanciaCentro
            AnguloReferencia = Lienzo._Parametros.AnguloReferencia
            Comentario = Lienzo._Parametros.Comentario

            AnguloLuz = Lienzo._Parametros.AnguloLuz
            AlturaLuz = Lienzo._Parametros.AlturaLuz
            ColorSombra = Lienzo._Parametros.ColorSombra
            FormaColoracionDistancia = Lienzo._Parametros.FormaColoracionDistancia
            FormaRadioEscape = Lienzo._Parametros.FormaRadioEscape
            ' Like SecuenciaLyapunov, this array is the canvas's own, not a copy.
            Transformaciones = Lienzo._Parametros.Transformaciones

            Formula = Lienzo._Parametros.Formula
            Plano = Lienzo._Parametros.Plano

        End If

    End Sub

#Region "IDisposable Support"

    ''' <summary>
    ''' Makes Dispose idempotent, so a second call does nothing.
    ''' </summary>
    Private disposedValue As Boolean ' Para detectar llamadas redundantes

    Public Sub Dispose() Implements IDisposable.Dispose
        ' No cambie este código. Ponga el código de limpieza en el anterior Dispose(disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Only TrampaOrbital is disposed, and only when disposing is True. FormaColoracionDistancia
    ''' and FormaRadioEscape are not disposed here.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If Not IsNothing(TrampaOrbital) Then
                    TrampaOrbital.Dispose()
                End If
            End If
            Me.disposedValue = True
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds FormaColoracionDistancia from DistanciaForma, DistanciaCentro, DistanciaInicial,
    ''' DistanciaRotacion, DistanciaFormula and PaletaPrincipal, so set those before calling.
    ''' </summary>
    Friend Sub InicializaFormaDistancia()

        Dim PaletaNueva As Paleta = PaletaPrincipal
        ' A palette with Longitud 0 is replaced by what DamePaleta returns for the default name
        ' and the current Algoritmo. PaletaPrincipal itself is not changed.
        If PaletaNueva.Longitud = 0 Then
            PaletaNueva = DamePaleta(Recursos.GetString("General_STRPorDefecto", CIGuardar), Algoritmo, False, -1, Nothing)
        End If
        FormaColoracionDistancia = New TrampaOrbital(New Trampa() {New Trampa(DistanciaForma, 255, DistanciaCentro, DistanciaInicial, Color.FromArgb(0, 255, 255, 255), Recursos.GetString("General_STRPorDefecto", CIGuardar), PaletaNueva, ModoColoracionTrampa.PALETACOMPLETA, DistanciaRotacion, DistanciaFormula, 0)}, TipoTrampa.SIMPLE)
        ' The trap is built in every case, but the flag is True only for DISTANCIA_FORMA or
        ' DISTANCIA_FORMULA with a shape other than NINGUNA. With Coloracion TIEMPOESCAPE it ends False.
        auxUsarFormaDistancia = (Coloracion = AlgoritmoColoracion.DISTANCIA_FORMA OrElse Coloracion = AlgoritmoColoracion.DISTANCIA_FORMULA) AndAlso DistanciaForma <> AlgoritmoTrampaOrbital.NINGUNA

    End Sub

    ''' <summary>
    ''' Builds the escape-radius shape, centred at zero, sized by RadioEscape and turned by
    ''' RadioEscapeRotacion.
    ''' </summary>
    Friend Sub InicializaFormaEscape()

        Dim PaletaNueva As Paleta = PaletaPrincipal
        ' As in InicializaFormaDistancia, an empty palette falls back to DamePaleta, and
        ' PaletaPrincipal stays as it was.
        If PaletaNueva.Longitud = 0 Then
            PaletaNueva = DamePaleta(Recursos.GetString("General_STRPorDefecto", CIGuardar), Algoritmo, False, -1, Nothing)
        End If
        ' Radio takes RadioEscape, so with the defaults the shape spans a radius of 2.
        FormaRadioEscape = New TrampaOrbital(New Trampa() {New Trampa(RadioEscapeForma, Opacidad:=0, Desplazamiento:=Numerics.Complex.Zero, Radio:=RadioEscape, ColorExterior:=Color.FromArgb(0, 255, 255, 255), NombrePatron:=Recursos.GetString("General_STRPorDefecto", CIGuardar), Paleta:=PaletaNueva, ModoColoracion:=ModoColoracionTrampa.PALETACOMPLETA, Rotacion:=RadioEscapeRotacion, NombreFormula:=RadioEscapeFormula, AnguloReferencia:=0)}, TipoDeTrampa:=TipoTrampa.SIMPLE)
        ' The first = assigns and the rest is one Boolean expression, since = binds tighter than
        ' AndAlso. The result is True only when Coloracion is TIEMPOESCAPE, ModoColoracion is NORMAL and
        ' RadioEscapeForma is not NINGUNA.
        auxUsarFormaEscape = Coloracion = AlgoritmoColoracion.TIEMPOESCAPE AndAlso RadioEscapeForma <> AlgoritmoTrampaOrbital.NINGUNA AndAlso ModoColoracion = ModoColoracionBase.NORMAL

    End Sub

#End Region

    ''' <summary>
    ''' Reports whether the formula is an escape-radius formula and gives the variable names used
    ''' for the initial parameter, the pixel and the tolerance.
    ''' </summary>
    Friend Sub DameDatosAlgoritmo(ByRef FormulaRadioEscape As Boolean, ByRef NombreVariableI As String, ByRef NombreVariableP As String, ByRef NombreVariableT As String)

        ' Outputs are reset first, so when Formula is Nothing or Algoritmo is outside the formula
        ' family the caller gets False and Nothing rather than earlier values.
        FormulaRadioEscape = False
        NombreVariableI = Nothing
        NombreVariableP = Nothing
        NombreVariableT = Nothing
        If Not IsNothing(Formula) Then
            If EsFamiliaFormula(Algoritmo) Then
                FormulaRadioEscape = EsFormulaRadioEscape(Algoritmo, Formula)
                For Each VCT As FormulaCondicion In Formula.Condiciones
                    ' Only the first TOLERANCIA condition counts.
                    If VCT.Tipo = TipoCondicion.TOLERANCIA Then
                        NombreVariableT = VCT.Variable
                        Exit For
                    End If
                Next
                For Each FV As FormulaVariable In Formula.Variables
                    ' This loop has no Exit For, so when several variables share the same use the
                    ' last one wins.
                    Select Case FV.Uso
                        Case UsoVariable.ITERACION
                            NombreVariableI = FV.Letra
                        Case UsoVariable.PIXEL
                            NombreVariableP = FV.Letra
                    End Select
                Next
            End If
        End If

    End Sub

End Class
