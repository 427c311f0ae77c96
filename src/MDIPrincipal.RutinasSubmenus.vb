Imports System.Linq.Expressions
Imports System.Numerics
Imports System.Text
Imports FFExplorer.AlgoritmosGeneticos
Imports FFExplorer.Clases
Imports FFExplorer.Diccionarios
Imports FFExplorer.Guardar
Imports FFExplorer.MetodosExtension.Dialogos
Imports FFExplorer.Parsers

Partial Friend Class MDIPrincipal
    Inherits Form

    ''' <summary>
    ''' Each colour entry passes its own menu item as sender and a fixed colour to the shared
    ''' handler.
    ''' </summary>
    Private Sub SubmenuColorearUltimaIteracionDeBlanco_Click(sender As Object, e As EventArgs) _
    Handles SubmenuColorearUltimaIteracionDeBlanco.Click
        SubmenuColorearUltimaIteracion_Click(SubmenuColorearUltimaIteracionDeBlanco, Color.White)
    End Sub

    Private Sub SubmenuColorearUltimaIteracionDeRojo_Click(sender As Object, e As EventArgs) _
    Handles SubmenuColorearUltimaIteracionDeRojo.Click
        SubmenuColorearUltimaIteracion_Click(SubmenuColorearUltimaIteracionDeRojo, Color.Red)
    End Sub

    Private Sub SubmenuColorearUltimaIteracionDeVerde_Click(sender As Object, e As EventArgs) _
    Handles SubmenuColorearUltimaIteracionDeVerde.Click
        SubmenuColorearUltimaIteracion_Click(SubmenuColorearUltimaIteracionDeVerde, Color.Lime)
    End Sub

    Private Sub SubmenuColorearUltimaIteracionDeAzul_Click(sender As Object, e As EventArgs) _
    Handles SubmenuColorearUltimaIteracionDeAzul.Click
        SubmenuColorearUltimaIteracion_Click(SubmenuColorearUltimaIteracionDeAzul, Color.Blue)
    End Sub

    Private Sub SubmenuColorearUltimaIteracionDeCian_Click(sender As Object, e As EventArgs) _
    Handles SubmenuColorearUltimaIteracionDeCian.Click
        SubmenuColorearUltimaIteracion_Click(SubmenuColorearUltimaIteracionDeCian, Color.Cyan)
    End Sub

    Private Sub SubmenuColorearUltimaIteracionDeMagenta_Click(sender As Object, e As EventArgs) _
    Handles SubmenuColorearUltimaIteracionDeMagenta.Click
        SubmenuColorearUltimaIteracion_Click(SubmenuColorearUltimaIteracionDeMagenta, Color.Magenta)
    End Sub

    Private Sub SubmenuColorearUltimaIteracionDeAmarillo_Click(sender As Object, e As EventArgs) _
    Handles SubmenuColorearUltimaIteracionDeAmarillo.Click
        SubmenuColorearUltimaIteracion_Click(SubmenuColorearUltimaIteracionDeAmarillo, Color.Yellow)
    End Sub

    Private Sub SubmenuColorearUltimaIteracionDeNinguno_Click(sender As Object, e As EventArgs) _
    Handles SubmenuColorearUltimaIteracionDeNinguno.Click
        ' Transparent has alpha 0, which the shared handler reads as turning last-iteration
        ' colouring off.
        SubmenuColorearUltimaIteracion_Click(SubmenuColorearUltimaIteracionDeNinguno, Color.Transparent)
    End Sub

    Private Sub SubmenuColorearUltimaIteracionDePaleta_Click(sender As Object, e As EventArgs) _
    Handles SubmenuColorearUltimaIteracionDePaleta.Click

        ' Verificamos el estado del check 'Ver Paleta actual'.
        Dim EstadoVerPaleta As CheckState = FRMEdicion.CHKVerPaletaActual.CheckState
        ' Setting CheckState to the value it already has raises no CheckStateChanged, so when the
        ' palette view is already on its handler is called directly to redraw the palette canvas.
        If EstadoVerPaleta <> CheckState.Checked Then
            'Iniciamos un evento provocando el mismo resultado que al marcar manualmente el check 'Ver Paleta'.
            FRMEdicion.CHKVerPaletaActual.Focus()
            FRMEdicion.CHKVerPaletaActual.CheckState = CheckState.Checked
        Else
            'Iniciamos un evento para llamar a la rutina que gestiona el trazado del lienzo de la paleta.
            FRMEdicion.CHKVerPaletaActual_CheckStateChanged(Nothing, Nothing)
        End If

        ' Si se puede aplicar la paleta actual, realizamos la coloración.
        If FRMEdicion.CHKUltimaIteracionPaleta.Enabled Then
            ' Palette colouring of the last iteration is applied only when that checkbox is
            ' enabled; otherwise the palette view is still toggled and then restored with nothing
            ' applied.
            FRMEdicion.CHKUltimaIteracionPaleta.Checked = True
            FRMEdicion.BTNAplicarPaleta_Click(sender, Nothing)
        End If

        ' Restauramos la visibilidad del lienzo de la paleta.
        FRMEdicion.CHKVerPaletaActual.CheckState = EstadoVerPaleta
    End Sub

    Private Sub SubmenuModoNoche_CheckedChanged(sender As Object, e As EventArgs) _
    Handles SubmenuModoNoche.CheckedChanged
        AplicarModoDiaNoche()
    End Sub

    Private Sub BTNCerrarVistaPrevia_CheckedChanged(sender As Object, e As EventArgs) _
    Handles BTNCerrarVistaPrevia.CheckedChanged
        ' The button works as a one-shot action. Setting Checked back to False below re-enters
        ' this handler, which then does nothing.
        If BTNCerrarVistaPrevia.Checked Then
            FRMCaleidoscopio.CHKPrevisualizarCaleidoscopio.CheckState = CheckState.Unchecked
            FRMAgregado.CHKPrevisualizarAgregado.CheckState = CheckState.Unchecked
            FRMMapaJulias.CHKPrevisualizarMapa.CheckState = CheckState.Unchecked
            FRMRuido.CHKPrevisualizarRuido.CheckState = CheckState.Unchecked
            FRMSierpinski.CHKPrevisualizarSierpinski.CheckState = CheckState.Unchecked
            FRMPitagoras.CHKPrevisualizarPitagoras.CheckState = CheckState.Unchecked
            FRMCopos.CHKPrevisualizarCopos.CheckState = CheckState.Unchecked
            FRMDiagrama.CHKPrevisualizarDiagrama.CheckState = CheckState.Unchecked
            FRMRenderizador.CHKPrevisualizarResolucion.CheckState = CheckState.Unchecked
            FRMRiemann.CHKPrevisualizarEsfera.CheckState = CheckState.Unchecked
            FRMDescriptorLagrangiano.CHKPrevisualizarDLD.CheckState = CheckState.Unchecked

            BTNCerrarVistaPrevia.Visible = False
            BTNCerrarVistaPrevia.Checked = False
        End If
    End Sub

    Private Sub SubmenuActivarRefrescoDeImagen_CheckStateChanged(sender As Object, e As EventArgs) _
    Handles SubmenuActivarRefrescoDeImagen.CheckStateChanged
        ' The refresh option is copied only for algorithms that support refresh; otherwise the
        ' options checkbox keeps its state while the menu item changes.
        If Consultas.EsAlgoritmoConRefresco(FRMActivo._Parametros.Algoritmo) Then
            FRMOpciones.CHKRefresco.CheckState = SubmenuActivarRefrescoDeImagen.CheckState
        End If
    End Sub

    Private Sub SubmenuActivarCalculoParalelo_CheckStateChanged(sender As Object, e As EventArgs) _
    Handles SubmenuActivarCalculoParalelo.CheckStateChanged
        ' These handlers copy the menu state one way into the options form; nothing here copies it
        ' back.
        FRMOpciones.CHKParalelo.CheckState = SubmenuActivarCalculoParalelo.CheckState
    End Sub

    Private Sub SubmenuActivarDesplazamientoSinBarreras_CheckStateChanged(sender As Object, e As EventArgs) _
    Handles SubmenuActivarDesplazamientoSinBarreras.CheckStateChanged
        FRMOpciones.CHKSinBarreras.CheckState = SubmenuActivarDesplazamientoSinBarreras.CheckState
    End Sub

    Private Sub SubmenuMostrarGuiasMedios_CheckStateChanged(sender As Object, e As EventArgs) _
    Handles SubmenuMostrarGuiasMedios.CheckStateChanged
        FRMOpciones.CHKMostrarGuiasMedios.CheckState = SubmenuMostrarGuiasMedios.CheckState
    End Sub

    Private Sub SubmenuMostrarGuiasTercios_CheckStateChanged(sender As Object, e As EventArgs) _
    Handles SubmenuMostrarGuiasTercios.CheckStateChanged
        FRMOpciones.CHKMostrarGuiasTercios.CheckState = SubmenuMostrarGuiasTercios.CheckState
    End Sub

    Private Sub SubmenuMostrarGuiasAureasR_CheckStateChanged(sender As Object, e As EventArgs) _
    Handles SubmenuMostrarGuiasAureasR.CheckStateChanged
        FRMOpciones.CHKMostrarGuiasAureasR.CheckState = SubmenuMostrarGuiasAureasR.CheckState
    End Sub

    Private Sub SubmenuMostrarGuiasAureasL_CheckStateChanged(sender As Object, e As EventArgs) _
    Handles SubmenuMostrarGuiasAureasL.CheckStateChanged
        FRMOpciones.CHKMostrarGuiasAureasL.CheckState = SubmenuMostrarGuiasAureasL.CheckState
    End Sub

    Private Sub SubmenuMostrarGuiasCirculoMaximo_CheckStateChanged(sender As Object, e As EventArgs) _
    Handles SubmenuMostrarGuiasCirculoMaximo.CheckStateChanged
        FRMOpciones.CHKMostrarGuiasCirculoMaximo.CheckState = SubmenuMostrarGuiasCirculoMaximo.CheckState
    End Sub

    Private Sub SubmenuMostrarGuiasCirculoTercio_CheckStateChanged(sender As Object, e As EventArgs) _
    Handles SubmenuMostrarGuiasCirculoTercio.CheckStateChanged
        FRMOpciones.CHKMostrarGuiasCirculoTercio.CheckState = SubmenuMostrarGuiasCirculoTercio.CheckState
    End Sub

    Private Sub SubmenuActivarDesplazamientoRapido_CheckStateChanged(sender As Object, e As EventArgs) _
    Handles SubmenuActivarDesplazamientoRapido.CheckStateChanged
        FRMOpciones.CHKDesplazamiento.CheckState = SubmenuActivarDesplazamientoRapido.CheckState
    End Sub

    Private Sub SubmenuGuardarCambiosDeImagen_CheckStateChanged(sender As Object, e As EventArgs) _
    Handles SubmenuGuardarCambiosDeImagen.CheckStateChanged
        FRMOpciones.CHKGuardar.CheckState = SubmenuGuardarCambiosDeImagen.CheckState
    End Sub

    Private Sub SubmenuGuardarCambiosDeImagenAutomatas_CheckStateChanged(sender As Object, e As EventArgs) _
    Handles SubmenuGuardarCambiosDeImagenAutomatas.CheckStateChanged
        FRMAutomataCelular.GuardarImagenes = SubmenuGuardarCambiosDeImagenAutomatas.Checked
    End Sub

    ''' <summary>
    ''' Order matters: anti-aliasing is enabled and the size chosen before the drop-down handler
    ''' runs. That handler is called directly because setting SelectedItem in code raises no
    ''' DropDownClosed.
    ''' </summary>
    Private Sub SubmenuActivarFiltroAntiAlias_Click(Tamaño As String)
        'Activamos la casilla de selección 'Suavizar bordes'.
        FRMOpciones.CHKAntiAlias.Checked = True
        'Seleccionamos el tamaño del filtro anti-alias en su combobox correspondiente.
        FRMOpciones.CBRejillas.SelectedItem = Tamaño
        'Llamamos al evento de cambio en el combobox de tamaño de filtro anti-alias para que efectuemos las acciones
        'pertinentes respecto al nuevo tamaño, cálculo del fractal o del filtro, por ejemplo.
        FRMOpciones.CBRejillas_DropDownClosed(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Aplica la coloración oportuna al valor de la última iteración del fractal, siempre que éste
    ''' tenga implementada también esta funcionalidad en base a los valores obtenidos iterativamente.
    ''' </summary>
    Friend Sub SubmenuColorearUltimaIteracion_Click(sender As Object, Color As Color)

        'Verificamos el estado del check 'Ver Paleta actual' y guardamos su estado.
        Dim EstadoVerPaleta As CheckState = FRMEdicion.CHKVerPaletaActual.CheckState
        ' Same rule as for the palette view: the handler is called directly when the state would
        ' not change, because no event would fire.
        If EstadoVerPaleta <> CheckState.Checked Then
            'Iniciamos un evento provocando el mismo resultado que al marcar manualmente el check 'Ver Paleta'.
            FRMEdicion.CHKVerPaletaActual.Focus()
            FRMEdicion.CHKVerPaletaActual.CheckState = CheckState.Checked
        Else
            'Iniciamos un evento para llamar a la rutina que gestiona el trazado del lienzo de la paleta.
            FRMEdicion.CHKVerPaletaActual_CheckStateChanged(Nothing, Nothing)
        End If

        'Realizamos el cambio de color de la coloración de la última iteración.
        If Color.A = 0 Then 'No coloreamos la última iteración, el color es la transparencia.
            ' Turning colouring off leaves the stored colour in the colour dialog and preview
            ' panel as it was.
            FRMEdicion.CHKColorearUltimaIteracion.Checked = False
            FRMEdicion.BTNAplicarPaleta_Click(sender, Nothing)
        Else
            ' The palette-based option is cleared first so an explicit colour and palette
            ' colouring of the last iteration are never both on.
            FRMEdicion.CHKUltimaIteracionPaleta.Checked = False
            FRMEdicion.CHKColorearUltimaIteracion.Checked = True
            FRMEdicion.CDColorUltimaIteracion.Color = Color
            FRMEdicion.PColorUltimaIteracion.BackColor = Color
            FRMEdicion.BTNAplicarPaleta_Click(sender, Nothing)
        End If

        'Restauramos la visibilidad de la paleta actual.
        FRMEdicion.CHKVerPaletaActual.CheckState = EstadoVerPaleta
    End Sub

    Private Sub SubmenuDocumentoWeb_Click(Documento As Enumeraciones.DocumentoWeb)
        'Llamamos al método que abre, según la configuración, el documento o fichero web solicitado, si
        'está disponible y se encuentra en Internet.
        Internet.AbrirDocumentoWeb(Documento)
    End Sub

    Private Sub SubmenuNuevoAlgoritmo_Click(sender As Object, Optional Formula As Boolean = False)
        ' Types are compared by name, so only a sender whose type is named ToolStripMenuItem is
        ' handled; Nothing or any other sender does nothing.
        If Not IsNothing(sender) AndAlso sender.GetType().Name = GetType(ToolStripMenuItem).Name Then
            Dim Algoritmo As String = DirectCast(sender, ToolStripMenuItem).Text

            'Simulamos lo que hacemos manualmente al crear un nuevo lienzo de fractal elemental, seleccionando en el combo
            'de algoritmos el fractal elemental deseado y pulsando seguidamente en el botón de nuevo lienzo.
            FRMArchivo.CBFractales.SelectedItem = Algoritmo

            ' A maximized active canvas is minimized first, since in an MDI parent a newly shown
            ' child takes on the maximized state of the current one.
            If FRMActivo.WindowState = FormWindowState.Maximized Then
                FRMActivo.WindowState = FormWindowState.Minimized
            End If

            'Llamamos al evento del botón que crea un nuevo fractal.
            FRMArchivo.BTNNuevoLienzo_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Any visible maximized window among the active canvas, linear fractals, cellular automata and
    ''' mazes is minimized before the form is attached and shown.
    ''' </summary>
    Private Sub SubmenuMostrarFormulario_Click(Formulario As Form)
        'Anulamos la ventana activa maximizada si la hubiese.
        If FRMActivo.WindowState = FormWindowState.Maximized Then
            FRMActivo.WindowState = FormWindowState.Minimized
        End If
        If FRMFractalesLineales.Visible Then
            If FRMFractalesLineales.WindowState = FormWindowState.Maximized Then
                FRMFractalesLineales.WindowState = FormWindowState.Minimized
            End If
        End If
        If FRMAutomataCelular.Visible Then
            If FRMAutomataCelular.WindowState = FormWindowState.Maximized Then
                FRMAutomataCelular.WindowState = FormWindowState.Minimized
            End If
        End If
        If FRMLaberintos.Visible Then
            If FRMLaberintos.WindowState = FormWindowState.Maximized Then
                FRMLaberintos.WindowState = FormWindowState.Minimized
            End If
        End If

        'Si el formulario no es hijo del MDI principal, lo hacemos hijo.
        Formulario.MdiParent = Me

        'Si el formulario está visible, lo mostramos normal.
        If Formulario.Visible Then
            If Formulario.WindowState = FormWindowState.Minimized Then
                Formulario.WindowState = FormWindowState.Normal
            End If
            Formulario.Activate()
        Else 'Si no, lo mostramos con la ventana de estado en la que quedó antes de ocultarlo.
            Formulario.Show()
        End If
    End Sub

    ''' <summary>
    ''' With Ocultar the form is only hidden and keeps its instance; otherwise it is closed.
    ''' </summary>
    Private Sub SubmenuVerFormulario_Click(sender As Object, Formulario As Form, Ocultar As Boolean)

        'No debemos actuar cuando esté viéndose la ventana de créditos.
        If Not SplashScreenInstance.Visible Then
            'Obtenemos la interfaz de menú que nos invoca para saber quién lanza el evento.
            If Not IsNothing(sender) AndAlso sender.GetType().Name = GetType(ToolStripMenuItem).Name Then
                Dim Item As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)

                'Negamos el estado del control, salvo que esté en el estado indeterminado.
                If Item.CheckState <> CheckState.Indeterminate Then
                    ' The check is flipped here by hand. An indeterminate item keeps its state and
                    ' is treated as checked, so clicking it tries to show the form again.
                    Item.Checked = Not Item.Checked
                End If

                'Mostramos o destruimos su formulario asociado.
                If Item.Checked Then
                    'Anulamos la ventana activa maximizada si la hubiese.
                    If FRMActivo.WindowState = FormWindowState.Maximized Then
                        FRMActivo.WindowState = FormWindowState.Minimized
                    End If
                    If FRMFractalesLineales.Visible Then
                        If FRMFractalesLineales.WindowState = FormWindowState.Maximized Then
                            FRMFractalesLineales.WindowState = FormWindowState.Minimized
                        End If
                    End If
                    If FRMAutomataCelular.Visible Then
                        If FRMAutomataCelular.WindowState = FormWindowState.Maximized Then
                            FRMAutomataCelular.WindowState = FormWindowState.Minimized
                        End If
                    End If
                    If FRMLaberintos.Visible Then
                        If FRMLaberintos.WindowState = FormWindowState.Maximized Then
                            FRMLaberintos.WindowState = FormWindowState.Minimized
                        End If
                    End If

                    'Si el formulario no es hijo del MDI principal, lo hacemos hijo.
                    Formulario.MdiParent = Me

                    ' A minimized form is restored and made visible in one step, without the
                    ' placement checks below.
                    If Formulario.WindowState = FormWindowState.Minimized Then
                        Formulario.WindowState = FormWindowState.Normal
                        Formulario.Visible = True
                    Else
                        ' Si el formulario está visible lo activamos.
                        ' Si el formulario no está visible, lo mostramos, pero antes comprobamos que quepa en la ventana MDI
                        ' y no tenga lo barra de desplazamiento fuera de ésta. El P7 del filtro de imagen tiene toda la tira de
                        ' miniaturas fuera de la ventana MDI.
                        If Formulario.Visible Then
                            ' Repositioning into the client area of Espacio only happens when
                            ' perimeter snapping is off; with snapping on, an already visible form
                            ' just gets focus at its current place.
                            If SubmenuImantarPerimetro.Checked = False Then
                                Dim BDVisible As Boolean = False
                                Dim BDHorizontalVisible As Boolean = False
                                ' Both overflow flags are taken from the position before any
                                ' clamping below, so moving Left cannot change whether Top counted
                                ' as overflowing, and the reverse.
                                If (Formulario.Top < 0) Or (Formulario.Top + Formulario.Height > Espacio.ClientSize.Height) Then
                                    BDVisible = True
                                End If
                                If (Formulario.Left < 0) Or (Formulario.Left + Formulario.Width > Espacio.ClientSize.Width) Then
                                    BDHorizontalVisible = True
                                End If
                                If Formulario.Left + Formulario.Width > Espacio.ClientSize.Width Then
                                    ' Example: client width 800, form width 300 and Left 600 gives
                                    ' Left 500, plus the width of a vertical scroll bar when the
                                    ' form also overflowed vertically.
                                    Formulario.Left = Espacio.ClientSize.Width - Formulario.Width + If(BDVisible, New VScrollBar().Width, 0)
                                End If
                                If Formulario.Left < 0 Then
                                    Formulario.Left = 0
                                End If
                                If Formulario.Top + Formulario.Height > Espacio.ClientSize.Height Then
                                    Formulario.Top = Espacio.ClientSize.Height - Formulario.Height + If(BDHorizontalVisible, New HScrollBar().Height, 0)
                                End If
                                If Formulario.Top < 0 Then
                                    Formulario.Top = 0
                                End If
                            End If
                            Formulario.Activate()
                        Else
                            ' A failure to show the form is swallowed and the item is still marked
                            ' as checked afterwards.
                            Try
                                Formulario.Visible = True
                            Catch ex As Exception
                                'Limpiamos la línea de error para evitar que se muestre el texto del mensaje de sistema.
                                Err.Clear()
                            End Try
                        End If
                    End If
                    ' After a successful show, a grey item left by an earlier failed close goes
                    ' back to checked.
                    If Item.CheckState = CheckState.Indeterminate Then
                        Item.CheckState = CheckState.Checked
                    End If
                Else
                    'Cerramos y eliminamos el formulario o lo ocultamos si se indica.
                    If Ocultar Then
                        Formulario.Visible = False
                    Else
                        Try
                            Formulario.Close()
                        Catch ex As Exception
                            'Intenta poner el control con el estado indeterminado (gris). Si el control tiene
                            'la tercera posición desactivada en tiempo de diseño, lanza un error.
                            Item.CheckState = CheckState.Indeterminate
                        End Try
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub SubmenuCerrarVentanas_Click(sender As Object)
        Dim FRM As FRMLienzo

        If Not IsNothing(sender) AndAlso sender.GetType().Name = GetType(ToolStripMenuItem).Name Then
            Dim Item As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
            ' All three flags start True, so a menu item not listed below closes canvases, the
            ' active canvas and tool windows alike.
            Dim BCerrarLienzos As Boolean = True, BCerrarFormularioActivo As Boolean = True, BCerrarFormularios As Boolean = True
            Select Case Item.Name
                Case SubmenuCerrarTodo.Name
                    BCerrarLienzos = True
                    BCerrarFormularioActivo = True
                    BCerrarFormularios = True
                Case SubmenuCerrarTodoHerramientas.Name
                    BCerrarLienzos = False
                    BCerrarFormularioActivo = False
                    BCerrarFormularios = True
                Case SubmenuCerrarTodoLienzos.Name
                    BCerrarLienzos = True
                    BCerrarFormularioActivo = True
                    BCerrarFormularios = False
                Case SubmenuCerrarTodoLienzosNoActivo.Name
                    BCerrarLienzos = True
                    BCerrarFormularioActivo = False
                    BCerrarFormularios = False
            End Select

            Dim Incompletos As Boolean = False

            'Vamos a ir ciclando por cada uno de los elementos hijo del MDI.
            Dim Hijas() As Form = MdiChildren
            ' Hijas is the array taken before the loop, so closing children inside it does not
            ' change the sequence being walked.
            For Each Child As Object In Hijas

                ' Only canvases in NORMAL mode count as canvases here; viewer canvases in other
                ' modes fall through to the next branch and close with the tool windows.
                If BCerrarLienzos AndAlso FRMEsLienzo(DirectCast(Child, Form)) Then
                    If BCerrarFormularioActivo OrElse Not Equals(FRMActivo, Child) Then

                        FRM = DirectCast(Child, FRMLienzo)

                        ' A canvas with a pending task or a running calculation is left open and
                        ' only flagged, so closing never cuts off work in progress.
                        If FRM.Tarea <> Enumeraciones.TipoTarea.NINGUNA OrElse FRM.CalculandoFractal Then
                            'Si está inacabado, no cerramos.
                            Incompletos = True
                        Else
                            'Lo destruimos.
                            FRM.Close()
                        End If
                    End If
                ElseIf BCerrarFormularios AndAlso Not FRMEsLienzo(DirectCast(Child, Form)) Then
                    Dim FormularioHijo As Form = DirectCast(Child, Form)
                    If FormularioHijo.Visible Then
                        'Lo destruimos.
                        FormularioHijo.Close()
                        ' Lets each tool window finish closing before the next one is handled.
                        Application.DoEvents()
                    End If
                End If
            Next

            ' One message covers any number of skipped canvases.
            If Incompletos Then
                'Mostramos mensaje de tareas incompletas.
                MsgBox(Recursos.GetString("MDIPrincipal_Mensaje05", CIRecursos), MsgBoxStyle.Information,
                       Recursos.GetString("General_Atencion", CIRecursos))
            End If
        End If
    End Sub

    ''' <summary>
    ''' A rotation of 180 degrees keeps width and height, so only other angles are checked against
    ''' the window limits, with the sides swapped.
    ''' </summary>
    Private Sub SubmenuRotarVentanaGrados_Click(Grados As Integer)
        ' Obtenemos el tamaño del lienzo activo, rotado o no.
        Dim SizeActual As Size = FRMActivo.MBLienzo.Size
        ' Obtenemos el tamaño mínimo y máximo que se le permite al lienzo, que es el de la ventana.
        Dim SizeMin As Size = SystemInformation.MinimumWindowSize
        ' Example: a 1200 x 300 canvas rotated 90 degrees becomes 300 x 1200, so 300 must be at
        ' least the minimum window width and 1200 at most the maximum tracking height.
        Dim SizeMax As Size = SystemInformation.MaxWindowTrackSize

        ' No realizamos la rotación del lienzo si se sale de los límites establecidos.
        If Grados <> 180 AndAlso
               (SizeActual.Height < SizeMin.Width OrElse SizeActual.Width < SizeMin.Height OrElse
                SizeActual.Height > SizeMax.Width OrElse SizeActual.Width > SizeMax.Height) Then
            Exit Sub
        End If

        ' La rotación a 90º o 180º está disponible para los lienzos normales (no son miniaturas) de todos
        ' los fractales y autómatas.  La rotación 180 no es selectiva y aplica la rotación directa, sin
        ' salvar el lienzo original que necesitaría la simetría de plano tras la rotación.
        FRMEdicion.RotarLienzoSinCalcular(Grados)
    End Sub

    ''' <summary>
    ''' Despite its name, Ancho is the target canvas height: width divided by the ratio. Example:
    ''' width 1600 with Relacion 1.6 gives 1000.
    ''' </summary>
    Private Sub SubmenuAjustarRelacionAspecto_Click(Relacion As Double)
        ' Obtenemos el ancho de la ventana actualmente activa, que será la que aplique el ajuste de
        ' relación de aspecto.
        Dim Ancho As Integer = CInt(FRMActivo.MBLienzo.Width / Relacion)

        ' Obtenemos la altura de la barra de menú.
        Dim AlturaBarraMenu As Integer = MSPrincipal.Height

        ' Comprobamos que es necesario el redimensionado de la ventana, para no llamar
        ' innecesariamente al método de ajuste del lienzo.
        If (FRMActivo.WindowState <> FormWindowState.Maximized And
                FRMActivo.MBLienzo.Height <> Ancho) Or
                (FRMActivo.WindowState = FormWindowState.Maximized And
                Me.ClientSize.Height <> Ancho + AlturaBarraMenu) Then

            ' Si el formulario está minimizado, primero lo restauramos, para hacer visibles las SP.
            If FRMActivo.WindowState = FormWindowState.Minimized Then
                FRMActivo.DibujarNormal = False
                FRMActivo.DibujarMax = True
                FRMActivo.WindowState = FormWindowState.Normal
            End If
            ' Si el formulario está maximizado (siempre estará al ser el activo, incluso
            ' si está minimizado, porque todos los formularios están maximizados en el MDI,
            ' aunque el 'WindowState' esté minimizado), ajustamos el tamaño de toda la
            ' ventana MDI (Me.).  En caso contrario, ajustamos sólo el tamaño del lienzo.
            If FRMActivo.WindowState = FormWindowState.Maximized Then
                ' When maximized, the whole MDI client is sized to the canvas width and the target
                ' height plus the menu bar. Example: width 1600, target 1000 and menu 24 gives
                ' 1600 x 1024.
                Me.SetClientSizeCore(FRMActivo.MBLienzo.Width, Ancho + AlturaBarraMenu)
            Else
                FRMActivo.AjustaTamañoDelLienzo(FRMActivo.MBLienzo.Width, Ancho)
            End If

            ' Repintamos la ventana si está restaurada o maximizada y hay que dibujarla (el lienzo
            ' no está bloqueado al estar ocupado en otro cálculo) para que se muestren las barras
            ' de scroll y no se ajuste la imagen, ya que su relación de aspecto ya sería correcta.
            If FRMActivo.WindowState = FormWindowState.Normal Then
                ' Only a restored canvas is redrawn here; the maximized case is resized through
                ' the main window instead.
                FRMActivo.DibujaFractal(True, False, True, False)
            End If
        End If
    End Sub

    Private Sub SubmenuRotarGrados_Click(Grados As Double)
        ' The fast path without recalculation needs no interruption pending and either a half turn
        ' or a square canvas turned by a multiple of 90. Example: 800 x 800 at 90 is fast, while
        ' 800 x 600 at 90 recalculates. The recalculating path turns about the midpoint of
        ' FXmin..FXmax and FYmin..FYmax, with the angle negated and converted to radians, so 90
        ' becomes minus pi over 2.
        If FRMActivo.Interrupcion = 0 AndAlso (Math.Abs(Grados) = 180.0 Or
           (FRMActivo.MBLienzo.Width = FRMActivo.MBLienzo.Height AndAlso Math.Abs(Grados) Mod 90 = 0.0)) Then
            ' Llamamos al método de rotación directa de 90 y 180 grados, cuando sólo se han efectuado
            ' movimientos de ampliado, reducido y centrado (escalados y centrados).  Sin calcular.
            FRMEdicion.RotarSinCalcular(Grados, FRMActivo)
        Else
            'Función de rotación para todos los lienzos, tanto para los normales como para las miniaturas.
            ' Llamamos al método personalizado de rotación este caso, calculando.
            FRMActivo.AplicarRotacion(New ComplexPlugin.RotacionEscenica(ComplexPlugin.Rotar(New Complex(FRMActivo._Parametros.FXmax - (FRMActivo._Parametros.FXmax - FRMActivo._Parametros.FXmin) / 2.0, FRMActivo._Parametros.FYmax - (FRMActivo._Parametros.FYmax - FRMActivo._Parametros.FYmin) / 2.0), FRMActivo._Parametros.Rotacion), -Grados * (Math.PI / 180.0)))
            'Lanzamos el recalculado y refresco de la imagen de la ventana activa.
            FRMActivo.DibujaFractal(True, True, True, False)
        End If
    End Sub

    ''' <summary>
    ''' The view of the current trap is forced on for the change and put back to its saved state at
    ''' the end.
    ''' </summary>
    Private Sub SubmenuAplicarTrampaOrbitalGeometrica_Click(Tipo As Enumeraciones.AlgoritmoTrampaOrbital)

        'Verificamos el estado de la casilla de activación del trazado de la trampa orbital.
        Dim EstadoVerTrampa As CheckState = FRMEdicion.CHKVerTrampaActual.CheckState
        If EstadoVerTrampa <> CheckState.Checked Then
            'Iniciamos un evento provocando el mismo resultado que al marcar manualmente el check 'Ver Trampa'.
            FRMEdicion.CHKVerTrampaActual.Focus()
            FRMEdicion.CHKVerTrampaActual.CheckState = CheckState.Checked
        Else
            'Iniciamos un evento para llamar a la rutina que gestiona el trazado del lienzo de la trampa orbital.
            FRMEdicion.CHKVerTrampaActual_CheckStateChanged(Nothing, Nothing)
        End If

        'Lanzamos el cambio de forma de trampa orbital si el control de edición del fractal lo soporta.
        FRMEdicion.CHKMultiple.Focus()
        ' Single-trap mode is selected before the list item, so the trap chosen by
        ' TipoTrampaNombre is applied as a simple trap.
        FRMEdicion.CHKMultiple.Checked = False
        FRMEdicion.RBSimple.Focus()
        FRMEdicion.RBSimple.Checked = True
        FRMEdicion.LBTrampas.SelectedItem = TipoTrampaNombre(Tipo)
        FRMEdicion.BTNAplicarTrampa_Click(Nothing, Nothing)

        'Restauramos la visibilidad de la trampa actual.
        FRMEdicion.CHKVerTrampaActual.CheckState = EstadoVerTrampa
    End Sub

    ''' <summary>
    ''' Both the palette view and the colouring view are forced on for the change and each is
    ''' restored to its own saved state afterwards.
    ''' </summary>
    Private Sub SubmenuAplicarForma_Click(Tipo As Enumeraciones.AlgoritmoTrampaOrbital)

        'Verificamos el estado del check 'Ver Paleta actual' y guardamos su estado.
        Dim EstadoVerPaleta As CheckState = FRMEdicion.CHKVerPaletaActual.CheckState
        If EstadoVerPaleta <> CheckState.Checked Then
            'Iniciamos un evento provocando el mismo resultado que al marcar manualmente el check 'Ver Paleta'.
            FRMEdicion.CHKVerPaletaActual.Focus()
            FRMEdicion.CHKVerPaletaActual.CheckState = CheckState.Checked
        Else
            'Iniciamos un evento para llamar a la rutina que gestiona el trazado del lienzo de la paleta.
            FRMEdicion.CHKVerPaletaActual_CheckStateChanged(Nothing, Nothing)
        End If
        'Verificamos el estado de la casilla de activación del trazado de la coloración.
        Dim EstadoVerColoracion As CheckState = FRMEdicion.CHKVerColoracionActual.CheckState
        If EstadoVerColoracion <> CheckState.Checked Then
            'Iniciamos un evento provocando el mismo resultado que al marcar manualmente el check 'Ver Coloración'.
            FRMEdicion.CHKVerColoracionActual.Focus()
            FRMEdicion.CHKVerColoracionActual.CheckState = CheckState.Checked
        Else
            'Iniciamos un evento para llamar a la rutina que gestiona el trazado del lienzo de la coloración.
            FRMEdicion.CHKVerColoracionActual_CheckStateChanged(Nothing, Nothing)
        End If

        'Lanzamos el cambio de forma de trampa orbital.
        FRMEdicion.RBDistancia.Focus()
        ' Distance colouring is selected and formula mode cleared before the shape is chosen, so
        ' the shape from TipoTrampaNombre is what the apply button uses.
        FRMEdicion.RBDistancia.Checked = True
        FRMEdicion.CHKFormula.Focus()
        FRMEdicion.CHKFormula.Checked = False
        FRMEdicion.LBFormas.SelectedItem = TipoTrampaNombre(Tipo)
        FRMEdicion.BTNAplicarColoracion_Click(Nothing, Nothing)

        'Restauramos la visibilidad de la paleta y coloración actuales.
        FRMEdicion.CHKVerPaletaActual.CheckState = EstadoVerPaleta
        FRMEdicion.CHKVerColoracionActual.CheckState = EstadoVerColoracion
    End Sub

    Private Sub MenuConfiguracion_MouseHover(sender As Object, e As EventArgs) Handles MenuConfiguracion.MouseHover
        ' Si el menú principal de "Configuración" está desplegado, no continuamos.
        If MenuConfiguracion.DropDown.Visible Then
            ' No tooltip is shown while the Configuration drop-down is open, so it cannot cover
            ' the menu.
            Return
        End If

        'Mostramos el tooltip con consejos para aprovechar las opciones de configuración que admitan el
        'parámetro de ejecución en tiempo de inicio, compatibles con el archivo de ejecución por lotes.
        If BuscarParametroInicio("/CTE") OrElse BuscarParametroInicio("/CAE") OrElse BuscarParametroInicio("/CDP") OrElse BuscarParametroInicio("/CS") OrElse BuscarParametroInicio("/CI") OrElse
           BuscarParametroInicio("/>") OrElse BuscarParametroInicio("/|>") OrElse
           BuscarParametroInicio("/#2") OrElse BuscarParametroInicio("/#3") OrElse BuscarParametroInicio("/#PR") OrElse BuscarParametroInicio("/#PL") OrElse BuscarParametroInicio("/#CM") OrElse BuscarParametroInicio("/#CT") OrElse BuscarParametroInicio("/PF") OrElse BuscarParametroInicio("/R") OrElse
           BuscarParametroInicio("/RA100") OrElse BuscarParametroInicio("/RA133") OrElse BuscarParametroInicio("/RA150") OrElse BuscarParametroInicio("/RA160") OrElse BuscarParametroInicio("/RA177") OrElse BuscarParametroInicio("/RA239") Then
            ' The tooltip appears only when at least one of the listed start-up parameters was
            ' given.
            TTOpcionesPorDefecto(Recursos.GetString("General_Atencion", CIRecursos),
                                 Recursos.GetString("General_MensajeHI", CIRecursos), 5)
        End If
    End Sub

    Private Sub MenuConfiguracion_MouseLeave(sender As Object, e As EventArgs) Handles MenuConfiguracion.MouseLeave
        TTOpciones.Hide(Espacio)
    End Sub

    Friend Function FRMLienzoProcesandose() As Boolean
        ' True only when the active canvas is the same available canvas that holds the current
        ' task.
        Return FRMLienzoDisponible(FRMActivo) AndAlso FRMLienzoDisponible(FRMLienzoTarea) AndAlso Equals(FRMActivo, FRMLienzoTarea)
    End Function

    Friend Function FRMLienzoDisponible(FRM As FRMLienzo) As Boolean
        ' A canvas counts as available only when it exists, is not being disposed and is visible.
        Return Not IsNothing(FRM) AndAlso Not FRM.Disposing AndAlso FRM.Visible
    End Function

    Friend Function FRMEsLienzo(FRM As Form) As Boolean
        ' Only FRMLienzo instances in NORMAL mode count; the type is matched by name.
        Return FRM.GetType().Name = My.Forms.FRMLienzo.GetType().Name AndAlso DirectCast(FRM, FRMLienzo).Modo = Enumeraciones.ModoLienzo.NORMAL
    End Function

    Friend Function FRMEsLienzoVisor(FRM As Form) As Boolean
        Return FRM.GetType().Name = My.Forms.FRMLienzo.GetType().Name AndAlso
               DirectCast(FRM, FRMLienzo).Modo <> Enumeraciones.ModoLienzo.NORMAL
    End Function

    ''' <summary>
    ''' These import helpers pass their argument through as the button handler's sender, which is
    ''' how the data reaches the import routine.
    ''' </summary>
    Private Sub ImportarPaletas(Paletas As Object)
        FRMArchivo.BTNImportarPaletas_Click(Paletas, Nothing)
    End Sub

    Private Sub ImportarSuperFormulas(SuperFormulas As Object)
        FRMArchivo.BTNImportarSuperFormulas_Click(SuperFormulas, Nothing)
    End Sub

    Private Sub ImportarFormulas(Formulas As Object)
        FRMArchivo.BTNImportarFormulas_Click(Formulas, Nothing)
    End Sub

    Private Sub ImportarPatrones(Patrones As Object)
        FRMArchivo.BTNImportarPatrones_Click(Patrones, Nothing)
    End Sub

    Private Sub ImportarParametros(Parametros As Object)
        FRMImportarParametros.BTNImportar_Click(Parametros, Nothing)
    End Sub

End Class
