Imports System.ComponentModel
Imports System.Globalization
Imports System.Threading

''' <summary>
''' Designer for a grid of Julia sets whose constants are sampled across the active Mandelbrot-type
''' fractal's plane.
''' </summary>
Friend Class FRMMapaJulias

#Region "Declaraciones"

#Region "INDIVIDUALES"

#Region "Objetos"

    Private _Parametros As ParametrosAlgoritmo
    Private _Dibujo As AlgoritmoDibujo

#End Region

    ''' <summary>
    ''' True from a confirmed Stop until the next start. It decides whether the end-of-render dialog
    ''' offers save or discard.
    ''' </summary>
    Private Deteniendo As Boolean

    Private MBMapaJulias As Bitmap = Nothing
    Private MBVistaPrevia As Bitmap = Nothing
    Private MBCelda As Bitmap

    Private Mensaje01 As New DLGInformacionEnlace

    Private RelacionAspecto As Double
    Private TamañoCelda As Size
    Private TamañoRender As Size
    Private LineaParametros As String

    ''' <summary>
    ''' These are the Julia-plane bounds used for every cell. The grid of constants uses
    ''' _Parametros.FXmin..FYmax instead.
    ''' </summary>
    Private FXmin As Double = 0
    Private FXmax As Double = 0
    Private FYmin As Double = 0
    Private FYmax As Double = 0

    ''' <summary>
    ''' Side length of the antialias grid; each pixel averages Rejilla squared samples.
    ''' </summary>
    Private Rejilla As TamañoRejillaAntiAlias = TamañoRejillaAntiAlias.x1 'Por defecto es una rejilla de 1x1 elementos

    Friend Cronometro As New Stopwatch

    ''' <summary>
    ''' Taken from the main menu when the form is created. It chooses between the parallel and
    ''' sequential pixel routines.
    ''' </summary>
    Friend Paralelo As Boolean = MainFormInstance.SubmenuActivarCalculoParaleloPorDefecto.Checked
    Private ImagenRapida As FastImage

    Private BGW As New BackgroundWorker
    ''' <summary>
    ''' True whenever no cell is being computed. The wait loop in IniciarCalculoAsincrono depends on
    ''' it.
    ''' </summary>
    Private FinBGW As Boolean = True
    Friend ControlProcesos As CancellationTokenSource

#End Region

#Region "GLOBALES"

#End Region

#End Region

#Region "Formulario"

#Region "Gestión de la ventana"

    ''' <summary>
    ''' The menu item shows Checked while this window is active and Indeterminate while it is open
    ''' but inactive.
    ''' </summary>
    Private Sub FRMMapaJulias_Activated(sender As System.Object, e As System.EventArgs) Handles Me.Activated
        MainFormInstance.SubmenuVerDiseñadorMapasJulia.CheckState = CheckState.Checked
    End Sub

    Private Sub FRMMapaJulias_Deactivate(sender As System.Object, e As System.EventArgs) Handles Me.Deactivate
        If MainFormInstance.SubmenuVerDiseñadorMapasJulia.Checked Then
            MainFormInstance.SubmenuVerDiseñadorMapasJulia.CheckState = CheckState.Indeterminate
        End If
    End Sub

    Private Sub FRMMapaJulias_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' A scroll bar can only reach Maximum - LargeChange + 1 by user input. Widening Maximum
        ' makes the designed maximum reachable: Maximum 100 with LargeChange 10 becomes 109, and
        ' the top value is 100. This must run only once, or the range grows on every call.
        HSBNumeroCeldas.Maximum += HSBNumeroCeldas.LargeChange - 1
        CBRejillas.SelectedIndex = 0
        InicializaBGW()
    End Sub

    Private Sub FRMMapaJulias_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        BTNIniciar.Focus()
    End Sub

    Private Sub FRMMapaJulias_ResizeEnd(sender As System.Object, e As System.EventArgs) Handles Me.ResizeEnd
        'Configuro el campo magnético
        MainFormInstance.CompruebaCampoMagnetico({Me}, 35, 35)
    End Sub

    Private Sub FRMMapaJulias_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A user close only hides the window, so the map and settings survive until the window is
        ' shown again.
        If e.CloseReason = CloseReason.UserClosing Then
            'Del usuario
            'Regreso al estado original de la ventana
            MainFormInstance.SubmenuVerDiseñadorMapasJulia.Checked = False
            Me.Visible = False
            e.Cancel = True
            CHKPrevisualizarMapa_CheckStateChanged(Nothing, Nothing)
        End If
    End Sub

#End Region

#Region "Control del Formulario"

    Private Sub BTNDescartar_Click(sender As System.Object, e As System.EventArgs) Handles BTNDescartar.Click
        If Not IsNothing(sender) Then
            ' Internal calls pass Nothing to skip the confirmation.
            Select Case New DLGMensajes(TipoDialogo.SI_NO, Recursos.GetString("General_ProcesoMensaje03", CIRecursos), DameImagenMSG(MBMapaJulias, New Size(54, 54), Color.Transparent), "", 0, False).DialogResult
                Case Windows.Forms.DialogResult.Cancel
                    'Se cancela la eliminación
                    Exit Sub
                Case Windows.Forms.DialogResult.Yes
                    'Se confirma la eliminación
                Case Else
                    Exit Sub
            End Select
        End If
        'Aviso de descarte
        PBProgreso.Value = 0
        LBLPorcentaje.Text = "0 %"
        If Not IsNothing(MBMapaJulias) Then
            'Elimino los recursos
            MBMapaJulias.Dispose()
            MBMapaJulias = Nothing
        End If
        PBVistaPreviaMapa.Image = Nothing
        BTNGuardarImagen.Enabled = False
        BTNDescartar.Enabled = False
        'Paso 3: Configuro el fondo de MainForm.Espacio según el proceso ejecutado
        If CHKPrevisualizarMapa.Checked Then MainFormInstance.Espacio.BackgroundImage = ImagenFondo
    End Sub

    ''' <summary>
    ''' After a Stop, the image group and discard are enabled. During a render, only the start/stop
    ''' button stays active.
    ''' </summary>
    Private Sub ConfiguraControles()
        If Deteniendo Then
            GBImagen.Enabled = True
            BTNDescartar.Enabled = True
            BTNIniciar.Enabled = True
        Else
            GBImagen.Enabled = False
            BTNIniciar.Enabled = True
        End If
    End Sub

    Friend Sub BTNGuardarImagen_Click(sender As System.Object, e As System.EventArgs) Handles BTNGuardarImagen.Click
        SFDGuardarMapa.CheckPathExists = True
        SFDGuardarMapa.AddExtension = True
        SFDGuardarMapa.FilterIndex = 1
        SFDGuardarMapa.Filter = Recursos.GetString("General_Filtro02", CIRecursos)
        ' A partial map is prefixed with its percentage, for example "37% FFE-<ticks>-M".
        SFDGuardarMapa.FileName = $"{If(PBProgreso.Value <> 100, $"{LBLPorcentaje.Text} ", "")}FFE-{Date.Now.Ticks}-M"

        ' When sender is Nothing, a new render starts once the file is saved.
        If SFDGuardarMapa.ShowDialog = Windows.Forms.DialogResult.OK Then
            'Guardo la vista previa
            ' Parameters are embedded only for a .PNG extension, compared without regard to case.
            FRMArchivo.GuardaImagenEnArchivo(MBMapaJulias, SFDGuardarMapa.FileName, If(UCase(IO.Path.GetExtension(SFDGuardarMapa.FileName)) = ".PNG", LineaParametros, ""))
            SFDGuardarMapa.InitialDirectory = IO.Path.GetDirectoryName(SFDGuardarMapa.FileName)
            'Repito el proceso
            If IsNothing(sender) Then BTNIniciar_Click(Nothing, Nothing)
        End If
    End Sub

#End Region

#Region "Funciones para controlar el estado del formulario"

    Friend Sub ConfiguraFormulario(ByVal Modo As ModoConfiguracionFormularios)
        'Estas variables se utilizan para almacenar los datos que necesito renderizar
        Select Case Modo
            Case ModoConfiguracionFormularios.ACTUALIZADO 'Parámetros
                If MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) Then
                    ' Parameters are taken from the active canvas only while no render is running,
                    ' so a running map keeps its own settings.
                    If BTNIniciar.Text = Recursos.GetString("General_Iniciar", CIRecursos) Then
                        'Proceso
                        If Not EsModoMandelbrot(MainFormInstance.FRMActivo._Parametros.Algoritmo) Then
                            'Tengo un algoritmo que no es compatible: Reconfiguro y salgo
                            ConfiguraFormulario(ModoConfiguracionFormularios.DESHABILITADO)
                            Exit Sub
                        End If

                        ' Cell sizes are rebuilt only when there is no preview image or the ratio
                        ' has changed.
                        Me.Icon = My.Resources.CuadradoSi

                        'Controlo el tamaño y la relación de aspecto
                        RelacionAspecto = (MainFormInstance.FRMActivo._Parametros.FXmax - MainFormInstance.FRMActivo._Parametros.FXmin) / (MainFormInstance.FRMActivo._Parametros.FYmax - MainFormInstance.FRMActivo._Parametros.FYmin)
                        'Camputo el resto de parámetros
                        If IsNothing(PBVistaPreviaMapa.Image) OrElse RelacionAspecto <> TamañoCelda.Width / TamañoCelda.Height Then
                            'No hay Imagen o se ha redimensionado el formulario y no dispongo de la imagen o la relación de aspecto ha cambiado de valor
                            'Creo y controlo la relación de aspecto
                            'Primero: Pruebo las resoluciones clásicas
                            Dim ValorRES As Double = StringToDouble(Microsoft.VisualBasic.Left(FormateaNumero(RelacionAspecto, 3, False), 4), CIMostrar) * 100
                            ' ValorRES is the ratio trimmed to its first four characters, times
                            ' 100. Example: 1.7778 formats as 1.778, becomes 1.77 and gives 177,
                            ' so 16:9 matches. Ratios not listed use a width of at least 160 (or
                            ' 160 * ratio when narrower than 1), with the height derived from it
                            ' and at least 1. Example: 2.0 gives 160x80, and 0.75 gives 120x160
                            ' when that width passes the system minimum.
                            If ValorRES = 100 Then
                                'Resolución 1:1
                                'Utilizo las redimensiones iniciales
                                TamañoCelda = FRMTamaño.Resoluciones100(0)
                            ElseIf ValorRES = 133 Then
                                'Resolución 4:3
                                'Utilizo las redimensiones iniciales
                                TamañoCelda = FRMTamaño.Resoluciones133(0)
                            ElseIf ValorRES = 150 Then
                                'Resolución 3:2
                                'Utilizo las redimensiones iniciales
                                TamañoCelda = FRMTamaño.Resoluciones150(0)
                            ElseIf ValorRES = 160 Then
                                'Resolución 16:10
                                'Utilizo las redimensiones iniciales
                                TamañoCelda = FRMTamaño.Resoluciones160(0)
                            ElseIf ValorRES = 177 Then
                                'Resolución 16:9
                                'Utilizo las redimensiones iniciales
                                TamañoCelda = FRMTamaño.Resoluciones177(0)
                            ElseIf ValorRES = 239 Then
                                'Resolución 2.39:1
                                'Utilizo las redimensiones iniciales
                                TamañoCelda = FRMTamaño.Resoluciones239(0)
                            ElseIf ValorRES > 100 Then
                                'Limito el ancho como mínimo a 160 píxel
                                Dim NuevoAncho As Integer = Math.Max(160, SystemInformation.MinimumWindowSize.Width)
                                'Relación horizontal con respecto al vertical
                                TamañoCelda = New Size(NuevoAncho, Math.Max(NuevoAncho / RelacionAspecto, 1))
                            ElseIf ValorRES < 100 Then
                                'Calculo el ancho de mínima a partir del mínimo alto de 160 px. Es decir el mínimo se calcula sobre el valor mínimo de 120 píxel
                                'Limito el ancho como máximo a 160 píxel
                                Dim NuevoAncho As Integer = Math.Max(160 * RelacionAspecto, SystemInformation.MinimumWindowSize.Width)
                                'Relación vertical con respecto al horizontal
                                TamañoCelda = New Size(NuevoAncho, Math.Max(NuevoAncho / RelacionAspecto, 1))
                            End If
                        End If

                        HSBNumeroCeldas_ValueChanged(Nothing, Nothing)
                        ' The order matters: _Parametros is replaced first, then CHKEncajarJulias
                        ' reloads FXmin..FYmax from it, and only then are the controls enabled.
                        LBLDimensiones.Visible = True

                        'Configuro el sistema de impresión
                        LineaParametros = FRMExportarParametros.DameParametrosJSON(TipoParametros.AUTOMATICO, MainFormInstance.FRMActivo, True, "", "", "")
                        'Elimino antes los parámetros en el caso de que existan
                        If Not IsNothing(_Parametros) Then _Parametros.Dispose()
                        'Creo los parámetros
                        _Parametros = New ParametrosAlgoritmo(MainFormInstance.FRMActivo)
                        'Inicializo los objetos
                        _Dibujo = New AlgoritmoDibujo(_Parametros)

                        '¡¡MUY IMPORTANTE!! TODO CALCULO POSTERIOR DEBE SER SOBRE MAPAS JULIA
                        'Freno de esta manera la conversión
                        CHKEncajarJulias_CheckStateChanged(Nothing, Nothing)
                        'Configuro los controles
                        GBImagen.Enabled = True
                        BTNIniciar.Enabled = True
                    End If
                Else
                    'Configuro cómo manera si estuviese deshabilitado y porque puedo cambiar el lienzo activo tras asignar el parámetro
                    ConfiguraFormulario(ModoConfiguracionFormularios.DESHABILITADO)
                End If
            ' This range relies on the enum order of ModoConfiguracionFormularios. Every value
            ' from PROCESANDO through DESHABILITADO lands here.
            Case ModoConfiguracionFormularios.PROCESANDO To ModoConfiguracionFormularios.DESHABILITADO 'Ejecución
                ' While the caption reads Detener, a render is running and the controls are left
                ' untouched.
                If BTNIniciar.Text <> Recursos.GetString("General_Detener", CIRecursos) Then
                    Me.Icon = My.Resources.CuadradoNo
                    'Proceso de dibujo
                    BTNIniciar.Enabled = False
                    GBImagen.Enabled = False
                    'Detengo la previsualización
                    TemporizadorMapa.Stop()
                    ' When disabled, the viewer shows a faded checkerboard in place of the map.
                    If Modo = ModoConfiguracionFormularios.DESHABILITADO Then
                        'Establezco borroso la imagen de la vista previa
                        Dim Tamaño As Size = PBVistaPreviaMapa.ClientSize
                        MBVistaPrevia = New Bitmap(Tamaño.Width, Tamaño.Height, Imaging.PixelFormat.Format32bppArgb)
                        With Graphics.FromImage(MBVistaPrevia)
                            .FillRectangle(New TextureBrush(My.Resources.Transparencia), New Rectangle(New Point(0, 0), MBVistaPrevia.Size))
                            'Velo el lienzo para ver qué dibujo preliminar tengo
                            .FillRectangle(New SolidBrush(Color.FromArgb(160, 255, 255, 255)), New Rectangle(New Point(0, 0), MBVistaPrevia.Size))
                        End With
                        PBVistaPreviaMapa.BackgroundImageLayout = ImageLayout.Stretch
                        PBVistaPreviaMapa.BackgroundImage = MBVistaPrevia
                    End If

                    If Modo = ModoConfiguracionFormularios.DESHABILITADO Then
                        LBLCeldas.Text = $"{Recursos.GetString("FRMMapasJulia_Celdas", CIRecursos)}:"

                        LBLCuadrado.Visible = False
                        LBLDimensiones.Visible = False

                        PBVistaPreviaMapa.Image = Nothing
                    End If
                End If
        End Select

        CHKPrevisualizarMapa_CheckStateChanged(Nothing, Nothing)

        If IsNothing(MBMapaJulias) Then
            BTNGuardarImagen.Enabled = False
            BTNDescartar.Enabled = False
        Else
            ' Save and discard stay enabled only when a map exists and no render is running.
            If UCase(BTNIniciar.Text) = UCase(Recursos.GetString("General_Iniciar", CIRecursos)) Then
                BTNGuardarImagen.Enabled = True
                BTNDescartar.Enabled = True
            End If
        End If
    End Sub

#End Region

#End Region

#Region "Funciones del formulario"

    ''' <summary>
    ''' Fits the image into the viewer, keeping RelacionAspecto and centring it. Example: in a
    ''' 200x150 viewer with ratio 2, the width 300 is limited to 200, giving 200x100 placed 25 px
    ''' down.
    ''' </summary>
    Private Function DameVistaPreviaMapaJulias(Optional Imagen As Bitmap = Nothing, Optional Limpiar As Boolean = False) As Bitmap
        'Construyo un bitmap del tamaño del viewer
        If Not IsNothing(MBVistaPrevia) AndAlso MBVistaPrevia IsNot PBVistaPreviaMapa.BackgroundImage Then MBVistaPrevia.Dispose()
        MBVistaPrevia = New Bitmap(PBVistaPreviaMapa.ClientSize.Width, PBVistaPreviaMapa.ClientSize.Height)
        Dim Lienzo As Graphics = Graphics.FromImage(MBVistaPrevia)

        Lienzo.Clear(Color.Transparent)

        If Not Limpiar Then
            'TAMAÑO DE LA IMAGEN MAPAJULIAS EN EL VISOR
            'Calculo el tamaño de la imagen a pintar
            Dim Tamaño As New Size(PBVistaPreviaMapa.ClientSize.Height * RelacionAspecto, PBVistaPreviaMapa.ClientSize.Height)

            'Si la imagen escalada es más ancha que el visor, le pongo como ancho el ancho del visor
            If Tamaño.Width > PBVistaPreviaMapa.ClientSize.Width Then
                'Me garantizo que el nuevo tamaño en ningún caso será menor a 1
                Tamaño.Width = Math.Max(PBVistaPreviaMapa.ClientSize.Width, 1)
                ' Height follows from the limited width and is at least 1.
                Tamaño.Height = Math.Max(CInt(Tamaño.Width / RelacionAspecto), 1)
            End If

            'Hint por si no dispongo de la imagen
            If IsNothing(Imagen) Then
                ' When no map is given, a white placeholder of the fitted size is drawn.
                Imagen = New Bitmap(Tamaño.Width, Tamaño.Height)
                Graphics.FromImage(Imagen).Clear(Color.White)
            End If

            'ÁREA DE DIBUJO DE LA IMAGEN MAPAJULIAS EN EL VISOR
            'Calculo el área que corresponde dibujar con la imagen en el visor
            Dim Zona_Dibujo As New Rectangle(New Point(MBVistaPrevia.Width / 2 - Tamaño.Width / 2, MBVistaPrevia.Height / 2 - Tamaño.Height / 2), Tamaño)
            'Límito el dibujo dentro de las dimensiones de la zona de dibujo
            Dim Area_Dibujo As Region = New Region(Zona_Dibujo)
            ' Clipping keeps the clear and draw inside the fitted area.
            Lienzo.SetClip(Area_Dibujo, Drawing2D.CombineMode.Replace)

            'Pinto el lienzo
            Lienzo.Clear(Color.Transparent)

            'Inserto la imagen
            Lienzo.DrawImage(Imagen, Zona_Dibujo)
        End If

        Lienzo.Dispose()
        Return MBVistaPrevia
    End Function

#Region "Funciones para controlar el estado del formulario"

    Private Sub BTNIniciar_Click(sender As System.Object, e As System.EventArgs) Handles BTNIniciar.Click
        'Esta función dibuja por parámetros directamente al formulario de presentación
        Dim Cancelado As Boolean = False

        BTNIniciar.Enabled = False

        If UCase(BTNIniciar.Text) = UCase(Recursos.GetString("General_Iniciar", CIRecursos)) Then
            If Not IsNothing(MBMapaJulias) Then
                Select Case New DLGMensajes(TipoDialogo.SI_NO, Recursos.GetString("General_ProcesoMensaje03", CIRecursos), DameImagenMSG(MBMapaJulias, New Size(54, 54), Color.Transparent), "", 0, False).DialogResult
                    Case Windows.Forms.DialogResult.Yes
                        'Elimino el contenido
                        BTNDescartar_Click(Nothing, Nothing)
                    Case Windows.Forms.DialogResult.Cancel, Windows.Forms.DialogResult.No
                        'Cancelo el proceso
                        Cancelado = True
                        BTNIniciar.Text = Recursos.GetString("General_Iniciar", CIRecursos)
                        BTNIniciar.Enabled = True
                        ' The user refused to discard the existing map. Jumping to
                        ' PreguntarImagenMapa with Cancelado set asks only the second part of the
                        ' message and offers to save that map.
                        GoTo PreguntarImagenMapa
                End Select
            Else
                'Elimino el contenido
                BTNDescartar_Click(Nothing, Nothing)
            End If

            'Comienzo proceso
            Me.Cursor = Cursors.WaitCursor
            Deteniendo = False
            BTNIniciar.Text = Recursos.GetString("General_Detener", CIRecursos)
            GBImagen.Enabled = False
            ' Saving stays enabled during the render so a partial map can be saved. Its file name
            ' then carries the current percentage.
            BTNGuardarImagen.Enabled = True

            'Configuro los controles
            ConfiguraControles()

            'Dibujo la imagen directamente
            Dim Gr As System.Drawing.Graphics = Nothing
            Dim Rotacion As Double = _Parametros.Rotacion 'Parámetro de rotación del mapa de julia
            'Configuro los parámetros de dibuo
            Dim SaltoX As Double = (_Parametros.FXmax - _Parametros.FXmin) / HSBNumeroCeldas.Value
            Dim SaltoY As Double = (_Parametros.FYmax - _Parametros.FYmin) / HSBNumeroCeldas.Value
            ' Each sample sits at the centre of its cell: the first one is half a step in from
            ' FXmin and half a step down from FYmax. Example: FXmin -2, FXmax 1, 3 cells gives
            ' steps of 1 and columns at -1.5, -0.5 and 0.5.
            Dim PuntoInicial As New Numerics.Complex(_Parametros.FXmin + SaltoX / 2, _Parametros.FYmax - SaltoY / 2)
            Dim ImaginarioInicial As Numerics.Complex = PuntoInicial
            Dim ZonaDibujo As New Point(0, 0)

            Try
                ' The full map is n cells by n cells of TamañoCelda. If allocation fails, a
                ' message is shown and the controls are restored through CancelarProceso.
                MBMapaJulias = New Bitmap((HSBNumeroCeldas.Value * TamañoCelda.Width), (HSBNumeroCeldas.Value * TamañoCelda.Height), Imaging.PixelFormat.Format32bppArgb)
                Gr = System.Drawing.Graphics.FromImage(MBMapaJulias)
                Gr.Clear(Color.Transparent)
            Catch When Err.Number <> 0
                MsgBox(Recursos.GetString("FRMMapasJulia_Mensaje01", CIRecursos), MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
                GoTo CancelarProceso
            End Try

            For Ordenada As Byte = 1 To HSBNumeroCeldas.Value
                ' Leaving the row loop as soon as the caption reads Iniciar is how a Stop given
                ' during the wait takes effect.
                If UCase(BTNIniciar.Text) = UCase(Recursos.GetString("General_Iniciar", CIRecursos)) Then Exit For

                ' Columns run left to right. Each sample point is passed through Rotar with the
                ' map's Rotacion, and the result becomes ConstanteC before that cell is computed.
                For Abscisa As Byte = 1 To HSBNumeroCeldas.Value
                    If UCase(BTNIniciar.Text) = UCase(Recursos.GetString("General_Iniciar", CIRecursos)) Then Exit For 'Salgo del bucle de salto X

                    'Actualizo los valores de la constante según el punto de inicio y rotación
                    _Parametros.ConstanteC = Rotar(ImaginarioInicial, Rotacion)

                    ' A new cell bitmap is created for every cell. IniciarCalculoAsincrono returns
                    ' only once MBCelda holds the finished cell, so the DrawImage that follows
                    ' always draws a completed cell.
                    If Not IsNothing(MBCelda) Then MBCelda.Dispose()
                    MBCelda = New Bitmap(TamañoCelda.Width, TamañoCelda.Height, Imaging.PixelFormat.Format24bppRgb)
                    Dim CeldaVacia As Bitmap = MBCelda
                    IniciarCalculoAsincrono()
                    If CeldaVacia IsNot MBCelda Then CeldaVacia.Dispose()

                    'Dibujo la imagen
                    Gr.DrawImage(MBCelda, ZonaDibujo)

                    'Actualizo los controles
                    ZonaDibujo.X += TamañoCelda.Width
                    'Actualizo los valores de la constante según el punto de inicio
                    ImaginarioInicial = New Numerics.Complex(ImaginarioInicial.Real + SaltoX, ImaginarioInicial.Imaginary)

                    ' Cells finished so far are (Ordenada - 1) * n + Abscisa. Example: n = 5, row
                    ' 2, column 3 gives 100 * (10 - 2) / 25 = 32 %.
                    PBProgreso.Value = 100 * (Ordenada * HSBNumeroCeldas.Value - (HSBNumeroCeldas.Value - Abscisa)) / (HSBNumeroCeldas.Value ^ 2)
                    LBLPorcentaje.Text = $"{PBProgreso.Value}%"
                    'Actualizo la vista en el viewer
                    PBVistaPreviaMapa.Image = DameVistaPreviaMapaJulias(MBMapaJulias)
                    PBVistaPreviaMapa.Refresh()
                    If MainFormInstance.WindowState <> FormWindowState.Minimized Then CHKPrevisualizarMapa_CheckStateChanged(CHKPrevisualizarMapa, Nothing)
                Next

                ' At the end of a row, drawing returns to the left edge and moves down one cell
                ' height. The sample point returns to the first column and moves down one SaltoY.
                ZonaDibujo.X = 0
                ZonaDibujo.Y += TamañoCelda.Height
                'Actualizo los valores de la constante según el punto de inicio
                ImaginarioInicial = New Numerics.Complex(PuntoInicial.Real, ImaginarioInicial.Imaginary - SaltoY)
            Next

DeteniendoProcesoMapa:
            'Desbloqueo la interfaz tras finalizar el dibujo
            'Oculto el proceso
            ConfiguraControles()

            If Deteniendo Then
                'Pregunta de descarte
PreguntarImagenMapa:
                Select Case New DLGMensajes(TipoDialogo.SI_NO_DESCARTAR, If(Not Cancelado, $"{Recursos.GetString("General_ProcesoMensaje01A", CIRecursos)}{vbCrLf}", "") & $"{Recursos.GetString("General_ProcesoMensaje01B", CIRecursos)}", DameImagenMSG(MBMapaJulias, New Size(54, 54), Color.Transparent), "", 0, False).DialogResult
                    Case Windows.Forms.DialogResult.Yes
                        ' With Cancelado set, Nothing is passed so that, after saving,
                        ' BTNGuardarImagen_Click starts a new render.
                        BTNGuardarImagen_Click(If(Cancelado, Nothing, sender), Nothing)
                    Case Windows.Forms.DialogResult.Abort
                        'Elimino el contenido
                        BTNDescartar_Click(Nothing, Nothing)
                        ' When the start was interrupted by the discard question, discarding now
                        ' starts the render again.
                        If Cancelado Then BTNIniciar_Click(sender, e)
                End Select
            Else
                ' After a normal finish, maximized windows are minimized so the map drawn as the
                ' main background can be seen.
                If Not IsNothing(MBMapaJulias) Then
                    'Minimizo la ventana para mostrar la fractal
                    If MainFormInstance.FRMActivo.WindowState = FormWindowState.Maximized Then MainFormInstance.FRMActivo.WindowState = FormWindowState.Minimized
                    If FRMFractalesLineales.Visible AndAlso FRMFractalesLineales.WindowState = FormWindowState.Maximized Then FRMFractalesLineales.WindowState = FormWindowState.Minimized
                    If FRMAutomataCelular.Visible AndAlso FRMAutomataCelular.WindowState = FormWindowState.Maximized Then FRMAutomataCelular.WindowState = FormWindowState.Minimized
                    If FRMLaberintos.Visible AndAlso FRMLaberintos.WindowState = FormWindowState.Maximized Then FRMLaberintos.WindowState = FormWindowState.Minimized
                    'Si la ventana no es visible, la configuro para que sea visible
                    If Not Me.Visible Then
                        Me.Visible = True
                    ElseIf WindowState = FormWindowState.Minimized Then
                        WindowState = FormWindowState.Normal
                    Else
                        BringToFront()
                    End If
                    'Si el MDI Child está minimizado, restauro el estado
                    If MainFormInstance.WindowState = FormWindowState.Minimized Then MainFormInstance.WindowState = MainFormInstance.AnteriorEstadoVentana
                    'Pregunto si desea mostrar el mapa de Julias
                    Select Case MsgBox(Recursos.GetString("General_ProcesoMensaje02", CIRecursos), MsgBoxStyle.Information + MsgBoxStyle.OkCancel, Me.Text & " - " & Recursos.GetString("General_Atencion", CIRecursos))
                        Case MsgBoxResult.Ok
                            'Pregunto sobre la imagen a Guardar
                            BTNGuardarImagen_Click(sender, Nothing)
                        Case MsgBoxResult.Cancel
                            'No quiere ver el resultado y tampoco quiere guardar la imagen
                    End Select

' Also reached by GoTo when the map bitmap cannot be allocated. Every path ends here with Iniciar
' enabled again.
CancelarProceso:
                    GBImagen.Enabled = True
                    BTNIniciar.Text = Recursos.GetString("General_Iniciar", CIRecursos)
                    BTNIniciar.Enabled = True

                    BTNDescartar.Enabled = True
                End If
            End If

            Me.Cursor = Cursors.Default
        Else
            ' Confirming Stop only changes Deteniendo and the caption. The loop in the outer,
            ' still-running call does the actual exit.
            If MsgBox(Recursos.GetString("General_ProcesoMensaje04", CIRecursos), MsgBoxStyle.Question + MsgBoxStyle.YesNo, Me.Text & " - " & Recursos.GetString("General_Atencion", CIRecursos)) = MsgBoxResult.Yes Then
                'Arranco el proceso de detención del proceso
                Deteniendo = True
                'Configuro los controles
                BTNIniciar.Enabled = False
                BTNIniciar.Text = Recursos.GetString("General_Iniciar", CIRecursos)
            Else
                BTNIniciar.Enabled = True
            End If
        End If

        'Configuro el formulario
        If Not MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) Then ConfiguraFormulario(ModoConfiguracionFormularios.DESHABILITADO)
    End Sub

#End Region

    ''' <summary>
    ''' The sender decides the behaviour. This form's checkbox claims the shared background. Another
    ''' form's checkbox unchecks this one. Nothing only restores the default background once no
    ''' preview checkbox is left checked.
    ''' </summary>
    Friend Sub CHKPrevisualizarMapa_CheckStateChanged(sender As System.Object, e As System.EventArgs) Handles CHKPrevisualizarMapa.CheckStateChanged
        'Previsualizo el mapa previamente a la impresión
        Dim Marcador As CheckBox = Nothing

        If Not IsNothing(sender) Then Marcador = sender

        ' Name is read only when the left part is True, so a Nothing sender is never dereferenced.
        ' Only this form's own checkbox takes over the preview and unchecks the other forms'
        ' checkboxes.
        If CHKPrevisualizarMapa.Checked And Not IsNothing(Marcador) AndAlso Marcador.Name = CHKPrevisualizarMapa.Name Then
            'Paso 1: Desmarco los demás check de previsualización
            FRMAgregado.CHKPrevisualizarAgregado_CheckStateChanged(CHKPrevisualizarMapa, Nothing)
            FRMCaleidoscopio.CHKPrevisualizarCaleidoscopio_CheckStateChanged(CHKPrevisualizarMapa, Nothing)
            FRMRenderizador.CHKPrevisualizarResolucion_CheckStateChanged(CHKPrevisualizarMapa, Nothing)
            FRMSierpinski.CHKPrevisualizarSierpinski_CheckStateChanged(CHKPrevisualizarMapa, Nothing)
            FRMPitagoras.CHKPrevisualizarPitagoras_CheckStateChanged(CHKPrevisualizarMapa, Nothing)
            FRMCopos.CHKPrevisualizarCopos_CheckStateChanged(CHKPrevisualizarMapa, Nothing)
            FRMRuido.CHKPrevisualizarRuido_CheckStateChanged(CHKPrevisualizarMapa, Nothing)
            FRMDiagrama.CHKPrevisualizarDiagrama_CheckStateChanged(CHKPrevisualizarMapa, Nothing)
            FRMRiemann.CHKPrevisualizarEsfera_CheckStateChanged(CHKPrevisualizarMapa, Nothing)
            FRMDescriptorLagrangiano.CHKPrevisualizarDLD_CheckStateChanged(CHKPrevisualizarMapa, Nothing)

            If Not IsNothing(MBMapaJulias) Then
                'Paso 2: Previsualizo la vista previa
                If MainFormInstance.WindowState = FormWindowState.Minimized Then Exit Sub
                MainFormInstance.Espacio.BackgroundImage = DameVistaPrevia(MBMapaJulias, MainFormInstance.ClientSize - New Size(0, MainFormInstance.MSPrincipal.Height))
                ' The close-preview button is shown only when no maximized window covers the
                ' background.
                MainFormInstance.BTNCerrarVistaPrevia.Visible = If(MainFormInstance.FRMActivo.WindowState <> FormWindowState.Maximized, If(FRMFractalesLineales.Visible AndAlso FRMFractalesLineales.WindowState = FormWindowState.Maximized, False, If(FRMAutomataCelular.Visible AndAlso FRMAutomataCelular.WindowState = FormWindowState.Maximized, False, If(FRMLaberintos.Visible, FRMLaberintos.WindowState <> FormWindowState.Maximized, True))), False)
                Exit Sub
            End If
        ElseIf CHKPrevisualizarMapa.Checked And Not IsNothing(Marcador) AndAlso Marcador.Name <> CHKPrevisualizarMapa.Name Then
            'No se ha ejecutado el proceso y se desactiva el mapa de julias
            CHKPrevisualizarMapa.Checked = False
            Exit Sub
        ElseIf Not FRMAgregado.CHKPrevisualizarAgregado.Checked And Not FRMCaleidoscopio.CHKPrevisualizarCaleidoscopio.Checked And Not FRMRenderizador.CHKPrevisualizarResolucion.Checked And Not FRMSierpinski.CHKPrevisualizarSierpinski.Checked And Not FRMPitagoras.CHKPrevisualizarPitagoras.Checked And Not FRMCopos.CHKPrevisualizarCopos.Checked And Not FRMRuido.CHKPrevisualizarRuido.Checked And Not FRMDiagrama.CHKPrevisualizarDiagrama.Checked And Not CHKPrevisualizarMapa.Checked And Not FRMRiemann.CHKPrevisualizarEsfera.Checked And Not FRMDescriptorLagrangiano.CHKPrevisualizarDLD.Checked And MainFormInstance.BTNCerrarVistaPrevia.Visible Then
            MainFormInstance.BTNCerrarVistaPrevia.Visible = False
        Else
            Exit Sub
        End If

        MainFormInstance.Espacio.BackgroundImage = ImagenFondo
    End Sub

#Region "Eventos de los controles"

#Region "Control del menú Desplegable"

    Private Sub CBRejillas_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CBRejillas.KeyDown
        ' Enter in the list starts the render when the button is enabled.
        If e.KeyCode = Keys.Enter And BTNIniciar.Enabled Then BTNIniciar_Click(sender, e)
        CBRejillas.Focus()
    End Sub

    Private Sub CBRejillas_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBRejillas.SelectedIndexChanged
        If CBRejillas.SelectedIndex > -1 Then
            ' Matching is by item text, so items must read exactly "4x4", "3x3" or "2x2". Any
            ' other text falls back to 1x1.
            Select Case CBRejillas.SelectedItem.ToString()
                Case "4x4"
                    Rejilla = TamañoRejillaAntiAlias.x4
                Case "3x3"
                    Rejilla = TamañoRejillaAntiAlias.x3
                Case "2x2"
                    Rejilla = TamañoRejillaAntiAlias.x2
                Case Else
                    Rejilla = TamañoRejillaAntiAlias.x1
            End Select
        End If

    End Sub

#End Region

    Private Sub CBRejillas_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles CBRejillas.DrawItem
        'Esta función se utiliza fundamentalmente para informar al usuario de que dispongo de imágenes en los items del combo
        Dim SeparacionVertical As Byte = 2
        Dim AnchoTotal As Byte = 12

        'Control del icono
        Dim ImagenLeida As Image = Nothing

        'Paso 1: Dibujo el fondo del elemento
        e.DrawBackground()

        If e.Index >= 0 Then
            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

            'Rellemos el fondo del texto del combo
            e.Graphics.FillRectangle(System.Drawing.Brushes.White, New Rectangle(New Point(e.Bounds.Left - 1, e.Bounds.Top - 1), New Size(AnchoTotal + SeparacionVertical + 1, CBRejillas.ItemHeight + 1)))

            ' Icons are chosen by position: index 0 is 1x1 through index 3 for 4x4, matching the
            ' item order.
            Select Case e.Index
                Case 3
                    'Dibujo la imagen
                    Dim ImagenTemp As Bitmap = MainFormInstance.SubmenuActivarFiltroAntiAlias4x4.Image.Clone
                    ImagenLeida = New Bitmap(RecortaBordesImagen(ImagenTemp), New Size(AnchoTotal, AnchoTotal))
                Case 2
                    'Dibujo la imagen
                    Dim ImagenTemp As Bitmap = MainFormInstance.SubmenuActivarFiltroAntiAlias3x3.Image.Clone
                    ImagenLeida = New Bitmap(RecortaBordesImagen(ImagenTemp), New Size(AnchoTotal, AnchoTotal))
                Case 1
                    'Dibujo la imagen
                    Dim ImagenTemp As Bitmap = MainFormInstance.SubmenuActivarFiltroAntiAlias2x2.Image.Clone
                    ImagenLeida = New Bitmap(RecortaBordesImagen(ImagenTemp), New Size(AnchoTotal, AnchoTotal))
                Case 0
                    'Dibujo la imagen
                    Dim ImagenTemp As Bitmap = MainFormInstance.SubmenuActivarFiltroAntiAlias1x1.Image.Clone
                    ImagenLeida = New Bitmap(RecortaBordesImagen(ImagenTemp), New Size(AnchoTotal, AnchoTotal))
                Case Else
                    ImagenLeida = New Bitmap(AnchoTotal, AnchoTotal)
            End Select
            'Paso 2: Dibujo la imagen
            e.Graphics.DrawImage(ImagenLeida, New PointF(e.Bounds.Left, e.Bounds.Top))

            'Paso 3: Dibujo el texto. Se utiliza el color del texto del combobox, no del elemento. Eso da como resultado que TODOS los textos de los elementos tengan el mismo color. No es problema, ya que sólo hay un elemento de advertenda
            e.Graphics.DrawString(CBRejillas.Items(e.Index).ToString, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoTotal + SeparacionVertical, e.Bounds.Top)

            'Paso 4: Calculo la anchura máxima del contenedor desplegable
            Dim AnchoBarra As Integer = If(CBRejillas.Items.Count > CBRejillas.MaxDropDownItems, SystemInformation.VerticalScrollBarWidth, 0)
            Dim SubAnchoTotal As Integer = CBRejillas.Width

            'Busco el nuevo ancho del combo
            For Each Cadena As String In CBRejillas.Items
                'Obtengo el ancho más grande
                SubAnchoTotal = Math.Max(CInt(e.Graphics.MeasureString(Cadena, e.Font).Width) + AnchoBarra + AnchoTotal + SeparacionVertical, SubAnchoTotal)
            Next
            'Asigno el ancho
            CBRejillas.DropDownWidth = SubAnchoTotal
        End If
    End Sub

    ''' <summary>
    ''' Example of the render size: a 160x90 cell with 25 cells gives 4000x2250 px.
    ''' </summary>
    Private Sub HSBNumeroCeldas_ValueChanged(sender As System.Object, e As System.EventArgs) Handles HSBNumeroCeldas.ValueChanged
        'Actualizo las variables
        TamañoRender = New Size(TamañoCelda.Width * HSBNumeroCeldas.Value, TamañoCelda.Height * HSBNumeroCeldas.Value)

        'Cálculo las dimensiones del texto
        Dim CadenaAUX As String = Replace(FormateaNumero(RelacionAspecto, 3, False), ".", SeparadorDecimal)
        ' Keeps two decimals after the separator: 1.778 becomes 1.77.
        Dim Termino As String = Microsoft.VisualBasic.Left(CadenaAUX, InStr(CadenaAUX, SeparadorDecimal) + 2)

        'Asigno los valores a varios controles
        LBLCeldas.Text = $"{Recursos.GetString("FRMMapasJulia_Celdas", CIRecursos)}: {HSBNumeroCeldas.Value.ToString(CultureInfo.CurrentCulture)}"
        LBLDimensiones.Text = $"({TamañoRender.Width} x {TamañoRender.Height} px)"

        ' LBLCuadrado is shown only when there is more than one cell per side.
        LBLCuadrado.Visible = HSBNumeroCeldas.Value <> 1
        LBLCuadrado.Left = LBLCeldas.Left + LBLCeldas.Width - 4
        LBLCuadrado.Top = LBLCeldas.Top - 4

        LBLDimensiones.Left = If(LBLCuadrado.Visible, LBLCuadrado.Left + LBLCuadrado.Width, LBLCeldas.Left + LBLCeldas.Width)
        LBLDimensiones.Top = LBLCeldas.Top

        'Actualizo el viewer
        TemporizadorMapa.Stop()
        ' Restarting the 200 ms timer on every change means the grid preview is redrawn only once
        ' the scroll bar has been still for that long. The Tick handler stops the timer, so it
        ' fires once.
        TemporizadorMapa.Start()
    End Sub

    ''' <summary>
    ''' Draws an empty grid at the map's aspect ratio as the viewer background while the settings
    ''' change.
    ''' </summary>
    Private Sub TemporizadorMapa_Tick(sender As System.Object, e As System.EventArgs) Handles TemporizadorMapa.Tick
        'Esta función dibuja una previsualización del mapa en el viewer
        Dim RelacionAspectoVisor As Double = PBVistaPreviaMapa.ClientSize.Width / PBVistaPreviaMapa.ClientSize.Height
        Dim TamañoVZoom As Size = Nothing
        'Construyo un bitmap del tamaño del viewer

        Dim Tamaño As Size = PBVistaPreviaMapa.ClientSize
        Dim VistaPreviaAUX As Bitmap = New Bitmap(Tamaño.Width, Tamaño.Height, Imaging.PixelFormat.Format32bppArgb)
        Dim LienzoAUX As Graphics = Graphics.FromImage(VistaPreviaAUX)

        'Borro la imagen
        Using Textura As New TextureBrush(My.Resources.Transparencia)
            LienzoAUX.FillRectangle(Textura, New Rectangle(New Point(0, 0), VistaPreviaAUX.Size))
        End Using
        'Incremento la transparencia
        Using Velo As New SolidBrush(Color.FromArgb(160, 255, 255, 255))
            LienzoAUX.FillRectangle(Velo, New Rectangle(New Point(0, 0), VistaPreviaAUX.Size))
        End Using

        'Compruebo qué escala es mayor para asignarle un valor u otro
        Dim Zona_Dibujo As New Rectangle
        ' The side with the larger ratio fills the viewer, and the other is centred.
        If RelacionAspecto > RelacionAspectoVisor Then
            'El vértice se encuentra debajo del borde superior del visor
            'El vértice se encuentra centrado en el posición -- según el lateral superior
            ' de igual manera cuando el vértice está 
            'Establezco el ancho como el ancho del visor
            TamañoVZoom.Width = PBVistaPreviaMapa.ClientSize.Width
            'Calculo la altura para mantener la relación de aspecto
            TamañoVZoom.Height = TamañoVZoom.Width / RelacionAspecto
            'Equilibro los píxel
            TamañoVZoom.Width = CInt(TamañoVZoom.Width / HSBNumeroCeldas.Value) * HSBNumeroCeldas.Value
            ' Both sides are rounded to a multiple of the cell count so every grid line lands on a
            ' whole pixel. Example: width 300 with 7 cells gives CInt(42.857) * 7 = 301.
            TamañoVZoom.Height = CInt(TamañoVZoom.Height / HSBNumeroCeldas.Value) * HSBNumeroCeldas.Value
            'Configuro el Área sobre la que dibujo teniendo en cuenta que está centrada respecto a un punto dentro del visor
            Zona_Dibujo = New Rectangle(New Point(0, Tamaño.Height / 2 - Tamaño.Width / RelacionAspecto / 2), New Size(Tamaño.Width, Tamaño.Width / RelacionAspecto))
        Else
            'El vértice se encuentra a la derecha del borde izquierdo del visor
            'Establezco la altura como la altura del visor
            TamañoVZoom.Height = PBVistaPreviaMapa.ClientSize.Height
            'Calculo el ancho para maántener la relación de aspecto
            TamañoVZoom.Width = TamañoVZoom.Height * RelacionAspecto
            'Equilibro los píxel
            TamañoVZoom.Width = CInt(TamañoVZoom.Width / HSBNumeroCeldas.Value) * HSBNumeroCeldas.Value
            ' Same rounding as the other branch: the sides become exact multiples of the cell
            ' count.
            TamañoVZoom.Height = CInt(TamañoVZoom.Height / HSBNumeroCeldas.Value) * HSBNumeroCeldas.Value
            'Configuro el Área sobre la que dibujo teniendo en cuenta que está centrada respecto a un punto dentro del visor
            Zona_Dibujo = New Rectangle(New Point(Tamaño.Width / 2 - Tamaño.Height * RelacionAspecto / 2, 0), New Size(Tamaño.Height * RelacionAspecto, Tamaño.Height))
        End If

        ''Inserto la imagen
        Dim ImagenAUX As New Bitmap(TamañoVZoom.Width + 1, TamañoVZoom.Height + 1)
        Dim LienzoIAUX As Graphics = Graphics.FromImage(ImagenAUX)

        Dim TamañoCeldaPreliminar As New SizeF(TamañoVZoom.Width / HSBNumeroCeldas.Value, TamañoVZoom.Height / HSBNumeroCeldas.Value)
        'Pinto el lienzo
        LienzoIAUX.Clear(Color.White)

        ' Running 0 To n draws n + 1 lines, so both outer borders appear. ImagenAUX is one pixel
        ' larger than TamañoVZoom so the last line, at the full width or height, still falls
        ' inside the bitmap.
        Using LapizRejilla As New Pen(Color.FromArgb(255, 128, 128), 1)
            For a As Integer = 0 To HSBNumeroCeldas.Value
                'Creo las celdas
                LienzoIAUX.DrawLine(LapizRejilla, New Point(CInt(a * TamañoCeldaPreliminar.Width), 0), New Point(CInt(a * TamañoCeldaPreliminar.Width), ImagenAUX.Height - 1)) 'Vertical
                LienzoIAUX.DrawLine(LapizRejilla, New Point(0, CInt(a * TamañoCeldaPreliminar.Height)), New Point(ImagenAUX.Width - 1, CInt(a * TamañoCeldaPreliminar.Height))) 'Horizontal
            Next
        End Using

        LienzoAUX.DrawImage(ImagenAUX, Zona_Dibujo)
        LienzoIAUX.Dispose()
        ImagenAUX.Dispose()

        'Pinto el contorno de la imagen
        Using LapizContorno As New Pen(Color.FromArgb(0, 0, 0), 1)
            LienzoAUX.DrawRectangle(LapizContorno, New Rectangle(Zona_Dibujo.Location, New Size(Zona_Dibujo.Size.Width - 1, Zona_Dibujo.Size.Height - 1)))
        End Using
        LienzoAUX.Dispose()

        'Pinto el contorno del visor: Lo pinto en el controlo nativo para dejar VistaPrevia para presentaciones futuras del mapa
        PBVistaPreviaMapa.BackgroundImageLayout = ImageLayout.Stretch
        PBVistaPreviaMapa.BackgroundImage = VistaPreviaAUX
        PBVistaPreviaMapa.Refresh()
        ' Clearing Image lets the grid background show. A finished map is shown through Image.
        PBVistaPreviaMapa.Image = Nothing

        'Preparo el temporizador
        TemporizadorMapa.Stop()
    End Sub

    Private Sub CHKEncajarJulias_CheckStateChanged(sender As System.Object, e As System.EventArgs) Handles CHKEncajarJulias.CheckStateChanged
        ' The designer sets CHKEncajarJulias.Checked inside InitializeComponent, which raises this
        ' event before the handle and _Parametros exist. This guard skips that call.
        If Me.IsHandleCreated Then
            If CHKEncajarJulias.Checked Then
                FXmin = _Parametros.XMin
                FXmax = _Parametros.XMax
                FYmin = _Parametros.YMin
                FYmax = _Parametros.YMax

                AjustaRelacionDeAspecto()
            Else
                FXmin = _Parametros.FXmin
                FXmax = _Parametros.FXmax
                FYmin = _Parametros.FYmin
                FYmax = _Parametros.FYmax
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Widens the narrower axis of FXmin..FXmax / FYmin..FYmax around its centre so the plane
    ''' matches the cell's height/width ratio. It never shrinks a range. Example: x -2..2 and y
    ''' -1..1 with a 160x160 cell gives AspectF 0.5 and AspectB 1, so y becomes -2..2.
    ''' </summary>
    Private Sub AjustaRelacionDeAspecto()
        'Ajusto la relación de aspecto de la imagen a la relación de aspecto del área de dibujo
        Dim DeltaY As Double = 0 : Dim DeltaX As Double = 0 : Dim ValorMedio As Double = 0 : Dim AspectF As Double = 0 : Dim AspectB As Double = 0

        'Relación de aspecto del Fractal
        AspectF = (FYmax - FYmin) / (FXmax - FXmin)

        'Relación de aspecto de la salida
        AspectB = TamañoCelda.Height / TamañoCelda.Width

        ' When the ratios are equal, neither branch runs and the bounds stay as they are.
        If (AspectF > AspectB) Then
            'Tengo más altura que anchura o Xmin-Xmax<Ymin-Ymax

            'Variación de la coordenada relativa
            DeltaX = (FYmax - FYmin) / AspectB

            'Valor medio de la X
            ValorMedio = (FXmin + FXmax) / 2
            'Recalculo las X Min y Max en función del valor medio y del nuevo ΔX
            FXmin = ValorMedio - (DeltaX / 2)
            FXmax = ValorMedio + (DeltaX / 2)

        ElseIf (AspectF < AspectB) Then
            'Tengo más anchura que altura o Xmin-Xmax>Ymin-Ymax

            'Variación de la coordenada relativa
            DeltaY = (FXmax - FXmin) * AspectB

            'Valor medio de la Y
            ValorMedio = (FYmin + FYmax) / 2
            'Recalculo las Y Min y Max en función del valor medio y del nuevo ΔY
            FYmin = ValorMedio - (DeltaY / 2)
            FYmax = ValorMedio + (DeltaY / 2)
        End If
    End Sub

#Region "Multihilo"

    ''' <summary>
    ''' Runs one cell on the BackgroundWorker but does not return until RunWorkerCompleted has set
    ''' FinBGW. The DoEvents loop keeps the form responsive and lets button clicks, including Stop,
    ''' run re-entrantly in the middle of a render.
    ''' </summary>
    Private Sub IniciarCalculoAsincrono()
        'Función iniciar cálculo MultiHilo (BGW): Usa un Thread (subproceso) solidario que dialoga con el proceso principal
        FinBGW = False
        ' FinBGW must be cleared before starting, or the wait loop below could exit at once. The
        ' argument is a blank bitmap of the cell size, and the worker replaces MBCelda with the
        ' finished cell.
        Me.BGW.RunWorkerAsync(New Bitmap(MBCelda.Width, MBCelda.Height))

        'No dejo salir de la función a menos que se produzca el DoWorkEventHandler
        While FinBGW <> True
            ' RunWorkerCompleted is raised on the UI thread, so it can only set FinBGW while this
            ' loop is pumping messages.
            Application.DoEvents()
        End While

        'Las imágenes MBMapaJulias son direcciones distintas en memoria en RAM. El evento BGW_RunWorkerCompleted devuelve la imagen construida por el subproceso BGW. Al apuntar a distinto espacio en RAM las direcciones MBimagenizada previa y la posterior son distintas
    End Sub

    ''' <summary>
    ''' Handlers are attached here; this is called only from Load, so each event is wired once.
    ''' </summary>
    Private Sub InicializaBGW()
        'Función para preconfigurar el cálculo MultiHilo: El proceso debe de ser independiente al principal para no detener a este
        FinBGW = True
        AddHandler BGW.DoWork, AddressOf BGW_DoWork
        AddHandler BGW.RunWorkerCompleted, AddressOf BGW_RunWorkerCompleted
    End Sub

    Private Sub BGW_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        'Devuelve la imagen del cálculo multihilo apuntando a otra zona de la RAM
        Dim Worker As System.ComponentModel.BackgroundWorker = TryCast(sender, System.ComponentModel.BackgroundWorker)
        ' MBCelda is assigned on the worker thread. The UI thread reads it only after FinBGW turns
        ' True.
        MBCelda = CalculoMultiHilo(e.Argument, Worker, e)
    End Sub

    Private Sub BGW_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        'Permito continuar con el método padre cuando se ha completado el DoWorkEventHandler
        FinBGW = True
    End Sub

    ''' <summary>
    ''' Runs on the worker thread and fills the FastImage through NumeroHilos actions.
    ''' Parallel.Invoke returns only after all of them finish.
    ''' </summary>
    Private Function CalculoMultiHilo(Imagen As Bitmap, Worker As System.ComponentModel.BackgroundWorker, e As System.ComponentModel.DoWorkEventArgs) As Bitmap
        'Función creada para realizar su trabajo LOCAL... Hay que trabajar con Imágenes locales y NO con las globales

        'Límite Local. Los Objetos GDI+ son los únicos que están autorizados para cruzar esta zona
        Using ImagenRapida As FastImage = FastImage.Create(Imagen)
            If Worker.CancellationPending Then
                e.Cancel = True
            Else
                ' When no FastImage could be created, a 1x1 bitmap is returned in place of a cell.
                If IsNothing(ImagenRapida) Then Return New Bitmap(1, 1)

                'Esta función dibuja con algoritmos multihilo (hilos de ejecución o tareas) controlados por el usuario para dotar de rapidez al proceso
                Me.ControlProcesos = New CancellationTokenSource()
                ' Concurrency is capped at Environment.ProcessorCount, and the tasks are tied to
                ' ControlProcesos for cancellation.
                Dim ControlTareas As New ParallelOptions()

                'Necesito bloquear dos conceptos:
                ' -- El Soporte, el nivel de PARALELIZACIÓN de las CPUs.
                ' -- El Óptico, que limita los hilos de cálculo que puedo solicitar por el usuario

                ControlTareas.MaxDegreeOfParallelism = Environment.ProcessorCount
                ControlTareas.CancellationToken = Me.ControlProcesos.Token

                'El control por el usuario está en el módulo común del programa
                'Notifico al usuario del proceso: Indico a la persona que está preparando el nuevo número de subprocesos. Estos son los nuevos Hilos/Tareas que añado al cálculo
                Replace(Recursos.GetString("FRMRenderizador_Mensaje03_Deteniendo", CIRecursos), "#N#", NumeroHilos.ToString, 1, 1)

                ''Preparo las tareas
                Dim Tareas() As System.Action = {} : Dim TareaX As System.Action

                ' Builds one action per thread slot. Each action uses the parallel or the
                ' sequential routine, depending on Paralelo.
                For t As Integer = 0 To NumeroHilos - 1
                    Dim i As Integer = t 'Necesario, ya que espero el valor en el momento del disparo y no el de la llamada
                    TareaX = Sub()
                                 Try
                                     If Paralelo Then
                                         CalcularImagenRapida_parallel(ImagenRapida, i, NumeroHilos)
                                     Else
                                         CalcularImagenRapida(ImagenRapida, i, NumeroHilos)
                                     End If

                                     ControlTareas.CancellationToken.ThrowIfCancellationRequested()
                                 Catch ex As OperationCanceledException
                                     'Reinicio el error
                                     Err.Clear()
                                 End Try
                             End Sub
                    ReDim Preserve Tareas(Tareas.Length)
                    Tareas(Tareas.Length - 1) = TareaX
                Next

                'Inicio los Hilos/Tareas/Subprocesos
                Try
                    ' An OperationCanceledException raised by the cancellation token is absorbed
                    ' here, so a cancelled cell still returns its image.
                    Parallel.Invoke(ControlTareas, Tareas)
                Catch ex As OperationCanceledException
                    'Reinicio el error
                    Err.Clear()
                End Try
                'Libero los objetos
                ControlProcesos.Dispose()
            End If

            'Valor final de retorno del subproceso: Obtengo la imagen generada y la ajusto al gamma deseado
            Return AjustarGamma(ImagenRapida.ToBitmap, _Parametros.CorreccionGamma)
        End Using
    End Function

    Private Sub InterrumpeSubprocesos()
        'Finaliza todos los hilos programados y activos
        Try
            If Not IsNothing(Me.ControlProcesos) AndAlso Not IsNothing(ControlProcesos.Token) Then Me.ControlProcesos.Cancel()
        Catch ex As Exception
            'Reinicio el error
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Each call handles the columns NumeroHilo, NumeroHilo + NumeroHilos and so on. Rows within
    ''' each column are spread further with Parallel.For.
    ''' </summary>
    Private Sub CalcularImagenRapida_parallel(Imagen As FastImage, NumeroHilo As Integer, NumeroHilos As Integer)
        ' Dividing by Width - 1 puts the first and last columns exactly on FXmin and FXmax.
        ' Example: 161 pixels gives 160 steps.
        Dim SaltoX As Double = (FXmax - FXmin) / (Imagen.Width - 1)
        Dim SubSaltoY As Double = (FYmax - FYmin) / (Imagen.Height - 1)
        ' Subsamples form a Rejilla x Rejilla grid. It starts at the pixel's own point and steps
        ' right and down by one Rejilla-th of a pixel.
        Dim SubSaltoX As Double = SaltoX / Rejilla
        Dim SubSaltocY As Double = (SubSaltoY / Rejilla)
        Dim SubX As Double = FXmin + NumeroHilo * SaltoX
        Dim SubY As Double = FYmax
        Dim Rejilla2 As Integer = Rejilla ^ 2

        'No quiero mandar el objeto MainFormInstance y su acceso al forzar el paso de pantalla por valor (ByVal), no por referencia (ByRef)
        'Inicializo los objetos que me da el MainFormInstace internamente
        Dim SubDibujo As New AlgoritmoDibujo(_Parametros)

        Dim FormulaRadioEscape As Boolean = False : Dim NombreVariableI As String = Nothing : Dim NombreVariableP As String = Nothing : Dim NombreVariableT As String = Nothing
        ' The formula data is read once per thread rather than once per pixel.
        _Parametros.DameDatosAlgoritmo(FormulaRadioEscape, NombreVariableI, NombreVariableP, NombreVariableT)

        For ia = NumeroHilo To Imagen.Width - 1 Step NumeroHilos
            ' Each row's accumulators and sample point are locals inside the lambda, so rows
            ' running at once share no mutable state.
            Parallel.For(0, Imagen.Height, Sub(ja)
                                               Dim SubOrigenRe As Double = SubX
                                               Dim SubOrigenIm As Double = SubY - SubSaltoY * ja

                                               Dim SubOrigenReAux As Double = SubOrigenRe
                                               Dim SubOrigenImAux As Double = SubOrigenIm

                                               Dim ColorPunto As Color
                                               Dim R As Double = 0 : Dim G As Double = 0 : Dim B As Double = 0

                                               For c = 0 To CInt(Rejilla) - 1
                                                   For f = 0 To CInt(Rejilla) - 1
                                                       ColorPunto = DameColor(SubDibujo,
                                                                              SubOrigenReAux,
                                                                              SubOrigenImAux,
                                                                              SubSaltoX,
                                                                              SubSaltoCY,
                                                                              FormulaRadioEscape, NombreVariableI, NombreVariableP, NombreVariableT)

                                                       'Asigno los datos RGB
                                                       R += (ColorPunto.R / 255) ^ 2.2
                                                       ' Each subsample is linearised with a 2.2 power
                                                       ' before averaging, so edges blend by light rather
                                                       ' than by encoded value.
                                                       G += (ColorPunto.G / 255) ^ 2.2
                                                       B += (ColorPunto.B / 255) ^ 2.2

                                                       SubOrigenImAux -= SubSaltoCY
                                                   Next

                                                   'Vuelvo al estado original de los cálculos anteriores
                                                   SubOrigenReAux += SubSaltoX
                                                   SubOrigenImAux = SubOrigenIm
                                               Next

                                               'Aplico media cuadrática o media potencial para calcular con gamma = 2.2
                                               R = ((R / Rejilla2) ^ (1 / 2.2)) * 255
                                               ' Averaged light is encoded back with the 1/2.2
                                               ' power. Example: in a 2x2 grid with two black and
                                               ' two white samples, (2 / 4) ^ (1 / 2.2) * 255 is
                                               ' about 186, not 128.
                                               G = ((G / Rejilla2) ^ (1 / 2.2)) * 255
                                               B = ((B / Rejilla2) ^ (1 / 2.2)) * 255
                                               ' The Double channels are converted to Integer by
                                               ' rounding. Averaging values from 0 to 255 keeps
                                               ' them within that range.
                                               Imagen.SetPixel(ia, ja, Color.FromArgb(R, G, B))
                                           End Sub)

            ' Moves this thread on to its next column, NumeroHilos columns further right.
            SubX += SaltoX * NumeroHilos
            SubY = FYmax
        Next
    End Sub

    ''' <summary>
    ''' Sequential variant with the same column interleaving: one thread walks every row of its
    ''' columns in turn.
    ''' </summary>
    Private Sub CalcularImagenRapida(Imagen As FastImage, NumeroHilo As Integer, NumeroHilos As Integer)
        ''Dibujo multihilo. El multihilo es lineal en su cálculo y NO admite la suma de subprocesos dinámicos

        Dim SubSaltoX As Double = (FXmax - FXmin) / (Imagen.Width - 1)
        Dim SubSaltocY As Double = (FYmax - FYmin) / (Imagen.Height - 1)
        'Si no reduzco la rejilla en cada paso, tendré un complejo con decimales que no me dan la ubicación exacta de Y. Lo que veré un riesgo de Aliasing en Y
        'Hay que hacer esto de esta manera, el Aliasing en X no es tan evidente si no se hace de esta manera. Y este, en cambio, es mucho más notable que su homólogo en X
        Dim SubSalto2X As Double = SubSaltoX / Rejilla
        Dim SubSalto2cY As Double = SubSaltocY / Rejilla

        ' This thread's first column lies NumeroHilo pixel steps right of FXmin.
        Dim SubX As Double = FXmin + NumeroHilo * SubSaltoX
        Dim SubY As Double = FYmax
        Dim SubInicialX As Double = SubX
        Dim SubInicialY As Double = SubY
        Dim ColorPunto As Color = Nothing
        Dim R As Double = 0 : Dim G As Double = 0 : Dim B As Double = 0
        Dim Rejilla2 As Integer = Rejilla ^ 2

        'Inicio los objetos que me da el MainFormInstace
        Dim SubDibujo As New AlgoritmoDibujo(_Parametros)

        Dim FormulaRadioEscape As Boolean = False : Dim NombreVariableI As String = Nothing : Dim NombreVariableP As String = Nothing : Dim NombreVariableT As String = Nothing
        _Parametros.DameDatosAlgoritmo(FormulaRadioEscape, NombreVariableI, NombreVariableP, NombreVariableT)

        For ia = NumeroHilo To Imagen.Width - 1 Step NumeroHilos
            For ja = 0 To Imagen.Height - 1
                SubInicialX = SubX
                SubInicialY = SubY
                ' Accumulators and the subsample origin are reset for every pixel.
                R = 0 : G = 0 : B = 0
                For c = 0 To CInt(Rejilla) - 1
                    For f = 0 To CInt(Rejilla) - 1
                        ColorPunto = DameColor(SubDibujo, SubInicialX, SubInicialY, SubSalto2X, SubSalto2cY, FormulaRadioEscape, NombreVariableI, NombreVariableP, NombreVariableT)
                        'Asigno los datos RGB
                        R += (ColorPunto.R / 255) ^ 2.2
                        G += (ColorPunto.G / 255) ^ 2.2
                        B += (ColorPunto.B / 255) ^ 2.2

                        SubInicialY -= SubSalto2cY
                    Next
                    'Vuelvo al estado original de los cálculos anteriores
                    SubInicialX += SubSalto2X
                    SubInicialY = SubY
                Next

                'Aplico media cuadrática o media potencial para calcular con gamma = 2.2
                R = ((R / Rejilla2) ^ (1 / 2.2)) * 255
                G = ((G / Rejilla2) ^ (1 / 2.2)) * 255
                B = ((B / Rejilla2) ^ (1 / 2.2)) * 255
                Imagen.SetPixel(ia, ja, Color.FromArgb(R, G, B))
                ' SubY moves down one pixel per row and is reset to FYmax at the start of each
                ' column.
                SubY -= SubSaltocY
            Next
            SubX += SubSaltoX * NumeroHilos
            SubY = FYmax
        Next
    End Sub

    ''' <summary>
    ''' The pixel position is the Julia plane point, while the constant comes from ConstanteC. The
    ''' _Dibujo parameter hides the form field, so each thread's own AlgoritmoDibujo is used.
    ''' Algorithms not listed here return the default Color, whose R, G and B are 0.
    ''' </summary>
    Private Function DameColor(_Dibujo As AlgoritmoDibujo,
                               SubX As Double,
                               SubY As Double,
                               SubSaltoX As Double,
                               SubSaltoY As Double,
                               FormulaRadioEscape As Boolean,
                               NombreVariableI As String,
                               NombreVariableP As String,
                               NombreVariableT As String
                               ) As Color
        'Función que dibuja y devuelve el color del punto
        'Por último, retorno el valor del color del punto. Los tipos de conjuntos y el color lo selecciono a partir de una función específica según el algoritmo

        Select Case _Parametros.Algoritmo
            ' Each Mandelbrot-type algorithm, in its three variants, maps to its Julia
            ' counterpart.
            Case AlgoritmoFractal.MANDELBROT, AlgoritmoFractal.MANDELBROTI, AlgoritmoFractal.MANDELBROTM
                Dim Punto As New Numerics.Complex(SubX, SubY)

                Return _Dibujo.JULIA(Punto, SubSaltoX, SubSaltoY)
            Case AlgoritmoFractal.PHOENIXM, AlgoritmoFractal.PHOENIXMI, AlgoritmoFractal.PHOENIXMM
                Dim Punto As New Numerics.Complex(SubX, SubY)

                Return _Dibujo.PHOENIXJ(Punto, SubSaltoX, SubSaltoY)
            Case AlgoritmoFractal.BURNINGSHIPM, AlgoritmoFractal.BURNINGSHIPMI, AlgoritmoFractal.BURNINGSHIPMM
                Dim Punto As New Numerics.Complex(SubX, SubY)

                Return _Dibujo.BURNINGSHIPJ(Punto, SubSaltoX, SubSaltoY)

            Case AlgoritmoFractal.SPIDERM, AlgoritmoFractal.SPIDERMI, AlgoritmoFractal.SPIDERMM
                Dim Punto As New Numerics.Complex(SubX, SubY)

                Return _Dibujo.SPIDERJ(Punto, SubSaltoX, SubSaltoY)
            Case AlgoritmoFractal.MANOWARM, AlgoritmoFractal.MANOWARMI, AlgoritmoFractal.MANOWARMM
                Dim Punto As New Numerics.Complex(SubX, SubY)

                Return _Dibujo.MANOWARJ(Punto, SubSaltoX, SubSaltoY)
            Case AlgoritmoFractal.LAMBDAM, AlgoritmoFractal.LAMBDAMI, AlgoritmoFractal.LAMBDAMM
                Dim Punto As New Numerics.Complex(SubX, SubY)

                Return _Dibujo.LAMBDAJ(Punto, SubSaltoX, SubSaltoY)

            Case AlgoritmoFractal.MAGNET1M, AlgoritmoFractal.MAGNET1MI, AlgoritmoFractal.MAGNET1MM
                Dim Punto As New Numerics.Complex(SubX, SubY)

                Return _Dibujo.MAGNET1J(Punto, SubSaltoX, SubSaltoY)
            Case AlgoritmoFractal.MAGNET2M, AlgoritmoFractal.MAGNET2MI, AlgoritmoFractal.MAGNET2MM
                Dim Punto As New Numerics.Complex(SubX, SubY)

                Return _Dibujo.MAGNET2J(Punto, SubSaltoX, SubSaltoY)

            Case AlgoritmoFractal.NOVAMN, AlgoritmoFractal.NOVAMNI, AlgoritmoFractal.NOVAMNM
                Dim Punto As New Numerics.Complex(SubX, SubY)

                Return _Dibujo.NOVAJN(Punto, SubSaltoX, SubSaltoY)
            Case AlgoritmoFractal.NOVAMH, AlgoritmoFractal.NOVAMHI, AlgoritmoFractal.NOVAMHM
                Dim Punto As New Numerics.Complex(SubX, SubY)

                Return _Dibujo.NOVAJH(Punto, SubSaltoX, SubSaltoY)
            Case AlgoritmoFractal.NOVAMHO, AlgoritmoFractal.NOVAMHOI, AlgoritmoFractal.NOVAMHOM
                Dim Punto As New Numerics.Complex(SubX, SubY)

                Return _Dibujo.NOVAJHO(Punto, SubSaltoX, SubSaltoY)
            Case AlgoritmoFractal.NOVAMSC, AlgoritmoFractal.NOVAMSCI, AlgoritmoFractal.NOVAMSCM
                Dim Punto As New Numerics.Complex(SubX, SubY)

                Return _Dibujo.NOVAJSC(Punto, SubSaltoX, SubSaltoY)
            Case AlgoritmoFractal.NOVAMW, AlgoritmoFractal.NOVAMWI, AlgoritmoFractal.NOVAMWM
                Dim Punto As New Numerics.Complex(SubX, SubY)

                Return _Dibujo.NOVAJW(Punto, SubSaltoX, SubSaltoY)
            Case AlgoritmoFractal.NOVAMC, AlgoritmoFractal.NOVAMCI, AlgoritmoFractal.NOVAMCM
                Dim Punto As New Numerics.Complex(SubX, SubY)

                Return _Dibujo.NOVAJC(Punto, SubSaltoX, SubSaltoY)

            Case AlgoritmoFractal.FORMULAM, AlgoritmoFractal.FORMULAMI, AlgoritmoFractal.FORMULAMM
                Dim Punto As New Numerics.Complex(SubX, SubY)

                ' FormulaRadioEscape chooses between the two formula variants. Only FORMULAJ_T
                ' takes NombreVariableT.
                If FormulaRadioEscape Then
                    Return _Dibujo.FORMULAJ_E(Punto, SubSaltoX, SubSaltoY, NombreVariableI, NombreVariableP)
                Else
                    Return _Dibujo.FORMULAJ_T(Punto, SubSaltoX, SubSaltoY, NombreVariableI, NombreVariableP, NombreVariableT)
                End If
        End Select
    End Function

#End Region

#End Region

End Class
