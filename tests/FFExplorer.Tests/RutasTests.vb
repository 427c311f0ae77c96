Imports System.Drawing.Imaging
Imports Xunit
Imports FFExplorer

Public Class RutasTests

    ' Tras el arranque, sin la pantalla de carga.
    Private Shared Sub PreparaArranque()
        Global.FFExplorer.My.SplashScreenProperties.SplashClosing = True
    End Sub

    ' Las imágenes de una tarea se guardan en User\Images\FFE-<id>, con la ruta que une FRMLienzo.CalculoImagen.
    <Fact>
    Public Sub LaImagenDeUnaTareaSeGuardaEnSuCarpeta()
        Dim Carpeta As New IO.DirectoryInfo(Rutas.CarpetaImagenesUsuario & "\FFE-RutasTests")
        Carpeta.Create()
        Try
            FRMArchivo.GuardaImagenEnArchivo(New Bitmap(8, 8), Carpeta.FullName & "\FFE-RutasTests-0000000.png", Nothing)
            Assert.True(IO.File.Exists(IO.Path.Combine(Carpeta.FullName, "FFE-RutasTests-0000000.png")))
        Finally
            Carpeta.Delete(True)
        End Try
    End Sub

    ' Un lienzo cerrado a medio calcular se hiberna en FF\Hibernations, y la lista de hibernaciones
    ' del arranque siguiente lo ofrece con la miniatura de su imagen.
    <Fact>
    Public Sub ElLienzoHibernadoSeOfreceConSuImagen()
        PreparaArranque()
        Dim Archivo As New IO.FileInfo(Rutas.CarpetaHibernacionesFF & "\RutasTests.F2ZH")
        Try
            Using Lienzo As New FRMLienzo With {.IdentificadorFRM = "RutasTests", .MBCalculo = New Bitmap(21, 21), .Interrupcion = 5},
                  Exportar As New FRMExportarParametros
                Using Ventana As New FRMArchivo
                    Ventana.AplicarAlgoritmo(Lienzo, Comun.MainFormInstance.SubmenuNuevoMandelbrot.Text)
                End Using
                Exportar.ExportarParametros(Lienzo, Enumeraciones.TipoExportacion.HIBERNAR_CIERRE_LIENZO, "", "")
            End Using
            Using Ventana As New FRMArchivo
                Ventana.BuscarArchivosHibernacion()
                Assert.True(Ventana.LVHibernaciones.Items.ContainsKey("RUTASTESTS.F2ZH"))
                Assert.True(Ventana.ILMiniaturasHibernaciones.Images.ContainsKey("RUTASTESTS.F2ZH"))
            End Using
        Finally
            Archivo.Refresh()
            If Archivo.Exists Then Archivo.Delete()
        End Try
    End Sub

    ' Un PNG importado como patrón queda en FF\Patterns, se lista con su miniatura guardada y la
    ' trampa lo carga por su nombre.
    <Fact>
    Public Sub ElPatronImportadoSeListaYSeDibujaComoTrampa()
        PreparaArranque()
        Dim Origen As String = IO.Path.Combine(IO.Path.GetTempPath(), "RutasTests.png")
        Using Imagen As New Bitmap(30, 20)
            Using G As Graphics = Graphics.FromImage(Imagen)
                G.Clear(Color.Red)
            End Using
            Imagen.Save(Origen, ImageFormat.Png)
        End Using
        Dim Miniaturas As New IO.DirectoryInfo(Rutas.CarpetaMiniaturasPatronesFF)
        Try
            Using Ventana As New FRMArchivo
                BibliotecasTests.ConDialogos(Sub() Ventana.ImportarPatrones({Origen}, "RutasTests"))
                Assert.True(Ventana.LVPatrones.Items.ContainsKey("RUTASTESTS.PNG"))
            End Using
            Assert.Single(Miniaturas.GetFiles("RUTASTESTS_PNG_*.F2B"))
            Dim Gestor As New GestorImagenes
            Assert.Equal(30, Gestor.ObtenerImagen("RUTASTESTS.PNG").Width)
            Gestor.DejarDeUsarImagen("RUTASTESTS.PNG")
        Finally
            IO.File.Delete(Origen)
            IO.File.Delete(Rutas.CarpetaPatronesFF & "\RUTASTESTS.PNG")
            For Each Miniatura In Miniaturas.GetFiles("RUTASTESTS_PNG_*.F2B")
                Miniatura.Delete()
            Next
        End Try
    End Sub

    ' El editor guarda la superfórmula en FF\Superformulas y la añade a la lista.
    <Fact>
    Public Sub LaSuperformulaGuardadaSeLista()
        PreparaArranque()
        Try
            Using Editor As New FRMSuperFormula
                Editor.Show()
                Editor.TXTNombre.Text = "RutasTests"
                Dim Guardar = GetType(FRMSuperFormula).GetMethod("BTNGuardar_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                BibliotecasTests.ConDialogos(Sub() Guardar.Invoke(Editor, {Nothing, EventArgs.Empty}))
            End Using
            Assert.True(New IO.FileInfo(Rutas.CarpetaSuperFormulasFF & "\RUTASTESTS.F2S").Exists)
            Assert.True(Global.FFExplorer.My.MyProject.Forms.FRMArchivo.LVSuperFormulas.Items.ContainsKey("RUTASTESTS"))
        Finally
            IO.File.Delete(Rutas.CarpetaSuperFormulasFF & "\RUTASTESTS.F2S")
        End Try
    End Sub

    ' El editor guarda la paleta "RutasDuna" en FF\Palettes con el nombre tal como se escribió, y
    ' su lista Cargar la elige por ese nombre.
    <Fact>
    Public Sub LaPaletaGuardadaSeEligePorSuNombre()
        PreparaArranque()
        IO.Directory.CreateDirectory(Rutas.CarpetaPaletasFF)
        Dim Editor As FRMPaletas = Global.FFExplorer.My.MyProject.Forms.FRMPaletas
        Try
            Editor.Show()
            Editor.MezcladorColor = New Drawing2D.ColorBlend With {.Colors = {Color.Red, Color.Blue}, .Positions = {0, 1}}
            Editor.HSBLongitud.Value = 4
            Editor.TXTNombrePaleta.Text = "RutasDuna"
            Dim Guardar = GetType(FRMPaletas).GetMethod("BTNGuardar_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            BibliotecasTests.ConDialogos(Sub() Guardar.Invoke(Editor, {Nothing, EventArgs.Empty}))
            Assert.Equal("""RutasDuna", Editor.CBPaletas.SelectedItem)
        Finally
            Editor.Hide()
            IO.File.Delete(Rutas.CarpetaPaletasFF & "\RutasDuna.F2CC")
            Global.FFExplorer.My.MyProject.Forms.FRMArchivo.BuscarArchivosPaleta()
        End Try
    End Sub

    ' Un archivo de fórmula en otra carpeta, cifrado como lo guarda el editor: la fórmula de
    ' Mandelbrot con el nombre "Rutas formula", la clasificación Clase y el bucle Bucle.
    Private Shared Function FormulaDeOtraCarpeta(Optional Clase As String = "Mine", Optional Bucle As String = "Z = Z * Z + C") As String
        Dim Ruta As String = IO.Path.Combine(IO.Path.GetTempPath(), "RutasFormula.F2F")
        Dim JSON As String = Replace(Replace(Global.FFExplorer.My.Resources.Resources.JSON_FORMULA_001_MANDELBROT,
                                             """_Nombre"":""MANDELBROT""", """_Nombre"":""Rutas formula"""), """Clasificacion"":""MANDELBROT""", """Clasificacion"":""" & Clase & """")
        JSON = Replace(JSON, "Z = Z * Z + C", Bucle)
        Dim Linea As String = Criptografia.CambiaTerminacionB64(Criptografia.Cifrado(True, JSON, Nothing, Nothing, Criptografia.Codificacion.B64), True)
        IO.File.WriteAllText(Ruta, Linea & Criptografia.ObtieneHashDeCadena(Linea, Criptografia.Codificacion.B64) & vbNewLine)
        Return Ruta
    End Function

    ' Una fórmula que aún no está instalada se importa desde otra carpeta: pasa por FF\Temp,
    ' compila, queda en FF\Formulas con el nombre en su caso, como la guarda el editor, y se
    ' lista; Borrar fórmula la encuentra y la quita del disco y de la lista.
    <Fact>
    Public Sub LaFormulaDeOtraCarpetaSeImportaSeListaYSeBorra()
        PreparaArranque()
        IO.Directory.CreateDirectory(Rutas.CarpetaLibrerias) ' La crea la compilación del programa.
        Dim Origen As String = FormulaDeOtraCarpeta()
        Dim Instalada As String = Rutas.CarpetaFormulasFF & "\Mine_Rutasformula.F2F"
        Dim Archivo As FRMArchivo = Global.FFExplorer.My.MyProject.Forms.FRMArchivo
        Try
            BibliotecasTests.ConDialogos(Sub() Archivo.ImportarFormulas({Origen}))
            Assert.True(IO.File.Exists(Instalada))
            Assert.True(Archivo.LVFormulas.Items.ContainsKey("Rutas formula"))
            BibliotecasTests.ConDialogos(Sub() Archivo.BorrarFormula("Rutas formula", True))
            Assert.False(IO.File.Exists(Instalada))
            Assert.False(Archivo.LVFormulas.Items.ContainsKey("Rutas formula"))
        Finally
            IO.File.Delete(Origen)
            IO.File.Delete(Instalada)
            BibliotecasTests.ConDialogos(AddressOf Archivo.BuscarArchivosFormula)
        End Try
    End Sub

    ' Un archivo de fórmula con otro nombre, o con el suyo en mayúsculas como lo dejaba una importación,
    ' toma al compilar el suyo en su caso; otra copia con un
    ' nombre antiguo, como la copia el asistente de importación, no lo pierde en las compilaciones
    ' siguientes; y una importación de la misma fórmula en otra clasificación lo sustituye tras el Sí.
    <Fact>
    Public Sub LaFormulaRenombradaAlCompilarLaSustituyeUnaImportacion()
        PreparaArranque()
        IO.Directory.CreateDirectory(Rutas.CarpetaLibrerias)
        IO.Directory.CreateDirectory(Rutas.CarpetaFormulasFF)
        Dim Archivo As FRMArchivo = Global.FFExplorer.My.MyProject.Forms.FRMArchivo
        Dim Propia As String = Rutas.CarpetaFormulasFF & "\Mine_Rutasformula.F2F", Importada As String = Rutas.CarpetaFormulasFF & "\Otra_Rutasformula.F2F"
        IO.File.Move(FormulaDeOtraCarpeta(), Rutas.CarpetaFormulasFF & "\MINE_RUTASFORMULA.F2F")
        Dim Origen As String = FormulaDeOtraCarpeta("Otra")
        Try
            BibliotecasTests.ConDialogos(AddressOf Archivo.BuscarArchivosFormula)
            Assert.True(IO.File.Exists(Propia))
            IO.File.Copy(Propia, Rutas.CarpetaFormulasFF & "\ANTIGUA.F2F")
            BibliotecasTests.ConDialogos(AddressOf Archivo.BuscarArchivosFormula)
            BibliotecasTests.ConDialogos(AddressOf Archivo.BuscarArchivosFormula)
            Assert.True(IO.File.Exists(Propia))
            BibliotecasTests.ConDialogos(Sub() Archivo.ImportarFormulas({Origen}))
            Assert.False(IO.File.Exists(Propia))
            Assert.True(IO.File.Exists(Importada))
        Finally
            IO.File.Delete(Origen)
            IO.File.Delete(Propia)
            IO.File.Delete(Importada)
            IO.File.Delete(Rutas.CarpetaFormulasDuplicadasFF & "\Mine_Rutasformula.F2F")
            BibliotecasTests.ConDialogos(AddressOf Archivo.BuscarArchivosFormula)
        End Try
    End Sub

    ' Si la fórmula importada con el nombre de una instalada no compila tras el Sí, la instalada
    ' sigue en su archivo.
    <Fact>
    Public Sub LaFormulaQueNoCompilaNoBorraLaInstaladaConSuNombre()
        PreparaArranque()
        IO.Directory.CreateDirectory(Rutas.CarpetaLibrerias)
        IO.Directory.CreateDirectory(Rutas.CarpetaFormulasFF)
        Dim Archivo As FRMArchivo = Global.FFExplorer.My.MyProject.Forms.FRMArchivo
        Dim Propia As String = Rutas.CarpetaFormulasFF & "\Mine_Rutasformula.F2F", Importada As String = Rutas.CarpetaFormulasFF & "\Otra_Rutasformula.F2F"
        IO.File.Move(FormulaDeOtraCarpeta(), Propia)
        Dim Origen As String = FormulaDeOtraCarpeta("Otra", "Z = Z * Z + NoDeclarada")
        Try
            BibliotecasTests.ConDialogos(AddressOf Archivo.BuscarArchivosFormula)
            BibliotecasTests.ConDialogos(Sub() Archivo.ImportarFormulas({Origen}))
            Assert.True(IO.File.Exists(Propia))
            Assert.False(IO.File.Exists(Importada))
        Finally
            IO.File.Delete(Origen)
            IO.File.Delete(Propia)
            IO.File.Delete(Importada)
            BibliotecasTests.ConDialogos(AddressOf Archivo.BuscarArchivosFormula)
        End Try
    End Sub

    ' La confirmación de la importación encabeza cada parte de la fórmula con el rótulo del
    ' editor sin su número ("1.- ") ni sus dos puntos.
    <Fact>
    Public Sub LaConfirmacionDeLaImportacionMuestraLosRotulosEnteros()
        PreparaArranque()
        Dim Origen As String = FormulaDeOtraCarpeta()
        Dim Confirmacion As String = Nothing
        Using Reloj As New Timer With {.Interval = 100}
            AddHandler Reloj.Tick, Sub()
                                       For Each Dialogo In Application.OpenForms.OfType(Of DLGMensajesFormula).ToList
                                           Confirmacion = CStr(GetType(DLGMensajesFormula).GetField("Informacion", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Dialogo))
                                           Dialogo.DialogResult = DialogResult.No
                                       Next
                                   End Sub
            Reloj.Start()
            Global.FFExplorer.My.MyProject.Forms.FRMArchivo.ImportarFormulas({Origen})
        End Using
        IO.File.Delete(Origen)
        For Each Rotulo In {"Variables", "Previous operations", "Escape conditions", "Loop operations", "Later operations", "Notes"}
            Assert.Contains(vbNewLine & Rotulo & vbNewLine, vbNewLine & Confirmacion)
        Next
    End Sub

    ' Una hibernación reanudada desde el menú se ve con su imagen mientras acaba el cálculo: el
    ' lienzo se muestra antes de seguir calculando, y su imagen es de 32 bits, que el PictureBox de
    ' Mono dibuja (una de 24 bits queda en negro).
    <Fact>
    Public Sub LaHibernacionReanudadaSeMuestraConSuImagen()
        Dim Archivo As New IO.FileInfo(Rutas.CarpetaHibernacionesFF & "\RutasReanudar.F2ZH")
        Try
            Dim Lienzo As FRMLienzo = InicioTests.Arranca("")
            Dim Identificador As String = Lienzo.IdentificadorFRM
            Lienzo.IdentificadorFRM = "RutasReanudar" : Lienzo.Interrupcion = Lienzo.MBCalculo.Width \ 2
            Using Exportar As New FRMExportarParametros
                Exportar.ExportarParametros(Lienzo, Enumeraciones.TipoExportacion.HIBERNAR_CIERRE_LIENZO, "", "")
            End Using
            Lienzo.IdentificadorFRM = Identificador
            Global.FFExplorer.My.MyProject.Forms.FRMArchivo.BuscarArchivosHibernacion()
            Dim Entrada As ToolStripItem = Comun.MainFormInstance.SubmenuReanudarHibernacion.DropDown.Items.Cast(Of ToolStripItem).First(Function(I) I.Name.ToUpper = "RUTASREANUDAR.F2ZH")
            BibliotecasTests.ConDialogos(Sub() Comun.MainFormInstance.EjecutaEventoReanudarHibernacion(Entrada, Nothing))
            Dim Reanudado As FRMLienzo = Comun.MainFormInstance.FRMActivo
            Assert.Equal("RutasReanudar", Reanudado.IdentificadorFRM)
            Assert.True(Reanudado.Visible AndAlso Reanudado.Interrupcion > 0)
            Assert.Equal(PixelFormat.Format32bppArgb, Reanudado.PBLienzo.Image.PixelFormat)
            Dim Limite As Date = Now.AddSeconds(30)
            BibliotecasTests.ConDialogos(Sub()
                                 Do
                                     Application.DoEvents()
                                 Loop Until (Reanudado.Interrupcion = 0 AndAlso Not Reanudado.CalculandoFractal) OrElse Now > Limite
                             End Sub)
        Finally
            Archivo.Refresh()
            If Archivo.Exists Then Archivo.Delete()
        End Try
    End Sub

    ' Una línea del archivo de puntos firmada y descifrable que no es un punto (de otra versión o
    ' dañada) se salta al leer el archivo en el arranque: el punto guardado tras ella se lista.
    <Fact>
    Public Sub ElPuntoGuardadoSeListaTrasUnaLineaQueNoEsUnPunto()
        PreparaArranque()
        Dim Archivo As FRMArchivo = Global.FFExplorer.My.MyProject.Forms.FRMArchivo
        Dim Ruta As String = Rutas.ArchivoParametrosFF
        Dim Anterior As Byte() = If(IO.File.Exists(Ruta), IO.File.ReadAllBytes(Ruta), Nothing)
        Dim Miniatura As String
        Using Imagen As New Bitmap(24, 24), Flujo As New IO.MemoryStream
            Imagen.Save(Flujo, ImageFormat.Png)
            Miniatura = Convert.ToBase64String(Flujo.ToArray)
        End Using
        Dim Punto As String = Replace(Replace(Global.FFExplorer.My.Resources.Resources.JSON_MANDELBROT, """###""", """" & Miniatura & """"),
                                      """NombreParametros"":""MANDELBROT""", """NombreParametros"":""RutasPunto""")
        Dim Lineas As String = ""
        For Each Texto In {"Parametros", Punto}
            Dim Linea As String = Criptografia.CambiaTerminacionB64(Criptografia.Cifrado(True, Texto, Nothing, Nothing, Criptografia.Codificacion.B64), True)
            Lineas &= Linea & Criptografia.ObtieneHashDeCadena(Linea, Criptografia.Codificacion.B64) & vbNewLine
        Next
        Try
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(New IO.FileInfo(Ruta).FullName))
            IO.File.WriteAllText(Ruta, Lineas)
            Archivo.LeerArchivoParametros()
            Assert.Equal({"RutasPunto"}, Comun.MainFormInstance.RegistroParametros.Select(Function(P) P.Informacion.NombreParametros))
            Assert.True(Archivo.LVParametrosRegistrados.Items.ContainsKey("RutasPunto"))
        Finally
            If Anterior Is Nothing Then IO.File.Delete(Ruta) Else IO.File.WriteAllBytes(Ruta, Anterior)
        End Try
    End Sub

    ' Unos parámetros dados sin miniatura (texto vacío) se registran: se listan, y su línea del
    ' archivo de puntos se lee de nuevo en el arranque siguiente.
    <Fact>
    Public Sub LosParametrosSinMiniaturaSeRegistran()
        InicioTests.Arranca("")
        Dim Archivo As FRMArchivo = Global.FFExplorer.My.MyProject.Forms.FRMArchivo
        Dim Ruta As String = Rutas.ArchivoParametrosFF
        Dim Anterior As Byte() = If(IO.File.Exists(Ruta), IO.File.ReadAllBytes(Ruta), Nothing)
        Dim Punto As ParametrosPortables = Serializador.DeserializaParametrosPortables(Replace(Global.FFExplorer.My.Resources.Resources.JSON_MANDELBROT, """###""", """"""))
        Try
            Archivo.RegistrarParametros("RutasSinMiniatura", False, Punto)
            Assert.True(Archivo.LVParametrosRegistrados.Items.ContainsKey("RutasSinMiniatura"))
            Archivo.LeerArchivoParametros()
            Assert.True(Archivo.LVParametrosRegistrados.Items.ContainsKey("RutasSinMiniatura"))
        Finally
            If Anterior Is Nothing Then IO.File.Delete(Ruta) Else IO.File.WriteAllBytes(Ruta, Anterior)
            Archivo.LeerArchivoParametros()
        End Try
    End Sub

End Class
