Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

''' <summary>
''' Wrappers over libsvg. Its private native DLL is absent, so they call the managed stand-in
''' LibSvg (stubs/Svg). Each pixel buffer it returns must go back through FreeRasterizedBuffer.
''' </summary>
Friend Module SvgDecoder

    ''' <summary>
    ''' Rasteriza un archivo SVG y devuelve un puntero al buffer de píxeles resultante.
    ''' </summary>
    ''' <param name="filename">Ruta al archivo .svg.</param>
    ''' <param name="width">Ancho deseado (en píxeles) de la salida.</param>
    ''' <param name="height">Alto deseado (en píxeles) de la salida.</param>
    ''' <returns>Puntero al buffer de 4 bytes por píxel, que se libera con FreeRasterizedBuffer.</returns>
    Public Function RasterizeSVG(
        filename As String,
        width As Integer,
        height As Integer,
        ByRef outWidth As Integer,
         ByRef outHeight As Integer
    ) As IntPtr
        Return LibSvg.RasterizeSVG(filename, width, height, outWidth, outHeight)
    End Function

    Public Function RasterizeSVG_AutoHeight(
        svgPath As String,
        targetWidth As Integer,
        ByRef outWidth As Integer,
        ByRef outHeight As Integer
    ) As IntPtr
        Return LibSvg.RasterizeSVG_AutoHeight(svgPath, targetWidth, outWidth, outHeight)
    End Function


    Public Sub FreeRasterizedBuffer(buffer As IntPtr)
        LibSvg.FreeRasterizedBuffer(buffer)
    End Sub

    ''' <summary>
    ''' Only the width is requested. The bitmap size comes from the finalWidth and finalHeight the
    ''' rasterizer reports, not from targetWidth.
    ''' </summary>
    Public Function DecodeSvgToBitmap(svgPath As String, targetWidth As Integer) As Bitmap
        Dim finalWidth As Integer = 0
        Dim finalHeight As Integer = 0

        Dim bufferPtr As IntPtr = RasterizeSVG_AutoHeight(svgPath, targetWidth, finalWidth, finalHeight)

        ' A null pointer leaves nothing to free, so this throws before the Try.
        If bufferPtr = IntPtr.Zero Then
            Throw New Exception("No se pudo rasterizar el SVG.")
        End If

        Try
            ' Four bytes per pixel: a 200x100 result is 80000 bytes.
            Dim bufferSize As Integer = finalWidth * finalHeight * 4
            Dim bitmapData(bufferSize - 1) As Byte
            Marshal.Copy(bufferPtr, bitmapData, 0, bufferSize)

            ' Intercambiar los canales rojo y azul para el Bitmap
            For i As Integer = 0 To bufferSize - 1 Step 4
                ' Swaps bytes 0 and 2 of each pixel so the red and blue channels land where
                ' Format32bppArgb expects them in memory. Byte 3, alpha, is left as is.
                Dim b As Byte = bitmapData(i)
                bitmapData(i) = bitmapData(i + 2)
                bitmapData(i + 2) = b
            Next

            Dim bmp As New Bitmap(finalWidth, finalHeight, PixelFormat.Format32bppArgb)
            Dim lockedBmp As BitmapData = bmp.LockBits(
                New Rectangle(0, 0, finalWidth, finalHeight),
                ImageLockMode.WriteOnly,
                PixelFormat.Format32bppArgb
            )
            ' The stride for 32bpp equals width*4, so one block copy fills every row.
            Marshal.Copy(bitmapData, 0, lockedBmp.Scan0, bufferSize)
            bmp.UnlockBits(lockedBmp)

            Return bmp
        Finally
            ' The native buffer is freed on success and on any exception, after its bytes were
            ' already copied into the managed array.
            FreeRasterizedBuffer(bufferPtr)
        End Try
    End Function

    ''' <summary>
    ''' Same steps as the width-only overload, but the bitmap uses widthOut and heightOut as
    ''' reported back, not the requested size.
    ''' </summary>
    Public Function DecodeSvgToBitmap(svgPath As String, targetWidth As Integer, targetHeight As Integer) As Bitmap
        Dim widthOut As Integer = 0
        Dim heightOut As Integer = 0

        Dim bufferPtr As IntPtr = RasterizeSVG(svgPath, targetWidth, targetHeight, widthOut, heightOut)

        If bufferPtr = IntPtr.Zero Then
            Throw New Exception("No se pudo rasterizar el SVG.")
        End If

        Try
            ' Four bytes per pixel: a 64x64 result is 16384 bytes.
            Dim bufferSize As Integer = widthOut * heightOut * 4
            Dim bitmapData(bufferSize - 1) As Byte
            Marshal.Copy(bufferPtr, bitmapData, 0, bufferSize)

            ' Intercambiar los canales rojo y azul
            For i As Integer = 0 To bufferSize - 1 Step 4
                Dim tmp As Byte = bitmapData(i)
                bitmapData(i) = bitmapData(i + 2)
                bitmapData(i + 2) = tmp
            Next

            Dim bmp As New Bitmap(widthOut, heightOut, PixelFormat.Format32bppArgb)
            Dim bmpData As BitmapData = bmp.LockBits(
                New Rectangle(0, 0, widthOut, heightOut),
                ImageLockMode.WriteOnly,
                PixelFormat.Format32bppArgb
            )
            Marshal.Copy(bitmapData, 0, bmpData.Scan0, bufferSize)
            bmp.UnlockBits(bmpData)

            Return bmp
        Finally
            FreeRasterizedBuffer(bufferPtr)
        End Try
    End Function

End Module
