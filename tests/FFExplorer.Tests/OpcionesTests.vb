Imports System.Reflection
Imports Xunit
Imports FFExplorer

Public Class OpcionesTests

    Private Const Privado As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    <Fact>
    Public Sub LasOpcionesDelMenuCambianElLienzoActivo()
        Comun.MainFormInstance = New MDIPrincipal()
        With Comun.MainFormInstance
            ' Como un clic: CheckOnClick marca el elemento y su CheckStateChanged pasa el estado a
            ' la casilla de View > Options, cuyo CheckStateChanged cambia el lienzo.
            .SubmenuMostrarGuiasMedios.PerformClick()
            .SubmenuActivarCalculoParalelo.PerformClick()
            .SubmenuGuardarCambiosDeImagen.PerformClick()
            Assert.True(.FRMActivo.MostrarGuiasMedios)
            Assert.True(.FRMActivo.Paralelo)
            Assert.True(.FRMActivo.GuardarImagenes)
        End With
    End Sub

    <Fact>
    Public Sub ElCalculoParaleloDelMenuApagaElRefresco()
        Comun.MainFormInstance = New MDIPrincipal()
        Comun.MainFormInstance.FRMActivo.Refresco = True
        Comun.TraspasandoEstado = True : Global.FFExplorer.My.MyProject.Forms.FRMOpciones.CHKRefresco.Checked = True : Comun.TraspasandoEstado = False
        ' Responde Sí a la pregunta de apagar el refresco.
        Dim Respuesta As New Timer With {.Interval = 100}
        AddHandler Respuesta.Tick, Sub()
                                       For Each Mensaje In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType.Name = "MessageBoxForm").ToList
                                           Respuesta.Stop() : Mensaje.DialogResult = DialogResult.Yes
                                       Next
                                   End Sub
        Respuesta.Start()
        Comun.MainFormInstance.SubmenuActivarCalculoParalelo.PerformClick()
        Respuesta.Dispose()
        Assert.True(Comun.MainFormInstance.FRMActivo.Paralelo)
        Assert.False(Comun.MainFormInstance.FRMActivo.Refresco)
    End Sub

    <Fact>
    Public Sub ElFiltro1x1DelMenuApagaElAntiAlias()
        Comun.MainFormInstance = New MDIPrincipal()
        Comun.MainFormInstance.FRMActivo.UtilizarRejilla = Enumeraciones.TipoEjecucion.SIEMPRE
        Comun.TraspasandoEstado = True : Global.FFExplorer.My.MyProject.Forms.FRMOpciones.CHKAntiAlias.Checked = True : Comun.TraspasandoEstado = False
        Comun.MainFormInstance.SubmenuActivarFiltroAntiAlias1x1.PerformClick()
        Assert.Equal(Enumeraciones.TipoEjecucion.OTRA_VEZ, Comun.MainFormInstance.FRMActivo.UtilizarRejilla)
    End Sub

    <Fact>
    Public Sub LaAlfombraConColorExteriorLoPintaAlAbrir()
        Comun.MainFormInstance = New MDIPrincipal()
        Using Sierpinski As New FRMSierpinski()
            Sierpinski.Show()
            Sierpinski.RBAlfombra.Checked = True
            GetType(FRMSierpinski).GetMethod("TemporizadorSierpinski_Tick", Privado).Invoke(Sierpinski, {Nothing, EventArgs.Empty})
            Dim Imagen = DirectCast(GetType(FRMSierpinski).GetField("MBSierpinski", Privado).GetValue(Sierpinski), Bitmap)
            ' El cuadrado central de la alfombra es un hueco del color exterior.
            Assert.True(Sierpinski.CHKColorExterior.Checked)
            Assert.Equal(Comun.ColorAzulClaro.ToArgb, Imagen.GetPixel(Imagen.Width \ 2, Imagen.Height \ 2).ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub CerrarLaVistaPreviaDevuelveElFondo()
        InicioTests.Arranca("")
        Dim Fondo = Comun.MainFormInstance.Espacio.BackgroundImage
        Using Sierpinski = Global.FFExplorer.My.MyProject.Forms.FRMSierpinski
            Sierpinski.Show()
            GetType(FRMSierpinski).GetMethod("TemporizadorSierpinski_Tick", Privado).Invoke(Sierpinski, {Nothing, EventArgs.Empty})
            Sierpinski.CHKPrevisualizarSierpinski.CheckState = CheckState.Checked ' Como un clic.
            Assert.NotSame(Fondo, Comun.MainFormInstance.Espacio.BackgroundImage)
            Comun.MainFormInstance.BTNCerrarVistaPrevia.PerformClick()
            Assert.Same(Fondo, Comun.MainFormInstance.Espacio.BackgroundImage)
        End Using
    End Sub

    <Fact>
    Public Sub LaTareaDeLaConstanteCPasaElMandelbrotAJulia()
        Dim Lienzo As FRMLienzo = InicioTests.Arranca("")
        Comun.MainFormInstance.SubmenuVerTareas.PerformClick()
        Dim Tareas = Global.FFExplorer.My.MyProject.Forms.FRMTareas
        Tareas.CHKIncrementoC.CheckState = CheckState.Checked
        Tareas.HSBIncrementoRC.Value = 5
        ' Un segundo clic en Iniciar, ya en marcha la tarea, la detiene: en cuanto el lienzo es un Julia
        ' (o al minuto, para que la prueba falle en lugar de no terminar).
        Dim Reloj = Stopwatch.StartNew()
        Dim Parada As New Timer With {.Interval = 50}
        AddHandler Parada.Tick, Sub()
                                    If Lienzo._Parametros.Algoritmo <> Enumeraciones.AlgoritmoFractal.JULIA AndAlso Reloj.ElapsedMilliseconds < 60000 Then Exit Sub
                                    Parada.Stop() : Tareas.BTNIniciar.PerformClick()
                                End Sub
        Parada.Start()
        Tareas.BTNIniciar.PerformClick()
        Parada.Dispose()
        Assert.Equal(Enumeraciones.AlgoritmoFractal.JULIA, Lienzo._Parametros.Algoritmo)
    End Sub

    <Fact>
    Public Sub LaTareaJuliterSigueElegidaAlRefrescarLasTareas()
        InicioTests.Arranca("")
        Comun.MainFormInstance.SubmenuVerTareas.PerformClick()
        Dim Tareas = Global.FFExplorer.My.MyProject.Forms.FRMTareas
        Tareas.RBJuliter.Checked = True
        Tareas.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
        Assert.True(Tareas.RBJuliter.Checked)
    End Sub

    <Fact>
    Public Sub RenombrarUnPuntoDelMenuPreguntaSoloPorEse()
        Comun.MainFormInstance = New MDIPrincipal()
        Dim Archivo = Global.FFExplorer.My.MyProject.Forms.FRMArchivo
        Archivo.Show()
        For Each Nombre In {"A", "B"}
            Dim Punto As New ParametrosPortables()
            Punto.Informacion.NombreParametros = Nombre : Punto.Informacion.MiniaturaFractalB64 = Nothing
            Comun.MainFormInstance.RegistroParametros = Comun.MainFormInstance.RegistroParametros.Append(Punto).ToArray
            Archivo.LVParametrosRegistrados.Items.Add(Nombre, Nombre, Nombre).SubItems.AddRange({"", ""})
        Next
        Archivo.CHKSeleccionarTodosLosParametrosRegistrados.CheckState = CheckState.Checked ' Como un clic: los selecciona.
        Dim Preguntas As New List(Of Form)
        Dim Respuesta As New Timer With {.Interval = 100}
        AddHandler Respuesta.Tick, Sub()
                                       For Each Dialogo In Application.OpenForms.OfType(Of DLGRenombrarParametros).Where(Function(d) d.Visible AndAlso Not Preguntas.Contains(d)).ToList
                                           Preguntas.Add(Dialogo) : Dialogo.BTNCancelar.PerformClick()
                                       Next
                                   End Sub
        Respuesta.Start()
        Comun.MainFormInstance.EjecutaEventoRenombrarParametros(New ToolStripMenuItem("A"), EventArgs.Empty)
        Respuesta.Dispose()
        Archivo.Dispose()
        Assert.Single(Preguntas)
    End Sub

    <Fact>
    Public Sub LaRafagaAbreLienzosDelTamañoPorDefecto()
        Comun.MainFormInstance = New MDIPrincipal()
        Try
            Dim Tamaño As Size = Comun.MainFormInstance.DameTamañoPorDefecto()
            Comun.MainFormInstance.SubmenuNuevaRafaga.PerformClick()
            Dim Lienzos = Comun.MainFormInstance.MdiChildren.OfType(Of FRMLienzo).ToList
            Assert.Equal(4, Lienzos.Count)
            For Each Lienzo In Lienzos
                ' Sin medida, el lienzo la calcula con la resolución de un Bitmap nuevo, 0 en Mono.
                Assert.Equal(Tamaño, New Size(Lienzo.Ancho, Lienzo.Alto))
            Next
        Finally
            Comun.MainFormInstance.Dispose()
            Comun.MainFormInstance = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub LaCasillaDeLaReglaTomaElFocoYLasTeclas()
        Comun.MainFormInstance = New MDIPrincipal()
        With Comun.MainFormInstance
            ' La casilla del menú de autómatas, como la crea MDIPrincipal_Load.
            Dim Casilla As New UserControlTextBoxDropDownItem("Regla", "90", "Ayuda",
                AddressOf .EjecutaEventoKeyDown_AC, AddressOf .EjecutaEventoTextChanged_AC, AddressOf .EjecutaEventoKeyPress_AC, AddressOf .EjecutaEventoClick_AC)
            Using Menu As New ToolStripDropDown()
                Menu.Items.Add(New TextBoxDropDownItem(Casilla))
                Menu.Show(New Point(10, 10))
                Application.DoEvents()
                Dim Caja = DirectCast(GetType(UserControlTextBoxDropDownItem).GetField("TXTControl", Privado).GetValue(Casilla), TextBox)
                Casilla.EjecutaEventoFocus(Caja, EventArgs.Empty) ' El GotFocus del clic en la casilla: muestra la ayuda.
                Caja.Clear()
                For Each Tecla In {Keys.D3, Keys.D0}
                    ' Cada pulsación pasa primero por el preproceso de teclas del formulario.
                    Dim Pulsacion = Message.Create(Caja.Handle, &H100, New IntPtr(Tecla), IntPtr.Zero)
                    Assert.False(Caja.PreProcessMessage(Pulsacion))
                    Caja.AppendText(ChrW(Tecla))
                Next
                Assert.Equal(30, Global.FFExplorer.My.MyProject.Forms.FRMAutomataCelular.NumeroRegla)
            End Using
        End With
    End Sub

    <Fact>
    Public Sub IntroEnLaCasillaDeLaReglaPasaAlModoRegla()
        Comun.MainFormInstance = New MDIPrincipal()
        With Comun.MainFormInstance
            Dim Casilla As New UserControlTextBoxDropDownItem("Regla", "30", "Ayuda",
                AddressOf .EjecutaEventoKeyDown_AC, AddressOf .EjecutaEventoTextChanged_AC, AddressOf .EjecutaEventoKeyPress_AC, AddressOf .EjecutaEventoClick_AC)
            Using Automata = Global.FFExplorer.My.MyProject.Forms.FRMAutomataCelular, Menu As New ToolStripDropDown()
                Automata.Show()
                Menu.Items.Add(New TextBoxDropDownItem(Casilla))
                Menu.Show(New Point(10, 10))
                Menu.Items(0).Select()
                Application.DoEvents()
                Dim Caja = DirectCast(GetType(UserControlTextBoxDropDownItem).GetField("TXTControl", Privado).GetValue(Casilla), TextBox)
                ' Como el bucle de mensajes de Mono: la tecla pasa antes por el menú abierto y, si
                ' este no la toma, llega a la casilla.
                Dim Intro = Message.Create(Caja.Handle, &H100, New IntPtr(Keys.Enter), IntPtr.Zero)
                Assert.False(Menu.PreProcessMessage(Intro))
                Assert.False(Caja.PreProcessMessage(Intro))
                GetType(Control).GetMethod("WndProc", Privado).Invoke(Caja, {Intro})
                Assert.Equal(Enumeraciones.ModoAutomata.REGLA, Automata.Modo)
            End Using
        End With
    End Sub

    <Fact>
    Public Sub LaTeclaPulsadaSigueTrasElClicEnElLienzo()
        Dim Lienzo As FRMLienzo = InicioTests.Arranca("")
        Lienzo.TeclaPulsada = Keys.J
        ' El clic enfoca el formulario y luego el lienzo antes de leer la tecla.
        GetType(FRMLienzo).GetMethod("PBLienzo_MouseDown", Privado).Invoke(Lienzo, {Lienzo.PBLienzo, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
        Assert.Equal(Keys.J, Lienzo.TeclaPulsada)
    End Sub

    <Fact>
    Public Sub LosMenusPrincipalesNoTomanLasTeclasDelLienzo()
        Comun.MainFormInstance = New MDIPrincipal()
        For Each Menu As ToolStripItem In Comun.MainFormInstance.MSPrincipal.Items
            For Each Tecla In "JULOF"
                Assert.False(Control.IsMnemonic(Tecla, Menu.Text), Menu.Text)
            Next
        Next
    End Sub

    ' La barra de título de una ventana MDI hija, que Mono pinta sobre el área de cliente, tal como se ve en pantalla.
    Private Shared Function CapturaTitulo(Hija As Form) As Byte()
        Dim Cliente As Rectangle = Hija.RectangleToScreen(Hija.ClientRectangle)
        For i = 1 To 10 : Application.DoEvents() : Threading.Thread.Sleep(50) : Next
        Using Imagen As New Bitmap(Cliente.Width, 16), G = Graphics.FromImage(Imagen), Datos As New IO.MemoryStream()
            G.CopyFromScreen(New Point(Cliente.X, Cliente.Y - 18), Point.Empty, Imagen.Size)
            Imagen.Save(Datos, Imaging.ImageFormat.Bmp)
            Return Datos.ToArray
        End Using
    End Function

    <Fact>
    Public Sub ElProgresoDelCalculoSeVeEnElTituloDelLienzo()
        Dim Lienzo As FRMLienzo = InicioTests.Arranca("")
        Dim Antes = CapturaTitulo(Lienzo)
        ' A mitad de un cálculo: la columna alcanzada es la mitad del ancho.
        Lienzo.Interrupcion = Lienzo.MBLienzo.Width \ 2
        Lienzo.ActualizaTituloDescriptivo()
        Assert.StartsWith("50.00% ", Lienzo.Text)
        Assert.NotEqual(Antes, CapturaTitulo(Lienzo))
    End Sub

    <Fact>
    Public Sub ElBotonDeMaximizarDelLienzoVuelveTrasElCalculo()
        Dim Lienzo As FRMLienzo = InicioTests.Arranca("")
        ' Un clic en el botón de maximizar de su barra de título (el segundo por la derecha), como
        ' Mono lo recibe: pulsar y soltar fuera del área de cliente, en coordenadas de pantalla.
        Dim Boton As Point = Lienzo.Parent.PointToScreen(New Point(Lienzo.Right - 32, Lienzo.Top + 13))
        For Each Mensaje In {&HA1, &HA2} ' WM_NCLBUTTONDOWN, WM_NCLBUTTONUP
            GetType(Control).GetMethod("WndProc", Privado).Invoke(Lienzo, {Message.Create(Lienzo.Handle, Mensaje, New IntPtr(9), New IntPtr(Boton.Y << 16 Or Boton.X))})
        Next
        Assert.Equal(FormWindowState.Maximized, Lienzo.WindowState)
    End Sub

    ' El editor de fórmulas donde Mono difiere: las notas siguen abiertas bajo el puntero, y un clic
    ' en "Ver fórmula" tras una edición la conserva.
    <Fact>
    Public Sub ElEditorDeFormulasConservaNotasYEdicion()
        InicioTests.Arranca("")
        Comun.MainFormInstance.SubmenuVerEditorFormula.PerformClick()
        Dim Formula = Global.FFExplorer.My.MyProject.Forms.FRMFormula
        For i = 1 To 10 : Application.DoEvents() : Threading.Thread.Sleep(50) : Next
        Dim Altura = Formula.TXTObservaciones.Height
        ' El puntero reposa sobre las notas, al pie, que no se mueve al abrirlas: su MouseHover arranca el temporizador.
        Cursor.Position = Formula.TXTObservaciones.PointToScreen(New Point(100, Altura - 10))
        For i = 1 To 10 : Application.DoEvents() : Threading.Thread.Sleep(50) : Next
        GetType(FRMFormula).GetMethod("TXTObservaciones_MouseHover", Privado).Invoke(Formula, {Formula.TXTObservaciones, EventArgs.Empty})
        GetType(FRMFormula).GetMethod("TemporizadorExpansion_Tick", Privado).Invoke(Formula, {Nothing, EventArgs.Empty})
        For i = 1 To 10 : Application.DoEvents() : Threading.Thread.Sleep(50) : Next
        Assert.True(Formula.TXTObservaciones.Height > Altura)

        Formula.TXTNombreFormula.AppendText("XY") : Formula.CHKVerFormula.CheckState = CheckState.Indeterminate ' Como al escribir en el nombre.
        GetType(CheckBox).GetMethod("OnClick", Privado).Invoke(Formula.CHKVerFormula, {EventArgs.Empty}) ' El clic, como Mono lo da a la casilla.
        Assert.Equal(CheckState.Unchecked, Formula.CHKVerFormula.CheckState)
        Assert.EndsWith("XY", Formula.TXTNombreFormula.Text)

        GetType(CheckBox).GetMethod("OnClick", Privado).Invoke(Formula.CHKVerFormula, {EventArgs.Empty}) ' Vuelve a ver la fórmula: habilita Incluir ejemplo.
        Formula.BTNLimpiar.PerformClick() ' Limpiar desmarca la casilla con Checked = False.
        Assert.False(Formula.BTNIncluirEjemplo.Enabled)
    End Sub

    ' Un clic sin mover en la vista previa del caleidoscopio, tras un arrastre, deja el triángulo
    ' donde estaba: MouseDown no ponía a cero el desplazamiento y el clic lo sumaba otra vez.
    <Fact>
    Public Sub UnClicSinMoverNoDesplazaElTrianguloDelCaleidoscopio()
        Dim Ruta As String = IO.Path.Combine(IO.Path.GetTempPath(), "FFE-OpcionesTests-Caleidoscopio.png")
        Using Imagen As New Bitmap(300, 300)
            Imagen.Save(Ruta, Imaging.ImageFormat.Png)
        End Using
        Using Caleidoscopio As New FRMCaleidoscopio
            GetType(FRMCaleidoscopio).GetField("RutaImagen", Privado).SetValue(Caleidoscopio, Ruta)
            Caleidoscopio.RBFractal.Checked = False
            Caleidoscopio.RBImagen.Checked = True
            Caleidoscopio.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
            Dim Raton = Sub(Metodo As String, X As Integer)
                            GetType(FRMCaleidoscopio).GetMethod("PBVistaPreviaTriangulo_" & Metodo, Privado).Invoke(Caleidoscopio, {Caleidoscopio.PBVistaPreviaTriangulo, New MouseEventArgs(MouseButtons.Left, 1, X, 50, 0)})
                        End Sub
            Raton("MouseDown", 50) : Raton("MouseMove", 55) : Raton("MouseUp", 55)
            Dim Posicion = GetType(FRMCaleidoscopio).GetField("DesplazamientoX", Privado).GetValue(Caleidoscopio)
            Raton("MouseDown", 50) : Raton("MouseUp", 50)
            Assert.Equal(Posicion, GetType(FRMCaleidoscopio).GetField("DesplazamientoX", Privado).GetValue(Caleidoscopio))
        End Using
        IO.File.Delete(Ruta)
    End Sub

End Class
