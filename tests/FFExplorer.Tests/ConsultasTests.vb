Imports System.Text.RegularExpressions
Imports Xunit
Imports FFExplorer

''' <summary>
''' Checks the Consultas predicates against one another and against the pattern of AlgoritmoFractal
''' member names, so a new enum member that is left out of the matching predicates makes these tests
''' fail.
''' </summary>
Public Class ConsultasTests

    ''' <summary>
    ''' Returns every enum value except NINGUNO, so each test below covers new members without
    ''' listing them by hand.
    ''' </summary>
    Private Shared Function Algoritmos() As AlgoritmoFractal()
        Return [Enum].GetValues(GetType(AlgoritmoFractal)).Cast(Of AlgoritmoFractal).Where(Function(A) A <> AlgoritmoFractal.NINGUNO).ToArray
    End Function

    ' FRMLienzo.DameHistorialActivo y FRMParametros eligen por la primera familia que responde, así
    ' que cada algoritmo debe estar en una sola.
    <Fact>
    Public Sub CadaAlgoritmoPerteneceAUnaSolaFamilia()
        ' There are seventeen family predicates. The count below requires exactly one of them to
        ' return True for each algorithm, so an algorithm in no family fails just as one in two
        ' families does.
        Dim Familias As Func(Of AlgoritmoFractal, Boolean)() = {
            AddressOf Consultas.EsFamiliaMandelbrot, AddressOf Consultas.EsFamiliaMandelbox2D, AddressOf Consultas.EsFamiliaNova,
            AddressOf Consultas.EsFamiliaFormula, AddressOf Consultas.EsFamiliaIRF, AddressOf Consultas.EsFamiliaBifurcacion,
            AddressOf Consultas.EsFamiliaFatou, AddressOf Consultas.EsFamiliaPhoenix, AddressOf Consultas.EsFamiliaIFS,
            AddressOf Consultas.EsFamiliaCollatz, AddressOf Consultas.EsFamiliaBuddhabrot, AddressOf Consultas.EsFamiliaSpider,
            AddressOf Consultas.EsFamiliaManowar, AddressOf Consultas.EsFamiliaLambda, AddressOf Consultas.EsFamiliaBurningShip,
            AddressOf Consultas.EsFamiliaMagnet, AddressOf Consultas.EsFamiliaAtractor}
        For Each A In Algoritmos()
            ' The member name is the assertion message, so a failure reports which algorithm broke
            ' the rule.
            Assert.True(1 = Familias.Count(Function(F) F(A)), A.ToString)
        Next
        ' These two spot checks tie specific members to a named family, which the exclusivity loop
        ' cannot do because it would also pass with any other single family.
        Assert.True(Consultas.EsFamiliaIFS(AlgoritmoFractal.IFS_LEVY_CURVE_TREE))
        Assert.True(Consultas.EsFamiliaBifurcacion(AlgoritmoFractal.BIFLYAPUNOVM))
    End Sub

    ' El nombre dice el modo: MANDELBROT/JULIA o la letra M/J tras el nombre de la familia.
    <Fact>
    Public Sub ElModoSaleDelNombreDelAlgoritmo()
        ' These are the family prefixes followed directly by the mode letter. For example, NOVAMN
        ' matches the prefix plus M and must be Mandelbrot mode, while NOVAJSC matches the prefix
        ' plus J and must be Julia mode.
        Const Familias As String = "^(PHOENIX|BURNINGSHIP|NOVA|MAGNET[12]|SPIDER|MANOWAR|LAMBDA|FORMULA)"
        For Each A In Algoritmos()
            Dim Nombre As String = A.ToString
            ' Comparing the two Booleans checks both directions: the predicate must be True
            ' exactly when the name matches, and False otherwise.
            Assert.True(Consultas.EsModoMandelbrot(A) = (Nombre.StartsWith("MANDELBROT") OrElse Regex.IsMatch(Nombre, Familias & "M")), Nombre)
            Assert.True(Consultas.EsModoJulia(A) = (Nombre.StartsWith("JULIA") OrElse Regex.IsMatch(Nombre, Familias & "J")), Nombre)
            If Nombre.EndsWith("I") Then Assert.True(Consultas.EsModoInverso(A), Nombre)
            ' A trailing M is required for mirror mode but is not enough on its own. NOVAMN below
            ' has M as its mode letter and is not mirror.
            If Consultas.EsModoMirror(A) Then Assert.EndsWith("M", Nombre)
        Next
        Assert.True(Consultas.EsModoMirror(AlgoritmoFractal.COLLATZM))
        Assert.False(Consultas.EsModoMirror(AlgoritmoFractal.NOVAMN))
    End Sub

    ' Las IRF y las novas comparten métodos; cada algoritmo muestra uno solo en FRMParametros.
    <Fact>
    Public Sub RaicesYNovasDanUnSoloMetodo()
        ' Each key is a method name as it begins an IRF algorithm name. Its predicate must be True
        ' only for algorithms that use that method.
        Dim Metodos As New Dictionary(Of String, Func(Of AlgoritmoFractal, Boolean)) From {
            {"NEWTON", AddressOf Consultas.EsComponenteNewton}, {"HALLEY", AddressOf Consultas.EsComponenteHalley},
            {"HOUSEHOLDER", AddressOf Consultas.EsComponenteHouseholder}, {"SCHRODER", AddressOf Consultas.EsComponenteSchroder},
            {"WHITTAKER", AddressOf Consultas.EsComponenteWhittaker}, {"CHEBYSHEV", AddressOf Consultas.EsComponenteChebyshev},
            {"SECANTE", AddressOf Consultas.EsComponenteSecante}, {"STEFFENSEN", AddressOf Consultas.EsComponenteSteffensen},
            {"LAGUERRE", AddressOf Consultas.EsComponenteLaguerre}, {"MULLER", AddressOf Consultas.EsComponenteMuller},
            {"PARHALLEY", AddressOf Consultas.EsComponenteParhalley}}
        ' Maps the short code after NOVAM or NOVAJ to a key of Metodos. For example, SC maps to
        ' SCHRODER.
        Dim Nova As New Dictionary(Of String, String) From {{"N", "NEWTON"}, {"H", "HALLEY"}, {"HO", "HOUSEHOLDER"}, {"SC", "SCHRODER"}, {"W", "WHITTAKER"}, {"C", "CHEBYSHEV"}}
        For Each A In Algoritmos()
            Dim Nombre As String = A.ToString
            Dim Esperado As String = Nothing
            Dim R As Match = Regex.Match(Nombre, "^(NEWTON|HALLEY|SECANTE|HOUSEHOLDER|SCHRODER|STEFFENSEN|LAGUERRE|WHITTAKER|CHEBYSHEV|MULLER|PARHALLEY)[IM]?$")
            ' For example, NOVAJSC captures SC, which maps to SCHRODER, so only
            ' EsComponenteSchroder may return True for it.
            Dim N As Match = Regex.Match(Nombre, "^NOVA[MJ](N|HO|H|SC|W|C)[IM]?$")
            If R.Success Then Esperado = R.Groups(1).Value
            ' Both patterns cannot match the same name, because none of the IRF method names
            ' starts with NOVA. At most one of them sets Esperado.
            If N.Success Then Esperado = Nova(N.Groups(1).Value)
            Assert.True(Consultas.EsFamiliaIRF(A) = R.Success, Nombre)
            Assert.True(Consultas.EsFamiliaNova(A) = N.Success, Nombre)
            For Each Metodo In Metodos
                ' When neither pattern matched, Esperado is Nothing and no key equals it. Every
                ' component predicate must then return False for that algorithm.
                Assert.True(Metodo.Value(A) = (Metodo.Key = Esperado), Nombre & " " & Metodo.Key)
            Next
        Next
    End Sub

    ' FRMLienzo.BGW_DoWork calcula aparte IFS, Buddhabrot, bifurcaciones y atractores; los Lyapunov
    ' se calculan por píxeles aunque sean especiales.
    <Fact>
    Public Sub LosEspecialesTomanSuPropioCalculo()
        For Each A In Algoritmos()
            ' EsAlgoritmoEspecial must equal the union of these four family predicates exactly, in
            ' both directions.
            Dim Especial As Boolean = Consultas.EsFamiliaIFS(A) OrElse Consultas.EsFamiliaBuddhabrot(A) OrElse Consultas.EsFamiliaBifurcacion(A) OrElse Consultas.EsFamiliaAtractor(A)
            Assert.True(Consultas.EsAlgoritmoEspecial(A) = Especial, A.ToString)
            ' Lyapunov components are special but still refresh and allow optional parallel
            ' calculation. For example, BIFLYAPUNOVL is a bifurcation, so Especial is True, and
            ' PorPixeles is True through the Lyapunov operand.
            Dim PorPixeles As Boolean = Not Especial OrElse Consultas.EsComponenteLyapunov(A)
            Assert.True(Consultas.EsAlgoritmoConRefresco(A) = PorPixeles, A.ToString)
            Assert.True(Consultas.EsAlgoritmoConCalculoParaleloOpcional(A) = PorPixeles, A.ToString)
        Next
        ' These spot checks cover predicates that have no general rule here. Rotation holds for
        ' the Lyapunov bifurcation but not for the logistic one or an IFS.
        Assert.True(Consultas.EsAlgoritmoConRotacion(AlgoritmoFractal.BIFLYAPUNOVL))
        Assert.False(Consultas.EsAlgoritmoConRotacion(AlgoritmoFractal.BIFLOGISTICA))
        Assert.False(Consultas.EsAlgoritmoConRotacion(AlgoritmoFractal.IFS_TWIG))
        Assert.True(Consultas.EsAlgoritmoNubeAleatoria(AlgoritmoFractal.BUDDHABROT))
        Assert.True(Consultas.EsAlgoritmoNubeAleatoria(AlgoritmoFractal.LORENZ_ATTRACTOR))
        ' The homogeneous Buddhabrot is not a random cloud, while the plain Buddhabrot and the
        ' Lorenz attractor are.
        Assert.False(Consultas.EsAlgoritmoNubeAleatoria(AlgoritmoFractal.BUDDHABROT_HOMOGENEO))
        Assert.False(Consultas.EsAlgoritmoNubeAleatoria(AlgoritmoFractal.BIFMANDELBROT))
        Assert.True(Consultas.TienePaletaEspecial(AlgoritmoFractal.IFS_BARNSLEY_FERN))
        Assert.False(Consultas.TienePaletaEspecial(AlgoritmoFractal.IFS_GENERICO))
        Assert.True(Consultas.TieneColoracionIntegrada(AlgoritmoFractal.MANDELBOX2DSQUAREDXRAY))
        Assert.False(Consultas.TieneColoracionIntegrada(AlgoritmoFractal.MANDELBOX2DSQUARED))
    End Sub

    ' Solo las fórmulas propias miran sus condiciones; el resto escapa por radio o por tolerancia
    ' según su familia.
    <Fact>
    Public Sub RadioYToleranciaSegunAlgoritmoYFormula()
        ' A user formula whose only condition is an escape radius of 4 on z.
        Dim ConRadio As New FormulaPortable With {.Condiciones = {New FormulaCondicion With {.Variable = "z", .Tipo = TipoCondicion.RADIO, .Valor = 4}}}
        Assert.True(Consultas.EsFormulaRadioEscape(AlgoritmoFractal.FORMULAJ, ConRadio))
        Assert.False(Consultas.EsFormulaTolerancia(AlgoritmoFractal.FORMULAJ, ConRadio))
        ' The same formula paired with NEWTON gives False, so its conditions are consulted only
        ' for formula algorithms.
        Assert.False(Consultas.EsFormulaRadioEscape(AlgoritmoFractal.NEWTON, ConRadio))
        ' Without a formula, the algorithm alone decides. SPIDERJ escapes by radius, NEWTONM does
        ' not, and NOVAJSC uses a tolerance.
        Assert.True(Consultas.EsAlgoritmoConRadioDeEscape(AlgoritmoFractal.SPIDERJ))
        Assert.False(Consultas.EsAlgoritmoConRadioDeEscape(AlgoritmoFractal.NEWTONM))
        Assert.True(Consultas.EsAlgoritmoConTolerancia(AlgoritmoFractal.NOVAJSC))
        Assert.False(Consultas.EsAlgoritmoConTolerancia(AlgoritmoFractal.BUDDHABROT))
    End Sub

    ''' <summary>
    ''' Hollow shapes such as the torus and the slim star are annular, and the solid circle is not.
    ''' </summary>
    <Fact>
    Public Sub LasTrampasHuecasSonAnulares()
        Assert.True(Consultas.EsTrampaAnular(New Trampa With {.Tipo = AlgoritmoTrampaOrbital.TOROIDE}))
        Assert.True(Consultas.EsTrampaAnular(New Trampa With {.Tipo = AlgoritmoTrampaOrbital.ESTRELLA05HSlim}))
        Assert.False(Consultas.EsTrampaAnular(New Trampa With {.Tipo = AlgoritmoTrampaOrbital.CIRCULO}))
        ' For a superformula, the type alone does not decide: with Anular at 1 the trap is not
        ' annular, and with Anular at 0.25 it is.
        Dim SF As New Trampa With {.Tipo = AlgoritmoTrampaOrbital.SUPERFORMULA, .FormulaSF = New Trampa.SuperFormula With {.Anular = 1}}
        Assert.False(Consultas.EsTrampaAnular(SF))
        SF.FormulaSF = New Trampa.SuperFormula With {.Anular = 0.25}
        Assert.True(Consultas.EsTrampaAnular(SF))
    End Sub

    ' Dos trampas de superfórmula que solo difieren en M2 no son la misma trampa.
    <Fact>
    Public Sub LasSuperformulasQueDifierenEnM2SonTrampasDistintas()
        Dim A As New Trampa With {.Tipo = AlgoritmoTrampaOrbital.SUPERFORMULA, .FormulaSF = New Trampa.SuperFormula With {.M1 = 4, .M2 = 4}}
        Dim B As New Trampa With {.Tipo = AlgoritmoTrampaOrbital.SUPERFORMULA, .FormulaSF = New Trampa.SuperFormula With {.M1 = 4, .M2 = 6}}
        ' Both traps share their type and M1, so only the M2 comparison can make the one-element
        ' arrays unequal.
        Assert.False(Trampa.Equals({A}, {B}))
    End Sub

    ' Las paletas aleatorias y la del editor no se recuperan por su nombre y viajan con los
    ' parámetros; el editor carga las personalizadas (entre comillas).
    <Fact>
    Public Sub PaletasVolatilesYEditables()
        ' Names are read in CIGuardar, the same fixed culture used for saved values, so these
        ' checks do not depend on the display language.
        Dim Editor As String = Comun.Recursos.GetString("General_PaletaEditor", Comun.CIGuardar)
        Dim Aleatoria As String = Comun.Recursos.GetString("General_PaletaAleatoriaRGB", Comun.CIGuardar)
        Dim PorDefecto As String = Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIGuardar)
        Assert.True(Consultas.EsPaletaVolatil(Editor))
        Assert.True(Consultas.EsPaletaVolatil(Aleatoria))
        Assert.False(Consultas.EsPaletaVolatil(PorDefecto))
        ' A leading double quote marks a custom palette. The literal is Mi paleta with one opening
        ' quote.
        Assert.True(Consultas.EsPaletaEditable("""Mi paleta"))
        Assert.False(Consultas.EsPaletaEditable(Aleatoria))
        ' The base and the single trap both start on the default palette, so no editor palette is
        ' present.
        Dim Coloracion As New Coloracion_SER With {
            .Base = New ColoracionBase_SER With {.Paleta = New Paleta_SER With {.Nombre = PorDefecto}},
            .Trampa = {New ColoracionTrampa_SER With {.Paleta = New Paleta_SER With {.Nombre = PorDefecto}}}}
        Assert.False(Consultas.TienePaletaEditor(Coloracion))
        ' Changing only the trap's palette flips the result, which shows that TienePaletaEditor
        ' examines the trap colourings as well as the base.
        Coloracion.Trampa(0).Paleta.Nombre = Editor
        Assert.True(Consultas.TienePaletaEditor(Coloracion))
    End Sub

End Class
