' Refreshes the Window menu each time it drops down, and sends menu clicks on to the maze, linear
' fractal and cellular automaton child forms. MenuVentana_DropDownOpening builds item captions
' from the screen bounds, from PPP and from the active canvas FRMActivo. It then enables or
' disables the resize, rotate, aspect ratio and window-list items according to whether that canvas
' is visible, has no task and is not calculating. DeshabilitaRelacionesDeAspectoNoSoportadas runs
' after those passes, and the MDI window-list entries then get fresh titles and images. The
' remaining handlers forward to FRMLaberintos, FRMFractalesLineales and FRMAutomataCelular, and
' the automaton mode handlers keep the three mode parents mutually checked.
Imports FFExplorer.Consultas

Partial Friend Class MDIPrincipal
    Inherits Form

#Region "Propiedades"
#End Region

#Region "Entero"
    Private Sub MenuVentana_DropDownOpening(sender As Object, e As EventArgs) Handles MenuVentana.DropDownOpening
        Dim TamañoDefectoRectificado As Size
        ' Each axis of PPP is scaled by 4.23/2.54, and CInt rounds to the nearest integer; for
        ' example 96 * 4.23 / 2.54 = 159.87, which becomes 160.
        TamañoDefectoRectificado = New Size(CInt(PPP.Width * 4.23 / 2.54), CInt(PPP.Height * 4.23 / 2.54))
        ' The ratio is formatted to 3 decimals and then cut to 4 characters, so 1920/1080 =
        ' 1.7777… shows as "1.77" if FormateaNumero yields "1.778".
        SubmenuAjustarRAProporcionesDePantalla.Text = _
            Recursos.GetString("MDIPrincipal_ProporcionesPantalla", CIRecursos) & _
            ": " & _
            Strings.Left(FormateaNumero(My.Computer.Screen.Bounds.Width / My.Computer.Screen.Bounds.Height, 3, False), 4)
        ' Uses the full screen bounds rather than the working area, so the shown size includes
        ' space taken by the taskbar.
        SubmenuAjustarAPantallaCompleta.Text = _
            Recursos.GetString("General_PantallaCompleta", CIRecursos) & _
            ": " & _
            My.Computer.Screen.Bounds.Width & " x " & My.Computer.Screen.Bounds.Height & _
            " (" & _
            Strings.Left(FormateaNumero(My.Computer.Screen.Bounds.Width / My.Computer.Screen.Bounds.Height, 3, False), 4) & _
            ")"
        ' The caption shows the already rounded integer size, so its ratio is computed from
        ' rounded values, for example 160/160 = 1.
        SubmenuAjustarATamañoPorDefecto.Text = _
            Recursos.GetString("MDIPrincipal_TamañoPorDefecto", CIRecursos) & _
            ": " & _
            TamañoDefectoRectificado.Width & " x " & TamañoDefectoRectificado.Height & _
            " (" & _
            Strings.Left(FormateaNumero(TamañoDefectoRectificado.Width / TamañoDefectoRectificado.Height, 3, False), 4) & _
            ")"
        ' The size and rotation commands are treated as having no usable canvas when the canvas is
        ' hidden, has a task (Tarea other than NINGUNA) or is still calculating.
        If Not FRMActivo.Visible OrElse
        FRMActivo.Tarea <> TipoTarea.NINGUNA OrElse
        FRMActivo.CalculandoFractal Then
            ' No hay lienzo activo
            For Each Elemento As Object In SubmenuAjustarTamaño.DropDownItems
                ' Comparing exact type names skips separators and any item whose runtime type
                ' differs from ToolStripMenuItem, including subclasses.
                If Elemento.GetType().Name = GetType(ToolStripMenuItem).Name Then
                    ' The custom-size item keeps its current Enabled state in this branch; only
                    ' its caption changes below.
                    If Not Object.Equals(Elemento, SubmenuAjustarATamañoPersonalizado) Then
                        DirectCast(Elemento, ToolStripMenuItem).Enabled = False
                    End If
                End If
            Next
            For Each Elemento As Object In SubmenuRotarVentana.DropDownItems
                ' Every entry of the rotate submenu is cast directly, so that submenu must hold
                ' only ToolStripMenuItem entries or the cast throws.
                DirectCast(Elemento, ToolStripMenuItem).Enabled = False
            Next
            SubmenuAjustarATamañoPersonalizado.Text = _
                Recursos.GetString("MDIPrincipal_VerFormularioDeTamaño", CIRecursos)
            SubmenuAjustarRelacionAspecto.DropDown.Enabled = False
            ' The size suffix appears only when the canvas has a task or is calculating; a canvas
            ' that is merely hidden gets the bare label.
            SubmenuAjustarATamañoOriginal.Text =
            Recursos.GetString("MDIPrincipal_TamañoOriginal", CIRecursos) &
            If(FRMActivo.Tarea <> TipoTarea.NINGUNA Or FRMActivo.CalculandoFractal,
            ": " & FRMActivo.Ancho & " x " & FRMActivo.Alto &
            " (" & Strings.Left(FormateaNumero(FRMActivo.Ancho / FRMActivo.Alto, 3, False), 4) & ")",
            "")
            SubmenuAjustarATamañoOriginal.Enabled = False
        Else
            ' Hay lienzo activo
            For Each Elemento As Object In SubmenuAjustarTamaño.DropDownItems
                If Elemento.GetType().Name = GetType(ToolStripMenuItem).Name Then
                    Dim Item As ToolStripMenuItem
                    Item = DirectCast(Elemento, ToolStripMenuItem)
                    If Not Object.Equals(Item, SubmenuAjustarATamañoPersonalizado) Then
                        Item.Enabled = True
                    End If
                End If
            Next
            ' Realiza la comprobación que la actual PPPcm, posición de pantalla sea suficiente
            ' para que el formulario quepa en la misma que puede llegar a tener dobles margenes
            ' completos
            Dim TamañoPPPCM, TamañoMínimo, TamañoMáximo As Size
            Dim Desviación As Boolean
            ' Desviación compares the canvas size with its axes swapped against the system window
            ' limits, which checks whether a 90 or 270 degree rotation would still give a window
            ' the system accepts.
            TamañoPPPCM = FRMActivo.MBLienzo.Size()
            TamañoMínimo = SystemInformation.MinimumWindowSize
            TamañoMáximo = SystemInformation.MaxWindowTrackSize
            Desviación = False
            ' Example: for an 800x600 canvas the test checks 600 against the minimum and maximum
            ' widths and 800 against the minimum and maximum heights.
            If TamañoPPPCM.Height >= TamañoMínimo.Width AndAlso
            TamañoPPPCM.Width >= TamañoMínimo.Height AndAlso
            TamañoPPPCM.Height <= TamañoMáximo.Width AndAlso
            TamañoPPPCM.Width <= TamañoMáximo.Height Then
                Desviación = True
            End If
            ' AndAlso binds tighter than OrElse, so rotation is fully disabled for (random cloud
            ' and not Buddhabrot and not attractor) or (bifurcation and not Lyapunov component).
            If EsAlgoritmoNubeAleatoria(FRMActivo._Parametros.Algoritmo) AndAlso
            Not EsFamiliaBuddhabrot(FRMActivo._Parametros.Algoritmo) AndAlso
            Not EsFamiliaAtractor(FRMActivo._Parametros.Algoritmo) OrElse
            EsFamiliaBifurcacion(FRMActivo._Parametros.Algoritmo) AndAlso
            Not EsComponenteLyapunov(FRMActivo._Parametros.Algoritmo) Then
                For Each Elemento As Object In SubmenuRotarVentana.DropDownItems
                    DirectCast(Elemento, ToolStripMenuItem).Enabled = False
                Next
            Else
                ' A 180 degree turn keeps width and height unchanged, so it is always enabled
                ' here, while quarter turns depend on the swapped-size test.
                SubmenuRotarVentana090Grados.Enabled = Desviación
                SubmenuRotarVentana180Grados.Enabled = True
                SubmenuRotarVentana270Grados.Enabled = Desviación
            End If
            SubmenuAjustarATamañoPersonalizado.Text =
                Recursos.GetString("General_Personalizado", CIRecursos)
            ' The aspect ratio submenu is disabled only when both the canvas and the main form are
            ' maximized.
            SubmenuAjustarRelacionAspecto.DropDown.Enabled =
                Not FRMActivo.WindowState = FormWindowState.Maximized OrElse
                Not Me.WindowState = FormWindowState.Maximized
            ' When the canvas is usable, the original size is always shown with its ratio,
            ' truncated to 4 characters as above.
            SubmenuAjustarATamañoOriginal.Text =
            Recursos.GetString("MDIPrincipal_TamañoOriginal", CIRecursos) &
            ": " & FRMActivo.Ancho & " x " & FRMActivo.Alto &
            " (" & Strings.Left(FormateaNumero(FRMActivo.Ancho / FRMActivo.Alto, 3, False), 4) & ")"
            SubmenuAjustarATamañoOriginal.Enabled = True
        End If
        ' And binds tighter than Or, so this branch runs when there is no active child, or when
        ' the canvas is both maximized and calculating; Or does not short-circuit, so FRMActivo is
        ' read in every case.
        If IsNothing(Me.ActiveMdiChild) _
        Or
        FRMActivo.WindowState = FormWindowState.Maximized And
        FRMActivo.CalculandoFractal Then
            For Each Elemento As Object In MenuVentana.DropDownItems
                If Elemento.GetType().Name = GetType(ToolStripMenuItem).Name Then
                    Dim Item As ToolStripMenuItem
                    Item = DirectCast(Elemento, ToolStripMenuItem)
                    ' Leaf items are disabled. Items that have submenus stay enabled while any MDI
                    ' child is active, so their nested items remain reachable.
                    If Item.DropDown.Items.Count = 0 Then
                        Item.Enabled = False
                    Else
                        Item.Enabled = Not IsNothing(Me.ActiveMdiChild)
                    End If
                End If
            Next
        ElseIf FRMActivo.WindowState = FormWindowState.Maximized And
        Not FRMActivo.CalculandoFractal OrElse
        FRMFractalesLineales.WindowState = FormWindowState.Maximized OrElse
        FRMAutomataCelular.WindowState = FormWindowState.Maximized OrElse
        FRMLaberintos.WindowState = FormWindowState.Maximized Then
            ' Here the window-list entries are disabled and every other menu item is enabled,
            ' which blocks switching windows while a child is maximized.
            For Each Elemento As Object In MenuVentana.DropDownItems
                If Elemento.GetType().Name = GetType(ToolStripMenuItem).Name Then
                    Dim Item As ToolStripMenuItem
                    Item = DirectCast(Elemento, ToolStripMenuItem)
                    Item.Enabled = Not Item.IsMdiWindowListEntry
                End If
            Next
        Else
            ' In the normal case every ToolStripMenuItem in the Window menu is enabled, and later
            ' steps may narrow this again.
            For Each Elemento As Object In MenuVentana.DropDownItems
                If Elemento.GetType().Name = GetType(ToolStripMenuItem).Name Then
                    DirectCast(Elemento, ToolStripMenuItem).Enabled = True
                End If
            Next
        End If
        ' Called after all the enable passes, so none of the passes in this handler overwrite what
        ' it disables.
        DeshabilitaRelacionesDeAspectoNoSoportadas()
        For Each Elemento As Object In MenuVentana.DropDownItems
            If Elemento.GetType().Name = GetType(ToolStripMenuItem).Name Then
                Dim Item As ToolStripMenuItem
                Item = DirectCast(Elemento, ToolStripMenuItem)
                If Item.IsMdiWindowListEntry Then
                    ' An entry counts as a canvas when its text contains "ID: " and contains
                    ' neither the localized tasks title nor the Julia maps title.
                    If InStr(Item.Text, "ID: ", CompareMethod.Text) > 0 AndAlso
                    InStr(Item.Text, Recursos.GetString("FRMTareas_Tareas", CIRecursos), CompareMethod.Text) = 0 AndAlso
                    InStr(Item.Text, Recursos.GetString("FRMMapasJulia_Mapas", CIRecursos), CompareMethod.Text) = 0 Then
                        For Each Formulario As Form In MdiChildren
                            If FRMEsLienzo(Formulario) Then
                                Dim FRM As FRMLienzo
                                FRM = DirectCast(Formulario, FRMLienzo)
                                ' Mid takes everything after "ID: " (its position plus 4
                                ' characters) to the end; for "1 Lienzo ID: 7" that is "7", which
                                ' is compared with IdentificadorFRM.
                                If Mid(Item.Text, InStr(Item.Text, "ID: ", CompareMethod.Text) + 4) = FRM.IdentificadorFRM Then
                                    ' Left up to the first space keeps the list prefix and the
                                    ' space, for example "1 ", and then the two descriptive title
                                    ' parts are appended.
                                    Item.Text =
                                        Strings.Left(Item.Text, InStr(Item.Text, " ", CompareMethod.Binary)) &
                                        FRM.TituloDescriptivo(1) & " " & FRM.TituloDescriptivo(2)
                                    ' Recodifica la imagen de muestra del lienzo
                                    Dim Miniatura As Bitmap
                                    Dim Gráfico As Graphics
                                    ' The whole canvas bitmap is drawn stretched into a 24x24
                                    ' thumbnail over a black background, using bicubic
                                    ' interpolation.
                                    Miniatura = New Bitmap(24, 24)
                                    Gráfico = Graphics.FromImage(Miniatura)
                                    Gráfico.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                                    Gráfico.Clear(Color.Black)
                                    Gráfico.DrawImage(FRM.MBLienzo, New Rectangle(New Point(0, 0), New Size(24, 24)))
                                    Gráfico.Dispose()
                                    ' The old image is disposed only after the new one is
                                    ' assigned, so the item never points to a disposed image.
                                    Dim ImagenAnterior As Image = Item.Image
                                    Item.Image = Miniatura
                                    If ImagenAnterior IsNot Nothing Then ImagenAnterior.Dispose()
                                End If
                            End If
                        Next
                    Else
                        ' InStr returns a position, and any nonzero position counts as True here;
                        ' the caption keeps its prefix and takes the current form title.
                        If InStr(Item.Text, Recursos.GetString("FRMTareas_Tareas", CIRecursos), CompareMethod.Text) Then
                            Item.Text =
                                            Strings.Left(Item.Text, InStr(Item.Text, " ", CompareMethod.Binary)) &
                                            FRMTareas.Text
                        ElseIf InStr(Item.Text, Recursos.GetString("FRMMapasJulia_Mapas", CIRecursos), CompareMethod.Text) Then
                            Item.Text =
                                            Strings.Left(Item.Text, InStr(Item.Text, " ", CompareMethod.Binary)) &
                                            FRMMapaJulias.Text
                        End If
                        For Each Formulario As Form In MdiChildren
                            If Not FRMEsLienzo(Formulario) Then
                                ' The part after the first space must match the start of the
                                ' form's Text (InStr = 1), and the match is case-sensitive; for
                                ' example "3 Tareas" matches a form whose Text starts with
                                ' "Tareas".
                                If InStr(Formulario.Text, Mid(Item.Text, InStr(Item.Text, " ", CompareMethod.Text) + 1), CompareMethod.Binary) = 1 Then
                                    If Formulario.ShowIcon Then
                                        Dim ImagenAnterior As Image = Item.Image
                                        ' ToBitmap creates a new bitmap on every opening, so the
                                        ' previous image is disposed to avoid piling up bitmaps.
                                        Item.Image = Formulario.Icon.ToBitmap()
                                        If ImagenAnterior IsNot Nothing Then ImagenAnterior.Dispose()
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            End If
        Next
    End Sub
    Private Sub SubmenuLaberintosGuardarImagen_Click(sender As Object, e As EventArgs) Handles SubmenuLaberintosGuardarImagen.Click
        FRMLaberintos.GuardarImagen()
    End Sub
    Private Sub SubmenuLaberintoNuevo_Click(sender As Object, e As EventArgs) Handles SubmenuLaberintoNuevo.Click
        ' All new-maze handlers call NuevoLaberinto with three arguments and differ only in the
        ' one they set: the third argument is 0, 10, 20 or 40 for the Bucles items, the second is
        ' 4, 8, 16 or 32 for the AnchuraPasillo items, and the rest pass Nothing.
        FRMLaberintos.NuevoLaberinto(Nothing, Nothing, Nothing)
    End Sub
    Private Sub SubmenuLaberintoNuevoBucles_00_Click(sender As Object, e As EventArgs) Handles SubmenuLaberintoNuevoBucles_00.Click
        FRMLaberintos.NuevoLaberinto(Nothing, Nothing, 0)
    End Sub
    Private Sub SubmenuLaberintoNuevoBucles_10_Click(sender As Object, e As EventArgs) Handles SubmenuLaberintoNuevoBucles_10.Click
        FRMLaberintos.NuevoLaberinto(Nothing, Nothing, 10)
    End Sub
    Private Sub SubmenuLaberintoNuevoBucles_20_Click(sender As Object, e As EventArgs) Handles SubmenuLaberintoNuevoBucles_20.Click
        FRMLaberintos.NuevoLaberinto(Nothing, Nothing, 20)
    End Sub
    Private Sub SubmenuLaberintoNuevoBucles_40_Click(sender As Object, e As EventArgs) Handles SubmenuLaberintoNuevoBucles_40.Click
        FRMLaberintos.NuevoLaberinto(Nothing, Nothing, 40)
    End Sub
    Private Sub SubmenuLaberintosResolver_Click(sender As Object, e As EventArgs) Handles SubmenuLaberintosBuscarSalida.Click
        ' Passes Nothing, so FRMLaberintos decides the remaining settings of the search.
        FRMLaberintos.BuscarSalida(Nothing)
    End Sub
    Private Sub SubmenuLaberintosMostrarSalida_Directa_Click(sender As Object, e As EventArgs) Handles SubmenuLaberintosMostrarSalida_Directa.Click
        ' The Directa and Animacion items share MostrarSalida and differ only in the Boolean
        ' passed, False or True.
        FRMLaberintos.MostrarSalida(False)
    End Sub
    Private Sub SubmenuLaberintosMostrarSalida_Animacion_Click(sender As Object, e As EventArgs) Handles SubmenuLaberintosMostrarSalida_Animacion.Click
        FRMLaberintos.MostrarSalida(True)
    End Sub
    Private Sub SubmenuLaberintosOcultarRutaSalida_Click(sender As Object, e As EventArgs) Handles SubmenuLaberintosOcultarRutaSalida.Click
        FRMLaberintos.OcultarSalida()
    End Sub
    Private Sub SubmenuLaberintoCambiarAnchuraPasillo_04_Click(sender As Object, e As EventArgs) Handles SubmenuLaberintoCambiarAnchuraPasillo_04.Click
        FRMLaberintos.NuevoLaberinto(Nothing, 4, Nothing)
    End Sub
    Private Sub SubmenuLaberintoCambiarAnchuraPasillo_08_Click(sender As Object, e As EventArgs) Handles SubmenuLaberintoCambiarAnchuraPasillo_08.Click
        FRMLaberintos.NuevoLaberinto(Nothing, 8, Nothing)
    End Sub
    Private Sub SubmenuLaberintoCambiarAnchuraPasillo_16_Click(sender As Object, e As EventArgs) Handles SubmenuLaberintoCambiarAnchuraPasillo_16.Click
        FRMLaberintos.NuevoLaberinto(Nothing, 16, Nothing)
    End Sub
    Private Sub SubmenuLaberintoCambiarAnchuraPasillo_32_Click(sender As Object, e As EventArgs) Handles SubmenuLaberintoCambiarAnchuraPasillo_32.Click
        FRMLaberintos.NuevoLaberinto(Nothing, 32, Nothing)
    End Sub

    Private Sub SubmenuLinealesCalcularDimensionFractal_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCalcularDimensionFractal.Click
        Dim Dimensión As Double
        ' The box count runs on the current fractal bitmap with True as its second argument; a NaN
        ' result means no dimension was obtained, and a warning is shown instead.
        Dimensión = New ConteoCajas(FRMFractalesLineales.MBFractal, True).Dimension
        If Not Double.IsNaN(Dimensión) Then
            ' The dimension is formatted with 17 significant digits, and the title's subtitle
            ' resource tells this variant apart from the _RA one.
            MsgBox(
                Recursos.GetString("FRMFractalesLineales_Mensaje01_Texto", CIRecursos) & vbCrLf & vbCrLf &
                FormateaNumero(Dimensión, 17, True),
                MsgBoxStyle.Information,
                Recursos.GetString("FRMFractalesLineales_Mensaje01_Titulo", CIRecursos) & " (" & Recursos.GetString("FRMFractalesLineales_Mensaje01_Subtitulo_01", CIRecursos) & ")"
            )
        Else
            MsgBox(
                Recursos.GetString("FRMFractalesLineales_Mensaje02_Texto", CIRecursos),
                MsgBoxStyle.Exclamation,
                Recursos.GetString("General_Atencion", CIRecursos)
            )
        End If
    End Sub
    Private Sub SubmenuLinealesCalcularDimensionFractal_RA_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCalcularDimensionFractal_RA.Click
        Dim Dimensión As Double
        ' Same flow as the handler above, but ConteoCajas receives False and the title uses the
        ' second subtitle resource.
        Dimensión = New ConteoCajas(FRMFractalesLineales.MBFractal, False).Dimension
        If Not Double.IsNaN(Dimensión) Then
            MsgBox(
                Recursos.GetString("FRMFractalesLineales_Mensaje01_Texto", CIRecursos) & vbCrLf & vbCrLf &
                FormateaNumero(Dimensión, 17, True),
                MsgBoxStyle.Information,
                Recursos.GetString("FRMFractalesLineales_Mensaje01_Titulo", CIRecursos) & " (" & Recursos.GetString("FRMFractalesLineales_Mensaje01_Subtitulo_02", CIRecursos) & ")"
            )
        Else
            MsgBox(
                Recursos.GetString("FRMFractalesLineales_Mensaje02_Texto", CIRecursos),
                MsgBoxStyle.Exclamation,
                Recursos.GetString("General_Atencion", CIRecursos)
            )
        End If
    End Sub

    Private Sub SubmenuAutomatasGuardarImagen_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasGuardarImagen.Click
        FRMAutomataCelular.GuardarImagen()
    End Sub
    Private Sub SubmenuAutomatasCambiarFormaCelulaCuadrada_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasCambiarFormaCelulaCuadrada.Click
        ' The square item flips its own check mark and passes the negation, so checking it sends
        ' False to CambiaForma; the round item is not updated here.
        SubmenuAutomatasCambiarFormaCelulaCuadrada.Checked = Not SubmenuAutomatasCambiarFormaCelulaCuadrada.Checked
        FRMAutomataCelular.CambiaForma(Not SubmenuAutomatasCambiarFormaCelulaCuadrada.Checked)
    End Sub
    Private Sub SubmenuAutomatasCambiarFormaCelularedonda_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasCambiarFormaCelulaRedonda.Click
        ' The round item passes its own new state, so checking it sends True; the square item's
        ' check mark is left unchanged.
        SubmenuAutomatasCambiarFormaCelulaRedonda.Checked = Not SubmenuAutomatasCambiarFormaCelulaRedonda.Checked
        FRMAutomataCelular.CambiaForma(SubmenuAutomatasCambiarFormaCelulaRedonda.Checked)
    End Sub
    Private Sub SubmenuAutomatasCambiarModoJuegoVidaReaccion_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasCambiarModoJuegoVidaReaccion.Click
        ' Each mode handler checks exactly one of the Vida, Regla and Multiestado parents, clears
        ' the other two, and then passes a mode and an initialization to CambiaModo.
        SubmenuAutomatasCambiarModoJuegoVida.Checked = True
        SubmenuAutomatasCambiarModoJuegoRegla.Checked = False
        SubmenuAutomatasCambiarModoJuegoMultiestado.Checked = False
        FRMAutomataCelular.CambiaModo(Enumeraciones.ModoAutomata.VIDA, Enumeraciones.InicializacionAutomataCelular.REACCION)
    End Sub
    Private Sub SubmenuAutomatasCambiarModoJuegoVidaActual_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasCambiarModoJuegoVidaActual.Click
        SubmenuAutomatasCambiarModoJuegoVida.Checked = True
        SubmenuAutomatasCambiarModoJuegoRegla.Checked = False
        SubmenuAutomatasCambiarModoJuegoMultiestado.Checked = False
        FRMAutomataCelular.CambiaModo(Enumeraciones.ModoAutomata.VIDA, Enumeraciones.InicializacionAutomataCelular.ACTUAL)
    End Sub
    Private Sub SubmenuAutomatasCambiarModoJuegoVidaVacio_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasCambiarModoJuegoVidaVacio.Click
        SubmenuAutomatasCambiarModoJuegoVida.Checked = True
        SubmenuAutomatasCambiarModoJuegoRegla.Checked = False
        SubmenuAutomatasCambiarModoJuegoMultiestado.Checked = False
        FRMAutomataCelular.CambiaModo(Enumeraciones.ModoAutomata.VIDA, Enumeraciones.InicializacionAutomataCelular.VACIO)
    End Sub
    Private Sub SubmenuAutomatasCambiarModoJuegoVidaAleatorio_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasCambiarModoJuegoVidaAleatorio.Click
        SubmenuAutomatasCambiarModoJuegoVida.Checked = True
        SubmenuAutomatasCambiarModoJuegoRegla.Checked = False
        SubmenuAutomatasCambiarModoJuegoMultiestado.Checked = False
        FRMAutomataCelular.CambiaModo(Enumeraciones.ModoAutomata.VIDA, Enumeraciones.InicializacionAutomataCelular.ALEATORIO)
    End Sub
    Private Sub SubmenuAutomatasCambiarModoJuegoVidaPlaneador_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasCambiarModoJuegoVidaPlaneador.Click
        SubmenuAutomatasCambiarModoJuegoVida.Checked = True
        SubmenuAutomatasCambiarModoJuegoRegla.Checked = False
        SubmenuAutomatasCambiarModoJuegoMultiestado.Checked = False
        FRMAutomataCelular.CambiaModo(Enumeraciones.ModoAutomata.VIDA, Enumeraciones.InicializacionAutomataCelular.PLANEADOR)
    End Sub
    Private Sub SubmenuAutomatasCambiarModoJuegoVidaNave_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasCambiarModoJuegoVidaNave.Click
        SubmenuAutomatasCambiarModoJuegoVida.Checked = True
        SubmenuAutomatasCambiarModoJuegoRegla.Checked = False
        SubmenuAutomatasCambiarModoJuegoMultiestado.Checked = False
        FRMAutomataCelular.CambiaModo(Enumeraciones.ModoAutomata.VIDA, Enumeraciones.InicializacionAutomataCelular.NAVE)
    End Sub
    Private Sub SubmenuAutomatasCambiarModoJuegoVidaMandelbrot_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasCambiarModoJuegoVidaMandelbrot.Click
        SubmenuAutomatasCambiarModoJuegoVida.Checked = True
        SubmenuAutomatasCambiarModoJuegoRegla.Checked = False
        SubmenuAutomatasCambiarModoJuegoMultiestado.Checked = False
        FRMAutomataCelular.CambiaModo(Enumeraciones.ModoAutomata.VIDA, Enumeraciones.InicializacionAutomataCelular.MANDELBROT)
    End Sub
    ''' <summary>
    ''' Regla handlers follow the same pattern, and only the initialization value differs between
    ''' them.
    ''' </summary>
    Private Sub SubmenuAutomatasCambiarModoReglaAleatorio_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasCambiarModoReglaAleatorio.Click
        SubmenuAutomatasCambiarModoJuegoVida.Checked = False
        SubmenuAutomatasCambiarModoJuegoRegla.Checked = True
        SubmenuAutomatasCambiarModoJuegoMultiestado.Checked = False
        FRMAutomataCelular.CambiaModo(Enumeraciones.ModoAutomata.REGLA, Enumeraciones.InicializacionAutomataCelular.ALEATORIO)
    End Sub
    Private Sub SubmenuAutomatasCambiarModoJuegoReglaVacio_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasCambiarModoJuegoReglaVacio.Click
        SubmenuAutomatasCambiarModoJuegoVida.Checked = False
        SubmenuAutomatasCambiarModoJuegoRegla.Checked = True
        SubmenuAutomatasCambiarModoJuegoMultiestado.Checked = False
        FRMAutomataCelular.CambiaModo(Enumeraciones.ModoAutomata.REGLA, Enumeraciones.InicializacionAutomataCelular.VACIO)
    End Sub
    Private Sub SubmenuAutomatasCambiarModoReglaActual_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasCambiarModoReglaActual.Click
        SubmenuAutomatasCambiarModoJuegoVida.Checked = False
        SubmenuAutomatasCambiarModoJuegoRegla.Checked = True
        SubmenuAutomatasCambiarModoJuegoMultiestado.Checked = False
        FRMAutomataCelular.CambiaModo(Enumeraciones.ModoAutomata.REGLA, Enumeraciones.InicializacionAutomataCelular.ACTUAL)
    End Sub
    Private Sub SubmenuAutomatasCambiarModoReglaCentro_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasCambiarModoReglaCentro.Click
        SubmenuAutomatasCambiarModoJuegoVida.Checked = False
        SubmenuAutomatasCambiarModoJuegoRegla.Checked = True
        SubmenuAutomatasCambiarModoJuegoMultiestado.Checked = False
        FRMAutomataCelular.CambiaModo(Enumeraciones.ModoAutomata.REGLA, Enumeraciones.InicializacionAutomataCelular.CENTRO)
    End Sub
    Private Sub SubmenuAutomatasCambiarModoReglaSierpinski_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasCambiarModoReglaSierpinski.Click
        SubmenuAutomatasCambiarModoJuegoVida.Checked = False
        SubmenuAutomatasCambiarModoJuegoRegla.Checked = True
        SubmenuAutomatasCambiarModoJuegoMultiestado.Checked = False
        FRMAutomataCelular.CambiaModo(Enumeraciones.ModoAutomata.REGLA, Enumeraciones.InicializacionAutomataCelular.SIERPINSKI)
    End Sub
    ''' <summary>
    ''' The multistate item always starts from ALEATORIO initialization with MULTIESTADO_1 mode.
    ''' </summary>
    Private Sub SubmenuAutomatasCambiarModoJuegoMultiestado1_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasCambiarModoJuegoMultiestado1.Click
        SubmenuAutomatasCambiarModoJuegoVida.Checked = False
        SubmenuAutomatasCambiarModoJuegoRegla.Checked = False
        SubmenuAutomatasCambiarModoJuegoMultiestado.Checked = True
        FRMAutomataCelular.CambiaModo(Enumeraciones.ModoAutomata.MULTIESTADO_1, Enumeraciones.InicializacionAutomataCelular.ALEATORIO)
    End Sub
#End Region
End Class
