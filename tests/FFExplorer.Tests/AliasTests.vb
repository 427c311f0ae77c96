Imports System.Numerics
Imports Xunit
Imports FFExplorer

Public Class AliasTests

    ' Nada pone la firma en VALIDADA: los generadores que la consultan con su alias de prueba
    ' (LicenciaTrial = INDETERMINADO) toman la tabla de prueba y eligen por defecto la cuarta parte.
    <Fact>
    Public Sub SinFirmaLosGeneradoresUsanLaTablaDePrueba()
        Dim Formularios = Global.FFExplorer.My.MyProject.Forms
        Assert.Equal(Enumeraciones.EstadoFirma.INDETERMINADO, Formularios.DLGAcercaDe.EstadoFirma)
        Dim Prueba As Size() = Formularios.FRMTamaño.Resoluciones100
        Using F As New FRMSierpinski
            F.CargaTamaños()
            Assert.Equal(Prueba.Length, F.CBTamaños.Items.Count)
            Assert.Equal(CInt(Prueba.Length / 4 - 1), F.CBTamaños.SelectedIndex)
        End Using
    End Sub

    ' Los cálculos llaman a Rotar, Phase360 y Norma como extensiones de Complex: el giro es horario
    ' con el eje imaginario hacia arriba y la fase va de 0 a menos de 360.
    <Fact>
    Public Sub RotarPhase360YNormaSeUsanComoExtensionesDeComplex()
        Dim Girado As Complex = New Complex(1, 0).Rotar(Math.PI / 2)
        Assert.Equal(0.0, Girado.Real, 12)
        Assert.Equal(-1.0, Girado.Imaginary, 12)
        Dim Centrado As Complex = New Complex(2, 0).Rotar(Math.PI, New Complex(1, 0))
        Assert.Equal(0.0, Centrado.Real, 12)
        Assert.Equal(0.0, Centrado.Imaginary, 12)
        Assert.Equal(270.0, New Complex(0, -1).Phase360(), 12)
        Assert.Equal(25.0, New Complex(3, 4).Norma())
    End Sub

    ' Un fractal nuevo no tiene trampa (los dibujos solo la recorren con SIMPLE o MULTIPLE), pero las
    ' formas de distancia y de escape siempre tienen el hueco 0 que lee CompruebaTrampaMonocapa.
    <Fact>
    Public Sub LosParametrosNuevosNoTienenTrampaPeroSiFormas()
        Dim P As New ParametrosAlgoritmo(Nothing)
        Assert.Equal(Enumeraciones.TipoTrampa.SIN_TRAMPA, P.TrampaOrbital.TipoDeTrampa)
        Assert.Empty(P.TrampaOrbital.MargenesMinimos)
        Assert.Single(P.FormaColoracionDistancia.MargenesMinimos)
        Assert.Single(P.FormaRadioEscape.MargenesMinimos)
    End Sub

End Class
