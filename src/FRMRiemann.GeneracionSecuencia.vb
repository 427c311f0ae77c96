Partial Friend Class FRMRiemann
    Inherits System.Windows.Forms.Form

    'Esta instancia será la vista previa:
    'En esta variable se almacenan los parámetros para detectar si realmente hay cambios:
    'Indica si se están haciendo cálculos asíncronos:
    'Indica si los cálculos asíncronos han de interrumpirse:
    'Indica que el procesamiento se está deteniendo:
    'Indica el valor porcentual de un uno por ciento:
    'Nombre de la secuencia que se va a generar:
    'Partes de la esfera:
    'Abrir al terminar:

    Private Sub BTNIniciarGeneracionDeSecuencia_Click(sender As Object, e As EventArgs) Handles BTNIniciarGeneracionDeSecuencia.Click
        BTNIniciarGeneracionDeSecuencia.Enabled = False
        If UCase(BTNIniciarGeneracionDeSecuencia.Text) = UCase(Recursos.GetString("General_Iniciar", CIRecursos)) Then
            'Con los controles que pueden modificar los datos bloqueados y los iconos de calidad a premio:
            PBProgresoGeneral.Style = ProgressBarStyle.Marquee
            LBLDetener.Visible = False   'Ocultando el texto que avisa que se interrumpirá la tarea al terminar la iteración actual.
            ' The same name rebuilds the folder path when opening it afterwards, so it must not
            ' change between the start and the end of the run.
            NombrePropuestoSecuencia = Date.Now.Ticks & "-R" 'Se usan los ticks de inicio de proceso para que cada secuencia tenga un nombre único.
            ' The button is enabled again at once so it can be pressed as "stop" while the loop
            ' runs. DoEvents in the loop lets that click re-enter this handler and take the
            ' stopping branch.
            BTNIniciarGeneracionDeSecuencia.Enabled = True
            'Puede que nos hayan llamado desde fuera del formulario, por lo que hay que conmutarlo de alguna forma:
            PFondoGeneral.Cursor = Cursors.Default
            CHKFondo.Enabled = False
            CHKHolograma.Enabled = False
            GBEsfera.Enabled = False
            GBImagenes.Enabled = False
            LBLIluminacionInicial.Enabled = False
            CBPosicionFoco.Enabled = False
            LBLVueltasFoco.Enabled = False
            LBLValorVueltasFoco.Enabled = False
            HSBVueltasFoco.Enabled = False
            LBLVueltasEsfera.Enabled = False
            LBLValorVueltasEsfera.Enabled = False
            HSBVueltasEsfera.Enabled = False
            LBLDuracion.Enabled = False
            LBLValorDuracion.Enabled = False
            HSBDuracion.Enabled = False
            LBLFotogramasPorSegundo.Enabled = False
            CBFotogramasPorSegundo.Enabled = False
            PVistaPreviaSecuencia.Enabled = False 'Para que no se pueda mover la animación.
            LBLFotogramasTotales.Text = "0 / " & Val(CBFotogramasPorSegundo.SelectedItem) * HSBDuracion.Value
            LBLFotogramasTotales.Left = BTNIniciarGeneracionDeSecuencia.Location.X - LBLFotogramasTotales.Width - 3
            BTNIniciarGeneracionDeSecuencia.Text = Recursos.GetString("General_Detener", CIRecursos)
            Deteniendo = False 'A no ser que se presione el botón, lo veremos más adelante...
            'Calculando la posición de la esfera:
            Dim VueltasEsferaATratar As Double = 360 * HSBVueltasEsfera.Value
            Dim VueltasFocoATratar As Double = 360 * HSBVueltasFoco.Value
            ' Total frames = frames per second × seconds. For example, 30 × 10 = 300.
            Dim FotogramasTotales As Double = Val(CBFotogramasPorSegundo.SelectedItem) * HSBDuracion.Value
            ' Degrees per frame, spread so that the last frame stops one step short of a full
            ' multiple of 360. For example, 2 turns at 30 fps for 10 s gives 720 / 300 = 2.4° per
            ' frame. The last frame, number 299, sits at 717.6°, so looping the sequence joins
            ' frame 0 without a repeated pose.
            Dim Incremento As Double = VueltasEsferaATratar / FotogramasTotales
            Dim VueltasHaciaLaIzquierdaFoco As Double = VueltasFocoATratar / FotogramasTotales
            Dim RotacionPosicionFoco As _3D.Rotacion3D = Nothing
            'Posiciones de visión:
            Dim PosicionVisionEsfera As New _3D.Rotacion3D(90, 0, If(RBVistaTrasera.Checked, 180, 0), Enumeraciones.Eje.X)
            ' Indices 0 and 4 share the same start position. They differ only in whether the light
            ' advances. Any other index leaves RotacionPosicionFoco as Nothing.
            Select Case CBPosicionFoco.SelectedIndex
                Case 0  'Frente
                    RotacionPosicionFoco = New _3D.Rotacion3D(90, 0, 0, Enumeraciones.Eje.X)
                Case 1
                    RotacionPosicionFoco = New _3D.Rotacion3D(90, 0, 180, Enumeraciones.Eje.X)
                Case 2
                    RotacionPosicionFoco = New _3D.Rotacion3D(90, 0, 90, Enumeraciones.Eje.X)
                Case 3
                    RotacionPosicionFoco = New _3D.Rotacion3D(90, 0, -90, Enumeraciones.Eje.X)
                Case 4  'Huída de la luz
                    RotacionPosicionFoco = New _3D.Rotacion3D(90, 0, 0, Enumeraciones.Eje.X)
            End Select
            'Inicializando los contadores:
            Dim ContadorFotogramas As Integer = 0
            Dim ContadorAngEspera As Double = 0
            Dim ContadorAngFoco As Double = 0
            ' Double to Integer conversion, so a fractional frame count is rounded here.
            ValorDelCienPorCien = FotogramasTotales
            'Carpeta de almacenamiento:
            Dim CarpetaSecuencia As New System.IO.DirectoryInfo(Rutas.CarpetaImagenesUsuario & "\FFE-" & NombrePropuestoSecuencia)
            If Not CarpetaSecuencia.Exists Then CarpetaSecuencia.Create()
            'Creando un nuevo archivo para realizar la previsualización del proceso:
            If DLGAcercaDe.EstadoFirma <> 0 Then
                auxMBVistaPrevia = New System.Drawing.Bitmap(FRMTamaño.ResolucionesSoportadas100(CBTamaños.SelectedIndex).Width, FRMTamaño.ResolucionesSoportadas100(CBTamaños.SelectedIndex).Height)
            Else
                auxMBVistaPrevia = New System.Drawing.Bitmap(FRMTamaño.Resoluciones100(CBTamaños.SelectedIndex).Width, FRMTamaño.Resoluciones100(CBTamaños.SelectedIndex).Height)
            End If
            If CHKFondo.Checked Then
                Using g As Graphics = Graphics.FromImage(auxMBVistaPrevia)
                    g.Clear(CDColorExterior.Color)
                End Using
            End If
            PVistaPreviaSecuencia.BackgroundImage = Imagenes.DameVistaPrevia(auxMBVistaPrevia, PVistaPreviaSecuencia.ClientSize)
            PVistaPreviaSecuencia.BringToFront()
            'Cargando la vista previa:
            If MainFormInstance.WindowState <> FormWindowState.Minimized Then Call CHKPrevisualizarEsfera_CheckStateChanged(CHKPrevisualizarEsfera, Nothing)
            'Hay que crear esta instancia para que no se pierda en cada iteración:
            Dim auxMBHolograma As Bitmap = Nothing
            Dim auxGHolograma As Graphics = Nothing
            If CHKHolograma.Checked Then
                ' Hologram canvas size from the base width, with each side raised to an even
                ' number. Width 512 gives 512 × 3.3 = 1689.6, converted to 1690. The other side is
                ' 1690 × 16/9 ≈ 3004.4, converted to 3004, giving a 3004 × 1690 landscape bitmap.
                ' The width always comes from Resoluciones100, whichever table sized the preview.
                Dim AnchoHolograma As Integer = FRMTamaño.Resoluciones100(CBTamaños.SelectedIndex).Width * 3.3   'Fijándose en el ángulo usado para la visión de la esfera.
                If (AnchoHolograma Mod 2) <> 0 Then AnchoHolograma += 1
                Dim ALtoHolograma As Integer = AnchoHolograma * (16 / 9)
                If (ALtoHolograma Mod 2) <> 0 Then ALtoHolograma += 1
                auxMBHolograma = New Bitmap(ALtoHolograma, AnchoHolograma)    'A la inversa porque se creará horizontal.
                auxGHolograma = Graphics.FromImage(auxMBHolograma)
            End If
            'Comienza la parte de generación de imagen:
            While ContadorFotogramas < FotogramasTotales 'Que las vueltas a la esfera sean un número entero para que la animación quede bien, pero que el movimiento de la luz sea más o menos a horas en punto como en la realidad.
                'Creando la esfera y la sombra:
                Tipo = Enumeraciones.TipoEsfera.FOTOGRAMA
                ' These fields are set immediately before IniciarCalculoAsincrono, which takes no
                ' arguments, and MBEsfera is read after it returns. The sphere turns about Z by
                ' ContadorAngEspera and the shadow about X by ContadorAngFoco.
                PosicionEsfera = PosicionVisionEsfera 'Posición de la cámara
                RotacionEsfera = New _3D.Rotacion3D(0, 0, ContadorAngEspera, Enumeraciones.Eje.Z)
                PosicionSombra = RotacionPosicionFoco 'Posición de la cámara
                RotacionSombra = New _3D.Rotacion3D(0, 0, ContadorAngFoco, Enumeraciones.Eje.X)
                Call IniciarCalculoAsincrono()
                ' If no sphere bitmap came back, no counter or angle advances. The next pass
                ' retries the same frame, so a run with no output ends only by stopping.
                If Not IsNothing(MBEsfera) Then
                    'Si el holograma está activo:
                    If CHKHolograma.Checked Then
                        auxGHolograma.Clear(If(CHKFondo.Checked, CDColorExterior.Color, Color.Transparent)) 'Imagen base.
                        ' Four copies turned 0/90/180/270° around the canvas centre. Front is at
                        ' the top and back at the bottom. Right and left sit 2/3 of a sphere width
                        ' beyond the centre. With a 3004 canvas and a 512 sphere, the front x is
                        ' 1246, the right x ≈ 1843.3 and the left x ≈ 648.7.
                        auxGHolograma.DrawImage(MBEsfera, New PointF(auxMBHolograma.Width / 2 - MBEsfera.Width / 2, 0)) 'Cara frontal
                        auxGHolograma.DrawImage(Imagenes.RotaImagen(MBEsfera, 90), New PointF(auxMBHolograma.Width / 2 + MBEsfera.Width * (2 / 3), auxMBHolograma.Height / 2 - MBEsfera.Height / 2)) 'Cara derecha
                        auxGHolograma.DrawImage(Imagenes.RotaImagen(MBEsfera, 180), New PointF(auxMBHolograma.Width / 2 - MBEsfera.Width / 2, auxMBHolograma.Height - MBEsfera.Height)) 'Cara trasera
                        auxGHolograma.DrawImage(Imagenes.RotaImagen(MBEsfera, 270), New PointF(auxMBHolograma.Width / 2 - MBEsfera.Width - MBEsfera.Width * (2 / 3), auxMBHolograma.Height / 2 - MBEsfera.Height / 2)) 'Cara izquierda
                        ' A seven-digit zero-padded counter keeps the files in name order, for
                        ' example FFE-<ticks>-R-0000007_H.png. Hologram frames carry the "_H"
                        ' suffix.
                        FRMArchivo.GuardaImagenEnArchivo(auxMBHolograma, CarpetaSecuencia.FullName & "\FFE-" & NombrePropuestoSecuencia & "-" & Format(ContadorFotogramas, "0000000") & "_H.png", Parametros)
                        'Para la previsualización, clonado directamente en el espacio de trabajo:
                        If Not IsNothing(auxMBVistaPrevia) Then auxMBVistaPrevia.Dispose()
                        auxMBVistaPrevia = auxMBHolograma.Clone
                    Else
                        FRMArchivo.GuardaImagenEnArchivo(MBEsfera, CarpetaSecuencia.FullName & "\FFE-" & NombrePropuestoSecuencia & "-" & Format(ContadorFotogramas, "0000000") & ".png", Parametros)
                        'Para la previsualización, clonado directamente en el espacio de trabajo:
                        If Not IsNothing(auxMBVistaPrevia) Then auxMBVistaPrevia.Dispose()
                        auxMBVistaPrevia = MBEsfera.Clone
                    End If
                    'Incrementos en las vueltas de la esfera y el foco:
                    ContadorAngEspera += Incremento
                    ' With "flee from the light" (index 4) the light angle stays at 0 for the
                    ' whole sequence, matching the light turns locked at 0 in
                    ' CBPosicionFoco_SelectedIndexChanged.
                    If CBPosicionFoco.SelectedIndex <> 4 Then ContadorAngFoco += VueltasHaciaLaIzquierdaFoco
                    'Actualizando el progreso:
                    PBProgresoGeneral.Value = 100 * (ContadorFotogramas) / (FotogramasTotales - 1)
                    LBLPorcentaje.Text = PBProgresoGeneral.Value & "%"
                    LBLPorcentaje.Left = PFondoGeneral.Left + PFondoGeneral.Width - LBLPorcentaje.Width
                    ContadorFotogramas += 1
                    LBLFotogramasTotales.Text = ContadorFotogramas & " / " & FotogramasTotales
                    LBLFotogramasTotales.Left = BTNIniciarGeneracionDeSecuencia.Location.X - LBLFotogramasTotales.Width - 3
                    'Cargando la vista previa:
                    Dim auxFondoAnterior As Image = PVistaPreviaSecuencia.BackgroundImage
                    PVistaPreviaSecuencia.BackgroundImage = Imagenes.DameVistaPrevia(MBEsfera, PVistaPreviaSecuencia.ClientSize)
                    If Not IsNothing(auxFondoAnterior) Then auxFondoAnterior.Dispose()
                    'Carga de la previsualización:
                    PBProgresoGeneral.Style = ProgressBarStyle.Blocks
                    If MainFormInstance.WindowState <> FormWindowState.Minimized Then Call CHKPrevisualizarEsfera_CheckStateChanged(CHKPrevisualizarEsfera, Nothing)
                End If
                'Evitaremos que se inicien más wokers si se ha detenido el proceso por parte del usuario:
                If UCase(BTNIniciarGeneracionDeSecuencia.Text) = UCase(Recursos.GetString("General_Iniciar", CIRecursos)) Then Exit While
                Application.DoEvents()
            End While
            'Mientras la iteración se acaba, no se puede detener:
            'Caso de terminar correctamente:
            Interrumpir = False 'Evitando que se acumulen fotos canceladas.
            ' Deteniendo becomes True only in the stopping branch below, so False here means every
            ' frame was written.
            If Deteniendo Then 'Se ha detenido por un evento del usuario.
                'Caso especial.
                If CarpetaSecuencia.GetFiles.Length > 0 Then 'Si hay al menos un fichero en el directorio:
                    Select Case MsgBox(Recursos.GetString("FRMRiemann_Mensaje3", CIRecursos) & vbCrLf & vbCrLf & CarpetaSecuencia.FullName, MsgBoxStyle.YesNo Or MsgBoxStyle.Information, Recursos.GetString("General_Atencion", CIRecursos))
                        Case MsgBoxResult.No
                        Case MsgBoxResult.Yes
                            AbrirAlTerminar = True
                    End Select
                Else    'Directorio vacío:
                    CarpetaSecuencia.Delete()
                End If
            Else
                ' Brings this form and the main window back before the completion message so the
                ' dialog is seen.
                If Not Me.Visible Then
                    Me.Visible = True
                ElseIf WindowState = FormWindowState.Minimized Then
                    WindowState = FormWindowState.Normal
                Else
                    Me.BringToFront()
                End If
                If MainFormInstance.WindowState = FormWindowState.Minimized Then MainFormInstance.WindowState = MainFormInstance.AnteriorEstadoVentana
                Select Case MsgBox(Recursos.GetString("FRMRiemann_Mensaje4", CIRecursos) & vbCrLf & vbCrLf & CarpetaSecuencia.FullName, MsgBoxStyle.YesNo Or MsgBoxStyle.Information, Recursos.GetString("General_Atencion", CIRecursos))
                    Case MsgBoxResult.Yes
                        AbrirAlTerminar = True
                    Case MsgBoxResult.No
                End Select
                ' On normal completion the text is reset here. On a stop it was already reset by
                ' the stopping branch.
                BTNIniciarGeneracionDeSecuencia.Text = Recursos.GetString("General_Iniciar", CIRecursos)
            End If
            'Dejando los controles que pueden modificar los datos bloqueados y los iconos de calidad a premio (tanto si se deja desbloqueada por el usuario como si se llama al ya programado evento de fin de trabajo:
            'La animación vuelve al fondo:
            PVistaPreviaSecuencia.SendToBack()
            PVistaPreviaSecuencia.BackgroundImage = My.Resources.Transparencia
            'Puede que nos hayan llamado desde fuera del formulario, por lo que hay que conmutarlo de alguna forma:
            PFondoGeneral.Cursor = If(CHKFondo.Checked, Cursors.Hand, Cursors.Default)
            CHKFondo.Enabled = True
            CHKHolograma.Enabled = True
            GBEsfera.Enabled = True
            GBImagenes.Enabled = True
            LBLIluminacionInicial.Enabled = True
            CBPosicionFoco.Enabled = True
            LBLVueltasFoco.Enabled = True
            LBLValorVueltasFoco.Enabled = True
            HSBVueltasFoco.Enabled = True
            LBLVueltasEsfera.Enabled = True
            LBLValorVueltasEsfera.Enabled = True
            HSBVueltasEsfera.Enabled = True
            LBLDuracion.Enabled = True
            LBLValorDuracion.Enabled = True
            HSBDuracion.Enabled = True
            LBLFotogramasPorSegundo.Enabled = True
            CBFotogramasPorSegundo.Enabled = True
            PVistaPreviaSecuencia.Enabled = True 'Para que puedan girarse los ejes.
            BTNIniciarGeneracionDeSecuencia.Enabled = True
            LBLFotogramasTotales.Text = "..."
            LBLFotogramasTotales.Left = BTNIniciarGeneracionDeSecuencia.Location.X - LBLFotogramasTotales.Width - 3
            PBProgresoGeneral.Value = 0
            LBLPorcentaje.Text = "..."
            LBLPorcentaje.Left = PFondoGeneral.Left + PFondoGeneral.Width - LBLPorcentaje.Width
            If Not IsNothing(auxMBVistaPrevia) Then
                auxMBVistaPrevia.Dispose()
                auxMBVistaPrevia = Nothing
            End If
            ' The Graphics is released before the bitmap it draws on.
            If Not IsNothing(auxGHolograma) Then
                auxGHolograma.Dispose()
                auxGHolograma = Nothing
            End If
            If Not IsNothing(auxMBHolograma) Then
                auxMBHolograma.Dispose()
                auxMBHolograma = Nothing
            End If
            'Ídem con la vista previa:
            If CHKPrevisualizarEsfera.Checked Then
                If MBCarasEsfera.Length > 0 Then 'Ha pasado totalmente la prueba.
                    auxMBVistaPrevia = DameVistaConjunto()
                    If MainFormInstance.WindowState <> FormWindowState.Minimized Then Call CHKPrevisualizarEsfera_CheckStateChanged(CHKPrevisualizarEsfera, Nothing)
                Else
                    MainFormInstance.Espacio.BackgroundImage = ImagenFondo
                    MainFormInstance.BTNCerrarVistaPrevia.Visible = False
                End If
            End If
        Else    'Deteniendo:
            If MsgBox(Recursos.GetString("General_ProcesoMensaje04", CIRecursos), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, Text & " - " & Recursos.GetString("General_Atencion", CIRecursos)) = MsgBoxResult.Yes Then
                'Es muy importante el orden:
                InterrumpeSubprocesos()
                Interrumpir = True
                Deteniendo = True
                ' The button stays disabled until the loop has finished and re-enables it along
                ' with the other controls.
                BTNIniciarGeneracionDeSecuencia.Enabled = False
                BTNIniciarGeneracionDeSecuencia.Text = Recursos.GetString("General_Iniciar", CIRecursos)
            Else
                ' The button was disabled on entry, so declining the stop must enable it again.
                BTNIniciarGeneracionDeSecuencia.Enabled = True
            End If
        End If
        ' Runs in whichever call is returning. After a stop it is the outer call, once its loop
        ' has exited and the user has answered.
        If AbrirAlTerminar Then
            AbrirAlTerminar = False
            Try
                Dim CarpetaSecuencia As New System.IO.DirectoryInfo(Rutas.CarpetaImagenesUsuario & "\FFE-" & NombrePropuestoSecuencia)
                If CarpetaSecuencia.Exists Then
                    Process.Start(New ProcessStartInfo() With {.FileName = CarpetaSecuencia.FullName, .UseShellExecute = True})
                End If
            Catch When Err.Number <> 0
                MsgBox(Err.Description, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, Recursos.GetString("General_Atencion", CIRecursos))
            End Try
        End If
        ' Without an available canvas the form is disabled and the signature check is skipped.
        If Not MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) Then Call ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO) : Exit Sub
        ' The signature is "T"/"F" for the view, a space, the background colour (or Color [A=0,
        ' R=255, G=255, B=255] when there is no background), a tab, then the parameters as JSON.
        ' Any difference from Datos marks the form as updated.
        If Datos <> If(RBVistaTrasera.Checked, "T", "F") & " " & If(CHKFondo.Checked, CDColorExterior.Color.ToString, Color.FromArgb(0, 255, 255, 255).ToString) & vbTab & FRMExportarParametros.DameParametrosJSON(Enumeraciones.TipoParametros.AUTOMATICO, MainFormInstance.FRMActivo, False, "", "", "") Then Call ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
    End Sub

    Private Sub CHKSeleccionarTodo_CheckedChanged(sender As Object, e As EventArgs) Handles CHKSeleccionarTodo.CheckedChanged
        ' Each assignment raises that checkbox's own change event.
        CHKCentral.Checked = CHKSeleccionarTodo.Checked
        CHKSuperior.Checked = CHKSeleccionarTodo.Checked
        CHKDerecha.Checked = CHKSeleccionarTodo.Checked
        CHKInferior.Checked = CHKSeleccionarTodo.Checked
        CHKIzquierda.Checked = CHKSeleccionarTodo.Checked
    End Sub

    Private Sub CBPosicionFoco_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBPosicionFoco.SelectedIndexChanged
        ' Light turns are forced to 0 and the scroll handler is called so its label matches, then
        ' the bar is locked.
        If CBPosicionFoco.SelectedIndex = 4 Then 'Huída de la luz:
            HSBVueltasFoco.Value = 0
            Call HSBVueltasFoco_Scroll(Nothing, Nothing)
            HSBVueltasFoco.Enabled = False
        Else
            HSBVueltasFoco.Enabled = True
        End If
    End Sub

    Private Sub PInfo_Click(sender As Object, e As EventArgs) Handles PInfo.Click
        ' A visible dialog is brought forward instead of opening a second one.
        If Not Mensaje01.Visible Then
            Mensaje01 = New DLGInformacionEnlace(Recursos.GetString("FRMRiemann_Mensaje05_Titulo", CIRecursos), Recursos.GetString("FRMRiemann_Mensaje05_Texto", CIRecursos), Nothing, Nothing, SystemIcons.Information, False)
        Else
            Mensaje01.Activate()
        End If
    End Sub

    ''' <summary>
    ''' A user close only hides the form so it can be shown again. Any running calculation is
    ''' interrupted whatever the close reason.
    ''' </summary>
    Private Sub FRMRiemann_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            MainFormInstance.SubmenuVerDiseñadorEsferasRiemann.Checked = False
            Call Me.Hide()
            e.Cancel = True
        End If
        If Calculando Then
            Call InterrumpeSubprocesos()
            Interrumpir = True
        End If
    End Sub

    Private Sub FRMRiemann_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        ' The menu item is Checked while this form is active and Indeterminate while it is open
        ' but inactive.
        If MainFormInstance.SubmenuVerDiseñadorEsferasRiemann.Checked Then MainFormInstance.SubmenuVerDiseñadorEsferasRiemann.CheckState = CheckState.Indeterminate
    End Sub

    Private Sub FRMRiemann_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        MainFormInstance.SubmenuVerDiseñadorEsferasRiemann.CheckState = CheckState.Checked
    End Sub

    ''' <summary>
    ''' Only one preview checkbox across the forms may be on. When the user checks this one, every
    ''' other form's handler is called with this box as sender. When another form calls here with
    ''' its own box, this box unchecks itself.
    ''' </summary>
    Friend Sub CHKPrevisualizarEsfera_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKPrevisualizarEsfera.CheckStateChanged
        Dim auxCHK As CheckBox = Nothing
        If Not IsNothing(sender) Then auxCHK = CType(sender, CheckBox)
        If CHKPrevisualizarEsfera.Checked And Not IsNothing(auxCHK) AndAlso auxCHK.Name = CHKPrevisualizarEsfera.Name Then   'Caso normal.
            FRMAgregado.CHKPrevisualizarAgregado_CheckStateChanged(CHKPrevisualizarEsfera, Nothing)
            FRMCaleidoscopio.CHKPrevisualizarCaleidoscopio_CheckStateChanged(CHKPrevisualizarEsfera, Nothing)
            FRMRenderizador.CHKPrevisualizarResolucion_CheckStateChanged(CHKPrevisualizarEsfera, Nothing)
            FRMSierpinski.CHKPrevisualizarSierpinski_CheckStateChanged(CHKPrevisualizarEsfera, Nothing)
            FRMPitagoras.CHKPrevisualizarPitagoras_CheckStateChanged(CHKPrevisualizarEsfera, Nothing)
            FRMCopos.CHKPrevisualizarCopos_CheckStateChanged(CHKPrevisualizarEsfera, Nothing)
            FRMRuido.CHKPrevisualizarRuido_CheckStateChanged(CHKPrevisualizarEsfera, Nothing)
            FRMDiagrama.CHKPrevisualizarDiagrama_CheckStateChanged(CHKPrevisualizarEsfera, Nothing)
            FRMMapaJulias.CHKPrevisualizarMapa_CheckStateChanged(CHKPrevisualizarEsfera, Nothing)
            FRMDescriptorLagrangiano.CHKPrevisualizarDLD_CheckStateChanged(CHKPrevisualizarEsfera, Nothing)
            If Not IsNothing(auxMBVistaPrevia) Then
                If MainFormInstance.WindowState <> FormWindowState.Minimized Then
                    ' The preview is scaled to the main client area minus the menu strip height.
                    MainFormInstance.Espacio.BackgroundImage = Imagenes.DameVistaPrevia(auxMBVistaPrevia, New Size(MainFormInstance.ClientSize.Width, MainFormInstance.ClientSize.Height - MainFormInstance.MSPrincipal.Height))
                    ' The close-preview button is shown only when neither the active form nor any
                    ' of the three visible forms named here is maximised.
                    MainFormInstance.BTNCerrarVistaPrevia.Visible = If(MainFormInstance.FRMActivo.WindowState <> FormWindowState.Maximized, If(FRMFractalesLineales.Visible, FRMFractalesLineales.WindowState <> FormWindowState.Maximized, True) AndAlso If(FRMAutomataCelular.Visible, FRMAutomataCelular.WindowState <> FormWindowState.Maximized, True) AndAlso If(FRMLaberintos.Visible, FRMLaberintos.WindowState <> FormWindowState.Maximized, True), False)
                End If
                ' Leaves early so the workspace background is not reset below. If there is no
                ' preview bitmap, execution falls through and the background is reset instead.
                Exit Sub
            End If
        ElseIf CHKPrevisualizarEsfera.Checked And Not IsNothing(auxCHK) AndAlso auxCHK.Name <> CHKPrevisualizarEsfera.Name Then  'Lo ha provocado otro "CheckStateChanged", chao.
            CHKPrevisualizarEsfera.Checked = False
            Exit Sub
        ElseIf Not FRMAgregado.CHKPrevisualizarAgregado.Checked And Not FRMCaleidoscopio.CHKPrevisualizarCaleidoscopio.Checked And Not FRMRenderizador.CHKPrevisualizarResolucion.Checked And Not FRMSierpinski.CHKPrevisualizarSierpinski.Checked And Not FRMPitagoras.CHKPrevisualizarPitagoras.Checked And Not FRMCopos.CHKPrevisualizarCopos.Checked And Not FRMRuido.CHKPrevisualizarRuido.Checked And Not FRMDiagrama.CHKPrevisualizarDiagrama.Checked And Not FRMMapaJulias.CHKPrevisualizarMapa.Checked And Not CHKPrevisualizarEsfera.Checked And Not FRMDescriptorLagrangiano.CHKPrevisualizarDLD.Checked And MainFormInstance.BTNCerrarVistaPrevia.Visible Then    'Lo ha provocado este "CheckStateChanged".
            MainFormInstance.BTNCerrarVistaPrevia.Visible = False
        Else    'Lo ha provocado otro "CheckStateChanged".
            Exit Sub
        End If
        MainFormInstance.Espacio.BackgroundImage = ImagenFondo
    End Sub

    Private Sub CBSombra_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBSombra.SelectedIndexChanged
        ' Indices outside 0–2 keep the previous opacity.
        Select Case CBSombra.SelectedIndex
            Case 0
                Opacidad = 128
            Case 1
                Opacidad = 192
            Case 2    'Valor por defecto:
                Opacidad = 255
        End Select
        'Y el color exterior:
        If Visible Then
            Call ObtenerDatos()
            Temporizador.Start()
        End If
    End Sub
End Class
