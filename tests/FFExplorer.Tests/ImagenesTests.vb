Imports System.Drawing.Imaging
Imports Xunit
Imports FFExplorer

Public Class ImagenesTests

    Private Shared Function Lleno(Ancho As Integer, Alto As Integer, C As Color) As Bitmap
        Dim Imagen As New Bitmap(Ancho, Alto, PixelFormat.Format32bppArgb)
        Using G As Graphics = Graphics.FromImage(Imagen)
            G.Clear(C)
        End Using
        Return Imagen
    End Function

    <Fact>
    Public Sub FastImageDevuelveEnToBitmapLosPixelesEscritos()
        Using FI As FastImage = FastImage.Create(Lleno(3, 2, Color.Blue))
            FI.SetPixel(2, 1, Color.FromArgb(128, 10, 20, 30))
            Dim Imagen As Bitmap = FI.ToBitmap
            Assert.Equal(Color.FromArgb(128, 10, 20, 30).ToArgb, Imagen.GetPixel(2, 1).ToArgb)
            Assert.Equal(Color.Blue.ToArgb, Imagen.GetPixel(0, 0).ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub RotaImagenGiraEnSentidoHorarioAlrededorDelCentroOElPuntoDado()
        Dim Imagen As Bitmap = Lleno(4, 4, Color.Blue)
        Imagen.SetPixel(0, 0, Color.Red)
        Assert.Equal(Color.Red.ToArgb, Imagenes.RotaImagen(Imagen, 90).GetPixel(3, 0).ToArgb)
        Assert.Equal(Color.Red.ToArgb, Imagenes.RotaImagen(Imagen, 180).GetPixel(3, 3).ToArgb)
        Dim Girada As Bitmap = Imagenes.RotaImagen(Imagen, 180, New Point(1, 1))
        Assert.Equal(Color.Red.ToArgb, Girada.GetPixel(1, 1).ToArgb)
        Assert.Equal(0, Girada.GetPixel(3, 3).A)
    End Sub

    <Fact>
    Public Sub AjustarGammaAclaraYPintaDeFondoLasColumnasSinCalcular()
        Dim Imagen As Bitmap = Lleno(4, 2, Color.FromArgb(64, 64, 64))
        Assert.Equal(128, Imagenes.AjustarGamma(Imagen, 2.0F).GetPixel(0, 0).R)
        Dim Reanudada As Bitmap = Imagenes.AjustarGamma(Imagen, 1, 2, Color.White, PixelFormat.Format24bppRgb)
        Assert.Equal(PixelFormat.Format24bppRgb, Reanudada.PixelFormat)
        Assert.Equal(Color.FromArgb(64, 64, 64).ToArgb, Reanudada.GetPixel(1, 1).ToArgb)
        Assert.Equal(Color.White.ToArgb, Reanudada.GetPixel(2, 0).ToArgb)
    End Sub

    <Fact>
    Public Sub RecortaBordesImagenQuitaSoloLoTransparente()
        Dim Imagen As Bitmap = Lleno(5, 5, Color.Transparent)
        Imagen.SetPixel(1, 2, Color.Red)
        Imagen.SetPixel(3, 1, Color.Green)
        Dim Recortada As Bitmap = Imagenes.RecortaBordesImagen(Imagen)
        Assert.Equal(New Size(3, 2), Recortada.Size)
        Assert.Equal(Color.Red.ToArgb, Recortada.GetPixel(0, 1).ToArgb)
        Assert.Same(Recortada, Imagenes.RecortaBordesImagen(Recortada))
    End Sub

    <Fact>
    Public Sub DameImagenEscalaGrisesUsaLaLuminanciaYConservaElAlfa()
        Dim Imagen As New Bitmap(1, 1, PixelFormat.Format32bppArgb)
        Imagen.SetPixel(0, 0, Color.FromArgb(128, 200, 100, 50))
        Dim Gris As Color = Imagenes.DameImagenEscalaGrises(Imagen).GetPixel(0, 0)
        Assert.Equal(Color.FromArgb(128, 124, 124, 124).ToArgb, Gris.ToArgb)
    End Sub

    <Fact>
    Public Sub MiniaturaB64VuelveConElTamañoPedido()
        Dim Miniatura As Bitmap = Imagenes.DameImagenB64(Imagenes.DameB64Imagen(Lleno(60, 40, Color.Red), True, Enumeraciones.TamañosDeMiniatura.x24))
        Assert.Equal(New Size(24, 24), Miniatura.Size)
        Assert.Equal(Color.Red.ToArgb, Miniatura.GetPixel(12, 12).ToArgb)
        Assert.Null(Imagenes.DameImagenB64(""))
    End Sub

    ' Píxeles de la mitad izquierda cuyo color difiere del de su reflejo en la derecha.
    Private Shared Function Asimetricos(Imagen As Bitmap) As Integer
        Asimetricos = 0
        For Y As Integer = 0 To Imagen.Height - 1
            For X As Integer = 0 To Imagen.Width \ 2 - 1
                Dim A As Color = Imagen.GetPixel(X, Y), B As Color = Imagen.GetPixel(Imagen.Width - 1 - X, Y)
                If Math.Abs(CInt(A.R) - B.R) + Math.Abs(CInt(A.G) - B.G) + Math.Abs(CInt(A.B) - B.B) > 128 Then Asimetricos += 1
            Next
        Next
    End Function

    ' La rama del copo se refleja junto a sí misma: el copo es simétrico respecto a su eje vertical.
    <Fact>
    Public Sub ElCopoEsSimetricoRespectoASuEjeVertical()
        Using Copos As New FRMCopos()
            Copos.Show()
            Dim Copo As Bitmap = CType(Copos.PBVistaPreviaCopo.Image, Bitmap)
            Assert.InRange(Asimetricos(Copo), 0, Copo.Width * Copo.Height \ 1000)
        End Using
    End Sub

    ' Al pulsar un secundario sobre el que cae el punto de otra rama, el arrastre mueve ese
    ' secundario y no uno de la otra rama.
    <Fact>
    Public Sub ArrastrarUnSecundarioDelCopoMueveEseSecundario()
        Dim Privado As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Using Copos As New FRMCopos()
            Copos.Show()
            Dim Patron = Serializador.DeserializaPatronCopo(Global.FFExplorer.My.Resources.JSON_COPO_POR_DEFECTO)
            Patron.Primarios(0).Coordenadas = Patron.Primarios(1).Secundarios(0)
            Copos.CargaPatron(Patron)
            GetType(FRMCopos).GetMethod("PBVistaPreviaPatron_MouseDown", Privado).Invoke(Copos, {Copos.PBVistaPreviaPatron, New MouseEventArgs(MouseButtons.Left, 1, 60, 60, 0)})
            GetType(FRMCopos).GetMethod("PBVistaPreviaPatron_MouseMove", Privado).Invoke(Copos, {Copos.PBVistaPreviaPatron, New MouseEventArgs(MouseButtons.Left, 0, 30, 150, 0)})
            Assert.Equal(New PointF(30, 150), Patron.Primarios(1).Secundarios(0))
            Assert.Equal(New PointF(70, 35), Patron.Primarios(0).Secundarios(0))
        End Using
    End Sub

    ' El triángulo del caleidoscopio se refleja bajo sí mismo: la textura, de una imagen roja
    ' arriba y azul abajo, es simétrica respecto a su fila central.
    <Fact>
    Public Sub LaTexturaDelCaleidoscopioReflejaElTriangulo()
        Dim Ruta As String = IO.Path.Combine(IO.Path.GetTempPath(), "FFE-ImagenesTests-Caleidoscopio.png")
        Using Imagen As New Bitmap(300, 300)
            Using G As Graphics = Graphics.FromImage(Imagen)
                G.Clear(Color.Blue)
                G.FillRectangle(Brushes.Red, 0, 0, 300, 150)
            End Using
            Imagen.Save(Ruta, ImageFormat.Png)
        End Using
        Using Caleidoscopio As New FRMCaleidoscopio
            Dim Privado As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
            GetType(FRMCaleidoscopio).GetField("RutaImagen", Privado).SetValue(Caleidoscopio, Ruta)
            Caleidoscopio.RBFractal.Checked = False
            Caleidoscopio.RBImagen.Checked = True
            Caleidoscopio.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
            Dim Textura = CType(CType(GetType(FRMCaleidoscopio).GetField("MBTextura", Privado).GetValue(Caleidoscopio), Bitmap).Clone, Bitmap)
            Textura.RotateFlip(RotateFlipType.Rotate90FlipNone)
            Assert.InRange(Asimetricos(Textura), 0, Textura.Width * Textura.Height \ 1000)
        End Using
        IO.File.Delete(Ruta)
    End Sub

    ' Los diseñadores de caleidoscopios y de agregados abren con el tamaño al 50 %, con el que
    ' recortan el triángulo y dibujan la semilla: Mono lanza ValueChanged cuando Minimum mueve el
    ' valor de la barra, y el manejador dejaba el tamaño en el 10 %.
    <Fact>
    Public Sub LosDiseñadoresAbrenConElTamañoAlCincuentaPorCiento()
        Dim Privado As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Using Caleidoscopio As New FRMCaleidoscopio, Agregado As New FRMAgregado
            Caleidoscopio.Show()
            Agregado.Show()
            Assert.Equal(50, Caleidoscopio.HSBTamañoTriangulo.Value)
            Assert.Equal(CByte(50), GetType(FRMCaleidoscopio).GetField("Porcentaje", Privado).GetValue(Caleidoscopio))
            Assert.Equal(50, Agregado.HSBTamaño.Value)
            Assert.Equal(CByte(50), GetType(FRMAgregado).GetField("Porcentaje", Privado).GetValue(Agregado))
        End Using
    End Sub

    ' La vista previa de una trampa simple del editor muestra la trampa: libgdiplus daba por vacío
    ' el mapa borrado con Graphics.Clear y no pintaba los SetPixel (la caja salía negra).
    <Fact>
    Public Sub LaVistaPreviaDeLaTrampaSimpleMuestraLaTrampa()
        InicioTests.Arranca("")
        Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPersonalizado.PerformClick()
        Dim Edicion As FRMEdicion = Global.FFExplorer.My.MyProject.Forms.FRMEdicion
        Edicion.RBSimple.Checked = True
        Edicion.LBTrampas.SelectedIndex = 2
        Dim Limite As Date = Now.AddSeconds(5)
        Do Until Edicion.PBVistaPreviaTrampa.Image IsNot Nothing AndAlso Not Edicion.TemporizadorTrampa.Enabled OrElse Now > Limite
            Application.DoEvents()
        Loop
        Dim Caja As PictureBox = Edicion.PBVistaPreviaTrampa
        Dim Vista As New Bitmap(Caja.Width, Caja.Height)
        Caja.DrawToBitmap(Vista, New Rectangle(Point.Empty, Caja.Size))
        Dim Centro As Color = Vista.GetPixel(Caja.Width \ 2, Caja.Height \ 2)
        Assert.True(CInt(Centro.R) + Centro.G + Centro.B > 200, Centro.ToString)
    End Sub

    ' El visor de Julia, con el puntero quieto en c = (-1, 0) sobre el lienzo, dibuja cada vez la
    ' misma imagen: las filas de una columna van en paralelo, y cada una toma su Y de su número de
    ' fila, no de una Y común que las otras filas mueven (salían franjas verticales).
    <Fact>
    Public Sub ElVisorDeJuliaDibujaLaMismaImagenEnCadaDibujo()
        Dim Lienzo As FRMLienzo = InicioTests.Arranca("")
        Comun.MainFormInstance.SubmenuVerVisorJulias.PerformClick()
        Dim Visor As FRMLienzo = Comun.MainFormInstance.FRMLienzoVisorJulias
        Lienzo.CoordenadasRaton = New Numerics.Complex(-1, 0)
        Dim Dibujos As New List(Of Bitmap)
        For Dibujo As Integer = 0 To 1
            Comun.MainFormInstance.ConfiguraEntorno(Enumeraciones.ModoConfiguracionEntorno.LIGERO)
            Dibujos.Add(New Bitmap(Visor.PBLienzo.Image))
        Next
        Dim Distintos As Integer = 0
        For Y As Integer = 0 To Dibujos(0).Height - 1
            For X As Integer = 0 To Dibujos(0).Width - 1
                If Dibujos(0).GetPixel(X, Y) <> Dibujos(1).GetPixel(X, Y) Then Distintos += 1
            Next
        Next
        Assert.Equal(0, Distintos)
        Assert.InRange(Asimetricos(Dibujos(0)), 0, Dibujos(0).Width * Dibujos(0).Height \ 1000)
    End Sub

    ' El visor de Julia toma la trampa cambiada del lienzo aunque sus parámetros JSON sigan iguales:
    ' la paleta de trampa que se prueba desde el editor de paletas cambia sus colores, no su nombre.
    <Fact>
    Public Sub ElVisorDeJuliaTomaLaTrampaCambiadaDelLienzo()
        Dim Lienzo As FRMLienzo = InicioTests.Arranca("")
        Comun.MainFormInstance.SubmenuVerVisorJulias.PerformClick()
        Dim Visor As FRMLienzo = Comun.MainFormInstance.FRMLienzoVisorJulias
        Visor.ConfiguraFormulario_VisorJulia(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
        Dim Nombre As String = Lienzo._Parametros.TrampaOrbital.Trampas(0).Paleta.Nombre
        Lienzo._Parametros.TrampaOrbital.Trampas(0).Paleta = New PaletaColor.Paleta(Nombre, {Color.Red, Color.Blue})
        Visor.ConfiguraFormulario_VisorJulia(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
        Assert.True(Trampa.Equals(Lienzo._Parametros.TrampaOrbital.Trampas, Visor._Parametros.TrampaOrbital.Trampas))
    End Sub

    ' Una pasada del visor de Juliter que se interrumpe (se pulsa el ratón sobre el lienzo) deja su
    ' lienzo del mismo tamaño, que no es cuadrado: lleva debajo la barra de iteraciones.
    <Fact>
    Public Sub ElVisorDeJuliterInterrumpidoConservaElTamañoDelLienzo()
        InicioTests.Arranca("")
        Comun.MainFormInstance.SubmenuVerVisorJuliter.PerformClick()
        Dim Visor As FRMLienzo = Comun.MainFormInstance.FRMLienzoVisorJuliter
        Dim Tamaño As Size = Visor.MBLienzo.Size
        Visor.InterrumpirCalculo = True
        GetType(FRMLienzo).GetMethod("IniciarCalculoAsincrono_VisorJuliter", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Visor, Nothing)
        Assert.Equal(Tamaño, Visor.MBLienzo.Size)
    End Sub

    <Fact>
    Public Sub PNGGuardadoConParametrosLosDevuelveAlDesesteganografiar()
        Dim Ruta As String = IO.Path.Combine(IO.Path.GetTempPath(), "FFE-ImagenesTests.png")
        Dim Original As Bitmap = Lleno(40, 40, Color.Green)
        FRMArchivo.GuardaImagenEnArchivo(Original, Ruta, "LineaDeParametros")
        Assert.Equal(Color.Green.ToArgb, Original.GetPixel(0, 0).ToArgb)
        Using Leida As New Bitmap(Ruta)
            Dim Carga As String = Criptografia.Desesteganografiar(Leida)
            Dim Texto As String = Criptografia.Cifrado(False, Criptografia.CambiaTerminacionB64(Carga, False))
            Assert.Equal("LineaDeParametros", Split(Texto, vbTab)(1))
        End Using
        IO.File.Delete(Ruta)
    End Sub

End Class
