Imports Xunit

Public Class RecursosFormulariosTests

    <Fact>
    Public Sub ElCopoDelPatronPorDefectoEsCuadradoComoSuVistaPrevia()
        Using Copos As New FRMCopos()
            Copos.Show()
            Application.DoEvents()
            ' DameCopo hace 4W x 2H con el patrón escalado a un cuarto del ancho de la vista previa.
            Assert.False(Copos.IsDisposed)
            Dim Imagen As Image = Copos.PBVistaPreviaCopo.Image
            Assert.Equal(Copos.PBVistaPreviaCopo.Width, Imagen.Width)
            Assert.Equal(Imagen.Width, Imagen.Height)
            ' Un patrón vacío toma el tamaño del editor (clic central): también ha de ser W x 2W.
            Dim Editor As Image = Copos.PBVistaPreviaPatron.Image
            Assert.Equal(2 * Editor.Width, Editor.Height)
        End Using
    End Sub

    <Fact>
    Public Sub LaVentanaDeTareasTomaElAnchoDisenado()
        ' CHKDecimal_CheckedChanged fija MinimumSize = MaximumSize con el ancho que tiene la ventana
        ' al marcarse CHKDecimal dentro de InitializeComponent, antes de $this.ClientSize.
        Using Tareas As New FRMTareas()
            Assert.True(Tareas.ClientSize.Width >= 1176, Tareas.ClientSize.ToString)
            Assert.True(Tareas.BTNIniciar.Right <= Tareas.ClientSize.Width)
        End Using
    End Sub

    <Fact>
    Public Sub LaVentanaDeTrampaMultipleMuestraLaListaSusBotonesYAplicar()
        ' Como en Tareas, MinimumSize = MaximumSize toma el ancho de InitializeComponent, y el Load
        ' el alto hasta el fondo de CHKDecimal o de GBDecimal.
        Using Trampa As New FRMTrampa With {.MdiParent = Comun.MainFormInstance}
            Trampa.Show()
            Application.DoEvents()
            For Each Control As Control In {Trampa.LVTrampaMultiple, Trampa.BTNRotarMasDiez, Trampa.BTNRotarMenosDiez, Trampa.BTNRotarMenosUno,
                                            Trampa.BTNRotarMasUno, Trampa.BTNEditar, Trampa.BTNAplicar, Trampa.BTNSubir, Trampa.BTNBajar, Trampa.BTNEliminar}
                Dim Limites As Rectangle = Control.Bounds
                Limites.Offset(Trampa.GBMulticapa.Location)
                Assert.True(Trampa.ClientRectangle.Contains(Limites), Control.Name & " " & Limites.ToString & " " & Trampa.ClientSize.ToString)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ElEditorDeTrampasCabeEnElAnchoQueLeFijaSuCodigo()
        ' Como en Tareas, CHKDecimal_CheckedChanged fija MinimumSize = MaximumSize con AnchoEstandar
        ' (310 al abrirse desde Aplicar trampa orbital personalizada): todo control ha de caber en él.
        InicioTests.Arranca("")
        Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPersonalizado.PerformClick()
        Application.DoEvents()
        Dim Edicion As FRMEdicion = Global.FFExplorer.My.MyProject.Forms.FRMEdicion
        Dim Pendientes As New Stack(Of Control)(Edicion.Controls.Cast(Of Control))
        Do While Pendientes.Count > 0
            Dim Control As Control = Pendientes.Pop()
            Dim Derecha As Integer = Control.Right
            Dim Padre As Control = Control.Parent
            Do Until Padre Is Edicion
                Derecha += Padre.Left : Padre = Padre.Parent
            Loop
            Assert.True(Derecha <= Edicion.ClientSize.Width, Control.Name & " " & Derecha & " " & Edicion.ClientSize.ToString)
            If TypeOf Control Is ScrollableControl OrElse TypeOf Control Is GroupBox OrElse TypeOf Control Is TabControl Then
                For Each Hijo As Control In Control.Controls : Pendientes.Push(Hijo) : Next
            End If
        Loop
        ' Las listas dibujadas a mano (icono de 12 + 2 y nombre) se desplazan a lo ancho hasta el nombre entero.
        For Each Lista As ListBox In {Edicion.LBTrampas, Edicion.LBPatrones, Edicion.LBSuperFormulas}
            Dim Alcance As Integer = If(Lista.HorizontalScrollbar, Math.Max(Lista.HorizontalExtent, Lista.ClientSize.Width), Lista.ClientSize.Width)
            For Each Nombre In Lista.Items
                Assert.True(14 + TextRenderer.MeasureText(Nombre.ToString, Lista.Font).Width <= Alcance, Lista.Name & " " & Nombre.ToString)
            Next
        Next
    End Sub

    <Fact>
    Public Sub ElDiseñadorDeLaberintosMuestraElLaberintoEnteroEnSuVentana()
        ' El código ajusta el área cliente al laberinto (Shown) y nunca la caja: esta la sigue y escala el laberinto en ella.
        InicioTests.Arranca("")
        Comun.MainFormInstance.SubmenuVerDiseñadorLaberintos.PerformClick()
        Application.DoEvents()
        Dim Laberintos As FRMLaberintos = Global.FFExplorer.My.MyProject.Forms.FRMLaberintos
        Assert.Equal(Laberintos.ClientSize, Laberintos.PBLaberinto.Size)
        Assert.Equal(PictureBoxSizeMode.Zoom, Laberintos.PBLaberinto.SizeMode)
        Laberintos.Close()
    End Sub

    <Fact>
    Public Sub LaVistaPreviaDelEditorDePaletasCabeEnSuGrupo()
        ' El Load le da el ancho del editor de degradado (514) y la alinea con él (PBMarcas.Left).
        InicioTests.Arranca("")
        Comun.MainFormInstance.SubmenuVerEditorPaletasPersonalizadas.PerformClick()
        Application.DoEvents()
        Dim Paletas As FRMPaletas = Global.FFExplorer.My.MyProject.Forms.FRMPaletas
        Assert.True(Paletas.GBPaleta.DisplayRectangle.Contains(Paletas.PBVistaPreviaPaleta.Bounds), Paletas.PBVistaPreviaPaleta.Bounds.ToString)
        Assert.True(Paletas.ClientRectangle.Contains(Paletas.GBPaleta.Bounds), Paletas.GBPaleta.Bounds.ToString)
        ' Las marcas y el degradado se dibujan en mapas de 50 px de alto (DimensionesEditor).
        Assert.Equal({50, 50}, {Paletas.PBMarcas.ClientSize.Height, Paletas.PBEdicionDegradado.ClientSize.Height})
    End Sub

    ' Tras un arranque, añade dos trampas simples desde el editor a la ventana de trampa múltiple.
    Private Shared Function VentanaConDosTrampas(Optional Comando As String = "") As FRMTrampa
        InicioTests.Arranca(Comando)
        Comun.MainFormInstance.SubmenuVerEditorTrampaMultiple.PerformClick()
        Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPersonalizado.PerformClick()
        Dim Edicion As FRMEdicion = Global.FFExplorer.My.MyProject.Forms.FRMEdicion
        Edicion.RBSimple.Checked = True
        Edicion.CHKMultiple.Checked = True
        For Each Indice In {3, 12}
            Edicion.LBTrampas.SelectedIndex = Indice
            Edicion.BTNAplicarTrampa.PerformClick()
            Application.DoEvents()
        Next
        Return Global.FFExplorer.My.MyProject.Forms.FRMTrampa
    End Function

    <Fact>
    Public Sub LasTrampasAñadidasDesdeElEditorSePuedenAplicarDesdeLaVentanaMultiple()
        ' Aplicar se habilita al activarse la ventana (MdiChildActivate); el editor la activa tras
        ' añadir, pues Focus() solo activa una hija MDI en Windows.
        Dim Trampa As FRMTrampa = VentanaConDosTrampas()
        Assert.Equal(2, Trampa.LVTrampaMultiple.Items.Count)
        Assert.True(Trampa.BTNAplicar.Enabled)
    End Sub

    <Fact>
    Public Sub TrasRotarLasTrampasEditarYEliminarSiguenALaSeleccionVacia()
        ' Rotar rehace la lista sin fila seleccionada; Windows lanza SelectedIndexChanged al vaciarla
        ' y Mono no, y Editar o Eliminar daban ArgumentOutOfRangeException con SelectedIndices(0).
        Dim Trampa As FRMTrampa = VentanaConDosTrampas()
        Trampa.LVTrampaMultiple.Items(1).Selected = True
        Assert.True(Trampa.BTNEditar.Enabled)
        For Each Paso In {"BTNRotarMasDiez_MouseDown", "BTNRotarMasDiez_MouseUp"}
            GetType(FRMTrampa).GetMethod(Paso, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Trampa, {Trampa.BTNRotarMasDiez, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
        Next
        Assert.Empty(Trampa.LVTrampaMultiple.SelectedIndices)
        Assert.False(Trampa.BTNEditar.Enabled OrElse Trampa.BTNEliminar.Enabled OrElse Trampa.BTNSubir.Enabled)
    End Sub

    <Theory, InlineData("en"), InlineData("es")>
    Public Sub ElPasoDeRotacionNoCubreOtraEtiquetaDeLaVentanaMultiple(Idioma As String)
        ' El código pone el paso ("0.01 x") a la izquierda de BTNRotarMenosDiez; su fila es la del recurso.
        Comun.CIRecursos = New Globalization.CultureInfo(Idioma)
        Threading.Thread.CurrentThread.CurrentUICulture = Comun.CIRecursos
        Dim Trampa As FRMTrampa = VentanaConDosTrampas("#" & UCase(Idioma))
        Dim Paso As Label = Trampa.LBLIncrementoRotacion
        Assert.EndsWith(" x", Paso.Text)
        For Each Otro As Control In Trampa.GBMulticapa.Controls
            If Otro IsNot Paso AndAlso Otro.Visible Then Assert.False(Paso.Bounds.IntersectsWith(Otro.Bounds), Otro.Name & " " & Otro.Bounds.ToString & " " & Paso.Bounds.ToString)
        Next
    End Sub

    <Fact>
    Public Sub TrasReiniciarLaVentanaMultipleSusDeslizadoresQuedanInactivos()
        ' Reiniciar vacía las trampas; el tamaño o la opacidad movidos después indexaban el array vacío.
        Dim Trampa As FRMTrampa = VentanaConDosTrampas()
        GetType(FRMTrampa).GetMethod("BTNResetearValores_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Trampa, {Trampa.BTNResetearValores, EventArgs.Empty})
        Assert.False(Trampa.HSBTamañoTrampa.Enabled OrElse Trampa.HSBOpacidadTrampa.Enabled)
    End Sub

    <Fact>
    Public Sub LaMiniaturaDeCadaFilaMuestraElColorExteriorDeSuTrampa()
        ' MuestraInformacionTrampas dibuja trampa, color exterior, paleta y coloración en 76 x 24 del tamaño del ImageList.
        Dim Trampa As FRMTrampa = VentanaConDosTrampas()
        Trampa.TrampasGestor(0).ColorExterior = Color.Red
        Trampa.MuestraInformacionTrampas(Trampa.TrampasGestor)
        Dim Miniatura As Bitmap = CType(Trampa.ILMiniaturasTrampas.Images(Trampa.LVTrampaMultiple.Items(0).ImageKey), Bitmap)
        Assert.Equal(Color.Red.ToArgb, Miniatura.GetPixel(30, 12).ToArgb)
    End Sub

    <Fact>
    Public Sub LaVentanaMultipleSeAbreJuntoAlEditorSituadoALaDerecha()
        ' A la izquierda del editor, MuestraGestorMulticapa aparta el gestor su propio ancho.
        InicioTests.Arranca("")
        Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPersonalizado.PerformClick()
        Application.DoEvents()
        Dim Edicion As FRMEdicion = Global.FFExplorer.My.MyProject.Forms.FRMEdicion
        Edicion.Left = Comun.MainFormInstance.Espacio.ClientSize.Width - Edicion.Width
        Edicion.RBSimple.Checked = True
        Edicion.CHKMultiple.Checked = True
        Application.DoEvents()
        Dim Trampa As FRMTrampa = Global.FFExplorer.My.MyProject.Forms.FRMTrampa
        Assert.True(Trampa.Visible)
        Assert.Equal(Edicion.Left, Trampa.Right)
    End Sub

    <Fact>
    Public Sub LosPatronesIntegradosDeLaTrampaTienenPixelesOpacos()
        ' La trampa de patrón toma la imagen por su nombre (GestorImagenes.DameMB): * RINGS, y * FFE
        ' para cualquier nombre con "*", que es también la semilla integrada de los agregados.
        Dim Gestor As New GestorImagenes()
        For Each Nombre In {Comun.Recursos.GetString("General_Anillos", Comun.CIGuardar), Comun.Recursos.GetString("General_FFE", Comun.CIGuardar)}
            Dim Imagen As FastImage = Gestor.ObtenerImagen(Nombre)
            Dim Opacos As Integer = 0
            For x = 0 To Imagen.Width - 1
                For y = 0 To Imagen.Height - 1
                    If Imagen.GetPixel(x, y).A = 255 Then Opacos += 1
                Next
            Next
            Assert.True(Opacos > 0, Nombre)
            Gestor.DejarDeUsarImagen(Nombre)
        Next
    End Sub

    <Fact>
    Public Sub UnPatronSinArchivoTomaLaImagenIntegradaBajoSuNombre()
        ' Sin archivo en FF\Patterns, DameMB da FFE; la imagen queda y se libera por el nombre pedido.
        Dim Gestor As New GestorImagenes()
        Assert.Equal(Global.FFExplorer.My.Resources.FFE.Width, Gestor.ObtenerImagen("FALTA.PNG").Width)
        Gestor.DejarDeUsarImagen("FALTA.PNG")
        Assert.Throws(Of KeyNotFoundException)(Function() Gestor.RenovarImagen("FALTA.PNG"))
    End Sub

    <Fact>
    Public Sub ElZoomDeTareasSueltaLaCopiaDelLienzoQueSustituye()
        ' Cada movimiento del zoom pone en PBLienzo una copia nueva del lienzo con el marco.
        Dim Lienzo As FRMLienzo = InicioTests.Arranca("")
        Dim Tareas As FRMTareas = Global.FFExplorer.My.MyProject.Forms.FRMTareas
        Tareas.HSBZoom.Value = 10
        Dim Anterior As Bitmap = Lienzo.MBOperaciones
        Tareas.HSBZoom.Value = 20
        Assert.Same(Lienzo.MBOperaciones, Lienzo.PBLienzo.Image)
        Assert.Throws(Of ArgumentException)(Function() Anterior.Width)
    End Sub

End Class
