' Captures a fractal canvas's parameters in a tree of serializable classes so they can be written
' out and read back. The tree holds information, base coloring, orbit-trap coloring, and the
' fractal algorithm and formula. The file also holds smaller serializable models for linear paths,
' cellular automata and a snowflake pattern. ParametrosPortables either copies every value from a
' FRMLienzo's _Parametros or fills a fixed default set, and Clonar copies an instance by a
' serialize-then-deserialize round trip. Fields marked OptionalField may be absent from older
' streams, so each affected class resets them in an OnDeserializing handler, which runs before the
' stored fields are assigned. As a result, stored values win and only missing ones keep the reset
' values.
Option Strict On
Option Explicit On
Option Infer Off
Imports System.Globalization
Imports System.Numerics
Imports System.Runtime.Serialization

''' <summary>
''' Conjunto de clases, estructuras, etc que serán serializables para su transferenia a distintos niveles (por defecto, archivos)
''' </summary>
''' <remarks></remarks>
<Serializable>
Friend Class ParametrosPortables

#Region "Campos"

    ''' <summary>
    ''' Header data: version text, name, comment and thumbnail text of the parameter set.
    ''' </summary>
    Friend Informacion As Info_SER
    ''' <summary>
    ''' Base coloring, one entry per orbit trap, gamma correction and last-iteration mode.
    ''' </summary>
    Friend Coloracion As Coloracion_SER
    ''' <summary>
    ''' Fractal algorithm with its view, iteration and formula settings.
    ''' </summary>
    Friend Fractal As Fractal_SER

#End Region

#Region "Constructores"

    ''' <summary>
    ''' Crea una nueva instancia de formato .fct a partir del <see cref="FRMLienzo"/> que se le pase como parámetro
    ''' </summary>
    ''' <param name="Lienzo">Lienzo a partir del cual se obtendrá la instancia</param>
    ''' <remarks></remarks>
    Friend Sub New(Optional Lienzo As FRMLienzo = Nothing)

        ' A non-null canvas is copied field by field; with no canvas (the optional parameter's
        ' default) the Else branch builds a fixed default set instead.
        If Not IsNothing(Lienzo) Then

            ' VersionFFE joins the application's Major.Minor.Build with the executing assembly
            ' file's last write time, formatted by Comun.FormatoMostrarHora under the invariant
            ' culture; for version 4.1.7 it reads "4.1.7 (" plus that time plus ")". The name
            ' comes from the canvas identifier and MiniaturaFractalB64 gets the fixed text "###".
            Informacion = New Info_SER With {
                .VersionFFE = String.Format(CultureInfo.InvariantCulture, "{0}.{1}.{2}",
                                    My.Application.Info.Version.Major,
                                    My.Application.Info.Version.Minor,
                                    My.Application.Info.Version.Build) &
                                    " (" & System.IO.File.GetLastWriteTime(System.Reflection.Assembly.GetExecutingAssembly().Location).ToString(Comun.FormatoMostrarHora, CultureInfo.InvariantCulture) & ")",
                .NombreParametros = Lienzo.IdentificadorFRM,
                .ComentarioParametros = Lienzo._Parametros.Comentario,
                .MiniaturaFractalB64 = "###"
            }

            ' Starts as an empty array rather than Nothing, so a canvas with no traps still stores
            ' an empty Trampa array.
            Dim ColorTrampa_SER() As ColoracionTrampa_SER = {}
            For Each Trampa As Trampa In Lienzo._Parametros.TrampaOrbital.Trampas
                ' Grows the array by one slot per trap while keeping earlier entries; after the
                ' third trap its length is 3 and the new entry goes at index 2.
                ReDim Preserve ColorTrampa_SER(ColorTrampa_SER.Length)
                ' Each trap's values go into a new ColoracionTrampa_SER. CByte rounds Opacidad to
                ' a whole number and throws OverflowException outside 0 to 255, and the offset is
                ' rebuilt from its Real and Imaginary parts as a System.Numerics.Complex.
                ColorTrampa_SER(ColorTrampa_SER.Length - 1) = New ColoracionTrampa_SER With {
                    .ColorExterior = Trampa.ColorExterior,
                    .Modo = Trampa.ModoColoracion,
                    .Opacidad = CByte(Trampa.Opacidad),
                    .Paleta = New Paleta_SER With {.Desplazamiento = Trampa.Paleta.Desplazamiento, .Nombre = Trampa.Paleta.Nombre, .Posicion = Trampa.Paleta.Posicion},
                    .Patron = Trampa.Patron,
                    .Radio = Trampa.Radio,
                    .Desplazamiento = New Complex(Trampa.Desplazamiento.Real, Trampa.Desplazamiento.Imaginary),
                    .Rotacion = Trampa.Rotacion,
                    .Algoritmo = Trampa.Tipo,
                    .Formula = Trampa.Formula,
                    .Angulo = Trampa.AnguloReferencia
                }
            Next

            ' Base coloring takes distance, escape-radius shape, lighting and main palette
            ' settings straight from the canvas parameters; the trap array built above and the
            ' trap type complete the coloring section.
            Coloracion = New Coloracion_SER With {
                .Base = New ColoracionBase_SER With {
                    .Angulo = Lienzo._Parametros.AnguloReferencia,
                    .Centro = New Complex(Lienzo._Parametros.DistanciaCentro.Real, Lienzo._Parametros.DistanciaCentro.Imaginary),
                    .Distancia = Lienzo._Parametros.DistanciaInicial,
                    .Rotacion = Lienzo._Parametros.DistanciaRotacion,
                    .Forma = Lienzo._Parametros.DistanciaForma,
                    .Formula = Lienzo._Parametros.DistanciaFormula,
                    .EscapeRotacion = Lienzo._Parametros.RadioEscapeRotacion,
                    .EscapeForma = Lienzo._Parametros.RadioEscapeForma,
                    .EscapeFormula = Lienzo._Parametros.RadioEscapeFormula,
                    .ColorUltimaIteracion = Lienzo._Parametros.ColorUltimaIteracion,
                    .Algoritmo = Lienzo._Parametros.Coloracion,
                    .Modo = Lienzo._Parametros.ModoColoracion,
                    .Luz = Lienzo._Parametros.ModoIluminacion,
                    .AnguloLuz = Lienzo._Parametros.AnguloLuz,
                    .AlturaLuz = Lienzo._Parametros.AlturaLuz,
                    .ColorSombra = Lienzo._Parametros.ColorSombra,
                    .Paleta = New Paleta_SER With {.Desplazamiento = Lienzo._Parametros.PaletaPrincipal.Desplazamiento, .Nombre = Lienzo._Parametros.PaletaPrincipal.Nombre, .Posicion = Lienzo._Parametros.PaletaPrincipal.Posicion},
                    .ColoracionJ = Lienzo._Parametros.ColoracionJ
                },
                .CorreccionGamma = Lienzo._Parametros.CorreccionGamma,
                .ModoUltimaIteracion = Lienzo._Parametros.ColoracionUltimaIteracion,
                .TipoTrampaOrbital = Lienzo._Parametros.TrampaOrbital.TipoDeTrampa,
                .Trampa = ColorTrampa_SER
            }

            ' The view rectangle comes from FXmin, FXmax, FYmin and FYmax, and every complex
            ' constant (C, D, R, initial Z, Julia constant) is rebuilt as a Complex from its Real
            ' and Imaginary parts.
            Fractal = New Fractal_SER With {
                .Algoritmo = Lienzo._Parametros.Algoritmo,
                .ParametrosAlgoritmo = New Parametros_Algoritmo_SER With {
                    .Coordenadas = New Coordenadas_SER With {
                        .Xmax = Lienzo._Parametros.FXmax,
                        .Xmin = Lienzo._Parametros.FXmin,
                        .Ymax = Lienzo._Parametros.FYmax,
                        .Ymin = Lienzo._Parametros.FYmin
                    },
                    .Iteraciones = Lienzo._Parametros.Iteraciones,
                    .RadioEscape = Lienzo._Parametros.RadioEscape,
                    .Rotacion = Lienzo._Parametros.Rotacion,
                    .SecuenciaLyapunov = Lienzo._Parametros.SecuenciaLyapunov,
                    .Tolerancia = Lienzo._Parametros.Tolerancia,
                    .Plano = Lienzo._Parametros.Plano
                },
                .ParametrosFormula = New Parametros_Formula_SER With {
                    .Nombre = Lienzo._Parametros.Formula.Nombre,
                    .C = New Complex(Lienzo._Parametros.ConstanteC.Real, Lienzo._Parametros.ConstanteC.Imaginary),
                    .D = New Complex(Lienzo._Parametros.ConstanteD.Real, Lienzo._Parametros.ConstanteD.Imaginary),
                    .Exponente = Lienzo._Parametros.ExponenteDeZ,
                    .R = New Complex(Lienzo._Parametros.ConstanteR.Real, Lienzo._Parametros.ConstanteR.Imaginary),
                    .Z = New Complex(Lienzo._Parametros.ZInicial.Real, Lienzo._Parametros.ZInicial.Imaginary),
                    .Transformaciones = Lienzo._Parametros.Transformaciones,
                    .Jul = Lienzo._Parametros.ConstanteJ,
                    .Iter = Lienzo._Parametros.IteracionJ
                }
            }

        Else
            ' Default header: the same version text as the canvas branch, with a fixed name and
            ' "?" as comment.
            Informacion = New Info_SER With {
                .VersionFFE = String.Format(CultureInfo.InvariantCulture, "{0}.{1}.{2}",
                                    My.Application.Info.Version.Major,
                                    My.Application.Info.Version.Minor,
                                    My.Application.Info.Version.Build) &
                                    " (" & System.IO.File.GetLastWriteTime(System.Reflection.Assembly.GetExecutingAssembly().Location).ToString(Comun.FormatoMostrarHora, CultureInfo.InvariantCulture) & ")",
                                    .NombreParametros = "Parametros por defecto",
                                    .ComentarioParametros = "?",
                                    .MiniaturaFractalB64 = "###"
            }

            ' Default coloring: escape-time algorithm without light, opaque black last-iteration
            ' color, gamma 1, and a single trap whose algorithm is NINGUNA with opacity 204; names
            ' and formulas take the localized "General_STRPorDefecto" resource text under
            ' Comun.CIGuardar.
            Coloracion = New Coloracion_SER With {
                .Base = New ColoracionBase_SER With {
                    .Angulo = 180,
                    .Centro = New Complex(0, 0),
                    .Distancia = 1,
                    .Rotacion = 0,
                    .Forma = Enumeraciones.AlgoritmoTrampaOrbital.CIRCULO,
                    .Formula = Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIGuardar),
                    .EscapeRotacion = 0,
                    .EscapeForma = Enumeraciones.AlgoritmoTrampaOrbital.NINGUNA,
                    .EscapeFormula = Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIGuardar),
                    .ColorUltimaIteracion = Color.FromArgb(255, 0, 0, 0),
                    .Algoritmo = Enumeraciones.AlgoritmoColoracion.TIEMPOESCAPE,
                    .Modo = Enumeraciones.ModoColoracionBase.NORMAL,
                    .Luz = Enumeraciones.TipoIluminacionBase.SIN_LUZ,
                    .AnguloLuz = ParametrosAlgoritmo.AnguloLuzDef,
                    .AlturaLuz = ParametrosAlgoritmo.AlturaLuzDef,
                    .ColorSombra = Color.Black,
                    .Paleta = New Paleta_SER With {.Desplazamiento = 0, .Nombre = Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIGuardar), .Posicion = -1},
                    .ColoracionJ = Enumeraciones.EstadosColoracionJ.NO_DEFINIDO
                },
                .CorreccionGamma = 1,
                .ModoUltimaIteracion = Enumeraciones.ModoColoracionUltimaIteracion.POR_DEFECTO,
                .Trampa = {
                    New ColoracionTrampa_SER With {
                        .ColorExterior = Color.FromArgb(0, 255, 255, 255),
                        .Modo = Enumeraciones.ModoColoracionTrampa.PALETACOMPLETA,
                        .Opacidad = 204,
                        .Paleta = New Paleta_SER With {.Desplazamiento = 0, .Nombre = Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIGuardar), .Posicion = 0},
                        .Patron = Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIGuardar),
                        .Radio = 0,
                        .Desplazamiento = New Complex(0, 0),
                        .Rotacion = 0,
                        .Algoritmo = Enumeraciones.AlgoritmoTrampaOrbital.NINGUNA,
                        .Formula = Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIGuardar),
                        .Angulo = 0
                    }
                }
            }

            ' Default fractal: Mandelbrot over the square from -2 to 2 on both axes, 256
            ' iterations, escape radius 2, tolerance 10^-7 (0.0000001), Lyapunov sequence True,
            ' False, and every complex constant zero; Nombre and Transformaciones stay Nothing.
            Fractal = New Fractal_SER With {
                .Algoritmo = Enumeraciones.AlgoritmoFractal.MANDELBROT,
                .ParametrosAlgoritmo = New Parametros_Algoritmo_SER With {
                    .Coordenadas = New Coordenadas_SER With {.Xmax = 2, .Xmin = -2, .Ymax = 2, .Ymin = -2},
                    .Iteraciones = 256,
                    .RadioEscape = 2,
                    .Rotacion = 0,
                    .SecuenciaLyapunov = {True, False},
                    .Tolerancia = 10 ^ -7,
                    .Plano = Enumeraciones.TipoPlano.NORMAL
                },
                .ParametrosFormula = New Parametros_Formula_SER With {
                    .Nombre = Nothing,
                    .C = New Complex(0, 0),
                    .D = New Complex(0, 0),
                    .Exponente = 2,
                    .R = New Complex(0, 0),
                    .Z = New Complex(0, 0),
                    .Transformaciones = Nothing,
                    .Jul = New Complex(0, 0),
                    .Iter = 256
                }
            }

        End If

    End Sub
#End Region

    ''' <summary>
    ''' Crea una nueva instancia de estos parámetros basada en los que se están utilizando en ese momento
    ''' </summary>
    ''' <returns>Instancia de los parámetros</returns>
    ''' <remarks></remarks>
    Friend Function Clonar() As ParametrosPortables
        ' Builds the copy by passing this instance's serialized form straight to the deserializer
        ' instead of copying fields one by one, so the OnDeserializing handlers of the nested
        ' classes also run.
        Return Serializador.DeserializaParametrosPortables(Serializador.SerializaParametrosPortables(Me))
    End Function

End Class

''' <summary>
''' Descriptive header of a saved parameter set.
''' </summary>
<Serializable>
Friend Class Info_SER
    ''' <summary>
    ''' Version text built in the ParametrosPortables constructor, for example "4.1.7 (" plus build
    ''' time plus ")".
    ''' </summary>
    Friend VersionFFE As String
    Friend NombreParametros As String
    Friend ComentarioParametros As String
    ''' <summary>
    ''' Thumbnail text; the constructor sets it to "###" in both branches.
    ''' </summary>
    Friend MiniaturaFractalB64 As String
End Class

''' <summary>
''' Coloring section grouping base coloring, per-trap coloring and global options.
''' </summary>
<Serializable>
Friend Class Coloracion_SER
    Friend Base As ColoracionBase_SER
    ''' <summary>
    ''' One entry per orbit trap, in the order the canvas lists them.
    ''' </summary>
    Friend Trampa() As ColoracionTrampa_SER = {}
    Friend ModoUltimaIteracion As Enumeraciones.ModoColoracionUltimaIteracion
    Friend TipoTrampaOrbital As Enumeraciones.TipoTrampa
    ''' <summary>
    ''' Older streams may lack this field, and field initializers do not run during deserialization,
    ''' so the handler below is what supplies 1 in that case.
    ''' </summary>
    <OptionalField(VersionAdded:=5)>
    Friend CorreccionGamma As Single = 1

    ''' <summary>
    ''' Runs before stored fields are assigned, so a stream that carries CorreccionGamma overwrites
    ''' this 1 and an older one keeps it.
    ''' </summary>
    <OnDeserializing>
    Private Sub OnDeserializingMethod(context As StreamingContext)
        CorreccionGamma = 1
    End Sub
End Class

''' <summary>
''' Base (non-trap) coloring options.
''' </summary>
<Serializable>
Friend Class ColoracionBase_SER
    Friend Algoritmo As Enumeraciones.AlgoritmoColoracion
    Friend Modo As Enumeraciones.ModoColoracionBase
    Friend ColorUltimaIteracion As Color
    Friend Paleta As Paleta_SER
    Friend Centro As Complex
    Friend Distancia As Double
    Friend Angulo As Integer
    ''' <summary>
    ''' Each OptionalField here marks a field that older streams may lack; their initializers are
    ''' skipped when deserializing, which is why the handler at the end repeats the defaults.
    ''' </summary>
    <OptionalField(VersionAdded:=2)>
    Friend Luz As Enumeraciones.TipoIluminacionBase = Enumeraciones.TipoIluminacionBase.SIN_LUZ
    <OptionalField(VersionAdded:=3)>
    Friend Rotacion As Double = 0
    <OptionalField(VersionAdded:=3)>
    Friend Forma As Enumeraciones.AlgoritmoTrampaOrbital = Enumeraciones.AlgoritmoTrampaOrbital.CIRCULO
    <OptionalField(VersionAdded:=3)>
    Friend EscapeRotacion As Double = 0
    <OptionalField(VersionAdded:=6)>
    Friend ColoracionJ As Enumeraciones.EstadosColoracionJ
    <OptionalField(VersionAdded:=7)>
    Friend Formula As String = Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIGuardar)
    ''' <summary>
    ''' Light angle and height default to ParametrosAlgoritmo.AnguloLuzDef and AlturaLuzDef, the
    ''' same values the default constructor uses.
    ''' </summary>
    <OptionalField(VersionAdded:=12)>
    Friend AnguloLuz As Double = ParametrosAlgoritmo.AnguloLuzDef
    <OptionalField(VersionAdded:=12)>
    Friend AlturaLuz As Double = ParametrosAlgoritmo.AlturaLuzDef
    <OptionalField(VersionAdded:=12)>
    Friend ColorSombra As Color = Color.Black
    <OptionalField(VersionAdded:=13)>
    Friend EscapeForma As Enumeraciones.AlgoritmoTrampaOrbital = Enumeraciones.AlgoritmoTrampaOrbital.NINGUNA
    <OptionalField(VersionAdded:=13)>
    Friend EscapeFormula As String = Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIGuardar)

    ''' <summary>
    ''' Resets the optional fields before the stored values are applied, so a stream missing
    ''' EscapeForma yields NINGUNA, matching a freshly constructed object.
    ''' </summary>
    <OnDeserializing>
    Private Sub OnDeserializingMethod(context As StreamingContext)
        Luz = Enumeraciones.TipoIluminacionBase.SIN_LUZ
        AnguloLuz = ParametrosAlgoritmo.AnguloLuzDef
        AlturaLuz = ParametrosAlgoritmo.AlturaLuzDef
        ColorSombra = Color.Black
        Rotacion = 0
        Forma = Enumeraciones.AlgoritmoTrampaOrbital.CIRCULO
        ' ColoracionJ has no field initializer, so this line is where older streams get
        ' NO_DEFINIDO.
        ColoracionJ = Enumeraciones.EstadosColoracionJ.NO_DEFINIDO
        Formula = Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIGuardar)
        EscapeRotacion = 0
        EscapeForma = Enumeraciones.AlgoritmoTrampaOrbital.NINGUNA
        EscapeFormula = Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIGuardar)
    End Sub
End Class

''' <summary>
''' Palette reference by name, offset and position; the default set uses position -1 for the base
''' palette and 0 for the trap palette.
''' </summary>
<Serializable>
Friend Class Paleta_SER
    Friend Nombre As String
    Friend Desplazamiento As Integer
    Friend Posicion As Integer
End Class

''' <summary>
''' Coloring of one orbit trap.
''' </summary>
<Serializable>
Friend Class ColoracionTrampa_SER
    Friend Algoritmo As Enumeraciones.AlgoritmoTrampaOrbital
    Friend Modo As Enumeraciones.ModoColoracionTrampa
    Friend ColorExterior As Color
    Friend Paleta As Paleta_SER
    Friend Patron As String
    Friend Radio As Double
    ''' <summary>
    ''' Byte range 0 to 255; the default trap uses 204.
    ''' </summary>
    Friend Opacidad As Byte
    Friend Desplazamiento As Complex
    Friend Rotacion As Double
    <OptionalField(VersionAdded:=7)>
    Friend Formula As String = Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIGuardar)
    ''' <summary>
    ''' Angulo is not reset in the handler below, so streams without it leave it at Integer's 0.
    ''' </summary>
    <OptionalField(VersionAdded:=10)>
    Friend Angulo As Integer

    ''' <summary>
    ''' Only Formula needs a reset before reading; its initializer would otherwise be skipped,
    ''' leaving Nothing.
    ''' </summary>
    <OnDeserializing>
    Private Sub OnDeserializingMethod(context As StreamingContext)
        Formula = Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIGuardar)
    End Sub
End Class

''' <summary>
''' Fractal section: algorithm plus formula and algorithm parameters.
''' </summary>
<Serializable>
Friend Class Fractal_SER
    Friend Algoritmo As Enumeraciones.AlgoritmoFractal
    Friend ParametrosFormula As Parametros_Formula_SER
    Friend ParametrosAlgoritmo As Parametros_Algoritmo_SER
End Class

<Serializable>
Friend Class Parametros_Formula_SER
    Friend Exponente As Double
    Friend C As Complex
    Friend Z As Complex
    Friend R As Complex
    Friend D As Complex
    <OptionalField(VersionAdded:=4)>
    Friend Transformaciones() As SistemaFuncionesIteradas.Transformacion = {}
    <OptionalField(VersionAdded:=5)>
    Friend Jul As Complex
    <OptionalField(VersionAdded:=5)>
    Friend Iter As Integer
    <OptionalField(VersionAdded:=8)>
    Friend Nombre As String

    ''' <summary>
    ''' Older streams lacking these fields end with Transformaciones Nothing, a zero Julia constant
    ''' and Iter -1; Nombre, also optional, stays Nothing.
    ''' </summary>
    <OnDeserializing>
    Private Sub OnDeserializingMethod(context As StreamingContext)
        Transformaciones = Nothing
        Jul = Complex.Zero
        Iter = -1
    End Sub
End Class

''' <summary>
''' Iteration count, view and convergence settings of the algorithm.
''' </summary>
<Serializable>
Friend Class Parametros_Algoritmo_SER
    Friend Iteraciones As Integer
    Friend Coordenadas As Coordenadas_SER
    Friend Rotacion As Double
    Friend RadioEscape As Double
    Friend Tolerancia As Double
    ''' <summary>
    ''' Lyapunov sequence; the default set uses True, False.
    ''' </summary>
    Friend SecuenciaLyapunov() As Boolean
    <OptionalField(VersionAdded:=11)>
    Friend Plano As Enumeraciones.TipoPlano = Enumeraciones.TipoPlano.NORMAL

    ''' <summary>
    ''' Older streams without Plano get NORMAL.
    ''' </summary>
    <OnDeserializing>
    Private Sub OnDeserializingMethod(context As StreamingContext)
        Plano = Enumeraciones.TipoPlano.NORMAL
    End Sub
End Class

''' <summary>
''' View rectangle in the complex plane; the default is -2 to 2 on both axes.
''' </summary>
<Serializable>
Friend Class Coordenadas_SER
    Friend Xmin As Double
    Friend Xmax As Double
    Friend Ymin As Double
    Friend Ymax As Double
End Class

''' <summary>
''' Modelo serializable, para transmisión a archivo o clipboard, de los Parámetros Lineales (<see cref="ParamLineales"/>)
''' </summary>
''' <remarks></remarks>
<Serializable>
Friend Class ParametrosLinealesPortables
    ''' <summary>
    ''' Vector que representa el recorrido
    ''' </summary>
    ''' <remarks></remarks>
    Friend Puntos() As Complex
    ''' <summary>
    ''' Estabece si la tabla de colores está invertida verticalmente
    ''' </summary>
    ''' <remarks></remarks>
    Friend Inverso As Boolean
End Class

''' <summary>
''' Modelo serializable, para transmisión a archivo o clipboard, de los Parámetros los Autómatas (<see cref="FrmAutomatas"/>)
''' </summary>
''' <remarks></remarks>
<Serializable>
Friend Class ParametrosAutomatasPortables
    ''' <summary>
    ''' Vector con el estado del tejido.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Celdas() As Point
    ''' <summary>
    ''' Establece el tamaño en que se representan las celulas.
    ''' </summary>
    ''' <remarks></remarks>
    Friend TamañoCelula As Byte
    ''' <summary>
    ''' Establece la forma de las células: cuadrados o circulos
    ''' </summary>
    ''' <remarks></remarks>
    Friend CelulaRedonda As Boolean
    ''' <summary>
    ''' Modo de edicion actual
    ''' </summary>
    ''' <remarks></remarks>
    Friend Modo As Enumeraciones.ModoAutomata
End Class

''' <summary>
''' Snowflake pattern: primary points, each anchored to a vertical axis at the right edge of a
''' reference size and carrying its own secondary points.
''' </summary>
<Serializable>
Friend Class ParametrosPatronCopoPortable

    ''' <summary>
    ''' Crea una instancia nueva de copo de nieve
    ''' </summary>
    ''' <param name="Dimensiones">Tamaño de referncia para el estado geométrico y posicionamiento del copo</param>
    ''' <remarks></remarks>
    Public Sub New(Dimensiones As Size)

        ' Stores the reference size; the axis runs along its last column.
        Me.Dimensiones = Dimensiones

        ' Crear el eje vertical
        InicioEje = New PointF(Dimensiones.Width - 1, 0)
        ' For a 200 by 100 size the axis goes from (199, 0) to (199, 99).
        FinEje = New PointF(Dimensiones.Width - 1, Dimensiones.Height - 1)

    End Sub

    ''' <summary>
    ''' Añade un punto primario al copo
    ''' </summary>
    ''' <param name="Coordenadas">Posición del nuevo punto</param>
    ''' <remarks></remarks>
    Public Sub AñadirPrimario(Coordenadas As PointF)

        ' Copiar el vector primario redimensionado
        ReDim Preserve Primarios(Primarios.Length)

        ' Introducir el nuevo punto primario
        Primarios(Primarios.Length - 1) = New PuntoPrimario With {
            .Coordenadas = Coordenadas,
            .Anclaje = New PointF(Dimensiones.Width - 1, Coordenadas.Y),
            .Secundarios = {}
        }

    End Sub

    ''' <summary>
    ''' Añade un punto secundario a un primario
    ''' </summary>
    ''' <param name="IndicePrimario">Índice del primario asociado</param>
    ''' <param name="Coordenadas">Posición del nuevo punto</param>
    ''' <remarks></remarks>
    Public Sub AñadirSecundario(IndicePrimario As Integer, Coordenadas As PointF)

        ' Copiar el vector secundario redimensionado
        ReDim Preserve Primarios(IndicePrimario).Secundarios(Primarios(IndicePrimario).Secundarios.Length)

        ' Introducir el nuevo punto secundario
        Primarios(IndicePrimario).Secundarios(Primarios(IndicePrimario).Secundarios.Length - 1) = Coordenadas

    End Sub

    ''' <summary>
    ''' Elimina un punto primario del copo
    ''' </summary>
    ''' <param name="Indice">Índice a eliminar</param>
    ''' <remarks></remarks>
    Public Sub EliminarPrimario(Indice As Integer)

        ' Eliminar el punto primario
        If Indice < Primarios.Length - 1 Then
            ' Shifts the elements after Indice one place left, overwriting the removed one; for
            ' length 4 and Indice 1 it copies 2 elements (indexes 2 and 3 into 1 and 2). Removing
            ' the last index needs no shift, and the resize below drops the final slot.
            Array.Copy(Primarios, Indice + 1, Primarios, Indice, Primarios.Length - 1 - Indice)
        End If

        ' Reducir el tamaño del vector
        ReDim Preserve Primarios(Primarios.Length - 2)

    End Sub

    ''' <summary>
    ''' Elimina un punto secundario de un primario
    ''' </summary>
    ''' <param name="IndicePrimario">Índice del primario asociado</param>
    ''' <param name="Indice">Índice a eliminar</param>
    ''' <remarks></remarks>
    Public Sub EliminarSecundario(IndicePrimario As Integer, Indice As Integer)

        ' Eliminar el punto secundario
        If Indice < Primarios(IndicePrimario).Secundarios.Length - 1 Then
            ' Same shift as for primaries, applied to the chosen primary's secondary array.
            ' PuntoPrimario is a structure stored in an array, so this shift and the resize below
            ' change the stored element itself rather than a copy.
            Array.Copy(Primarios(IndicePrimario).Secundarios, Indice + 1, Primarios(IndicePrimario).Secundarios, Indice, Primarios(IndicePrimario).Secundarios.Length - 1 - Indice)
        End If

        ' Reducir el tamaño del vector
        ReDim Preserve Primarios(IndicePrimario).Secundarios(Primarios(IndicePrimario).Secundarios.Length - 2)

    End Sub

    ''' <summary>
    ''' Representa un punto primario y a los que cuelgan de él
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable>
    Friend Structure PuntoPrimario
        ''' <summary>
        ''' Position of the primary point.
        ''' </summary>
        Dim Coordenadas As PointF
        ''' <summary>
        ''' Point on the axis at the primary's height; AñadirPrimario sets it to (Width - 1, Y), so
        ''' (50, 30) on a width of 200 anchors at (199, 30).
        ''' </summary>
        Dim Anclaje As PointF
        ''' <summary>
        ''' Secondary points hanging from this primary; it starts empty and AñadirSecundario appends
        ''' at the end.
        ''' </summary>
        Dim Secundarios() As PointF
    End Structure

    ''' <summary>
    ''' Vector con los puntos de referencia
    ''' </summary>
    ''' <remarks></remarks>
    Public Primarios() As PuntoPrimario = {}

    ''' <summary>
    ''' Vector que define el suelo del copo
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Eje() As PointF()
        Get
            ' Returns a new two-element array, start then end, on each call, so changing it does
            ' not move the axis fixed at construction.
            Return {InicioEje, FinEje}
        End Get
    End Property
    ''' <summary>
    ''' Assigned only in the constructor.
    ''' </summary>
    Private ReadOnly InicioEje As PointF
    Private ReadOnly FinEje As PointF
    ''' <summary>
    ''' Tamaño en los que se basa el copo
    ''' </summary>
    ''' <remarks></remarks>
    Friend Dimensiones As Size

    ''' <summary>
    ''' Grosor con el que se representan las líneas
    ''' </summary>
    ''' <remarks></remarks>
    Friend Grosor As Byte

End Class
