Imports System.IO
Imports Xunit
Imports FFExplorer

''' <summary>
''' Checks the image decoders by writing sample bytes to temporary files and decoding them from
''' disk. The WebP tests check pixel colors with alpha, and that a RIFF file that is not WebP fails
''' with the expected message; the SVG test checks scaling to a requested width.
''' </summary>
Public Class DecodificadoresTests

    ' A lossless 4x2 WebP: two opaque red columns, then two blue ones with alpha 127.
    Private Const WebP4x2 As String = "UklGRiAAAABXRUJQVlA4TBMAAAAvA0AAEA8Q+z//B/yPCmWI6H8AAA=="

    ''' <summary>
    ''' Each call writes to a new GUID-named file in the temp folder, so tests never share a path;
    ''' the file is not deleted afterwards.
    ''' </summary>
    Private Shared Function Archivo(Extension As String, Bytes As Byte()) As String
        Dim Ruta As String = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString + Extension)
        File.WriteAllBytes(Ruta, Bytes)
        Return Ruta
    End Function

    <Fact>
    Public Sub DecodeWebPToBitmapDaElTamañoYLosColoresDelArchivo()
        Dim Imagen As Bitmap = WebPDecoder.DecodeWebPToBitmap(Archivo(".webp", Convert.FromBase64String(WebP4x2)))
        Assert.Equal(New Size(4, 2), Imagen.Size)
        ' x = 1 falls in the opaque red columns (0–1); x = 3 falls in the blue columns with alpha
        ' 127.
        Assert.Equal(Color.Red.ToArgb, Imagen.GetPixel(1, 1).ToArgb)
        Assert.Equal(Color.FromArgb(127, 0, 0, 255).ToArgb, Imagen.GetPixel(3, 0).ToArgb)
    End Sub

    <Fact>
    Public Sub DecodeWebPToBitmapRechazaUnArchivoQueNoEsWebP()
        Dim Ruta As String = Archivo(".webp", Text.Encoding.ASCII.GetBytes("RIFF no es WebP"))
        Assert.Equal("Error al obtener dimensiones del WebP.", Assert.Throws(Of Exception)(Sub() WebPDecoder.DecodeWebPToBitmap(Ruta)).Message)
    End Sub

    <Fact>
    Public Sub DecodeSvgToBitmapEscalaAlAnchoPedidoConservandoLaProporcion()
        Dim Svg As String = "<svg xmlns=""http://www.w3.org/2000/svg"" width=""40"" height=""20"" viewBox=""0 0 40 20"">" &
                            "<rect width=""20"" height=""20"" fill=""#FF0000""/><rect x=""20"" width=""20"" height=""20"" fill=""#0000FF""/></svg>"
        ' The 40x20 viewBox drawn at width 80 gives 80x40. The colour boundary at x = 20 maps to
        ' pixel 40, so pixel 10 is red and pixel 70 is blue.
        Dim Imagen As Bitmap = SvgDecoder.DecodeSvgToBitmap(Archivo(".svg", Text.Encoding.UTF8.GetBytes(Svg)), 80)
        Assert.Equal(New Size(80, 40), Imagen.Size)
        Assert.Equal(Color.Red.ToArgb, Imagen.GetPixel(10, 20).ToArgb)
        Assert.Equal(Color.Blue.ToArgb, Imagen.GetPixel(70, 20).ToArgb)
    End Sub
End Class
