Imports System.Drawing.Drawing2D
Partial Friend Class FRMRiemann
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets up the face tooltips for the rear view and, once the form is visible, retitles the
    ''' central label and restarts the preview timer.
    ''' </summary>
    Private Sub RBVistaTrasera_CheckedChanged(sender As Object, e As EventArgs) Handles RBVistaTrasera.CheckedChanged

        ' Only the transition to checked does any work. Unchecking leaves the previews and
        ' tooltips as they are.
        If RBVistaTrasera.Checked = True Then
            'La presentación de vista previa de los resultados
            PBVisorCentral.Image = Nothing
            PBVisorSuperior.Image = Nothing
            PBVisorInferior.Image = Nothing
            PBVisorIzquierda.Image = Nothing
            PBVisorDerecha.Image = Nothing
            'la distribución de caras siguiente, esta definida en función del alto, centro y ancho
            'de un cubo apoyado igual que los ejes que se están utilizando para formar la esfera virtual.
            TTAclaracionVistas.RemoveAll()
            ' RemoveAll above drops the earlier tips, so selecting the rear view again replaces
            ' them instead of adding to them.
            TTAclaracionVistas.InitialDelay = 800
            TTAclaracionVistas.AutoPopDelay = 10000
            TTAclaracionVistas.ReshowDelay = 0
            TTAclaracionVistas.IsBalloon = True
            TTAclaracionVistas.BackColor = ColorAzulClaro
            TTAclaracionVistas.ToolTipIcon = ToolTipIcon.Info
            TTAclaracionVistas.ToolTipTitle = Recursos.GetString("FRMRiemann_VistaTrasera", CIRecursos)
            TTAclaracionVistas.SetToolTip(PBVisorCentral, Recursos.GetString("FRMRiemann_CaraTrasera", CIRecursos))
            TTAclaracionVistas.SetToolTip(CHKCentral, Recursos.GetString("FRMRiemann_CaraTrasera", CIRecursos))
            TTAclaracionVistas.SetToolTip(PBVisorSuperior, Recursos.GetString("FRMRiemann_CaraSuperior", CIRecursos))
            TTAclaracionVistas.SetToolTip(CHKSuperior, Recursos.GetString("FRMRiemann_CaraSuperior", CIRecursos))
            TTAclaracionVistas.SetToolTip(PBVisorDerecha, Recursos.GetString("FRMRiemann_CaraDerecha", CIRecursos))
            TTAclaracionVistas.SetToolTip(CHKDerecha, Recursos.GetString("FRMRiemann_CaraDerecha", CIRecursos))
            TTAclaracionVistas.SetToolTip(PBVisorInferior, Recursos.GetString("FRMRiemann_CaraInferior", CIRecursos))
            TTAclaracionVistas.SetToolTip(CHKInferior, Recursos.GetString("FRMRiemann_CaraInferior", CIRecursos))
            TTAclaracionVistas.SetToolTip(PBVisorIzquierda, Recursos.GetString("FRMRiemann_CaraIzquierda", CIRecursos))
            TTAclaracionVistas.SetToolTip(CHKIzquierda, Recursos.GetString("FRMRiemann_CaraIzquierda", CIRecursos))

            ' While the form is not yet shown, only the images and tooltips are reset. Reloading
            ' data, hiding the labels and starting the timer wait until it is visible.
            If Me.Visible = True Then
                ObtenerDatos()
                LBLSuperior.Visible = False
                LBLCentral.Visible = False
                LBLInferior.Visible = False
                LBLIzquierda.Visible = False
                LBLDerecha.Visible = False
                'Se obtiene la etiqueta que sirve de título para la miniatura central
                LBLCentral.Text = Recursos.GetString("FRMRiemann_Trasera", CIRecursos)
                ' The centring uses the label's Width as it stands after the new text is set. For
                ' example, a viewer at X = 100 that is 120 wide, with a label 40 wide, gives 100 +
                ' 60 - 20 = 140.
                LBLCentral.Left = CInt(PBVisorCentral.Location.X +
                    (PBVisorCentral.ClientRectangle.Width / 2) - (LBLCentral.Width / 2))
                'Activa el temporizador para que la vista previa de las imágenes se actualice periodicamente
                Temporizador.Start()
            End If

        End If

    End Sub

    Private Sub FRMRiemann_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Define la aclaración contextual de la casilla de marcado masivo
        TTSeleccionaTodo.InitialDelay = 1000
        TTSeleccionaTodo.AutoPopDelay = 10000
        TTSeleccionaTodo.ReshowDelay = 0
        TTSeleccionaTodo.IsBalloon = True
        TTSeleccionaTodo.BackColor = ColorAzulClaro
        TTSeleccionaTodo.SetToolTip(CHKSeleccionarTodo,
                                    Recursos.GetString("FRMRiemann_MarcarTodo", CIRecursos))
        'Define los valores del control de desplazamiento para seleccionar la duración de la secuencia completa
        HSBDuracion.LargeChange = 10
        ' The minimum duration is 1, so a sequence can never have zero length.
        HSBDuracion.Minimum = 1
        ' A scrollbar can only be dragged up to Maximum - LargeChange + 1, so adding LargeChange -
        ' 1 keeps 30 reachable: 30 + 10 - 1 = 39, and 39 - 10 + 1 = 30. If LargeChange changes,
        ' this line must still use it.
        HSBDuracion.Maximum = 30 + HSBDuracion.LargeChange - 1
        HSBDuracion.SmallChange = 1
        'Selecciona el primer elemento de la lista desplegable para indicar una posición de foco estándar
        CBPosicionFoco.SelectedIndex = 0
        'Selecciona el primer elemento de la lista de fotogramas por segundo
        CBFotogramasPorSegundo.SelectedIndex = 0
        'El evento keydown desde el formulario no tiene acceso a los controles y sólo detecta las teclas
        'generales trasladadas o de formulario.
        AddHandler PFondoGeneral.KeyDown, New KeyEventHandler(AddressOf PFondoGeneral_KeyDown) 'El problema de hacerlo así es que tampoco se puede modificar desde el diseñador.
        'Se crean los marcos de las miniaturas con el color indicado.
        MuestraMarcos(Color.Black)
        CargaTamaños()
        'Inicializa BGW
        InicializaBGW()

    End Sub

    Private Sub PFondoGeneral_KeyDown(sender As Object, e As KeyEventArgs) Handles PFondoGeneral.KeyDown
        'Solo mientras se trabaja con los subprocesos se necesita abortar porque en los demás procesamientos
        'el formulario estará bloqueado hasta que no se complete el proceso.

        If e.KeyCode = Keys.Escape AndAlso BTNIniciarGeneracionDeImagenes.Text = Recursos.GetString("General_Iniciar", CIRecursos) _
        And BTNIniciarGeneracionDeSecuencia.Text = Recursos.GetString("General_Iniciar", CIRecursos) Then
            ' This runs only on Escape while both start buttons show the "General_Iniciar"
            ' resource text. Because the comparison is against the resource string, it follows the
            ' culture in CIRecursos.
            InterrumpeSubprocesos()
            Interrumpir = True
        End If

    End Sub

    Private Sub PFondoGeneral_Click(sender As Object, e As EventArgs) Handles PFondoGeneral.Click
        'Si se presiona sobre él, sale el selector de color y cambian los color de los marcos y la selección
        If CHKFondo.Enabled = True And CHKFondo.Checked = True Then
            ' If the dialog is cancelled, the background, frames and labels stay unchanged.
            If CDColorExterior.ShowDialog() = DialogResult.OK Then
                PFondoGeneral.BackColor = CDColorExterior.Color
                ObtenerDatos()

                'Cada canal se sustituye por su opuesto (255 - canal) para obtener el color contrario al del fondo
                Dim Opuesto As Color = Color.FromArgb(255 - CDColorExterior.Color.R, 255 - CDColorExterior.Color.G, 255 - CDColorExterior.Color.B)
                ' FromArgb with three channels gives full alpha, so the opposite colour is always
                ' opaque. For example, a background of (200, 50, 0) gives frames and label text of
                ' (55, 205, 255).
                MuestraMarcos(Opuesto)

                ' The previews are dropped so that the timer started at the end can redraw them
                ' over the new background.
                PVistaPreviaSecuencia.BackgroundImage = My.Resources.Transparencia
                PBVisorCentral.Image = Nothing
                PBVisorSuperior.Image = Nothing
                PBVisorInferior.Image = Nothing
                PBVisorIzquierda.Image = Nothing
                PBVisorDerecha.Image = Nothing
                'El color opuesto del fondo de ventana se utiliza para volver más legibles
                '..... las etiquetas de identificación de caras
                LBLCentral.ForeColor = Opuesto
                LBLDerecha.ForeColor = Opuesto
                LBLInferior.ForeColor = Opuesto
                LBLIzquierda.ForeColor = Opuesto
                LBLSuperior.ForeColor = Opuesto
                LBLCentral.BackColor = CDColorExterior.Color
                LBLDerecha.BackColor = CDColorExterior.Color
                LBLInferior.BackColor = CDColorExterior.Color
                LBLIzquierda.BackColor = CDColorExterior.Color
                LBLSuperior.BackColor = CDColorExterior.Color
                '.... y los porcentajes de progreso rendereado
                LBLCentral.BackColor = CDColorExterior.Color
                LBLDerecha.BackColor = CDColorExterior.Color
                LBLInferior.BackColor = CDColorExterior.Color
                LBLIzquierda.BackColor = CDColorExterior.Color
                LBLSuperior.BackColor = CDColorExterior.Color
                LBLPorcentajeCentral.BackColor = CDColorExterior.Color
                LBLPorcentajeDerecha.BackColor = CDColorExterior.Color
                LBLPorcentajeInferior.BackColor = CDColorExterior.Color
                LBLPorcentajeIzquierda.BackColor = CDColorExterior.Color
                LBLPorcentajeSuperior.BackColor = CDColorExterior.Color
                LBLPorcentajeCentral.ForeColor = Opuesto
                LBLPorcentajeDerecha.ForeColor = Opuesto
                LBLPorcentajeInferior.ForeColor = Opuesto
                LBLPorcentajeIzquierda.ForeColor = Opuesto
                LBLPorcentajeSuperior.ForeColor = Opuesto
                ' The background checkbox takes the same pair of colours so that it stays readable
                ' on the new background.
                CHKFondo.BackColor = CDColorExterior.Color
                CHKFondo.ForeColor = Opuesto
                Temporizador.Start()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws the round frame that sits behind each face preview, in the given colour.
    ''' </summary>
    Private Sub MuestraMarcos(Color As Color)
        ' The bitmap is sized from the central viewer's client area only. A zero width or height
        ' makes the Bitmap constructor throw.
        Dim ImagenRenderizada As New Bitmap(PBVisorCentral.ClientSize.Width, PBVisorCentral.ClientSize.Height)
        Dim GraphicsObj As Graphics = Graphics.FromImage(ImagenRenderizada)
        GraphicsObj.SmoothingMode = SmoothingMode.HighQuality
        ' The pen is rebuilt from R, G and B only, so the frame is drawn opaque even if the colour
        ' passed in has transparency.
        GraphicsObj.DrawEllipse(New Pen(System.Drawing.Color.FromArgb(Color.R, Color.G, Color.B),
        1), New RectangleF(New PointF(0, 0), New SizeF(ImagenRenderizada.Width - 1, ImagenRenderizada.Height - 1)))
        ' The same bitmap instance is assigned to all five viewers.
        PBVisorSuperior.BackgroundImage = ImagenRenderizada
        PBVisorCentral.BackgroundImage = ImagenRenderizada
        PBVisorInferior.BackgroundImage = ImagenRenderizada
        PBVisorIzquierda.BackgroundImage = ImagenRenderizada
        PBVisorDerecha.BackgroundImage = ImagenRenderizada
    End Sub

End Class
