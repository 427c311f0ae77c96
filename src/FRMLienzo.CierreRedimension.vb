Imports System.Globalization

Partial Friend Class FRMLienzo
    Inherits Form

#Region "Declaraciones"

#Region "Variables"

    Private TTDivisorResize As ToolTip

#End Region

#End Region

    Private Sub FRMLienzo_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim CronometroActivo As Boolean

        ' A window still in its start-up state cannot be closed.
        If Estado = EstadoFormulario.INICIANDO Then
            e.Cancel = True
            Exit Sub
        End If

        Select Case Modo
            Case ModoLienzo.VISOR_JULIA
                InterrumpirCalculo = True
                MainFormInstance.SubmenuVerVisorJulias.Checked = False
            Case ModoLienzo.VISOR_JULITER
                InterrumpirCalculo = True
                MainFormInstance.SubmenuVerVisorJuliter.Checked = False
            Case Else
                CronometroActivo = Cronometro.IsRunning
                If CronometroActivo Then
                    Cronometro.Stop()
                    ActualizaTituloDescriptivo()
                End If
                ' Refresco marks the first pass that restarts an interrupted calculation. That
                ' pass is not waited for here.
                If CalculandoFractal AndAlso Not Refresco Then
                    InterrumpirCalculo = True
                    ' Only RunWorkerCompleted sets FinBGW, and it must reach the UI thread.
                    ' DoEvents keeps messages flowing; a plain wait would never end.
                    Do While Not FinBGW
                        Application.DoEvents()
                    Loop
                End If
                If e.CloseReason = CloseReason.UserClosing Then
                    If CalculandoFractal AndAlso Interrupcion > 0 Then
                        ' A user close with an interrupted calculation is always cancelled. At
                        ' most, the window is hidden and marked CERRANDO or CERRANDO_DESDE_INICIO.
                        e.Cancel = True
                        ' And binds tighter than Or in Visual Basic, so this reads NINGUNA Or
                        ' (INCREMENTO And FRMTareas.Deteniendo). Only those two cases skip the
                        ' task prompt.
                        If Not (Tarea = TipoTarea.NINGUNA Or Tarea = TipoTarea.INCREMENTO And FRMTareas.Deteniendo) Then
                            If MsgBox(Replace(Recursos.GetString("FRMLienzo_Mensaje03", CIRecursos), "###", IdentificadorFRM), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, Recursos.GetString("General_Atencion", CIRecursos)) = MsgBoxResult.Yes Then
                                ' Yes with any task other than INCREMENTO leaves the window open
                                ' and asks nothing about hibernation.
                                If Tarea <> TipoTarea.INCREMENTO Then Exit Sub
                                FRMTareas.BTNIniciar_Click(Nothing, Nothing)
                            Else
                                ' The stopwatch was stopped before the dialogs, so time spent
                                ' answering is not counted. It resumes only if the close is
                                ' refused here.
                                If CronometroActivo Then Cronometro.Start()
                                Exit Sub
                            End If
                        End If
                        If MsgBox(Recursos.GetString("FRMLienzo_Mensaje04", CIRecursos), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Recursos.GetString("General_Atencion", CIRecursos)) = MsgBoxResult.Yes Then
                            Try
                                FRMExportarParametros.ExportarParametros(Me, TipoExportacion.HIBERNAR_CIERRE_LIENZO, "", "")
                                InterrumpirCalculo = True
                                If Estado = EstadoFormulario.INICIANDO Then
                                    Estado = EstadoFormulario.CERRANDO_DESDE_INICIO
                                Else
                                    Estado = EstadoFormulario.CERRANDO
                                    Me.Hide()
                                End If
                                If Not FRMArchivo.auxCargandoHibernaciones Then
                                    FRMArchivo.BuscarArchivosHibernacion()
                                Else
                                    FRMArchivo.auxActualizarHibernaciones = True
                                End If
                            Catch ex As Exception When Err.Number <> 0
                                MsgBox(Err.Description, MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
                            End Try
                        Else
                            InterrumpirCalculo = True
                            If MsgBox(Replace(Recursos.GetString("FRMLienzo_Mensaje02", CIRecursos), "###", IdentificadorFRM), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, Recursos.GetString("General_Atencion", CIRecursos)) = MsgBoxResult.Yes Then
                                If Estado = EstadoFormulario.INICIANDO Then
                                    Estado = EstadoFormulario.CERRANDO_DESDE_INICIO
                                Else
                                    Estado = EstadoFormulario.CERRANDO
                                    Me.Hide()
                                End If
                                ' The invariant culture keeps the saved timestamp in the same text
                                ' form whatever the user's locale.
                                _Parametros.Comentario = Trim(DateTime.Now.ToString(FormatoGuardarHora, CultureInfo.InvariantCulture))
                                AñadirNuevoRegistroHistorial(MainFormInstance.HistorialRecuperar, True, Nothing)
                            End If
                        End If
                    ElseIf Tarea = TipoTarea.NINGUNA Then
                        If WindowState = FormWindowState.Maximized Then
                            ' Estado is set to CERRANDO before leaving the maximized state. The
                            ' Resize raised by that change then exits early instead of laying out
                            ' or redrawing the canvas.
                            Estado = EstadoFormulario.CERRANDO
                            WindowState = FormWindowState.Normal
                        End If
                        ' A window closing from its start-up state leaves no history entry.
                        If Estado <> EstadoFormulario.CERRANDO_DESDE_INICIO Then
                            _Parametros.Comentario = Trim(DateTime.Now.ToString(FormatoGuardarHora, CultureInfo.InvariantCulture))
                            AñadirNuevoRegistroHistorial(MainFormInstance.HistorialRecuperar, True, Nothing)
                            FRMArchivo.ActualizaListadoRecuperarParametros()
                        End If
                    End If
                ElseIf Not CalculandoFractal OrElse CalculandoFractal AndAlso Interrupcion = 0 Then
                    _Parametros.Comentario = Trim(DateTime.Now.ToString(FormatoGuardarHora, CultureInfo.InvariantCulture))
                    AñadirNuevoRegistroHistorial(MainFormInstance.HistorialRecuperar, True, Nothing)
                End If
        End Select
    End Sub

    Private Sub FRMLienzo_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' The undo histories are disposed without a null check, so all eleven must exist when the
        ' form closes.
        HistorialDeshacerMJ.Dispose()
        HistorialDeshacerMJ = Nothing
        HistorialDeshacerNV.Dispose()
        HistorialDeshacerNV = Nothing
        HistorialDeshacerCO.Dispose()
        HistorialDeshacerCO = Nothing
        HistorialDeshacerFA.Dispose()
        HistorialDeshacerFA = Nothing
        HistorialDeshacerPH.Dispose()
        HistorialDeshacerPH = Nothing
        HistorialDeshacerBS.Dispose()
        HistorialDeshacerBS = Nothing
        HistorialDeshacerIRF.Dispose()
        HistorialDeshacerIRF = Nothing
        HistorialDeshacerBIF.Dispose()
        HistorialDeshacerBIF = Nothing
        HistorialDeshacerBUD.Dispose()
        HistorialDeshacerBUD = Nothing
        HistorialDeshacerBOX.Dispose()
        HistorialDeshacerBOX = Nothing
        HistorialDeshacerIFS.Dispose()
        HistorialDeshacerIFS = Nothing

        If Not IsNothing(MBCalculo) Then
            MBCalculo.Dispose()
            MBCalculo = Nothing
        End If
        If Not IsNothing(MBLienzo) Then
            MBLienzo.Dispose()
            MBLienzo = Nothing
        End If
        ' The panels showing MBLienzo let it go in the main window's MdiChildActivate, which Windows
        ' raises as this closed child is disposed and Mono never raises: here it runs on Disposed.
        AddHandler Disposed, AddressOf MainFormInstance.MDIPrincipal_MdiChildActivate
        If Not IsNothing(MBOperaciones) Then
            MBOperaciones.Dispose()
            MBOperaciones = Nothing
        End If
        If Not IsNothing(MBInicial) Then
            MBInicial.Dispose()
            MBInicial = Nothing
        End If
        If Not IsNothing(GRMBLienzo) Then
            GRMBLienzo.Dispose()
            GRMBLienzo = Nothing
        End If
        If Not IsNothing(GRMBOperaciones) Then
            GRMBOperaciones.Dispose()
            GRMBOperaciones = Nothing
        End If
        If Not IsNothing(LapizAmbar) Then
            LapizAmbar.Dispose()
            LapizAmbar = Nothing
        End If
        If Not IsNothing(LapizAmbarDiscontinuo) Then
            LapizAmbarDiscontinuo.Dispose()
            LapizAmbarDiscontinuo = Nothing
        End If
        If Not IsNothing(LapizAzulDiscontinuo) Then
            LapizAzulDiscontinuo.Dispose()
            LapizAzulDiscontinuo = Nothing
        End If
        If Not IsNothing(LapizAzulDiscontinuoPersonalizado) Then
            LapizAzulDiscontinuoPersonalizado.Dispose()
            LapizAzulDiscontinuoPersonalizado = Nothing
        End If
        If Not IsNothing(LapizRojoDiscontinuo) Then
            LapizRojoDiscontinuo.Dispose()
            LapizRojoDiscontinuo = Nothing
        End If
        If Not IsNothing(LapizVerdeDiscontinuo) Then
            LapizVerdeDiscontinuo.Dispose()
            LapizVerdeDiscontinuo = Nothing
        End If
        If Not IsNothing(TTDivisorResize) Then
            TTDivisorResize.Dispose()
            TTDivisorResize = Nothing
        End If

        _Parametros.Dispose()
        ' A collection is forced so the memory of the released bitmaps is reclaimed at once.
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Shows the zoom-limit notice over the canvas for 2000 ms. The canvas has a single ToolTip
    ''' for it, created on first use and released at FormClosed.
    ''' </summary>
    Private Sub MuestraLimiteDeZoom()
        If IsNothing(TTDivisorResize) Then TTDivisorResize = New ToolTip
        TTDivisorResize.Show(Recursos.GetString("FRMLienzo_LimiteDeZoom", CIRecursos), PBLienzo, 0, 0, 2000)
    End Sub

    Private Sub FRMLienzo_ResizeBegin(sender As Object, e As EventArgs) Handles Me.ResizeBegin
        ' Saved at drag start. ResizeEnd compares against it to skip a redraw when the drag ends
        ' at the same size.
        TamañoInicial = Size
    End Sub

    'Determina si se puede reducir el tamaño de la MbLienzo reduciendo la calidad en vez de calculando de nuevo el fractal
    Friend Function EsReduccionSinCalculo(NuevasDimensiones As Size) As Boolean
        Dim ProporcionAltoAnchoLienzo As Double
        Dim ProporcionAltoAnchoNuevoTamaño As Double

        EsReduccionSinCalculo = False

        ' Without a bitmap, or with Interrupcion other than zero, the answer is always False.
        If Interrupcion = 0 AndAlso Not IsNothing(MBLienzo) Then
            ProporcionAltoAnchoLienzo = MBLienzo.Width / MBLienzo.Height
            ProporcionAltoAnchoNuevoTamaño = NuevasDimensiones.Width / NuevasDimensiones.Height
            ' The aspect ratios must match exactly as Doubles, and the new width must be strictly
            ' smaller. Example: 800x600 to 400x300 gives 1.333… on both sides, so true; 400x301
            ' gives false. A zero height yields Infinity or NaN, which never matches, so false.
            EsReduccionSinCalculo = ProporcionAltoAnchoLienzo = ProporcionAltoAnchoNuevoTamaño AndAlso MBLienzo.Width > NuevasDimensiones.Width
        End If

    End Function

    Friend Sub FRMLienzo_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        ' ResizeEnd is raised only for user drags. A programmatic shrink that keeps the aspect
        ' ratio is therefore sent there directly and skips the layout below.
        If Estado <> EstadoFormulario.INICIANDO AndAlso MouseButtons = MouseButtons.None AndAlso Interrupcion = 0 AndAlso EsReduccionSinCalculo(ClientSize) Then
            'Estamos redimensionando el formulario desde ResizeEnd
            FRMLienzo_ResizeEnd(Nothing, Nothing)
            Exit Sub
        End If

        ' The MDI parent's menu and timer are touched only once this window has a handle.
        If Me.IsHandleCreated Then
            If WindowState = FormWindowState.Maximized Then
                MainFormInstance.MenuLienzo.Visible = True
                MainFormInstance.BTNCerrarVistaPrevia.Visible = False
            Else
                MainFormInstance.MenuLienzo.Visible = False
                MainFormInstance.TemporizadorResize.Stop()
                'Se utiliza un timer Resize del Main para distinguir cuándo el formulario deja se estar visible y cuándo se reduce por la acción de minimizar todos los formularios a la vez
                'Esto último, si el formulario está maximizado, se produce un redimensionamiento pero aún así no se debe permitir el reposicionamiento en la barra de tareas
                'Si se maximizó pero no se produce ningún redimensionado (Paramétricas) no permitirá un recalculo, lo hará el temporizador de forma transparente para el algoritmo
                MainFormInstance.TemporizadorResize.Start()
            End If
        End If

        If Estado = EstadoFormulario.CERRANDO Or Not Visible Or CalculandoFractal Or
           WindowState = FormWindowState.Minimized Or FormBorderStyle = FormBorderStyle.FixedSingle Then
            Exit Sub
        End If

        If Not IsNothing(MBLienzo) Then
            If (ParentForm.WindowState = FormWindowState.Maximized And WindowState = FormWindowState.Maximized) Then
                PBLienzo.Dock = DockStyle.None
                ' When both parent and child are maximized, the canvas takes the full
                ' primary-screen size.
                PBLienzo.Width = Screen.PrimaryScreen.Bounds.Width
                PBLienzo.Height = Screen.PrimaryScreen.Bounds.Height
                DimensionesAreaCliente = Screen.PrimaryScreen.Bounds.Size
            ElseIf WindowState = FormWindowState.Maximized Then
                'ClientSize.Width es el ancho del form sacado del titlebar, el resto (el ancho del sizeborder) se lo he calculado restando la anchura externa (BorderSize) de la interior (ClientSize) del parent es decir, del MDI
                PBLienzo.Dock = DockStyle.None
                ' The parent's outer size minus its client size is added back. Example: parent
                ' 1000 wide with client 984 and child client 900 gives a 916 px picture box.
                PBLienzo.Width = ClientSize.Width + (Me.Parent.Size.Width - Me.Parent.ClientSize.Width)
                PBLienzo.Height = ClientSize.Height + (Me.Parent.Size.Height - Me.Parent.ClientSize.Height)
                DimensionesAreaCliente = New Size(ClientSize.Width + (Me.Parent.Size.Width - Me.Parent.ClientSize.Width), ClientSize.Height + (Me.Parent.Size.Height - Me.Parent.ClientSize.Height))
            Else
                PBLienzo.Dock = DockStyle.Fill
                DimensionesAreaCliente = ClientSize 'Primer Resize
            End If
        End If

        'Si el tamaño a que lo quieren conducir es mayor que MbLienzo (el estado anterior), o sea, se quiere hacer mayor, no hay problemas, pero si se quiere hacer más pequeño, 
        'se comprueba que no se sobrepase el mínimo, si es así, no se le deja reducir más, y será dibujado con las dimensiones en pixeles con las que fue creado, o sea Interrupcion

        If Interrupcion <> MBLienzo.Width AndAlso CompruebaLimiteRedimensionado(_Parametros.FYmin, _Parametros.FYmax, _Parametros.FXmin, _Parametros.FXmax) Then
            If WindowState = FormWindowState.Maximized Then
                WindowState = FormWindowState.Normal
                MuestraLimiteDeZoom()
            Else
                Text = Recursos.GetString("FRMLienzo_LimiteDeZoom", CIRecursos) & " " & TamañoImagen
            End If
            If Modo = ModoLienzo.NORMAL Then
                Icon = If(DesplazamientoRapido, My.Resources.FRMActivoNaranjaBlanco, My.Resources.FRMActivoNaranja)
            End If
        Else 'Si el lienzo contiene una imagen
            If ParametrosPendientes Then 'Si después del redimensionamiento toca recalcular, cambia el icono a "activo azul"
                If Modo = ModoLienzo.NORMAL Then
                    Icon = If(DesplazamientoRapido, My.Resources.FRMActivoAzulBlanco, My.Resources.FRMActivoAzul)
                End If
                ParametrosPendientes = True
                FRMParametros.BTNAplicar.Font = New Font(FRMParametros.BTNAplicar.Font, FontStyle.Bold)
            Else
                If Modo = ModoLienzo.NORMAL Then
                    Icon = If(DesplazamientoRapido, My.Resources.FRMActivoGrisBlanco, My.Resources.FRMActivoGris)
                End If
                ParametrosPendientes = False
                FRMParametros.BTNAplicar.Font = New Font(FRMParametros.BTNAplicar.Font, FontStyle.Regular)
            End If

            ' While the left button drags the border to a size different from MBLienzo, a framed
            ' preview of the old image is shown. Nothing is recalculated.
            If MouseButtons = MouseButtons.Left And (If(WindowState = FormWindowState.Maximized,
                                                        New Size(ClientSize.Width + (Me.Parent.Size.Width - Me.Parent.ClientSize.Width), ClientSize.Height + (Me.Parent.Size.Height - Me.Parent.ClientSize.Height)),
                                                        ClientSize)) <> MBLienzo.Size Then 'Se esté arrastrando

                'Para que funcione es necesario que MBLienzo salga con el mismo tamaño tanto si está maximizado como si no (Diseñador.vb) ya que el resize lo controla el parent (mdi), entonces dimensiona el pbx con el mismo tamaño y esto a su vez hace que se dimensione el formulario
                If WindowState = FormWindowState.Maximized Then
                    TamañoImagen = ((ClientSize.Width + (Me.Parent.Size.Width - Me.Parent.ClientSize.Width)).ToString(CultureInfo.CurrentCulture)) & " x " & ((ClientSize.Height + (Me.Parent.Size.Height - Me.Parent.ClientSize.Height)).ToString(CultureInfo.CurrentCulture)) & " px (" & FormateaNumero((ClientSize.Width + (Me.Parent.Size.Width - Me.Parent.ClientSize.Width)) / (ClientSize.Height + (Me.Parent.Size.Height - Me.Parent.ClientSize.Height)), 3, False) & ":1)"
                Else
                    Dim Proporcion As String = FormateaNumero(PBLienzo.ClientSize.Width / PBLienzo.ClientSize.Height, 3, False)
                    Proporcion = Replace(Proporcion, ".", SeparadorDecimal)
                    ' The ratio is cut to two decimals: "1.778" keeps four characters and becomes
                    ' "1.77". With no separator, InStr returns 0 and only the first two characters
                    ' remain.
                    Proporcion = Strings.Left(Proporcion, InStr(Proporcion, SeparadorDecimal) + 2)
                    TamañoImagen = PBLienzo.ClientSize.Width.ToString(CultureInfo.CurrentCulture) & " x " & PBLienzo.ClientSize.Height.ToString(CultureInfo.CurrentCulture) & " px (" & Proporcion & ":1)"
                End If
                Text = TamañoImagen
                ' The control box is hidden during the drag. ResizeEnd turns it back on.
                If WindowState = FormWindowState.Normal Then ControlBox = False
                ' MBOperaciones is a copy of MBLienzo, so the frame never reaches the canvas
                ' image.
                If Not IsNothing(GRMBOperaciones) Then GRMBOperaciones.Dispose()
                If Not IsNothing(MBOperaciones) Then MBOperaciones.Dispose()
                MBOperaciones = New Bitmap(MBLienzo)
                GRMBOperaciones = Graphics.FromImage(MBOperaciones)
                ' The dashed blue pen is drawn over a solid white one on the same border, so the
                ' dash gaps show white. Width-1 and Height-1 keep the right and bottom edges
                ' inside the bitmap.
                GRMBOperaciones.DrawRectangle(Pens.White, New Rectangle(0, 0, MBOperaciones.Width - 1, MBOperaciones.Height - 1))
                GRMBOperaciones.DrawRectangle(LapizAzulDiscontinuo, New Rectangle(0, 0, MBOperaciones.Width - 1, MBOperaciones.Height - 1))
                PBLienzo.Image = MBOperaciones
            End If

            'Este es el único punto donde se puede introducir un nuevo Recalculo por Resize
            If Not IsNothing(MBLienzo) Then
                ' DibujarMax and DibujarNormal swap on each transition. Entering or leaving the
                ' maximized state then triggers one redraw, not one per Resize event.
                If WindowState = FormWindowState.Maximized And DibujarMax Then 'Se esté maximizando o Maximizado
                    DibujarMax = False
                    DibujarNormal = True
                    DibujaFractal(True, True, True, False)
                ElseIf WindowState = FormWindowState.Normal And DibujarNormal Then    'O volviendo a la normalidad
                    DibujarNormal = False
                    DibujarMax = True
                    DibujaFractal(True, True, True, False)
                ElseIf Not ParentForm.WindowState = FormWindowState.Minimized And 'Se esté maximizando mediante AutoMaximizar
                        WindowState = FormWindowState.Maximized And
                                             MBLienzo.Size <> DimensionesAreaCliente And
                                             MouseButtons = Windows.Forms.MouseButtons.None And Not NoDibujar Then
                    DibujaFractal(True, False, True, False)
                    NoDibujar = False
                End If
            End If
        End If

    End Sub

    Friend Sub FRMLienzo_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        Dim H As HistorialCambiosJSON
        Dim ho As HistorialCambiosJSON.Objetos
        Dim Imagen As Bitmap = Nothing
        Dim CambiarHistorial As Boolean = False
        Dim AjustarGamma As Boolean = True

        ' A pure shrink with the same aspect ratio rescales the existing image instead of
        ' recalculating the fractal.
        If Not CalculandoFractal AndAlso Interrupcion = 0 AndAlso EsReduccionSinCalculo(ClientSize) Then

            'Reducir el tamaño del Objeto actual en memoria filtrándolo

            H = DameHistorialActivo()
            ho = H.ObjetosHistorial(H.PosicionDeshacer)

            ' The undo entry's image comes first, then the raw MBCalculo, then MBLienzo. MBLienzo
            ' already carries gamma, so gamma is not applied again.
            If Not IsNothing(ho.Imagen) Then 'Ésto es por si este Objeto es una copia con un Incremento de tamaño y viene como el inicial
                Imagen = ho.Imagen.Clone()
                CambiarHistorial = True
            ElseIf Not IsNothing(MBCalculo) Then
                Imagen = MBCalculo.Clone()
            ElseIf Not IsNothing(MBLienzo) Then
                Imagen = MBLienzo.Clone()
                AjustarGamma = False
            End If

            If Not IsNothing(Imagen) Then
                Imagen = AjustarTamaño(Imagen, ClientSize.Width, ClientSize.Height)
                ' The undo entry's image is replaced only when the scaled image came from it.
                If CambiarHistorial Then ho.Imagen = Imagen
                ActualizaHistorial(True, ho)

                If AjustarGamma Then
                    ' MBCalculo keeps the scaled image without gamma. MBLienzo receives a separate
                    ' gamma-corrected clone.
                    MBCalculo = Imagen.Clone()
                    MBLienzo = Imagenes.AjustarGamma(Imagen.Clone(), _Parametros.CorreccionGamma)
                Else
                    MBLienzo = Imagen.Clone()
                End If
                PBLienzo.Image = MBLienzo
                PBLienzo.Refresh()
                ComunicaEstado(False)
            End If

            ActualizaTituloDescriptivo()
            ControlBox = True
            Exit Sub
        End If

        If Modo = ModoLienzo.NORMAL Then
            'ResizeEnd se producirá cuando se redimensione el formulario con el ratón (jamás mediante programación), aquí no debería estar debido a "WindowState <> FormWindowState.Maximized" pero no encuentro otra manera de que ejecutando el algoritmo con AutoMaximizar = True reduzca al tamaño original que es el que se debe salvar antes de cambiarlo con el ratón y no lance el ResizeEnd ya que ésta se produce cuando el usuario coloca el ratón sobre el borde del formulario y ha cambiado el tamaño del lienzo, al no ser sobre el borde sino automático no se lanza el ResizeEnd
            If DimensionesAreaCliente <> MBLienzo.Size AndAlso CompruebaLimiteRedimensionado(_Parametros.FYmin, _Parametros.FYmax, _Parametros.FXmin, _Parametros.FXmax) Then
                AjustaTamañoDelLienzo(MBLienzo.Width, MBLienzo.Height)
                MuestraLimiteDeZoom()
                Icon = If(DesplazamientoRapido, My.Resources.FRMActivoNaranjaBlanco, My.Resources.FRMActivoNaranja)
                PBLienzo.Image = MBLienzo
                ActualizaTituloDescriptivo()
            Else 'Si el lienzo tuviera una imagen:
                If ParametrosPendientes Then  'Si después del redimensionamiento toca recalcular, cambia el icono a "activo azul"
                    Icon = If(DesplazamientoRapido, My.Resources.FRMActivoAzulBlanco, My.Resources.FRMActivoAzul)
                    ParametrosPendientes = True
                    FRMParametros.BTNAplicar.Font = New Font(FRMParametros.BTNAplicar.Font, FontStyle.Bold)
                Else
                    Icon = If(DesplazamientoRapido, My.Resources.FRMActivoGrisBlanco, My.Resources.FRMActivoGris)
                    ParametrosPendientes = False
                    FRMParametros.BTNAplicar.Font = New Font(FRMParametros.BTNAplicar.Font, FontStyle.Regular)
                End If
                If Not CalculandoFractal Then
                    PBLienzo.Image = MBLienzo
                End If

                'Se empezará a dibujar queriendo, a la menor excusa no se dibujará, cuando se redimensione con el ratón no se dibujará hasta algún momento sin movimiento del ratón con el botón pulsado y luego se mueva, o bien cuando se suelte el botón.
                If Not IsNothing(MBLienzo) Then
                    ' No recalculation when minimized, when the size is unchanged since
                    ' ResizeBegin, or when either client dimension is zero.
                    If WindowState = FormWindowState.Minimized OrElse Size = TamañoInicial OrElse
                            DimensionesAreaCliente.Width = 0 OrElse DimensionesAreaCliente.Height = 0 Then  'Esto ocurre cuando se está viendo visor de julias desde el FRMExplorador y se cambia de capa, produciendose otro resize que invocará a CompruebaCampoMagnético
                        ActualizaTituloDescriptivo()
                        MainFormInstance.CompruebaCampoMagnetico({Me}, 35, 35)  'Para comprobar que no esté redimensionándose con el ratón
                        Exit Sub
                    Else
                        ' UNA_VEZ allows the grid for a single execution. After that it becomes
                        ' NUNCA.
                        If UtilizarRejilla = TipoEjecucion.UNA_VEZ Then UtilizarRejilla = TipoEjecucion.NUNCA
                        DibujaFractal(True, True, True, False) 'Se está redimensionando con el ratón y al menos una vez moviéndolo se soltó el botón
                    End If
                End If
            End If
            ControlBox = True
            Exit Sub
        End If
        ' Viewer modes do no rescaling or redrawing here; they only get this check.
        MainFormInstance.CompruebaCampoMagnetico({Me}, 35, 35) 'El resto de visores
    End Sub

    Private Sub FRMLienzo_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave
        ' The divider tooltip is hidden whenever the pointer leaves or the window moves, so it
        ' never stays detached from the scroll bar.
        TTDivisor.Hide(HSBIteracionJuliter)
    End Sub

    Private Sub FRMLienzo_Move(sender As Object, e As EventArgs) Handles Me.Move
        TTDivisor.Hide(HSBIteracionJuliter)
    End Sub
End Class
