Imports Xunit

Public Class CriptografiaTests

    <Fact>
    Public Sub CifradoIdaYVueltaDevuelveElTextoOriginal()
        Dim Texto As String = "{""Fractal"":{""Iteraciones"":500,""Nombre"":""Año""}}"
        For Each Codificacion In {FFExplorer.Criptografia.Codificacion.B64, FFExplorer.Criptografia.Codificacion.HEX}
            Dim Cifrado As String = FFExplorer.Criptografia.Cifrado(True, Texto, codificacion:=Codificacion)
            Assert.NotEqual(Texto, Cifrado)
            Assert.Equal(Texto, FFExplorer.Criptografia.Cifrado(False, Cifrado, codificacion:=Codificacion))
        Next
    End Sub

    <Fact>
    Public Sub CifradoAceptaUnTextoConLetrasHebreas()
        ' Un nombre de parámetros en hebreo: cada letra se cifra como su byte de ISO-8859-8, como
        ' los demás caracteres por encima de 255, en lugar de dar "error" y perderse al guardar.
        Dim Texto As String = "{""Nombre"":""שלום""}"
        Dim Cifrado As String = FFExplorer.Criptografia.Cifrado(True, Texto)
        Assert.NotEqual("error", Cifrado)
        Assert.Equal("{""Nombre"":""" & ChrW(&HF9) & ChrW(&HEC) & ChrW(&HE5) & ChrW(&HED) & """}", FFExplorer.Criptografia.Cifrado(False, Cifrado))
    End Sub

    <Fact>
    Public Sub ValidaHashCadenaRechazaUnaLineaAlterada()
        Dim Linea As String = FFExplorer.Criptografia.Cifrado(True, "Parametros")
        Dim Firmada As String = Linea & FFExplorer.Criptografia.ObtieneHashDeCadena(Linea)
        Assert.True(FFExplorer.Criptografia.ValidaHashCadena(Firmada))
        Assert.False(FFExplorer.Criptografia.ValidaHashCadena("X" & Firmada.Substring(1)))
        Assert.False(FFExplorer.Criptografia.ValidaHashCadena("corta"))
    End Sub

End Class
