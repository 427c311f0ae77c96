' Decodes a WebP file into a 32-bit ARGB Bitmap through libwebp. The file bytes are pinned so that
' WebPGetInfo can read the dimensions and WebPDecodeBGRAInto can write pixels into a second pinned
' managed buffer, which is then copied into the locked bitmap. Each pinned handle is freed on
' every path, including failures.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Friend Module WebPDecoder
    ''' <summary>
    ''' Reads only the header. A return value of zero means the data is not a usable WebP, and width
    ''' and height are filled in on success.
    ''' </summary>
    <DllImport("libwebp.dll", EntryPoint:="WebPGetInfo", CallingConvention:=CallingConvention.Cdecl)>
    Private Function WebPGetInfo(
         data As IntPtr,
         data_size As UIntPtr,
         ByRef width As Integer,
         ByRef height As Integer) As Integer
    End Function

    ''' <summary>
    ''' Writes BGRA rows of output_stride bytes into the caller's buffer. The return value is zero
    ''' when decoding fails.
    ''' </summary>
    <DllImport("libwebp.dll", EntryPoint:="WebPDecodeBGRAInto", CallingConvention:=CallingConvention.Cdecl)>
    Private Function WebPDecodeBGRAInto(
         data As IntPtr,
         data_size As UIntPtr,
         output_buffer As IntPtr,
         output_buffer_size As UIntPtr,
         output_stride As Integer) As IntPtr
    End Function

    Public Function DecodeWebPToBitmap(filePath As String) As Bitmap
        ' Leer los bytes del archivo
        Dim rawData As Byte() = System.IO.File.ReadAllBytes(filePath)
        ' UIntPtr matches the native size_t argument.
        Dim rawDataLength As New UIntPtr(CUInt(rawData.Length))

        ' Fijar el array en memoria (pinning)
        Dim pinnedHandle As GCHandle = GCHandle.Alloc(rawData, GCHandleType.Pinned)
        ' Pinning keeps the array from moving while native code holds its address.
        Dim dataPtr As IntPtr = pinnedHandle.AddrOfPinnedObject()

        Dim width As Integer
        Dim height As Integer

        Dim res As Integer = WebPGetInfo(dataPtr, rawDataLength, width, height)
        If res = 0 Then
            pinnedHandle.Free()
            Throw New Exception("Error al obtener dimensiones del WebP.")
        End If

        ' Preparar el buffer de salida (BGRA → 4 bytes por píxel)
        Dim stride As Integer = width * 4
        ' A 100×50 image gives a stride of 400 bytes and a buffer of 20000 bytes.
        Dim bufferSize As Integer = stride * height
        Dim outputBuffer(bufferSize - 1) As Byte
        Dim outputPinnedHandle As GCHandle = GCHandle.Alloc(outputBuffer, GCHandleType.Pinned)
        Dim outputPtr As IntPtr = outputPinnedHandle.AddrOfPinnedObject()

        ' Llamar a la función de decodificación
        Dim decoded As IntPtr = WebPDecodeBGRAInto(dataPtr, rawDataLength, outputPtr, New UIntPtr(CUInt(bufferSize)), stride)
        ' The input is no longer needed once decoding has returned, so it is unpinned before the
        ' result is checked.
        pinnedHandle.Free()

        If decoded = IntPtr.Zero Then
            outputPinnedHandle.Free()
            Throw New Exception("Falló la decodificación de WebP.")
        End If

        ' Crear el Bitmap con Format32bppArgb
        Dim bmp As Bitmap = Nothing
        Try
            ' Format32bppArgb stores bytes as B, G, R, A, which matches the decoder output, so no
            ' channel swap is needed.
            bmp = New Bitmap(width, height, PixelFormat.Format32bppArgb)

            ' Copiar los datos decodificados al bitmap
            Dim bmpData As BitmapData = bmp.LockBits(New Rectangle(0, 0, width, height),
                                                      ImageLockMode.WriteOnly,
                                                      bmp.PixelFormat)
            ' A 32bpp row is exactly width*4 bytes, so one contiguous copy fills every row.
            Marshal.Copy(outputBuffer, 0, bmpData.Scan0, bufferSize)
            bmp.UnlockBits(bmpData)
        Catch
            ' A bitmap that was only partly filled is disposed before the exception is passed on.
            If bmp IsNot Nothing Then bmp.Dispose()
            Throw
        Finally
            ' Runs on success and on failure, so the output buffer is always unpinned.
            outputPinnedHandle.Free()
        End Try

        Return bmp
    End Function
End Module
