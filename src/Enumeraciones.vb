''' <summary>
''' Defines the named constants that the rest of the program uses to choose fractal and coloring
''' algorithms, orbit-trap shapes, palettes, dialogs, automaton settings and window or form states.
''' Because the enums sit in a Friend module, code anywhere in the assembly can use them without the
''' module prefix. Several member names appear in more than one enum, such as SUPERFORMULA, NORMAL,
''' POR_DEFECTO, CENTRO, MANDELBROT and TOLERANCIA. These are separate constants with unrelated
''' numbers, so they must be qualified by their enum type when the name alone is ambiguous. Enums
''' declared As Byte hold only 0 to 255 and cannot use a negative sentinel, while the Integer-based
''' enums that begin at -1 put their first real member at 0.
''' </summary>
Friend Module Enumeraciones

    ''' <summary>
    ''' NINGUNO is -1, so TIEMPOESCAPE is 0 and DISTANCIA_FORMULA is 4. A variable of this type that
    ''' is never assigned holds 0, which is TIEMPOESCAPE rather than NINGUNO.
    ''' </summary>
    Friend Enum AlgoritmoColoracion
        NINGUNO = -1
        TIEMPOESCAPE                'Algoritmos de Coloración
        DISTANCIA_FORMA
        ANGULOESCAPE
        RETRATO_FASE
        DISTANCIA_FORMULA
    End Enum

    ''' <summary>
    ''' Each number comes from the member's position, and blank lines do not count. MANDELBROT is 0,
    ''' FORMULAJI is 116, IFS_TREE_04 is 117 and SIMONE_ATTRACTOR is 181. Inserting a member
    ''' anywhere before the end shifts every later number, which affects any place these values are
    ''' kept as integers or compared by range. Appending at the end keeps existing numbers intact.
    ''' </summary>
    Friend Enum AlgoritmoFractal
        ''' <summary>
        ''' An unassigned variable of this type holds 0, which is MANDELBROT, so the NINGUNO case
        ''' has to be set explicitly.
        ''' </summary>
        NINGUNO = -1

        ''' <summary>
        ''' Every member up to FORMULAJI that carries the Analítico_Diferencial tag comes in a pair:
        ''' a base member at an even value and an I-suffixed member one higher. For example, JULIA
        ''' is 2 and JULIAI is 3.
        ''' </summary>
        MANDELBROT                  'Numérico_Entero/Analítico_Diferencial 
        MANDELBROTI                 'Numérico_Entero/Analítico_Diferencial 
        JULIA                       'Numérico_Entero/Analítico_Diferencial 
        JULIAI                      'Numérico_Entero/Analítico_Diferencial 
        FATOU                       'Numérico_Entero/Analítico_Diferencial
        FATOUI                      'Numérico_Entero/Analítico_Diferencial

        PHOENIXM                    'Numérico_Entero/Analítico_Diferencial
        PHOENIXMI                   'Numérico_Entero/Analítico_Diferencial
        PHOENIXJ                    'Numérico_Entero/Analítico_Diferencial
        PHOENIXJI                   'Numérico_Entero/Analítico_Diferencial

        BURNINGSHIPM                'Numérico_Entero/Analítico_Diferencial
        BURNINGSHIPMI               'Numérico_Entero/Analítico_Diferencial
        BURNINGSHIPJ                'Numérico_Entero/Analítico_Diferencial
        BURNINGSHIPJI               'Numérico_Entero/Analítico_Diferencial

        NEWTON                      'Numérico_Entero/Analítico_Diferencial
        NEWTONI                     'Numérico_Entero/Analítico_Diferencial
        HALLEY                      'Numérico_Entero/Analítico_Diferencial
        HALLEYI                     'Numérico_Entero/Analítico_Diferencial
        SECANTE                     'Numérico_Entero/Analítico_Diferencial
        SECANTEI                    'Numérico_Entero/Analítico_Diferencial
        HOUSEHOLDER                 'Numérico_Entero/Analítico_Diferencial
        HOUSEHOLDERI                'Numérico_Entero/Analítico_Diferencial
        SCHRODER                    'Numérico_Entero/Analítico_Diferencial
        SCHRODERI                   'Numérico_Entero/Analítico_Diferencial
        STEFFENSEN                  'Numérico_Entero/Analítico_Diferencial
        STEFFENSENI                 'Numérico_Entero/Analítico_Diferencial
        LAGUERRE                    'Numérico_Entero/Analítico_Diferencial
        LAGUERREI                   'Numérico_Entero/Analítico_Diferencial
        WHITTAKER                   'Numérico_Entero/Analítico_Diferencial
        WHITTAKERI                  'Numérico_Entero/Analítico_Diferencial
        CHEBYSHEV                   'Numérico_Entero/Analítico_Diferencial
        CHEBYSHEVI                  'Numérico_Entero/Analítico_Diferencial

        NOVAMN                      'Numérico_Entero/Analítico_Diferencial
        NOVAMNI                     'Numérico_Entero/Analítico_Diferencial
        NOVAJN                      'Numérico_Entero/Analítico_Diferencial
        NOVAJNI                     'Numérico_Entero/Analítico_Diferencial
        NOVAMH                      'Numérico_Entero/Analítico_Diferencial
        NOVAMHI                     'Numérico_Entero/Analítico_Diferencial
        NOVAJH                      'Numérico_Entero/Analítico_Diferencial
        NOVAJHI                     'Numérico_Entero/Analítico_Diferencial
        NOVAMHO                     'Numérico_Entero/Analítico_Diferencial
        NOVAMHOI                    'Numérico_Entero/Analítico_Diferencial
        NOVAJHO                     'Numérico_Entero/Analítico_Diferencial
        NOVAJHOI                    'Numérico_Entero/Analítico_Diferencial
        NOVAMSC                     'Numérico_Entero/Analítico_Diferencial
        NOVAMSCI                    'Numérico_Entero/Analítico_Diferencial
        NOVAJSC                     'Numérico_Entero/Analítico_Diferencial
        NOVAJSCI                    'Numérico_Entero/Analítico_Diferencial
        NOVAMW                      'Numérico_Entero/Analítico_Diferencial
        NOVAMWI                     'Numérico_Entero/Analítico_Diferencial
        NOVAJW                      'Numérico_Entero/Analítico_Diferencial
        NOVAJWI                     'Numérico_Entero/Analítico_Diferencial
        NOVAMC                      'Numérico_Entero/Analítico_Diferencial
        NOVAMCI                     'Numérico_Entero/Analítico_Diferencial
        NOVAJC                      'Numérico_Entero/Analítico_Diferencial
        NOVAJCI                     'Numérico_Entero/Analítico_Diferencial

        COLLATZ                     'Numérico_Entero/Analítico_Diferencial
        COLLATZI                    'Numérico_Entero/Analítico_Diferencial

        BIFMANDELBROT               'Numérico_Entero
        BIFLOGISTICA                'Numérico_Entero
        BIFLYAPUNOVL                'Numérico_Entero
        BIFLYAPUNOVM                'Numérico_Entero

        ''' <summary>
        ''' BUDDHABROT is 62 and ANTIBUDDHABROT is 63. Their HOMOGENEO variants are far away at 178
        ''' and 179, so the four are not one contiguous range.
        ''' </summary>
        BUDDHABROT                  'Numérico_Entero
        ANTIBUDDHABROT              'Numérico_Entero

        MANDELBOX2DROUNDED          'Numérico_Entero
        MANDELBOX2DSQUARED          'Numérico_Entero
        MANDELBOX2DROUNDEDXRAY      'Numérico_Entero
        MANDELBOX2DSQUAREDXRAY      'Numérico_Entero
        MANDELBOX2DORIGINAL         'Numérico_Entero
        MANDELBOX2DORIGINALXRAY     'Numérico_Entero

        ''' <summary>
        ''' The IFS members fall into three separate runs: IFS_GENERICO to IFS_TWIG is 70 to 88,
        ''' IFS_TREE_04 to IFS_DURER_PENTAGONS is 117 to 133, and IFS_LEVY_CURVE_TREE is 177. A
        ''' single range check therefore cannot tell whether a value is an IFS member.
        ''' </summary>
        IFS_GENERICO                'Numérico_Entero
        IFS_BARNSLEY_FERN           'Numérico_Entero
        IFS_BARNSLEY_DRAGON         'Numérico_Entero
        IFS_HEIGHWAY_DRAGON         'Numérico_Entero
        IFS_GOLDEN_DRAGON           'Numérico_Entero
        IFS_LEVY_CURVE              'Numérico_Entero
        IFS_KOCH_CURVE              'Numérico_Entero
        IFS_KIESSWETTER_CURVE       'Numérico_Entero
        IFS_CANTOR_SET              'Numérico_Entero
        IFS_CRABS_PROCESSION        'Numérico_Entero
        IFS_SIERPINSKI_TRIANGLE     'Numérico_Entero
        IFS_VEGETAL_TAPESTRY        'Numérico_Entero
        IFS_PENTADENDRITE           'Numérico_Entero
        IFS_TREE_01                 'Numérico_Entero
        IFS_TREE_02                 'Numérico_Entero
        IFS_TREE_03                 'Numérico_Entero
        IFS_MAPLE_LEAF              'Numérico_Entero
        IFS_LEAF                    'Numérico_Entero
        IFS_TWIG                    'Numérico_Entero

        ''' <summary>
        ''' MAGNET1M starts at 89 and FORMULAJI ends at 116. This second group of base/I pairs keeps
        ''' the even/odd pattern of the first group, but a gap of IFS and other members separates
        ''' the two groups.
        ''' </summary>
        MAGNET1M                    'Numérico_Entero/Analítico_Diferencial
        MAGNET1MI                   'Numérico_Entero/Analítico_Diferencial
        MAGNET1J                    'Numérico_Entero/Analítico_Diferencial
        MAGNET1JI                   'Numérico_Entero/Analítico_Diferencial
        MAGNET2M                    'Numérico_Entero/Analítico_Diferencial
        MAGNET2MI                   'Numérico_Entero/Analítico_Diferencial
        MAGNET2J                    'Numérico_Entero/Analítico_Diferencial
        MAGNET2JI                   'Numérico_Entero/Analítico_Diferencial
        SPIDERM                     'Numérico_Entero/Analítico_Diferencial
        SPIDERMI                    'Numérico_Entero/Analítico_Diferencial
        SPIDERJ                     'Numérico_Entero/Analítico_Diferencial
        SPIDERJI                    'Numérico_Entero/Analítico_Diferencial
        MANOWARM                    'Numérico_Entero/Analítico_Diferencial
        MANOWARMI                   'Numérico_Entero/Analítico_Diferencial
        MANOWARJ                    'Numérico_Entero/Analítico_Diferencial
        MANOWARJI                   'Numérico_Entero/Analítico_Diferencial
        LAMBDAM                     'Numérico_Entero/Analítico_Diferencial
        LAMBDAMI                    'Numérico_Entero/Analítico_Diferencial
        LAMBDAJ                     'Numérico_Entero/Analítico_Diferencial
        LAMBDAJI                    'Numérico_Entero/Analítico_Diferencial
        MULLER                      'Numérico_Entero/Analítico_Diferencial
        MULLERI                     'Numérico_Entero/Analítico_Diferencial
        PARHALLEY                   'Numérico_Entero/Analítico_Diferencial
        PARHALLEYI                  'Numérico_Entero/Analítico_Diferencial

        FORMULAM                    'Numérico_Entero/Analítico_Diferencial
        FORMULAMI                   'Numérico_Entero/Analítico_Diferencial
        FORMULAJ                    'Numérico_Entero/Analítico_Diferencial
        FORMULAJI                   'Numérico_Entero/Analítico_Diferencial

        'Añadidos...
        IFS_TREE_04                 'Numérico_Entero
        ''' <summary>
        ''' IFS_SIERPINSKI_ITERATIONS is 118, and the run continues one by one to
        ''' IFS_DURER_PENTAGONS at 133.
        ''' </summary>
        IFS_SIERPINSKI_ITERATIONS   'Numérico_Entero
        IFS_SIERPINSKI_CARPET       'Numérico_Entero
        IFS_SIERPINSKI_PENTAGON     'Numérico_Entero
        IFS_KOCH_SNOWFLAKE          'Numérico_Entero
        IFS_KOCH_ANTI_SNOWFLAKE     'Numérico_Entero
        IFS_LEVY_DIAMONDS           'Numérico_Entero
        IFS_Z2_GOLDEN_DRAGON        'Numérico_Entero
        IFS_Z2_HEIGHWAY_DRAGON      'Numérico_Entero
        IFS_TWIN_DRAGON             'Numérico_Entero
        IFS_SPACE_FILLING_CURVE     'Numérico_Entero
        IFS_SYMMETRIC_BINARY_TREE   'Numérico_Entero
        IFS_TERDRAGON               'Numérico_Entero
        IFS_MC_WORTER_PENTIGREE     'Numérico_Entero
        IFS_FUDGEFLAKE              'Numérico_Entero
        IFS_FLOW_SNAKE              'Numérico_Entero
        IFS_DURER_PENTAGONS         'Numérico_Entero

        ''' <summary>
        ''' This block holds exactly one M-suffixed member for each base/I pair above, 43 in all,
        ''' numbered 134 to 176 in the same family order. For pairs from MANDELBROT through COLLATZ,
        ''' the M value is 134 plus half the base value. For example, NEWTON 14 gives NEWTONM 141,
        ''' and NOVAMN 32 gives NOVAMNM 150.
        ''' </summary>
        MANDELBROTM                 'Numérico_Entero/Analítico_Diferencial 
        JULIAM                      'Numérico_Entero/Analítico_Diferencial 
        FATOUM                      'Numérico_Entero/Analítico_Diferencial
        PHOENIXMM                   'Numérico_Entero/Analítico_Diferencial
        PHOENIXJM                   'Numérico_Entero/Analítico_Diferencial
        BURNINGSHIPMM               'Numérico_Entero/Analítico_Diferencial
        BURNINGSHIPJM               'Numérico_Entero/Analítico_Diferencial
        NEWTONM                     'Numérico_Entero/Analítico_Diferencial
        HALLEYM                     'Numérico_Entero/Analítico_Diferencial
        SECANTEM                    'Numérico_Entero/Analítico_Diferencial
        HOUSEHOLDERM                'Numérico_Entero/Analítico_Diferencial
        SCHRODERM                   'Numérico_Entero/Analítico_Diferencial
        STEFFENSENM                 'Numérico_Entero/Analítico_Diferencial
        LAGUERREM                   'Numérico_Entero/Analítico_Diferencial
        WHITTAKERM                  'Numérico_Entero/Analítico_Diferencial
        CHEBYSHEVM                  'Numérico_Entero/Analítico_Diferencial
        NOVAMNM                     'Numérico_Entero/Analítico_Diferencial
        NOVAJNM                     'Numérico_Entero/Analítico_Diferencial
        NOVAMHM                     'Numérico_Entero/Analítico_Diferencial
        NOVAJHM                     'Numérico_Entero/Analítico_Diferencial
        NOVAMHOM                    'Numérico_Entero/Analítico_Diferencial
        NOVAJHOM                    'Numérico_Entero/Analítico_Diferencial
        NOVAMSCM                    'Numérico_Entero/Analítico_Diferencial
        NOVAJSCM                    'Numérico_Entero/Analítico_Diferencial
        NOVAMWM                     'Numérico_Entero/Analítico_Diferencial
        NOVAJWM                     'Numérico_Entero/Analítico_Diferencial
        NOVAMCM                     'Numérico_Entero/Analítico_Diferencial
        NOVAJCM                     'Numérico_Entero/Analítico_Diferencial
        COLLATZM                    'Numérico_Entero/Analítico_Diferencial
        ''' <summary>
        ''' MAGNET1MM is 163, continuing the M run for the second group of pairs. Here the half-base
        ''' rule no longer applies because the base values restart after a gap at 89.
        ''' </summary>
        MAGNET1MM                   'Numérico_Entero/Analítico_Diferencial
        MAGNET1JM                   'Numérico_Entero/Analítico_Diferencial
        MAGNET2MM                   'Numérico_Entero/Analítico_Diferencial
        MAGNET2JM                   'Numérico_Entero/Analítico_Diferencial
        SPIDERMM                    'Numérico_Entero/Analítico_Diferencial
        SPIDERJM                    'Numérico_Entero/Analítico_Diferencial
        MANOWARMM                   'Numérico_Entero/Analítico_Diferencial
        MANOWARJM                   'Numérico_Entero/Analítico_Diferencial
        LAMBDAMM                    'Numérico_Entero/Analítico_Diferencial
        LAMBDAJM                    'Numérico_Entero/Analítico_Diferencial
        MULLERM                     'Numérico_Entero/Analítico_Diferencial
        PARHALLEYM                  'Numérico_Entero/Analítico_Diferencial
        FORMULAMM                   'Numérico_Entero/Analítico_Diferencial
        FORMULAJM                   'Numérico_Entero/Analítico_Diferencial

        ''' <summary>
        ''' IFS_LEVY_CURVE_TREE is 177. It sits apart from both other IFS runs.
        ''' </summary>
        IFS_LEVY_CURVE_TREE         'Numérico_Entero

        BUDDHABROT_HOMOGENEO        'Numérico_Entero
        ANTIBUDDHABROT_HOMOGENEO    'Numérico_Entero

        ''' <summary>
        ''' LORENZ_ATTRACTOR is 180 and SIMONE_ATTRACTOR is 181, so the next member appended at the
        ''' end would get 182.
        ''' </summary>
        LORENZ_ATTRACTOR            'Numérico_Entero

        SIMONE_ATTRACTOR            'Numérico_Entero

    End Enum

    ''' <summary>
    ''' The underlying type is Byte with 81 members numbered 0 (NINGUNA) to 80 (SUPERFORMULA), which
    ''' leaves room for 175 more before the 255 limit. The none member is 0 because a Byte cannot
    ''' hold -1, and it is also what an unassigned variable holds.
    ''' </summary>
    Friend Enum AlgoritmoTrampaOrbital As Byte
        NINGUNA
        HORIZONTAL
        VERTICAL
        CRUZ
        DIAGONALA
        DIAGONALB
        ASPA
        CUADRADO
        CIRCULO
        PATRON
        HIPERCUBO
        TOROIDE
        MINICRUZ
        MINIASPA
        ''' <summary>
        ''' From CORAZON at 14 through RECTANGULO025H at 79, each plain shape has an even value and
        ''' its H-suffixed companion has the next odd value. For example, CORAZON is 14 and CORAZONH
        ''' is 15, and RECTANGULO025 is 78 and RECTANGULO025H is 79.
        ''' </summary>
        CORAZON
        CORAZONH
        ESTRELLA02
        ESTRELLA02H
        ESTRELLA03
        ESTRELLA03H
        ESTRELLA04
        ESTRELLA04H
        ESTRELLA05
        ESTRELLA05H
        ''' <summary>
        ''' The Thick and Slim forms of ESTRELLA05 each take their own plain/H pair, 24 to 27.
        ''' Numbers after them are shifted by four compared with the other star sizes.
        ''' </summary>
        ESTRELLA05Thick
        ESTRELLA05HThick
        ESTRELLA05Slim
        ESTRELLA05HSlim
        ESTRELLA06
        ESTRELLA06H
        ESTRELLA07
        ESTRELLA07H
        ESTRELLA08
        ESTRELLA08H
        ''' <summary>
        ''' CARDIOIDE, at 34, lies between the ESTRELLA08 pair and the ESTRELLA09 pair. The star
        ''' point count therefore cannot be computed from the value: ESTRELLA08 is 32 but ESTRELLA09
        ''' is 36.
        ''' </summary>
        CARDIOIDE
        CARDIOIDEH
        ESTRELLA09
        ESTRELLA09H
        ESTRELLA10
        ESTRELLA10H
        ESTRELLA11
        ESTRELLA11H
        ESTRELLA12
        ESTRELLA12H
        POLIGONO03
        POLIGONO03H
        POLIGONO05
        POLIGONO05H
        POLIGONO06
        POLIGONO06H
        POLIGONO07
        POLIGONO07H
        POLIGONO08
        POLIGONO08H
        POLIGONO09
        POLIGONO09H
        POLIGONO10
        POLIGONO10H
        POLIGONO11
        POLIGONO11H
        POLIGONO12
        POLIGONO12H
        CAPSULA100
        CAPSULA100H
        CAPSULA075
        CAPSULA075H
        CAPSULA050
        CAPSULA050H
        CAPSULA025
        CAPSULA025H
        CAPSULA000
        CAPSULA000H
        RECTANGULO075
        RECTANGULO075H
        RECTANGULOPHI
        RECTANGULOPHIH
        RECTANGULO050
        RECTANGULO050H
        RECTANGULO025
        RECTANGULO025H
        SUPERFORMULA
    End Enum

    ''' <summary>
    ''' TODAS is 0, so an unassigned variable of this Byte type holds TODAS.
    ''' </summary>
    Friend Enum AmbitoPaleta As Byte
        TODAS
        PRINCIPAL
        TRAMAPA
    End Enum

    ''' <summary>
    ''' The values -1, 0 and 1 follow the sign convention of Math.Sign. Casting the sign of a
    ''' comparison to this type therefore lands on INFERIOR, IGUAL or SUPERIOR.
    ''' </summary>
    Friend Enum COMPARADOR_CALIDAD
        INFERIOR = -1
        IGUAL
        SUPERIOR
    End Enum

    ''' <summary>
    ''' Members are numbered 0 to 9. The three complex-number parts come first, then A to F, and
    ''' P_TRANSFORMACION is 9.
    ''' </summary>
    Friend Enum ComponentesParametro As Byte
        RI_COMPLEJO
        R_COMPLEJO
        I_COMPLEJO
        A_TRANSFORMACION
        B_TRANSFORMACION
        C_TRANSFORMACION
        D_TRANSFORMACION
        E_TRANSFORMACION
        F_TRANSFORMACION
        P_TRANSFORMACION    'Aplicables únicamente a IFS
    End Enum

    Friend Enum DocumentoWeb As Byte
        INICIAL
        ANIMACION
        CONSEJOS
        VIDEOTUTORIALES
        GUIA
        JULITER
        SUPERFORMULA
        SINTAXIS
        PLANOMIRROR
        COMPILADOR
        ORBITAS
    End Enum

    ''' <summary>
    ''' X, Y and Z are 0, 1 and 2, contiguous from zero, so a member converts straight to an index
    ''' into a three-element array.
    ''' </summary>
    Friend Enum Eje
        X
        Y
        Z
    End Enum

    ''' <summary>
    ''' The five Byte values run 0 to 4 with no gaps, from PIEDRA to SPOCK. Any arithmetic taken
    ''' modulo 5 stays on a named member.
    ''' </summary>
    Friend Enum ElementosAutomata As Byte
        PIEDRA
        PAPEL
        TIJERA
        LAGARTO
        SPOCK
    End Enum

    ''' <summary>
    ''' INDETERMINADO is -1. An unassigned variable holds 0, which is VALIDADA, so the indeterminate
    ''' state has to be assigned explicitly.
    ''' </summary>
    Friend Enum EstadoFirma
        INDETERMINADO = -1
        VALIDADA
        PENDIENTEDEVALIDAR
    End Enum

    ''' <summary>
    ''' INICIANDO is 0 and is the value of any unassigned variable of this Byte type.
    ''' </summary>
    Friend Enum EstadoFormulario As Byte
        INICIANDO
        CERRANDO_DESDE_INICIO
        LISTO
        CERRANDO
    End Enum

    ''' <summary>
    ''' NO_DEFINIDO is -1. An unassigned variable holds 0, which is DESACTIVADO, not NO_DEFINIDO.
    ''' </summary>
    Friend Enum EstadosColoracionJ
        NO_DEFINIDO = -1
        DESACTIVADO
        ACTIVADO
    End Enum

    ''' <summary>
    ''' The stages are numbered 0 to 3 in declaration order, from CAMPO_DLD to RENDERIZADO, with
    ''' NINGUNA at -1. Reordering them changes the result of any numeric comparison between stages.
    ''' An unassigned variable holds CAMPO_DLD.
    ''' </summary>
    Friend Enum EtapasDLD
        NINGUNA = -1
        CAMPO_DLD
        FILTRO_SOBEL
        NORMALIZACION
        RENDERIZADO
    End Enum

    ''' <summary>
    ''' MANDELBROT here is 5 and CENTRO is 6. Neither matches the same-named members of
    ''' AlgoritmoFractal (0) or Parametros (5), so a conversion between these types needs an
    ''' explicit mapping.
    ''' </summary>
    Friend Enum InicializacionAutomataCelular
        ACTUAL
        VACIO
        ALEATORIO
        PLANEADOR
        NAVE
        MANDELBROT
        CENTRO
        SIERPINSKI
        REACCION
    End Enum

    Friend Enum ModoAutomata
        VIDA
        REGLA
        MULTIESTADO_1
        MULTIESTADO_2
    End Enum

    Friend Enum ModoColoracionBase As Byte
        NORMAL
        SUAVE
    End Enum

    Friend Enum ModoColoracionTrampa As Byte
        PALETACOMPLETA
        SEPARARCOLORES
        PALETASUAVE
    End Enum

    ''' <summary>
    ''' The six values equal 2 × OrigenColorUltimaIteracion + PosicionUltimaIteracion. For example,
    ''' PALETA (2) placed SOBRE_TRAMPA (1) gives 2×2+1 = 5, which is PALETA_SOBRE_TRAMPA. Keeping
    ''' all three enums in their current order preserves this relation.
    ''' </summary>
    Friend Enum ModoColoracionUltimaIteracion As Byte
        POR_DEFECTO
        POR_DEFECTO_SOBRE_TRAMPA
        PERSONALIZADA
        PERSONALIZADA_SOBRE_TRAMPA
        PALETA
        PALETA_SOBRE_TRAMPA
    End Enum

    ''' <summary>
    ''' LIGERO is 1 here and also 1 in ModoConfiguracionFormularios, but the two are different types
    ''' and need a cast to be compared.
    ''' </summary>
    Friend Enum ModoConfiguracionEntorno As Byte
        COMPLETO
        LIGERO
        SELECTIVO
    End Enum

    Friend Enum ModoConfiguracionFormularios As Byte
        ACTUALIZADO
        LIGERO
        CALCULANDO
        PROCESANDO
        DESHABILITADO
    End Enum

    Friend Enum ModoLienzo
        NORMAL
        VISOR_JULIA
        VISOR_JULITER
    End Enum

    Friend Enum OrigenAccionVentana
        Ninguno
        DobleClicMaximizar
        DobleClicRestaurar
        BotonMaximizar
        BotonRestaurar
        BotonMinimizar
    End Enum

    ''' <summary>
    ''' The eight Byte values run from REGISTRO 0 to APLICADOS 7. APLICADOS is unrelated to
    ''' TipoParametros.APLICADOS, which is 1.
    ''' </summary>
    Friend Enum OrigenCargaParametros As Byte
        REGISTRO
        COPIA
        HISTORIAL
        DESCARTADOS
        HIBERNADOS
        EXTERNOS
        EXTERNOS_F2ZH
        APLICADOS
    End Enum

    ''' <summary>
    ''' POR_DEFECTO, PERSONALIZADO and PALETA are 0, 1 and 2. They are the first factor in the
    ''' ModoColoracionUltimaIteracion numbering.
    ''' </summary>
    Friend Enum OrigenColorUltimaIteracion As Byte
        POR_DEFECTO
        PERSONALIZADO
        PALETA
    End Enum

    ''' <summary>
    ''' POR_DEFECTO is the last member, at 9. An unassigned variable of this type therefore holds
    ''' ALEATORIARGB (0), not POR_DEFECTO.
    ''' </summary>
    Friend Enum PaletasIntegradas As Byte
        ALEATORIARGB
        ALEATORIABYN
        ALEATORIAR
        ALEATORIAG
        ALEATORIAB
        ARCOIRIS
        BANDEADA
        CONTINUA
        EDITOR
        POR_DEFECTO
    End Enum

    ''' <summary>
    ''' TRANSFORMACION_00 to TRANSFORMACION_07 are the contiguous values 10 to 17. TRANSFORMACION_00
    ''' plus k gives the k-th slot for k from 0 to 7, and J_JUFUN follows at 18.
    ''' </summary>
    Friend Enum Parametros As Byte
        C_JULIA
        R_RELAJACION
        D_DISTORSION
        Z_INICIAL
        Z_EXPONENTE
        CENTRO
        ZOOM
        ITERACIONES
        RADIO_ESCAPE
        TOLERANCIA
        TRANSFORMACION_00
        TRANSFORMACION_01
        TRANSFORMACION_02
        TRANSFORMACION_03
        TRANSFORMACION_04
        TRANSFORMACION_05
        TRANSFORMACION_06
        TRANSFORMACION_07
        J_JUFUN
    End Enum

    ''' <summary>
    ''' POR_DEFECTO is 0 and SOBRE_TRAMPA is 1. These form the second term in the
    ''' ModoColoracionUltimaIteracion numbering.
    ''' </summary>
    Friend Enum PosicionUltimaIteracion As Byte
        POR_DEFECTO
        SOBRE_TRAMPA
    End Enum

    ''' <summary>
    ''' Each explicit value equals the number in its name, so x4 is 4 and x8 is 8. Values 5 to 7 and
    ''' 0 have no name, which means an unassigned variable holds 0, a value that matches no member.
    ''' </summary>
    Friend Enum TamañoRejillaAntiAlias As Byte
        x1 = 1
        x2 = 2
        x3 = 3
        x4 = 4
        x8 = 8
    End Enum

    ''' <summary>
    ''' Unlike TamañoRejillaAntiAlias, these values do not match the numbers in the names: x16 is 0
    ''' and x24 is 1.
    ''' </summary>
    Friend Enum TamañosDeMiniatura As Byte
        x16
        x24
    End Enum


    ''' <summary>
    ''' The values are not consecutive. CERO is 0, PEQUEÑO is 64, MEDIANO is 96 and GRANDE is 128,
    ''' so adding 1 to a member does not reach the next size. GRANDE is exactly twice PEQUEÑO.
    ''' </summary>
    Friend Enum TamañosDeSello As Byte
        CERO
        PEQUEÑO = &H40
        MEDIANO = &H60
        GRANDE = &H80
    End Enum

    ''' <summary>
    ''' TOLERANCIA is 1 here but 9 in Parametros.
    ''' </summary>
    Friend Enum TipoCondicion
        RADIO
        TOLERANCIA
    End Enum

    Friend Enum TipoDialogo
        SI_NO                           'Pregunta de confirmación
        SI_NO_GRANDE
        SIEMPRE_SI_NO
        SI_NO_DESCARTAR
        SI_NO_SITODO_CANCELAR
        SI_NO_SITODO_NOTODO_CANCELAR
        ACTIVIDAD
        INFORMACION
        INFORMACION_SI_NO
    End Enum

    Friend Enum TipoEjecucion As Byte
        NUNCA
        SIEMPRE
        UNA_VEZ
        OTRA_VEZ
    End Enum

    ''' <summary>
    ''' NINGUNO is -1, and PALETA_BASE through ESCAPE are 0 to 7. An unassigned variable holds
    ''' PALETA_BASE.
    ''' </summary>
    Friend Enum TipoElementosSelector
        NINGUNO = -1
        PALETA_BASE
        PALETA_TRAMPA
        TRAMPA
        SUPERFORMULA
        TEMA
        FORMULA
        FORMA
        ESCAPE
    End Enum

    ''' <summary>
    ''' The five VISTAPREVIA members are contiguous from 0 to 4. ARCHIVO is 5 and FOTOGRAMA is 6, so
    ''' a test for any preview can be a single check that the value is at most 4.
    ''' </summary>
    Friend Enum TipoEsfera
        VISTAPREVIACENTRAL
        VISTAPREVIASUPERIOR
        VISTAPREVIADERECHA
        VISTAPREVIAINFERIOR
        VISTAPREVIAIZQUIERDA
        ARCHIVO
        FOTOGRAMA
    End Enum

    Friend Enum TipoExportacion
        LOCAL
        HIBERNAR_CIERRE_LIENZO
        HIBERNAR_CIERRE_FFE
        BACKUP_LIENZO
        BACKUP_RENDER
        ENVIAR
    End Enum

    Friend Enum TipoIluminacionBase As Byte
        SIN_LUZ
        DIFERENCIACION
        DERIVADA
    End Enum

    ''' <summary>
    ''' INTEGRADA is 0 and is the value of an unassigned variable of this Byte type.
    ''' </summary>
    Friend Enum TipoPaleta As Byte
        INTEGRADA
        EXTERNA
        PERSONALIZADA
    End Enum

    Friend Enum TipoParametros
        AUTOMATICO
        APLICADOS
        CONFIGURADOS
    End Enum

    Friend Enum TipoPlano
        NORMAL
        INVERSO
        MIRROR
    End Enum

    Friend Enum TipoTarea
        NINGUNA
        INCREMENTO
    End Enum

    ''' <summary>
    ''' SIN_TRAMPA is 0, so an unassigned variable of this Byte type means no trap. SIMPLE is 1 and
    ''' MULTIPLE is 2.
    ''' </summary>
    Friend Enum TipoTrampa As Byte
        SIN_TRAMPA
        SIMPLE
        MULTIPLE
    End Enum

    Friend Enum TipoVariable
        COMPLEJO
        REAL
    End Enum

    Friend Enum TiposColoracionAgregado
        BORDE
        SEMILLA
        MIXTO
    End Enum

    Friend Enum TiposHistorial As Byte
        DESHACER
        RECUPERAR
    End Enum

    ''' <summary>
    ''' ESCAPE is 2 here but 7 in TipoElementosSelector, and NORMAL is 0 here as it is in ModoLienzo
    ''' and TipoPlano.
    ''' </summary>
    Friend Enum UsoTrampa
        NORMAL
        DISTANCIA
        ESCAPE
    End Enum

    Friend Enum UsoVariable
        ITERACION
        PIXEL
        VALOR
    End Enum

End Module
