' Opens help documents, either from a local copy or through the system browser, and downloads or
' uploads files through the site at URLBase. Every network action first runs
' CompruebaConexionAInternet and then CompruebaValidezVersion. Errors travel through the VB Err
' object: Err.Raise with the description "ERROR1" marks a failed version check, and each Catch
' When filter reads Err.Description to choose the message shown. MostradoAvisoNuevaVersion is
' shared between AbrirDocumentoWeb and BajaArchivo, so the new-version notice appears at most once
' per run.
Imports System.Globalization
Imports System.Net.Http

Friend Module Internet

    ''' <summary>
    ''' CompruebaValidezVersion compares the hash of the downloaded version PNG against this
    ''' expected value.
    ''' </summary>
    Private Const HashVersion As String = "y6gpDVyLmp6O1QpKm7i0dcyw5Ag="

    Friend ReadOnly Property URLBase As Uri
        Get
            Return New Uri(My.Settings.URLBase)
        End Get
    End Property
    Private ReadOnly DirectorioWebEFF As String = "FFE/"

#Region "Documentos"
    Private ReadOnly DocAnimacion As String = Recursos.GetString("Internet_DocAnimacion", CIRecursos)
    Private ReadOnly DocConsejos As String = Recursos.GetString("Internet_DocConsejos", CIRecursos)
    Private ReadOnly DocVideoTutoriales As String = "https://www.youtube.com/playlist?list=PLfROFjNiKB82EVpwIcdR_pULSXct8cNlx"
    Private ReadOnly DocGuia As String = Recursos.GetString("Internet_DocGuia", CIRecursos)
    Private ReadOnly DocJuliter As String = Recursos.GetString("Internet_DocJuliter", CIRecursos)
    Private ReadOnly DocSuperformula As String = Recursos.GetString("Internet_DocSuperformula", CIRecursos)
    ''' <summary>
    ''' The culture name picks the syntax reference, for example "es-ES" selects the Spanish one and
    ''' any other culture the English one.
    ''' </summary>
    Private ReadOnly DocSintaxisFormulas As String = If(CIRecursos.Name.ToUpper.StartsWith("ES"), Compatibilidad.Compilador.RefSintaxisES, Compatibilidad.Compilador.RefSintaxisEN)
    Private ReadOnly DocPlanoMirror As String = Recursos.GetString("Internet_DocPlanoMirror", CIRecursos)
    Private ReadOnly DocCompilador As String = Recursos.GetString("Internet_DocCompilador", CIRecursos)
    Private ReadOnly DocOrbitas As String = Recursos.GetString("Internet_DocOrbitas", CIRecursos)
#End Region

#Region "URLS-PHP"
    Friend ReadOnly PHPFirma As String = DirectorioWebEFF & "verify.php?h="
    ''' <summary>
    ''' Invariant culture keeps the separator a dot, so version 3.2 gives "FFE/index.php?v=3.2".
    ''' </summary>
    Private ReadOnly PHPConexionEFF As String = DirectorioWebEFF & "index.php?v=" & String.Format(CultureInfo.InvariantCulture, "{0}.{1}", My.Application.Info.Version.Major, My.Application.Info.Version.Minor)
    ''' <summary>
    ''' Version 3.2 gives "FFE/versions/FFE3.2.png". Each version therefore has its own PNG to
    ''' check.
    ''' </summary>
    Private ReadOnly PNGValidaVersion As String = DirectorioWebEFF & "versions/FFE" & String.Format(CultureInfo.InvariantCulture, "{0}.{1}", My.Application.Info.Version.Major, My.Application.Info.Version.Minor) & ".png"
    Private ReadOnly PHPPost As String = DirectorioWebEFF & "put.php"
#End Region

    Friend Function AbrirDocumentoWeb(Direccion As Enumeraciones.DocumentoWeb) As Boolean
        Try
            Dim FI As IO.FileInfo = Nothing
            Dim URL As Uri = Nothing

            ' Documents with a local copy set FI and also a fallback URL. INICIAL,
            ' VIDEOTUTORIALES, SINTAXIS and ORBITAS set only the URL, so they always go online.
            Select Case Direccion
                Case Enumeraciones.DocumentoWeb.INICIAL
                    URL = New Uri("https://" & Recursos.GetString("General_URL", CIRecursos))
                Case Enumeraciones.DocumentoWeb.ANIMACION
                    FI = New IO.FileInfo(CarpetaDocumentacionFF & "\" & DocAnimacion)
                    URL = New Uri(URLBase, DirectorioWebEFF & "get.php?f=" & DocAnimacion)
                Case Enumeraciones.DocumentoWeb.CONSEJOS
                    FI = New IO.FileInfo(CarpetaDocumentacionFF & "\" & DocConsejos)
                    URL = New Uri(URLBase, DirectorioWebEFF & "get.php?f=" & DocConsejos)
                Case Enumeraciones.DocumentoWeb.VIDEOTUTORIALES
                    URL = New Uri(DocVideoTutoriales)
                Case Enumeraciones.DocumentoWeb.GUIA
                    FI = New IO.FileInfo(CarpetaDocumentacionFF & "\" & DocGuia)
                    URL = New Uri(URLBase, DirectorioWebEFF & "get.php?f=" & DocGuia)
                Case Enumeraciones.DocumentoWeb.JULITER
                    FI = New IO.FileInfo(CarpetaDocumentacionFF & "\" & DocJuliter)
                    URL = New Uri(URLBase, DirectorioWebEFF & "get.php?f=" & DocJuliter)
                Case Enumeraciones.DocumentoWeb.SUPERFORMULA
                    FI = New IO.FileInfo(CarpetaDocumentacionFF & "\" & DocSuperformula)
                    URL = New Uri(URLBase, DirectorioWebEFF & "get.php?f=" & DocSuperformula)
                Case Enumeraciones.DocumentoWeb.SINTAXIS
                    URL = New Uri(DocSintaxisFormulas)
                Case Enumeraciones.DocumentoWeb.PLANOMIRROR
                    FI = New IO.FileInfo(CarpetaDocumentacionFF & "\" & DocPlanoMirror)
                    URL = New Uri(URLBase, DirectorioWebEFF & "get.php?f=" & DocPlanoMirror)
                Case Enumeraciones.DocumentoWeb.COMPILADOR
                    FI = New IO.FileInfo(CarpetaDocumentacionFF & "\" & DocCompilador)
                    URL = New Uri(URLBase, DirectorioWebEFF & "get.php?f=" & DocCompilador)
                Case Enumeraciones.DocumentoWeb.ORBITAS
                    URL = New Uri(URLBase, DirectorioWebEFF & DocOrbitas)
            End Select

            Dim Navegador As ProcessStartInfo
            ' An existing local copy opens directly and skips every network check.
            If Not IsNothing(FI) AndAlso FI.Exists Then
                Navegador = New ProcessStartInfo() With {.FileName = FI.FullName, .UseShellExecute = True}
            Else
                CompruebaConexionAInternet()
                Dim Tipo As String = CompruebaValidezVersion()
                Select Case Tipo
                    Case "AVISO1"
                        If Not MostradoAvisoNuevaVersion Then
                            MostradoAvisoNuevaVersion = True
                            ' For INICIAL a plain message is enough, because the page it would
                            ' link to is the one being opened.
                            If Not Direccion = Enumeraciones.DocumentoWeb.INICIAL Then
                                Dim Enlace As New DLGInformacionEnlace(Recursos.GetString("General_Atencion", CIRecursos), Recursos.GetString("Internet_Mensaje04", CIRecursos), Recursos.GetString("General_URL", CIRecursos), Enumeraciones.DocumentoWeb.INICIAL, SystemIcons.Information, True)
                            Else
                                MsgBox(Recursos.GetString("Internet_Mensaje04", CIRecursos), MsgBoxStyle.Information, Recursos.GetString("General_Atencion", CIRecursos))
                            End If
                        End If
                    Case "ERROR1"
                        ' The description "ERROR1" lets the Catch below pick the specific message.
                        Err.Raise(5, , Tipo)
                End Select
                Navegador = New ProcessStartInfo() With {.FileName = URL.ToString(), .UseShellExecute = True}
            End If

            ' UseShellExecute lets the shell choose the program for a file path or a URL.
            Process.Start(Navegador)
            Return True
        Catch When Err.Number <> 0
            If Err.Description = "ERROR1" Then
                MsgBox(Recursos.GetString("Internet_Mensaje01", CIRecursos), MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
            Else
                MsgBox(Recursos.GetString("General_MensajeÑ", CIRecursos), MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
            End If
            Return False
        End Try
    End Function

    Friend Sub CompruebaConexionAInternet()
        Try
            Dim HTTPClientHandler As New HttpClientHandler() With {.Proxy = Nothing}
            Using Cliente As New HttpClient(HTTPClientHandler)
                ' Result waits synchronously. A non-success status throws, and every failure is
                ' turned into a plain Err.Raise, so callers show the general message.
                Cliente.GetAsync(New Uri(URLBase, PHPConexionEFF)).Result.EnsureSuccessStatusCode()
            End Using
        Catch Ex As Exception
            If Err.Number <> 0 Then
                Err.Raise(5)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The result is "OK" on a matching hash, "AVISO1" when the PNG downloaded but the hash did not
    ''' match, and "ERROR1" when the download itself failed.
    ''' </summary>
    Friend Function CompruebaValidezVersion() As String
        Dim PNGSeguridad As Byte() = Nothing
        Dim HashPNG As String = Nothing
        Try
            PNGSeguridad = Descargar(New Uri(URLBase, PNGValidaVersion))
            HashPNG = ObtieneHashDeCadena(Convert.ToBase64String(PNGSeguridad), Codificacion.B64)
            If Not HashPNG = HashVersion Then
                ' Clearing HashPNG is what lets the Catch tell a mismatch ("AVISO1") apart from
                ' the other cases.
                HashPNG = Nothing
                Err.Raise(5)
            End If
            Return "OK"
        Catch When Err.Number <> 0
            ' The order of these tests follows the order of the steps: a null array means
            ' Descargar failed, and a null hash means the comparison failed.
            If IsNothing(PNGSeguridad) Then
                Return "ERROR1"
            ElseIf IsNothing(HashPNG) Then
                Return "AVISO1"
            Else
                Return Err.Description
            End If
        End Try
    End Function

    Private Function Descargar(Ruta As Uri) As Byte()
        Dim HTTPClientHandler As New HttpClientHandler() With {.Proxy = Nothing}
        Using Cliente As New HttpClient(HTTPClientHandler)
            ' Result blocks until the download finishes. Failures surface as exceptions for the
            ' caller's Catch.
            Return Cliente.GetByteArrayAsync(Ruta).Result
        End Using
    End Function

    Friend Function BajaArchivo(URL As Uri, Ruta As String) As Boolean
        Try
            CompruebaConexionAInternet()
            Dim Tipo As String = CompruebaValidezVersion()
            ' "AVISO1" still lets the download go ahead, while "ERROR1" aborts it.
            Select Case Tipo
                Case "AVISO1"
                    If Not MostradoAvisoNuevaVersion Then
                        MostradoAvisoNuevaVersion = True
                        Dim Enlace As New DLGInformacionEnlace(Recursos.GetString("General_Atencion", CIRecursos), Recursos.GetString("Internet_Mensaje04", CIRecursos), Recursos.GetString("General_URL", CIRecursos), Enumeraciones.DocumentoWeb.INICIAL, SystemIcons.Information, True)
                    End If
                Case "ERROR1"
                    Err.Raise(5, , Tipo)
            End Select
            Dim HTTPClientHandler As New HttpClientHandler() With {.Proxy = Nothing}
            Using Cliente As New HttpClient(HTTPClientHandler)
                Dim Datos As Byte() = Cliente.GetByteArrayAsync(URL).Result
                ' Writes the whole response to Ruta and replaces any existing file.
                IO.File.WriteAllBytes(Ruta, Datos)
            End Using
            Return True
        Catch When Err.Number <> 0
            If Err.Description = "ERROR1" Then
                MsgBox(Recursos.GetString("Internet_Mensaje01", CIRecursos), MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
            Else
                MsgBox(Recursos.GetString("General_MensajeÑ", CIRecursos), MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
            End If
            Return False
        End Try
    End Function

    Friend Function SubeArchivo(RutaArchivo As String) As Boolean
        Try
            CompruebaConexionAInternet()
            Dim Tipo As String = CompruebaValidezVersion()
            ' Uploads only when the version check succeeded or just warned. Otherwise it returns
            ' False without showing a message.
            If Tipo = "AVISO1" Or Tipo = "OK" Then
                Dim HTTPClientHandler As New HttpClientHandler() With {.Proxy = Nothing}
                Using Cliente As New HttpClient(HTTPClientHandler)
                    Dim Datos As Byte() = IO.File.ReadAllBytes(RutaArchivo)
                    Dim Contenido As New ByteArrayContent(Datos)
                    Contenido.Headers.ContentType = New Headers.MediaTypeHeaderValue("binary/octet-stream")
                    Dim Resultado As Byte() = Cliente.PostAsync(New Uri(URLBase, PHPPost), Contenido).Result.Content.ReadAsByteArrayAsync().Result
                    ' The reply is decoded as UTF-8, line breaks are removed and it is trimmed, so
                    ' the reply "error\r\n" counts as a failure.
                    If Trim(Replace(Text.Encoding.UTF8.GetString(Resultado, 0, Resultado.Length), vbCrLf, "", 1)) = "error" Then
                        Err.Raise(5)
                    End If
                End Using
                Return True
            Else
                Return False
            End If
        Catch When Err.Number <> 0
            ' Failures here return False silently, unlike BajaArchivo.
            Return False
        End Try
    End Function

End Module
