Imports System.IO
Imports System.IO.Packaging
Imports System.Web

Friend Class Empaquetado
    Private Ruta As FileInfo

#Region "Propiedades"
    Friend ReadOnly Property RutaZip() As String
        Get
            Return Ruta.FullName
        End Get
    End Property
#End Region

    Friend Sub New(ByVal RutaZip As String)
        Ruta = New FileInfo(RutaZip)
    End Sub

    Friend Sub Comprimir(ByVal Archivos() As String)
        Try
            Using Zip As Package = Package.Open(Ruta.FullName, FileMode.OpenOrCreate, FileAccess.ReadWrite)
                For Each Archivo In Archivos
                    Application.DoEvents()
                    ' A path with invalid characters is skipped without notice.
                    If Archivo.IndexOfAny(Path.GetInvalidPathChars) = -1 Then
                        ' Only the file name is stored, so folders are flattened. It is
                        ' URL-encoded to form a valid part URI, and Descomprimir decodes it. A
                        ' second file with the same name makes CreatePart throw, which ends
                        ' the whole loop, and the Catch passes the error on to the caller.
                        Dim URI As New Uri("/" & HttpUtility.UrlEncode(Path.GetFileName(Archivo)), UriKind.Relative)
                        Dim ParteZip As PackagePart = Zip.CreatePart(PackUriHelper.CreatePartUri(URI), Rutas.DameTipoMime(Archivo), CompressionOption.Normal)

                        Dim DatosArchivo() As Byte = IO.File.ReadAllBytes(Archivo)
                        ParteZip.GetStream.Write(DatosArchivo, 0, DatosArchivo.Length)
                    End If
                Next
                Zip.Close()
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Friend Sub Descomprimir(Optional ByVal RutaCarpeta As String = Nothing)
        Try
            If RutaCarpeta = Nothing Then
                ' With no folder given, the zip path without its extension is used, e.g.
                ' "C:\sets\pack.zip" gives "C:\sets\pack".
                RutaCarpeta = Replace(Ruta.FullName, Ruta.Extension, "")
            End If

            Directory.CreateDirectory(RutaCarpeta)

            Dim CarpetaBase As String = Path.GetFullPath(RutaCarpeta)
            ' The trailing separator stops a sibling such as "C:\out2\x" from passing the
            ' prefix check for "C:\out".
            If Not CarpetaBase.EndsWith(Path.DirectorySeparatorChar.ToString) Then
                CarpetaBase &= Path.DirectorySeparatorChar
            End If

            Using Zip As Package = Package.Open(Ruta.FullName, FileMode.Open, FileAccess.Read)
                Dim Colección As PackagePartCollection = Zip.GetParts
                For Each ParteZip In Colección
                    Dim RutaZip As String = HttpUtility.UrlDecode(ParteZip.Uri.ToString)
                    ' Part URIs start with "/", so "/a.txt" becomes "C:\sets\pack" & "\a.txt".
                    Dim RutaDestino As String = Path.GetFullPath(RutaCarpeta & Replace(RutaZip, "/", "\"))
                    ' A part whose resolved path lands outside CarpetaBase, such as one
                    ' holding "..\", is skipped, so nothing is written outside the target
                    ' folder.
                    If Not RutaDestino.StartsWith(CarpetaBase, StringComparison.OrdinalIgnoreCase) Then
                        Continue For
                    End If
                    Using fsArchivo As New FileStream(RutaDestino, FileMode.Create)
                        Dim bArray(1024) As Byte
                        Dim iNumMloaded As Integer = 0

                        Dim iStream As Stream
                        iStream = ParteZip.GetStream()

                        Do
                            Application.DoEvents()
                            ' Read returns 0 at the end of the part, which ends the loop after
                            ' a zero-length Write.
                            iNumMloaded = iStream.Read(bArray, 0, bArray.Length)
                            fsArchivo.Write(bArray, 0, iNumMloaded)
                        Loop Until iNumMloaded <= 0

                        fsArchivo.Close()
                    End Using
                Next
                Zip.Close()
            End Using

        Catch ex As Exception
            ' A failed unpack leaves the folder short or empty. The callers look for the files
            ' they need there (GetFiles, hashes) and skip or report such a package.
            Err().Clear()
        End Try
    End Sub
End Class
