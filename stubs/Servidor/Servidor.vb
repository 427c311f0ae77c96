' Servidor de sustitución del servidor web del programa (Internet.vb, URLBase + "FFE/"), para
' probarlo en esta máquina sin el servidor real. Uso:
'   mono Servidor.exe http://127.0.0.1:8080/ <carpeta>
' La carpeta hace de raíz del sitio:
'   GET  FFE/index.php?v=X     comprobación de conexión: responde "OK".
'   POST FFE/put.php           guarda el cuerpo en <carpeta>/FFE/put/ y responde "ok", o "error" si
'                              no puede guardarlo.
'   GET  FFE/get.php?f=Doc     sirve <carpeta>/FFE/Doc.
'   GET  cualquier otra ruta   sirve ese archivo de la carpeta (FFE/versions/FFE<v>.png, el paquete
'                              de paletas...), o 404 si no existe.
Imports System.IO
Imports System.Net
Imports System.Text

Public Module Servidor

    Sub Main(Argumentos As String())
        Arranca(Argumentos(0), Argumentos(1))
        Console.WriteLine("Escuchando en " & Argumentos(0) & " con los datos de " & Path.GetFullPath(Argumentos(1)))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' Empieza a atender Prefijo (p. ej. "http://127.0.0.1:8080/") en un hilo de fondo. Close() en el
    ''' HttpListener devuelto lo para.
    ''' </summary>
    Public Function Arranca(Prefijo As String, Carpeta As String) As HttpListener
        Dim Escuchador As New HttpListener()
        Escuchador.Prefixes.Add(Prefijo)
        Escuchador.Start()
        Dim Hilo As New Threading.Thread(Sub()
                                             Dim Contexto As HttpListenerContext
                                             While True
                                                 Try
                                                     Contexto = Escuchador.GetContext()
                                                 Catch ex As Exception
                                                     ' Escuchador parado (en Mono, IsListening sigue a True tras Close)
                                                     Exit While
                                                 End Try
                                                 Try
                                                     Atiende(Contexto, Path.GetFullPath(Carpeta))
                                                 Catch ex As Exception
                                                     Console.WriteLine(ex.Message)
                                                 End Try
                                             End While
                                         End Sub) With {.IsBackground = True}
        Hilo.Start()
        Return Escuchador
    End Function

    Private Sub Atiende(Contexto As HttpListenerContext, Carpeta As String)
        Dim Peticion As HttpListenerRequest = Contexto.Request
        Dim Ruta As String = Uri.UnescapeDataString(Peticion.Url.AbsolutePath).TrimStart("/"c)
        Dim Respuesta As Byte() = Nothing
        Dim Tipo As String = "text/plain"
        Select Case Ruta.ToLowerInvariant()
            Case "ffe/index.php"
                Respuesta = Encoding.UTF8.GetBytes("OK")
            Case "ffe/put.php"
                Respuesta = Encoding.UTF8.GetBytes(Guarda(Peticion, Path.Combine(Carpeta, "FFE", "put")))
            Case "ffe/get.php"
                Respuesta = Lee(Path.Combine(Carpeta, "FFE", Path.GetFileName(If(Peticion.QueryString("f"), ""))), Tipo)
            Case Else
                Respuesta = Lee(Path.Combine(Carpeta, Ruta), Tipo)
        End Select
        Console.WriteLine($"{Peticion.HttpMethod} {Peticion.Url.PathAndQuery} -> {If(Respuesta Is Nothing, 404, 200)}")
        If Respuesta Is Nothing Then
            Contexto.Response.StatusCode = 404
            Respuesta = Encoding.UTF8.GetBytes("404")
        End If
        Contexto.Response.ContentType = Tipo
        Contexto.Response.OutputStream.Write(Respuesta, 0, Respuesta.Length)
        Contexto.Response.Close()
    End Sub

    ''' <summary>
    ''' Guarda el cuerpo recibido (un .F2Z) con un nombre nuevo en Destino.
    ''' </summary>
    Private Function Guarda(Peticion As HttpListenerRequest, Destino As String) As String
        Try
            Directory.CreateDirectory(Destino)
            Using Archivo As FileStream = File.Create(Path.Combine(Destino, Guid.NewGuid().ToString("N") & ".F2Z"))
                Peticion.InputStream.CopyTo(Archivo)
            End Using
            Return "ok"
        Catch ex As IOException
            Return "error"
        End Try
    End Function

    ''' <summary>
    ''' Devuelve el contenido del archivo, o Nothing si no existe.
    ''' </summary>
    Private Function Lee(Archivo As String, ByRef Tipo As String) As Byte()
        If Not File.Exists(Archivo) Then Return Nothing
        Select Case Path.GetExtension(Archivo).ToLowerInvariant()
            Case ".png" : Tipo = "image/png"
            Case ".pdf" : Tipo = "application/pdf"
            Case ".htm", ".html" : Tipo = "text/html"
            Case Else : Tipo = "application/octet-stream"
        End Select
        Return File.ReadAllBytes(Archivo)
    End Function

End Module
