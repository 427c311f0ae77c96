Imports Xunit

Public Class FormulariosTests

    ' Entradas de algoritmo del menú, recorridas como FRMArchivo.ObtenerAlgoritmosMenu.
    Private Shared Function EntradasDeAlgoritmo(Menu As ToolStripMenuItem) As List(Of ToolStripMenuItem)
        Dim Entradas As New List(Of ToolStripMenuItem)
        For Each Item In Menu.DropDownItems.OfType(Of ToolStripMenuItem)()
            If Item.HasDropDownItems Then
                Entradas.AddRange(EntradasDeAlgoritmo(Item))
            ElseIf Not String.IsNullOrEmpty(CStr(Item.Tag)) Then
                Entradas.Add(Item)
            End If
        Next
        Return Entradas
    End Function

    <Fact>
    Public Sub FormulariosDelArranqueSeCreanYSeMuestran()
        Using Splash As New SSCarga()
            Splash.Show()
            Application.DoEvents()
            ' Load deja este indicador en False si falla antes de ajustarse a la imagen de fondo.
            Assert.True(Global.FFExplorer.My.SplashScreenProperties.SplashLoadFinished)
            Assert.Equal(Splash.BackgroundImage.Size, Splash.ClientSize)
        End Using
        Using Lienzo As New FRMLienzo()
            Assert.NotNull(Lienzo.Icon)
        End Using
        For Each Tipo In {GetType(FRMArchivo), GetType(FRMParametros), GetType(FRMEdicion), GetType(DLGConfiguracion),
                          GetType(DLGSelector), GetType(FRMFormula), GetType(DLGAcercaDe), GetType(FRMPaletas), GetType(FRMTrampa),
                          GetType(FRMAgregado), GetType(FRMRuido), GetType(FRMDiagrama), GetType(FRMRiemann), GetType(FRMMapaJulias),
                          GetType(FRMCaleidoscopio), GetType(FRMExportarParametros), GetType(FRMImportarParametros),
                          GetType(FRMTamaño), GetType(FRMTareas), GetType(FRMInformacion), GetType(FRMOpciones)}
            Using Ventana = CType(Activator.CreateInstance(Tipo), Form)
                If Not Tipo.Name.StartsWith("DLG") Then Ventana.MdiParent = Comun.MainFormInstance
                Ventana.Show()
                Application.DoEvents()
                ' Mono cierra la ventana cuando su Load lanza una excepción.
                Assert.False(Ventana.IsDisposed, Tipo.Name)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub CadaEntradaDelMenuNuevoDaSuClaveDeCarga()
        ' Los textos del menú son claves de un StringDictionary: repetidos, este paso lanza. Una
        ' ventana principal nueva: la de otra prueba puede tener en el menú fórmulas compiladas.
        Comun.MainFormInstance = New MDIPrincipal()
        Dim Lineal As String = Comun.Recursos.GetString("General_Lineal", Comun.CIRecursos).ToLower
        Dim Puntos As String = Comun.Recursos.GetString("General_Puntos", Comun.CIRecursos).ToLower
        Dim Entradas = EntradasDeAlgoritmo(Comun.MainFormInstance.SubmenuNuevoTipo)
        Assert.NotEmpty(Entradas)
        For Each Entrada In Entradas
            Dim Clave As String = Diccionarios.DameClaveAlgoritmoCargaNombre(Entrada.Text)
            Dim Tipo As String = Split(CStr(Entrada.Tag), " = ")(0).ToLower
            ' Las fórmulas compiladas entran en el menú con su propia clave.
            If Clave.StartsWith("~formula") Then Continue For
            If Tipo = "ninguno" Then
                ' Los patrones lineales se reconocen por estas palabras (FRMArchivo.BuscarArchivosPatron.vb:484, FRMArchivo.InicializaControlesAlgoritmos.vb:100).
                Assert.StartsWith("~lineal", Clave)
                Assert.StartsWith(Lineal, Entrada.Text.ToLower)
                Assert.Equal(Clave.StartsWith("~linealaleatorio"), Entrada.Text.ToLower.Contains(Puntos))
            Else
                Assert.True(Clave = "~" & Tipo OrElse Clave = "~" & Tipo & "_a", Entrada.Name & " -> " & Clave)
            End If
            ' Las variantes aleatorias se distinguen por su texto (FRMArchivo.Hibernaciones.vb:399).
            Assert.Equal(Clave.EndsWith("_a") OrElse Clave.StartsWith("~linealaleatorio"), Entrada.Text.Contains("random"))
        Next
    End Sub

    <Fact>
    Public Sub LasListasTienenLosValoresQueElCodigoInterpreta()
        Using Tamaño As New FRMTamaño(), Agregado As New FRMAgregado(), Configuracion As New DLGConfiguracion()
            For Each Relacion In Agregado.CBRelacionesDeAspecto.Items
                Assert.NotNull(Tamaño.DameResoluciones(Relacion.ToString))
            Next
            ' DLGConfiguracion guarda la opción como /SPnn con Format(CInt(elemento), "00").
            For i = 0 To Configuracion.CBNumeroSubprocesos.Items.Count - 1
                Assert.Equal(i + 1, CInt(Configuracion.CBNumeroSubprocesos.Items(i)))
            Next
            Assert.Equal(Comun.Recursos.GetString("General_Iniciar", Comun.CIRecursos), Agregado.BTNIniciar.Text)
        End Using
        Using Edicion As New FRMEdicion()
            For Each Lista As IList In New IList() {Edicion.LBTrampas.Items, Edicion.LBFormas.Items, Edicion.CBFormasEscape.Items}
                Dim Tipos = Lista.Cast(Of Object).Select(Function(Nombre) Diccionarios.DameClaveTipoTrampaNombre(Nombre.ToString)).ToList
                Assert.Equal(Lista.Count, Tipos.Distinct.Count)
            Next
        End Using
        Using Parametros As New FRMParametros()
            Dim Claves = Comun.Recursos.GetResourceSet(Globalization.CultureInfo.InvariantCulture, True, True).Cast(Of DictionaryEntry).Select(Function(t) CStr(t.Key))
            For Each Clave In Claves.Where(Function(c) c.StartsWith("FRMParametros_IFS_"))
                Assert.Contains(Of String)(Comun.Recursos.GetString(Clave, Comun.CIRecursos), Parametros.CBSistemaFunciones.Items.Cast(Of String))
            Next
            Assert.Contains(Of String)(Comun.Recursos.GetString("FRMParametros_Secante", Comun.CIRecursos), Parametros.LBIRF.Items.Cast(Of String))
            Assert.Contains(Of String)(Comun.Recursos.GetString("FRMParametros_Logistica", Comun.CIRecursos), Parametros.LBBifurcacion.Items.Cast(Of String))
            Assert.Contains(Of String)(Comun.Recursos.GetString("FRMParametros_MutacionS", Comun.CIRecursos), Parametros.CBMetodoMB2D.Items.Cast(Of String))
        End Using
    End Sub

    ' Mono no lanza MdiChildActivate al cerrarse una ventana hija: el lienzo cerrado la hace correr al
    ' descartarse, y Exportar parámetros suelta su MBLienzo antes de volver a pintarse.
    <Fact>
    Public Sub CerrarElLienzoVaciaLaVistaPreviaDeExportarParametros()
        Dim Lienzo As FRMLienzo = InicioTests.Arranca("")
        Comun.MainFormInstance.SubmenuExportarParametros.PerformClick()
        Dim Exportar As FRMExportarParametros = Global.FFExplorer.My.MyProject.Forms.FRMExportarParametros
        Assert.Same(Lienzo.MBLienzo, Exportar.PBVistaPrevia.Image)
        Lienzo.Close()
        Assert.Null(Exportar.PBVistaPrevia.Image)
    End Sub

    ' Mono no lanza MdiChildActivate cuando un clic trae al frente una ventana hija: el clic llega al
    ' gestor interno de la ventana (MdiWindowManager.Activate), y el lienzo pulsado pasa a FRMActivo.
    <Fact>
    Public Sub ElLienzoTraidoAlFrenteConUnClicPasaASerElActivo()
        Dim Primero As FRMLienzo = InicioTests.Arranca("")
        Comun.MainFormInstance.SubmenuNuevo.PerformClick()
        Assert.NotSame(Primero, Comun.MainFormInstance.FRMActivo)
        Dim Privado = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim Gestor = GetType(Form).GetProperty("WindowManager", Privado).GetValue(Primero)
        Gestor.GetType().GetMethod("Activate", Privado).Invoke(Gestor, Nothing)
        Application.DoEvents()
        Assert.Same(Primero, Comun.MainFormInstance.ActiveMdiChild)
        Assert.Same(Primero, Comun.MainFormInstance.FRMActivo)
    End Sub

    ' Ventana > Cascada con el lienzo maximizado lo restaura y lo coloca: no lo minimiza.
    <Fact>
    Public Sub LaCascadaConElLienzoMaximizadoLoRestaura()
        Dim Lienzo As FRMLienzo = InicioTests.Arranca("")
        Lienzo.WindowState = FormWindowState.Maximized
        Comun.MainFormInstance.SubmenuCascada.PerformClick()
        Assert.Equal(FormWindowState.Normal, Lienzo.WindowState)
    End Sub

    ' Un clic en Cálculo durante el primer cálculo de cada lienzo que abre Ruta, que corre en su Load
    ' (Mono lanza MdiChildActivate a su vuelta), ofrece Pausa para ese lienzo, y Pausa lo para.
    Private Shared Sub PausaElPrimerCalculoDeLosLienzosNuevos(Ruta As Action)
        Dim Principal As MDIPrincipal = Comun.MainFormInstance, Previos = Principal.MdiChildren, Pausados As New List(Of FRMLienzo), Pausa As New List(Of Boolean)
        Using Reloj As New Timer With {.Interval = 1, .Enabled = True}
            AddHandler Reloj.Tick, Sub()
                                       Dim Nuevo = Principal.MdiChildren.OfType(Of FRMLienzo).FirstOrDefault(Function(L) L.CalculandoFractal AndAlso Not Previos.Contains(L) AndAlso Not Pausados.Contains(L))
                                       If Nuevo Is Nothing Then Exit Sub
                                       Principal.MenuCalculo.ShowDropDown()
                                       Pausa.Add(Principal.SubmenuPausarCalculo.Enabled AndAlso Principal.FRMActivo Is Nuevo)
                                       If Principal.SubmenuPausarCalculo.Enabled Then Principal.SubmenuPausarCalculo.PerformClick()
                                       Principal.MenuCalculo.HideDropDown()
                                       Pausados.Add(Nuevo)
                                   End Sub
            Ruta()
        End Using
        Assert.NotEmpty(Pausa)
        Assert.DoesNotContain(False, Pausa)
    End Sub

    ' Archivo > Nuevo lienzo y Nuevo fractal > un tipo pasan por el botón de nuevo lienzo de Archivo.
    <Fact>
    Public Sub ElPrimerCalculoDeUnLienzoNuevoSePausa()
        InicioTests.Arranca("")
        PausaElPrimerCalculoDeLosLienzosNuevos(AddressOf Comun.MainFormInstance.SubmenuNuevo.PerformClick)
    End Sub

    <Fact>
    Public Sub ElPrimerCalculoDeCadaLienzoDeUnaRafagaSePausa()
        InicioTests.Arranca("")
        PausaElPrimerCalculoDeLosLienzosNuevos(AddressOf Comun.MainFormInstance.SubmenuNuevaRafaga.PerformClick)
    End Sub

    ' Guardar y abrir del editor de fórmulas abre la fórmula guardada en un lienzo nuevo.
    <Fact>
    Public Sub ElPrimerCalculoDelLienzoDeUnaFormulaGuardadaSePausa()
        IO.Directory.CreateDirectory(Rutas.CarpetaLibrerias) ' La crea la compilación del programa.
        InicioTests.Arranca("")
        Comun.MainFormInstance.SubmenuVerEditorFormula.PerformClick()
        Dim Formula As FRMFormula = Global.FFExplorer.My.MyProject.Forms.FRMFormula
        Try
            PausaElPrimerCalculoDeLosLienzosNuevos(Sub() BibliotecasTests.ConDialogos(AddressOf Formula.BTNGuardarAbrir.PerformClick))
        Finally
            IO.File.Delete(Rutas.CarpetaFormulasFF & "\MANDELBROT_MANDELBROT.F2F")
            BibliotecasTests.ConDialogos(AddressOf Global.FFExplorer.My.MyProject.Forms.FRMArchivo.BuscarArchivosFormula)
        End Try
    End Sub

    ' Ver > una ventana ya abierta la trae al frente: Focus() activa una hija MDI en Windows, no en Mono.
    <Fact>
    Public Sub VerUnaVentanaYaAbiertaLaTraeAlFrente()
        InicioTests.Arranca("")
        Comun.MainFormInstance.SubmenuVerParametros.PerformClick()
        Comun.MainFormInstance.SubmenuVerEdicion.PerformClick()
        Comun.MainFormInstance.SubmenuVerParametros.PerformClick()
        Assert.Same(Global.FFExplorer.My.MyProject.Forms.FRMParametros, Comun.MainFormInstance.ActiveMdiChild)
    End Sub

    ' El menú Ver muestra sus elementos: en Mono, los que se pasaban a un ContextMenuStrip nuevo
    ' seguían siendo del desplegable anterior, y el nuevo se abría en blanco.
    <Fact>
    Public Sub ElMenuVerMuestraSusElementos()
        InicioTests.Arranca("")
        Dim Principal As MDIPrincipal = Comun.MainFormInstance
        Principal.MenuVer.ShowDropDown()
        For Each Item In {Principal.SubmenuVerArchivo, Principal.SubmenuVerParametros, Principal.SubmenuVerDiseñadorSierpinski}
            Assert.True(Item.Visible, Item.Name)
        Next
        Principal.MenuVer.HideDropDown()
    End Sub

    ' Sin fórmulas la lista de Parámetros está vacía: al salir el ratón de la ventana la lista
    ' recupera su altura sin error (GetItemHeight(0) lanza en Mono con la lista vacía).
    <Fact>
    Public Sub LaListaDeFormulasVaciaRecuperaSuAlturaAlSalirElRaton()
        Dim Parametros As FRMParametros = Global.FFExplorer.My.MyProject.Forms.FRMParametros
        Parametros.LBFormulas.Items.Clear()
        GetType(FRMParametros).GetMethod("FRMParametros_MouseLeave", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Parametros, {Parametros, EventArgs.Empty})
    End Sub

    ' Ocho transformaciones con probabilidades que suman menos de 100: al salir de una
    ' probabilidad no se añade una novena (solo hay ocho filas).
    <Fact>
    Public Sub OchoTransformacionesQueNoSumanCienNoAñadenUnaNovena()
        Dim Lienzo As FRMLienzo = InicioTests.Arranca("")
        Dim Parametros As FRMParametros = Global.FFExplorer.My.MyProject.Forms.FRMParametros
        Lienzo._Parametros.Transformaciones = Enumerable.Repeat(New SistemaFuncionesIteradas.Transformacion(0.5, 0, 0, 0.5, 0, 0, 10), 8).ToArray()
        For i = 0 To 7
            Parametros.Controls.Find("TXT0" & i & "P", True)(0).Text = "10"
        Next
        GetType(FRMParametros).GetMethod("TXTParametroEnteroLostFocus", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Parametros, {Parametros.TXT07P, Enumeraciones.ComponentesParametro.P_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_07})
        Assert.Equal(8, Lienzo._Parametros.Transformaciones.Length)
    End Sub

    ' Una ventana de Edición nueva trae en el combo de superformas de escape sus elementos de diseño
    ' y la lista de superfórmulas vacía: dibujar un elemento del combo guarda su ancho en un array
    ' que se dimensionaba con la lista, no con el combo (IndexOutOfRangeException).
    <Fact>
    Public Sub ElComboDeSuperformasDeEscapeDibujaSuPrimerElemento()
        InicioTests.Arranca("")
        Using Edicion As New FRMEdicion(), Imagen As New Bitmap(200, 20), G As Graphics = Graphics.FromImage(Imagen)
            Assert.True(Edicion.CBSuperFormasEscape.Items.Count > Edicion.LBSuperFormulas.Items.Count)
            Assert.NotEqual(0, Global.FFExplorer.My.MyProject.Forms.DLGSelector.ILMiniaturasSuperFormulasSolidas.Images.Count)
            Dim Dibuja = GetType(FRMEdicion).GetMethod("CBSuperFormasEscape_DrawItem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Dibuja.Invoke(Edicion, {Edicion.CBSuperFormasEscape, New DrawItemEventArgs(G, Edicion.Font, New Rectangle(0, 0, 200, 15), 0, DrawItemState.None)})
        End Using
    End Sub

    ' Borrar una paleta personalizada con la siguiente elegida en Edición: Mono lanzaba
    ' SelectedIndexChanged al quitarla de la lista mientras aún la nombraba, y Edición la cargaba
    ' (aviso de que no existe y la paleta por defecto en lugar de la elegida).
    <Fact>
    Public Sub BorrarUnaPaletaPersonalizadaDejaEnEdicionLaElegida()
        IO.Directory.CreateDirectory(Rutas.CarpetaPaletasFF)
        For Each Nombre In {"zzBrisa", "zzDuna"}
            IO.File.WriteAllText(Rutas.CarpetaPaletasFF & "\" & Nombre & ".F2CC", "#FF,00,00;00,00,FF" & vbCrLf & "0;1" & vbTab & "FF,00,00;00,00,FF")
        Next
        Try
            InicioTests.Arranca("")
            Comun.MainFormInstance.SubmenuAplicarPaletaPersonalizada.DropDownItems("""zzBrisa").PerformClick()
            Comun.MainFormInstance.SubmenuAplicarPaletaPersonalizada.DropDownItems("""zzDuna").PerformClick()
            BibliotecasTests.ConDialogos(Sub() Global.FFExplorer.My.MyProject.Forms.FRMArchivo.BorrarPaleta("""zzBrisa", Enumeraciones.TipoPaleta.PERSONALIZADA))
            Dim Edicion As FRMEdicion = Global.FFExplorer.My.MyProject.Forms.FRMEdicion
            Assert.Equal("""zzDuna", Edicion.LBPaletas.SelectedItem)
            Assert.Equal("""zzDuna", Edicion.PaletaPrincipal.Nombre)
        Finally
            IO.File.Delete(Rutas.CarpetaPaletasFF & "\zzBrisa.F2CC")
            IO.File.Delete(Rutas.CarpetaPaletasFF & "\zzDuna.F2CC")
            Global.FFExplorer.My.MyProject.Forms.FRMArchivo.BuscarArchivosPaleta()
        End Try
    End Sub

    ' La vista previa de la coloración por distancia empieza cada columna en la fila de arriba (FYmax):
    ' con la forma por defecto, cuya distancia no depende de x, todas las columnas salen iguales.
    <Fact>
    Public Sub LaVistaPreviaDeDistanciaTieneTodasLasColumnasALaMismaAltura()
        InicioTests.Arranca("")
        Comun.MainFormInstance.SubmenuVerEdicion.PerformClick()
        Dim Edicion As FRMEdicion = Global.FFExplorer.My.MyProject.Forms.FRMEdicion
        Edicion.TCEdicion.SelectedIndex = 1
        Edicion.RBDistancia.Checked = True
        For i = 1 To 30 ' la vista previa se dibuja con un temporizador
            Threading.Thread.Sleep(100)
            Application.DoEvents()
        Next
        Dim Vista As New Bitmap(Edicion.PBVistaPreviaColoracion.Image)
        For y = 0 To Vista.Height - 1
            Assert.Equal(Vista.GetPixel(0, y), Vista.GetPixel(1, y))
            Assert.Equal(Vista.GetPixel(0, y), Vista.GetPixel(Vista.Width - 1, y))
        Next
    End Sub

End Class
