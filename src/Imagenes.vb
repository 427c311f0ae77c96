Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO

''' <summary>
''' Utilidades de mapas de bits: grises, negativo, rotación, gamma, encajado, recorte y Base64.
''' Todas devuelven un Bitmap nuevo; la imagen recibida no se altera.
''' </summary>
Friend Module Imagenes

    ''' <summary>
    ''' Grises por luminancia (0,299 R + 0,587 G + 0,114 B). El alfa se conserva, así que un icono
    ''' transparente sigue siéndolo.
    ''' </summary>
    Friend Function DameImagenEscalaGrises(Imagen As Bitmap) As Bitmap
        Return TransformaPixeles(Imagen, Function(C)
                                             Dim Gris As Integer = CInt(C.R * 0.299 + C.G * 0.587 + C.B * 0.114)
                                             Return Color.FromArgb(C.A, Gris, Gris, Gris)
                                         End Function)
    End Function

    ''' <summary>
    ''' Invierte los tres canales de color; el alfa se conserva.
    ''' </summary>
    Friend Function DameImagenNegativo(Imagen As Bitmap) As Bitmap
        Return TransformaPixeles(Imagen, Function(C) Color.FromArgb(C.A, 255 - C.R, 255 - C.G, 255 - C.B))
    End Function

    ''' <summary>
    ''' Deja todos los píxeles opacos sin cambiar su color: el blanco transparente de las columnas
    ''' por calcular pasa a ser blanco.
    ''' </summary>
    Friend Function EliminarAlpha(Imagen As Bitmap) As Bitmap
        Return TransformaPixeles(Imagen, Function(C) Color.FromArgb(255, C))
    End Function

    Private Function TransformaPixeles(Imagen As Bitmap, Transformacion As Func(Of Color, Color)) As Bitmap
        Using FI As FastImage = FastImage.Create(Imagen)
            For x As Integer = 0 To FI.Width - 1
                For y As Integer = 0 To FI.Height - 1
                    FI.SetPixel(x, y, Transformacion(FI.GetPixel(x, y)))
                Next
            Next
            Return FI.ToBitmap
        End Using
    End Function

    ''' <summary>
    ''' Gira la imagen Grados en el sentido de las agujas del reloj alrededor de su centro. El
    ''' resultado tiene el mismo tamaño; lo que queda fuera se pierde y lo descubierto es transparente.
    ''' </summary>
    Friend Function RotaImagen(Imagen As Bitmap, Grados As Double) As Bitmap
        Return RotaImagen(Imagen, Grados, New PointF(Imagen.Width / 2.0F, Imagen.Height / 2.0F))
    End Function

    ''' <summary>
    ''' Como la anterior, pero girando alrededor de Centro (en píxeles de la imagen).
    ''' </summary>
    Friend Function RotaImagen(Imagen As Bitmap, Grados As Double, Centro As PointF) As Bitmap
        Dim Resultado As New Bitmap(Imagen.Width, Imagen.Height)
        Using G As Graphics = Graphics.FromImage(Resultado)
            G.TranslateTransform(Centro.X, Centro.Y)
            G.RotateTransform(CSng(Grados))
            G.TranslateTransform(-Centro.X, -Centro.Y)
            DibujaImagen(G, Imagen, New Rectangle(0, 0, Imagen.Width, Imagen.Height))
        End Using
        Return Resultado
    End Function

    ''' <summary>
    ''' Copia con la corrección gamma (cada canal pasa a valor^(1/Gamma): más de 1 aclara, 1 deja la
    ''' imagen igual) en el formato pedido. Interrupcion es la columna en la que se detuvo el cálculo:
    ''' si es mayor que 0 y se da un Fondo, las columnas desde ella, aún sin calcular, se pintan de Fondo.
    ''' </summary>
    Friend Function AjustarGamma(Imagen As Image, Gamma As Single, Optional Interrupcion As Integer = 0,
                                 Optional Fondo As Color = Nothing, Optional Formato As PixelFormat = PixelFormat.Format32bppArgb) As Bitmap
        Dim Resultado As New Bitmap(Imagen.Width, Imagen.Height, Formato)
        Using G As Graphics = Graphics.FromImage(Resultado), Atributos As New ImageAttributes
            Atributos.SetGamma(1 / Gamma)
            ' SourceCopy copia también el alfa en vez de mezclarlo con el fondo vacío.
            G.CompositingMode = CompositingMode.SourceCopy
            G.DrawImage(Imagen, New Rectangle(0, 0, Imagen.Width, Imagen.Height), 0, 0, Imagen.Width, Imagen.Height, GraphicsUnit.Pixel, Atributos)
            If Interrupcion > 0 AndAlso Fondo <> Color.Empty Then
                Using Brocha As New SolidBrush(Fondo)
                    G.FillRectangle(Brocha, Interrupcion, 0, Imagen.Width - Interrupcion, Imagen.Height)
                End Using
            End If
        End Using
        Return Resultado
    End Function

    ''' <summary>
    ''' Escala la imagen a Ancho x Alto exactos, sin conservar la proporción.
    ''' </summary>
    Friend Function AjustarTamaño(Imagen As Image, Ancho As Integer, Alto As Integer) As Bitmap
        Dim Resultado As New Bitmap(Ancho, Alto)
        Using G As Graphics = Graphics.FromImage(Resultado)
            DibujaImagen(G, Imagen, New Rectangle(0, 0, Ancho, Alto))
        End Using
        Return Resultado
    End Function

    ''' <summary>
    ''' Imagen de Tamaño exacto con la imagen centrada y escalada, con su proporción, hasta tocar
    ''' los bordes; el resto queda de Fondo (transparente si no se da).
    ''' </summary>
    Friend Function DameImagenEncajada(Imagen As Bitmap, Tamaño As Size, Optional Fondo As Color = Nothing) As Bitmap
        Dim Escala As Double = Math.Min(Tamaño.Width / Imagen.Width, Tamaño.Height / Imagen.Height)
        Dim Ancho As Integer = Math.Max(1, CInt(Imagen.Width * Escala))
        Dim Alto As Integer = Math.Max(1, CInt(Imagen.Height * Escala))
        Dim Resultado As New Bitmap(Tamaño.Width, Tamaño.Height)
        Using G As Graphics = Graphics.FromImage(Resultado)
            G.Clear(Fondo)
            DibujaImagen(G, Imagen, New Rectangle((Tamaño.Width - Ancho) \ 2, (Tamaño.Height - Alto) \ 2, Ancho, Alto))
        End Using
        Return Resultado
    End Function

    ''' <summary>
    ''' Vista previa para un panel o el fondo de la ventana principal: la imagen encajada en Tamaño
    ''' sobre transparente.
    ''' </summary>
    Friend Function DameVistaPrevia(Imagen As Bitmap, Tamaño As Size) As Image
        Return DameImagenEncajada(Imagen, Tamaño)
    End Function

    ''' <summary>
    ''' Miniatura para los cuadros de mensaje: la imagen encajada en Tamaño sobre Fondo.
    ''' </summary>
    Friend Function DameImagenMSG(Imagen As Bitmap, Tamaño As Size, Fondo As Color) As Bitmap
        Return DameImagenEncajada(Imagen, Tamaño, Fondo)
    End Function

    ''' <summary>
    ''' Quita las filas y columnas exteriores totalmente transparentes. Si no hay nada que quitar, o
    ''' la imagen entera es transparente, devuelve la misma instancia.
    ''' </summary>
    Friend Function RecortaBordesImagen(Imagen As Bitmap) As Bitmap
        Dim Izquierda As Integer = Imagen.Width, Arriba As Integer = Imagen.Height, Derecha As Integer = -1, Abajo As Integer = -1
        Using FI As FastImage = FastImage.Create(Imagen)
            For x As Integer = 0 To FI.Width - 1
                For y As Integer = 0 To FI.Height - 1
                    If FI.GetPixel(x, y).A > 0 Then
                        Izquierda = Math.Min(Izquierda, x) : Derecha = Math.Max(Derecha, x)
                        Arriba = Math.Min(Arriba, y) : Abajo = Math.Max(Abajo, y)
                    End If
                Next
            Next
        End Using
        If Derecha < 0 OrElse (Izquierda = 0 AndAlso Arriba = 0 AndAlso Derecha = Imagen.Width - 1 AndAlso Abajo = Imagen.Height - 1) Then Return Imagen
        Return Imagen.Clone(New Rectangle(Izquierda, Arriba, Derecha - Izquierda + 1, Abajo - Arriba + 1), PixelFormat.Format32bppArgb)
    End Function

    ''' <summary>
    ''' Texto Base64 de la imagen en PNG. Con Redimensionar, se guarda escalada al lado de Tamaño
    ''' (16 o 24 píxeles); sin él, tal cual.
    ''' </summary>
    Friend Function DameB64Imagen(Imagen As Bitmap, Redimensionar As Boolean, Tamaño As Enumeraciones.TamañosDeMiniatura) As String
        Dim Lado As Integer = If(Tamaño = Enumeraciones.TamañosDeMiniatura.x16, 16, 24)
        Dim Miniatura As Bitmap = If(Redimensionar, AjustarTamaño(Imagen, Lado, Lado), Imagen)
        Using Flujo As New MemoryStream
            Miniatura.Save(Flujo, ImageFormat.Png)
            Return Convert.ToBase64String(Flujo.ToArray)
        End Using
    End Function

    ''' <summary>
    ''' Imagen guardada por DameB64Imagen. Un texto vacío (registro sin miniatura) da Nothing.
    ''' </summary>
    Friend Function DameImagenB64(B64 As String) As Bitmap
        If String.IsNullOrEmpty(B64) Then Return Nothing
        ' El Bitmap nuevo copia los píxeles, así que sigue valiendo tras cerrar el flujo.
        Using Flujo As New MemoryStream(Convert.FromBase64String(B64)), Leida As Image = Image.FromStream(Flujo)
            Return New Bitmap(Leida)
        End Using
    End Function

    ''' <summary>
    ''' Dibuja la imagen entera en Destino con interpolación bicúbica. El mosaico en espejo evita que
    ''' los bordes se mezclen con el transparente de fuera.
    ''' </summary>
    Private Sub DibujaImagen(G As Graphics, Imagen As Image, Destino As Rectangle)
        G.InterpolationMode = InterpolationMode.HighQualityBicubic
        G.PixelOffsetMode = PixelOffsetMode.HighQuality
        Using Atributos As New ImageAttributes
            Atributos.SetWrapMode(WrapMode.TileFlipXY)
            G.DrawImage(Imagen, Destino, 0, 0, Imagen.Width, Imagen.Height, GraphicsUnit.Pixel, Atributos)
        End Using
    End Sub

End Module
