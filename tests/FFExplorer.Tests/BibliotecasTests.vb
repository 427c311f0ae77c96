Imports System.IO
Imports System.Reflection
Imports System.Reflection.Emit
Imports Xunit
Imports FFExplorer
Imports FFExplorer.Enumeraciones

' Paletas, patrones e imágenes que llegan por los diálogos de archivo de Mono (que devuelven rutas
' con "/") o que se dejan en las carpetas del programa.
Public Class BibliotecasTests
    Implements IDisposable

    Private Const Privado As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
    Private ReadOnly Carpeta As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ' Archivos que una prueba deja en las carpetas del programa
    Private ReadOnly Creados As New List(Of String)

    Public Sub New()
        Comun.CIRecursos = If(Comun.CIRecursos, New Globalization.CultureInfo("en"))
        If Comun.MainFormInstance Is Nothing Then Comun.MainFormInstance = New MDIPrincipal()
        ' Tras el arranque, sin pantalla de carga
        Global.FFExplorer.My.SplashScreenProperties.SplashClosing = True
        Directory.CreateDirectory(Carpeta)
        Directory.CreateDirectory(Rutas.CarpetaPaletasFF)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Archivo In Creados
            File.Delete(Archivo)
        Next
        Directory.Delete(Carpeta, True)
        Using Archivo As New FRMArchivo
            Archivo.BuscarArchivosPaleta()
        End Using
    End Sub

    ' Llama a Accion mientras un reloj responde Sí a los diálogos modales que abra y cierra sus
    ' mensajes; al primer diálogo de archivo le escribe Ruta y lo acepta, como el usuario.
    Friend Shared Sub ConDialogos(Accion As Action, Optional Ruta As String = Nothing)
        Using Reloj As New Timer With {.Interval = 100}
            AddHandler Reloj.Tick, Sub()
                                       For Each F As Form In Application.OpenForms.Cast(Of Form).Where(Function(X) X.Modal OrElse TypeOf X Is DLGMensajes).ToList()
                                           If F.GetType.Name = "DialogForm" AndAlso Ruta IsNot Nothing Then
                                               Dim Dialogo As Object = F.GetType.GetField("owner", Privado).GetValue(F)
                                               CType(GetType(FileDialog).GetField("fileNameComboBox", Privado).GetValue(Dialogo), ComboBox).Text = Ruta
                                               CType(GetType(FileDialog).GetField("openSaveButton", Privado).GetValue(Dialogo), Button).PerformClick()
                                               Ruta = Nothing
                                           ElseIf F.Modal Then
                                               F.DialogResult = DialogResult.Yes
                                           Else
                                               F.Close()
                                           End If
                                       Next
                                   End Sub
            Reloj.Start()
            Accion()
        End Using
    End Sub

    ' Imagen de 77 x 55 en una carpeta de Carpeta, con la ruta que da el diálogo abierto en una
    ' carpeta del programa: la carpeta con "\" y el archivo tras "/".
    Private Function ImagenElegida() As String
        Directory.CreateDirectory(Path.Combine(Carpeta, "Patterns"))
        Using Imagen As New Bitmap(77, 55)
            Imagen.Save(Path.Combine(Carpeta, "Patterns", "Formas.png"))
        End Using
        Return Carpeta & "\Patterns/Formas.png"
    End Function

    <Fact>
    Public Sub PaletaImportadaSeListaPorSuNombreYSeAplica()
        Dim Origen As String = Path.Combine(Carpeta, "Fuego.F2C")
        File.WriteAllText(Origen, "#FF,00,00;00,FF,00;00,00,FF")
        Creados.Add(Rutas.CarpetaPaletasFF & "\FUEGO.F2C")
        Using Archivo As New FRMArchivo
            ConDialogos(Sub() Archivo.ImportarPaletas({Origen}))
        End Using
        Assert.Contains("FUEGO", Comun.MainFormInstance.PaletasExternas)
        Assert.Equal({Color.Red.ToArgb, Color.Lime.ToArgb, Color.Blue.ToArgb},
                     PaletaColor.DamePaleta("FUEGO", AlgoritmoFractal.MANDELBROT, False).Colores.Select(Function(C) C.ToArgb))
    End Sub

    <Fact>
    Public Sub EditorCargaUnaPaletaDejadaEnLaCarpeta()
        ' Una paleta personalizada de rojo a azul dejada en FF/Palettes con su nombre en minúsculas.
        Dim Rojo As String = Rutas.CarpetaPaletasFF & "\Rojo.F2CC"
        File.WriteAllText(Rojo, "#FF,00,00;00,00,FF" & vbCrLf & "0;1" & vbTab & "FF,00,00;00,00,FF")
        Creados.Add(Rojo)
        Using Archivo As New FRMArchivo
            Archivo.BuscarArchivosPaleta()
        End Using
        ' Cargar del editor: la paleta elegida pasa al degradado que Probar pone en el lienzo.
        Dim Editor As FRMPaletas = Global.FFExplorer.My.MyProject.Forms.FRMPaletas
        Dim H = Editor.Handle
        Editor.CBPaletas.SelectedItem = """Rojo"
        Assert.Equal({Color.Red.ToArgb, Color.Blue.ToArgb}, Editor.MezcladorColor.Colors.Select(Function(C) C.ToArgb))
    End Sub

    <Fact>
    Public Sub UnTemaDeUnSoloColorNoSeLista()
        ' Con un color las posiciones salen NaN y el pincel del degradado lanzaba al elegir el tema.
        Directory.CreateDirectory(Rutas.CarpetaTemasFF)
        Dim Uno As String = Rutas.CarpetaTemasFF & "\UNO.F2CS"
        File.WriteAllText(Uno, "#FF,00,00")
        Creados.Add(Uno)
        Using Editor As New FRMPaletas
            Editor.BuscaArchivosTema()
            Assert.DoesNotContain("UNO", Editor.CBTemas.Items.Cast(Of String))
        End Using
    End Sub

    <Fact>
    Public Sub CaleidoscopioUsaLaImagenElegida()
        Using Caleidoscopio As New FRMCaleidoscopio
            GetType(FRMCaleidoscopio).GetField("RutaImagen", Privado).SetValue(Caleidoscopio, ImagenElegida())
            Caleidoscopio.RBFractal.Checked = False
            Caleidoscopio.RBImagen.Checked = True
            Caleidoscopio.ConfiguraFormulario(ModoConfiguracionFormularios.ACTUALIZADO)
            Dim Imagen = CType(GetType(FRMCaleidoscopio).GetField("MBImagenOriginal", Privado).GetValue(Caleidoscopio), Bitmap)
            Assert.Equal(New Size(77, 55), Imagen.Size)
        End Using
    End Sub

    <Fact>
    Public Sub AgregadoUsaLaImagenElegidaComoSemilla()
        Using Agregado As New FRMAgregado
            GetType(FRMAgregado).GetField("RutaImagen", Privado).SetValue(Agregado, ImagenElegida())
            Agregado.CreateControl()
            Dim H = Agregado.Handle
            Agregado.RBImagen.Checked = True
            Dim Semilla = CType(GetType(FRMAgregado).GetField("MBSemilla", Privado).GetValue(Agregado), Bitmap)
            Assert.Equal(New Size(77, 55), Semilla.Size)
        End Using
    End Sub

    <Fact>
    Public Sub AgregadoBuscaElBordeDesdeUnContactoEnElCentro()
        ' Una partícula a la derecha del centro (10, 10) cuyo rayo toca la semilla justo en el centro:
        ' el color Borde busca el borde del lienzo de 21 x 21 por ese rayo, hacia la derecha. Sin
        ' dirección la búsqueda no acabaría; al cerrar el lienzo, el bucle sale con un error.
        Using Agregado As New FRMAgregado, Lienzo As New Bitmap(21, 21)
            Dim Busqueda = Task.Run(Function() GetType(FRMAgregado).GetMethod("BuscaBorde", Privado).Invoke(Agregado,
                {New PointF(10, 10), New Point(10, 10), Lienzo, TiposColoracionAgregado.BORDE, New PointF(14, 10)}))
            Assert.True(Busqueda.Wait(5000))
            Assert.Equal(New Point(22, 10), Busqueda.Result)
        End Using
    End Sub

    <Fact>
    Public Sub AsistenteCopiaPatronesEImagenesDeUnaInstalacionAnterior()
        ' Instalación 8.2: ejecutable con los datos de versión que el asistente acepta, un patrón en
        ' FF\Patrones y una imagen en Usuario\Imagenes. Esta instalación ya tiene otra imagen con
        ' ese nombre, así que el asistente pregunta si la reemplaza.
        Dim Vieja As String = Path.Combine(Carpeta, "Vieja")
        Dim Nombre As String = Path.GetFileNameWithoutExtension(Carpeta)
        Directory.CreateDirectory(Path.Combine(Vieja, "FF", "Patrones"))
        Directory.CreateDirectory(Path.Combine(Vieja, "Usuario", "Imagenes"))
        File.WriteAllBytes(Path.Combine(Vieja, "FF", "Patrones", Nombre & ".png"), {1, 2, 3})
        File.WriteAllBytes(Path.Combine(Vieja, "Usuario", "Imagenes", Nombre & ".png"), {4, 5, 6})
        GuardaEjecutable82(Vieja)
        Dim Patron As String = Rutas.CarpetaPatronesFF & "\" & Nombre & ".png"
        Dim Imagen As String = Rutas.CarpetaImagenesUsuario & "\" & Nombre & ".png"
        Creados.AddRange({Patron, Imagen})
        Directory.CreateDirectory(Rutas.CarpetaImagenesUsuario)
        File.WriteAllBytes(Imagen, {9})

        Using Asistente As New DLGAsistenteImportacion
            Asistente.Show()
            Asistente.OFDVersion.InitialDirectory = Vieja ' Mono abriría la última carpeta de su diálogo, que puede no existir ya.
            ConDialogos(Sub() GetType(DLGAsistenteImportacion).GetMethod("BTNExaminar_Click", Privado).Invoke(Asistente, {Nothing, EventArgs.Empty}),
                        Path.Combine(Vieja, "FFExplorer.exe"))
            Asistente.RBTodo.Checked = True
            ConDialogos(Sub() GetType(DLGAsistenteImportacion).GetMethod("BTNImportar_Click", Privado).Invoke(Asistente, {Nothing, EventArgs.Empty}))
        End Using
        Assert.Equal({1, 2, 3}, File.ReadAllBytes(Patron).Select(Function(B) CInt(B)))
        Assert.Equal({4, 5, 6}, File.ReadAllBytes(Imagen).Select(Function(B) CInt(B)))
    End Sub

    ' Guarda en Vieja un FFExplorer.exe de la versión 8.2, como el de una instalación anterior.
    Private Shared Sub GuardaEjecutable82(Vieja As String)
        Dim Ejecutable = AppDomain.CurrentDomain.DefineDynamicAssembly(New AssemblyName("Vieja"), AssemblyBuilderAccess.Save, Vieja)
        For Each Dato In {(GetType(AssemblyTitleAttribute), "FFExplorer"), (GetType(AssemblyCompanyAttribute), "GarvoTix"),
                          (GetType(AssemblyFileVersionAttribute), "8.2.0.0"), (GetType(AssemblyInformationalVersionAttribute), "8.2.0.0")}
            Ejecutable.SetCustomAttribute(New CustomAttributeBuilder(Dato.Item1.GetConstructor({GetType(String)}), {Dato.Item2}))
        Next
        Ejecutable.DefineDynamicModule("FFExplorer.exe", "FFExplorer.exe")
        Ejecutable.DefineVersionInfoResource()
        Ejecutable.Save("FFExplorer.exe")
    End Sub

    <Fact>
    Public Sub AsistenteRespetaElNoATodoDeUnTipoTrasElSiATodoDeOtro()
        ' Instalación 8.2 con una imagen y dos PDF que esta instalación ya tiene. A la imagen se
        ' responde Sí a todo (Retry) y al primer PDF No a todo (Ignore): el segundo PDF tampoco
        ' se reemplaza, aunque las imágenes se incluyan todas.
        Dim Vieja As String = Path.Combine(Carpeta, "Vieja")
        Dim Nombre As String = Path.GetFileNameWithoutExtension(Carpeta)
        Directory.CreateDirectory(Path.Combine(Vieja, "Usuario", "Imagenes"))
        Directory.CreateDirectory(Path.Combine(Vieja, "FF", "Documentacion"))
        File.WriteAllBytes(Path.Combine(Vieja, "Usuario", "Imagenes", Nombre & ".png"), {4, 5, 6})
        For Each Letra In {"a", "b"}
            File.WriteAllBytes(Path.Combine(Vieja, "FF", "Documentacion", Nombre & Letra & ".pdf"), {1, 2, 3})
        Next
        GuardaEjecutable82(Vieja)
        Dim Imagen As String = Rutas.CarpetaImagenesUsuario & "\" & Nombre & ".png"
        Dim PDFs As String() = {Rutas.CarpetaDocumentacionFF & "\" & Nombre & "a.pdf", Rutas.CarpetaDocumentacionFF & "\" & Nombre & "b.pdf"}
        Directory.CreateDirectory(Rutas.CarpetaImagenesUsuario)
        Directory.CreateDirectory(Rutas.CarpetaDocumentacionFF)
        For Each Archivo In PDFs.Append(Imagen)
            Creados.Add(Archivo)
            File.WriteAllBytes(Archivo, {9})
        Next

        Dim Respuestas As New Queue(Of DialogResult)({DialogResult.Retry, DialogResult.Ignore})
        Dim Respondidos As New List(Of Form)
        Using Asistente As New DLGAsistenteImportacion
            Asistente.Show()
            Asistente.OFDVersion.InitialDirectory = Vieja
            ConDialogos(Sub() GetType(DLGAsistenteImportacion).GetMethod("BTNExaminar_Click", Privado).Invoke(Asistente, {Nothing, EventArgs.Empty}),
                        Path.Combine(Vieja, "FFExplorer.exe"))
            Asistente.RBTodo.Checked = True
            Using Reloj As New Timer With {.Interval = 100}
                AddHandler Reloj.Tick, Sub()
                                           For Each F In Application.OpenForms.OfType(Of DLGMensajes).Where(Function(X) Not Respondidos.Contains(X)).ToList()
                                               Respondidos.Add(F)
                                               If F.Modal Then F.DialogResult = If(Respuestas.Count > 0, Respuestas.Dequeue(), DialogResult.Yes) Else F.Close()
                                           Next
                                       End Sub
                Reloj.Start()
                GetType(DLGAsistenteImportacion).GetMethod("BTNImportar_Click", Privado).Invoke(Asistente, {Nothing, EventArgs.Empty})
            End Using
        End Using
        Assert.Empty(Respuestas)
        Assert.Equal({4, 5, 6}, File.ReadAllBytes(Imagen).Select(Function(B) CInt(B)))
        For Each PDF In PDFs
            Assert.Equal({9}, File.ReadAllBytes(PDF).Select(Function(B) CInt(B)))
        Next
    End Sub

End Class
