Imports System.Globalization
Imports Xunit

Public Class ComunTests

    <Fact>
    Public Sub NumerosGuardadosSeLeenIgualConComaDecimal()
        ' Cultura de guardado tal como la deja ConfiguracionGlobal (coma decimal).
        Dim Guardar As CultureInfo = CType(Comun.CIGuardar.Clone, CultureInfo)
        Guardar.NumberFormat.NumberDecimalSeparator = ","
        Dim Valor As Double = 0.1 + 0.2
        Dim Texto As String = Comun.DoubleToString(Valor, Guardar)
        Assert.Equal("0,30000000000000004", Texto)
        Assert.Equal(Valor, Comun.StringToDouble(Texto, Guardar))
        ' Sin cultura se usa CIGuardar, también en los dos sentidos.
        Assert.Equal(-1.0E-17, Comun.StringToDouble(Comun.DoubleToString(-1.0E-17)))
    End Sub

    <Fact>
    Public Sub NumerosEnPantallaSiguenCIMostrar()
        Dim Anterior As CultureInfo = Comun.CIMostrar
        Try
            Comun.CIMostrar = New CultureInfo("es-ES")
            Assert.Equal("50,2", Comun.FormateaNumero(50.196, 2, True))
            Assert.Equal("80", Comun.FormateaNumero(80, 2, True))
            Assert.Equal("12,50", Comun.FormateaNumero(12.5, 2, False))
            ' Lo que se muestra se vuelve a leer en la misma cultura, sin perder el valor.
            Assert.Equal(1.0E-17, Comun.StringToDouble(Comun.FormateaNumero(1.0E-17, 17, False), Comun.CIMostrar))
            ' Un texto que no es un número no es convertible y vale 0.
            Assert.False(Comun.ConvertibleADouble("1,2,3", Comun.CIMostrar))
            Assert.Equal(0.0, Comun.StringToDouble("abc", Comun.CIMostrar))
        Finally
            Comun.CIMostrar = Anterior
        End Try
    End Sub

    <Fact>
    Public Sub TraduceCadenaCambiaSoloLosElementosIntegrados()
        Diccionarios.ElementosIntegrados.Add("Paleta de prueba", "Test palette")
        Diccionarios.ElementosIntegrados.Add("Test palette", "Paleta de prueba")
        Try
            Assert.Equal("Test palette", Comun.TraduceCadena("Paleta de prueba"))
            Assert.Equal("Paleta de prueba", Comun.TraduceCadena("TEST PALETTE"))
            Assert.Equal("Mi paleta", Comun.TraduceCadena("Mi paleta"))
            Assert.Null(Comun.TraduceCadena(Nothing))
        Finally
            Diccionarios.ElementosIntegrados.Remove("Paleta de prueba")
            Diccionarios.ElementosIntegrados.Remove("Test palette")
        End Try
    End Sub

    <Fact>
    Public Sub EsVersionAnteriorComparaNumeroANumero()
        Assert.True(Comun.EsVersionAnterior("10.9.9", "11.0.0.0"))
        Assert.False(Comun.EsVersionAnterior("11.0.0", "11.0.0.0"))
        Assert.False(Comun.EsVersionAnterior("11.2.0", "11.0.0.0"))
        Assert.False(Comun.EsVersionAnterior("9.10", "9.9"))
    End Sub

    <Fact>
    Public Sub InicializaCoordenadasEncajeDaUnPlanoParaCadaAlgoritmo()
        Dim XMin, XMax, YMin, YMax As Double
        ' DameZoom divide por el ancho y el alto del plano.
        For Each Algoritmo As Enumeraciones.AlgoritmoFractal In [Enum].GetValues(GetType(Enumeraciones.AlgoritmoFractal))
            Comun.InicializaCoordenadasEncaje(Algoritmo, XMin, XMax, YMin, YMax)
            Assert.True(XMin < XMax AndAlso YMin < YMax, Algoritmo.ToString)
        Next
        ' El conjunto de Mandelbrot va de -2 a 0.25 en el eje real.
        Comun.InicializaCoordenadasEncaje(Enumeraciones.AlgoritmoFractal.MANDELBROT, XMin, XMax, YMin, YMax)
        Assert.True(XMin <= -2 AndAlso XMax >= 0.25)
        ' La población de la logística está en [0, 1] y el eje X es el parámetro.
        Comun.InicializaCoordenadasEncaje(Enumeraciones.AlgoritmoFractal.BIFLOGISTICA, XMin, XMax, YMin, YMax)
        Assert.True(YMin <= 0 AndAlso YMax >= 1 AndAlso XMax = 4)
    End Sub

End Class
