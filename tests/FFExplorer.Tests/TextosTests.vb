Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>
''' Tests that check the program's resource texts against the source code that uses them, reading
''' the .vb files under src as plain text.
''' </summary>
Public Class TextosTests

    ''' <summary>
    ''' Textos de los ficheros del programa (src, sin la copia NorriVio que queda fuera de la compilación).
    ''' </summary>
    Private Shared Function Fuentes() As String()
        ' The search starts from the folder holding the test assembly and climbs parent folders
        ' until it finds src/FFExplorer.vbproj, so the tests must run from an output folder inside
        ' the repository.
        Dim Carpeta As DirectoryInfo = New FileInfo(GetType(TextosTests).Assembly.Location).Directory
        Do Until File.Exists(Path.Combine(Carpeta.FullName, "src", "FFExplorer.vbproj"))
            Carpeta = Carpeta.Parent
        Loop
        ' Files under obj folders are left out, along with any path containing NorriVio.
        Return Directory.GetFiles(Path.Combine(Carpeta.FullName, "src"), "*.vb", SearchOption.AllDirectories).
            Where(Function(f) Not f.Contains("NorriVio") AndAlso Not f.Contains(Path.DirectorySeparatorChar & "obj" & Path.DirectorySeparatorChar)).
            Select(Function(f) File.ReadAllText(f)).ToArray
    End Function

    ''' <summary>
    ''' Claves de una expresión que empieza por Recursos.GetString: literal, If(c, "A", "B") o NameOf(Textos.X).
    ''' </summary>
    Private Shared Function Claves(Expresion As String) As String()
        ' The match is anchored at the start of the expression. The If form fills groups 1 and 2,
        ' a literal fills group 3, and NameOf fills group 4. Because [^"]* skips the condition,
        ' the condition must contain no string literal. For example, GetString(If(x, "A_B",
        ' "C_D")) yields A_B and C_D.
        Dim M As Match = Regex.Match(Expresion, "^(?:Comun\.)?Recursos\.GetString\(\s*(?:If\([^""]*""(\w+)"",\s*""(\w+)""\)|""(\w+)""|NameOf\(Textos\.(\w+)\))")
        If Not M.Success Then Return {}
        ' Skip(1) drops the whole-match group, and unmatched alternatives are filtered out.
        Return (From G As Group In M.Groups.Cast(Of Group).Skip(1) Where G.Success Select G.Value).ToArray
    End Function

    Private Shared Function TodasLasClaves() As HashSet(Of String)
        Dim Resultado As New HashSet(Of String)
        For Each Texto In Fuentes()
            ' The lookbehind rejects a Recursos preceded by a dot. Comun.Recursos is therefore
            ' matched once, from Comun, and never a second time from Recursos.
            For Each M As Match In Regex.Matches(Texto, "(?<![\w.])(?:Comun\.)?Recursos\.GetString\(")
                ' Only the first 300 characters from the call are examined, capped at the end of
                ' the text, so a key written further away is not collected.
                Resultado.UnionWith(Claves(Texto.Substring(M.Index, Math.Min(300, Texto.Length - M.Index))))
            Next
        Next
        Return Resultado
    End Function

    ''' <summary>
    ''' Argumentos de la llamada cuyo paréntesis de apertura está en Apertura, saltando cadenas y comentarios.
    ''' </summary>
    Private Shared Function Argumentos(Texto As String, Apertura As Integer) As List(Of String)
        Dim Lista As New List(Of String)
        ' The scan starts on the opening parenthesis, so Nivel becomes 1 at once. Arguments are
        ' split only on commas at that level.
        Dim Nivel As Integer = 0, Inicio As Integer = Apertura + 1, i As Integer = Apertura
        Do
            Select Case Texto(i)
                ' A string is skipped by jumping to the next quote, so parentheses and commas
                ' inside it are ignored.
                Case """"c : i = Texto.IndexOf(""""c, i + 1)
                ' A comment is skipped to the end of its line.
                Case "'"c : i = Texto.IndexOf(vbLf, i)
                Case "("c : Nivel += 1
                Case ")"c, ","c
                    If Texto(i) = ")"c Then Nivel -= 1
                    ' For example, (a, f(b, c)) gives the arguments a and f(b, c).
                    If Nivel = 0 OrElse (Nivel = 1 AndAlso Texto(i) = ","c) Then Lista.Add(Texto.Substring(Inicio, i - Inicio).Trim) : Inicio = i + 1
                    If Nivel = 0 Then Return Lista
            End Select
            i += 1
        Loop
    End Function

    Private Shared Function Valor(Clave As String, Idioma As String) As String
        ' The lookup goes through ResourceManager, so normal culture fallback applies.
        Return FFExplorer.Textos.ResourceManager.GetString(Clave, New CultureInfo(Idioma))
    End Function

    <Fact>
    Public Sub CadaClaveUsadaTieneTextoEnLosDosIdiomasDelPrograma()
        Dim Usadas As HashSet(Of String) = TodasLasClaves()
        ' This guard fails if the scan finds almost nothing, which would otherwise let the test
        ' pass with no real checks.
        Assert.True(Usadas.Count > 500)
        ' Every used key is paired with both languages, and each missing or empty text is reported
        ' as key@language.
        Dim SinTexto = (From C In Usadas, I In {"en", "es"} Where String.IsNullOrEmpty(Valor(C, I)) Select C & "@" & I).ToList
        Assert.Empty(SinTexto)
    End Sub

    <Fact>
    Public Sub CadaReplaceEncuentraTantasMarcasComoRellena()
        Dim Fallos As New List(Of String)
        Dim Revisadas As Integer = 0
        For Each Texto In Fuentes()
            Dim Interiores As New HashSet(Of Integer)
            For Each M As Match In Regex.Matches(Texto, "(?<![\w.])Replace\(")
                ' Replace calls already walked as inner links of an outer chain are not checked
                ' again.
                If Interiores.Contains(M.Index) Then Continue For
                ' Recorre la cadena Replace(Replace(GetString(...), m, x, 1, 1), m, y, 1, 1) desde fuera hacia dentro.
                Dim Apertura As Integer = M.Index + 7, Marca As String = Nothing, N As Integer = 0, Exacta As Boolean = True
                Dim ClavesSitio As String() = {}
                Do
                    Dim A As List(Of String) = Argumentos(Texto, Apertura)
                    ' The chain stops at a call whose second argument is not a string literal, or
                    ' whose mark differs from the one found on the outer levels.
                    If A.Count < 3 OrElse Not Regex.IsMatch(A(1), "^""[^""]+""$") OrElse (Marca IsNot Nothing AndAlso A(1) <> Marca) Then Exit Do
                    Marca = A(1) : N += 1
                    ' The fifth argument, Count, set to 1 means each level fills exactly one mark.
                    ' If any level omits it, the text only needs to hold at least N marks.
                    If Not (A.Count > 4 AndAlso A(4) = "1") Then Exacta = False
                    If A(0).StartsWith("Replace(") Then
                        ' This assumes the next Replace( after the current opening parenthesis is
                        ' the one in the first argument.
                        Apertura = Texto.IndexOf("Replace(", Apertura + 1) + 7
                        Interiores.Add(Apertura - 7)
                    Else
                        ClavesSitio = Claves(A(0))
                        Exit Do
                    End If
                Loop
                For Each Clave In ClavesSitio
                    Revisadas += 1
                    ' The mark is counted in the English text with its quotes stripped.
                    Dim Marcas As Integer = Regex.Matches(Valor(Clave, "en"), Regex.Escape(Marca.Trim(""""c))).Count
                    ' For example, two nested Replace calls with "#" and Count 1 give N = 2. The
                    ' English text "# of #" then passes, while "# items" fails.
                    If If(Exacta, Marcas <> N, Marcas < N) Then Fallos.Add($"{Clave}: {Marcas} x {Marca}, {N} needed")
                Next
            Next
        Next
        Assert.True(Revisadas > 100)
        Assert.Empty(Fallos)
    End Sub

    <Fact>
    Public Sub LosValoresConFormatoLosAceptanLosControlesYLaWeb()
        ' Los filtros de los cuadros de diálogo: pares completos "descripción|*.ext".
        Dim Filtros = TodasLasClaves().Where(Function(C) C.Contains("_Filtro")).ToList
        ' This guard makes sure the expected filter keys were actually found.
        Assert.True(Filtros.Count >= 12)
        For Each Clave In Filtros
            Using Dialogo As New SaveFileDialog
                ' Setting Filter rejects a text that is not made of complete description|pattern
                ' pairs.
                Dialogo.Filter = Valor(Clave, "en")
            End Using
        Next
        ' El atajo del generador de alta resolución se lee como entero y se asigna a un menú; lleva modificador.
        Dim Menu As New ToolStripMenuItem With {
            .ShortcutKeys = CType(Valor("MDIPrincipal_ShortcutKeys_GeneradorDeAltaResolucion", "en"), Keys)}
        ' The text is converted to a Keys value and must carry at least one modifier bit.
        Assert.NotEqual(Keys.None, Menu.ShortcutKeys And Keys.Modifiers)
        ' La página inicial es la del propio sitio del programa.
        Assert.Equal(FFExplorer.Internet.URLBase.Host, New Uri("https://" & Valor("General_URL", "en")).Host)
    End Sub

    <Fact>
    Public Sub ElTituloDelAutomataMuestraLaGeneracionYCadaCuenta()
        ' Cada modo rellena en el título la generación y sus cuentas: vida 5 marcas, piedra-papel-tijera 4 y con lagarto y Spock 6.
        For Each Idioma In {"en", "es"}
            ' The shared culture is set before each form is created, so each language gets its own
            ' pass.
            FFExplorer.Comun.CIRecursos = New CultureInfo(Idioma)
            For Each Caso In {(FFExplorer.Enumeraciones.ModoAutomata.VIDA, 5), (FFExplorer.Enumeraciones.ModoAutomata.MULTIESTADO_1, 4), (FFExplorer.Enumeraciones.ModoAutomata.MULTIESTADO_2, 6)}
                Using Automata As New FFExplorer.FRMAutomataCelular With {.Modo = Caso.Item1}
                    Automata.Show()
                    ' Pending window messages are processed before the title is read.
                    Application.DoEvents()
                    Assert.DoesNotContain("#", Automata.Text)
                    ' Both decimal separators are accepted so one pattern works in both cultures.
                    ' For example, "Generation 12: 3,5" counts as 2 numbers.
                    Assert.Equal(Caso.Item2, Regex.Matches(Automata.Text, "\d+([.,]\d+)?").Count)
                End Using
            Next
        Next
    End Sub

    <Fact>
    Public Sub LosDiccionariosDeInicioSeConstruyenSinClavesRepetidas()
        For Each Idioma In {"en", "es"}
            FFExplorer.Comun.CIRecursos = New CultureInfo(Idioma)
            ' Both dictionaries are emptied so each language is built from scratch, without
            ' entries left from the previous pass.
            FFExplorer.Diccionarios.TipoTrampaNombre.Clear()
            FFExplorer.Diccionarios.ElementosIntegrados.Clear()
            FFExplorer.Diccionarios.InicializaDiccionariosTrampa()
            FFExplorer.Diccionarios.InicializaDiccionarioElementosIntegrados()
            ' Cada nombre de trampa lleva de vuelta a su propia trampa.
            For Each Par In FFExplorer.Diccionarios.TipoTrampaNombre
                ' The reverse lookup must return the same trap. Two traps sharing a name would
                ' break this round trip.
                Assert.Equal(Par.Key, FFExplorer.Diccionarios.DameClaveTipoTrampaNombre(Par.Value))
            Next
        Next
    End Sub

End Class
