Imports System.Drawing.Imaging
Imports System.IO

Partial Friend Class FRMArchivo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Guarda la imagen en el formato de la extensión de Ruta (JPG, BMP; PNG en otro caso). En un PNG
    ''' con ParametrosJSON, éstos se esconden en una copia de la imagen con Esteganografiar: el
    ''' momento del guardado, un tabulador y la línea de parámetros, cifrado con la clave por defecto.
    ''' Es la forma que leen FRMImportarParametros y la búsqueda de patrones con parámetros.
    ''' </summary>
    Friend Shared Sub GuardaImagenEnArchivo(Imagen As Bitmap, Ruta As String, ParametrosJSON As String)
        Dim Formato As ImageFormat = ImageFormat.Png
        Select Case UCase(Path.GetExtension(Ruta))
            Case ".JPG", ".JPEG" : Formato = ImageFormat.Jpeg
            Case ".BMP" : Formato = ImageFormat.Bmp
        End Select
        If Formato.Equals(ImageFormat.Png) AndAlso Not String.IsNullOrEmpty(ParametrosJSON) Then
            Dim Carga As String = Criptografia.Cifrado(True, Now.Ticks & vbTab & ParametrosJSON, Nothing, Nothing, Criptografia.Codificacion.B64)
            ' Si el cifrado falla, la imagen se guarda sin parámetros.
            If Carga <> "error" Then Imagen = Criptografia.Esteganografiar(New Bitmap(Imagen), Criptografia.CambiaTerminacionB64(Carga, True))
        End If
        Imagen.Save(Path.GetFullPath(Ruta), Formato)
    End Sub

End Class
