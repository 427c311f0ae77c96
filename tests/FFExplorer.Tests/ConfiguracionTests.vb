Imports System.Globalization
Imports System.Reflection
Imports Xunit
Imports FFExplorer

Public Class ConfiguracionTests

    ' Ventana principal nueva, sin cargar, con la línea de inicio dada.
    Private Shared Sub NuevaVentanaPrincipal(Linea As String)
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(Rutas.ArchivoConfiguracionInicialFF))
        Comun.MainFormInstance = New MDIPrincipal With {.ComandoInicio = Linea}
    End Sub

    ' Línea que escribe el botón Guardar de los ajustes de inicio.
    Private Shared Function GuardaAjustes(Optional Idioma As Integer = 0, Optional Hilos As Integer = -1) As String
        Try
            Using Ajustes As New DLGConfiguracion
                Ajustes.Show()
                Ajustes.CBIdioma.SelectedIndex = Idioma
                If Hilos >= 0 Then Ajustes.CBNumeroSubprocesos.SelectedIndex = Hilos
                Ajustes.BTNGuardar.PerformClick()
            End Using
            Return IO.File.ReadAllText(Rutas.ArchivoConfiguracionInicialFF).Trim
        Finally
            IO.File.Delete(Rutas.ArchivoConfiguracionInicialFF)
        End Try
    End Function

    ' Español y un hilo: la línea guardada lleva "#ES" pegado a "/SP01", y el arranque siguiente
    ' tiene que seguir encontrando "/SP01".
    <Fact>
    Public Sub ElIdiomaNoOcultaElNumeroDeHilos()
        NuevaVentanaPrincipal("")
        Dim Linea As String = GuardaAjustes(1, 0)
        Assert.Contains("/SP01#ES", Linea)
        NuevaVentanaPrincipal(Linea)
        Assert.True(Comun.MainFormInstance.BuscarParametroInicio("/SP01"))
    End Sub

    ' Quitar el refresco por defecto quita "/R" y deja "/RA133" y la clave del primer lienzo.
    <Fact>
    Public Sub QuitarElRefrescoDejaLaRelacionDeAspecto()
        NuevaVentanaPrincipal("/RA133/R/N ~julia")
        Comun.MainFormInstance.SubmenuActivarRefrescoDeImagenPorDefecto.Checked = True
        Try
            Comun.MainFormInstance.SubmenuActivarRefrescoDeImagenPorDefecto.PerformClick()
        Finally
            IO.File.Delete(Rutas.ArchivoConfiguracionInicialFF)
        End Try
        Assert.Equal("/RA133/N ~julia", Comun.MainFormInstance.ComandoInicio)
    End Sub

    ' Refresco y cálculo paralelo por defecto se excluyen también en la línea guardada: marcar uno
    ' (con Sí) quita el otro de la línea de inicio.
    <Fact>
    Public Sub RefrescoYParaleloPorDefectoSeExcluyenEnLaLinea()
        NuevaVentanaPrincipal("/PF")
        Comun.MainFormInstance.SubmenuActivarCalculoParaleloPorDefecto.Checked = True
        Try
            BibliotecasTests.ConDialogos(AddressOf Comun.MainFormInstance.SubmenuActivarRefrescoDeImagenPorDefecto.PerformClick)
            Assert.Equal("/R", Comun.MainFormInstance.ComandoInicio)
            BibliotecasTests.ConDialogos(AddressOf Comun.MainFormInstance.SubmenuActivarCalculoParaleloPorDefecto.PerformClick)
            Assert.Equal("/PF", Comun.MainFormInstance.ComandoInicio)
        Finally
            IO.File.Delete(Rutas.ArchivoConfiguracionInicialFF)
        End Try
    End Sub

    ' La relación de aspecto 4:3 por defecto queda marcada y el Guardar de los ajustes de inicio,
    ' que rehace la línea a partir de las marcas, la conserva.
    <Fact>
    Public Sub LaRelacionDeAspectoElegidaQuedaMarcadaYSeGuarda()
        NuevaVentanaPrincipal("")
        Try
            Comun.MainFormInstance.SubmenuAjustarRATelevisionPorDefecto.PerformClick()
        Finally
            IO.File.Delete(Rutas.ArchivoConfiguracionInicialFF)
        End Try
        Assert.True(Comun.MainFormInstance.SubmenuAjustarRATelevisionPorDefecto.Checked)
        Assert.Contains("/RA133", GuardaAjustes())
    End Sub

    ' Un arranque con /I cuyo asistente importa el FF\EFF.F2I de una instalación anterior sobre
    ' FF\FFE.F2I: al retirar luego el /I (como MDIPrincipal_Shown) queda la línea importada.
    <Fact>
    Public Sub RetirarElAsistenteConservaLosAjustesImportados()
        Dim Vieja As String = IO.Path.Combine(IO.Path.GetTempPath(), "FFEVieja" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(IO.Path.Combine(Vieja, "FF"))
        IO.File.WriteAllText(IO.Path.Combine(Vieja, "FF", "EFF.F2I"), "/SP04" & vbCrLf)
        NuevaVentanaPrincipal("/I")
        IO.File.WriteAllText(Rutas.ArchivoConfiguracionInicialFF, "/I")
        Try
            Using Asistente As New DLGAsistenteImportacion, Ajustes As New DLGConfiguracion
                Asistente.Show()
                Asistente.TXTRuta.Text = Vieja & IO.Path.DirectorySeparatorChar
                Asistente.LVDatosAplicacion.Items.Add("FF\").SubItems.Add("EFF.F2I")
                Asistente.PDatos.Visible = True ' Como tras Examinar: Mono no da la selección de una lista oculta.
                Asistente.LVDatosAplicacion.Items(0).Selected = True
                BibliotecasTests.ConDialogos(Sub() GetType(DLGAsistenteImportacion).GetMethod("BTNImportar_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Asistente, {Nothing, EventArgs.Empty}))
                Ajustes.RegistrarParametro(False, "/I")
            End Using
            Assert.Equal("/SP04", IO.File.ReadAllText(Rutas.ArchivoConfiguracionInicialFF).Trim)
        Finally
            IO.File.Delete(Rutas.ArchivoConfiguracionInicialFF)
            IO.Directory.Delete(Vieja, True)
        End Try
    End Sub

    ' El asistente empieza recogido con Examinar a la vista; elegir el ejecutable de una instalación
    ' anterior ("FFExplorer" de GarvoTix, con FF\EFF.F2I) lo despliega con la lista e Importar.
    <Fact>
    Public Sub ElAsistenteMuestraExaminarYDespuesLaLista()
        Dim Vieja As String = IO.Path.Combine(IO.Path.GetTempPath(), "FFEVieja" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(IO.Path.Combine(Vieja, "FF"))
        IO.File.WriteAllText(IO.Path.Combine(Vieja, "FF", "EFF.F2I"), "/SP04")
        Dim Ejecutable = AppDomain.CurrentDomain.DefineDynamicAssembly(New AssemblyName("Vieja"), Emit.AssemblyBuilderAccess.Save, Vieja)
        Ejecutable.SetCustomAttribute(New Emit.CustomAttributeBuilder(GetType(AssemblyTitleAttribute).GetConstructor({GetType(String)}), {"FFExplorer"}))
        Ejecutable.SetCustomAttribute(New Emit.CustomAttributeBuilder(GetType(AssemblyCompanyAttribute).GetConstructor({GetType(String)}), {"GarvoTix"}))
        Ejecutable.DefineVersionInfoResource()
        Ejecutable.DefineDynamicModule("FFExplorer.exe", "FFExplorer.exe")
        Ejecutable.Save("FFExplorer.exe")
        Try
            Using Asistente As New DLGAsistenteImportacion
                Asistente.Show()
                Assert.True(Asistente.ClientRectangle.Contains(Asistente.TLPBotones.Bounds))
                Asistente.OFDVersion.InitialDirectory = Vieja
                BibliotecasTests.ConDialogos(AddressOf Asistente.BTNExaminar.PerformClick, IO.Path.Combine(Vieja, "FFExplorer.exe"))
                Assert.True(Asistente.PDatos.Visible AndAlso Asistente.BTNImportar.Visible)
                Assert.True(Asistente.ClientRectangle.Contains(Asistente.BTNImportar.Bounds))
                Assert.True(Asistente.ClientRectangle.Contains(Asistente.TLPBotones.Bounds))
            End Using
        Finally
            IO.Directory.Delete(Vieja, True)
        End Try
    End Sub

    ' Intro con el nombre vacío no renombra: el diálogo sigue abierto y se cancela.
    <Fact>
    Public Sub IntroConElNombreVacioNoRenombra()
        NuevaVentanaPrincipal("")
        Dim Punto As New ParametrosPortables()
        Punto.Informacion.NombreParametros = "PUNTO" : Punto.Informacion.MiniaturaFractalB64 = Nothing
        Comun.MainFormInstance.RegistroParametros = {Punto}
        Dim Temporizador As New Timer With {.Interval = 100}
        AddHandler Temporizador.Tick,
            Sub()
                Dim Dialogo = Application.OpenForms.OfType(Of DLGRenombrarParametros).FirstOrDefault
                If Dialogo Is Nothing OrElse Not Dialogo.Visible Then Return
                Temporizador.Stop()
                Dialogo.TXTNombreParametros.Clear()
                GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Dialogo.TXTNombreParametros, {New KeyPressEventArgs(ChrW(13))})
                If Dialogo.Visible Then Dialogo.BTNCancelar.PerformClick()
            End Sub
        Temporizador.Start()
        Using Dialogo As New DLGRenombrarParametros("PUNTO")
            Assert.Equal(DialogResult.Cancel, Dialogo.DialogResult)
        End Using
        Temporizador.Dispose()
    End Sub

    ' El gamma se aplica en el lienzo que se ve: lo que muestra la pantalla en (2, 2), un punto
    ' que escapa, es el píxel de la imagen corregida (en Mono no se ve un mapa de bits de 24 bits).
    <Fact>
    Public Sub ElGammaCambiadoSeVeEnElLienzo()
        Dim L As FRMLienzo = InicioTests.Arranca("")
        Dim Imagen As Bitmap = L.MBLienzo
        Dim Edicion As FRMEdicion = Global.FFExplorer.My.MyProject.Forms.FRMEdicion
        Edicion.HSBGamma.Value = If(Edicion.HSBGamma.Value = 150, 160, 150)
        Dim Limite As Date = Now.AddSeconds(5)
        Do Until L.MBLienzo IsNot Imagen OrElse Now > Limite
            Application.DoEvents()
        Loop
        Assert.NotSame(Imagen, L.MBLienzo)
        L.PBLienzo.Refresh()
        Dim Pantalla As New Bitmap(1, 1)
        Using G = Graphics.FromImage(Pantalla)
            G.CopyFromScreen(L.PBLienzo.PointToScreen(New Point(2, 2)), Point.Empty, New Size(1, 1))
        End Using
        Assert.Equal(L.MBLienzo.GetPixel(2, 2).ToArgb, Pantalla.GetPixel(0, 0).ToArgb)
    End Sub

End Class
