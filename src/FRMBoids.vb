Imports System.ComponentModel
Imports System.Threading

''' <summary>
''' Formulario que simula el movimiento de bandadas de Boids.
''' </summary>
''' <remarks></remarks>
Public Class FRMBoids

#Region "Variables internas"

    ''' <summary>
    ''' Número total de Boids que hay en el lienzo.
    ''' </summary>
    ''' <remarks></remarks>
    Private NumTotalBoids As Integer
    ''' <summary>
    ''' Número total de Boids depredadores.
    ''' </summary>
    ''' <remarks></remarks>
    Private NumDepredadores As Integer
    ''' <summary>
    ''' Recuento de Boids eliminados.
    ''' </summary>
    ''' <remarks></remarks>
    Private NumBajas As Integer
    ''' <summary>
    ''' Lista que contiene todos los Boids en 2d que vamos a dibujar.
    ''' Es importante que sea una lista para facilitar el borrado y la creación de los puntos.
    ''' </summary>
    ''' <remarks></remarks>
    Private ListaBoids As List(Of Boid)
    ''' <summary>
    ''' Array con el identificador para el acceso a la lista de Boids de los depredadores.
    ''' </summary>
    ''' <remarks></remarks>
    Private IdDepredadores() As Integer = {}
    ''' <summary>
    ''' Tamaño del Boid. Supone el radio entre la esquina del triángulo que representa un Boid al origen.
    ''' </summary>
    ''' <remarks></remarks>
    Private TamañoBoid As Single
    ''' <summary>
    ''' Tamaño del Boid depredador.
    ''' </summary>
    ''' <remarks></remarks>
    Private TamañoBoidDepredador As Single
    ''' <summary>
    ''' Radio del cursor del usuario en píxeles.
    ''' Varía de 2 a 32.
    ''' </summary>
    ''' <remarks></remarks>
    Private RadioPuntero As Integer
    ''' <summary>
    ''' Factor de conversión de grados a radianes.
    ''' </summary>
    ''' <remarks></remarks>
    Private Const GradosARadianes As Single = Math.PI / 180
    ''' <summary>
    ''' Ángulo de las esquinas traseras en un triángulo con formación en V cuando tiene un ave líder -Radianes-.
    ''' </summary>
    ''' <remarks></remarks>
    Private Const AnguloFormacionVRad As Single = Math.PI / 4
    ''' <summary>
    ''' Ángulo de visión de un ave que sigue a un líder en Radianes (180 º).
    ''' </summary>
    ''' <remarks></remarks>
    Private Const AnguloVisionAnclajeRad As Single = Math.PI
    ''' <summary>
    ''' Alcance de la visión en píxeles por defecto de un Boid cualquiera.
    ''' </summary>
    ''' <remarks></remarks>
    Private Const AlcanceVisionAnclajeOriginal As Single = 120
    ''' <summary>
    ''' Indica si el algoritmo de Boids ha sido inicializado.
    ''' </summary>
    ''' <remarks></remarks>
    Private Iniciado As Boolean = False
    ''' <summary>
    ''' Indica si el algoritmo de Boids está actualmente calculando las iteraciones y dibujando.
    ''' </summary>
    ''' <remarks></remarks>
    Private Calculando As Boolean = False
    ''' <summary>
    ''' Indica si los recuentos de las bajas por captura de los depredadores hay que actualizarlos.
    ''' Importante: no hay efectos visuales si no hace falta.
    ''' Importante: no se puede acceder en el Ui desde el BackgroundWorker porque provoca es error "Llamada entre subprocesos incorrecta".
    ''' </summary>
    Private ActualizarBajas As Boolean = False
    ''' <summary>
    ''' Margen del área de movimiento de los Boids según su tipo.
    ''' </summary>
    ''' <remarks></remarks>
    Private MargenArea As Integer
    ''' <summary>
    ''' Modos de reacción de los Boids al cursor.
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum ModoCursor
        [NONE] = -1
        [INTERES] = 0
        [PANICO] = 1
        [OBSTACULO] = 2
    End Enum
    ''' <summary>
    ''' Tipo de cursor que hay en los movimientos de los Boids.
    ''' </summary>
    ''' <remarks></remarks>
    Private TipoCursor As ModoCursor = ModoCursor.NONE
    ''' <summary>
    ''' Coordenadas X e Y del cursor del usuario en el lienzo.
    ''' </summary>
    ''' <remarks></remarks>
    Private CoordenadasCursor As PointF
    ''' <summary>
    ''' Relación entre el tamaño actual y el tamaño original de los Boids. Para evitar cálculos innecesarios.
    ''' Relación de 1 por defecto (100%).
    ''' </summary>
    ''' <remarks></remarks>
    Private RelacionTamaño As Single
    ''' <summary>
    ''' Radio de visión del Boid.
    ''' </summary>
    ''' <remarks></remarks>
    Private AlcanceVision As Single
    ''' <summary>
    ''' Radio de visión del Boid depredador.
    ''' </summary>
    ''' <remarks></remarks>
    Private AlcanceVisionDepredador As Single
    ''' <summary>
    ''' Alcance de la visión de un Boid actualmente cuando está anclado a un líder.
    ''' </summary>
    ''' <remarks></remarks>
    Private AlcanceVisionAnclaje As Single
    ''' <summary>
    ''' Alcance de la visión de un Boid depredador actualmente cuando está anclado a un líder.
    ''' </summary>
    ''' <remarks></remarks>
    Private AlcanceVisionAnclajeDepredador As Single
    ''' <summary>
    ''' Ángulo de visión del Boid en radianes.
    ''' </summary>
    ''' <remarks></remarks>
    Private AnguloVisionRad As Single
    ''' <summary>
    ''' Ángulo de visión del Boid depredador en radianes.
    ''' </summary>
    ''' <remarks></remarks>
    Private AnguloVisionRadDepredador As Single
    ''' <summary>
    ''' Área que usará un Boid como zona de confort.
    ''' </summary>
    ''' <remarks></remarks>
    Private AreaConfort As Single
    ''' <summary>
    ''' Área que usará un Boid depredador como zona de confort.
    ''' </summary>
    ''' <remarks></remarks>
    Private AreaConfortDepredador As Single
    ''' <summary>
    ''' Factor de evitar choques entre Boids: separación.
    ''' </summary>
    ''' <remarks></remarks>
    Private FactorEvitar As Single
    ''' <summary>
    ''' Factor de coincidencia de trayectorias con el resto de Boids: alineación.
    ''' </summary>
    ''' <remarks></remarks>
    Private FactorCoincidir As Single
    ''' <summary>
    ''' Factor de cohesión: intento de migrar al centro del grupo.
    ''' </summary>
    ''' <remarks></remarks>
    Private FactorCohesion As Single
    ''' <summary>
    ''' Factor de retorno por si el Boid se sale por el borde mientras la función está activada.
    ''' </summary>
    ''' <remarks></remarks>
    Private FactorRetorno As Single
    ''' <summary>
    ''' Factor de retorno adicional por si el Boid sale fuera del lienzo.
    ''' </summary>
    ''' <remarks></remarks>
    Private FactorRetornoFuerte As Single
    ''' <summary>
    ''' Factor de reacción al cursor.
    ''' </summary>
    ''' <remarks></remarks>
    Private FactorReaccion As Single
    ''' <summary>
    ''' Factor de reacción para mantener la trayectoria cuando un Boid encuentra un obstáculo.
    ''' </summary>
    ''' <remarks></remarks>
    Private FactorMantenerTrayectoria As Single
    ''' <summary>
    ''' Factor de influencia de la turbulencia en los movimientos de los Boids.
    ''' </summary>
    ''' <remarks></remarks>
    Private FactorInfluenciaTurbulencia As Single
    ''' <summary>
    ''' Velocidad mínima de un Boid en píxeles por frame.
    ''' </summary>
    ''' <remarks></remarks>
    Private VelocidadMin As Single
    ''' <summary>
    ''' Velocidad máxima de un Boid en píxeles por frame.
    ''' </summary>
    ''' <remarks></remarks>
    Private VelocidadMax As Single
    ''' <summary>
    ''' Velocidad máxima de un Boid depredador en píxeles por frame.
    ''' </summary>
    ''' <remarks></remarks>
    Private VelocidadMaxDepredador As Single
    ''' <summary>
    ''' Dirección actual del viento actual en radianes.
    ''' </summary>
    ''' <remarks></remarks>
    Private VientoActualDir As Single
    ''' <summary>
    ''' Velocidad actual del viento.
    ''' </summary>
    ''' <remarks></remarks>
    Private VientoActualVel As Single
    ''' <summary>
    ''' Velocidad actual del viento en dirección X.
    ''' </summary>
    ''' <remarks></remarks>
    Private VientoActualVelX As Single
    ''' <summary>
    ''' Velocidad actual del viento en dirección Y.
    ''' </summary>
    ''' <remarks></remarks>
    Private VientoActualVelY As Single
    ''' <summary>
    ''' Factor de cambio de la dirección del viento en cada frame.
    ''' </summary>
    ''' <remarks></remarks>
    Private VientoFactorCambioDir As Single
    ''' <summary>
    ''' Factor de cambio de la velocidad del viento en cada frame.
    ''' </summary>
    ''' <remarks></remarks>
    Private VientoFactorCambioVel As Single
    ''' <summary>
    ''' Dirección del viento objetivo actualmente.
    ''' </summary>
    ''' <remarks></remarks>
    Private VientoObjetivoDir As Single
    ''' <summary>
    ''' Velocidad actual del viento objetivo actualmente.
    ''' </summary>
    ''' <remarks></remarks>
    Private VientoObjetivoVel As Single
    ''' <summary>
    ''' Factor de cambio del viento.
    ''' </summary>
    ''' <remarks></remarks>
    Private VientoFactorCambio As Single
    ''' <summary>
    ''' Dimensiones del lienzo.
    ''' </summary>
    ''' <remarks></remarks>
    Private DimensionesLienzo As Size

    ''' <summary>
    ''' Bitmap con el lienzo.
    ''' </summary>
    ''' <remarks></remarks>
    Private MBLienzo As Bitmap
    ''' <summary>
    ''' Objeto GDI+ para gestionar las imágenes.
    ''' </summary>
    ''' <remarks></remarks>
    Private GRLienzo As Graphics
    ''' <summary>
    ''' Cursor transparente que sustituye el original cuando el algoritmo está iniciado.
    ''' </summary>
    ''' <remarks></remarks>
    Private CursorTransparente As Cursor

    ''' <summary>
    ''' Color blanco para la máquina.
    ''' </summary>
    ''' <remarks></remarks>
    Private ColorMaquina As Color = Color.White
    ''' <summary>
    ''' Color azul claro para el aire.
    ''' </summary>
    ''' <remarks></remarks>
    Private ColorAire As Color = Color.LightSkyBlue
    ''' <summary>
    ''' Color verde para el agua.
    ''' </summary>
    ''' <remarks></remarks>
    Private ColorAgua As Color = Color.MediumAquamarine
    ''' <summary>
    ''' Color arena para la tierra.
    ''' </summary>
    ''' <remarks></remarks>
    Private ColorTierra As Color = Color.Khaki

    ''' <summary>
    ''' Color verde principal del Boid.
    ''' </summary>
    ''' <remarks></remarks>
    Private ColorBoid As Color = Color.LimeGreen
    ''' <summary>
    ''' Color negro del borde del Boid.
    ''' </summary>
    ''' <remarks></remarks>
    Private ColorBoidBorde As Color = Color.Black
    ''' <summary>
    ''' Color rojo principal del Boid depredador.
    ''' </summary>
    ''' <remarks></remarks>
    Private ColorBoidDepredador As Color = Color.Red
    ''' <summary>
    ''' Color del borde del Boid depredador.
    ''' </summary>
    ''' <remarks></remarks>
    Private ColorBoidBordeDepredador As Color = Color.Black

    ''' <summary>
    ''' Color principal del pez o presa.
    ''' </summary>
    ''' <remarks></remarks>
    Private ColorPez As Color = Color.OrangeRed
    ''' <summary>
    ''' Color del ojo del pez o presa.
    ''' </summary>
    ''' <remarks></remarks>
    Private ColorPezOjo As Color = Color.Black
    ''' <summary>
    ''' Color del borde del pez o presa.
    ''' </summary>
    ''' <remarks></remarks>
    Private ColorPezBorde As Color = Color.Red

    ''' <summary>
    ''' Color principal del pez depredador.
    ''' </summary>
    ''' <remarks></remarks>
    Private ColorPezDepredador As Color = Color.DarkSlateGray
    ''' <summary>
    ''' Color del ojo del pez depredador.
    ''' </summary>
    ''' <remarks></remarks>
    Private ColorPezDepredadorOjo As Color = Color.Black
    ''' <summary>
    ''' Color del borde del pez depredador.
    ''' </summary>
    ''' <remarks></remarks>
    Private ColorPezBordeDepredador As Color = Color.Black

    ''' <summary>
    ''' Color principal del ave.
    ''' </summary>
    ''' <remarks></remarks>
    Private ColorAve As Color = Color.RosyBrown
    ''' <summary>
    ''' Color del cuerpo del ave.
    ''' </summary>
    ''' <remarks></remarks>
    Private ColorAveCuerpo As Color = Color.Khaki
    ''' <summary>
    ''' Color del borde del ave.
    ''' </summary>
    ''' <remarks></remarks>
    Private ColorAveBorde As Color = Color.SaddleBrown

    ''' <summary>
    ''' Color principal del ave depredadora.
    ''' </summary>
    ''' <remarks></remarks>
    Private ColorAveDepredador As Color = Color.Black
    ''' <summary>
    ''' Color del cuerpo del ave depredadora.
    ''' </summary>
    ''' <remarks></remarks>
    Private ColorAveCuerpoDepredador As Color = Color.DarkSlateGray
    ''' <summary>
    ''' Color del borde del ave depredadora.
    ''' </summary>
    ''' <remarks></remarks>
    Private ColorAveBordeDepredador As Color = Color.Black

    ''' <summary>
    ''' Color principal de la hormiga.
    ''' </summary>
    ''' <remarks></remarks>
    Private ColorHormiga As Color = Color.DarkRed
    ''' <summary>
    ''' Color del borde de la hormiga.
    ''' </summary>
    ''' <remarks></remarks>
    Private ColorHormigaBorde As Color = Color.Black

    ''' <summary>
    ''' Color principal de la hormiga depredadora.
    ''' </summary>
    ''' <remarks></remarks>
    Private ColorHormigaDepredador As Color = Color.Black
    ''' <summary>
    ''' Color de la parte trasera de la hormiga depredadora.
    ''' </summary>
    ''' <remarks></remarks>
    Private ColorHormigaDepredadorTrasero As Color = Color.Firebrick
    ''' <summary>
    ''' Color del borde de la hormiga depredadora.
    ''' </summary>
    ''' <remarks></remarks>
    Private ColorHormigaBordeDepredador As Color = Color.Black

    ''' <summary>
    ''' Color del Boid eliminado.
    ''' </summary>
    ''' <remarks></remarks>
    Private ColorBoidEliminado As Color = Color.LightGray
    ''' <summary>
    ''' Color del Boid depredador eliminado.
    ''' </summary>
    ''' <remarks></remarks>
    Private ColorBoidDepredadorEliminado As Color = Color.LightGray

    ''' <summary>
    ''' Brocha verde.
    ''' </summary>
    ''' <remarks></remarks>
    Private BrochaVerde As New SolidBrush(Color.Green)
    ''' <summary>
    ''' Brocha roja.
    ''' </summary>
    ''' <remarks></remarks>
    Private BrochaRoja As New SolidBrush(Color.Red)
    ''' <summary>
    ''' Brocha gris.
    ''' </summary>
    ''' <remarks></remarks>
    Private BrochaGris As New SolidBrush(Color.Gray)
    ''' <summary>
    ''' Brocha azul oscuro.
    ''' </summary>
    ''' <remarks></remarks>
    Private BrochaAzulOscuro As New SolidBrush(Color.DarkBlue)
    ''' <summary>
    ''' Brocha actual del puntero/cursor.
    ''' </summary>
    ''' <remarks></remarks>
    Private BrochaActual As SolidBrush = Nothing
    ''' <summary>
    ''' Lapiz discontinuo negro.
    ''' </summary>
    ''' <remarks></remarks>
    Private LapizDiscontinuoNegro As New Pen(Color.Black, 1)
    ''' <summary>
    ''' Lapiz discontinuo blanco.
    ''' </summary>
    ''' <remarks></remarks>
    Private LapizDiscontinuoBlanco As New Pen(Color.White, 1)
    ''' <summary>
    ''' Tipo de trazo discontinuo usado en algunas líneas gráficas.
    ''' </summary>
    ''' <remarks></remarks>
    Private EstiloDiscontinuo As Drawing2D.DashStyle = Drawing2D.DashStyle.Dash

    ''' <summary>
    ''' Tipo de los Boids actualmente en el lienzo: aire, agua, tierra o máquina.
    ''' </summary>
    ''' <remarks></remarks>
    Private TipoBoid As Boid.TipoBoid
    ''' <summary>
    ''' Primer color principal del Boid actualmente en el lienzo.
    ''' </summary>
    ''' <remarks></remarks>
    Private PrimerColorBoid As Color
    ''' <summary>
    ''' Segundo color principal del Boid actualmente en el lienzo.
    ''' </summary>
    ''' <remarks></remarks>
    Private SegundoColorBoid As Color
    ''' <summary>
    ''' Color del borde del Boid actualmente en el lienzo.
    ''' </summary>
    ''' <remarks></remarks>
    Private ColorBordeBoid As Color
    ''' <summary>
    ''' Segundo color principal del Boid depredador actualmente en el lienzo.
    ''' </summary>
    ''' <remarks></remarks>
    Private SegundoColorBoidDepredador As Color
    ''' <summary>
    ''' Primer color principal del Boid depredador actualmente en el lienzo.
    ''' </summary>
    ''' <remarks></remarks>
    Private PrimerColorBoidDepredador As Color
    ''' <summary>
    ''' Color del borde del Boid depredador actualmente en el lienzo.
    ''' </summary>
    ''' <remarks></remarks>
    Private ColorBordeBoidDepredador As Color
    ''' <summary>
    ''' Color del área de pintado actualmente.
    ''' </summary>
    ''' <remarks></remarks>
    Private ColorArea As Color

#Region "Tamaños, scale factors y límites"
    ''' <summary>
    ''' Tamaño del Boid por defecto.
    ''' Supone el radio entre la esquina del triángulo que representa un Boid al origen.
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly TamañoBoidOriginal As Single = 2
    ''' <summary>
    ''' Escala que existe entre el tamaño de un Boid normal y el de uno depredador.
    ''' Vamos a usar una relación de 1,5.
    ''' </summary>
    ''' <remarks></remarks>
    Private Const EscalaDepredador As Single = 1.5
#End Region

#Region "Factores y parámetros por defecto"
    ''' <summary>
    ''' Área que usará un Boid como zona de confort por defecto.
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly AreaConfortOriginal As Single = 8
    ''' <summary>
    ''' Área que usará un Boid depredador como zona de confort por defecto.
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly AreaConfortDepredadorOriginal As Single = 12
    ''' <summary>
    ''' Factor de evitar choques entre Boids por defecto: separación.
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly FactorEvitarOriginalBoid As Single = 0.06
    ''' <summary>
    ''' Factor de coincidencia de trayectorias con el resto de Boids por defecto: alineación.
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly FactorCoincidirOriginalBoid As Single = 0.06
    ''' <summary>
    ''' Factor de cohesión por defecto de los Boids: intento de migrar al centro del grupo.
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly FactorCohesionOriginalBoid As Single = 0.0006
    ''' <summary>
    ''' Factor de retorno por defecto de los Boids por si el Boid se sale por el borde mientras la función está activada.
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly FactorRetornoOriginalBoid As Single = 1
    ''' <summary>
    ''' Factor de evitar choques entre las aves: separación.
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly FactorEvitarOriginalAve As Single = 0.04
    ''' <summary>
    ''' Factor de coincidencia de trayectorias con el resto de aves: alineación.
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly FactorCoincidirOriginalAve As Single = 0.04
    ''' <summary>
    ''' Factor de cohesión por defecto de las aves: intento de migrar al centro del grupo.
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly FactorCohesionOriginalAve As Single = 0.0005
    ''' <summary>
    ''' Factor de retorno por defecto de las aves por si el Boid se sale por el borde mientras la función está activada.
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly FactorRetornoOriginalAve As Single = 1
    ''' <summary>
    ''' Factor de evitar choques entre peces: separación.
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly FactorEvitarOriginalPez As Single = 0.05
    ''' <summary>
    ''' Factor de coincidencia de trayectorias con el resto de peces: alineación.
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly FactorCoincidirOriginalPez As Single = 0.05
    ''' <summary>
    ''' Factor de cohesión por defecto de los peces: intento de migrar al centro del grupo.
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly FactorCohesionOriginalPez As Single = 0.0005
    ''' <summary>
    ''' Factor de retorno por defecto de los peces por si el Boid se sale por el borde mientras la función está activada.
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly FactorRetornoOriginalPez As Single = 1
    ''' <summary>
    ''' Factor de evitar choques entre las hormigas: separación.
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly FactorEvitarOriginalHormiga As Single = 0.025
    ''' <summary>
    ''' Factor de coincidencia de trayectorias con el resto de hormigas: alineación.
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly FactorCoincidirOriginalHormiga As Single = 0.025
    ''' <summary>
    ''' Factor de cohesión por defecto de las hormigas: intento de migrar al centro del grupo.
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly FactorCohesionOriginalHormiga As Single = 0.00025
    ''' <summary>
    ''' Factor de retorno por defecto de las hormigas por si el Boid se sale por el borde mientras la función está activada.
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly FactorRetornoOriginalHormiga As Single = 2
    ''' <summary>
    ''' Factor de reacción al cursor por defecto.
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly FactorReaccionOriginal As Single = 0.04
    ''' <summary>
    ''' Factor de reacción para mantener la trayectoria cuando un Boid encuentra un obstáculo por defecto.
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly FactorMantenerTrayectoriaOriginal As Single = 4
    ''' <summary>
    ''' Factor de influencia de la turbulencia en los movimientos de los Boids por defecto: suave.
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly FactorInfluenciaTurbulenciaSuaveOriginal As Single = 0.1
    ''' <summary>
    ''' Factor de influencia de la turbulencia en los movimientos de los Boids por defecto: fuerte.
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly FactorInfluenciaTurbulenciaFuerteOriginal As Single = 1
    ''' <summary>
    ''' Velocidad mínima por defecto de un Boid en píxeles por frame.
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly VelocidadMinOriginal As Single = 3
    ''' <summary>
    ''' Velocidad máxima por defecto de un Boid en píxeles por frame.
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly VelocidadMaxOriginal As Single = 6
    ''' <summary>
    ''' Velocidad máxima por defecto de un Boid depredador en píxeles por frame.
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly VelocidadMaxDepredadorOriginal As Single = 8
    ''' <summary>
    ''' Distancia de la zona donde no entrarán las máquinas.
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly MargenMaquina As Integer = 40
    ''' <summary>
    ''' Distancia de la zona donde no entrarán las aves ni los peces.
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly MargenAireAgua As Integer = 60
    ''' <summary>
    ''' Distancia adicional de evitación para las hormigas: Debajo de la tierra.
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly MargenTierra As Integer = -30
    ''' <summary>
    ''' Cuenta atrás a partir de la cual empezará a frenarse el Boid hormiga para simular la inspección.
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly InicioFrenado As Integer = 100

#End Region

#Region "Indicadores de las reglas especiales"
    ''' <summary>
    ''' Indica si la migración para las aves está activa.
    ''' </summary>
    ''' <remarks></remarks>
    Private MigracionActiva As Boolean
    ''' <summary>
    ''' Indica si la inspección para las hormigas está activa.
    ''' </summary>
    ''' <remarks></remarks>
    Private InspeccionActiva As Boolean
#End Region

#Region "Tooltip"
    ''' <summary>
    ''' Ventana Tooltip informativa.
    ''' </summary>
    ''' <remarks></remarks>
    Private TTInfo As New ToolTip
#End Region

#Region "BackgroundWorker"
    ''' <summary>
    ''' BackgroundWorker para hacer los cálculos.
    ''' </summary>
    ''' <remarks></remarks>
    Private BGWorker As New BackgroundWorker
#End Region

#End Region

#Region "Constructor"
    ''' <summary>
    ''' Constructor por defecto.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
    End Sub
#End Region

#Region "Funciones básicas"
    ''' <summary>
    ''' Función llamada al iniciarse el formulario. Prepara las variables generales.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub FRMBoids_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.CuadradoSi

        'Randomizamos.
        Randomize()

        'Desaturamos ligeramente los colores estándar para mejorar la visión de los Boids.
        Dim HSL_Aire As New HSLColor(ColorAire)
        ' Only saturation drops, to 75 % of its value, while hue and lightness stay the same, so
        ' the boids stand out from the background.
        HSL_Aire.Saturation *= 0.75
        ColorAire = HSL_Aire.ToRGB

        Dim HSL_Agua As New HSLColor(ColorAgua)
        HSL_Agua.Saturation *= 0.75
        ColorAgua = HSL_Agua.ToRGB

        Dim HSL_Tierra As New HSLColor(ColorTierra)
        HSL_Tierra.Saturation *= 0.75
        ColorTierra = HSL_Tierra.ToRGB

        Dim HSL_Maquina As New HSLColor(ColorMaquina)
        HSL_Maquina.Saturation *= 0.75
        ColorMaquina = HSL_Maquina.ToRGB

        'Escogemos los colores primarios para su dibujado.
        TipoBoid = Boid.TipoBoid.PEZ
        ' TipoBoid is set to PEZ just above, so only the PEZ branch runs at load. This matches
        ' RBAgua being checked in the designer.
        Select Case TipoBoid
            Case Boid.TipoBoid.AVE
                PrimerColorBoid = ColorAve
                SegundoColorBoid = ColorAve
                ColorBordeBoid = ColorAveBorde
                PrimerColorBoidDepredador = ColorAveDepredador
                SegundoColorBoidDepredador = ColorAveDepredador
                ColorBordeBoidDepredador = ColorAveBordeDepredador
                ColorArea = ColorAire
            Case Boid.TipoBoid.PEZ
                PrimerColorBoid = ColorPez
                SegundoColorBoid = ColorPezDepredadorOjo
                ColorBordeBoid = ColorPezBorde
                PrimerColorBoidDepredador = ColorPezDepredador
                SegundoColorBoidDepredador = ColorPezDepredadorOjo
                ColorBordeBoidDepredador = ColorPezBordeDepredador
                ColorArea = ColorAgua
            Case Boid.TipoBoid.HORMIGA
                PrimerColorBoid = ColorHormiga
                SegundoColorBoid = ColorHormiga
                ColorBordeBoid = ColorHormigaBorde
                PrimerColorBoidDepredador = ColorHormigaDepredador
                SegundoColorBoidDepredador = ColorHormigaDepredadorTrasero
                ColorBordeBoidDepredador = ColorHormigaBordeDepredador
                ColorArea = ColorTierra
            Case Else
                PrimerColorBoid = ColorBoid
                SegundoColorBoid = ColorBoid
                ColorBordeBoid = ColorBoidBorde
                PrimerColorBoidDepredador = ColorBoidDepredador
                SegundoColorBoidDepredador = ColorBoidDepredador
                ColorBordeBoidDepredador = ColorBoidBordeDepredador
                ColorArea = ColorMaquina
        End Select

        'Configuramos el BackgroundWorker:
        AddHandler BGWorker.DoWork, AddressOf Iniciar
        ' Finalizado clears Calculando, which FormClosing waits on. BackgroundWorker raises this
        ' event on the thread that started it.
        AddHandler BGWorker.RunWorkerCompleted, AddressOf Finalizado
        ' A 1×1 transparent bitmap becomes an invisible cursor. While the simulation runs, only
        ' the drawn pointer circle marks the mouse.
        Dim MBVacio As New Bitmap(1, 1)
        Graphics.FromImage(MBVacio).Clear(Color.Transparent)
        CursorTransparente = New Cursor(MBVacio.GetHicon)

        ' The pens are made dashed once here and reused for every frame.
        LapizDiscontinuoBlanco.DashStyle = EstiloDiscontinuo
        LapizDiscontinuoNegro.DashStyle = EstiloDiscontinuo

        'Inicializamos las variables estándar: AreaConfort, VelocidadMax, distancia vision, número de Boids y de depredadores...
        NumTotalBoids = 96
        ' With no predators at load, the id draw below adds nothing. Predators come only from
        ' BTNAñadirDepredador.
        NumDepredadores = 0

        TamañoBoid = TamañoBoidOriginal
        ' Predators are 1.5 times larger, so the default size of 2 gives 3.
        TamañoBoidDepredador = TamañoBoid * EscalaDepredador

        ' The default size equals TamañoBoidOriginal (2 / 2), so the ratio starts at 1.
        RelacionTamaño = 1

        ' 4 matches TBRadioPuntero's default of 2, since the radius is 2 raised to the slider
        ' value.
        RadioPuntero = 4

        AreaConfort = AreaConfortOriginal
        AreaConfortDepredador = AreaConfortDepredadorOriginal

        ' 100 and 150 match the designer values of both range scroll bars.
        AlcanceVision = 100
        AlcanceVisionDepredador = 150

        ' For fish, size 2 gives a largest radius of 5.25 and eyes at 3.94. Predator size 3 gives
        ' 7.875 and 5.91.
        Dim RadioMayor As Single = DameRadioMayor(TipoBoid, TamañoBoid)
        Dim RadioMayorDepredador As Single = DameRadioMayor(TipoBoid, TamañoBoidDepredador)
        Dim PosOjos As Single = DamePosicionOjos(TipoBoid, TamañoBoid)
        Dim PosOjosDepredador As Single = DamePosicionOjos(TipoBoid, TamañoBoidDepredador)

        ' Vision range is counted from the eyes, not the centre, so 100 becomes 103.94 for a fish.
        AlcanceVision += PosOjos
        AlcanceVisionDepredador += PosOjosDepredador

        ' Anchor range is the fixed 120 plus the eye offset, for example 123.94.
        AlcanceVisionAnclaje = AlcanceVisionAnclajeOriginal + PosOjos
        AlcanceVisionAnclajeDepredador = AlcanceVisionAnclajeOriginal + PosOjosDepredador

        ' Comfort area is counted from the body edge: 8 + 5.25 = 13.25 for prey and 12 + 7.875 =
        ' 19.875 for predators.
        AreaConfort += RadioMayor
        AreaConfortDepredador += RadioMayorDepredador

        Select Case TipoBoid
            Case Boid.TipoBoid.HORMIGA
                FactorEvitar = FactorEvitarOriginalHormiga
                FactorCoincidir = FactorCoincidirOriginalHormiga
                FactorCohesion = FactorCohesionOriginalHormiga
                FactorRetorno = FactorRetornoOriginalHormiga
            Case Boid.TipoBoid.PEZ
                FactorEvitar = FactorEvitarOriginalPez
                FactorCoincidir = FactorCoincidirOriginalPez
                FactorCohesion = FactorCohesionOriginalPez
                FactorRetorno = FactorRetornoOriginalPez
            Case Boid.TipoBoid.AVE
                FactorEvitar = FactorEvitarOriginalAve
                FactorCoincidir = FactorCoincidirOriginalAve
                FactorCohesion = FactorCohesionOriginalAve
                FactorRetorno = FactorRetornoOriginalAve
            Case Else
                FactorEvitar = FactorEvitarOriginalBoid
                FactorCoincidir = FactorCoincidirOriginalBoid
                FactorCohesion = FactorCohesionOriginalBoid
                FactorRetorno = FactorRetornoOriginalBoid
        End Select

        FactorReaccion = FactorReaccionOriginal
        FactorMantenerTrayectoria = FactorMantenerTrayectoriaOriginal
        FactorInfluenciaTurbulencia = FactorInfluenciaTurbulenciaSuaveOriginal

        VelocidadMin = VelocidadMinOriginal
        VelocidadMax = VelocidadMaxOriginal
        VelocidadMaxDepredador = VelocidadMaxDepredadorOriginal

        ' 3π/2 is 270°, matching designer value 9 × 30°. π is 180°, matching the predator value 6
        ' × 30°.
        AnguloVisionRad = 3 * Math.PI / 2
        AnguloVisionRadDepredador = AnguloVisionAnclajeRad

        'Inicializamos la turbulencia.
        VientoActualDir = Rnd() * Math.PI * 2
        ' Wind starts with a random direction in [0, 2π) and a random speed in [0, 1).
        VientoActualVel = Rnd()

        VientoObjetivoDir = Rnd() * Math.PI * 2
        VientoObjetivoVel = Rnd()

        ' 0.02 is the soft change rate, matching RBTurbulenciaSuave being checked in the designer.
        VientoFactorCambio = 0.02

        ' Fish and birds stay 60 px inside, machines 40 px. Ants use -30, which lets them go 30 px
        ' beyond the canvas.
        Select Case TipoBoid
            Case Boid.TipoBoid.AVE, Boid.TipoBoid.PEZ
                MargenArea = MargenAireAgua
            Case Boid.TipoBoid.HORMIGA
                MargenArea = MargenTierra
            Case Else
                MargenArea = MargenMaquina
        End Select

        'Escogemos al azar los identificadores de los depredadores.
        NumDepredadores = Math.Min(NumDepredadores, NumTotalBoids)

        ' Distinct ids are drawn until the count is reached. The loop can end only because
        ' NumDepredadores was first clamped to NumTotalBoids.
        While IdDepredadores.Length < NumDepredadores
            ' CInt rounds to the nearest integer, so ids 0 and N - 1 come up half as often as the
            ' others.
            Dim NuevoId As Integer = CInt(Rnd() * (NumTotalBoids - 1))
            If Not IdDepredadores.Contains(NuevoId) Then
                ' The array grows by one. Its old Length is the new upper bound, which is filled
                ' right after.
                ReDim Preserve IdDepredadores(IdDepredadores.Length)
                IdDepredadores(IdDepredadores.Length - 1) = NuevoId
            End If
        End While

        'Inicializamos la lista de Boids.
        ListaBoids = New List(Of Boid)

        'Los píxeles del lienzo.
        DimensionesLienzo = PBLienzo.ClientSize

        ' The bitmap matches the canvas client area. GRLienzo draws into it for both the worker
        ' frames and the UI handlers.
        MBLienzo = New Bitmap(DimensionesLienzo.Width, DimensionesLienzo.Height)
        GRLienzo = Graphics.FromImage(MBLienzo)

        GRLienzo.Clear(ColorArea)
        ' The PictureBox shows this same bitmap, so later drawing appears once Image is assigned
        ' again.
        PBLienzo.Image = MBLienzo

        GBDepredadores.Text = Recursos.GetString("FRMBoids_Depredadores", CIRecursos) & ": " & NumDepredadores
        ' The label shows live prey out of all prey, for example 96 of 96 at load.
        GBPresas.Text = Recursos.GetString("FRMBoids_Presas", CIRecursos) & ": " & (NumTotalBoids - NumDepredadores - NumBajas) & " " & Recursos.GetString("General_De", CIRecursos) & " " & (NumTotalBoids - NumDepredadores)

        ' The attack box needs at least one predator and one live prey.
        CHKIniciarAtaque.Enabled = NumDepredadores > 0 AndAlso NumTotalBoids - NumDepredadores - NumBajas > 0

        'Inicializamos los Tooltips:
        TTInfo.ShowAlways = False
        TTInfo.UseFading = True

    End Sub

    ''' <summary>
    ''' Método que ejecuta las iteraciones en el hilo secundario atado al BackgroundWorker.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub Iniciar(sender As Object, e As DoWorkEventArgs)
        Calculando = True

        While Iniciado
            'Al empezar cada frame no hay líder ni reducción de velocidad.
            Dim Lider As Boid = Nothing
            ' Lider and ReducirVel are declared once per frame, not once per boid. Both are reset
            ' for each bird in the migration branch, so a value set by one bird scales only that
            ' bird's speed cap.
            Dim ReducirVel As Single = 1

            'Calculamos el movimiento de cada Boid activo y lo movemos hacia su siguiente posición.
            Dim MargenAbs As Integer = Math.Abs(MargenArea)

            ' The For upper bound is read once, so boids added during a frame are first processed
            ' in the next frame.
            For e1 As Integer = 0 To ListaBoids.Count - 1
                Dim B1 As Boid = ListaBoids(e1)
                ' Boids that are captured or removed are only flagged inactive and stay in the
                ' list. List indices must stay fixed because Boid.Id, LiderId and IdDepredadores
                ' all refer to positions in ListaBoids.
                If B1.Activo Then
                    Dim DistX As Single = 0
                    Dim DistY As Single = 0
                    Dim DistAbs As Single = 0
                    Dim DistPosX As Single = 0
                    Dim DistPosY As Single = 0
                    Dim DistVx As Single = 0
                    Dim DistVy As Single = 0
                    Dim CentroX As Single = 0
                    Dim CentroY As Single = 0
                    Dim NumVecinos As Single = 0
                    Dim SeparacionBoids As Single = 0
                    Dim TamañoB2 As Single = 0
                    Dim MiAlcanceVision As Integer
                    Dim AlcanceVisionRad As Single
                    Dim DistLiderX As Single
                    Dim DistLiderY As Single
                    Dim DistanciaLider As Single
                    Dim PausaGuardada As Integer

                    ' Three cases. Birds with migration use the fixed anchor range and angle. Ants
                    ' with inspection keep their countdown. Everyone else, inspecting ants too, uses
                    ' the per-role values from the sliders.
                    If CHKReglaEspecial.Checked AndAlso TipoBoid = Boid.TipoBoid.AVE Then
                        'Este sector solo comprende a las aves: migración con líder y en formación en V.
                        MiAlcanceVision = CInt(If(B1.Depredador, AlcanceVisionAnclajeDepredador, AlcanceVisionAnclaje))
                        Select Case B1.Anclaje
                            Case 0
                                'Si no hay anclaje estándar
                                AlcanceVisionRad = 3 * Math.PI / 4
                            Case Else
                                'Si hay anclaje la predicción de trayectoria nos hace mirar hacia 180 º (detrás)
                                AlcanceVisionRad = AnguloVisionAnclajeRad
                        End Select
                        Lider = Nothing
                        ReducirVel = 1
                        DistLiderX = 0
                        DistLiderY = 0
                        ' The best leader distance starts at the vision range, so only birds
                        ' nearer than that range can become the leader.
                        DistanciaLider = MiAlcanceVision

                    ElseIf CHKReglaEspecial.Checked AndAlso TipoBoid = Boid.TipoBoid.HORMIGA Then
                        'Este sector solo comprende a las hormigas: inspección con frenado.
                        'Guardamos el valor del control de pausa
                        PausaGuardada = B1.CuentaAtrasPausa
                        MiAlcanceVision = CInt(If(B1.Depredador, AlcanceVisionDepredador, AlcanceVision))
                        AlcanceVisionRad = If(B1.Depredador, AnguloVisionRadDepredador, AnguloVisionRad)
                    Else
                        ' Predators use their own range and angle. CInt rounds the range, for
                        ' example 103.94 → 104.
                        MiAlcanceVision = CInt(If(B1.Depredador, AlcanceVisionDepredador, AlcanceVision))
                        AlcanceVisionRad = If(B1.Depredador, AnguloVisionRadDepredador, AnguloVisionRad)
                    End If

                    ' Every active pair is tested, so 96 boids mean 9120 checks per frame.
                    For e2 As Integer = 0 To ListaBoids.Count - 1
                        Dim B2 As Boid = ListaBoids(e2)
                        'Comparamos con cada uno restantes
                        If e1 <> e2 AndAlso B2.Activo Then
                            'Si B1 tiene a B2 a la vista
                            TamañoB2 = If(B2.Depredador, TamañoBoidDepredador, TamañoBoid)
                            ' B2's size is passed so the test can account for the other body as
                            ' drawn.
                            If B1.OtroALaVista(B2.X, B2.Y, TamañoB2, AlcanceVisionRad, MiAlcanceVision) Then
                                'Si hay otro Boid a la vista las hormigas no avanzan la cuenta atrás de la pausa.
                                If TipoBoid = Boid.TipoBoid.HORMIGA AndAlso CHKReglaEspecial.Checked Then
                                    ' A neighbour in sight resets the countdown to its value at
                                    ' the start of this boid's step.
                                    B1.CuentaAtrasPausa = PausaGuardada
                                End If

                                'Calculamos el área de confort según el tipo de ambos Boids.
                                If CHKSeparacion.Checked OrElse (CHKReglaEspecial.Checked AndAlso TipoBoid = Boid.TipoBoid.AVE) Then
                                    ' SeparacionBoids is also computed when migration is on
                                    ' without separation, because the slot distance depends on it.
                                    If B1.Depredador AndAlso B2.Depredador Then
                                        SeparacionBoids = AreaConfortDepredador
                                    ElseIf B1.Depredador AndAlso Not B2.Depredador Then
                                        SeparacionBoids = AreaConfort
                                    Else
                                        SeparacionBoids = AreaConfort
                                    End If
                                End If

                                'Separación:
                                If CHKSeparacion.Checked Then
                                    'Durante el ataque los depredadores se separan más entre sí y se acercan más a las presas.
                                    'Sin ataque las presas se separan menos entre sí cuando hay depredadores.
                                    If B1.Depredador AndAlso B2.Depredador Then
                                        ' During an attack, predators keep twice the predator
                                        ' comfort distance from each other, for example 19.875 →
                                        ' 39.75 px.
                                        If CHKIniciarAtaque.Checked Then
                                            SeparacionBoids *= 2
                                        End If
                                    ElseIf B1.Depredador AndAlso Not B2.Depredador Then
                                        If CHKIniciarAtaque.Checked Then
                                            ' During an attack, predators tolerate prey at half
                                            ' the distance, for example 13.25 → 6.625 px.
                                            SeparacionBoids /= 2
                                        End If
                                    ElseIf NumDepredadores > 0 Then
                                        ' This branch covers every case where B1 is prey. Prey
                                        ' bunch to half spacing while predators exist and no
                                        ' attack is on, except ants.
                                        If Not CHKIniciarAtaque.Checked AndAlso TipoBoid <> Boid.TipoBoid.HORMIGA Then
                                            SeparacionBoids /= 2
                                        End If
                                    End If

                                    'Calculamos y comprobamos la distancia que hay entre ambos.
                                    DistX = B2.X - B1.X
                                    DistY = B2.Y - B1.Y
                                    ' Straight-line distance between centres.
                                    DistAbs = Math.Sqrt(DistX ^ 2 + DistY ^ 2)

                                    If DistAbs < SeparacionBoids Then
                                        ' The offsets away from each too-close neighbour are added
                                        ' up. A neighbour 5 px to the right adds -5, which is
                                        ' -0.25 Vx with FactorEvitar 0.05.
                                        DistPosX += (B1.X - B2.X)
                                        DistPosY += (B1.Y - B2.Y)
                                    End If
                                End If

                                ' Eliminated boids still keep their distance but stop aligning and
                                ' cohering, so they drift away from the flock.
                                If Not B1.Eliminado Then
                                    'Alineación:
                                    'Acumulamos la velocidad de los vecinos para que todos vayan hacia el mismo lugar creando grupos.
                                    If CHKAlineacion.Checked Then
                                        DistVx += B2.Vx
                                        DistVy += B2.Vy
                                    End If

                                    'Cohesión:
                                    'Acumulamos las posiciones de los vecinos para acercarnos lentamente a su centro.
                                    If CHKCohesion.Checked Then
                                        CentroX += B2.X
                                        CentroY += B2.Y
                                    End If
                                End If

                                'Contamos los vecinos a la vista.
                                If CHKAlineacion.Checked OrElse CHKCohesion.Checked Then
                                    ' NumVecinos counts every neighbour in sight whenever
                                    ' alignment or cohesion is on. It is used as the divisor of
                                    ' both averages below.
                                    NumVecinos += 1
                                End If

                                'Regla especial.
                                If CHKReglaEspecial.Checked AndAlso TipoBoid = Boid.TipoBoid.AVE AndAlso B2.LiderId <> B1.Id Then
                                    'Buscamos al Boid "líder" más cercano en el rango
                                    DistLiderX = B2.X - B1.X
                                    DistLiderY = B2.Y - B1.Y
                                    Dim DistanciaActual As Single = Math.Sqrt(DistLiderX ^ 2 + DistLiderY ^ 2)

                                    ' Boids that already follow B1, where B2.LiderId = B1.Id, are
                                    ' excluded above, so two birds never pick each other. A
                                    ' candidate wins when its distance minus its size beats the
                                    ' best raw distance so far. DistanciaLider then stores that
                                    ' raw distance.
                                    If DistanciaActual - TamañoB2 < DistanciaLider Then
                                        DistanciaLider = DistanciaActual
                                        Lider = B2
                                    End If
                                End If
                            End If
                        End If
                    Next

                    'Aplicamos las 3 reglas anteriores.
                    If CHKSeparacion.Checked Then
                        'Separación: separamos cada Boid un poco.
                        B1.Vx += DistPosX * FactorEvitar
                        B1.Vy += DistPosY * FactorEvitar
                    End If

                    ' Both averages need at least one neighbour, so division by zero cannot happen
                    ' here.
                    If NumVecinos > 0 Then
                        'Alineación: intentamos que sigan la dirección general de la bandada.
                        If CHKAlineacion.Checked Then
                            ' Steers a fraction of the way toward the neighbours' mean velocity.
                            ' With mean Vx 4, own Vx 2 and factor 0.05, Vx gains 0.1.
                            DistVx /= NumVecinos
                            DistVy /= NumVecinos
                            B1.Vx += (DistVx - B1.Vx) * FactorCoincidir
                            B1.Vy += (DistVy - B1.Vy) * FactorCoincidir
                        End If

                        'Cohesión: migración de la trayectoria hacia el centro de la bandada.
                        If CHKCohesion.Checked Then
                            ' The centre is the neighbours' mean position. With the centre 50 px
                            ' ahead and factor 0.0005, the boid gains 0.025 px per frame.
                            CentroX /= NumVecinos
                            CentroY /= NumVecinos
                            B1.Vx += (CentroX - B1.X) * FactorCohesion
                            B1.Vy += (CentroY - B1.Y) * FactorCohesion
                        End If
                    End If


                    'Comprobamos la regla especial: si es hormiga la velocidad varía y si es ave la dirección.
                    If CHKReglaEspecial.Checked AndAlso Not B1.Eliminado Then
                        ' The special rule is skipped for eliminated boids so they can leave
                        ' freely.
                        If TipoBoid = Boid.TipoBoid.AVE Then
                            'Diseñamos el panal, la formación en V detrás del líder más cercano.
                            If Not IsNothing(Lider) AndAlso B1.OtroALaVista(Lider.X, Lider.Y, TamañoB2, 2 * Math.PI, MiAlcanceVision) AndAlso B1.DireccionRelativa(Lider.X, Lider.Y, Lider.Vx, Lider.Vy) = 1 Then
                                'Registramos al ancla que vamos a seguir.
                                B1.LiderId = Lider.Id
                                ' A first follower takes its side from ObjetoDivisado, which
                                ' returns -1, 0 or 1 as in the obstacle code below. Later
                                ' followers copy the leader's non-zero Anclaje, so every bird in a
                                ' chain keeps the same sign of formation angle.
                                B1.Anclaje = If(Lider.Anclaje = 0, B1.ObjetoDivisado(Lider.X, Lider.Y, TamañoBoid, AlcanceVisionRad, MiAlcanceVision), Lider.Anclaje)

                                ' The slot distance is four comfort areas. For a fish-sized
                                ' default bird, that is 4 × 13.25 = 53 px.
                                Dim DistanciaPanal As Single = SeparacionBoids * 4

                                'Dirección hacia la posición en el panal.
                                Dim AnguloLider As Single = Math.Atan2(DistLiderY, DistLiderX)
                                ' Anclaje of ±1 offsets the target by ±45° from the line to the
                                ' leader, one sign for each arm of the V.
                                Dim AnguloFormacion As Single = AnguloFormacionVRad * B1.Anclaje
                                Dim Angulo As Single = AnguloLider - AnguloFormacion

                                ' Cos and Sin give the unit heading from the leader line, rotated
                                ' by the formation angle. ReducirVel is then set to DistanciaLider
                                ' / DistanciaPanal. With DistanciaPanal 53, a bird 106 px from its
                                ' leader gets 2, which doubles its speed cap at the clamp below.
                                ' At 26.5 px it gets 0.5, which halves the cap, so the bird closes
                                ' the gap and then waits.
                                Dim DestinoPanalX As Single = Math.Cos(Angulo)
                                Dim DestinoPanalY As Single = Math.Sin(Angulo)

                                'El movimiento hacia el panal es proporcional a la distancia al líder.
                                ReducirVel = DistanciaLider / DistanciaPanal

                                'Vectorizamos la dirección hacia la posición del panal
                                Dim DistanciaDestino As Single = Math.Sqrt(DestinoPanalX ^ 2 + DestinoPanalY ^ 2)
                                ' Cos² + Sin² is 1, so DistanciaDestino is 1 up to rounding. These
                                ' normalised components equal DestinoPanalX and DestinoPanalY.
                                Dim ComponenteXNormalizada As Single = DestinoPanalX / DistanciaDestino
                                Dim ComponenteYNormalizada As Single = DestinoPanalY / DistanciaDestino

                                'Ponemos la distancia a la que nos debemos mover con el líder.
                                Dim MoverCerca As Single = ComponenteXNormalizada * ReducirVel * DistanciaDestino
                                ' With DistanciaDestino equal to 1, the two moves are Cos(Angulo)
                                ' * ReducirVel and Sin(Angulo) * ReducirVel. They are the x and y
                                ' pushes toward the slot behind the leader.
                                Dim MoverLejos As Single = ComponenteYNormalizada * ReducirVel * DistanciaDestino

                                'Sumamos las coordenadas con sus distancias y calculamos la posición en el panal.
                                Dim DestinoXPanal As Single = B1.Vx + MoverCerca
                                Dim DestinoYPanal As Single = B1.Vy + MoverLejos

                                ' Blending 90 % old velocity with 10 % of velocity-plus-move works
                                ' out to V + 0.1 * move. For ReducirVel 2, the bird gains at most
                                ' 0.2 px per frame toward its slot, so the V reshapes over many
                                ' frames.
                                B1.Vx = 0.9 * B1.Vx + 0.1 * DestinoXPanal
                                B1.Vy = 0.9 * B1.Vy + 0.1 * DestinoYPanal
                            Else
                                'Reseteamos el líder si ha dejado de estar en la línea de vista.
                                B1.Anclaje = 0
                                ' Clearing both fields lets the bird choose a new leader next
                                ' frame. With Anclaje back at 0, it also returns to the 135°
                                ' unanchored view.
                                B1.LiderId = -1
                            End If
                        ElseIf TipoBoid = Boid.TipoBoid.HORMIGA Then
                            ' The countdown only runs under the special rule. When it reaches 0 it
                            ' restarts at 100 plus up to 600. An ant therefore moves normally for
                            ' 0–600 frames and then brakes over the last 100.
                            If B1.CuentaAtrasPausa > 0 Then
                                B1.CuentaAtrasPausa -= 1
                            End If
                            ' The restart happens in the same frame the count reaches 0. The
                            ' braking step below therefore never sees 0, and its smallest factor
                            ' is 1/100.
                            If B1.CuentaAtrasPausa = 0 Then
                                B1.CuentaAtrasPausa = InicioFrenado + Rnd() * 600
                            End If
                        End If
                    End If


                    'Reacción de los Boids al cursor.
                    If CoordenadasCursor.X > 0 Then
                        ' MouseLeave parks the cursor at negative X, so any reaction requires X >
                        ' 0. The column x = 0 is also ignored.
                        If TipoCursor = ModoCursor.INTERES OrElse TipoCursor = ModoCursor.PANICO Then
                            ' The cursor is tested with B1's own view cone and range, with the
                            ' pointer radius as its size.
                            If B1.OtroALaVista(CoordenadasCursor.X, CoordenadasCursor.Y, RadioPuntero, AlcanceVisionRad, MiAlcanceVision) Then
                                DistX = CoordenadasCursor.X - B1.X
                                DistY = CoordenadasCursor.Y - B1.Y
                                ' INTERES uses +1 to attract and PANICO uses -1 to repel. A cursor
                                ' 50 px to the right changes Vx by ±2 before the clamp.
                                B1.Vx += DistX * FactorReaccion * If(TipoCursor = ModoCursor.INTERES, 1, -1)
                                B1.Vy += DistY * FactorReaccion * If(TipoCursor = ModoCursor.INTERES, 1, -1)
                            End If
                        ElseIf TipoCursor = ModoCursor.OBSTACULO Then
                            'Simulamos la presencia de un objeto en el plano.
                            'Comprobamos si el obstáculo está en el rango de visión del Boid y hacia qué lado lo ve.
                            Dim ObjetoNum As Integer = B1.ObjetoDivisado(CoordenadasCursor.X, CoordenadasCursor.Y, RadioPuntero, AlcanceVisionRad, MiAlcanceVision * 0.5)
                            Dim Longitud As Single
                            Dim AjusteX As Single
                            Dim AjusteY As Single
                            Dim CambioRumbo As Single
                            Dim Norma As Single
                            ' The obstacle is looked for within half the vision range, for example
                            ' 104 → 52 px. ObjetoNum is 0 when the obstacle is not seen, and -1 or
                            ' 1 tells which side it is on.
                            If ObjetoNum = 0 Then
                                'No hay obstáculo a la vista
                                If B1.ObservandoObstaculo Then
                                    'Recuperamos la trayectoria original con un pequeño ajuste.
                                    B1.Vx = B1.TrayectoriaOriginalX + (Rnd() - 0.5) * 0.1
                                    ' The heading saved when the obstacle was first seen comes
                                    ' back, plus a jitter of up to ±0.05 px per frame on each
                                    ' axis, so boids that shared a heading split again.
                                    B1.Vy = B1.TrayectoriaOriginalY + (Rnd() - 0.5) * 0.1
                                    B1.ObservandoObstaculo = False
                                End If
                            Else
                                ' The velocity is saved only at first sighting. Every later frame
                                ' steers relative to that original heading, so turns do not build
                                ' up frame after frame.
                                If Not B1.ObservandoObstaculo Then
                                    'Registramos el estado actual.
                                    B1.TrayectoriaOriginalX = B1.Vx
                                    B1.TrayectoriaOriginalY = B1.Vy
                                    'Y activamos la observación, para recordar si perdía la vista del obstáculo
                                    B1.ObservandoObstaculo = True
                                End If
                                'Si hay vista del obstáculo, recalculamos la trayectoria
                                DistX = B1.X - CoordenadasCursor.X
                                DistY = B1.Y - CoordenadasCursor.Y
                                ' Longitud is the distance from B1 to the edge of the pointer
                                ' circle, not to its centre.
                                Longitud = Math.Sqrt(DistX ^ 2 + DistY ^ 2) - RadioPuntero
                                AjusteX = 0
                                AjusteY = 0
                                If ObjetoNum = -1 Then
                                    'Giramos en un sentido.
                                    AjusteX = DistY
                                    ' (DistY, -DistX) is perpendicular to the line from the cursor
                                    ' to the boid. The other branch uses the opposite
                                    ' perpendicular, so the boid turns away along the side it sees
                                    ' the obstacle on.
                                    AjusteY = -DistX
                                ElseIf ObjetoNum = 1 Then
                                    'Giramos en el sentido contrario.
                                    AjusteX = -DistY
                                    AjusteY = DistX
                                End If
                                'El cambio de rumbo es proporcional a la cercanía del obstáculo.
                                CambioRumbo = (1 - Longitud / (MiAlcanceVision / 2))
                                ' CambioRumbo is 1 - Longitud / (MiAlcanceVision / 2). With range
                                ' 104 it is 1 at the circle edge, 0.5 at 26 px and 0 at 52 px. The
                                ' tangent is added to the original heading, which is weighted by
                                ' FactorMantenerTrayectoria (4 at default size).
                                AjusteX = B1.TrayectoriaOriginalX * FactorMantenerTrayectoria + AjusteX * CambioRumbo
                                AjusteY = B1.TrayectoriaOriginalY * FactorMantenerTrayectoria + AjusteY * CambioRumbo
                                ' Only the direction changes. The adjusted vector is normalised
                                ' and then given the length of the saved heading, so passing an
                                ' obstacle never changes speed.
                                Norma = Math.Sqrt((AjusteX * AjusteX) + (AjusteY * AjusteY))
                                AjusteX /= Norma
                                AjusteY /= Norma
                                Dim Recupera As Single = Math.Sqrt((B1.TrayectoriaOriginalX) ^ 2 + (B1.TrayectoriaOriginalY) ^ 2)
                                B1.Vx = Recupera * AjusteX
                                B1.Vy = Recupera * AjusteY
                            End If
                        End If
                    End If

                    If NumDepredadores > 0 Then
                        ' Role in this block comes from IdDepredadores (list indices), not from
                        ' B1.Depredador. The two must stay in agreement.
                        If Not IdDepredadores.Contains(e1) Then
                            'Las presas huyen de los depredadores que tienen a la vista.
                            Dim IdDepredador As Integer = -1
                            For e2 As Integer = 0 To IdDepredadores.Length - 1
                                IdDepredador = IdDepredadores(e2)
                                ' Prey use their own default angle and range here, not the
                                ' migration anchor values.
                                If ListaBoids(IdDepredador).Activo AndAlso B1.OtroALaVista(ListaBoids(IdDepredador).X, ListaBoids(IdDepredador).Y, TamañoBoidDepredador, AnguloVisionRad, AlcanceVision) Then
                                    DistX = ListaBoids(IdDepredador).X - B1.X
                                    DistY = ListaBoids(IdDepredador).Y - B1.Y
                                    ' The flee push is proportional to distance. A predator 80 px
                                    ' away adds 3.2 px per frame before the clamp.
                                    B1.Vx += DistX * -FactorReaccion
                                    B1.Vy += DistY * -FactorReaccion
                                End If
                            Next
                        ElseIf CHKIniciarAtaque.Checked Then
                            'Los depredadores persiguen a las presas que tienen a la vista.
                            Dim B2 As Boid = Nothing
                            For e2 As Integer = 0 To ListaBoids.Count - 1
                                B2 = ListaBoids(e2)
                                ' Predators chase only active non-predators that lie inside the
                                ' predator's own angle and range.
                                If B2.Activo AndAlso Not B2.Depredador AndAlso B1.OtroALaVista(B2.X, B2.Y, TamañoBoid, AnguloVisionRadDepredador, AlcanceVisionDepredador) Then
                                    'Miramos si la presa está lo bastante cerca para atraparla.
                                    DistX = B2.X - B1.X
                                    DistY = B2.Y - B1.Y
                                    DistAbs = Math.Sqrt(DistX ^ 2 + DistY ^ 2)
                                    ' Capture happens when the centres are within the predator's
                                    ' size, which is 3 px at the default size.
                                    If DistAbs <= TamañoBoidDepredador Then
                                        'Ha atrapado a la presa y la desactiva para no contar más.
                                        B2.Activo = False
                                        ' A captured prey stays in the list as inactive and counts
                                        ' only in NumBajas.
                                        NumBajas += 1
                                        ' The prey label is not touched here. The flag asks for
                                        ' one label update per frame after drawing.
                                        ActualizarBajas = True
                                        ' Invoke blocks this worker until the UI thread sets the
                                        ' button, because controls may be changed only on their
                                        ' own thread.
                                        Invoke(Sub()
                                                   BTNEliminar.Enabled = NumTotalBoids - NumDepredadores - NumBajas > 0
                                               End Sub)
                                    End If

                                    'Hace que vaya detrás de la presa hasta engancharla
                                    DistX = B2.X - B1.X
                                    DistY = B2.Y - B1.Y
                                    ' The pull is summed over every prey in sight, so several prey
                                    ' draw the predator toward their combined offset.
                                    B1.Vx += DistX * FactorReaccion
                                    B1.Vy += DistY * FactorReaccion
                                End If
                            Next
                        End If
                    End If

                    ' Strong wind adds up to 1 px per frame on each axis and soft wind adds up to
                    ' 0.1, both scaled by RelacionTamaño.
                    If CHKTurbulencia.Checked Then
                        'Un viento leve afecta a las trayectorias de los Boids.
                        B1.Vx += VientoActualVelX * FactorInfluenciaTurbulencia
                        B1.Vy += VientoActualVelY * FactorInfluenciaTurbulencia
                    End If

                    'Esta sección debe ir al final ya que usa dos velocidades simultáneas tanto en dirección X como en Y,
                    'y es necesario calcular el módulo de ambas y acotar el módulo entre VelocidadMin y VelocidadMax.
                    Dim Modulo As Single = Math.Sqrt(B1.Vx ^ 2 + B1.Vy ^ 2)
                    ' The cap is multiplied by ReducirVel, which is 1 unless the migration branch
                    ' has changed it for this bird.
                    Dim VelocidadActual As Single = If(B1.Depredador, VelocidadMaxDepredador, VelocidadMax) * ReducirVel

                    ' Clamp example: velocity (6, 8) has modulus 10 > 6, so it becomes (3.6, 4.8).
                    ' A modulus of 1.5 below VelocidadMin 3 is scaled up to 3 with the same
                    ' direction.
                    If Modulo > VelocidadActual Then
                        'Normalizamos
                        B1.Vx /= Modulo
                        B1.Vy /= Modulo

                        'Ponemos la velocidad al máximo.
                        B1.Vx *= VelocidadActual
                        B1.Vy *= VelocidadActual
                    ElseIf Modulo < VelocidadMin Then
                        'Normalizamos
                        B1.Vx /= Modulo
                        ' Here the vector is stretched up to VelocidadMin along its current
                        ' direction.
                        B1.Vy /= Modulo

                        'Ponemos la velocidad al mínimo.
                        B1.Vx *= VelocidadMin
                        B1.Vy *= VelocidadMin
                    End If

                    'Regla especial:
                    If Not B1.Eliminado AndAlso CHKReglaEspecial.Checked AndAlso TipoBoid = Boid.TipoBoid.HORMIGA AndAlso B1.CuentaAtrasPausa <= InicioFrenado Then
                        'Inspección de las hormigas.
                        If B1.CuentaAtrasPausa = InicioFrenado Then
                            'Escogemos una dirección al azar para crear una trayectoria diferente a cada hormiga.
                            Dim Rand As Single = (Rnd() * 2 - 1) * AlcanceVisionRad / 2
                            ' At exactly InicioFrenado the ant picks a random heading within ±half
                            ' its vision angle. It also gets a unit velocity, so braking starts
                            ' from 1 px per frame.
                            Dim Angulo As Single = Math.Atan2(B1.Vy, B1.Vx) + Rand

                            B1.Vx = Math.Cos(Angulo)
                            B1.Vy = Math.Sin(Angulo)
                        End If

                        'La frenamos poco a poco según avanza la cuenta atrás.
                        Dim Frenada As Single = B1.CuentaAtrasPausa / InicioFrenado

                        ' Braking runs after the speed clamp, so it can take the ant below
                        ' VelocidadMin. A count of 50 gives half speed.
                        B1.Vx *= Frenada
                        B1.Vy *= Frenada
                    End If

                    'Retorno según hayan llegado al área establecida.
                    If CHKActivarLimites.Checked AndAlso Not B1.Eliminado Then
                        ' Ordinary return is a fixed push of FactorRetorno per frame while inside
                        ' the margin band. For ants MargenArea is -30, so the push starts only 30
                        ' px outside the canvas.
                        If B1.X < MargenArea Then
                            B1.Vx += FactorRetorno
                        ElseIf DimensionesLienzo.Width - MargenArea < B1.X Then
                            B1.Vx -= FactorRetorno
                        End If

                        If DimensionesLienzo.Height - MargenArea < B1.Y Then
                            B1.Vy -= FactorRetorno
                        ElseIf B1.Y < MargenArea Then
                            B1.Vy += FactorRetorno
                        End If

                        ' Left and top use the overshoot itself: at X = -15 with FactorRetorno 1
                        ' and MargenAbs 60, Vx grows by 0.25.
                        If B1.X < 0 Then
                            FactorRetornoFuerte = B1.X * FactorRetorno / MargenAbs
                            B1.Vx -= FactorRetornoFuerte
                        ElseIf DimensionesLienzo.Width < B1.X Then
                            ' Right and bottom use the full coordinate, not the overshoot. With
                            ' width 800, margin 60 and X 810, this subtracts 810 / 740 ≈ 1.09 from
                            ' Vx.
                            FactorRetornoFuerte = B1.X * FactorRetorno / (DimensionesLienzo.Width - MargenAbs)
                            B1.Vx -= FactorRetornoFuerte
                        End If

                        If DimensionesLienzo.Height < B1.Y Then
                            FactorRetornoFuerte = B1.Y * FactorRetorno / (DimensionesLienzo.Height - MargenAbs)
                            B1.Vy -= FactorRetornoFuerte
                        ElseIf B1.Y < 0 Then
                            FactorRetornoFuerte = B1.Y * FactorRetorno / MargenAbs
                            B1.Vy -= FactorRetornoFuerte
                        End If
                    End If

                    ' Eliminated boids skip the limit push and the wrap-around, so they drift off.
                    ' They are turned inactive only once they touch or cross the canvas edge.
                    If B1.Eliminado AndAlso (B1.X <= 0 OrElse B1.X >= DimensionesLienzo.Width OrElse B1.Y <= 0 OrElse B1.Y >= DimensionesLienzo.Height) Then
                        'Si ha atravesado un límite y está eliminado lo borramos.
                        B1.Activo = False
                        If B1.Depredador Then
                            ' A removal lowers NumTotalBoids, while a capture only raises
                            ' NumBajas. The predator's index stays in IdDepredadores, and the
                            ' Activo test in the flee loop skips it.
                            NumTotalBoids -= 1
                            NumDepredadores -= 1
                            Invoke(Sub()
                                       GBDepredadores.Text = Recursos.GetString("FRMBoids_Depredadores", CIRecursos) & ": " & NumDepredadores
                                       If NumDepredadores = 0 Then
                                           BTNEliminarDepredador.Enabled = False
                                           CHKIniciarAtaque.Checked = False
                                           CHKIniciarAtaque.Enabled = False
                                           BTNLimpiar.Enabled = BTNEliminar.Enabled Or BTNEliminarDepredador.Enabled
                                       End If
                                   End Sub)
                        Else
                            ' This subtracts only from the total. Prey shown is still
                            ' NumTotalBoids - NumDepredadores - NumBajas.
                            NumTotalBoids -= 1
                            Invoke(Sub()
                                       GBPresas.Text = Recursos.GetString("FRMBoids_Presas", CIRecursos) & ": " & (NumTotalBoids - NumDepredadores - NumBajas) & " " & Recursos.GetString("General_De", CIRecursos) & " " & (NumTotalBoids - NumDepredadores)
                                       If NumTotalBoids - NumDepredadores - NumBajas = 0 Then
                                           CHKIniciarAtaque.Checked = False
                                           CHKIniciarAtaque.Enabled = False
                                           BTNEliminar.Enabled = False
                                           BTNLimpiar.Enabled = BTNEliminar.Enabled Or BTNEliminarDepredador.Enabled
                                       End If
                                   End Sub)
                        End If
                    End If

                    'Actualizamos la posición si no se ha eliminado.
                    If B1.Activo Then
                        ' Position moves by one velocity step per frame, after all forces and the
                        ' clamp.
                        B1.X += B1.Vx
                        B1.Y += B1.Vy

                        'Teletransportamos el Boid al borde contrario si no están activados los límites.
                        If Not CHKActivarLimites.Checked AndAlso Not B1.Eliminado Then
                            ' Wrap-around uses Width - 1 as the span. With width 800, X = 802
                            ' becomes 3 and X = -4 becomes 795.
                            If B1.X > DimensionesLienzo.Width - 1 Then
                                B1.X = B1.X - (DimensionesLienzo.Width - 1)
                            End If
                            If B1.X < 0 Then
                                B1.X = (DimensionesLienzo.Width - 1) + B1.X
                            End If
                            If B1.Y > DimensionesLienzo.Height - 1 Then
                                B1.Y = B1.Y - (DimensionesLienzo.Height - 1)
                            End If
                            If B1.Y < 0 Then
                                B1.Y = (DimensionesLienzo.Height - 1) + B1.Y
                            End If
                        End If
                    End If
                End If
            Next


            'Si actuamos con la turbulencia la cambiamos paso a paso hasta llegar al objetivo y escoger otro.
            'La dirección de la turbulencia siempre está comprendida entre 0 y 2 pi.
            If CHKTurbulencia.Checked Then
                ' Once the current direction is within 0.01 rad of the target, a new random target
                ' is drawn. This keeps the wind wandering.
                If Math.Abs(VientoActualDir - VientoObjetivoDir) < 0.01 Then
                    VientoObjetivoDir = Rnd() * Math.PI * 2
                End If
                ' Sign times Abs is just the difference, so each frame covers 2 % (soft) or 6 %
                ' (strong) of the remaining gap. A 1 rad gap moves 0.02 rad on the first soft
                ' frame. The gap is not wrapped, so going from 6.2 to 0.1 turns through the
                ' numeric difference.
                VientoFactorCambioDir = Math.Sign(VientoObjetivoDir - VientoActualDir) * Math.Abs(VientoObjetivoDir - VientoActualDir) * VientoFactorCambio
                ' Adding 2π before Mod keeps the direction in [0, 2π) even when the step is
                ' negative. For example, 0.01 - 0.02 becomes 6.2732.
                VientoActualDir = (VientoActualDir + VientoFactorCambioDir + 2 * Math.PI) Mod (2 * Math.PI)

                'La velocidad de la turbulencia está comprendida siempre entre 0 y 1.
                If Math.Abs(VientoActualVel - VientoObjetivoVel) < 0.01 Then
                    VientoObjetivoVel = Rnd()
                End If
                VientoFactorCambioVel = Math.Sign(VientoObjetivoVel - VientoActualVel) * Math.Abs(VientoObjetivoVel - VientoActualVel) * VientoFactorCambio
                ' Wind speed is clamped to 0–1 so the wind effect per frame is at most
                ' FactorInfluenciaTurbulencia px on each axis.
                VientoActualVel = Math.Max(0, Math.Min(1, VientoActualVel + VientoFactorCambioVel))

                'Calculamos la dirección final.
                VientoActualVelX = VientoActualVel * Math.Cos(VientoActualDir)
                VientoActualVelY = VientoActualVel * Math.Sin(VientoActualDir)
            End If

            ' All drawing goes through Invoke, so the bitmap is only drawn on the UI thread while
            ' the worker waits.
            Invoke(Sub()
                       'Borramos todos los dibujos del frame actual.
                       GRLienzo.Clear(ColorArea)

                       If CHKTurbulencia.Checked AndAlso CHKMostrarTurbulencia.Checked Then
                           'Dibujamos la turbulencia en el lienzo.
                           DibujaTurbulencia(GRLienzo, VientoActualDir, VientoActualVel)
                       End If

                       'Escogemos la brocha del puntero del cursor.
                       Select Case True
                           ' Select Case True takes the first checked radio. Desactivado leaves no
                           ' brush, so no pointer circle is drawn.
                           Case RBInteres.Checked
                               BrochaActual = BrochaVerde
                           Case RBPanico.Checked
                               BrochaActual = BrochaRoja
                           Case RBObstaculo.Checked
                               BrochaActual = BrochaGris
                           Case Else
                               BrochaActual = Nothing
                       End Select

                       If Not IsNothing(BrochaActual) Then
                           ' Antialiasing is switched on only for the pointer circle. The boids
                           ' are drawn aliased while running for speed.
                           GRLienzo.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                           'Dibujamos el puntero del cursor como un círculo.
                           GRLienzo.FillEllipse(BrochaActual, New Rectangle(CoordenadasCursor.X - RadioPuntero, CoordenadasCursor.Y - RadioPuntero, RadioPuntero * 2, RadioPuntero * 2))

                           GRLienzo.DrawEllipse(Pens.Black, New Rectangle(CoordenadasCursor.X - RadioPuntero, CoordenadasCursor.Y - RadioPuntero, RadioPuntero * 2, RadioPuntero * 2))
                           GRLienzo.SmoothingMode = Drawing2D.SmoothingMode.None
                       End If

                       'Dibujamos los Boids.
                       DibujarTodo(GRLienzo, False)

                       'Dibujamos el rectángulo de limitación.
                       If CHKActivarLimites.Checked AndAlso CHKMostrarLimites.Checked Then
                           ' The dashed rectangle is inset by MargenArea on each side. With the
                           ' ant margin of -30 it lies 30 px outside the canvas and is not
                           ' visible.
                           GRLienzo.DrawRectangle(LapizDiscontinuoNegro, New Rectangle(MargenArea, MargenArea, DimensionesLienzo.Width - MargenArea * 2, DimensionesLienzo.Height - MargenArea * 2))
                       End If
                   End Sub)

            ' The flag is read and cleared on the worker thread, and the label is then rebuilt
            ' once on the UI thread.
            If ActualizarBajas Then
                ActualizarBajas = False
                Invoke(Sub()
                           GBPresas.Text = Recursos.GetString("FRMBoids_Presas", CIRecursos) & ": " & (NumTotalBoids - NumDepredadores - NumBajas) & " " & Recursos.GetString("General_De", CIRecursos) & " " & (NumTotalBoids - NumDepredadores)
                           If NumTotalBoids - NumDepredadores - NumBajas = 0 Then
                               CHKIniciarAtaque.Checked = False
                               CHKIniciarAtaque.Enabled = False
                           End If
                       End Sub)
            End If

            ' Image is assigned again so the PictureBox repaints the bitmap that was drawn into
            ' during the frame.
            Me.Invoke(Sub()
                          PBLienzo.Image = MBLienzo
                      End Sub)

            ' A 10 ms pause is added on top of the frame's own time, which sets the pace of the
            ' simulation.
            Thread.Sleep(10)

        End While

        'Dibujo diferido después y suave para no sufrir con el antialiasing en tiempo real.
        Invoke(Sub()
                   GRLienzo.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                   ' After stopping, one antialiased redraw replaces the last aliased frame, on
                   ' the UI thread like the frames.
                   DibujarTodo(GRLienzo, True)
                   GRLienzo.SmoothingMode = Drawing2D.SmoothingMode.None
                   PBLienzo.Image = MBLienzo
               End Sub)
    End Sub

    ''' <summary>
    ''' Función que dibuja todos los Boids atados a su tipo y color correspondiente en el lienzo.
    ''' </summary>
    ''' <param name="GR">Dispositivo de dibujo.</param>
    ''' <param name="Limpiar">Indica si se ha de limpiar el lienzo antes de dibujar los Boids.</param>
    ''' <remarks></remarks>
    Private Sub DibujarTodo(GR As Graphics, Limpiar As Boolean)
        ' Drawing is skipped while this window or the main window is minimised.
        If Me.WindowState = FormWindowState.Minimized OrElse MainFormInstance.WindowState = FormWindowState.Minimized Then
            'El proceso de dibujado es muy sensible a los cambios de ventana y se solicita el objeto Graphics continuamente.
            'Es posible que el objeto GR no sea accesible por estar esta ventana minimizada o la aplicación principal.
            Exit Sub
        End If

        If Limpiar Then
            'Borramos todos los dibujos del frame actual.
            GR.Clear(ColorArea)
        End If

        'Dibujamos los Boids.
        Dim Radio As Single
        Dim ColorBoidLocal As Color
        Dim ColorOjosBoid As Color
        Dim ColorBordeBoidLocal As Color
        Dim Angulo As Single

        For e1 As Integer = 0 To ListaBoids.Count - 1
            If ListaBoids(e1).Activo Then
                If ListaBoids(e1).Depredador Then
                    Radio = TamañoBoidDepredador
                    'Asignamos el color correspondiente de nuestro Boid.
                    ColorBoidLocal = If(ListaBoids(e1).Eliminado, ColorBoidDepredadorEliminado, PrimerColorBoidDepredador)
                    ' An eliminated fish keeps its eye colour while its body turns grey. Other
                    ' types grey both.
                    ColorOjosBoid = If(ListaBoids(e1).Eliminado AndAlso TipoBoid <> Boid.TipoBoid.PEZ, ColorBoidDepredadorEliminado, SegundoColorBoidDepredador)
                    ColorBordeBoidLocal = ColorBordeBoidDepredador

                Else
                    Radio = TamañoBoid
                    'Asignamos el color correspondiente de nuestro Boid.
                    ColorBoidLocal = If(ListaBoids(e1).Eliminado, ColorBoidEliminado, PrimerColorBoid)
                    ' Same rule for prey: fish keep their eyes when eliminated.
                    ColorOjosBoid = If(ListaBoids(e1).Eliminado AndAlso TipoBoid <> Boid.TipoBoid.PEZ, ColorBoidEliminado, SegundoColorBoid)
                    ColorBordeBoidLocal = ColorBordeBoid
                End If

                'Calculamos el ángulo en radianes del vector de velocidad del Boid.
                Angulo = Math.Atan2(ListaBoids(e1).Vy, ListaBoids(e1).Vx)
                ' The heading comes from Atan2(Vy, Vx). A boid with zero velocity points along +X.
                DibujarBoid(GR, ListaBoids(e1).X, ListaBoids(e1).Y, Radio, ColorBoidLocal, ColorOjosBoid, ColorBordeBoidLocal, TipoBoid, Angulo)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Dibuja un Boid normal o una presa normal en el lienzo por un color principal, otro segundario y un borde.
    ''' </summary>
    ''' <param name="GR">Objeto GDI+ con el que dibujamos el Boid.</param>
    ''' <param name="PosicionX">Coordenada X del lienzo donde dibujaremos el Boid.</param>
    ''' <param name="PosicionY">Coordenada Y del lienzo donde dibujaremos el Boid.</param>
    ''' <param name="Radio">Radio entre el centro y la esquina más alejada del polígono a dibujar.</param>
    ''' <param name="PrimerColorBoid">Color principal del Boid que tendrá el cuerpo.</param>
    ''' <param name="SegundoColorBoid">Color secundario del Boid que tendrá los ojos donde proceda.</param>
    ''' <param name="ColorBoidBorde">Color del borde del Boid.</param>
    ''' <param name="Tipo">Tipo: aire, agua, tierra o máquina.</param>
    ''' <param name="Angulo">Dirección hacia la que apunta el Boid en radianes.</param>
    ''' <remarks></remarks>
    Private Sub DibujarBoid(GR As Graphics, PosicionX As Single, PosicionY As Single, Radio As Single, PrimerColorBoid As Color, SegundoColorBoid As Color, ColorBoidBorde As Color, Tipo As Boid.TipoBoid, Angulo As Single)
        Select Case Tipo
            Case Boid.TipoBoid.AVE, Boid.TipoBoid.PEZ
                'El ave y el pez se dibujan con un polígono.
                Dim Poligono As List(Of PointF) = CrearPoligono(New PointF(PosicionX, PosicionY), Radio, Tipo, Angulo)
                ' The fish and bird outline is built in CrearPoligono and already rotated to the
                ' heading.
                GR.FillPolygon(New SolidBrush(PrimerColorBoid), Poligono.ToArray)
                GR.DrawPolygon(New Pen(ColorBoidBorde, 1), Poligono.ToArray)

                'Dibujamos el cuerpo del ave o los ojos del pez.
                If Tipo = Boid.TipoBoid.AVE Then
                    Dim S As New SolidBrush(SegundoColorBoid)
                    Dim P As New PointF(PosicionX, PosicionY)
                    ' The bird body is a diamond from -1.9687 R to +1.9687 R along the heading and
                    ' ±0.656 R wide. At R = 2 it is 7.87 px long.
                    Poligono = New List(Of PointF) From {
                        RotarPunto(New PointF(P.X - Radio * 1.9687, P.Y), Angulo, PosicionX, PosicionY),
                        RotarPunto(New PointF(P.X, P.Y + Radio * 0.656), Angulo, PosicionX, PosicionY),
                        RotarPunto(New PointF(P.X + Radio * 1.3125, P.Y + Radio * 0.656), Angulo, PosicionX, PosicionY),
                        RotarPunto(New PointF(P.X + Radio * 1.9687, P.Y), Angulo, PosicionX, PosicionY),
                        RotarPunto(New PointF(P.X + Radio * 1.3125, P.Y - Radio * 0.656), Angulo, PosicionX, PosicionY),
                        RotarPunto(New PointF(P.X, P.Y - Radio * 0.656), Angulo, PosicionX, PosicionY),
                        RotarPunto(New PointF(P.X - Radio * 1.9687, P.Y), Angulo, PosicionX, PosicionY)
                    }
                    GR.FillPolygon(S, Poligono.ToArray)
                ElseIf Tipo = Boid.TipoBoid.PEZ Then
                    Dim S As New SolidBrush(SegundoColorBoid)
                    ' Eyes sit 1.9687 R forward and ±0.656 R to each side. This is the same
                    ' forward offset DamePosicionOjos gives for fish.
                    Dim PuntoOjoA As PointF = RotarPunto(New PointF(PosicionX + Radio * 1.9687, PosicionY + Radio * 0.656), Angulo, PosicionX, PosicionY)
                    Dim PuntoOjoB As PointF = RotarPunto(New PointF(PosicionX + Radio * 1.9687, PosicionY - Radio * 0.656), Angulo, PosicionX, PosicionY)
                    Dim RadioOjos As Single = Radio * 0.4375
                    Dim MitadRadio As Single = RadioOjos * 0.4375
                    ' The eye size is CInt(0.4375 R), so R = 2 gives 1 px and R = 1 gives 0 px.
                    GR.FillEllipse(S, New RectangleF(New PointF(PuntoOjoA.X - MitadRadio, PuntoOjoA.Y - MitadRadio), New Size(CInt(RadioOjos), CInt(RadioOjos))))
                    GR.FillEllipse(S, New RectangleF(New PointF(PuntoOjoB.X - MitadRadio, PuntoOjoB.Y - MitadRadio), New Size(CInt(RadioOjos), CInt(RadioOjos))))

                    'Dibujamos las agallas del pez.
                    Dim P As New Pen(ColorBoidBorde, 1)
                    ' The gill line runs from the centre to 0.656 R forward.
                    GR.DrawLine(P, RotarPunto(New PointF(PosicionX, PosicionY), Angulo, PosicionX, PosicionY), RotarPunto(New PointF(PosicionX + Radio * 0.656, PosicionY), Angulo, PosicionX, PosicionY))
                End If
            Case Boid.TipoBoid.HORMIGA
                'Dibujamos la hormiga.
                Dim RadioEsqueleto As Single = Radio * 0.25
                ' The stroke width is R / 4. At size 2 that is 0.5, so prey ants skip legs and
                ' antennae. Predators at 3 reach 0.75 and get them.
                Dim P As New Pen(ColorBoidBorde, RadioEsqueleto)
                Dim S1 As New SolidBrush(PrimerColorBoid)
                Dim S2 As New SolidBrush(SegundoColorBoid)

                'Calculamos los polígonos.
                Dim Poligono As New List(Of PointF)
                Dim Pata1 As PointF = RotarPunto(New PointF(PosicionX + Radio * 2.625, PosicionY - Radio * 0.5625), Angulo, PosicionX, PosicionY)
                Dim Pata2 As PointF = RotarPunto(New PointF(PosicionX + Radio * 2.625, PosicionY + Radio * 0.5625), Angulo, PosicionX, PosicionY)

                'Centro de la hormiga.
                GR.DrawLine(P, RotarPunto(New PointF(PosicionX - Radio * 2.25, PosicionY), Angulo, PosicionX, PosicionY), RotarPunto(New PointF(PosicionX + Radio * 2.25, PosicionY), Angulo, PosicionX, PosicionY))

                ' The 0.75 threshold means antennae and legs appear from R = 3 upward.
                If RadioEsqueleto >= 0.75 Then
                    'Las antenas y las patas solo se dibujan si la hormiga es lo bastante grande.
                    'Antenas.
                    GR.DrawLine(P, Pata1, RotarPunto(New PointF(PosicionX + Radio * 3, PosicionY - Radio), Angulo, PosicionX, PosicionY))
                    GR.DrawLine(P, Pata2, RotarPunto(New PointF(PosicionX + Radio * 3, PosicionY + Radio), Angulo, PosicionX, PosicionY))

                    'Patas.
                    GR.DrawLine(P, RotarPunto(New PointF(PosicionX + Radio * 1.875, PosicionY - Radio * 1.5), Angulo, PosicionX, PosicionY), RotarPunto(New PointF(PosicionX + Radio * 1.125, PosicionY - Radio * 0.75), Angulo, PosicionX, PosicionY))
                    GR.DrawLine(P, RotarPunto(New PointF(PosicionX + Radio * 1.125, PosicionY - Radio * 0.75), Angulo, PosicionX, PosicionY), RotarPunto(New PointF(PosicionX + Radio * 1.125, PosicionY + Radio * 0.75), Angulo, PosicionX, PosicionY))
                    GR.DrawLine(P, RotarPunto(New PointF(PosicionX + Radio * 1.875, PosicionY + Radio * 1.5), Angulo, PosicionX, PosicionY), RotarPunto(New PointF(PosicionX + Radio * 1.125, PosicionY + Radio * 0.75), Angulo, PosicionX, PosicionY))

                    GR.DrawLine(P, RotarPunto(New PointF(PosicionX + Radio * 0.5, PosicionY - Radio * 1.5), Angulo, PosicionX, PosicionY), RotarPunto(New PointF(PosicionX + Radio * 0.5, PosicionY + Radio * 1.5), Angulo, PosicionX, PosicionY))
                    GR.DrawLine(P, RotarPunto(New PointF(PosicionX - Radio * 0.375, PosicionY - Radio * 0.75), Angulo, PosicionX, PosicionY), RotarPunto(New PointF(PosicionX - Radio * 1.5, PosicionY - Radio * 1.5), Angulo, PosicionX, PosicionY))
                    GR.DrawLine(P, RotarPunto(New PointF(PosicionX - Radio * 0.1875, PosicionY - Radio * 0.75), Angulo, PosicionX, PosicionY), RotarPunto(New PointF(PosicionX - Radio * 0.1875, PosicionY + Radio * 0.75), Angulo, PosicionX, PosicionY))
                    GR.DrawLine(P, RotarPunto(New PointF(PosicionX - Radio * 0.375, PosicionY + Radio * 0.75), Angulo, PosicionX, PosicionY), RotarPunto(New PointF(PosicionX - Radio * 1.5, PosicionY + Radio * 1.5), Angulo, PosicionX, PosicionY))
                End If

                'Cabeza.
                Poligono.Add(Pata1)
                Poligono.Add(RotarPunto(New PointF(PosicionX + Radio * 1.875, PosicionY - Radio * 0.75), Angulo, PosicionX, PosicionY))
                Poligono.Add(RotarPunto(New PointF(PosicionX + Radio * 1.125, PosicionY), Angulo, PosicionX, PosicionY))
                Poligono.Add(RotarPunto(New PointF(PosicionX + Radio * 1.875, PosicionY + Radio * 0.75), Angulo, PosicionX, PosicionY))
                Poligono.Add(Pata2)
                GR.FillPolygon(S1, Poligono.ToArray)
                GR.DrawPolygon(Pens.Black, Poligono.ToArray)

                'Pecho.
                Poligono.Clear()
                Poligono.Add(RotarPunto(New PointF(PosicionX + Radio * 1.125, PosicionY - Radio * 0.375), Angulo, PosicionX, PosicionY))
                Poligono.Add(RotarPunto(New PointF(PosicionX - Radio * 0.1875, PosicionY - Radio * 0.375), Angulo, PosicionX, PosicionY))
                Poligono.Add(RotarPunto(New PointF(PosicionX - Radio * 0.1875, PosicionY + Radio * 0.375), Angulo, PosicionX, PosicionY))
                Poligono.Add(RotarPunto(New PointF(PosicionX + Radio * 1.125, PosicionY + Radio * 0.375), Angulo, PosicionX, PosicionY))

                GR.FillPolygon(S1, Poligono.ToArray)
                GR.DrawPolygon(Pens.Black, Poligono.ToArray)

                'Abdomen.
                Poligono.Clear()
                Poligono.Add(RotarPunto(New PointF(PosicionX - Radio * 0.375, PosicionY), Angulo, PosicionX, PosicionY))
                Poligono.Add(RotarPunto(New PointF(PosicionX - Radio * 1.125, PosicionY - Radio * 0.75), Angulo, PosicionX, PosicionY))
                Poligono.Add(RotarPunto(New PointF(PosicionX - Radio * 2.25, PosicionY - Radio * 0.75), Angulo, PosicionX, PosicionY))
                Poligono.Add(RotarPunto(New PointF(PosicionX - Radio * 2.625, PosicionY - Radio * 0.375), Angulo, PosicionX, PosicionY))
                Poligono.Add(RotarPunto(New PointF(PosicionX - Radio * 2.625, PosicionY + Radio * 0.375), Angulo, PosicionX, PosicionY))
                Poligono.Add(RotarPunto(New PointF(PosicionX - Radio * 2.25, PosicionY + Radio * 0.75), Angulo, PosicionX, PosicionY))
                Poligono.Add(RotarPunto(New PointF(PosicionX - Radio * 1.125, PosicionY + Radio * 0.75), Angulo, PosicionX, PosicionY))

                GR.FillPolygon(S2, Poligono.ToArray)
                GR.DrawPolygon(P, Poligono.ToArray)
                Poligono.Clear()
            Case Else
                'Las máquinas usan un círculo.
                'Creamos el pincel y dibujamos el círculo.
                Dim S As New SolidBrush(PrimerColorBoid)
                Dim RadioEsqueleto As Single = Radio * 0.25
                Dim P As New Pen(ColorBoidBorde, RadioEsqueleto)

                ' Machines are a circle of radius R, with a border R / 4 wide.
                GR.FillEllipse(S, New RectangleF(New PointF(PosicionX - Radio, PosicionY - Radio), New SizeF(Radio * 2, Radio * 2)))
                GR.DrawEllipse(P, New RectangleF(New PointF(PosicionX - Radio, PosicionY - Radio), New SizeF(Radio * 2, Radio * 2)))
        End Select
    End Sub

    ''' <summary>
    ''' Función llamada al finalizar el hilo secundario.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub Finalizado(sender As Object, e As RunWorkerCompletedEventArgs)
        Calculando = False
    End Sub

#Region "Funciones auxiliares"
    ''' <summary>
    ''' Devuelve una lista con los puntos de la figura que representa a un Boid.
    ''' </summary>
    ''' <param name="Centro">Centro del Boid.</param>
    ''' <param name="Tamaño">Tamaño del Boid.</param>
    ''' <param name="Tipo">Tipo: aire o agua.</param>
    ''' <param name="Angulo">Dirección hacia la que apunta el Boid en radianes.</param>
    ''' <returns>Lista con los puntos que componen el Boid.</returns>
    ''' <remarks></remarks>
    Private Function CrearPoligono(Centro As PointF, Tamaño As Single, Tipo As Boid.TipoBoid, Angulo As Single) As List(Of PointF)
        'Creamos el polígono del Boid y lo rotamos en dirección al movimiento.
        Dim Puntos As List(Of PointF) = Nothing

        ' Bird wingtips reach ±2.625 R, which is the largest radius DameRadioMayor returns.
        If Tipo = Boid.TipoBoid.AVE Then
            Puntos = New List(Of PointF) From {
                New PointF(Centro.X - Tamaño * 2.625, Centro.Y + Tamaño * 0.328),
                New PointF(Centro.X - Tamaño * 1.9687, Centro.Y),
                New PointF(Centro.X, Centro.Y + Tamaño * 0.656),
                New PointF(Centro.X + Tamaño * 0.656, Centro.Y + Tamaño * 2.625),
                New PointF(Centro.X + Tamaño * 1.3125, Centro.Y + Tamaño * 0.656),
                New PointF(Centro.X + Tamaño * 1.9687, Centro.Y),
                New PointF(Centro.X + Tamaño * 1.3125, Centro.Y - Tamaño * 0.656),
                New PointF(Centro.X + Tamaño * 0.656, Centro.Y - Tamaño * 2.625),
                New PointF(Centro.X, Centro.Y - Tamaño * 0.656),
                New PointF(Centro.X - Tamaño * 1.9687, Centro.Y),
                New PointF(Centro.X - Tamaño * 2.625, Centro.Y - Tamaño * 0.328)
            }

        ElseIf Tipo = Boid.TipoBoid.PEZ Then
            ' The fish spans from the tail at -2.625 R to the nose at +2.625 R, with fins at
            ' ±1.9687 R.
            Puntos = New List(Of PointF) From {
                New PointF(Centro.X - Tamaño * 2.625, Centro.Y),
                New PointF(Centro.X, Centro.Y + Tamaño * 0.656),
                New PointF(Centro.X + Tamaño * 0.656, Centro.Y + Tamaño * 0.656),
                New PointF(Centro.X + Tamaño * 0.328, Centro.Y + Tamaño * 1.9687),
                New PointF(Centro.X + Tamaño * 1.3125, Centro.Y + Tamaño * 0.656),
                New PointF(Centro.X + Tamaño * 1.9687, Centro.Y + Tamaño * 0.656),
                New PointF(Centro.X + Tamaño * 2.625, Centro.Y),
                New PointF(Centro.X + Tamaño * 1.9687, Centro.Y - Tamaño * 0.656),
                New PointF(Centro.X + Tamaño * 1.3125, Centro.Y - Tamaño * 0.656),
                New PointF(Centro.X + Tamaño * 0.328, Centro.Y - Tamaño * 1.9687),
                New PointF(Centro.X + Tamaño * 0.656, Centro.Y - Tamaño * 0.656),
                New PointF(Centro.X, Centro.Y - Tamaño * 0.656)
            }
        End If

        'El proceso de rotación del Boid lo hacemos una vez el polígono está creado.
        If Not IsNothing(Puntos) Then
            Dim TotalPuntos As Integer = Puntos.Count - 1
            For e As Integer = 0 To TotalPuntos
                Dim PosX As Single = Puntos(e).X - Centro.X
                Dim PosY As Single = Puntos(e).Y - Centro.Y
                ' This is the standard rotation. With the screen Y axis pointing down, a positive
                ' angle turns clockwise on screen.
                Dim NuevoX As Single = PosX * Math.Cos(Angulo) - PosY * Math.Sin(Angulo)
                Dim NuevoY As Single = PosX * Math.Sin(Angulo) + PosY * Math.Cos(Angulo)

                Puntos(e) = New PointF(NuevoX + Centro.X, NuevoY + Centro.Y)
            Next
        End If

        ' Types other than AVE and PEZ return Nothing. DibujarBoid calls this only for those two.
        Return Puntos
    End Function

    ''' <summary>
    ''' Función que rota un punto un ángulo Angulo alrededor del punto (CentroX, CentroY).
    ''' </summary>
    ''' <param name="Punto">Punto a rotar.</param>
    ''' <param name="Angulo">Ángulo en radianes del punto a rotar.</param>
    ''' <param name="CentroX">Punto central X.</param>
    ''' <param name="CentroY">Punto central Y.</param>
    ''' <returns>Punto rotado respecto a (CentroX, CentroY).</returns>
    ''' <remarks></remarks>
    Private Function RotarPunto(Punto As PointF, Angulo As Single, CentroX As Single, CentroY As Single) As PointF
        Dim PosX As Single = Punto.X - CentroX
        Dim PosY As Single = Punto.Y - CentroY
        Dim NuevoX As Single = PosX * Math.Cos(Angulo) - PosY * Math.Sin(Angulo)
        Dim NuevoY As Single = PosX * Math.Sin(Angulo) + PosY * Math.Cos(Angulo)

        Return New PointF(NuevoX + CentroX, NuevoY + CentroY)
    End Function

    ''' <summary>
    ''' Dibujamos la turbulencia en el centro del lienzo.
    ''' </summary>
    ''' <param name="GR">Objeto gráfico del lienzo.</param>
    ''' <param name="VientoDir">Dirección del viento en radianes.</param>
    ''' <param name="VientoVel">Velocidad del viento.</param>
    ''' <remarks></remarks>
    Private Sub DibujaTurbulencia(GR As Graphics, VientoDir As Single, VientoVel As Single)
        ' The arrow half-length is 20 + 50 × speed, so 20 px at speed 0 and 70 px at speed 1.
        Dim RadioTurbulencia As Single = 20 + 100 * VientoVel / 2
        Dim RadianesFlecha As Single = Math.PI / 6
        Dim CentroX As Single = (DimensionesLienzo.Width - 1) / 2
        Dim CentroY As Single = (DimensionesLienzo.Height - 1) / 2
        Dim InicioX As Single = CentroX - RadioTurbulencia * Math.Cos(VientoDir)
        Dim InicioY As Single = CentroY - RadioTurbulencia * Math.Sin(VientoDir)
        Dim FinX As Single = CentroX + RadioTurbulencia * Math.Cos(VientoDir)
        Dim FinY As Single = CentroY + RadioTurbulencia * Math.Sin(VientoDir)
        ' The arrow head has 10 px sides at ±30° from the wind direction.
        Dim SuperiorX As Single = FinX - 10 * Math.Cos(VientoDir + RadianesFlecha)
        Dim SuperiorY As Single = FinY - 10 * Math.Sin(VientoDir + RadianesFlecha)
        Dim InferiorX As Single = FinX - 10 * Math.Cos(VientoDir - RadianesFlecha)
        Dim InferiorY As Single = FinY - 10 * Math.Sin(VientoDir - RadianesFlecha)

        Dim RepresentacionTurbulencia As New List(Of Point) From {
            New Point(SuperiorX, SuperiorY),
            New Point(FinX, FinY),
            New Point(InferiorX, InferiorY)
        }

        GR.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        GR.DrawLine(Pens.DarkBlue, InicioX, InicioY, FinX, FinY)
        GR.FillPolygon(BrochaAzulOscuro, RepresentacionTurbulencia.ToArray)
        GR.FillEllipse(BrochaAzulOscuro, New RectangleF(CentroX - 2, CentroY - 2, 4, 4))
        GR.FillEllipse(BrochaAzulOscuro, New RectangleF(InicioX - 3, InicioY - 3, 6, 6))
        GR.SmoothingMode = Drawing2D.SmoothingMode.None
    End Sub

#End Region

#End Region

#Region "Eventos del formulario"
    ''' <summary>
    ''' Evento que se ejecuta al activarse la ventana.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub FRMBoids_Activated(sender As Object, e As System.EventArgs) Handles MyBase.Activated
        'Comprobamos el estado del botón del menú de la vista de este formulario.
        MainFormInstance.SubmenuVerDiseñadorRedesBoids.CheckState = CheckState.Checked
    End Sub

    ''' <summary>
    ''' Evento que se ejecuta al desactivarse la ventana.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub FRMBoids_Deactivate(sender As Object, e As System.EventArgs) Handles MyBase.Deactivate
        ' Indeterminate marks the window as open but not active in the main menu.
        If MainFormInstance.SubmenuVerDiseñadorRedesBoids.Checked Then
            'Modificamos el estado del botón del menú de la vista de este formulario.
            MainFormInstance.SubmenuVerDiseñadorRedesBoids.CheckState = CheckState.Indeterminate
        End If
    End Sub

    ''' <summary>
    ''' Evento que se ejecuta al cerrarse la ventana y devuelve el estado normal.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub FRMBoids_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'Detenemos la simulación.
        Iniciado = False

        'Esperamos a que el hilo secundario termine de calcular.
        While Calculando
            ' DoEvents keeps the message loop running while waiting. The worker calls Invoke,
            ' which blocks until the UI thread runs the delegate, and Finalizado, which clears
            ' Calculando, is raised on the UI thread. Without pumping messages here, Calculando
            ' would never become False.
            Application.DoEvents()
            Thread.Sleep(100)
        End While

        'Restablecemos el estado de la ventana y desmarcamos el botón del menú principal.
        Me.WindowState = FormWindowState.Normal
        ' Restoring Normal state before closing keeps the window from reopening minimised or
        ' maximised.
        MainFormInstance.SubmenuVerDiseñadorRedesBoids.Checked = False
    End Sub

    ''' <summary>
    ''' Función llamada al final del redimensionado de la ventana.
    ''' </summary>
    ''' <param name="sender">Objeto invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub FRMBoids_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        'Calculamos si esta ventana está en la posición del campo de confinamiento de las ventanas secundarias para el soporte magnético y si es el caso, la ajustamos.
        MainFormInstance.CompruebaCampoMagnetico(New Form() {Me}, 35, 35)
    End Sub

    ''' <summary>
    ''' Función llamada al redimensionar la ventana.
    ''' </summary>
    ''' <param name="sender">Objeto invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub FRMBoids_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Resize can fire before the handle exists, during InitializeComponent.
        If Not Me.IsHandleCreated Then
            Exit Sub
        End If

        Dim DimensionesNuevas As Size = PBLienzo.ClientSize
        ' A minimised window reports a zero client size, and a Bitmap cannot be 0 px wide.
        If DimensionesNuevas.Width <= 0 OrElse DimensionesNuevas.Height <= 0 Then
            Return
        End If

        'Actualizamos las nuevas dimensiones del lienzo si hay un redimensionado de la ventana y dibujamos todos los Boids si se ha borrado o modificado el 
        'contenido.
        DimensionesLienzo = DimensionesNuevas
        ' A fresh bitmap and Graphics replace the old ones at the new size. The boids keep their
        ' coordinates and are simply redrawn.
        MBLienzo = New Bitmap(DimensionesLienzo.Width, DimensionesLienzo.Height)
        GRLienzo = Graphics.FromImage(MBLienzo)

        'Borramos todos los dibujos del frame actual.
        GRLienzo.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        GRLienzo.Clear(ColorArea)

        'Dibujamos todos los Boids en sus respectivos lugares del lienzo.
        DibujarTodo(GRLienzo, False)
        GRLienzo.SmoothingMode = Drawing2D.SmoothingMode.None

        PBLienzo.Image = MBLienzo
    End Sub

    ''' <summary>
    ''' Evento lanzado cuando el cursor se mueve en el lienzo.
    ''' También se usa para actualizar el punto.
    ''' </summary>
    ''' <param name="sender">Objeto invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub PBLienzo_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PBLienzo.MouseMove
        'Nos guardamos las coordenadas actuales del mouse en el lienzo.
        CoordenadasCursor = e.Location
    End Sub

    ''' <summary>
    '''  Evento que se activa cuando se deja de estar pasando por el lienzo y coloca el punto fuera de la zona de efecto para evitar capturas.
    ''' </summary>
    ''' <param name="sender">Objeto de la aplicación en la que ocurrió el evento.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub PBLienzo_MouseLeave(sender As Object, e As EventArgs) Handles PBLienzo.MouseLeave
        ' The cursor is parked so its circle lies fully outside the canvas, from -2R to 0. The X >
        ' 0 test in the loop then ignores it.
        CoordenadasCursor = New PointF(-RadioPuntero, -RadioPuntero)
    End Sub

    ''' <summary>
    ''' Evento que se activa cuando el ratón entra en el lienzo y cambia el cursor de manera consecuente.
    ''' </summary>
    ''' <param name="sender">Objeto de la aplicación en la que ocurrió el evento.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub PBLienzo_MouseEnter(sender As Object, e As EventArgs) Handles PBLienzo.MouseEnter
        ' The invisible cursor is used only while running with a cursor mode selected.
        If RBDesactivado.Checked Then
            PBLienzo.Cursor = Cursors.Default
        ElseIf Iniciado Then
            PBLienzo.Cursor = CursorTransparente
        End If
    End Sub

    ''' <summary>
    ''' Indica que no habrá cursor de cara al algoritmo de Boids.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub RBDesactivado_CheckedChanged(sender As Object, e As EventArgs) Handles RBDesactivado.CheckedChanged
        TipoCursor = ModoCursor.NONE
    End Sub

    ''' <summary>
    ''' Indica que el tipo de cursor va a ser de interés.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub RBInteres_CheckedChanged(sender As Object, e As EventArgs) Handles RBInteres.CheckedChanged
        TipoCursor = ModoCursor.INTERES
    End Sub

    ''' <summary>
    ''' Indica que el tipo de cursor va a ser de pánico.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub RBPanico_CheckedChanged(sender As Object, e As EventArgs) Handles RBPanico.CheckedChanged
        TipoCursor = ModoCursor.PANICO
    End Sub

    ''' <summary>
    ''' Indica que el tipo de cursor va a ser de obstáculo.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub RBObstaculo_CheckedChanged(sender As Object, e As EventArgs) Handles RBObstaculo.CheckedChanged
        TipoCursor = ModoCursor.OBSTACULO
    End Sub

    ''' <summary>
    ''' Evento que controla cuando se marca o desmarca el check de Activar limites.
    ''' Si se marca se puede ver o no el borde, pero si se desmarca se deshabilita ver el borde.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub CHKActivarLimites_CheckedChanged(sender As Object, e As EventArgs) Handles CHKActivarLimites.CheckedChanged
        CHKMostrarLimites.Enabled = CHKActivarLimites.Checked
    End Sub

    ''' <summary>
    ''' Evento que se lanza cuando se activa o desactiva turbulencia y habilita sus opciones en consecuencia.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub CHKTurbulencia_CheckedChanged(sender As Object, e As EventArgs) Handles CHKTurbulencia.CheckedChanged
        CHKMostrarTurbulencia.Enabled = CHKTurbulencia.Checked
        RBTurbulenciaSuave.Enabled = CHKTurbulencia.Checked
        RBTurbulenciaFuerte.Enabled = CHKTurbulencia.Checked
    End Sub

    ''' <summary>
    ''' Evento que se ejecuta al pulsar el botón para añadir un Boid depredador aleatoriamente situado en uno de los 4 lados del lienzo.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub BTNAñadirDepredador_Click(sender As Object, e As EventArgs) Handles BTNAñadirDepredador.Click
        ' CInt(Rnd × 3) rounds, so sides 0 and 3 each come up about 1/6 of the time and sides 1
        ' and 2 about 1/3.
        Dim PosicionAleatoria As Integer = CInt(Rnd() * 3)
        Select Case PosicionAleatoria
            Case 0
                ' The new boid's Id is the list count before adding, which equals its index.
                ' IdDepredadores depends on this.
                ListaBoids.Add(New Boid(Rnd() * DimensionesLienzo.Width, -10, True, ListaBoids.Count))
            Case 1
                ListaBoids.Add(New Boid(Rnd() * DimensionesLienzo.Width, DimensionesLienzo.Height + 10, True, ListaBoids.Count))
            Case 2
                ListaBoids.Add(New Boid(-10, Rnd() * DimensionesLienzo.Height, True, ListaBoids.Count))
            Case 3
                ListaBoids.Add(New Boid(DimensionesLienzo.Width + 10, Rnd() * DimensionesLienzo.Height, True, ListaBoids.Count))
        End Select

        'Redimensionamos el Array y guardamos el ID del depredador.
        ReDim Preserve IdDepredadores(IdDepredadores.Length)
        ' The index of the new predator is stored so the flee loop can find it.
        IdDepredadores(IdDepredadores.Length - 1) = ListaBoids.Count - 1

        NumDepredadores += 1
        NumTotalBoids += 1

        GBDepredadores.Text = Recursos.GetString("FRMBoids_Depredadores", CIRecursos) & ": " & NumDepredadores
        ' Attack is blocked while birds are migrating.
        CHKIniciarAtaque.Enabled = ((TipoBoid <> Boid.TipoBoid.AVE OrElse Not CHKReglaEspecial.Checked) AndAlso NumDepredadores > 0) AndAlso (NumTotalBoids - NumDepredadores - NumBajas > 0)
        BTNEliminarDepredador.Enabled = True
        BTNLimpiar.Enabled = True
    End Sub

    ''' <summary>
    ''' Evento que se ejecuta al pulsar el botón de añadir un nuevo Boid normal.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub BTNAñadir_Click(sender As Object, e As EventArgs) Handles BTNAñadir.Click
        ' Same edge draw as for predators, with the same uneven side weights. Prey also spawn 10
        ' px outside the canvas.
        Dim PosicionAleatoria As Integer = CInt(Rnd() * 3)
        Select Case PosicionAleatoria
            Case 0
                ListaBoids.Add(New Boid(Rnd() * DimensionesLienzo.Width, -10, False, ListaBoids.Count))
            Case 1
                ListaBoids.Add(New Boid(Rnd() * DimensionesLienzo.Width, DimensionesLienzo.Height + 10, False, ListaBoids.Count))
            Case 2
                ListaBoids.Add(New Boid(-10, Rnd() * DimensionesLienzo.Height, False, ListaBoids.Count))
            Case 3
                ListaBoids.Add(New Boid(DimensionesLienzo.Width + 10, Rnd() * DimensionesLienzo.Height, False, ListaBoids.Count))
        End Select

        NumTotalBoids += 1
        GBPresas.Text = Recursos.GetString("FRMBoids_Presas", CIRecursos) & ": " & (NumTotalBoids - NumDepredadores - NumBajas) & " " & Recursos.GetString("General_De", CIRecursos) & " " & (NumTotalBoids - NumDepredadores)
        CHKIniciarAtaque.Enabled = NumDepredadores > 0 AndAlso NumTotalBoids - NumDepredadores - NumBajas > 0
        BTNEliminar.Enabled = True
        BTNLimpiar.Enabled = True
    End Sub

    ''' <summary>
    ''' Evento que se ejecuta al pulsar el botón del iniciado.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub BTNIniciar_Click(sender As Object, e As EventArgs) Handles BTNIniciar.Click
        ' Stopping only clears Iniciado. The worker finishes its current frame and exits at the
        ' next loop check; starting again first waits for it, as FormClosing does.
        If Not Iniciado Then
            While BGWorker.IsBusy
                Application.DoEvents()
                Thread.Sleep(100)
            End While
            BTNIniciar.Text = Recursos.GetString("General_Detener", CIRecursos)
            Iniciado = True

            'Si es la primera vez, creamos todos los Boids.
            If Not ListaBoids.Any Then
                'Las máquinas se reparten por el lienzo y el resto entra por los laterales.
                Dim EsDepredador As Boolean
                ' The list is built only once, at the first start. Later starts resume the
                ' existing boids.
                For e1 As Integer = 0 To NumTotalBoids - 1
                    EsDepredador = IdDepredadores.Contains(e1)
                    Select Case TipoBoid
                        Case Boid.TipoBoid.NONE
                            If EsDepredador Then
                                ListaBoids.Add(New Boid(Rnd() * DimensionesLienzo.Width, Rnd() * DimensionesLienzo.Height, EsDepredador, ListaBoids.Count))
                            Else
                                ListaBoids.Add(New Boid(Rnd() * DimensionesLienzo.Width, Rnd() * DimensionesLienzo.Height, EsDepredador, ListaBoids.Count))
                            End If
                        Case Else
                            ' Non-machines enter from outside: predators from the right at Width +
                            ' 10 and prey from the left at -10.
                            If EsDepredador Then
                                ListaBoids.Add(New Boid(DimensionesLienzo.Width + 10, Rnd() * DimensionesLienzo.Height, EsDepredador, ListaBoids.Count))
                            Else
                                ListaBoids.Add(New Boid(-10, Rnd() * DimensionesLienzo.Height, EsDepredador, ListaBoids.Count))
                            End If
                    End Select
                Next
            End If

            'BackgroundWorker
            BGWorker.RunWorkerAsync()
        Else
            BTNIniciar.Text = Recursos.GetString("General_Iniciar", CIRecursos)
            Iniciado = False
        End If

        ' Add and remove buttons work only while running, since removal happens inside the frame
        ' loop.
        BTNAñadir.Enabled = Iniciado
        BTNAñadirDepredador.Enabled = Iniciado
        BTNEliminar.Enabled = Iniciado And (NumTotalBoids - NumDepredadores - NumBajas > 0)
        BTNEliminarDepredador.Enabled = Iniciado And (NumDepredadores > 0)
        BTNLimpiar.Enabled = BTNEliminar.Enabled Or BTNEliminarDepredador.Enabled
    End Sub

    ''' <summary>
    ''' Evento que se ejecuta al pulsar el botón de eliminación.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub BTNEliminar_Click(sender As Object, e As EventArgs) Handles BTNEliminar.Click
        ' One click marks only the first eligible prey. It drifts out and is removed when it
        ' reaches the edge.
        For e1 As Integer = 0 To ListaBoids.Count - 1
            If ListaBoids(e1).Activo AndAlso Not ListaBoids(e1).Eliminado AndAlso Not ListaBoids(e1).Depredador Then
                ListaBoids(e1).Eliminado = True
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Evento que se ejecuta al pulsar el botón de eliminación de los depredadores.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub BTNEliminarDepredador_Click(sender As Object, e As EventArgs) Handles BTNEliminarDepredador.Click
        ' One click marks only the first eligible predator.
        For e1 As Integer = 0 To ListaBoids.Count - 1
            If ListaBoids(e1).Activo AndAlso Not ListaBoids(e1).Eliminado AndAlso ListaBoids(e1).Depredador Then
                ListaBoids(e1).Eliminado = True
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Evento que se ejecuta al cambiar de Boid al elemento aire.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub RBAire_CheckedChanged(sender As Object, e As EventArgs) Handles RBAire.CheckedChanged
        ' This handler runs both when Aire is checked and when it is unchecked. Unchecking saves
        ' the migration state so it can be restored later.
        If RBAire.Checked Then
            TipoBoid = Boid.TipoBoid.AVE

            'Cambiamos los valores a las propiedades del tipo de Boid.
            FactorEvitar = FactorEvitarOriginalAve * RelacionTamaño
            FactorCoincidir = FactorCoincidirOriginalAve * RelacionTamaño
            FactorCohesion = FactorCohesionOriginalAve * RelacionTamaño
            FactorRetorno = FactorRetornoOriginalAve * RelacionTamaño

            Dim RadioMayor As Single = DameRadioMayor(TipoBoid, TamañoBoid)
            AreaConfort = AreaConfortOriginal * RelacionTamaño
            AreaConfort += RadioMayor

            Dim RadioMayorDepredador As Single = DameRadioMayor(TipoBoid, TamañoBoidDepredador)
            AreaConfortDepredador = AreaConfortDepredadorOriginal * RelacionTamaño
            AreaConfortDepredador += RadioMayorDepredador

            Dim PosOjos As Single = DamePosicionOjos(TipoBoid, TamañoBoid)
            AlcanceVision = HSBAlcanceVision.Value
            AlcanceVision += PosOjos

            Dim PosOjosDepredador As Single = DamePosicionOjos(TipoBoid, TamañoBoidDepredador)
            AlcanceVisionDepredador = HSBAlcanceVisionDepredador.Value
            AlcanceVisionDepredador += PosOjosDepredador

            AlcanceVisionAnclaje = AlcanceVisionAnclajeOriginal * RelacionTamaño + PosOjos
            AlcanceVisionAnclajeDepredador = AlcanceVisionAnclajeOriginal * RelacionTamaño + PosOjosDepredador

            MargenArea = MargenAireAgua

            PrimerColorBoid = ColorAve
            SegundoColorBoid = ColorAveCuerpo
            ColorBordeBoid = ColorAveBorde
            PrimerColorBoidDepredador = ColorAveDepredador
            SegundoColorBoidDepredador = ColorAveCuerpoDepredador
            ColorBordeBoidDepredador = ColorAveBordeDepredador
            ColorArea = ColorAire

            ' IsHandleCreated skips the designer-time event, which fires before Load has created
            ' GRLienzo. While running, the frame loop redraws by itself.
            If Not Iniciado AndAlso Me.IsHandleCreated Then
                'Si no está iniciado redibujamos los Boids con el nuevo aspecto.
                GRLienzo.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                DibujarTodo(GRLienzo, True)
                GRLienzo.SmoothingMode = Drawing2D.SmoothingMode.None
                PBLienzo.Image = MBLienzo
            End If

            'Dibujamos la vista previa de un Boid normal y de un depredador.
            Dim BMPBoids As New Bitmap(PBoid.ClientSize.Width, PBoid.ClientSize.Height)
            ' The preview uses a fixed radius of 4, with prey in the upper right third and the
            ' predator, radius 6, in the lower left third.
            Dim GRBoid As Graphics = Graphics.FromImage(BMPBoids)
            GRBoid.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            GRBoid.Clear(ColorAire)

            Dim Radio As Single = 4
            Dim RadioDepredador As Single = Radio * EscalaDepredador
            Dim CentroNormal As New PointF((BMPBoids.Width - 1) / 3 * 2, (BMPBoids.Height - 1) / 3)
            DibujarBoid(GRBoid, CentroNormal.X, CentroNormal.Y, Radio, PrimerColorBoid, SegundoColorBoid, ColorBordeBoid, Boid.TipoBoid.AVE, 0)

            Dim CentroDepredador As New PointF((BMPBoids.Width - 1) / 3, (BMPBoids.Height - 1) / 3 * 2)
            DibujarBoid(GRBoid, CentroDepredador.X, CentroDepredador.Y, RadioDepredador, PrimerColorBoidDepredador, SegundoColorBoidDepredador, ColorBordeBoidDepredador, Boid.TipoBoid.AVE, 0)

            PBoid.BackgroundImage = BMPBoids

            'Mostramos la regla especial de las aves: la migración.
            CHKReglaEspecial.Text = Recursos.GetString("FRMBoids_Migracion", CIRecursos)
            ' Restores the migration state saved when birds were last unselected.
            CHKReglaEspecial.Checked = MigracionActiva
            CHKReglaEspecial.Visible = True

            ' The handler is called directly because setting Checked may not change the state and
            ' so may not raise the event.
            CHKReglaEspecial_CheckStateChanged(Nothing, Nothing)
        Else
            ' Saved when leaving birds, so switching back brings migration back as it was.
            MigracionActiva = CHKReglaEspecial.Checked
        End If
    End Sub

    ''' <summary>
    ''' Evento que se ejecuta al cambiar de Boid al elemento agua.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub RBAgua_CheckedChanged(sender As Object, e As EventArgs) Handles RBAgua.CheckedChanged
        If RBAgua.Checked Then
            TipoBoid = Boid.TipoBoid.PEZ

            FactorEvitar = FactorEvitarOriginalPez * RelacionTamaño
            FactorCoincidir = FactorCoincidirOriginalPez * RelacionTamaño
            FactorCohesion = FactorCohesionOriginalPez * RelacionTamaño
            FactorRetorno = FactorRetornoOriginalPez * RelacionTamaño

            Dim RadioMayor As Single = DameRadioMayor(TipoBoid, TamañoBoid)
            AreaConfort = AreaConfortOriginal * RelacionTamaño
            AreaConfort += RadioMayor

            Dim RadioMayorDepredador As Single = DameRadioMayor(TipoBoid, TamañoBoidDepredador)
            AreaConfortDepredador = AreaConfortDepredadorOriginal * RelacionTamaño
            AreaConfortDepredador += RadioMayorDepredador

            Dim PosOjos As Single = DamePosicionOjos(TipoBoid, TamañoBoid)
            AlcanceVision = HSBAlcanceVision.Value
            AlcanceVision += PosOjos

            Dim PosOjosDepredador As Single = DamePosicionOjos(TipoBoid, TamañoBoidDepredador)
            AlcanceVisionDepredador = HSBAlcanceVisionDepredador.Value
            AlcanceVisionDepredador += PosOjosDepredador

            MargenArea = MargenAireAgua

            PrimerColorBoid = ColorPez
            SegundoColorBoid = ColorPezOjo
            ColorBordeBoid = ColorPezBorde
            PrimerColorBoidDepredador = ColorPezDepredador
            SegundoColorBoidDepredador = ColorPezDepredadorOjo
            ColorBordeBoidDepredador = ColorPezBordeDepredador
            ColorArea = ColorAgua

            If Not Iniciado AndAlso Me.IsHandleCreated Then
                'Si no está iniciado redibujamos los Boids con el nuevo aspecto.
                GRLienzo.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                DibujarTodo(GRLienzo, True)
                GRLienzo.SmoothingMode = Drawing2D.SmoothingMode.None
                PBLienzo.Image = MBLienzo
            End If

            'Dibujamos la vista previa de un Boid normal y de un depredador.
            Dim BMPBoids As New Bitmap(PBoid.ClientSize.Width, PBoid.ClientSize.Height)
            Dim GRBoid As Graphics = Graphics.FromImage(BMPBoids)
            GRBoid.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            GRBoid.Clear(ColorAgua)

            Dim Radio As Single = 4
            Dim RadioDepredador As Single = Radio * EscalaDepredador
            Dim CentroNormal As New PointF((BMPBoids.Width - 1) / 3 * 2, (BMPBoids.Height - 1) / 3)
            DibujarBoid(GRBoid, CentroNormal.X, CentroNormal.Y, Radio, PrimerColorBoid, SegundoColorBoid, ColorBordeBoid, Boid.TipoBoid.PEZ, 0)

            Dim CentroDepredador As New PointF((BMPBoids.Width - 1) / 3, (BMPBoids.Height - 1) / 3 * 2)
            DibujarBoid(GRBoid, CentroDepredador.X, CentroDepredador.Y, RadioDepredador, PrimerColorBoidDepredador, SegundoColorBoidDepredador, ColorBordeBoidDepredador, Boid.TipoBoid.PEZ, 0)

            PBoid.BackgroundImage = BMPBoids

            'Ocultamos la regla especial.
            CHKReglaEspecial.Visible = False

            ' Refreshes slider and attack availability for the new type.
            CHKReglaEspecial_CheckStateChanged(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Evento que se ejecuta al cambiar de Boid al elemento tierra.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub RBTierra_CheckedChanged(sender As Object, e As EventArgs) Handles RBTierra.CheckedChanged
        If RBTierra.Checked Then
            TipoBoid = Boid.TipoBoid.HORMIGA

            FactorEvitar = FactorEvitarOriginalHormiga * RelacionTamaño
            FactorCoincidir = FactorCoincidirOriginalHormiga * RelacionTamaño
            FactorCohesion = FactorCohesionOriginalHormiga * RelacionTamaño
            FactorRetorno = FactorRetornoOriginalHormiga * RelacionTamaño

            Dim RadioMayor As Single = DameRadioMayor(TipoBoid, TamañoBoid)
            AreaConfort = AreaConfortOriginal * RelacionTamaño
            AreaConfort += RadioMayor

            Dim RadioMayorDepredador As Single = DameRadioMayor(TipoBoid, TamañoBoidDepredador)
            AreaConfortDepredador = AreaConfortDepredadorOriginal * RelacionTamaño
            AreaConfortDepredador += RadioMayorDepredador

            Dim PosOjos As Single = DamePosicionOjos(TipoBoid, TamañoBoid)
            AlcanceVision = HSBAlcanceVision.Value
            AlcanceVision += PosOjos

            Dim PosOjosDepredador As Single = DamePosicionOjos(TipoBoid, TamañoBoidDepredador)
            AlcanceVisionDepredador = HSBAlcanceVisionDepredador.Value
            AlcanceVisionDepredador += PosOjosDepredador

            MargenArea = MargenTierra

            PrimerColorBoid = ColorHormiga
            SegundoColorBoid = ColorHormiga
            ColorBordeBoid = ColorHormigaBorde
            PrimerColorBoidDepredador = ColorHormigaDepredador
            SegundoColorBoidDepredador = ColorHormigaDepredadorTrasero
            ColorBordeBoidDepredador = ColorHormigaBordeDepredador
            ColorArea = ColorTierra

            If Not Iniciado AndAlso Me.IsHandleCreated Then
                'Si no está iniciado redibujamos los Boids con el nuevo aspecto.
                GRLienzo.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                DibujarTodo(GRLienzo, True)
                GRLienzo.SmoothingMode = Drawing2D.SmoothingMode.None
                PBLienzo.Image = MBLienzo
            End If

            'Dibujamos la vista previa de un Boid normal y de un depredador.
            Dim BMPBoids As New Bitmap(PBoid.ClientSize.Width, PBoid.ClientSize.Height)
            Dim GRBoid As Graphics = Graphics.FromImage(BMPBoids)
            GRBoid.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            GRBoid.Clear(ColorTierra)

            Dim Radio As Single = 4
            Dim RadioDepredador As Single = Radio * EscalaDepredador
            Dim CentroNormal As New PointF((BMPBoids.Width - 1) / 3 * 2, (BMPBoids.Height - 1) / 3)
            DibujarBoid(GRBoid, CentroNormal.X, CentroNormal.Y, Radio, PrimerColorBoid, SegundoColorBoid, ColorBordeBoid, Boid.TipoBoid.HORMIGA, 0)

            Dim CentroDepredador As New PointF((BMPBoids.Width - 1) / 3, (BMPBoids.Height - 1) / 3 * 2)
            DibujarBoid(GRBoid, CentroDepredador.X, CentroDepredador.Y, RadioDepredador, PrimerColorBoidDepredador, SegundoColorBoidDepredador, ColorBordeBoidDepredador, Boid.TipoBoid.HORMIGA, 0)

            PBoid.BackgroundImage = BMPBoids

            'Mostramos la regla especial de las hormigas: la inspección.
            CHKReglaEspecial.Text = Recursos.GetString("FRMBoids_Inspeccion", CIRecursos)
            CHKReglaEspecial.Checked = InspeccionActiva
            CHKReglaEspecial.Visible = True

            CHKReglaEspecial_CheckStateChanged(Nothing, Nothing)
        Else
            ' Saved when leaving ants, so inspection returns as it was.
            InspeccionActiva = CHKReglaEspecial.Checked
        End If
    End Sub

    ''' <summary>
    ''' Evento que se ejecuta al cambiar de Boid al elemento máquina.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub RBMaquina_CheckedChanged(sender As Object, e As EventArgs) Handles RBMaquina.CheckedChanged
        If RBMaquina.Checked Then
            TipoBoid = Boid.TipoBoid.NONE

            'Cambiamos los valores a las propiedades del tipo de Boid.
            FactorEvitar = FactorEvitarOriginalAve * RelacionTamaño
            FactorCoincidir = FactorCoincidirOriginalAve * RelacionTamaño
            FactorCohesion = FactorCohesionOriginalAve * RelacionTamaño
            FactorRetorno = FactorRetornoOriginalAve * RelacionTamaño

            Dim RadioMayor As Single = DameRadioMayor(TipoBoid, TamañoBoid)
            AreaConfort = AreaConfortOriginal * RelacionTamaño
            AreaConfort += RadioMayor

            Dim RadioMayorDepredador As Single = DameRadioMayor(TipoBoid, TamañoBoidDepredador)
            AreaConfortDepredador = AreaConfortDepredadorOriginal * RelacionTamaño
            AreaConfortDepredador += RadioMayorDepredador

            Dim PosOjos As Single = DamePosicionOjos(TipoBoid, TamañoBoid)
            AlcanceVision = HSBAlcanceVision.Value
            AlcanceVision += PosOjos

            Dim PosOjosDepredador As Single = DamePosicionOjos(TipoBoid, TamañoBoidDepredador)
            AlcanceVisionDepredador = HSBAlcanceVisionDepredador.Value
            AlcanceVisionDepredador += PosOjosDepredador

            MargenArea = MargenMaquina

            PrimerColorBoid = ColorBoid
            SegundoColorBoid = ColorBoid
            ColorBordeBoid = ColorBoidBorde
            PrimerColorBoidDepredador = ColorBoidDepredador
            SegundoColorBoidDepredador = ColorBoidDepredador
            ColorBordeBoidDepredador = ColorBoidBordeDepredador
            ColorArea = ColorMaquina

            If Not Iniciado AndAlso Me.IsHandleCreated Then
                'Si no está iniciado redibujamos los Boids con el nuevo aspecto.
                GRLienzo.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                DibujarTodo(GRLienzo, True)
                GRLienzo.SmoothingMode = Drawing2D.SmoothingMode.None
                PBLienzo.Image = MBLienzo
            End If

            'Dibujamos la vista previa de un Boid normal y de un depredador.
            Dim BMPBoids As New Bitmap(PBoid.ClientSize.Width, PBoid.ClientSize.Height)
            Dim GRBoid As Graphics = Graphics.FromImage(BMPBoids)
            GRBoid.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            GRBoid.Clear(ColorMaquina)

            Dim Radio As Single = 4
            Dim RadioDepredador As Single = Radio * EscalaDepredador
            Dim CentroNormal As New PointF((BMPBoids.Width - 1) / 3 * 2, (BMPBoids.Height - 1) / 3)
            DibujarBoid(GRBoid, CentroNormal.X, CentroNormal.Y, Radio, PrimerColorBoid, SegundoColorBoid, ColorBordeBoid, Boid.TipoBoid.NONE, 0)

            Dim CentroDepredador As New PointF((BMPBoids.Width - 1) / 3, (BMPBoids.Height - 1) / 3 * 2)
            DibujarBoid(GRBoid, CentroDepredador.X, CentroDepredador.Y, RadioDepredador, PrimerColorBoidDepredador, SegundoColorBoidDepredador, ColorBordeBoidDepredador, Boid.TipoBoid.NONE, 0)

            PBoid.BackgroundImage = BMPBoids

            'Ocultamos la regla especial.
            CHKReglaEspecial.Visible = False

            CHKReglaEspecial_CheckStateChanged(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Evento que se ejecuta al modificar el estado de la turbulencia suave.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub RBTurbulenciaSuave_CheckedChanged(sender As Object, e As EventArgs) Handles RBTurbulenciaSuave.CheckedChanged
        ' Soft wind turns at 2 % of the gap per frame and pushes with 0.1 × RelacionTamaño.
        VientoFactorCambio = 0.02
        FactorInfluenciaTurbulencia = FactorInfluenciaTurbulenciaSuaveOriginal * RelacionTamaño
    End Sub

    ''' <summary>
    ''' Evento que se ejecuta al modificar el estado de la turbulencia fuerte.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub RBTurbulenciaFuerte_CheckedChanged(sender As Object, e As EventArgs) Handles RBTurbulenciaFuerte.CheckedChanged
        ' Strong wind turns at 6 % of the gap per frame and pushes with 1 × RelacionTamaño.
        VientoFactorCambio = 0.06
        FactorInfluenciaTurbulencia = FactorInfluenciaTurbulenciaFuerteOriginal * RelacionTamaño
    End Sub

    ''' <summary>
    ''' Evento que se ejecuta al modificar el tamaño de los Boids por la ruleta de selección.
    ''' Recalcula los parámetros que dependen del tamaño de los Boids.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub TBTamañoBoid_ValueChanged(sender As Object, e As EventArgs) Handles TBTamañoBoid.ValueChanged
        'Guardamos el nuevo tamaño de los Boids.
        TamañoBoid = TBTamañoBoid.Value
        ' The slider runs from 1 to 4, giving prey size 1–4 and predator size 1.5–6.
        TamañoBoidDepredador = TamañoBoid * EscalaDepredador

        LBLTamañoBoid.Text = Recursos.GetString("FRMBoids_Tamaño", CIRecursos) & ": " & TamañoBoid

        ' The stopped canvas is redrawn at the new size before the factors below are recomputed.
        If Not Iniciado AndAlso Me.IsHandleCreated Then
            'Si no está iniciado redibujamos los Boids con el nuevo tamaño.
            GRLienzo.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            DibujarTodo(GRLienzo, True)
            GRLienzo.SmoothingMode = Drawing2D.SmoothingMode.None
            PBLienzo.Image = MBLienzo
        End If

        'Recalculamos los parámetros proporcionales al tamaño.
        RelacionTamaño = TamañoBoid / TamañoBoidOriginal
        ' The factors are reset from the per-type originals first so that scaling never compounds
        ' across slider moves.
        Select Case TipoBoid
            Case Boid.TipoBoid.HORMIGA
                FactorEvitar = FactorEvitarOriginalHormiga
                FactorCoincidir = FactorCoincidirOriginalHormiga
                FactorCohesion = FactorCohesionOriginalHormiga
                FactorRetorno = FactorRetornoOriginalHormiga
            Case Boid.TipoBoid.PEZ
                FactorEvitar = FactorEvitarOriginalPez
                FactorCoincidir = FactorCoincidirOriginalPez
                FactorCohesion = FactorCohesionOriginalPez
                FactorRetorno = FactorRetornoOriginalPez
            Case Boid.TipoBoid.AVE
                FactorEvitar = FactorEvitarOriginalAve
                FactorCoincidir = FactorCoincidirOriginalAve
                FactorCohesion = FactorCohesionOriginalAve
                FactorRetorno = FactorRetornoOriginalAve
            Case Else
                FactorEvitar = FactorEvitarOriginalBoid
                FactorCoincidir = FactorCoincidirOriginalBoid
                FactorCohesion = FactorCohesionOriginalBoid
                FactorRetorno = FactorRetornoOriginalBoid
        End Select
        ' RelacionTamaño ranges from 0.5 to 2, for example size 4 doubles every factor.
        FactorEvitar *= RelacionTamaño
        FactorCoincidir *= RelacionTamaño
        FactorCohesion *= RelacionTamaño
        FactorRetorno *= RelacionTamaño

        FactorReaccion = FactorReaccionOriginal * RelacionTamaño
        FactorMantenerTrayectoria = FactorMantenerTrayectoriaOriginal * RelacionTamaño
        FactorInfluenciaTurbulencia = (If(RBTurbulenciaSuave.Checked, FactorInfluenciaTurbulenciaSuaveOriginal, FactorInfluenciaTurbulenciaFuerteOriginal)) * RelacionTamaño

        Dim RadioMayor As Single = DameRadioMayor(TipoBoid, TamañoBoid)
        Dim RadioMayorDepredador As Single = DameRadioMayor(TipoBoid, TamañoBoidDepredador)
        Dim PosOjos As Single = DamePosicionOjos(TipoBoid, TamañoBoid)
        Dim PosOjosDepredador As Single = DamePosicionOjos(TipoBoid, TamañoBoidDepredador)

        AreaConfort = AreaConfortOriginal * RelacionTamaño
        AreaConfort += RadioMayor
        AreaConfortDepredador = AreaConfortDepredadorOriginal * RelacionTamaño
        AreaConfortDepredador += RadioMayorDepredador

        'Se calcula la diferencia de velocidad medido en %.
        Dim DiferenciaPorcentaje As Double = 1 + (10 * TBVelocidad.Value / 100)

        ' Example: size 4 with +20 % speed gives a maximum of 6 × 2 × 1.2 = 14.4 px per frame.
        VelocidadMin = VelocidadMinOriginal * RelacionTamaño * DiferenciaPorcentaje
        VelocidadMax = VelocidadMaxOriginal * RelacionTamaño * DiferenciaPorcentaje
        VelocidadMaxDepredador = VelocidadMaxDepredadorOriginal * RelacionTamaño * DiferenciaPorcentaje

        AlcanceVision = HSBAlcanceVision.Value + PosOjos
        AlcanceVisionDepredador = HSBAlcanceVisionDepredador.Value + PosOjosDepredador

        AlcanceVisionAnclaje = AlcanceVisionAnclajeOriginal * RelacionTamaño + PosOjos
        AlcanceVisionAnclajeDepredador = AlcanceVisionAnclajeOriginal * RelacionTamaño + PosOjosDepredador
    End Sub

    ''' <summary>
    ''' Evento que se ejecuta al modificar el tamaño del puntero de ratón por la ruleta de selección.
    ''' Muestra el nuevo tamaño del puntero de ratón en su etiqueta.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub TBRadioPuntero_ValueChanged(sender As Object, e As EventArgs) Handles TBRadioPuntero.ValueChanged
        ' The slider runs from 1 to 5, giving a radius of 2 to 32 px. The default of 2 gives 4.
        RadioPuntero = CInt(2 ^ TBRadioPuntero.Value)
        ' A parked cursor is moved to match the new radius so its circle stays hidden.
        If CoordenadasCursor.X < 0 Then
            CoordenadasCursor = New PointF(-RadioPuntero, -RadioPuntero)
        End If
        LBLRadioPuntero.Text = Recursos.GetString("FRMBoids_Tamaño", CIRecursos) & ": " & RadioPuntero & " px"
    End Sub

    ''' <summary>
    ''' Evento que se ejecuta al modificar el ángulo visual del Boid por la ruleta de selección.
    ''' Muestra el nuevo ángulo de visión del Boid en su etiqueta.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub HSBAnguloVision_ValueChanged(sender As Object, e As EventArgs) Handles HSBAnguloVision.ValueChanged
        If Me.IsHandleCreated Then
            ' Each step is 30°, so 0 to 12 covers 0° to 360°.
            Dim Grados As Single = HSBAnguloVision.Value * 30
            AnguloVisionRad = Grados * GradosARadianes

            LBLAnguloVision.Text = Recursos.GetString("FRMBoids_Vision", CIRecursos) & ": " & Grados & "º"
            ' The range label is right-aligned to the end of the angle label.
            LBLAlcanceVision.Left = LBLAnguloVision.Left + LBLAnguloVision.Width - LBLAlcanceVision.Width
        End If
    End Sub

    ''' <summary>
    ''' Modifica el alcance de visión de los Boids y lo aumenta por la posición de los ojos del Boid.
    ''' Muestra el nuevo alcance de visión del Boid en su etiqueta.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub HSBAlcanceVision_ValueChanged(sender As Object, e As System.EventArgs) Handles HSBAlcanceVision.ValueChanged
        If Me.IsHandleCreated Then
            Dim PosOjos As Single = DamePosicionOjos(TipoBoid, TamañoBoid)

            ' The label shows the slider value, and the eye offset is added afterwards. The anchor
            ' ranges do not depend on this slider.
            AlcanceVision = HSBAlcanceVision.Value
            LBLAlcanceVision.Text = AlcanceVision & " px"
            LBLAlcanceVision.Left = LBLAnguloVision.Left + LBLAnguloVision.Width - LBLAlcanceVision.Width

            AlcanceVision += PosOjos
        End If
    End Sub

    ''' <summary>
    ''' Evento que se ejecuta al modificar el ángulo visual del depredador por la ruleta de selección.
    ''' Muestra el nuevo ángulo visual del depredador en su etiqueta.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub HSBAnguloVisionDepredador_ValueChanged(sender As Object, e As EventArgs) Handles HSBAnguloVisionDepredador.ValueChanged
        If Me.IsHandleCreated Then
            Dim Grados As Single = HSBAnguloVisionDepredador.Value * 30
            AnguloVisionRadDepredador = Grados * GradosARadianes

            LBLAnguloVisionDepredador.Text = Recursos.GetString("FRMBoids_Vision", CIRecursos) & ": " & Grados & "º"
            LBLAlcanceVisionDepredador.Left = LBLAnguloVisionDepredador.Left + LBLAnguloVisionDepredador.Width - LBLAlcanceVisionDepredador.Width
        End If
    End Sub

    ''' <summary>
    ''' Modifica el alcance de visión de los Boids depredadores y lo aumenta por la posición de los ojos del depredador.
    ''' Muestra el nuevo alcance visual del depredador en su etiqueta.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub HSBAlcanceVisionDepredador_ValueChanged(sender As Object, e As EventArgs) Handles HSBAlcanceVisionDepredador.ValueChanged
        If Me.IsHandleCreated Then
            ' Same as for prey, with the predator's eye offset.
            Dim PosOjos As Single = DamePosicionOjos(TipoBoid, TamañoBoidDepredador)

            AlcanceVisionDepredador = HSBAlcanceVisionDepredador.Value
            LBLAlcanceVisionDepredador.Text = AlcanceVisionDepredador & " px"
            LBLAlcanceVisionDepredador.Left = LBLAnguloVisionDepredador.Left + LBLAnguloVisionDepredador.Width - LBLAlcanceVisionDepredador.Width

            AlcanceVisionDepredador += PosOjos
        End If
    End Sub

    ''' <summary>
    ''' Evento que reestablece los parámetros a los valores por defecto al pulsar el botón Restablecer.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub BTNRestablecer_Click(sender As Object, e As EventArgs) Handles BTNRestablecer.Click
        ' Resetting each control raises its handler, which recomputes the matching fields.
        TBVelocidad.Value = 0
        CHKActivarLimites.Checked = True
        CHKMostrarLimites.Checked = False
        CHKSeparacion.Checked = True
        CHKAlineacion.Checked = True
        CHKCohesion.Checked = True
        RBDesactivado.Checked = True
        TBRadioPuntero.Value = 2
        CHKTurbulencia.Checked = False
        CHKMostrarTurbulencia.Checked = True
        RBTurbulenciaSuave.Checked = True
        TBTamañoBoid.Value = 2
        ' 6 × 30° is 180° for prey, and 3 further down gives 90° for predators.
        HSBAnguloVision.Value = 6
        HSBAlcanceVision.Value = 100
        CHKIniciarAtaque.Checked = False
        HSBAnguloVisionDepredador.Value = 3
        HSBAlcanceVisionDepredador.Value = 150
        CHKReglaEspecial.Checked = False
        MigracionActiva = False
        InspeccionActiva = False
        ' RBAgua is set last so its handler recomputes every per-type value from the reset
        ' controls.
        RBAgua.Checked = True
    End Sub

    ''' <summary>
    ''' Muestra o esconde el marco discontinuo alrededor del lienzo.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub CHKMostrarLimites_CheckedChanged(sender As Object, e As EventArgs) Handles CHKMostrarLimites.CheckedChanged
        ' While running, the frame loop draws the limits itself.
        If Not Iniciado Then
            'Borramos todos los dibujos del frame actual.
            GRLienzo.Clear(ColorArea)

            If CHKMostrarLimites.Checked Then
                'Dibujamos el rectángulo de limitación.
                GRLienzo.DrawRectangle(LapizDiscontinuoNegro, New Rectangle(MargenArea, MargenArea, DimensionesLienzo.Width - MargenArea * 2, DimensionesLienzo.Height - MargenArea * 2))
            End If

            PBLienzo.Image = MBLienzo
        End If
    End Sub

    ''' <summary>
    ''' Oculta la ventana Tooltip informativa.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PBoid_MouseLeave(sender As Object, e As EventArgs) Handles PBoid.MouseLeave
        ' The tooltip is hidden from the canvas because that is where it was shown.
        TTInfo.Hide(PBLienzo)
    End Sub

    ''' <summary>
    ''' Muestra la ventana Tooltip informativa con los parámetros actuales.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PBoid_MouseEnter(sender As Object, e As EventArgs) Handles PBoid.MouseEnter
        'Información del Tooltip.
        Dim RadioMayor As Single = DameRadioMayor(TipoBoid, TamañoBoid)
        Dim RadioMayorDepredador As Single = DameRadioMayor(TipoBoid, TamañoBoidDepredador)
        Dim PosOjos As Single = DamePosicionOjos(TipoBoid, TamañoBoid)
        Dim PosOjosDepredador As Single = DamePosicionOjos(TipoBoid, TamañoBoidDepredador)
        ' The eye offset and largest radius are subtracted again so the tooltip shows the slider
        ' and base figures.
        Dim TextoInfo As String = " " & vbCrLf &
            Recursos.GetString("FRMBoids_Factores", CIRecursos).ToUpper & vbCrLf &
            "* " & Recursos.GetString("FRMBoids_Evitar", CIRecursos) & ": " & FormateaNumero(FactorEvitar, 6, True) & vbCrLf &
            "* " & Recursos.GetString("FRMBoids_Coincidir", CIRecursos) & ": " & FormateaNumero(FactorCoincidir, 6, True) & vbCrLf &
            "* " & Recursos.GetString("FRMBoids_Cohesion", CIRecursos) & ": " & FormateaNumero(FactorCohesion, 6, True) & vbCrLf &
            "* " & Recursos.GetString("FRMBoids_Retorno", CIRecursos) & ": " & FormateaNumero(FactorRetorno, 6, True) & vbCrLf &
            "* " & Recursos.GetString("FRMBoids_Reaccion", CIRecursos) & ": " & FormateaNumero(FactorReaccion, 6, True) & vbCrLf &
            "* " & Recursos.GetString("FRMBoids_Trayectoria", CIRecursos) & ": " & FormateaNumero(FactorMantenerTrayectoria, 6, True) & vbCrLf &
            If(CHKTurbulencia.Checked, "* " & Recursos.GetString("FRMBoids_Turbulencia", CIRecursos) & ": " & FormateaNumero(FactorInfluenciaTurbulencia, 6, True) & vbCrLf & vbCrLf, vbCrLf) &
            Recursos.GetString("FRMBoids_Presas", CIRecursos).ToUpper & vbCrLf &
            "* " & Recursos.GetString("FRMBoids_Radio", CIRecursos) & ": " & FormateaNumero(TamañoBoid, 6, True) & vbCrLf &
            "* " & Recursos.GetString("FRMBoids_AlcanceVision", CIRecursos) & ": " & FormateaNumero(If(TipoBoid = Boid.TipoBoid.AVE AndAlso CHKReglaEspecial.Checked, AlcanceVisionAnclaje, AlcanceVision) - PosOjos, 6, True) & vbCrLf &
            "* " & Recursos.GetString("FRMBoids_AnguloVision", CIRecursos) & ": " & FormateaNumero(If(TipoBoid = Boid.TipoBoid.AVE AndAlso CHKReglaEspecial.Checked, AnguloVisionAnclajeRad, AnguloVisionRad) * (180 / Math.PI), 6, True) & vbCrLf &
            "* " & Recursos.GetString("FRMBoids_AreaConfort", CIRecursos) & ": " & FormateaNumero(AreaConfort - RadioMayor, 6, True) & vbCrLf &
            "* " & Recursos.GetString("FRMBoids_VelocidadMin", CIRecursos) & ": " & FormateaNumero(VelocidadMin, 6, True) & vbCrLf &
            "* " & Recursos.GetString("FRMBoids_VelocidadMax", CIRecursos) & ": " & FormateaNumero(VelocidadMax, 6, True) & vbCrLf & vbCrLf &
            Recursos.GetString("FRMBoids_Depredadores", CIRecursos).ToUpper & vbCrLf &
            "* " & Recursos.GetString("FRMBoids_Radio", CIRecursos) & ": " & FormateaNumero(TamañoBoidDepredador, 6, True) & vbCrLf &
            "* " & Recursos.GetString("FRMBoids_AlcanceVision", CIRecursos) & ": " & FormateaNumero(If(TipoBoid = Boid.TipoBoid.AVE AndAlso CHKReglaEspecial.Checked, AlcanceVisionAnclajeDepredador, AlcanceVisionDepredador) - PosOjosDepredador, 6, True) & vbCrLf &
            "* " & Recursos.GetString("FRMBoids_AnguloVision", CIRecursos) & ": " & FormateaNumero(If(TipoBoid = Boid.TipoBoid.AVE AndAlso CHKReglaEspecial.Checked, AnguloVisionAnclajeRad, AnguloVisionRadDepredador) * (180 / Math.PI), 6, True) & vbCrLf &
            "* " & Recursos.GetString("FRMBoids_AreaConfort", CIRecursos) & ": " & FormateaNumero(AreaConfortDepredador - RadioMayorDepredador, 6, True) & vbCrLf &
            "* " & Recursos.GetString("FRMBoids_VelocidadMin", CIRecursos) & ": " & FormateaNumero(VelocidadMin, 6, True) & vbCrLf &
            "* " & Recursos.GetString("FRMBoids_VelocidadMax", CIRecursos) & ": " & FormateaNumero(VelocidadMaxDepredador, 6, True) & vbCrLf & " " & vbCrLf
        Select Case TipoBoid
            Case Boid.TipoBoid.AVE
                TTInfo.ToolTipTitle = Recursos.GetString("FRMBoids_Aire", CIRecursos) & " (" & Recursos.GetString("FRMBoids_Ave", CIRecursos).ToLower & ")"
            Case Boid.TipoBoid.PEZ
                TTInfo.ToolTipTitle = Recursos.GetString("FRMBoids_Agua", CIRecursos) & " (" & Recursos.GetString("FRMBoids_Pez", CIRecursos).ToLower & ")"
            Case Boid.TipoBoid.HORMIGA
                TTInfo.ToolTipTitle = Recursos.GetString("FRMBoids_Tierra", CIRecursos) & " (" & Recursos.GetString("FRMBoids_Hormiga", CIRecursos).ToLower & ")"
            Case Else
                TTInfo.ToolTipTitle = Recursos.GetString("FRMBoids_Maquina", CIRecursos) & " (" & Recursos.GetString("FRMBoids_Nanobot", CIRecursos).ToLower & ")"
        End Select
        ' The tooltip is shown at the canvas origin for 20 seconds.
        TTInfo.Show(TextoInfo, PBLienzo, New Point(0, 0), 20000)
    End Sub

#End Region

#Region "Cálculo de valores máximos y conversiones"

    ''' <summary>
    ''' Devuelve la longitud de alguno de los vértices más alejados del Boid respecto en tamaño Tamaño y tipo Tipo.
    ''' Caso especial: el ave tiene la punta de las alas más lejanas y la hormiga la cola.
    ''' </summary>
    ''' <param name="Tipo">Tipo de Boid: aire, agua o tierra.</param>
    ''' <param name="Tamaño">Tamaño del Boid o presa.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function DameRadioMayor(Tipo As Boid.TipoBoid, Tamaño As Single) As Single
        Dim Res As Single = Nothing

        ' 2.625 × size is the farthest vertex: bird wingtips, fish nose or tail, ant abdomen tip.
        ' Machines return the circle radius.
        Select Case Tipo
            Case Boid.TipoBoid.AVE, Boid.TipoBoid.HORMIGA, Boid.TipoBoid.PEZ
                Res = Tamaño * 2.625
            Case Else
                Res = Tamaño
        End Select

        Return Res
    End Function

    ''' <summary>
    ''' Devuelve la posición de los ojos del Boid desde el centro del Boid.
    ''' </summary>
    ''' <param name="Tipo">Tipo de Boid: aire, pez u hormiga.</param>
    ''' <param name="Tamaño">Tamaño del Boid o presa.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function DamePosicionOjos(Tipo As Boid.TipoBoid, Tamaño As Single) As Single
        Dim Res As Single = Nothing

        ' The eye offsets are 1× for birds, 1.9687× for fish (the eye position) and 2.625× for
        ' ants (the head tip).
        Select Case Tipo
            Case Boid.TipoBoid.AVE
                Res = Tamaño
            Case Boid.TipoBoid.PEZ
                Res = Tamaño * 1.9687
            Case Boid.TipoBoid.HORMIGA
                Res = Tamaño * 2.625
            Case Else
                Res = Tamaño
        End Select

        Return Res
    End Function

#End Region

#Region "Nuevas funciones adicionales"

    ''' <summary>
    ''' Evento que se activa al modificar la velocidad de los Boid.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub TBVelocidad_ValueChanged(sender As Object, e As EventArgs) Handles TBVelocidad.ValueChanged
        'Calculamos el factor de ajuste.
        'Se calcula la diferencia de velocidad medido en %.
        Dim DiferenciaPorcentaje As Double = 1 + (10 * TBVelocidad.Value / 100)
        ' Each step is 10 %, so -5 to 5 gives multipliers of 0.5 to 1.5.
        Select Case True
            Case TBVelocidad.Value < 0
                LBLVelocidadVal.Text = (10 * TBVelocidad.Value) & " %"
            Case TBVelocidad.Value = 0
                LBLVelocidadVal.Text = "100%"
            Case TBVelocidad.Value > 0
                LBLVelocidadVal.Text = "+" & (10 * TBVelocidad.Value) & " %"
        End Select
        LBLVelocidadVal.Left = LBLVelocidad.Left + LBLVelocidad.Width - LBLVelocidadVal.Width

        ' Same formula as in the size handler, so the order of slider moves does not matter.
        VelocidadMax = VelocidadMaxOriginal * RelacionTamaño * DiferenciaPorcentaje
        VelocidadMaxDepredador = VelocidadMaxDepredadorOriginal * RelacionTamaño * DiferenciaPorcentaje
        VelocidadMin = VelocidadMinOriginal * RelacionTamaño * DiferenciaPorcentaje
    End Sub

    ''' <summary>
    ''' Evento que activa o desactiva los controles según el tipo de Boids y la regla especial.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub CHKReglaEspecial_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKReglaEspecial.CheckStateChanged
        ' Valor is False only for birds with migration, because migration uses the fixed anchor
        ' range and angle.
        Dim Valor As Boolean = Not CHKReglaEspecial.Checked OrElse Not TipoBoid = Boid.TipoBoid.AVE

        LBLAnguloVision.Enabled = Valor
        HSBAnguloVision.Enabled = Valor
        LBLAlcanceVision.Enabled = Valor
        HSBAlcanceVision.Enabled = Valor

        LBLAnguloVisionDepredador.Enabled = Valor
        HSBAnguloVisionDepredador.Enabled = Valor
        LBLAlcanceVisionDepredador.Enabled = Valor
        HSBAlcanceVisionDepredador.Enabled = Valor

        ' When attack is not allowed it is also unchecked, so it cannot stay on while disabled.
        CHKIniciarAtaque.Enabled = Valor AndAlso (NumDepredadores > 0) AndAlso (NumTotalBoids - NumDepredadores - NumBajas > 0)
        If Not CHKIniciarAtaque.Enabled Then
            CHKIniciarAtaque.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Método que borra todos los Boids presentes en el lienzo.
    ''' </summary>
    ''' <param name="sender">Control invocador.</param>
    ''' <param name="e">Parámetros del sistema.</param>
    ''' <remarks></remarks>
    Private Sub BTNLimpiar_Click(sender As Object, e As EventArgs) Handles BTNLimpiar.Click
        'Marcamos como eliminados todos los Boids de la lista.
        For e1 As Integer = 0 To ListaBoids.Count - 1
            ' Every boid is marked, including inactive ones. Active ones then leave through the
            ' edges.
            ListaBoids(e1).Eliminado = True
        Next
    End Sub

#End Region

End Class
