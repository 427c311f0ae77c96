Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

''' <summary>
''' Stand-in for the absent private native libsvg.dll that SvgDecoder calls: the same three entry
''' points, rasterised with the Svg package. Buffers are RGBA, 4 bytes per pixel, in unmanaged
''' memory that FreeRasterizedBuffer releases.
''' </summary>
Public Module LibSvg
    ''' <summary>Rasterises to width x height, stretched.</summary>
    Public Function RasterizeSVG(filename As String, width As Integer, height As Integer, ByRef outWidth As Integer, ByRef outHeight As Integer) As IntPtr
        Return Rasteriza(filename, width, height, outWidth, outHeight)
    End Function

    ''' <summary>Rasterises to targetWidth, the height following the SVG's aspect ratio.</summary>
    Public Function RasterizeSVG_AutoHeight(svgPath As String, targetWidth As Integer, ByRef outWidth As Integer, ByRef outHeight As Integer) As IntPtr
        Return Rasteriza(svgPath, targetWidth, 0, outWidth, outHeight)
    End Function

    Public Sub FreeRasterizedBuffer(buffer As IntPtr)
        Marshal.FreeHGlobal(buffer)
    End Sub

    Private Function Rasteriza(ruta As String, ancho As Integer, alto As Integer, ByRef anchoSalida As Integer, ByRef altoSalida As Integer) As IntPtr
        Using bmp As Bitmap = Svg.SvgDocument.Open(ruta).Draw(ancho, alto)
            anchoSalida = bmp.Width
            altoSalida = bmp.Height
            Dim bytes(anchoSalida * altoSalida * 4 - 1) As Byte
            Dim datos As BitmapData = bmp.LockBits(New Rectangle(0, 0, anchoSalida, altoSalida), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
            Marshal.Copy(datos.Scan0, bytes, 0, bytes.Length)
            bmp.UnlockBits(datos)
            ' Format32bppArgb is BGRA in memory: bytes 0 and 2 swap to give RGBA.
            For i As Integer = 0 To bytes.Length - 1 Step 4
                Dim b As Byte = bytes(i)
                bytes(i) = bytes(i + 2)
                bytes(i + 2) = b
            Next
            Dim buffer As IntPtr = Marshal.AllocHGlobal(bytes.Length)
            Marshal.Copy(bytes, 0, buffer, bytes.Length)
            Return buffer
        End Using
    End Function
End Module
