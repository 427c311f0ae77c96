''' <summary>
''' Estado compartido y utilidades comunes de toda la aplicación.
''' </summary>
Friend Module Comun

#Region "Estado"

    ''' <summary>Ventana principal y pantalla de carga; las asigna Program.Main.</summary>
    Friend MainFormInstance As MDIPrincipal
    Friend SplashScreenInstance As SSCarga

    ''' <summary>Textos de la interfaz (FFExplorer.Textos).</summary>
    Friend ReadOnly Recursos As New Global.System.Resources.ResourceManager("FFExplorer.Textos", GetType(Comun).Assembly)

    ''' <summary>Cultura de los textos; la elige Program.Main (es/en).</summary>
    Friend CIRecursos As Globalization.CultureInfo
    ''' <summary>Cultura en la que se muestran y se leen los números tecleados; la fija ConfiguracionGlobal.</summary>
    Friend CIMostrar As Globalization.CultureInfo
    ''' <summary>
    ''' Cultura de los archivos guardados: inglés, sin los ajustes del usuario, para que los nombres
    ''' guardados sean estables. Es modificable porque ConfiguracionGlobal fija su separador decimal, y
    ''' existe desde el principio porque la leen los inicializadores de ParametrosAlgoritmo.
    ''' </summary>
    Friend CIGuardar As New Globalization.CultureInfo("en-US", False)
    ''' <summary>
    ''' These have no initial value. The two formats start as Nothing and SeparadorDecimal as the
    ''' null character ChrW(0), so anything that reads them before they are assigned gets those
    ''' defaults.
    ''' </summary>
    Friend FormatoMostrarHora As String
    Friend FormatoGuardarHora As String
    Friend SeparadorDecimal As Char

    ''' <summary>Valores por defecto de ConfiguracionGlobal cuando no hay opciones de inicio (/SPnn, /SVGnnnn).</summary>
    Friend NumeroHilos As Integer = Math.Min(Environment.ProcessorCount, 8)
    ''' <summary>
    ''' 2048 is one of the three sizes the /SVG1024, /SVG2048 and /SVG4096 options offer. The thread
    ''' default just above uses the processor count but never more than 8, so 12 logical processors
    ''' give 8 and 4 give 4, even though the /SP options reach /SP16.
    ''' </summary>
    Friend TamañoSVG As Integer = 2048
    ''' <summary>Puntos por pulgada de la pantalla (DpiX, DpiY).</summary>
    Friend PPP As Size

    ''' <summary>
    ''' Fixed interface tones: each family has a light and a dark shade, plus one very dark blue.
    ''' Being ReadOnly they never change; the mutable ColorClaro, ColorOscuro and ImagenFondo below
    ''' are the ones that switch between families.
    ''' </summary>
    Friend ReadOnly ColorAzulClaro As Color = Color.FromArgb(220, 235, 252)
    Friend ReadOnly ColorAzulOscuro As Color = Color.FromArgb(160, 195, 235)
    Friend ReadOnly ColorAzulMuyOscuro As Color = Color.FromArgb(0, 51, 102)
    Friend ReadOnly ColorSepiaClaro As Color = Color.FromArgb(245, 235, 215)
    Friend ReadOnly ColorSepiaOscuro As Color = Color.FromArgb(205, 180, 140)
    ''' <summary>Modo día mientras AplicarModoDiaNoche no cambie a noche (/N).</summary>
    Friend ColorClaro As Color = ColorAzulClaro
    ''' <summary>
    ''' Starts as the dark blue shade, the partner of the light blue held in ColorClaro, so the two
    ''' begin as one family.
    ''' </summary>
    Friend ColorOscuro As Color = ColorAzulOscuro
    ''' <summary>
    ''' Starts with the blue background, in line with the blue pair above; the module initializer
    ''' reads the resource once, and everyone shares that Image object.
    ''' </summary>
    Friend ImagenFondo As Image = My.Resources.Fondo_azul

    ''' <summary>Mientras es True, los manejadores no reaccionan a los cambios que se copian a los controles.</summary>
    Friend TraspasandoEstado As Boolean
    ''' <summary>True mientras se lee un archivo de parámetros; el cierre de la ventana principal lo espera.</summary>
    Friend ArchivoAbierto As Boolean
    Friend MostradoAvisoNuevaVersion As Boolean
    ''' <summary>Si es True, las listas de FRMEdicion se despliegan al pasar el ratón; nada lo activa.</summary>
    Friend ExpandirListados As Boolean

    ''' <summary>Marca de los parámetros con paleta del editor en los menús y listas.</summary>
    Friend Const C_PALETTEEDITOR_MARK As String = "★"
    Friend Const C_ESPACIO As String = " "

    ''' <summary>Caracteres que no admite un nombre de archivo en Windows.</summary>
    Friend ReadOnly CaracteresNoValidosRuta As Char() = {"\"c, "/"c, ":"c, "*"c, "?"c, """"c, "<"c, ">"c, "|"c}

    ''' <summary>
    ''' Opciones de inicio. Se quitan de la línea en este orden y lo que queda es la clave del algoritmo
    ''' inicial, así que /RAnnn y /RAP deben ir antes que /R.
    ''' </summary>
    Friend ReadOnly ParametrosReconocidos As String() = {"/#2", "/#3", "/#PR", "/#PL", "/#CM", "/#CT", "/RAP", "/RA100", "/RA133", "/RA150", "/RA160", "/RA177", "/RA239",
        "/SVG1024", "/SVG2048", "/SVG4096", "/|>", "/>", "/R", "/PF", "/@", "/MF", "/MP", "/N", "/CS", "/CI", "/I", "/V", "/H", "/B",
        "/SP01", "/SP02", "/SP03", "/SP04", "/SP05", "/SP06", "/SP07", "/SP08", "/SP09", "/SP10", "/SP11", "/SP12", "/SP13", "/SP14", "/SP15", "/SP16",
        "/CDP", "/CAE", "/CTE", "#ES", "#EN"}

    ''' <summary>
    ''' Librería de fórmulas (Formulas.dll, clase Algoritmos de FRMFormula.PlantillaDLL) cargada por
    ''' cargarDLLFormulas. DLLBytes queda vacío mientras no haya librería.
    ''' </summary>
    Friend DLLBytes As Byte() = {}
    ''' <summary>
    ''' Instance of the Algoritmos class that cargarDLLFormulas creates. Like the four method
    ''' handles, it stays Nothing until a Formulas.dll file exists and loads. The handles come from
    ''' the type of this instance, so a complete load replaces all five together.
    ''' </summary>
    Friend DLLAlgoritmos As Object
    ''' <summary>
    ''' Each handle comes from Type.GetMethod by name alone: it is Nothing when the class has no
    ''' public method of that name, and GetMethod throws AmbiguousMatchException when the name is
    ''' overloaded.
    ''' </summary>
    Friend DLLMetodo_PREV As Reflection.MethodInfo
    Friend DLLMetodo_ITER As Reflection.MethodInfo
    Friend DLLMetodo_ESCAPE As Reflection.MethodInfo
    Friend DLLMetodo_POST As Reflection.MethodInfo

    ''' <summary>
    ''' Algoritmos de los menús. TiempoCarga (ms) es -1 mientras no se mida con BTNTestEficiencia, que
    ''' escribe esta tabla con los tiempos medidos.
    ''' </summary>
    Friend InfoAlgoritmos() As InfoAlgoritmo = {
        New InfoAlgoritmo("~mandelbrot", -1, "Mandelbrot", AlgoritmoFractal.MANDELBROT, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~mandelbroti", -1, "MandelbrotI", AlgoritmoFractal.MANDELBROTI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~julia", -1, "Julia", AlgoritmoFractal.JULIA, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~juliai", -1, "JuliaI", AlgoritmoFractal.JULIAI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~phoenixm", -1, "PhoenixM", AlgoritmoFractal.PHOENIXM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~phoenixmi", -1, "PhoenixMI", AlgoritmoFractal.PHOENIXMI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~phoenixj", -1, "PhoenixJ", AlgoritmoFractal.PHOENIXJ, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~phoenixji", -1, "PhoenixJI", AlgoritmoFractal.PHOENIXJI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~burningshipm", -1, "BurningShipM", AlgoritmoFractal.BURNINGSHIPM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~burningshipmi", -1, "BurningShipMI", AlgoritmoFractal.BURNINGSHIPMI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~burningshipj", -1, "BurningShipJ", AlgoritmoFractal.BURNINGSHIPJ, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~burningshipji", -1, "BurningShipJI", AlgoritmoFractal.BURNINGSHIPJI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~spiderm", -1, "SpiderM", AlgoritmoFractal.SPIDERM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~spidermi", -1, "SpiderMI", AlgoritmoFractal.SPIDERMI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~spiderj", -1, "SpiderJ", AlgoritmoFractal.SPIDERJ, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~spiderji", -1, "SpiderJI", AlgoritmoFractal.SPIDERJI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~manowarm", -1, "ManowarM", AlgoritmoFractal.MANOWARM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~manowarmi", -1, "ManowarMI", AlgoritmoFractal.MANOWARMI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~manowarj", -1, "ManowarJ", AlgoritmoFractal.MANOWARJ, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~manowarji", -1, "ManowarJI", AlgoritmoFractal.MANOWARJI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~lambdam", -1, "LambdaM", AlgoritmoFractal.LAMBDAM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~lambdami", -1, "LambdaMI", AlgoritmoFractal.LAMBDAMI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~lambdaj", -1, "LambdaJ", AlgoritmoFractal.LAMBDAJ, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~lambdaji", -1, "LambdaJI", AlgoritmoFractal.LAMBDAJI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~magnet1m", -1, "Magnet1M", AlgoritmoFractal.MAGNET1M, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~magnet1mi", -1, "Magnet1MI", AlgoritmoFractal.MAGNET1MI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~magnet1j", -1, "Magnet1J", AlgoritmoFractal.MAGNET1J, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~magnet1ji", -1, "Magnet1JI", AlgoritmoFractal.MAGNET1JI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~magnet2m", -1, "Magnet2M", AlgoritmoFractal.MAGNET2M, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~magnet2mi", -1, "Magnet2MI", AlgoritmoFractal.MAGNET2MI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~magnet2j", -1, "Magnet2J", AlgoritmoFractal.MAGNET2J, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~magnet2ji", -1, "Magnet2JI", AlgoritmoFractal.MAGNET2JI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~newton", -1, "Newton", AlgoritmoFractal.NEWTON, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~newtoni", -1, "NewtonI", AlgoritmoFractal.NEWTONI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~halley", -1, "Halley", AlgoritmoFractal.HALLEY, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~halleyi", -1, "HalleyI", AlgoritmoFractal.HALLEYI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~secante", -1, "Secante", AlgoritmoFractal.SECANTE, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~secantei", -1, "SecanteI", AlgoritmoFractal.SECANTEI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~householder", -1, "Householder", AlgoritmoFractal.HOUSEHOLDER, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~householderi", -1, "HouseholderI", AlgoritmoFractal.HOUSEHOLDERI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~schroder", -1, "Schroder", AlgoritmoFractal.SCHRODER, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~schroderi", -1, "SchroderI", AlgoritmoFractal.SCHRODERI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~steffensen", -1, "Steffensen", AlgoritmoFractal.STEFFENSEN, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~steffenseni", -1, "SteffensenI", AlgoritmoFractal.STEFFENSENI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~laguerre", -1, "Laguerre", AlgoritmoFractal.LAGUERRE, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~laguerrei", -1, "LaguerreI", AlgoritmoFractal.LAGUERREI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~muller", -1, "Muller", AlgoritmoFractal.MULLER, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~mulleri", -1, "MullerI", AlgoritmoFractal.MULLERI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~parhalley", -1, "Parhalley", AlgoritmoFractal.PARHALLEY, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~parhalleyi", -1, "ParhalleyI", AlgoritmoFractal.PARHALLEYI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~whittaker", -1, "Whittaker", AlgoritmoFractal.WHITTAKER, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~whittakeri", -1, "WhittakerI", AlgoritmoFractal.WHITTAKERI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~chebyshev", -1, "Chebyshev", AlgoritmoFractal.CHEBYSHEV, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~chebyshevi", -1, "ChebyshevI", AlgoritmoFractal.CHEBYSHEVI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novamn", -1, "NovaMN", AlgoritmoFractal.NOVAMN, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novamni", -1, "NovaMNI", AlgoritmoFractal.NOVAMNI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novajn", -1, "NovaJN", AlgoritmoFractal.NOVAJN, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novajni", -1, "NovaJNI", AlgoritmoFractal.NOVAJNI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novamh", -1, "NovaMH", AlgoritmoFractal.NOVAMH, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novamhi", -1, "NovaMHI", AlgoritmoFractal.NOVAMHI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novajh", -1, "NovaJH", AlgoritmoFractal.NOVAJH, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novajhi", -1, "NovaJHI", AlgoritmoFractal.NOVAJHI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novamho", -1, "NovaMHO", AlgoritmoFractal.NOVAMHO, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novamhoi", -1, "NovaMHOI", AlgoritmoFractal.NOVAMHOI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novajho", -1, "NovaJHO", AlgoritmoFractal.NOVAJHO, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novajhoi", -1, "NovaJHOI", AlgoritmoFractal.NOVAJHOI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novamsc", -1, "NovaMSC", AlgoritmoFractal.NOVAMSC, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novamsci", -1, "NovaMSCI", AlgoritmoFractal.NOVAMSCI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novajsc", -1, "NovaJSC", AlgoritmoFractal.NOVAJSC, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novajsci", -1, "NovaJSCI", AlgoritmoFractal.NOVAJSCI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novamw", -1, "NovaMW", AlgoritmoFractal.NOVAMW, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novamwi", -1, "NovaMWI", AlgoritmoFractal.NOVAMWI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novajw", -1, "NovaJW", AlgoritmoFractal.NOVAJW, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novajwi", -1, "NovaJWI", AlgoritmoFractal.NOVAJWI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novamc", -1, "NovaMC", AlgoritmoFractal.NOVAMC, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novamci", -1, "NovaMCI", AlgoritmoFractal.NOVAMCI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novajc", -1, "NovaJC", AlgoritmoFractal.NOVAJC, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novajci", -1, "NovaJCI", AlgoritmoFractal.NOVAJCI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~fatou", -1, "Fatou", AlgoritmoFractal.FATOU, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~fatoui", -1, "FatouI", AlgoritmoFractal.FATOUI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~collatz", -1, "Collatz", AlgoritmoFractal.COLLATZ, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~collatzi", -1, "CollatzI", AlgoritmoFractal.COLLATZI, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~biflyapunovl", -1, "BifurcacionLyapunovLogistica", AlgoritmoFractal.BIFLYAPUNOVL, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~biflyapunovm", -1, "BifurcacionLyapunovMandelbrot", AlgoritmoFractal.BIFLYAPUNOVM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~biflogistica", -1, "BifurcacionLogistica", AlgoritmoFractal.BIFLOGISTICA, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~bifmandelbrot", -1, "BifurcacionMandelbrot", AlgoritmoFractal.BIFMANDELBROT, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~buddhabrot", -1, "Buddhabrot", AlgoritmoFractal.BUDDHABROT, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~antibuddhabrot", -1, "Antibuddhabrot", AlgoritmoFractal.ANTIBUDDHABROT, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~buddhabrot_homogeneo", -1, "BuddhabrotHomogeneo", AlgoritmoFractal.BUDDHABROT_HOMOGENEO, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~antibuddhabrot_homogeneo", -1, "AntibuddhabrotHomogeneo", AlgoritmoFractal.ANTIBUDDHABROT_HOMOGENEO, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~simone_attractor", -1, "AtractorSimone", AlgoritmoFractal.SIMONE_ATTRACTOR, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~lorenz_attractor", -1, "AtractorLorenz", AlgoritmoFractal.LORENZ_ATTRACTOR, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~mandelbox2doriginal", -1, "Mandelbox2DO", AlgoritmoFractal.MANDELBOX2DORIGINAL, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~mandelbox2drounded", -1, "Mandelbox2DR", AlgoritmoFractal.MANDELBOX2DROUNDED, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~mandelbox2dsquared", -1, "Mandelbox2DS", AlgoritmoFractal.MANDELBOX2DSQUARED, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~mandelbox2doriginalxray", -1, "Mandelbox2DOXRay", AlgoritmoFractal.MANDELBOX2DORIGINALXRAY, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~mandelbox2droundedxray", -1, "Mandelbox2DRXRay", AlgoritmoFractal.MANDELBOX2DROUNDEDXRAY, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~mandelbox2dsquaredxray", -1, "Mandelbox2DSXRay", AlgoritmoFractal.MANDELBOX2DSQUAREDXRAY, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_barnsley_fern", -1, "IFSBarnsleyFern", AlgoritmoFractal.IFS_BARNSLEY_FERN, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_barnsley_dragon", -1, "IFSBarnsleyDragon", AlgoritmoFractal.IFS_BARNSLEY_DRAGON, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_heighway_dragon", -1, "IFSHeighwayDragon", AlgoritmoFractal.IFS_HEIGHWAY_DRAGON, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_golden_dragon", -1, "IFSGoldenDragon", AlgoritmoFractal.IFS_GOLDEN_DRAGON, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_levy_curve", -1, "IFSLevyCurve", AlgoritmoFractal.IFS_LEVY_CURVE, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_koch_curve", -1, "IFSKochCurve", AlgoritmoFractal.IFS_KOCH_CURVE, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_kiesswetter_curve", -1, "IFSKiesswetterCurve", AlgoritmoFractal.IFS_KIESSWETTER_CURVE, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_cantor_set", -1, "IFSCantorSet", AlgoritmoFractal.IFS_CANTOR_SET, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_crabs_procession", -1, "IFSCrabsProcession", AlgoritmoFractal.IFS_CRABS_PROCESSION, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_sierpinski_triangle", -1, "IFSSierpinskiTriangle", AlgoritmoFractal.IFS_SIERPINSKI_TRIANGLE, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_vegetal_tapestry", -1, "IFSVegetalTapestry", AlgoritmoFractal.IFS_VEGETAL_TAPESTRY, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_pentadendrite", -1, "IFSPentadendrite", AlgoritmoFractal.IFS_PENTADENDRITE, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_tree_01", -1, "IFSTree01", AlgoritmoFractal.IFS_TREE_01, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_tree_02", -1, "IFSTree02", AlgoritmoFractal.IFS_TREE_02, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_tree_03", -1, "IFSTree03", AlgoritmoFractal.IFS_TREE_03, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_maple_leaf", -1, "IFSMapleLeaf", AlgoritmoFractal.IFS_MAPLE_LEAF, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_leaf", -1, "IFSLeaf", AlgoritmoFractal.IFS_LEAF, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_twig", -1, "IFSTwig", AlgoritmoFractal.IFS_TWIG, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_symmetric_binary_tree", -1, "IFSArbolBinarioSimetrico", AlgoritmoFractal.IFS_SYMMETRIC_BINARY_TREE, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_tree_04", -1, "IFSArbol04", AlgoritmoFractal.IFS_TREE_04, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_mc_worter_pentigree", -1, "IFSPentigreeDeMcWorter", AlgoritmoFractal.IFS_MC_WORTER_PENTIGREE, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_z2_heighway_dragon", -1, "IFSDragonDeHeighwayZ2", AlgoritmoFractal.IFS_Z2_HEIGHWAY_DRAGON, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_z2_golden_dragon", -1, "IFSDragonAureoZ2", AlgoritmoFractal.IFS_Z2_GOLDEN_DRAGON, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_twin_dragon", -1, "IFSDragonGemelo", AlgoritmoFractal.IFS_TWIN_DRAGON, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_terdragon", -1, "IFSTerdragon", AlgoritmoFractal.IFS_TERDRAGON, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_flow_snake", -1, "IFSRastroDeSerpiente", AlgoritmoFractal.IFS_FLOW_SNAKE, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_levy_diamonds", -1, "IFSDiamanteDeLevy", AlgoritmoFractal.IFS_LEVY_DIAMONDS, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_koch_snowflake", -1, "IFSCopoDeKoch", AlgoritmoFractal.IFS_KOCH_SNOWFLAKE, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_koch_anti_snowflake", -1, "IFSAnticopoDeKoch", AlgoritmoFractal.IFS_KOCH_ANTI_SNOWFLAKE, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_fudgeflake", -1, "IFSCopoFudge", AlgoritmoFractal.IFS_FUDGEFLAKE, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_sierpinski_iterations", -1, "IFSIteracionesDeSierpinski", AlgoritmoFractal.IFS_SIERPINSKI_ITERATIONS, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_sierpinski_carpet", -1, "IFSAlfombraDeSierpinski", AlgoritmoFractal.IFS_SIERPINSKI_CARPET, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_sierpinski_pentagon", -1, "IFSPentagonoDeSierpinski", AlgoritmoFractal.IFS_SIERPINSKI_PENTAGON, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_durer_pentagons", -1, "IFSPentagonosDeDurer", AlgoritmoFractal.IFS_DURER_PENTAGONS, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_levy_curve_tree", -1, "IFSArbolCurvaDeLevy", AlgoritmoFractal.IFS_LEVY_CURVE_TREE, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~ifs_space_filling_curve", -1, "IFSCurvaSpaceFilling", AlgoritmoFractal.IFS_SPACE_FILLING_CURVE, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~mandelbrotm", -1, "MandelbrotM", AlgoritmoFractal.MANDELBROTM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~juliam", -1, "JuliaM", AlgoritmoFractal.JULIAM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~phoenixmm", -1, "PhoenixMM", AlgoritmoFractal.PHOENIXMM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~phoenixjm", -1, "PhoenixJM", AlgoritmoFractal.PHOENIXJM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~burningshipmm", -1, "BurningShipMM", AlgoritmoFractal.BURNINGSHIPMM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~burningshipjm", -1, "BurningShipJM", AlgoritmoFractal.BURNINGSHIPJM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~lambdamm", -1, "LambdaMM", AlgoritmoFractal.LAMBDAMM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~lambdajm", -1, "LambdaJM", AlgoritmoFractal.LAMBDAJM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~magnet1mm", -1, "Magnet1MM", AlgoritmoFractal.MAGNET1MM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~magnet1jm", -1, "Magnet1JM", AlgoritmoFractal.MAGNET1JM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~magnet2mm", -1, "Magnet2MM", AlgoritmoFractal.MAGNET2MM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~magnet2jm", -1, "Magnet2JM", AlgoritmoFractal.MAGNET2JM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~spidermm", -1, "SpiderMM", AlgoritmoFractal.SPIDERMM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~spiderjm", -1, "SpiderJM", AlgoritmoFractal.SPIDERJM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~manowarmm", -1, "ManowarMM", AlgoritmoFractal.MANOWARMM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~manowarjm", -1, "ManowarJM", AlgoritmoFractal.MANOWARJM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novamnm", -1, "NovaMNM", AlgoritmoFractal.NOVAMNM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novajnm", -1, "NovaJNM", AlgoritmoFractal.NOVAJNM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novamhm", -1, "NovaMHM", AlgoritmoFractal.NOVAMHM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novajhm", -1, "NovaJHM", AlgoritmoFractal.NOVAJHM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novamhom", -1, "NovaMHOM", AlgoritmoFractal.NOVAMHOM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novajhom", -1, "NovaJHOM", AlgoritmoFractal.NOVAJHOM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novamscm", -1, "NovaMSCM", AlgoritmoFractal.NOVAMSCM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novajscm", -1, "NovaJSCM", AlgoritmoFractal.NOVAJSCM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novamwm", -1, "NovaMWM", AlgoritmoFractal.NOVAMWM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novajwm", -1, "NovaJWM", AlgoritmoFractal.NOVAJWM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novamcm", -1, "NovaMCM", AlgoritmoFractal.NOVAMCM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~novajcm", -1, "NovaJCM", AlgoritmoFractal.NOVAJCM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~newtonm", -1, "NewtonM", AlgoritmoFractal.NEWTONM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~halleym", -1, "HalleyM", AlgoritmoFractal.HALLEYM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~householderm", -1, "HouseholderM", AlgoritmoFractal.HOUSEHOLDERM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~schroderm", -1, "SchroderM", AlgoritmoFractal.SCHRODERM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~whittakerm", -1, "WhittakerM", AlgoritmoFractal.WHITTAKERM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~chebyshevm", -1, "ChebyshevM", AlgoritmoFractal.CHEBYSHEVM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~secantem", -1, "SecanteM", AlgoritmoFractal.SECANTEM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~laguerrem", -1, "LaguerreM", AlgoritmoFractal.LAGUERREM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~mullerm", -1, "MullerM", AlgoritmoFractal.MULLERM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~parhalleym", -1, "ParhalleyM", AlgoritmoFractal.PARHALLEYM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~steffensenm", -1, "SteffensenM", AlgoritmoFractal.STEFFENSENM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~fatoum", -1, "FatouM", AlgoritmoFractal.FATOUM, Nothing, Nothing, Nothing, Nothing, Nothing),
        New InfoAlgoritmo("~collatzm", -1, "CollatzM", AlgoritmoFractal.COLLATZM, Nothing, Nothing, Nothing, Nothing, Nothing)}

#End Region

#Region "Cursores"

    ''' <summary>
    ''' Cache of the three custom cursors, one slot per property below: 0 zoom in, 1 zoom out, 2
    ''' centred. The first read of each property fills its slot and later reads reuse it.
    ''' </summary>
    Private Cursores(2) As Cursor

    ''' <summary>
    ''' Built on the first read: the resource bitmap goes through DameCursor and the result is
    ''' stored in slot 0. Later calls return that same Cursor object, so disposing it would affect
    ''' every later caller.
    ''' </summary>
    Friend ReadOnly Property CursorZoomIn As Cursor
        Get
            If Cursores(0) Is Nothing Then Cursores(0) = DameCursor(My.Resources.CursorZoomIn)
            Return Cursores(0)
        End Get
    End Property

    ''' <summary>
    ''' Same lazy pattern as CursorZoomIn, using slot 1 and the zoom-out bitmap.
    ''' </summary>
    Friend ReadOnly Property CursorZoomOut As Cursor
        Get
            If Cursores(1) Is Nothing Then Cursores(1) = DameCursor(My.Resources.CursorZoomOut)
            Return Cursores(1)
        End Get
    End Property

    ''' <summary>
    ''' Same lazy pattern, using slot 2 and the centred bitmap.
    ''' </summary>
    Friend ReadOnly Property CursorCentrado As Cursor
        Get
            If Cursores(2) Is Nothing Then Cursores(2) = DameCursor(My.Resources.CursorCentrado)
            Return Cursores(2)
        End Get
    End Property

    ''' <summary>
    ''' Cursor en color con el punto activo en el centro de la imagen. Se construye como archivo .cur de
    ''' 32 bits con máscara, porque Mono no muestra los cursores creados con GetHicon.
    ''' </summary>
    Private Function DameCursor(Imagen As Bitmap) As Cursor
        ' Width and height come straight from the bitmap. The directory entry stores each in a
        ' single byte, and the mask padding and data size below are derived from them.
        Dim Ancho As Integer = Imagen.Width, Alto As Integer = Imagen.Height
        ' Each mask row has one bit per pixel, padded up to a multiple of 32 bits. Width 32 gives
        ' ((32 + 31) \ 32) * 4 = 4 bytes; width 33 gives ((33 + 31) \ 32) * 4 = 8 bytes.
        Dim BytesFilaMascara As Integer = ((Ancho + 31) \ 32) * 4
        ' Size of the image block after the directory: the 40-byte BITMAPINFOHEADER, 4 bytes per
        ' pixel of colour and the mask. For 32x32 that is 40 + 32*32*4 + 4*32 = 40 + 4096 + 128 =
        ' 4264 bytes.
        Dim TamañoDatos As Integer = 40 + Ancho * Alto * 4 + BytesFilaMascara * Alto
        ' The cursor file is assembled in memory. BinaryWriter writes integers little-endian, the
        ' byte order the cursor format uses; the S suffix writes 16-bit values and plain literals
        ' write 32-bit ones.
        Dim Flujo As New IO.MemoryStream
        Dim Escritor As New IO.BinaryWriter(Flujo)
        ' Cabecera (tipo 2 = cursor, una imagen) y entrada con el punto activo
        Escritor.Write(0S) : Escritor.Write(2S) : Escritor.Write(1S)
        ' Directory entry: width and height as one byte each (Mod 256 turns 256 into 0, which the
        ' format reads as 256), then one 16-bit zero that fills the colour-count byte and the
        ' reserved byte.
        Escritor.Write(CByte(Ancho Mod 256)) : Escritor.Write(CByte(Alto Mod 256)) : Escritor.Write(0S)
        ' For a cursor, the next two 16-bit fields are the hotspot, here the centre: 32x32 gives
        ' (16, 16), and odd sizes round down, 31 giving 15. Next come the data size and its
        ' offset, 22 = 6-byte header plus one 16-byte entry, so the image starts right after the
        ' directory.
        Escritor.Write(CShort(Ancho \ 2)) : Escritor.Write(CShort(Alto \ 2)) : Escritor.Write(TamañoDatos) : Escritor.Write(22)
        ' BITMAPINFOHEADER: la altura cuenta la imagen y la máscara
        Escritor.Write(40) : Escritor.Write(Ancho) : Escritor.Write(Alto * 2) : Escritor.Write(1S) : Escritor.Write(32S)
        ' Rest of the header: compression 0 (uncompressed), the size of colour plus mask data
        ' (TamañoDatos less the 40-byte header), then zero horizontal and vertical resolution and
        ' zero colours used and important.
        Escritor.Write(0) : Escritor.Write(TamañoDatos - 40) : Escritor.Write(0) : Escritor.Write(0) : Escritor.Write(0) : Escritor.Write(0)
        ' Filas de abajo arriba: píxeles BGRA y después la máscara (1 = transparente)
        For Y As Integer = Alto - 1 To 0 Step -1
            For X As Integer = 0 To Ancho - 1
                ' ToArgb packs A, R, G, B from the high byte down; written little-endian, the
                ' bytes come out B, G, R, A. Because the outer loop runs Y from the last row to
                ' the first, the rows land bottom-up as the bitmap expects.
                Escritor.Write(Imagen.GetPixel(X, Y).ToArgb)
            Next
        Next
        ' Second pass for the mask, again bottom-up. Each line gets a new zeroed array, so every
        ' pixel starts opaque and the padding bits at the row end stay 0.
        For Y As Integer = Alto - 1 To 0 Step -1
            Dim Fila(BytesFilaMascara - 1) As Byte
            For X As Integer = 0 To Ancho - 1
                ' Pixels with alpha below 128 get their bit set, with the leftmost pixel in the
                ' high bit. For example, X = 10 sets byte 10 \ 8 = 1 with &H80 >> 2 = &H20.
                If Imagen.GetPixel(X, Y).A < 128 Then Fila(X \ 8) = Fila(X \ 8) Or CByte(&H80 >> (X Mod 8))
            Next
            ' Writes the full padded row, so every mask line takes BytesFilaMascara bytes as
            ' TamañoDatos assumed.
            Escritor.Write(Fila)
        Next
        ' Rewind so that the Cursor constructor reads from the start; after writing, the stream
        ' sits at its end.
        Flujo.Position = 0
        Return New Cursor(Flujo)
    End Function

#End Region

#Region "Números y cadenas"

    ''' <summary>
    ''' Número con Decimales decimales en la cultura CIMostrar, sin separador de miles para que
    ''' StringToDouble(…, CIMostrar) lo lea. QuitarCerosFinales quita los ceros sobrantes: 80 con 2
    ''' decimales da "80" y 50.196 da "50.2"; sin él salen "80.00" y "50.20".
    ''' </summary>
    Friend Function FormateaNumero(Valor As Double, Decimales As Integer, QuitarCerosFinales As Boolean) As String
        ' Both formats round to Decimales places and neither uses group separators. With Decimales
        ' = 3, 1234.5 gives "1234.5" with QuitarCerosFinales ("0.###") and "1234.500" without it
        ' ("F3"); the decimal mark is whatever CIMostrar uses.
        Return Valor.ToString(If(QuitarCerosFinales, "0." & New String("#"c, Decimales), "F" & Decimales), CIMostrar)
    End Function

    ''' <summary>Texto a número en la cultura dada (por defecto CIGuardar); 0 si no es un número.</summary>
    Friend Function StringToDouble(Texto As String, Optional Cultura As Globalization.CultureInfo = Nothing) As Double
        Dim Valor As Double
        ' TryParse leaves Valor at 0 on failure, so invalid, empty or Nothing text reads as 0, the
        ' same as a real "0". NumberStyles.Float accepts surrounding blanks, a sign, a decimal
        ' point and an exponent, but no group separators: with "." as the decimal mark, "1,000"
        ' yields 0 and "1e3" yields 1000.
        Double.TryParse(Texto, Globalization.NumberStyles.Float, If(Cultura, CIGuardar), Valor)
        Return Valor
    End Function

    Friend Function ConvertibleADouble(Texto As String, Cultura As Globalization.CultureInfo) As Boolean
        Dim Valor As Double
        ' Uses the same parse rules as StringToDouble, so it can tell a genuine 0 apart from
        ' unreadable text, which StringToDouble would also turn into 0.
        Return Double.TryParse(Texto, Globalization.NumberStyles.Float, Cultura, Valor)
    End Function

    ''' <summary>Número a texto sin pérdida ("R") en la cultura dada (por defecto CIGuardar).</summary>
    Friend Function DoubleToString(Valor As Double, Optional Cultura As Globalization.CultureInfo = Nothing) As String
        ' The round-trip format writes enough digits for StringToDouble, given the same culture,
        ' to read the value back; 0.1 stays "0.1", and 1/3 keeps all its significant digits.
        Return Valor.ToString("R", If(Cultura, CIGuardar))
    End Function

    Friend Function Clamp(Valor As Integer, Minimo As Integer, Maximo As Integer) As Integer
        ' Caps Valor at Maximo first, then raises it to Minimo: Clamp(15, 0, 10) gives Min(10, 15)
        ' = 10, then Max(0, 10) = 10. If Minimo exceeds Maximo the result is Minimo, so Clamp(5,
        ' 10, 0) gives 10.
        Return Math.Max(Minimo, Math.Min(Maximo, Valor))
    End Function

    Friend Function Clamp(Valor As Double, Minimo As Double, Maximo As Double) As Double
        ' Same order as the Integer overload. A NaN Valor comes back as NaN, because Math.Min and
        ' Math.Max both return NaN when either argument is NaN.
        Return Math.Max(Minimo, Math.Min(Maximo, Valor))
    End Function

    ''' <summary>Índice que da la vuelta: con 0..9, -1 da 9 y 10 da 0.</summary>
    Friend Function ClampCircular(Valor As Integer, Minimo As Integer, Maximo As Integer) As Integer
        Dim Rango As Integer = Maximo - Minimo + 1
        ' VB Mod keeps the sign of the dividend, so the first Mod can be negative; adding Rango
        ' and taking Mod again brings it into 0..Rango-1. For 0..9 and -1: Rango 10, -1 Mod 10 =
        ' -1, +10 = 9, 9 Mod 10 = 9, plus 0 gives 9. For -11 the first Mod also gives -1, so it
        ' wraps to 9. If Maximo = Minimo - 1, Rango is 0 and Mod throws DivideByZeroException.
        Return Minimo + ((Valor - Minimo) Mod Rango + Rango) Mod Rango
    End Function

    ''' <summary>
    ''' Nombre de un elemento integrado (paletas, leyenda por defecto, anillos) en la otra cultura:
    ''' del de pantalla al de guardado y al revés (Diccionarios.ElementosIntegrados). Los demás nombres
    ''' no cambian.
    ''' </summary>
    Friend Function TraduceCadena(Nombre As String) As String
        ' Nothing comes back unchanged without touching ElementosIntegrados. A name that is a key
        ' comes back as its counterpart, and any name that is not a key is returned as it was.
        If Not IsNothing(Nombre) AndAlso ElementosIntegrados.ContainsKey(Nombre) Then Return ElementosIntegrados(Nombre)
        Return Nombre
    End Function

    ''' <summary>
    ''' Limpia el texto JSON descifrado de una línea de parámetros antes de leerlo o volver a cifrarlo:
    ''' quita los caracteres de control (no válidos en JSON fuera de escapes) y los blancos de los extremos.
    ''' </summary>
    Friend Function SanearParametros(Linea As String) As String
        ' The filter drops control characters anywhere in the line, not only at the ends, so a tab
        ' or line break in the middle also disappears; Trim then strips the spaces left at both
        ' ends. For example, "  {"a":1}" followed by CR LF becomes "{"a":1}". Linea must not be
        ' Nothing, because Where needs a source.
        Return Trim(New String(Linea.Where(Function(Caracter) Not Char.IsControl(Caracter)).ToArray))
    End Function

    Friend Function SustituyeCaracteresNoValidosRuta(Texto As String, Sustituto As Char) As String
        For Each Caracter As Char In CaracteresNoValidosRuta
            ' Replaces the nine characters of CaracteresNoValidosRuta one after another: "a:b?c"
            ' with "_" gives "a_b_c". Control characters are not in the list and stay as they are.
            Texto = Texto.Replace(Caracter, Sustituto)
        Next
        Return Texto
    End Function

    ''' <summary>Sustituye cada carácter que no esté en Permitidos (sin distinguir mayúsculas).</summary>
    Friend Function SustituyeCaracteresNoValidosRuta(Texto As String, Permitidos As String, Sustituto As Char) As String
        ' Each character is upper-cased before the lookup, so Permitidos works in upper case. With
        ' Permitidos "ABC" and Texto "abD", a and b stay in lower case and D becomes Sustituto. A
        ' lower-case letter written in Permitidos never matches, because the lookup uses the
        ' upper-case form.
        Return New String(Texto.Select(Function(Caracter) If(Permitidos.IndexOf(Char.ToUpperInvariant(Caracter)) < 0, Sustituto, Caracter)).ToArray)
    End Function

    ''' <summary>
    ''' Tiempo transcurrido, y el progreso de la imagen rápida si lo hay: "(01h 02m 03s - 50.00%)". No
    ''' lleva ":" porque el título del lienzo forma parte del nombre de archivo propuesto al guardar.
    ''' </summary>
    Friend Function DameCadenaTiempo(Milisegundos As Long, Optional ProgresoRapido As String = Nothing) As String
        Dim Tiempo As TimeSpan = TimeSpan.FromMilliseconds(Milisegundos)
        ' Hours come from Floor(TotalHours) rather than Tiempo.Hours, so they do not wrap at one
        ' day: 90061000 ms is 25 h 1 m 1 s and gives "(25h 01m 01s)". With ProgresoRapido "50.00"
        ' the result is "(25h 01m 01s - 50.00%)"; an empty or Nothing progress leaves that suffix
        ' out.
        Return "(" & Math.Floor(Tiempo.TotalHours).ToString("00") & "h " & Tiempo.Minutes.ToString("00") & "m " & Tiempo.Seconds.ToString("00") & "s" &
            If(String.IsNullOrEmpty(ProgresoRapido), "", " - " & ProgresoRapido & "%") & ")"
    End Function

    Friend Function DameCadenaNoNula(Cadena As String, PorDefecto As String) As String
        ' An empty string counts the same as Nothing, so DameCadenaNoNula("", "x") gives "x"; a
        ' string of spaces is returned as it is.
        Return If(String.IsNullOrEmpty(Cadena), PorDefecto, Cadena)
    End Function

    ''' <summary>
    ''' Compara versiones "a.b.c" número a número; las partes que faltan valen 0, así que 11.0.0 no es
    ''' anterior a 11.0.0.0.
    ''' </summary>
    Friend Function EsVersionAnterior(Version As String, Referencia As String) As Boolean
        ' Versions split on "." and compare part by part as numbers, not text, so "11.2" against
        ' "11.10" compares 2 with 10 and is earlier. Val reads only the leading digits of a part,
        ' so "0b" and an empty part both count as 0.
        Dim A() As String = Split(Version, "."), B() As String = Split(Referencia, ".")
        For i As Integer = 0 To Math.Max(A.Length, B.Length) - 1
            Dim ParteA As Integer = If(i < A.Length, CInt(Val(A(i))), 0)
            Dim ParteB As Integer = If(i < B.Length, CInt(Val(B(i))), 0)
            ' The first differing part decides the result. Equal versions go through every part
            ' and return False, so a version is never earlier than itself.
            If ParteA <> ParteB Then Return ParteA < ParteB
        Next
        Return False
    End Function

#End Region

#Region "Algoritmos"

    ''' <summary>
    ''' Plano de referencia de cada algoritmo (el de su parámetro JSON_ por defecto): el encuadre de
    ''' "encajar en ventana", la base del zoom y, para las constantes aleatorias, su rango.
    ''' </summary>
    Friend Sub InicializaCoordenadasEncaje(Algoritmo As AlgoritmoFractal, ByRef XMin As Double, ByRef XMax As Double, ByRef YMin As Double, ByRef YMax As Double)
        ' Plano holds XMin, XMax, YMin and YMax in that order, as the final assignment reads them.
        Dim Plano As Double()
        ' Select Case takes the first Case that matches. Algorithms listed in no Case, such as
        ' JULIA, NEWTON or PHOENIXM, get the Case Else plane.
        Select Case Algoritmo
            Case AlgoritmoFractal.JULIAI, AlgoritmoFractal.FATOUI, AlgoritmoFractal.PHOENIXMI, AlgoritmoFractal.PHOENIXJI,
                 AlgoritmoFractal.BURNINGSHIPJI, AlgoritmoFractal.NOVAMNI, AlgoritmoFractal.NOVAMHI, AlgoritmoFractal.NOVAMHOI,
                 AlgoritmoFractal.NOVAMSCI, AlgoritmoFractal.NOVAMWI, AlgoritmoFractal.NOVAMCI, AlgoritmoFractal.COLLATZI, AlgoritmoFractal.SPIDERJI,
                 AlgoritmoFractal.MANOWARJI, AlgoritmoFractal.LAMBDAJI, AlgoritmoFractal.FORMULAJI, AlgoritmoFractal.MANDELBROTM,
                 AlgoritmoFractal.JULIAM, AlgoritmoFractal.FATOUM, AlgoritmoFractal.PHOENIXMM, AlgoritmoFractal.PHOENIXJM,
                 AlgoritmoFractal.BURNINGSHIPMM, AlgoritmoFractal.BURNINGSHIPJM, AlgoritmoFractal.NEWTONM, AlgoritmoFractal.HALLEYM,
                 AlgoritmoFractal.SECANTEM, AlgoritmoFractal.HOUSEHOLDERM, AlgoritmoFractal.SCHRODERM, AlgoritmoFractal.STEFFENSENM,
                 AlgoritmoFractal.LAGUERREM, AlgoritmoFractal.WHITTAKERM, AlgoritmoFractal.CHEBYSHEVM, AlgoritmoFractal.NOVAMNM,
                 AlgoritmoFractal.NOVAJNM, AlgoritmoFractal.NOVAMHM, AlgoritmoFractal.NOVAJHM, AlgoritmoFractal.NOVAMHOM, AlgoritmoFractal.NOVAJHOM,
                 AlgoritmoFractal.NOVAMSCM, AlgoritmoFractal.NOVAJSCM, AlgoritmoFractal.NOVAMWM, AlgoritmoFractal.NOVAJWM, AlgoritmoFractal.NOVAMCM,
                 AlgoritmoFractal.NOVAJCM, AlgoritmoFractal.COLLATZM, AlgoritmoFractal.MAGNET1MM, AlgoritmoFractal.MAGNET1JM,
                 AlgoritmoFractal.MAGNET2MM, AlgoritmoFractal.MAGNET2JM, AlgoritmoFractal.SPIDERMM, AlgoritmoFractal.SPIDERJM,
                 AlgoritmoFractal.MANOWARMM, AlgoritmoFractal.MANOWARJM, AlgoritmoFractal.LAMBDAMM, AlgoritmoFractal.LAMBDAJM,
                 AlgoritmoFractal.MULLERM, AlgoritmoFractal.PARHALLEYM, AlgoritmoFractal.FORMULAMM, AlgoritmoFractal.FORMULAJM
                Plano = {-3, 3, -3, 3}
            Case AlgoritmoFractal.MANDELBROT, AlgoritmoFractal.BUDDHABROT, AlgoritmoFractal.ANTIBUDDHABROT, AlgoritmoFractal.SPIDERM,
                 AlgoritmoFractal.MANOWARM, AlgoritmoFractal.FORMULAM, AlgoritmoFractal.BUDDHABROT_HOMOGENEO,
                 AlgoritmoFractal.ANTIBUDDHABROT_HOMOGENEO
                ' A 4 by 4 window centred at x = -0.5, y = 0, shared by Mandelbrot, the Buddhabrot
                ' family, SPIDERM, MANOWARM and FORMULAM.
                Plano = {-2.5, 1.5, -2, 2}
            Case AlgoritmoFractal.MANDELBOX2DROUNDED, AlgoritmoFractal.MANDELBOX2DSQUARED, AlgoritmoFractal.MANDELBOX2DROUNDEDXRAY,
                 AlgoritmoFractal.MANDELBOX2DSQUAREDXRAY, AlgoritmoFractal.MANDELBOX2DORIGINAL, AlgoritmoFractal.MANDELBOX2DORIGINALXRAY
                ' All six Mandelbox variants share one square 13 units wide, centred on the
                ' origin.
                Plano = {-6.5, 6.5, -6.5, 6.5}
            Case AlgoritmoFractal.BURNINGSHIPMI, AlgoritmoFractal.MAGNET1MI, AlgoritmoFractal.MAGNET1JI, AlgoritmoFractal.MAGNET2MI,
                 AlgoritmoFractal.MAGNET2JI
                Plano = {-4, 4, -4, 4}
            Case AlgoritmoFractal.MAGNET1M, AlgoritmoFractal.MAGNET1J, AlgoritmoFractal.MAGNET2M, AlgoritmoFractal.MAGNET2J, AlgoritmoFractal.LAMBDAM
                ' Not centred on the origin: x covers 7 units around 1 and y covers 7 units around
                ' 0.
                Plano = {-2.5, 4.5, -3.5, 3.5}
            Case AlgoritmoFractal.MANDELBROTI, AlgoritmoFractal.SPIDERMI, AlgoritmoFractal.MANOWARMI, AlgoritmoFractal.FORMULAMI
                ' Also 7 by 7, but shifted further right: x runs from -2 to 5, centred at 1.5.
                Plano = {-2, 5, -3.5, 3.5}
            Case AlgoritmoFractal.BURNINGSHIPM, AlgoritmoFractal.LAMBDAMI, AlgoritmoFractal.LORENZ_ATTRACTOR, AlgoritmoFractal.SIMONE_ATTRACTOR
                Plano = {-2.5, 2.5, -2.5, 2.5}
            Case AlgoritmoFractal.IFS_SIERPINSKI_CARPET, AlgoritmoFractal.IFS_SPACE_FILLING_CURVE
                ' The unit square with a margin of about 0.05 on each side.
                Plano = {-0.05, 1.051, -0.05, 1.051}
            Case AlgoritmoFractal.FATOU : Plano = {-5, 5, -5, 5}
            Case AlgoritmoFractal.PHOENIXJ : Plano = {-1.8, 1.8, -1.8, 1.8}
            ' Not every plane is square: COLLATZ spans 10 by 6, and the bifurcation cases below
            ' use x and y ranges of different lengths, such as 1.6 by 1 for BIFLOGISTICA.
            Case AlgoritmoFractal.COLLATZ : Plano = {-5, 5, -3, 3}
            Case AlgoritmoFractal.BIFMANDELBROT : Plano = {-2, 0.25, -2, 2}
            Case AlgoritmoFractal.BIFLOGISTICA : Plano = {2.4, 4, 0, 1}
            Case AlgoritmoFractal.BIFLYAPUNOVL : Plano = {2, 4, 2, 4}
            Case AlgoritmoFractal.BIFLYAPUNOVM : Plano = {-2, 0.25, -2, 0.25}
            ' The IFS planes are boxes fitted around each figure and are not centred on the
            ' origin. The fern spans x -5.221..5.696 and y -0.422..10.495, about 10.917 units each
            ' way, so its box is square.
            Case AlgoritmoFractal.IFS_BARNSLEY_FERN : Plano = {-5.221, 5.696, -0.422, 10.495}
            Case AlgoritmoFractal.IFS_BARNSLEY_DRAGON : Plano = {-6.81, 6.727, -1.824, 11.713}
            Case AlgoritmoFractal.IFS_HEIGHWAY_DRAGON : Plano = {-0.408, 1.242, -0.658, 0.992}
            Case AlgoritmoFractal.IFS_GOLDEN_DRAGON : Plano = {-0.317, 1.16, -0.552, 0.925}
            Case AlgoritmoFractal.IFS_LEVY_CURVE : Plano = {-0.601, 1.6, -0.726, 1.475}
            Case AlgoritmoFractal.IFS_KOCH_CURVE : Plano = {-0.05, 1.051, -0.406, 0.695}
            Case AlgoritmoFractal.IFS_KIESSWETTER_CURVE : Plano = {-0.596, 1.596, -1.097, 1.095}
            Case AlgoritmoFractal.IFS_CANTOR_SET : Plano = {-0.051, 1.05, -0.05, 1.051}
            Case AlgoritmoFractal.IFS_CRABS_PROCESSION : Plano = {-0.161, 1.161, -0.06, 1.262}
            Case AlgoritmoFractal.IFS_SIERPINSKI_TRIANGLE : Plano = {-0.05, 1.05, -0.117, 0.983}
            Case AlgoritmoFractal.IFS_VEGETAL_TAPESTRY : Plano = {-0.966, 2.048, -1.007, 2.007}
            Case AlgoritmoFractal.IFS_PENTADENDRITE : Plano = {-0.053, 1.05, -0.243, 0.86}
            Case AlgoritmoFractal.IFS_TREE_01 : Plano = {-0.263, 0.263, -0.031, 0.495}
            Case AlgoritmoFractal.IFS_TREE_02 : Plano = {-1.106, 1.128, -0.11, 2.124}
            Case AlgoritmoFractal.IFS_TREE_03 : Plano = {0.016, 1.006, -0.036, 0.954}
            Case AlgoritmoFractal.IFS_MAPLE_LEAF : Plano = {-3.764, 3.645, -3.707, 3.702}
            Case AlgoritmoFractal.IFS_LEAF : Plano = {-3.262, 3.261, -0.434, 6.089}
            Case AlgoritmoFractal.IFS_TWIG : Plano = {-0.037, 0.913, 0.023, 0.973}
            Case AlgoritmoFractal.LAMBDAJ : Plano = {-1, 2, -1.5, 1.5}
            Case AlgoritmoFractal.IFS_TREE_04 : Plano = {-0.526, 0.526, -0.087, 0.965}
            Case AlgoritmoFractal.IFS_SIERPINSKI_ITERATIONS : Plano = {-0.051, 1.05, -0.051, 1.05}
            Case AlgoritmoFractal.IFS_SIERPINSKI_PENTAGON : Plano = {-1.046, 1.046, -0.951, 1.141}
            Case AlgoritmoFractal.IFS_KOCH_SNOWFLAKE : Plano = {-1.099, 1.098, -1.1, 1.097}
            Case AlgoritmoFractal.IFS_KOCH_ANTI_SNOWFLAKE : Plano = {-1.1, 1.099, -1.099, 1.1}
            Case AlgoritmoFractal.IFS_LEVY_DIAMONDS : Plano = {-1.773, 1.799, -1.779, 1.793}
            Case AlgoritmoFractal.IFS_Z2_GOLDEN_DRAGON : Plano = {-1.829, 1.834, -1.835, 1.828}
            Case AlgoritmoFractal.IFS_Z2_HEIGHWAY_DRAGON : Plano = {-2.519, 2.496, -2.523, 2.492}
            Case AlgoritmoFractal.IFS_TWIN_DRAGON : Plano = {-0.417, 1.417, -0.917, 0.917}
            Case AlgoritmoFractal.IFS_SYMMETRIC_BINARY_TREE : Plano = {-0.678, 0.678, -0.096, 1.26}
            Case AlgoritmoFractal.IFS_TERDRAGON : Plano = {-0.119, 1.119, -0.619, 0.619}
            Case AlgoritmoFractal.IFS_MC_WORTER_PENTIGREE : Plano = {-1.073, 1.071, -1.075, 1.069}
            Case AlgoritmoFractal.IFS_FUDGEFLAKE : Plano = {-1.345, 1.128, -1.174, 1.299}
            Case AlgoritmoFractal.IFS_FLOW_SNAKE : Plano = {-1.127, 1.126, -1.126, 1.127}
            Case AlgoritmoFractal.IFS_DURER_PENTAGONS : Plano = {-1.044, 1.046, -0.951, 1.139}
            Case AlgoritmoFractal.IFS_LEVY_CURVE_TREE : Plano = {-0.601, 1.599, -1.094, 1.106}
            ' Anything not listed above falls back to the 4 by 4 square centred on the origin.
            Case Else : Plano = {-2, 2, -2, 2}
        End Select
        ' Every Case assigns Plano, so all four ByRef outputs are written on every call.
        XMin = Plano(0) : XMax = Plano(1) : YMin = Plano(2) : YMax = Plano(3)
    End Sub

    ''' <summary>
    ''' Carga Formulas.dll desde sus bytes (el archivo queda libre para volver a compilarlo) y toma la
    ''' clase Algoritmos y sus métodos. Sin archivo (primer arranque) no hace nada.
    ''' </summary>
    Friend Sub cargarDLLFormulas()
        ' With no file, it returns and leaves DLLBytes, DLLAlgoritmos and the method handles as
        ' they were: empty and Nothing on the first run.
        If Not IO.File.Exists(Rutas.ArchivoDllFormulas) Then Exit Sub
        ' Reading the bytes first and loading from memory keeps no handle on the file, and
        ' DLLBytes keeps those bytes available to the rest of the program.
        DLLBytes = IO.File.ReadAllBytes(Rutas.ArchivoDllFormulas)
        ' GetType looks up "Algoritmos" with no namespace. If the library has no such type it
        ' returns Nothing, and the CreateInstance call below throws. Each Assembly.Load from bytes
        ' loads a new assembly, so every reload adds another one to the process.
        Dim Tipo As Type = Reflection.Assembly.Load(DLLBytes).GetType("Algoritmos")
        ' Activator.CreateInstance needs a public parameterless constructor on Algoritmos and
        ' gives one shared instance for all four methods.
        DLLAlgoritmos = Activator.CreateInstance(Tipo)
        ' The four lookups are independent: one missing method leaves only its own handle Nothing
        ' while the others are still set.
        DLLMetodo_PREV = Tipo.GetMethod("Calcular_PREV")
        DLLMetodo_ITER = Tipo.GetMethod("Calcular_ITER")
        DLLMetodo_ESCAPE = Tipo.GetMethod("Calcular_ESCAPE")
        DLLMetodo_POST = Tipo.GetMethod("Calcular_POST")
    End Sub

    Friend Function ComparadorTiempoDeCarga(A As InfoAlgoritmo, B As InfoAlgoritmo) As Integer
        ' Sorts ascending by load time and suits Array.Sort as a Comparison. Unmeasured entries
        ' (-1) sort before every measured one.
        Return A.TiempoCarga.CompareTo(B.TiempoCarga)
    End Function

    ''' <summary>
    ''' Eficiencia de un algoritmo según su tiempo de carga en InfoAlgoritmos: texto para el tooltip,
    ''' fondo del panel (del tamaño de Fondo) e icono de 14x9. Las nubes aleatorias tienen eficiencia
    ''' variable y los algoritmos sin tiempo medido, desconocida.
    ''' </summary>
    Friend Sub DameInformacionEficiencia(Algoritmo As Integer, ByRef Texto As String, ByRef Fondo As Bitmap, ByRef Icono As Bitmap, NubeAleatoria As Boolean)
        ' Array.Find returns Nothing when no entry has this number, and the check below treats
        ' that like an unmeasured algorithm. The Integer argument is compared with the enum field
        ' by its numeric value.
        Dim Info As InfoAlgoritmo = Array.Find(InfoAlgoritmos, Function(x) x.NumeroAlgoritmoFractal = Algoritmo)
        ' Starts with the indeterminate pictures. Only the measured branches replace them, so a
        ' random cloud and an unknown time share the same images.
        Dim ImagenNota As Bitmap = My.Resources.EficienciaIndeterminada, IconoNota As Bitmap = My.Resources.IconoEficienciaIndeterminada
        ' A random cloud is rated variable whatever its measured time, because this test comes
        ' first.
        If NubeAleatoria Then
            Texto = Recursos.GetString("General_EficienciaVariable", CIRecursos)
        ElseIf IsNothing(Info) OrElse Info.TiempoCarga < 0 Then
            Texto = Recursos.GetString("General_EficienciaDesconocida", CIRecursos) & " (?)"
        ElseIf Info.TiempoCarga <= 250 Then
            Texto = Recursos.GetString("General_EficienciaAa", CIRecursos) & " (Aa)" : ImagenNota = My.Resources.EficienciaAa : IconoNota = My.Resources.IconoEficienciaAa
        ElseIf Info.TiempoCarga <= 500 Then
            Texto = Recursos.GetString("General_EficienciaA", CIRecursos) & " (A)" : ImagenNota = My.Resources.EficienciaA : IconoNota = My.Resources.IconoEficienciaA
        ElseIf Info.TiempoCarga <= 1000 Then
            Texto = Recursos.GetString("General_EficienciaB", CIRecursos) & " (B)" : ImagenNota = My.Resources.EficienciaB : IconoNota = My.Resources.IconoEficienciaB
        ElseIf Info.TiempoCarga <= 2000 Then
            Texto = Recursos.GetString("General_EficienciaC", CIRecursos) & " (C)" : ImagenNota = My.Resources.EficienciaC : IconoNota = My.Resources.IconoEficienciaC
        ElseIf Info.TiempoCarga <= 4000 Then
            Texto = Recursos.GetString("General_EficienciaD", CIRecursos) & " (D)" : ImagenNota = My.Resources.EficienciaD : IconoNota = My.Resources.IconoEficienciaD
        ElseIf Info.TiempoCarga <= 8000 Then
            Texto = Recursos.GetString("General_EficienciaE", CIRecursos) & " (E)" : ImagenNota = My.Resources.EficienciaE : IconoNota = My.Resources.IconoEficienciaE
        Else
            Texto = Recursos.GetString("General_EficienciaF", CIRecursos) & " (F)" : ImagenNota = My.Resources.EficienciaF : IconoNota = My.Resources.IconoEficienciaF
        End If
        ' The general efficiency label goes first, giving "label: grade (code)". The variable case
        ' has no code in parentheses and the unknown case shows "(?)".
        Texto = Recursos.GetString("General_Eficiencia", CIRecursos) & ": " & Texto
        ' Fondo and Icono must arrive holding a bitmap, because only their sizes are read. Each is
        ' replaced by a new bitmap that scales the chosen resource to that size.
        Fondo = New Bitmap(ImagenNota, Fondo.Size)
        Icono = New Bitmap(IconoNota, Icono.Size)
    End Sub

#End Region

    ''' <summary>
    ''' Datos de un algoritmo: clave, tiempo de carga, descripción, icono y eficiencia.
    ''' </summary>
    Friend Class InfoAlgoritmo
        ''' <summary>
        ''' In InfoAlgoritmos every key is "~" followed by the algorithm name in lower case.
        ''' </summary>
        Friend ClaveAlgoritmo As String
        ''' <summary>
        ''' Milliseconds. A negative value means not measured, which DameInformacionEficiencia rates
        ''' as unknown; ComparadorTiempoDeCarga orders entries by this field.
        ''' </summary>
        Friend TiempoCarga As Double
        Friend DescripcionAlgoritmo As String
        ''' <summary>
        ''' DameInformacionEficiencia finds an entry by this value, so two entries with the same
        ''' number would leave the later one unreachable through Array.Find.
        ''' </summary>
        Friend NumeroAlgoritmoFractal As Enumeraciones.AlgoritmoFractal
        Friend IconoAlgoritmo As Image
        ''' <summary>
        ''' Text, panel image and icon for efficiency, matching the three outputs of
        ''' DameInformacionEficiencia. Every entry of InfoAlgoritmos passes Nothing for all three.
        ''' </summary>
        Friend TextoEficiencia As String
        Friend ImagenEficiencia As Bitmap
        Friend IconoEficiencia As Bitmap
        ''' <summary>
        ''' Nothing in every entry of the InfoAlgoritmos table.
        ''' </summary>
        Friend FormulaJSON As String

        ''' <summary>
        ''' Leaves every field at its default, so TiempoCarga is 0 rather than -1.
        ''' DameInformacionEficiencia grades an entry built this way Aa unless its time is set.
        ''' </summary>
        Friend Sub New()
        End Sub

        ''' <summary>
        ''' Copies each argument into its field with no checks, and images are assigned by
        ''' reference, so they stay shared with the caller.
        ''' </summary>
        Friend Sub New(Clave As String, TiempoCarga As Double, Descripcion As String, Numero As Enumeraciones.AlgoritmoFractal, Icono As Image,
                       TextoEficiencia As String, ImagenEficiencia As Bitmap, IconoEficiencia As Bitmap, FormulaJSON As String)
            ClaveAlgoritmo = Clave
            Me.TiempoCarga = TiempoCarga
            DescripcionAlgoritmo = Descripcion
            NumeroAlgoritmoFractal = Numero
            IconoAlgoritmo = Icono
            Me.TextoEficiencia = TextoEficiencia
            Me.ImagenEficiencia = ImagenEficiencia
            Me.IconoEficiencia = IconoEficiencia
            Me.FormulaJSON = FormulaJSON
        End Sub

        ''' <summary>
        ''' Texto con el que el algoritmo aparece en las listas (su descripción).
        ''' </summary>
        Friend ReadOnly Property ELC As String
            Get
                ' Returns DescripcionAlgoritmo directly, so it shows whatever the description
                ' holds, including Nothing.
                Return DescripcionAlgoritmo
            End Get
        End Property
    End Class

End Module
