''' <summary>
''' Consultas sobre algoritmos, trampas y paletas: a qué familia, modo y componente pertenece cada
''' AlgoritmoFractal y qué opciones admite. Los intervalos "A To B" siguen el orden de la enumeración.
''' </summary>
Friend Module Consultas

#Region "Familias"

    ''' <summary>
    ''' Mandelbrot and Julia form one family across the plain, inverse (I) and mirror (M) planes.
    ''' The six members are listed one by one, so a new plane variant must be added to this Case by
    ''' hand.
    ''' </summary>
    Friend Function EsFamiliaMandelbrot(Alg As AlgoritmoFractal) As Boolean
        Select Case Alg
            Case AlgoritmoFractal.MANDELBROT, AlgoritmoFractal.MANDELBROTI, AlgoritmoFractal.MANDELBROTM,
                 AlgoritmoFractal.JULIA, AlgoritmoFractal.JULIAI, AlgoritmoFractal.JULIAM
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' The three Fatou types are in neither EsModoMandelbrot nor EsModoJulia. They count as Fatou
    ''' for the radius test but have no Mandelbrot or Julia mode.
    ''' </summary>
    Friend Function EsFamiliaFatou(Alg As AlgoritmoFractal) As Boolean
        Select Case Alg
            Case AlgoritmoFractal.FATOU, AlgoritmoFractal.FATOUI, AlgoritmoFractal.FATOUM
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' A Case range "A To B" matches every member whose value lies between A and B in the
    ''' enumeration, bounds included. Inserting or reordering members inside PHOENIXM To PHOENIXJI
    ''' changes this result without touching the code. The two mirror members are named separately.
    ''' </summary>
    Friend Function EsFamiliaPhoenix(Alg As AlgoritmoFractal) As Boolean
        Select Case Alg
            Case AlgoritmoFractal.PHOENIXM To AlgoritmoFractal.PHOENIXJI, AlgoritmoFractal.PHOENIXMM, AlgoritmoFractal.PHOENIXJM
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Same shape as the Phoenix test: a contiguous range for the four normal and inverse types,
    ''' plus the two mirror types by name.
    ''' </summary>
    Friend Function EsFamiliaBurningShip(Alg As AlgoritmoFractal) As Boolean
        Select Case Alg
            Case AlgoritmoFractal.BURNINGSHIPM To AlgoritmoFractal.BURNINGSHIPJI, AlgoritmoFractal.BURNINGSHIPMM, AlgoritmoFractal.BURNINGSHIPJM
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Métodos iterativos de búsqueda de raíces (IRF), en sus planos normal, inverso y mirror.
    ''' </summary>
    Friend Function EsFamiliaIRF(Alg As AlgoritmoFractal) As Boolean
        ' Three ranges plus two single members. MULLERM and PARHALLEYM are named on their own
        ' beside the mirror range NEWTONM To CHEBYSHEVM. All three parts depend on declaration
        ' order, so a member declared between any pair of bounds becomes IRF.
        Select Case Alg
            Case AlgoritmoFractal.NEWTON To AlgoritmoFractal.CHEBYSHEVI, AlgoritmoFractal.MULLER To AlgoritmoFractal.PARHALLEYI,
                 AlgoritmoFractal.NEWTONM To AlgoritmoFractal.CHEBYSHEVM, AlgoritmoFractal.MULLERM, AlgoritmoFractal.PARHALLEYM
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' One range for the normal and inverse Nova types and one for the mirror ones. Each Nova type
    ''' also passes exactly one EsComponente test below: Newton, Halley, Householder, Schroder,
    ''' Whittaker or Chebyshev.
    ''' </summary>
    Friend Function EsFamiliaNova(Alg As AlgoritmoFractal) As Boolean
        Select Case Alg
            Case AlgoritmoFractal.NOVAMN To AlgoritmoFractal.NOVAJCI, AlgoritmoFractal.NOVAMNM To AlgoritmoFractal.NOVAJCM
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Collatz is in neither mode list. It escapes by radius through EsAlgoritmoConRadioDeEscape.
    ''' </summary>
    Friend Function EsFamiliaCollatz(Alg As AlgoritmoFractal) As Boolean
        Select Case Alg
            Case AlgoritmoFractal.COLLATZ, AlgoritmoFractal.COLLATZI, AlgoritmoFractal.COLLATZM
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Incluye los dos Lyapunov, que se calculan píxel a píxel como los algoritmos normales.
    ''' </summary>
    Friend Function EsFamiliaBifurcacion(Alg As AlgoritmoFractal) As Boolean
        Select Case Alg
            ' Because this is a range, any type declared between BIFMANDELBROT and BIFLYAPUNOVM
            ' joins the family. It would then also become special, get the single-colour palette
            ' and lose rotation unless it is Lyapunov.
            Case AlgoritmoFractal.BIFMANDELBROT To AlgoritmoFractal.BIFLYAPUNOVM
                Return True
        End Select
        Return False
    End Function

    Friend Function EsFamiliaBuddhabrot(Alg As AlgoritmoFractal) As Boolean
        Select Case Alg
            ' All four Buddhabrot types escape by radius. Only the two non-homogeneous ones count
            ' as random clouds in EsAlgoritmoNubeAleatoria.
            Case AlgoritmoFractal.BUDDHABROT, AlgoritmoFractal.ANTIBUDDHABROT,
                 AlgoritmoFractal.BUDDHABROT_HOMOGENEO, AlgoritmoFractal.ANTIBUDDHABROT_HOMOGENEO
                Return True
        End Select
        Return False
    End Function

    Friend Function EsFamiliaMandelbox2D(Alg As AlgoritmoFractal) As Boolean
        Select Case Alg
            ' TieneColoracionIntegrada selects the three X-ray members of this range.
            ' EsMandelBoxOriginal selects the original pair.
            Case AlgoritmoFractal.MANDELBOX2DROUNDED To AlgoritmoFractal.MANDELBOX2DORIGINALXRAY
                Return True
        End Select
        Return False
    End Function

    Friend Function EsFamiliaIFS(Alg As AlgoritmoFractal) As Boolean
        Select Case Alg
            ' IFS_GENERICO is the lower bound of the first range, so it is IFS here.
            ' TienePaletaEspecial is the one test that treats it apart from the other IFS types.
            Case AlgoritmoFractal.IFS_GENERICO To AlgoritmoFractal.IFS_TWIG, AlgoritmoFractal.IFS_TREE_04 To AlgoritmoFractal.IFS_DURER_PENTAGONS,
                 AlgoritmoFractal.IFS_LEVY_CURVE_TREE
                Return True
        End Select
        Return False
    End Function

    Friend Function EsFamiliaMagnet(Alg As AlgoritmoFractal) As Boolean
        ' Magnet is the only family that passes both EsAlgoritmoConRadioDeEscape and
        ' EsAlgoritmoConTolerancia.
        Return EsMagnetTipo1(Alg) OrElse EsMagnetTipo2(Alg)
    End Function

    Friend Function EsFamiliaSpider(Alg As AlgoritmoFractal) As Boolean
        Select Case Alg
            Case AlgoritmoFractal.SPIDERM To AlgoritmoFractal.SPIDERJI, AlgoritmoFractal.SPIDERMM, AlgoritmoFractal.SPIDERJM
                Return True
        End Select
        Return False
    End Function

    Friend Function EsFamiliaManowar(Alg As AlgoritmoFractal) As Boolean
        Select Case Alg
            ' Spider, Manowar and Lambda share the range-plus-two-mirrors shape used for Phoenix.
            Case AlgoritmoFractal.MANOWARM To AlgoritmoFractal.MANOWARJI, AlgoritmoFractal.MANOWARMM, AlgoritmoFractal.MANOWARJM
                Return True
        End Select
        Return False
    End Function

    Friend Function EsFamiliaLambda(Alg As AlgoritmoFractal) As Boolean
        Select Case Alg
            Case AlgoritmoFractal.LAMBDAM To AlgoritmoFractal.LAMBDAJI, AlgoritmoFractal.LAMBDAMM, AlgoritmoFractal.LAMBDAJM
                Return True
        End Select
        Return False
    End Function

    Friend Function EsFamiliaFormula(Alg As AlgoritmoFractal) As Boolean
        Select Case Alg
            ' Formula types are in neither the radius list nor the tolerance list. Their escape
            ' rule comes from the conditions of their FormulaPortable, through
            ' EsFormulaRadioEscape and EsFormulaTolerancia.
            Case AlgoritmoFractal.FORMULAM To AlgoritmoFractal.FORMULAJI, AlgoritmoFractal.FORMULAMM, AlgoritmoFractal.FORMULAJM
                Return True
        End Select
        Return False
    End Function

    Friend Function EsFamiliaAtractor(Alg As AlgoritmoFractal) As Boolean
        ' The two attractors are compared directly, not through a range, so their place in the
        ' enumeration does not matter.
        Return Alg = AlgoritmoFractal.LORENZ_ATTRACTOR OrElse Alg = AlgoritmoFractal.SIMONE_ATTRACTOR
    End Function

    Friend Function EsMagnetTipo1(Alg As AlgoritmoFractal) As Boolean
        Select Case Alg
            ' Type 1 and type 2 Magnet are separate ranges. EsFamiliaMagnet is their union.
            Case AlgoritmoFractal.MAGNET1M To AlgoritmoFractal.MAGNET1JI, AlgoritmoFractal.MAGNET1MM, AlgoritmoFractal.MAGNET1JM
                Return True
        End Select
        Return False
    End Function

    Friend Function EsMagnetTipo2(Alg As AlgoritmoFractal) As Boolean
        Select Case Alg
            Case AlgoritmoFractal.MAGNET2M To AlgoritmoFractal.MAGNET2JI, AlgoritmoFractal.MAGNET2MM, AlgoritmoFractal.MAGNET2JM
                Return True
        End Select
        Return False
    End Function

    Friend Function EsMandelBoxOriginal(Alg As AlgoritmoFractal) As Boolean
        ' Both members also lie in the Mandelbox2D range above.
        Return Alg = AlgoritmoFractal.MANDELBOX2DORIGINAL OrElse Alg = AlgoritmoFractal.MANDELBOX2DORIGINALXRAY
    End Function

#End Region

#Region "Modos"

    ''' <summary>
    ''' Familias con pareja Mandelbrot/Julia: la constante C es el punto del plano.
    ''' </summary>
    Friend Function EsModoMandelbrot(Alg As AlgoritmoFractal) As Boolean
        Select Case Alg
            ' Each line is one family's normal, inverse and mirror member, fifteen triples in all.
            ' IRF, Fatou, Collatz and the special types are not listed, so they are in neither
            ' mode.
            Case AlgoritmoFractal.MANDELBROT, AlgoritmoFractal.MANDELBROTI, AlgoritmoFractal.MANDELBROTM,
                 AlgoritmoFractal.PHOENIXM, AlgoritmoFractal.PHOENIXMI, AlgoritmoFractal.PHOENIXMM,
                 AlgoritmoFractal.BURNINGSHIPM, AlgoritmoFractal.BURNINGSHIPMI, AlgoritmoFractal.BURNINGSHIPMM,
                 AlgoritmoFractal.NOVAMN, AlgoritmoFractal.NOVAMNI, AlgoritmoFractal.NOVAMNM,
                 AlgoritmoFractal.NOVAMH, AlgoritmoFractal.NOVAMHI, AlgoritmoFractal.NOVAMHM,
                 AlgoritmoFractal.NOVAMHO, AlgoritmoFractal.NOVAMHOI, AlgoritmoFractal.NOVAMHOM,
                 AlgoritmoFractal.NOVAMSC, AlgoritmoFractal.NOVAMSCI, AlgoritmoFractal.NOVAMSCM,
                 AlgoritmoFractal.NOVAMW, AlgoritmoFractal.NOVAMWI, AlgoritmoFractal.NOVAMWM,
                 AlgoritmoFractal.NOVAMC, AlgoritmoFractal.NOVAMCI, AlgoritmoFractal.NOVAMCM,
                 AlgoritmoFractal.MAGNET1M, AlgoritmoFractal.MAGNET1MI, AlgoritmoFractal.MAGNET1MM,
                 AlgoritmoFractal.MAGNET2M, AlgoritmoFractal.MAGNET2MI, AlgoritmoFractal.MAGNET2MM,
                 AlgoritmoFractal.SPIDERM, AlgoritmoFractal.SPIDERMI, AlgoritmoFractal.SPIDERMM,
                 AlgoritmoFractal.MANOWARM, AlgoritmoFractal.MANOWARMI, AlgoritmoFractal.MANOWARMM,
                 AlgoritmoFractal.LAMBDAM, AlgoritmoFractal.LAMBDAMI, AlgoritmoFractal.LAMBDAMM,
                 AlgoritmoFractal.FORMULAM, AlgoritmoFractal.FORMULAMI, AlgoritmoFractal.FORMULAMM
                Return True
        End Select
        Return False
    End Function

    Friend Function EsModoJulia(Alg As AlgoritmoFractal) As Boolean
        Select Case Alg
            ' Matches the Mandelbrot list line for line, with the Julia member in place of the
            ' Mandelbrot one. A family added to one Case needs its partner in the other. JULIA,
            ' JULIAI and JULIAM are the only members without a J before the plane suffix.
            Case AlgoritmoFractal.JULIA, AlgoritmoFractal.JULIAI, AlgoritmoFractal.JULIAM,
                 AlgoritmoFractal.PHOENIXJ, AlgoritmoFractal.PHOENIXJI, AlgoritmoFractal.PHOENIXJM,
                 AlgoritmoFractal.BURNINGSHIPJ, AlgoritmoFractal.BURNINGSHIPJI, AlgoritmoFractal.BURNINGSHIPJM,
                 AlgoritmoFractal.NOVAJN, AlgoritmoFractal.NOVAJNI, AlgoritmoFractal.NOVAJNM,
                 AlgoritmoFractal.NOVAJH, AlgoritmoFractal.NOVAJHI, AlgoritmoFractal.NOVAJHM,
                 AlgoritmoFractal.NOVAJHO, AlgoritmoFractal.NOVAJHOI, AlgoritmoFractal.NOVAJHOM,
                 AlgoritmoFractal.NOVAJSC, AlgoritmoFractal.NOVAJSCI, AlgoritmoFractal.NOVAJSCM,
                 AlgoritmoFractal.NOVAJW, AlgoritmoFractal.NOVAJWI, AlgoritmoFractal.NOVAJWM,
                 AlgoritmoFractal.NOVAJC, AlgoritmoFractal.NOVAJCI, AlgoritmoFractal.NOVAJCM,
                 AlgoritmoFractal.MAGNET1J, AlgoritmoFractal.MAGNET1JI, AlgoritmoFractal.MAGNET1JM,
                 AlgoritmoFractal.MAGNET2J, AlgoritmoFractal.MAGNET2JI, AlgoritmoFractal.MAGNET2JM,
                 AlgoritmoFractal.SPIDERJ, AlgoritmoFractal.SPIDERJI, AlgoritmoFractal.SPIDERJM,
                 AlgoritmoFractal.MANOWARJ, AlgoritmoFractal.MANOWARJI, AlgoritmoFractal.MANOWARJM,
                 AlgoritmoFractal.LAMBDAJ, AlgoritmoFractal.LAMBDAJI, AlgoritmoFractal.LAMBDAJM,
                 AlgoritmoFractal.FORMULAJ, AlgoritmoFractal.FORMULAJI, AlgoritmoFractal.FORMULAJM
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Plano inverso (sufijo I). En el Buddhabrot, la casilla Invertir de FRMParametros marca los
    ''' antibuddhabrot.
    ''' </summary>
    Friend Function EsModoInverso(Alg As AlgoritmoFractal) As Boolean
        Select Case Alg
            Case AlgoritmoFractal.MANDELBROTI, AlgoritmoFractal.JULIAI, AlgoritmoFractal.FATOUI,
                 AlgoritmoFractal.PHOENIXMI, AlgoritmoFractal.PHOENIXJI, AlgoritmoFractal.BURNINGSHIPMI, AlgoritmoFractal.BURNINGSHIPJI,
                 AlgoritmoFractal.NEWTONI, AlgoritmoFractal.HALLEYI, AlgoritmoFractal.SECANTEI, AlgoritmoFractal.HOUSEHOLDERI,
                 AlgoritmoFractal.SCHRODERI, AlgoritmoFractal.STEFFENSENI, AlgoritmoFractal.LAGUERREI, AlgoritmoFractal.WHITTAKERI,
                 AlgoritmoFractal.CHEBYSHEVI, AlgoritmoFractal.MULLERI, AlgoritmoFractal.PARHALLEYI,
                 AlgoritmoFractal.NOVAMNI, AlgoritmoFractal.NOVAJNI, AlgoritmoFractal.NOVAMHI, AlgoritmoFractal.NOVAJHI,
                 AlgoritmoFractal.NOVAMHOI, AlgoritmoFractal.NOVAJHOI, AlgoritmoFractal.NOVAMSCI, AlgoritmoFractal.NOVAJSCI,
                 AlgoritmoFractal.NOVAMWI, AlgoritmoFractal.NOVAJWI, AlgoritmoFractal.NOVAMCI, AlgoritmoFractal.NOVAJCI,
                 AlgoritmoFractal.COLLATZI, AlgoritmoFractal.MAGNET1MI, AlgoritmoFractal.MAGNET1JI, AlgoritmoFractal.MAGNET2MI,
                 AlgoritmoFractal.MAGNET2JI, AlgoritmoFractal.SPIDERMI, AlgoritmoFractal.SPIDERJI, AlgoritmoFractal.MANOWARMI,
                 AlgoritmoFractal.MANOWARJI, AlgoritmoFractal.LAMBDAMI, AlgoritmoFractal.LAMBDAJI,
                 AlgoritmoFractal.FORMULAMI, AlgoritmoFractal.FORMULAJI,
                 AlgoritmoFractal.ANTIBUDDHABROT, AlgoritmoFractal.ANTIBUDDHABROT_HOMOGENEO
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Plano mirror (sufijo M): el bloque de la enumeración de MANDELBROTM a FORMULAJM.
    ''' </summary>
    Friend Function EsModoMirror(Alg As AlgoritmoFractal) As Boolean
        ' A bounds check on declaration order. Every member declared between MANDELBROTM and
        ' FORMULAJM counts as mirror, whatever its name.
        Return Alg >= AlgoritmoFractal.MANDELBROTM AndAlso Alg <= AlgoritmoFractal.FORMULAJM
    End Function

#End Region

#Region "Componentes"

    Friend Function EsComponenteLyapunov(Alg As AlgoritmoFractal) As Boolean
        ' The two Lyapunov types are the ones the Cálculo region lets back into per-pixel
        ' handling.
        Return Alg = AlgoritmoFractal.BIFLYAPUNOVL OrElse Alg = AlgoritmoFractal.BIFLYAPUNOVM
    End Function

    ' Newton, Halley, Householder, Schröder, Whittaker y Chebyshev son también los métodos de las
    ' novas (NOVA?N, ?H, ?HO, ?SC, ?W y ?C).

    Friend Function EsComponenteNewton(Alg As AlgoritmoFractal) As Boolean
        Select Case Alg
            ' Also true for the six Nova N types, so a Nova N type answers both EsFamiliaNova and
            ' EsComponenteNewton.
            Case AlgoritmoFractal.NEWTON, AlgoritmoFractal.NEWTONI, AlgoritmoFractal.NEWTONM,
                 AlgoritmoFractal.NOVAMN, AlgoritmoFractal.NOVAMNI, AlgoritmoFractal.NOVAMNM,
                 AlgoritmoFractal.NOVAJN, AlgoritmoFractal.NOVAJNI, AlgoritmoFractal.NOVAJNM
                Return True
        End Select
        Return False
    End Function

    Friend Function EsComponenteHalley(Alg As AlgoritmoFractal) As Boolean
        Select Case Alg
            ' Same pattern as Newton: three IRF planes plus the six Nova H types.
            Case AlgoritmoFractal.HALLEY, AlgoritmoFractal.HALLEYI, AlgoritmoFractal.HALLEYM,
                 AlgoritmoFractal.NOVAMH, AlgoritmoFractal.NOVAMHI, AlgoritmoFractal.NOVAMHM,
                 AlgoritmoFractal.NOVAJH, AlgoritmoFractal.NOVAJHI, AlgoritmoFractal.NOVAJHM
                Return True
        End Select
        Return False
    End Function

    Friend Function EsComponenteHouseholder(Alg As AlgoritmoFractal) As Boolean
        Select Case Alg
            Case AlgoritmoFractal.HOUSEHOLDER, AlgoritmoFractal.HOUSEHOLDERI, AlgoritmoFractal.HOUSEHOLDERM,
                 AlgoritmoFractal.NOVAMHO, AlgoritmoFractal.NOVAMHOI, AlgoritmoFractal.NOVAMHOM,
                 AlgoritmoFractal.NOVAJHO, AlgoritmoFractal.NOVAJHOI, AlgoritmoFractal.NOVAJHOM
                Return True
        End Select
        Return False
    End Function

    Friend Function EsComponenteSchroder(Alg As AlgoritmoFractal) As Boolean
        Select Case Alg
            Case AlgoritmoFractal.SCHRODER, AlgoritmoFractal.SCHRODERI, AlgoritmoFractal.SCHRODERM,
                 AlgoritmoFractal.NOVAMSC, AlgoritmoFractal.NOVAMSCI, AlgoritmoFractal.NOVAMSCM,
                 AlgoritmoFractal.NOVAJSC, AlgoritmoFractal.NOVAJSCI, AlgoritmoFractal.NOVAJSCM
                Return True
        End Select
        Return False
    End Function

    Friend Function EsComponenteWhittaker(Alg As AlgoritmoFractal) As Boolean
        Select Case Alg
            Case AlgoritmoFractal.WHITTAKER, AlgoritmoFractal.WHITTAKERI, AlgoritmoFractal.WHITTAKERM,
                 AlgoritmoFractal.NOVAMW, AlgoritmoFractal.NOVAMWI, AlgoritmoFractal.NOVAMWM,
                 AlgoritmoFractal.NOVAJW, AlgoritmoFractal.NOVAJWI, AlgoritmoFractal.NOVAJWM
                Return True
        End Select
        Return False
    End Function

    Friend Function EsComponenteChebyshev(Alg As AlgoritmoFractal) As Boolean
        Select Case Alg
            Case AlgoritmoFractal.CHEBYSHEV, AlgoritmoFractal.CHEBYSHEVI, AlgoritmoFractal.CHEBYSHEVM,
                 AlgoritmoFractal.NOVAMC, AlgoritmoFractal.NOVAMCI, AlgoritmoFractal.NOVAMCM,
                 AlgoritmoFractal.NOVAJC, AlgoritmoFractal.NOVAJCI, AlgoritmoFractal.NOVAJCM
                Return True
        End Select
        Return False
    End Function

    Friend Function EsComponenteSecante(Alg As AlgoritmoFractal) As Boolean
        ' Secante, Steffensen, Laguerre, Muller and Parhalley have no Nova form, so each test is
        ' three direct comparisons.
        Return Alg = AlgoritmoFractal.SECANTE OrElse Alg = AlgoritmoFractal.SECANTEI OrElse Alg = AlgoritmoFractal.SECANTEM
    End Function

    Friend Function EsComponenteSteffensen(Alg As AlgoritmoFractal) As Boolean
        Return Alg = AlgoritmoFractal.STEFFENSEN OrElse Alg = AlgoritmoFractal.STEFFENSENI OrElse Alg = AlgoritmoFractal.STEFFENSENM
    End Function

    Friend Function EsComponenteLaguerre(Alg As AlgoritmoFractal) As Boolean
        Return Alg = AlgoritmoFractal.LAGUERRE OrElse Alg = AlgoritmoFractal.LAGUERREI OrElse Alg = AlgoritmoFractal.LAGUERREM
    End Function

    Friend Function EsComponenteMuller(Alg As AlgoritmoFractal) As Boolean
        Return Alg = AlgoritmoFractal.MULLER OrElse Alg = AlgoritmoFractal.MULLERI OrElse Alg = AlgoritmoFractal.MULLERM
    End Function

    Friend Function EsComponenteParhalley(Alg As AlgoritmoFractal) As Boolean
        Return Alg = AlgoritmoFractal.PARHALLEY OrElse Alg = AlgoritmoFractal.PARHALLEYI OrElse Alg = AlgoritmoFractal.PARHALLEYM
    End Function

#End Region

#Region "Cálculo y coloración"

    ''' <summary>
    ''' Los que FRMLienzo.BGW_DoWork no calcula por píxeles: IFS, Buddhabrot, bifurcaciones y
    ''' atractores. Los Lyapunov cuentan como especiales aunque se calculan por píxeles.
    ''' </summary>
    Friend Function EsAlgoritmoEspecial(Alg As AlgoritmoFractal) As Boolean
        ' Trace: BIFLYAPUNOVL passes EsFamiliaBifurcacion, so it is special here although it is
        ' drawn per pixel. EsAlgoritmoConRefresco and EsAlgoritmoConCalculoParaleloOpcional then
        ' let the two Lyapunov types back in.
        Return EsFamiliaIFS(Alg) OrElse EsFamiliaBuddhabrot(Alg) OrElse EsFamiliaBifurcacion(Alg) OrElse EsFamiliaAtractor(Alg)
    End Function

    ''' <summary>
    ''' Se calculan por puntos aleatorios y su progreso se mide en iteraciones, no en columnas. Los
    ''' Buddhabrot homogéneos recorren el lienzo por columnas.
    ''' </summary>
    Friend Function EsAlgoritmoNubeAleatoria(Alg As AlgoritmoFractal) As Boolean
        ' BUDDHABROT_HOMOGENEO and ANTIBUDDHABROT_HOMOGENEO fail every term, so they are
        ' Buddhabrot without being clouds. Bifurcation types are special but are not clouds
        ' either.
        Return EsFamiliaIFS(Alg) OrElse EsFamiliaAtractor(Alg) OrElse Alg = AlgoritmoFractal.BUDDHABROT OrElse Alg = AlgoritmoFractal.ANTIBUDDHABROT
    End Function

    ''' <summary>
    ''' Ni los IFS ni los diagramas de bifurcación usan el parámetro Rotacion.
    ''' </summary>
    Friend Function EsAlgoritmoConRotacion(Alg As AlgoritmoFractal) As Boolean
        ' Trace: IFS gives False. BIFLOGISTICA is bifurcation and not Lyapunov, so False.
        ' BIFLYAPUNOVL makes the parenthesis False, so True. Buddhabrot and attractor types give
        ' True.
        Return Not EsFamiliaIFS(Alg) AndAlso Not (EsFamiliaBifurcacion(Alg) AndAlso Not EsComponenteLyapunov(Alg))
    End Function

    ''' <summary>
    ''' El refresco (FRMLienzo.CalcularImagen) solo recorre los algoritmos que se calculan por píxeles.
    ''' </summary>
    Friend Function EsAlgoritmoConRefresco(Alg As AlgoritmoFractal) As Boolean
        ' Trace: MANDELBROT is not special, so True. IFS_BARNSLEY_FERN is special and not
        ' Lyapunov, so False. BIFLYAPUNOVM is special but Lyapunov, so True.
        Return Not EsAlgoritmoEspecial(Alg) OrElse EsComponenteLyapunov(Alg)
    End Function

    ''' <summary>
    ''' Los cálculos especiales siempre son paralelos; solo el cálculo por píxeles deja elegir.
    ''' </summary>
    Friend Function EsAlgoritmoConCalculoParaleloOpcional(Alg As AlgoritmoFractal) As Boolean
        ' Same expression as EsAlgoritmoConRefresco, so the two tests agree for every type.
        Return Not EsAlgoritmoEspecial(Alg) OrElse EsComponenteLyapunov(Alg)
    End Function

    ''' <summary>
    ''' Los que escapan por radio, como muestra FRMParametros. Magnet usa radio y tolerancia.
    ''' </summary>
    Friend Function EsAlgoritmoConRadioDeEscape(Alg As AlgoritmoFractal) As Boolean
        ' Eleven families. IRF, Nova, Formula, bifurcation, IFS and attractor types are not among
        ' them.
        Return EsFamiliaMandelbrot(Alg) OrElse EsFamiliaPhoenix(Alg) OrElse EsFamiliaBurningShip(Alg) OrElse EsFamiliaSpider(Alg) OrElse
            EsFamiliaManowar(Alg) OrElse EsFamiliaLambda(Alg) OrElse EsFamiliaMagnet(Alg) OrElse EsFamiliaFatou(Alg) OrElse
            EsFamiliaCollatz(Alg) OrElse EsFamiliaMandelbox2D(Alg) OrElse EsFamiliaBuddhabrot(Alg)
    End Function

    ''' <summary>
    ''' Los que convergen con tolerancia. En el Buddhabrot, Tolerancia guarda iteraciones.
    ''' </summary>
    Friend Function EsAlgoritmoConTolerancia(Alg As AlgoritmoFractal) As Boolean
        ' Formula types are decided separately by EsFormulaTolerancia.
        Return EsFamiliaIRF(Alg) OrElse EsFamiliaNova(Alg) OrElse EsFamiliaMagnet(Alg)
    End Function

    ''' <summary>
    ''' Una fórmula propia escapa por radio si tiene alguna condición RADIO.
    ''' </summary>
    Friend Function EsFormulaRadioEscape(Alg As AlgoritmoFractal, Formula As FormulaPortable) As Boolean
        ' Gives False for any non-formula type, whatever Formula holds.
        Return TieneCondicion(Alg, Formula, TipoCondicion.RADIO)
    End Function

    Friend Function EsFormulaTolerancia(Alg As AlgoritmoFractal, Formula As FormulaPortable) As Boolean
        Return TieneCondicion(Alg, Formula, TipoCondicion.TOLERANCIA)
    End Function

    Private Function TieneCondicion(Alg As AlgoritmoFractal, Formula As FormulaPortable, Tipo As TipoCondicion) As Boolean
        ' OrElse evaluates left to right and stops early. A non-formula type never reads Formula,
        ' and a Nothing formula gives False instead of an exception.
        If Not EsFamiliaFormula(Alg) OrElse IsNothing(Formula) Then Return False
        ' Stops at the first condition of the requested kind, and an empty Condiciones gives
        ' False. Example: with conditions RADIO then TOLERANCIA, both EsFormulaRadioEscape and
        ' EsFormulaTolerancia return True.
        For Each Condicion As FormulaCondicion In Formula.Condiciones
            If Condicion.Tipo = Tipo Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Los Mandelbox 2D de rayos X se colorean solos.
    ''' </summary>
    Friend Function TieneColoracionIntegrada(Alg As AlgoritmoFractal) As Boolean
        ' The three X-ray members, which also count as special palettes in TienePaletaEspecial.
        Select Case Alg
            Case AlgoritmoFractal.MANDELBOX2DROUNDEDXRAY, AlgoritmoFractal.MANDELBOX2DSQUAREDXRAY, AlgoritmoFractal.MANDELBOX2DORIGINALXRAY
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Se dibujan con un solo color, el de PaletaColor.DameColorPaletaEspecial. El IFS genérico no
    ''' tiene color propio y conserva el suyo.
    ''' </summary>
    Friend Function TienePaletaEspecial(Alg As AlgoritmoFractal) As Boolean
        ' Trace: IFS_GENERICO gives False. IFS_BARNSLEY_FERN, BIFLYAPUNOVL, LORENZ_ATTRACTOR and
        ' MANDELBOX2DROUNDEDXRAY give True. BUDDHABROT and MANDELBOX2DROUNDED give False.
        Return (EsFamiliaIFS(Alg) AndAlso Alg <> AlgoritmoFractal.IFS_GENERICO) OrElse EsFamiliaBifurcacion(Alg) OrElse
            EsFamiliaAtractor(Alg) OrElse TieneColoracionIntegrada(Alg)
    End Function

#End Region

#Region "Trampas y paletas"

    ''' <summary>
    ''' Trampas huecas (menús de formas anulares) y superfórmulas con Anular distinto de 1.
    ''' </summary>
    Friend Function EsTrampaAnular(Trampa As Trampa) As Boolean
        ' Visual Basic identifiers ignore case, so RECTANGULO075H here names the same member that
        ' Diccionarios writes as Rectangulo075H. The solid forms without H, and CIRCULO and
        ' CUADRADO, give False.
        Select Case Trampa.Tipo
            Case AlgoritmoTrampaOrbital.HIPERCUBO, AlgoritmoTrampaOrbital.TOROIDE, AlgoritmoTrampaOrbital.CORAZONH, AlgoritmoTrampaOrbital.CARDIOIDEH,
                 AlgoritmoTrampaOrbital.ESTRELLA02H, AlgoritmoTrampaOrbital.ESTRELLA03H, AlgoritmoTrampaOrbital.ESTRELLA04H, AlgoritmoTrampaOrbital.ESTRELLA05H,
                 AlgoritmoTrampaOrbital.ESTRELLA05HThick, AlgoritmoTrampaOrbital.ESTRELLA05HSlim, AlgoritmoTrampaOrbital.ESTRELLA06H, AlgoritmoTrampaOrbital.ESTRELLA07H,
                 AlgoritmoTrampaOrbital.ESTRELLA08H, AlgoritmoTrampaOrbital.ESTRELLA09H, AlgoritmoTrampaOrbital.ESTRELLA10H, AlgoritmoTrampaOrbital.ESTRELLA11H,
                 AlgoritmoTrampaOrbital.ESTRELLA12H, AlgoritmoTrampaOrbital.POLIGONO03H, AlgoritmoTrampaOrbital.POLIGONO05H, AlgoritmoTrampaOrbital.POLIGONO06H,
                 AlgoritmoTrampaOrbital.POLIGONO07H, AlgoritmoTrampaOrbital.POLIGONO08H, AlgoritmoTrampaOrbital.POLIGONO09H, AlgoritmoTrampaOrbital.POLIGONO10H,
                 AlgoritmoTrampaOrbital.POLIGONO11H, AlgoritmoTrampaOrbital.POLIGONO12H, AlgoritmoTrampaOrbital.CAPSULA100H, AlgoritmoTrampaOrbital.CAPSULA075H,
                 AlgoritmoTrampaOrbital.CAPSULA050H, AlgoritmoTrampaOrbital.CAPSULA025H, AlgoritmoTrampaOrbital.CAPSULA000H, AlgoritmoTrampaOrbital.RECTANGULO075H,
                 AlgoritmoTrampaOrbital.RECTANGULOPHIH, AlgoritmoTrampaOrbital.RECTANGULO050H, AlgoritmoTrampaOrbital.RECTANGULO025H
                Return True
            Case AlgoritmoTrampaOrbital.SUPERFORMULA
                ' FormulaSF is read only for SUPERFORMULA. Exactly 1 counts as solid, and any
                ' other value, such as 0.5 or 2, counts as annular.
                Return Trampa.FormulaSF.Anular <> 1
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Paletas que se generan al aplicarse (aleatorias y la del editor) y no pueden recuperarse
    ''' por su nombre, por lo que viajan con los parámetros.
    ''' </summary>
    Friend ReadOnly Property PaletasVolatiles As String()
        Get
            ' Builds a new array with seven resource lookups on every Get. The names are in the
            ' save culture, so they match what is stored with the parameters, not the UI text.
            Return {Recursos.GetString("General_PaletaAleatoria", CIGuardar), Recursos.GetString("General_PaletaAleatoriaRGB", CIGuardar),
                    Recursos.GetString("General_PaletaAleatoriaR", CIGuardar), Recursos.GetString("General_PaletaAleatoriaG", CIGuardar),
                    Recursos.GetString("General_PaletaAleatoriaB", CIGuardar), Recursos.GetString("General_PaletaAleatoriaBYN", CIGuardar),
                    Recursos.GetString("General_PaletaEditor", CIGuardar)}
        End Get
    End Property

    Friend Function EsPaletaVolatil(Nombre As String) As Boolean
        ' Array.IndexOf compares exactly and by case against save-culture names. A UI-culture name
        ' is recognised only when both cultures give the same text.
        Return Array.IndexOf(PaletasVolatiles, Nombre) > -1
    End Function

    ''' <summary>
    ''' Las que FRMPaletas.CargarPaleta lleva al editor como degradado: las personalizadas (entre
    ''' comillas), la del editor y las bandeada, continua y por defecto.
    ''' </summary>
    Friend Function EsPaletaEditable(Nombre As String) As Boolean
        ' Returning early on Nothing keeps StartsWith from being called on a null reference.
        If IsNothing(Nombre) Then Return False
        ' Personal palettes are recognised by a leading double quote, Chr(34), and built-in ones
        ' by exact save-culture name. The V0 banded and continuous palettes are not in this list.
        Return Nombre.StartsWith(Chr(34)) OrElse Array.IndexOf({Recursos.GetString("General_PaletaEditor", CIGuardar), Recursos.GetString("General_PaletaBandeada", CIGuardar),
                                                                Recursos.GetString("General_PaletaContinua", CIGuardar), Recursos.GetString("General_STRPorDefecto", CIGuardar)}, Nombre) > -1
    End Function

    ''' <summary>
    ''' Si la coloración base o alguna trampa usa la paleta del editor.
    ''' </summary>
    Friend Function TienePaletaEditor(Coloracion As Coloracion_SER) As Boolean
        ' Read once, before the base and every trap are compared against it.
        Dim PaletaEditor As String = Recursos.GetString("General_PaletaEditor", CIGuardar)
        ' The base palette is checked first, and the first match returns.
        If Coloracion.Base.Paleta.Nombre = PaletaEditor Then Return True
        ' With no traps, only the base palette decides the result.
        For Each Trampa As ColoracionTrampa_SER In Coloracion.Trampa
            If Trampa.Paleta.Nombre = PaletaEditor Then Return True
        Next
        Return False
    End Function

#End Region

End Module
