' Handles the main MDI window's own events: closing, first showing, key presses, resizing and the
' mouse wheel. Closing works out which designer windows are busy by comparing their start button
' captions with the localized "stop" text, asks the user, and then stops work or surfaces those
' windows. It then saves to the recycle file and calls Finalizar, or restarts Temporizador when a
' parameter file is open. Showing runs the startup tasks requested by the "/I", "/B" and "/H"
' parameters and enables the designer menus. Key and resize handlers act mostly on the active
' canvas FRMActivo, and the wheel handler forwards scrolling to the first open long dropdown menu.
Imports System.IO
Imports FFExplorer.Comun

Partial Friend Class MDIPrincipal
    Inherits System.Windows.Forms.Form

#Region "Variables Globales"

    ''' <summary>
    ''' Para mostrar al usuario el mensaje de aviso sobre la posible no conexión a Internet.<para></para>
    ''' Ser controlador del mensaje y a la vez poder cancelar C.Internet.
    ''' </summary>
    Friend MensajeImportacionArchivosJ As DLGMensajes

#End Region

#Region "Controles"

#End Region

#Region "Implementación de eventos"

    ''' <summary>
    ''' The close is cancelled before anything else, so every Exit Sub below leaves the program
    ''' open. This event never lets the form close on its own; the program ends only through
    ''' Finalizar or whatever reacts to Temporizador.
    ''' </summary>
    Private Sub MDIPrincipal_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        e.Cancel = True ' Antes de cerrar el programa siempre se solicitará confirmación

        ' Definición y carga de variables
        Dim HayRenderizador As Boolean = FRMRenderizador.BTNIniciar.Text = Recursos.GetString("General_Detener", CIRecursos)
        ' A designer counts as busy only while its start button shows the localized "Detener"
        ' caption. If a caption or the resource culture changes, the flag reads false and the
        ' close prompt is skipped for that designer.
        Dim HayLagrangiano As Boolean = FRMDescriptorLagrangiano.BTNIniciar.Text = Recursos.GetString("General_Detener", CIRecursos)
        Dim HayRuido As Boolean = FRMRuido.BTNIniciar.Text = Recursos.GetString("General_Detener", CIRecursos)
        ' The Riemann designer has two start buttons, and it counts as busy if either one shows
        ' the stop caption.
        Dim HayRiemann As Boolean = (FRMRiemann.BTNIniciarGeneracionDeImagenes.Text = Recursos.GetString("General_Detener", CIRecursos) Or FRMRiemann.BTNIniciarGeneracionDeSecuencia.Text = Recursos.GetString("General_Detener", CIRecursos))
        Dim HayAgregado As Boolean = FRMAgregado.BTNIniciar.Text = Recursos.GetString("General_Detener", CIRecursos)
        Dim HayJulia As Boolean = FRMMapaJulias.BTNIniciar.Text = Recursos.GetString("General_Detener", CIRecursos)
        Dim HayTareas As Boolean = FRMTareas.BTNIniciar.Text = Recursos.GetString("General_Detener", CIRecursos)

        ' The prompt appears only while Temporizador is stopped. When the parameter-file branch
        ' below has restarted it, a later close skips straight to the saving steps without asking.
        If Not Temporizador.Enabled AndAlso (HayRenderizador Or HayRuido Or HayRiemann Or HayAgregado Or HayJulia Or HayTareas Or HayLagrangiano) Then ' Caso especial
            ' Builds one line per busy designer from its menu caption and strips "&" so access-key
            ' markers don't show. For example, if the renderer and the noise designer are busy,
            ' the result is the two captions, each followed by a newline.
            Dim CalculosEnCurso As String = Replace(If(HayRenderizador, SubmenuVerRenderizador.Text & ControlChars.NewLine, "") & If(HayLagrangiano, SubmenuVerDiseñadorDLD.Text & ControlChars.NewLine, "") & If(HayRuido, SubmenuVerDiseñadorRuido.Text & ControlChars.NewLine, "") & If(HayRiemann, SubmenuVerDiseñadorEsferasRiemann.Text & ControlChars.NewLine, "") & If(HayAgregado, SubmenuVerDiseñadorAgregados.Text & ControlChars.NewLine, "") & If(HayJulia, SubmenuVerDiseñadorMapasJulia.Text & ControlChars.NewLine, "") & If(HayTareas, SubmenuVerTareas.Text & ControlChars.NewLine, ""), "&", "")

            ' The "###" placeholder in the localized question is replaced by that list. Yes goes
            ' on to close, No surfaces the busy windows and keeps the program open, and any other
            ' result also keeps it open.
            Select Case MsgBox(Replace(Recursos.GetString("General_MensajeM", CIRecursos), "###", CalculosEnCurso), MsgBoxStyle.Question + MsgBoxStyle.YesNo, Recursos.GetString("General_Atencion", CIRecursos))
                Case MsgBoxResult.Yes
                    ' Under Yes, only the renderer and the Lagrangian designer get a stop request,
                    ' and execution then falls through to stopping the timer and saving. The
                    ' renderer's ControlProcesos is cancelled only when subprocesses are enabled
                    ' and the object exists, but Deteniendo is set either way.
                    If HayRenderizador Then
                        If FRMRenderizador.CHKUsarSubprocesos.Checked AndAlso Not IsNothing(FRMRenderizador.ControlProcesos) Then
                            FRMRenderizador.ControlProcesos.Cancel()
                        End If
                        FRMRenderizador.Deteniendo = True
                    End If
                    If HayLagrangiano Then
                        If Not IsNothing(FRMDescriptorLagrangiano.ControlProcesos) Then
                            FRMDescriptorLagrangiano.ControlProcesos.Cancel()
                        End If
                        FRMDescriptorLagrangiano.Deteniendo = True
                    End If
                ' Under No, each busy window gets exactly one step, depending on its state: it is
                ' shown if hidden, restored if minimized, or otherwise brought to the front.
                Case MsgBoxResult.No
                    If HayRenderizador Then
                        If Not FRMRenderizador.Visible Then
                            FRMRenderizador.Visible = True
                        ElseIf FRMRenderizador.WindowState = FormWindowState.Minimized Then
                            FRMRenderizador.WindowState = FormWindowState.Normal
                        Else
                            FRMRenderizador.BringToFront()
                        End If
                    End If
                    If HayLagrangiano Then
                        If Not FRMDescriptorLagrangiano.Visible Then
                            FRMDescriptorLagrangiano.Visible = True
                        ElseIf FRMDescriptorLagrangiano.WindowState = FormWindowState.Minimized Then
                            FRMDescriptorLagrangiano.WindowState = FormWindowState.Normal
                        Else
                            FRMDescriptorLagrangiano.BringToFront()
                        End If
                    End If
                    If HayRuido Then
                        If Not FRMRuido.Visible Then
                            FRMRuido.Visible = True
                        ElseIf FRMRuido.WindowState = FormWindowState.Minimized Then
                            FRMRuido.WindowState = FormWindowState.Normal
                        Else
                            FRMRuido.BringToFront()
                        End If
                    End If
                    If HayRiemann Then
                        If Not FRMRiemann.Visible Then
                            FRMRiemann.Visible = True
                        ElseIf FRMRiemann.WindowState = FormWindowState.Minimized Then
                            FRMRiemann.WindowState = FormWindowState.Normal
                        Else
                            FRMRiemann.BringToFront()
                        End If
                    End If
                    If HayAgregado Then
                        If Not FRMAgregado.Visible Then
                            FRMAgregado.Visible = True
                        ElseIf FRMAgregado.WindowState = FormWindowState.Minimized Then
                            FRMAgregado.WindowState = FormWindowState.Normal
                        Else
                            FRMAgregado.BringToFront()
                        End If
                    End If
                    If HayJulia Then
                        If Not FRMMapaJulias.Visible Then
                            FRMMapaJulias.Visible = True
                        ElseIf FRMMapaJulias.WindowState = FormWindowState.Minimized Then
                            FRMMapaJulias.WindowState = FormWindowState.Normal
                        Else
                            FRMMapaJulias.BringToFront()
                        End If
                    End If
                    If HayTareas Then
                        If Not FRMTareas.Visible Then
                            FRMTareas.Visible = True
                        ElseIf FRMTareas.WindowState = FormWindowState.Minimized Then
                            FRMTareas.WindowState = FormWindowState.Normal
                        Else
                            FRMTareas.BringToFront()
                        End If
                    End If
                    ' Leaving here keeps e.Cancel True, so the program stays open with the busy
                    ' windows in view.
                    Exit Sub

                Case Else
                    Exit Sub
            End Select
        End If

        ' The timer is stopped before saving, so it cannot fire during the shutdown steps of the
        ' no-file branch.
        Temporizador.Stop()

        ' ¿Se ha trabajado con un archivo de parámetros? (D.Archivo)
        If Not ArchivoAbierto Then ' No
            ' Hibernation is requested at most once, on the first canvas child found calculating,
            ' because Exit For stops the scan. The main window is hidden first, so the user
            ' doesn't see it while calculations are parked.
            For Each Formulario As Form In Me.MdiChildren()
                If FRMEsLienzo(Formulario) AndAlso CType(Formulario, FRMLienzo).CalculandoFractal Then
                    Hide()
                    FRMArchivo.HibernaProcesosDeCalculo()
                    Exit For
                End If
            Next
            ' Hiding again is harmless if the calculating-canvas loop already hid the window. The
            ' activity dialog is created for display and is not kept in a variable beyond this
            ' block.
            Hide()
            Dim Mensaje As New DLGMensajes(Enumeraciones.TipoDialogo.ACTIVIDAD, Recursos.GetString("MDIPrincipal_Mensaje01", CIRecursos), My.Resources.FFExplorer.ToBitmap(), "", 0, False)
            ' The current parameters and the recovery history are written to the recycle file
            ' before Finalizar runs.
            FRMArchivo.GuardarParametrosEnArchivo(Rutas.ArchivoReciclajeFF, HistorialRecuperar.Historial)
            Finalizar()
        Else ' Sí
            ' With a parameter file open, the close stays cancelled. The window is hidden, a
            ' message is shown and the timer is restarted, so the actual ending depends on the
            ' timer's handler.
            Hide()
            Dim Mensaje As New DLGMensajes(Enumeraciones.TipoDialogo.ACTIVIDAD, Recursos.GetString("MDIPrincipal_Mensaje02", CIRecursos), My.Resources.FFExplorer.ToBitmap(), "", 0, False)
            Temporizador.Start()
        End If
    End Sub

    ''' <summary>
    ''' Each startup parameter is unregistered before its task runs, so an error in the task cannot
    ''' make it repeat on the next launch. The startup-only flags and arrays are cleared after all
    ''' the parameter checks.
    ''' </summary>
    Private Sub MDIPrincipal_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Se ejecutan las dos propiedades extendidas a base de código
        ' 1. Importación de archivos JSON (Paletas y Patrones Classics) al inicio de la ejecución del programa
        If BuscarParametroInicio("/I") Then
            DLGConfiguracion.RegistrarParametro(False, "/I") ' Y, se anula el parámetro para que no se ejecute más de una vez

            Select Case MsgBox(Recursos.GetString("MDIPrincipal_Mensaje07_Texto", CIRecursos), MsgBoxStyle.YesNo + MsgBoxStyle.Question, Recursos.GetString("MDIPrincipal_ImportarPaletas", CIRecursos))
                Case MsgBoxResult.Yes
                    Try
                        ' The temporary input folder is created if it is missing, so the download
                        ' has somewhere to write.
                        Dim Carpeta As DirectoryInfo = New DirectoryInfo(Rutas.CarpetaTemporalEntradaFF)
                        If Not Carpeta.Exists Then
                            Carpeta.Create()
                        End If
                        ' The download address is URLBase combined with the download path and
                        ' package name from the resources. The import and its activity dialog run
                        ' only when BajaArchivo reports success.
                        If BajaArchivo(New Uri(URLBase, My.Resources.URLDescarga & My.Resources.PaqueteDePaletas), Carpeta.FullName & "\" & My.Resources.PaqueteDePaletas) Then
                            ' The dialog is kept in the class field rather than a local, so other
                            ' code can reach it while ImportarPaletas runs. It is closed right
                            ' after the import returns.
                            MensajeImportacionArchivosJ = New DLGMensajes(Enumeraciones.TipoDialogo.ACTIVIDAD, Recursos.GetString("General_MensajeJ", CIRecursos), My.Resources.FFExplorer.ToBitmap(), "", 0, False)
                            FRMArchivo.ImportarPaletas({Carpeta.FullName & "\" & My.Resources.PaqueteDePaletas}, Nothing)
                            MensajeImportacionArchivosJ.Close()
                        End If
                        ' The downloaded package is deleted whether or not the download succeeded.
                        ' File.Delete does not throw for a missing file, and the folder exists at
                        ' this point.
                        File.Delete(Carpeta.FullName & "\" & My.Resources.PaqueteDePaletas)
                    Catch When Err.Number <> 0
                        MsgBox(Recursos.GetString("MDIPrincipal_Mensaje09", CIRecursos) & If(Err.Number = 5, ControlChars.NewLine & Recursos.GetString("General_MensajeÑ", CIRecursos), ""), MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
                    End Try
                Case MsgBoxResult.No
            End Select

            ' This informational link dialog is shown after the import question whatever the
            ' answer was. Its last argument is True only when hibernations exist.
            Dim InfoEnlace As New DLGInformacionEnlace(Recursos.GetString("General_Atencion", CIRecursos), Recursos.GetString("MDIPrincipal_Mensaje08_Texto", CIRecursos), Recursos.GetString("General_URL", CIRecursos), Enumeraciones.DocumentoWeb.INICIAL, System.Drawing.SystemIcons.Information, Hibernaciones.Length <> 0)
            InfoEnlace.BringToFront()
        End If

        ' 2. Importación de archivos JSON (Hibernaciones) al inicio de la ejecución del programa
        If BuscarParametroInicio("/B") Then
            ' "/B" is only unregistered here; this method runs no import for it.
            DLGConfiguracion.RegistrarParametro(False, "/B") ' Y, se anula el parámetro para que no se ejecute más de una vez
        End If

        ' Si se ha detectado la cadena "/H" al inicio del programa, se mostrará un mensaje advirtiendo de que se van a recargar las pestañas hibernadas en la sesión anterior
        If BuscarParametroInicio("/H") AndAlso Hibernaciones.Length > 0 Then
            ' This check runs only when hibernated tabs exist. Yes selects the hibernation tab in
            ' FRMArchivo and then opens that window through the same handler as its menu item,
            ' while Cancel and No do nothing.
            Select Case New DLGMensajes(Enumeraciones.TipoDialogo.INFORMACION_SI_NO, Recursos.GetString("MDIPrincipal_Mensaje06", CIRecursos), System.Drawing.SystemIcons.Information.ToBitmap(), "", 5, False).DialogResult
                Case DialogResult.Cancel

                Case DialogResult.Yes
                    FRMArchivo.TCArchivo.SelectedTab = FRMArchivo.TPHibernaciones
                    SubmenuVerArchivo_Click(SubmenuVerArchivo, Nothing)

                Case DialogResult.No
            End Select
        End If

        ' The array is released only after the last parameter check above, so any later lookup in
        ' this run finds no array.
        ParametrosValidados = Nothing ' No se emplea el array por más tiempo.

        ' Si la aplicación se ha ejecutado por primera vez, se forza un reposicionamiento de los formularios virtuales, así como calcular lo que se tenga que calcular en caso de contar con alguno que pueda estar ya visible
        If Iniciando Then
            ' The flag is cleared before the activation handler is called, so this first-run
            ' repositioning happens once. The wait cursor covers any calculation that handler
            ' starts.
            Iniciando = False
            Cursor = Cursors.WaitCursor
            MDIPrincipal_MdiChildActivate(Me, Nothing)
            Cursor = Cursors.Default
        End If

        ' Todos los lienzos de los diseñadores disponen de los controladores asignados, ya se puede activar el acceso a ellos
        SubmenuVerDiseñadorFractalesLineales.Enabled = True
        ' These two designer menus are enabled only at the end of Shown, after the startup steps
        ' above have run.
        SubmenuVerDiseñadorAutomatasCelulares.Enabled = True

        ' Forces a full collection after the downloads, dialogs and startup calculations have
        ' released their objects.
        GC.Collect()

        ' Si senala que ya está activa pero no se muestra, no parpadea... el problema es ACTIVEFORM
        If Form.ActiveForm IsNot Me Then
            ' When another window holds the focus, the taskbar entry is flashed and the system
            ' exclamation sound is played to draw attention.
            FlashWindow(Handle, True)
            My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Escape is checked first and always ends the handler, so it never reaches the F5, F6 or
    ''' Shift+R checks. Its branches are tried in priority order and only the first match runs.
    ''' </summary>
    Private Sub MDIPrincipal_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' With a mouse button held on the Julia viewer, Escape puts back the stored bitmap
            ' MBLienzo and refreshes the title, dropping what was being shown during the drag.
            If Not IsNothing(FRMLienzoVisorJulias) AndAlso FRMLienzoVisorJulias.Equals(ActiveMdiChild) AndAlso MouseButtons <> MouseButtons.None Then
                FRMLienzoVisorJulias.ActualizaTituloDescriptivo()
                FRMLienzoVisorJulias.PBLienzo.Image = FRMLienzoVisorJulias.MBLienzo
            ElseIf Not IsNothing(FRMLienzoVisorJuliter) AndAlso FRMLienzoVisorJuliter.Equals(ActiveMdiChild) AndAlso MouseButtons <> MouseButtons.None Then
                FRMLienzoVisorJuliter.ActualizaTituloDescriptivo()
                FRMLienzoVisorJuliter.PBLienzo.Image = FRMLienzoVisorJuliter.MBLienzo
            ElseIf Not FRMActivo.CalculandoFractal AndAlso FRMActivo.Visible AndAlso MouseButtons <> MouseButtons.None Then
                FRMActivo.ActualizaTituloDescriptivo()
                FRMActivo.PBLienzo.Image = FRMActivo.MBLienzo
            ElseIf FRMActivo.Visible AndAlso FRMActivo.CalculandoFractal AndAlso FRMActivo.Equals(ActiveMdiChild) AndAlso (FRMActivo.Tarea = Enumeraciones.TipoTarea.NINGUNA OrElse (FRMActivo.Tarea <> Enumeraciones.TipoTarea.NINGUNA AndAlso FRMTareas.Deteniendo)) Then
                SubmenuPausarCalculo_Click(sender, e)
            ElseIf MenuDiseñadorLineales.Visible AndAlso FRMFractalesLineales.Visible AndAlso FRMFractalesLineales.Calculando Then
                SubmenuLinealesInterrumpirCalculo_Click(Nothing, Nothing)
            ElseIf MenuDiseñadorAutomatas.Visible AndAlso FRMAutomataCelular.Visible AndAlso Not FRMAutomataCelular.Detenido Then
                SubmenuAutomatasDetener_Click(Nothing, Nothing)
            ElseIf MenuDiseñadorLaberintos.Visible AndAlso FRMLaberintos.Visible Then
                FRMLaberintos.OcultarSalida()
            End If

            Exit Sub
        End If

        ' F5 recalculates only an idle, visible active child with no task attached.
        If e.KeyCode = Keys.F5 AndAlso Not FRMActivo.CalculandoFractal AndAlso FRMActivo.Equals(ActiveMdiChild) AndAlso FRMActivo.Visible AndAlso FRMActivo.Tarea = Enumeraciones.TipoTarea.NINGUNA Then
            SubmenuRecalcular_Click(sender, e)
        ElseIf e.KeyCode = Keys.F6 AndAlso Not FRMActivo.CalculandoFractal And FRMActivo.Interrupcion <> 0 AndAlso FRMActivo.Equals(ActiveMdiChild) AndAlso FRMActivo.Visible AndAlso FRMActivo.Tarea = Enumeraciones.TipoTarea.NINGUNA Then
            SubmenuContinuarCalculo_Click(sender, e)
        ElseIf e.KeyCode = Keys.R AndAlso e.Shift AndAlso FRMActivo.Visible AndAlso Not FRMActivo.CalculandoFractal AndAlso FRMActivo.Equals(ActiveMdiChild) Then
            SubmenuRotar000Grados_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' When the active canvas is maximized and its bitmap already matches the client area, or the
    ''' main window is minimized, only the stored image and title are restored, and the method
    ''' returns before the magnetic check. Otherwise the canvas is redrawn.
    ''' </summary>
    Private Sub MDIPrincipal_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        If FRMActivo.WindowState = FormWindowState.Maximized Then
            If Me.WindowState = FormWindowState.Minimized Or FRMActivo.MBLienzo.Size = FRMActivo.DimensionesAreaCliente Then
                FRMActivo.PBLienzo.Image = FRMActivo.MBLienzo
                FRMActivo.ActualizaTituloDescriptivo()
                Exit Sub
            Else
                FRMActivo.DibujaFractal(True, False, True, False)
            End If
        Else
            ' Stopping and then starting the Windows Forms timer restarts its interval, so a burst
            ' of resize events produces one tick after the last one.
            TemporizadorResize.Stop()
            TemporizadorResize.Start()
        End If
        CompruebaCampoMagnetico(Nothing, 35, 35)
    End Sub

    Private Sub MDIPrincipal_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Se fijan a nivel global las variables
        If FRMFractalesLineales.Visible AndAlso FRMFractalesLineales.WindowState = FormWindowState.Maximized Then
            ' Centers the linear-fractal picture in the maximized window. For example, with a
            ' client width of 800 and a picture width of 600, X is 400 - 300 = 100.
            FRMFractalesLineales.PBLineal.Location = New Point(CInt(FRMFractalesLineales.ClientSize.Width / 2 - FRMFractalesLineales.PBLineal.Width / 2), CInt(FRMFractalesLineales.ClientSize.Height / 2 - FRMFractalesLineales.PBLineal.Height / 2))
        End If

        If Not IsNothing(Espacio) AndAlso WindowState <> FormWindowState.Minimized Then
            ' The background is restored and the preview close button hidden unless the window is
            ' coming back from minimized.
            If UltimoEstadoVentana <> FormWindowState.Minimized Then
                Espacio.BackgroundImage = ImagenFondo
                BTNCerrarVistaPrevia.Visible = False
            End If
            ' The resize timer is restarted only when no mouse button is held, so a drag in
            ' progress does not keep pushing it back.
            If MouseButtons = MouseButtons.None Then
                TemporizadorResize.Stop()
                TemporizadorResize.Start()
            End If
        End If

        If UltimoEstadoVentana <> WindowState Then
            ' The state before the change is kept in AnteriorEstadoVentana, and the magnetic check
            ' runs only when the new state is not minimized.
            AnteriorEstadoVentana = UltimoEstadoVentana
            UltimoEstadoVentana = WindowState

            If UltimoEstadoVentana <> FormWindowState.Minimized Then
                CompruebaCampoMagnetico(Nothing, 35, 35)
            End If
        End If

        If FRMActivo.WindowState = FormWindowState.Maximized Then
            ' After a double-click maximize or restore, DibujarMax and DibujarNormal alternate, so
            ' each state change recalculates exactly once. For example, on maximizing with
            ' DibujarMax True, that flag turns False and DibujarNormal turns True, so further
            ' Resize events while maximized recalculate nothing.
            If OrigenMaximizar = Enumeraciones.OrigenAccionVentana.DobleClicMaximizar OrElse OrigenMaximizar = Enumeraciones.OrigenAccionVentana.DobleClicRestaurar Then
                If WindowState = FormWindowState.Maximized And DibujarMax Then
                    DibujarMax = False
                    DibujarNormal = True
                    SubmenuRecalcular_Click(Nothing, Nothing)
                ElseIf WindowState = FormWindowState.Normal And DibujarNormal Then
                    DibujarNormal = False
                    DibujarMax = True
                    SubmenuRecalcular_Click(Nothing, Nothing)
                End If
            End If
        Else
            TemporizadorResize.Stop()
            TemporizadorResize.Start()
        End If
    End Sub

    ''' <summary>
    ''' MenuDesplegadoEntero is always True, so each test simply asks whether that dropdown is open.
    ''' The checks run in a fixed order, and only the first open dropdown receives the wheel event
    ''' together with its parent menu.
    ''' </summary>
    Private Sub MDIPrincipal_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        ' Se efectúa el redireccionado de los eventos
        Dim MenuDesplegadoEntero As Boolean = True

        If MenuDesplegadoEntero = SubmenuCargarPunto.DropDown.Visible Then
            DropDown_MouseWheel(e, MenuArchivo, SubmenuCargarPunto)
            Exit Sub
        End If
        If MenuDesplegadoEntero = SubmenuRenombrarPunto.DropDown.Visible Then
            DropDown_MouseWheel(e, MenuArchivo, SubmenuRenombrarPunto)
            Exit Sub
        End If
        If MenuDesplegadoEntero = SubmenuBorrarPunto.DropDown.Visible Then
            DropDown_MouseWheel(e, MenuArchivo, SubmenuBorrarPunto)
            Exit Sub
        End If
        If MenuDesplegadoEntero = SubmenuBorrarPaletaExterna.DropDown.Visible Then
            DropDown_MouseWheel(e, SubmenuBorrarPaleta, SubmenuBorrarPaletaExterna)
            Exit Sub
        End If
        If MenuDesplegadoEntero = SubmenuBorrarPatron.DropDown.Visible Then
            DropDown_MouseWheel(e, MenuArchivo, SubmenuBorrarPatron)
            Exit Sub
        End If
        If MenuDesplegadoEntero = SubmenuAplicarPaletaExterna.DropDown.Visible Then
            DropDown_MouseWheel(e, SubmenuAplicarPaleta, SubmenuAplicarPaletaExterna)
            Exit Sub
        End If
        If MenuDesplegadoEntero = SubmenuLinealesColorearLineaDePaletaExterna.DropDown.Visible Then
            DropDown_MouseWheel(e, SubmenuLinealesColorearLineaDePaleta, SubmenuLinealesColorearLineaDePaletaExterna)
            Exit Sub
        End If
        If MenuDesplegadoEntero = SubmenuAutomatasColorearEstelaDePaletaExterna.DropDown.Visible Then
            DropDown_MouseWheel(e, SubmenuAutomatasColorearEstelaDePaleta, SubmenuAutomatasColorearEstelaDePaletaExterna)
            Exit Sub
        End If
        If MenuDesplegadoEntero = SubmenuAplicarTrampaOrbitalPatron.DropDown.Visible Then
            ' For the orbit-trap pattern list, the intermediate submenu is passed as well as the
            ' top menu and the scrolled dropdown.
            DropDown_MouseWheel(e, MenuEditar, SubmenuAplicarTrampaOrbital, SubmenuAplicarTrampaOrbitalPatron)
            Exit Sub
        End If
    End Sub

#End Region


End Class
