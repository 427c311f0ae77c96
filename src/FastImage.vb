Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

''' <summary>
''' Buffer de píxeles de 32 bits (ARGB) copiado de un Bitmap, para leer y escribir píxeles sin
''' pasar por GDI+. Varios subprocesos pueden escribir a la vez en columnas distintas.
''' </summary>
Friend Class FastImage
    Implements IDisposable

    Private Pixeles As Integer()
    Private ReadOnly _Width As Integer
    Private ReadOnly _Height As Integer

    Private Sub New(Ancho As Integer, Alto As Integer)
        _Width = Ancho
        _Height = Alto
        Pixeles = New Integer(Ancho * Alto - 1) {}
    End Sub

    ''' <summary>
    ''' Copia los píxeles del Bitmap. Devuelve Nothing si no hay Bitmap.
    ''' </summary>
    Friend Shared Function Create(Imagen As Bitmap) As FastImage
        If Imagen Is Nothing Then Return Nothing
        Dim FI As New FastImage(Imagen.Width, Imagen.Height)
        Dim Datos As BitmapData = Imagen.LockBits(New Rectangle(0, 0, Imagen.Width, Imagen.Height), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
        Try
            For y As Integer = 0 To Imagen.Height - 1
                Marshal.Copy(Datos.Scan0 + y * Datos.Stride, FI.Pixeles, y * Imagen.Width, Imagen.Width)
            Next
        Finally
            Imagen.UnlockBits(Datos)
        End Try
        Return FI
    End Function

    Friend ReadOnly Property Width As Integer
        Get
            Return _Width
        End Get
    End Property

    Friend ReadOnly Property Height As Integer
        Get
            Return _Height
        End Get
    End Property

    Friend Function GetPixel(x As Integer, y As Integer) As Color
        Return Color.FromArgb(Pixeles(y * _Width + x))
    End Function

    Friend Sub SetPixel(x As Integer, y As Integer, c As Color)
        Pixeles(y * _Width + x) = c.ToArgb
    End Sub

    ''' <summary>
    ''' Devuelve un Bitmap nuevo con una copia de los píxeles; sigue siendo válido tras Dispose.
    ''' </summary>
    Friend Function ToBitmap() As Bitmap
        Dim Imagen As New Bitmap(_Width, _Height, PixelFormat.Format32bppArgb)
        Dim Datos As BitmapData = Imagen.LockBits(New Rectangle(0, 0, _Width, _Height), ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb)
        Try
            For y As Integer = 0 To _Height - 1
                Marshal.Copy(Pixeles, y * _Width, Datos.Scan0 + y * Datos.Stride, _Width)
            Next
        Finally
            Imagen.UnlockBits(Datos)
        End Try
        Return Imagen
    End Function

    ''' <summary>
    ''' Hash del contenido: dos imágenes con los mismos píxeles dan el mismo valor.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Dim Hash As Long = _Width * 31L + _Height
        For Each Pixel As Integer In Pixeles
            Hash = (Hash * 31 + Pixel) Mod 2147483647L
        Next
        Return CInt(Hash)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Pixeles = Nothing
    End Sub

End Class
