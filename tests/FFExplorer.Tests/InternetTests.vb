Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports Xunit
Imports FFExplorer

' Internet.vb contra el servidor de sustitución (stubs/Servidor), que corre dentro del proceso de
' pruebas en un puerto libre de 127.0.0.1.
Public Class InternetTests
    Implements IDisposable

    Private Shared ReadOnly Prefijo As String = PuertoLibre()
    ' Carpeta de datos del servidor
    Private ReadOnly Carpeta As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly URLBaseAnterior As String = Global.FFExplorer.My.MySettings.Default.URLBase

    Private Shared Function PuertoLibre() As String
        Dim Libre As New TcpListener(IPAddress.Loopback, 0)
        Libre.Start()
        Dim P As String = $"http://127.0.0.1:{CType(Libre.LocalEndpoint, IPEndPoint).Port}/"
        Libre.Stop()
        Return P
    End Function

    Public Sub New()
        ' Lo que fija el arranque del programa antes de usar Internet (el módulo se inicia con
        ' CIRecursos), y la configuración URLBase, que apunta al servidor local.
        Comun.CIRecursos = If(Comun.CIRecursos, New Globalization.CultureInfo("en"))
        Global.FFExplorer.My.MySettings.Default("URLBase") = Prefijo
        ' La imagen de versión que pide CompruebaValidezVersion; no es la del servidor real. La versión
        ' es la de My.Application.Info, que toma el ensamblado de entrada: aquí, el proceso de pruebas.
        Dim V As Version = Global.FFExplorer.My.MyProject.Application.Info.Version
        Directory.CreateDirectory(Path.Combine(Carpeta, "FFE", "versions"))
        File.WriteAllBytes(Path.Combine(Carpeta, "FFE", "versions", $"FFE{V.Major}.{V.Minor}.png"), {137, 80, 78, 71})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Global.FFExplorer.My.MySettings.Default("URLBase") = URLBaseAnterior
        Directory.Delete(Carpeta, True)
    End Sub

    ' Llama a Accion cerrando los diálogos modales que abra (aviso de nueva versión, mensajes) y
    ' anota sus títulos.
    Private Shared Function CerrandoDialogos(Accion As Func(Of Boolean), Titulos As List(Of String)) As Boolean
        Using Reloj As New Timer With {.Interval = 100}
            AddHandler Reloj.Tick, Sub()
                                       For Each F As Form In Application.OpenForms.Cast(Of Form).Where(Function(X) X.Modal).ToList()
                                           Titulos.Add(F.Text)
                                           F.Close()
                                       Next
                                   End Sub
            Reloj.Start()
            Return Accion()
        End Using
    End Function

    Private Function Paquete() As Byte()
        Dim Datos(2047) As Byte
        Call New Random(16).NextBytes(Datos)
        Directory.CreateDirectory(Path.Combine(Carpeta, "FFE", "downloads"))
        File.WriteAllBytes(Path.Combine(Carpeta, "FFE", "downloads", "Paletas.F2CZ"), Datos)
        Return Datos
    End Function

    <Fact>
    Public Sub SubeArchivoDejaLosMismosBytesEnElServidor()
        Dim Punto As String = Path.Combine(Carpeta, "Punto.F2Z")
        File.WriteAllBytes(Punto, Paquete())
        Using Servidor.Arranca(Prefijo, Carpeta)
            Assert.True(Internet.SubeArchivo(Punto))
        End Using
        Assert.Equal(File.ReadAllBytes(Punto), File.ReadAllBytes(Directory.GetFiles(Path.Combine(Carpeta, "FFE", "put")).Single()))
    End Sub

    <Fact>
    Public Sub SubeArchivoFallaSiElServidorRespondeError()
        ' Un archivo en el sitio de la carpeta de subidas impide guardar: put.php responde "error".
        File.WriteAllText(Path.Combine(Carpeta, "FFE", "put"), "")
        Using Servidor.Arranca(Prefijo, Carpeta)
            Assert.False(Internet.SubeArchivo(Path.Combine(Carpeta, "FFE", "put")))
        End Using
    End Sub

    <Fact>
    Public Sub BajaArchivoEscribeElPaqueteEnLaRutaDada()
        Dim Datos As Byte() = Paquete()
        Dim Ruta As String = Path.Combine(Carpeta, "Paletas.F2CZ")
        Using Servidor.Arranca(Prefijo, Carpeta)
            Assert.True(CerrandoDialogos(Function() Internet.BajaArchivo(New Uri(Internet.URLBase, "FFE/downloads/Paletas.F2CZ"), Ruta), New List(Of String)))
        End Using
        Assert.Equal(Datos, File.ReadAllBytes(Ruta))
    End Sub

    <Fact>
    Public Sub ConElServidorParadoAmbasInformanDelFallo()
        ' SubeArchivo falla sin mensaje; BajaArchivo avisa y no escribe nada.
        Paquete()
        Dim Ruta As String = Path.Combine(Carpeta, "Paletas.F2CZ")
        Dim Titulos As New List(Of String)
        Assert.False(CerrandoDialogos(Function() Internet.SubeArchivo(Path.Combine(Carpeta, "FFE", "downloads", "Paletas.F2CZ")), Titulos))
        Assert.Empty(Titulos)
        Assert.False(CerrandoDialogos(Function() Internet.BajaArchivo(New Uri(Internet.URLBase, "FFE/downloads/Paletas.F2CZ"), Ruta), Titulos))
        Assert.Equal({Comun.Recursos.GetString("General_Atencion", Comun.CIRecursos)}, Titulos)
        Assert.False(File.Exists(Ruta))
    End Sub

End Class
