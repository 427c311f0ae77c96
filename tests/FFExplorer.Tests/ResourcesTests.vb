Imports System.IO
Imports System.Reflection
Imports Xunit
Imports FFExplorer
Imports FFExplorer.Enumeraciones
Imports MisRecursos = FFExplorer.My.Resources.Resources

''' <summary>
''' Checks that the generated resource module's entries exist and that the built-in JSON presets,
''' formulas, superformula and snowflake pattern deserialize into usable objects.
''' </summary>
Public Class ResourcesTests

    ' Nombres de los recursos de texto JSON_* que declara Resources.Designer.vb
    Private Shared Function ClavesJSON() As String()
        ' Only the String-typed properties are kept, so image and icon resources never match even
        ' if their names begin with JSON_.
        Return (From P In GetType(MisRecursos).GetProperties(BindingFlags.NonPublic Or BindingFlags.Static)
                Where P.PropertyType Is GetType(String) AndAlso P.Name.StartsWith("JSON_") Select P.Name).ToArray
    End Function

    <Fact>
    Public Sub CadaRecursoDelModuloSeCarga()
        ' Imágenes, iconos y textos: ninguno falta en Resources.resx
        For Each P In GetType(MisRecursos).GetProperties(BindingFlags.NonPublic Or BindingFlags.Static)
            ' The module's ResourceManager and Culture properties are infrastructure, not resx
            ' entries, so they are skipped.
            If P.PropertyType Is GetType(Global.System.Resources.ResourceManager) OrElse P.PropertyType Is GetType(Globalization.CultureInfo) Then Continue For
            Dim Valor As Object = P.GetValue(Nothing)
            ' A resx entry with no data makes the generated getter return Nothing, which this
            ' assertion reports by property name.
            Assert.True(Valor IsNot Nothing, P.Name)
            If TypeOf Valor Is Image Then Assert.True(DirectCast(Valor, Image).Width > 0, P.Name)
        Next
        Assert.Equal(32, MisRecursos.FFExplorer.ToBitmap.Width)
    End Sub

    <Fact>
    Public Sub CadaPresetAbreElAlgoritmoDeSuNombre()
        ' Formula definitions, the default superformula and the default snowflake pattern are not
        ' parameter presets, so every remaining JSON_ name must deserialize as
        ' ParametrosPortables.
        Dim Presets = ClavesJSON.Where(Function(N) Not N.StartsWith("JSON_FORMULA_") AndAlso N <> "JSON_SUPERFORMULA_POR_DEFECTO" AndAlso N <> "JSON_COPO_POR_DEFECTO").ToArray
        For Each Nombre In Presets
            Dim P As ParametrosPortables = Serializador.DeserializaParametrosPortables(MisRecursos.ResourceManager.GetString(Nombre))
            Assert.True(P IsNot Nothing, Nombre)
            ' JSON_FORMULA es la fórmula en modo Mandelbrot
            Dim Esperado As AlgoritmoFractal = If(Nombre = "JSON_FORMULA", AlgoritmoFractal.FORMULAM, CType([Enum].Parse(GetType(AlgoritmoFractal), Nombre.Substring(5)), AlgoritmoFractal))
            Assert.Equal(Esperado, P.Fractal.Algoritmo)
            With P.Fractal.ParametrosAlgoritmo
                ' The view rectangle must be non-empty in both axes, and there must be at least
                ' one iteration.
                Assert.True(.Coordenadas.Xmin < .Coordenadas.Xmax AndAlso .Coordenadas.Ymin < .Coordenadas.Ymax AndAlso .Iteraciones > 0, Nombre)
            End With
            ' The probabilities of IFS transformations are percentages, so they must add up to
            ' exactly 100.
            If Nombre.StartsWith("JSON_IFS_") Then Assert.Equal(100, P.Fractal.ParametrosFormula.Transformaciones.Sum(Function(T) T.P))
        Next
    End Sub

    <Fact>
    Public Sub FormulasPredefinidasCompilanEnLaPlantilla()
        ' Mismo camino que el editor al probar una fórmula: archivos F2F en la carpeta temporal y CompilarFormulas
        Dim Carpeta As New DirectoryInfo(Rutas.CarpetaTemporalFormulasFF)
        Carpeta.Create()
        Dim Archivos As New List(Of FileInfo)
        For Each Nombre In ClavesJSON.Where(Function(N) N.StartsWith("JSON_FORMULA_"))
            Dim JSON As String = MisRecursos.ResourceManager.GetString(Nombre)
            Assert.True(Serializador.DeserializaFormulaDLL(JSON) IsNot Nothing, Nombre)
            ' Each file holds one line: the encrypted JSON in Base64 with its ending changed,
            ' followed by the hash of that line.
            Dim Linea As String = Criptografia.CambiaTerminacionB64(Criptografia.Cifrado(True, JSON, Nothing, Nothing, Criptografia.Codificacion.B64), True)
            Archivos.Add(New FileInfo(Carpeta.FullName & "\" & Nombre & ".F2F"))
            File.WriteAllText(Archivos.Last.FullName, Linea & Criptografia.ObtieneHashDeCadena(Linea, Criptografia.Codificacion.B64) & vbNewLine)
        Next
        ' This pins the number of built-in formulas; adding or removing a JSON_FORMULA_ resource
        ' means changing 42.
        Assert.Equal(42, Archivos.Count)
        Dim Editor As FRMFormula = Global.FFExplorer.My.MyProject.Forms.FRMFormula
        Try
            ' InfoCompilacion becomes the failure message, so compiler errors appear in the test
            ' output.
            Assert.True(Editor.CompilarFormulas(Archivos.ToArray), Editor.InfoCompilacion)
        Finally
            ' The temporary F2F files are removed even when compilation throws or the assertion
            ' fails.
            Archivos.ForEach(Sub(A) A.Delete())
        End Try
    End Sub

    <Fact>
    Public Sub FormulaPorDefectoLlevaElNombreGuardado()
        ' The name is read in the culture used for saving (CIGuardar), not the UI culture.
        Dim Nombre As String = Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIGuardar)
        Assert.Equal(Nombre, Serializador.DeserializaFormulaDLL(MisRecursos.JSON_FORMULA_000_POR_DEFECTO).Nombre)
        ' El preset de la familia fórmula abre esa misma fórmula
        Assert.Equal(Nombre, Serializador.DeserializaParametrosPortables(MisRecursos.JSON_FORMULA).Fractal.ParametrosFormula.Nombre)
    End Sub

    <Fact>
    Public Sub SuperformulaYCopoPorDefectoSeLeen()
        Assert.NotNull(Trampa.SFPortableDef)
        Assert.NotNull(Imagenes.DameImagenB64(Trampa.SFPortableDef.MiniaturaB64))
        Dim Copo As ParametrosPatronCopoPortable = Serializador.DeserializaPatronCopo(MisRecursos.JSON_COPO_POR_DEFECTO)
        ' El grosor es 2 ^ posición de la barra (1 a 5)
        Assert.InRange(Math.Log(Copo.Grosor, 2), 1, 5)
        Assert.NotEmpty(Copo.Primarios)
    End Sub

End Class
