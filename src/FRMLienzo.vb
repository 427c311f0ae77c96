<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class FRMLienzo
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'Instancias del lienzo
    Friend WithEvents PBLienzo As PictureBox
    Friend WithEvents HSBIteracionJuliter As HScrollBar
    Friend _Parametros As New ParametrosAlgoritmo(Nothing)             'Parametros algoritmo

    'Control de tamaño del lienzo
    Friend Ancho As Integer
    Friend Alto As Integer

    'Tamaño inicial del lienzo
    Friend MBInicial As Bitmap

    'Gestión del lienzo
    Friend Modo As Enumeraciones.ModoLienzo = Enumeraciones.ModoLienzo.NORMAL
    Friend Refresco As Boolean 'Refresca el fractal a medida que se va calculando
    Friend Paralelo As Boolean 'Indica si el recálculo del fractal se va a paralelizar en el mayor número de ocasiones posibles
    Friend GuardarImagenes As Boolean 'Indica si las imágenes resultado del cálculo del fractal se van a guardar en memoria de vídeo
    Friend DesplazamientoRapido As Boolean 'Permite que el fractal se revele previamente al recálculo general del fractal
    Friend UtilizarRejilla As Enumeraciones.TipoEjecucion = Enumeraciones.TipoEjecucion.NUNCA 'Indica si el fractal se va a recalcular utilizando varios puntos próximos dentro de cada pixel
    Friend Rejilla As Enumeraciones.TamañoRejillaAntiAlias = Enumeraciones.TamañoRejillaAntiAlias.x1 'Número de puntos próximos que se calculan a la vez

    Friend SinBarreras As Boolean

    'Orientación
    Friend MostrarGuiasMedios As Boolean
    Friend MostrarGuiasTercios As Boolean
    Friend MostrarGuiasAureasR As Boolean
    Friend MostrarGuiasAureasL As Boolean
    Friend MostrarGuiasCirculoMaximo As Boolean
    Friend MostrarGuiasCirculoTercio As Boolean


    Friend auxPaletaAnteriorXRay As New PaletaColor.Paleta


    'Guarda las dimensiones iniciales del lienzo
    Friend CopiaXMin As Double = _Parametros.XMin
    Friend CopiaXMax As Double = _Parametros.XMax
    Friend CopiaYMin As Double = _Parametros.YMin
    Friend CopiaYMax As Double = _Parametros.YMax

    Private TamañoInicial As Size

    Friend Capturas As Integer

    Private InterrumpirSelector As Boolean  'Interrumpe la creación de un selector por una interrupción del usuario


    'Interrupciones
    Friend InterrumpirCalculo As Boolean
    Friend Interrupcion As Integer

    'Estado del formulario
    Friend Estado As Enumeraciones.EstadoFormulario = Enumeraciones.EstadoFormulario.INICIANDO

    'Pulsación de teclas
    Friend TeclaPulsada As Keys
    Friend TeclaControlPulsada As Keys


    'Tareas a ejecutar
    Friend Tarea As Enumeraciones.TipoTarea

    'Control de procesos
    Friend CalculandoFractal As Boolean

    'Historial de cambios
    Friend HistorialDeshacerMJ As New HistorialCambiosJSON(Enumeraciones.TiposHistorial.DESHACER, 30)
    Friend HistorialDeshacerNV As New HistorialCambiosJSON(Enumeraciones.TiposHistorial.DESHACER, 30)
    Friend HistorialDeshacerCO As New HistorialCambiosJSON(Enumeraciones.TiposHistorial.DESHACER, 30)
    Friend HistorialDeshacerFA As New HistorialCambiosJSON(Enumeraciones.TiposHistorial.DESHACER, 30)
    Friend HistorialDeshacerPH As New HistorialCambiosJSON(Enumeraciones.TiposHistorial.DESHACER, 30)
    Friend HistorialDeshacerBS As New HistorialCambiosJSON(Enumeraciones.TiposHistorial.DESHACER, 30)
    Friend HistorialDeshacerSP As New HistorialCambiosJSON(Enumeraciones.TiposHistorial.DESHACER, 30)
    Friend HistorialDeshacerMN As New HistorialCambiosJSON(Enumeraciones.TiposHistorial.DESHACER, 30)
    Friend HistorialDeshacerLM As New HistorialCambiosJSON(Enumeraciones.TiposHistorial.DESHACER, 30)
    Friend HistorialDeshacerMG As New HistorialCambiosJSON(Enumeraciones.TiposHistorial.DESHACER, 30)
    Friend HistorialDeshacerIRF As New HistorialCambiosJSON(Enumeraciones.TiposHistorial.DESHACER, 30)
    Friend HistorialDeshacerBIF As New HistorialCambiosJSON(Enumeraciones.TiposHistorial.DESHACER, 30)
    Friend HistorialDeshacerBUD As New HistorialCambiosJSON(Enumeraciones.TiposHistorial.DESHACER, 30)
    Friend HistorialDeshacerATR As New HistorialCambiosJSON(Enumeraciones.TiposHistorial.DESHACER, 30)
    Friend HistorialDeshacerIFS As New HistorialCambiosJSON(Enumeraciones.TiposHistorial.DESHACER, 30)
    Friend HistorialDeshacerBOX As New HistorialCambiosJSON(Enumeraciones.TiposHistorial.DESHACER, 30)
    Friend HistorialDeshacerF As New HistorialCambiosJSON(Enumeraciones.TiposHistorial.DESHACER, 30)


    Friend DibujarNormal As Boolean
    Friend DibujarMax As Boolean = True
    Friend NoDibujar As Boolean
    Friend UltimosParametrosAplicadosJSON As String = ""

    Friend ParametrosPendientes As Boolean = False

    Dim Reduciendo As Boolean = False

    'Control de archivos
    Friend CuentaArchivos As Integer

    'ID
    Friend IdentificadorFRM As String = DateTime.Now.Ticks.ToString() 'Identificador único del formulario

    Friend CreandoSeleccion As Boolean


    Friend InicializadorCronometro As Long = 0
    Friend Cronometro As New Stopwatch
    Friend LlamarAtencion As Boolean = False

    Friend TiempoEspera As Integer = 60000

    Private RefrescarVisor As Boolean = False

    Friend MBCalculo As Bitmap
    ''' <summary>
    ''' A 1x1 placeholder that exists only so the resolution fields below can read a DPI during
    ''' construction. Load replaces it.
    ''' </summary>
    Friend MBLienzo As New Bitmap(1, 1, Imaging.PixelFormat.Format24bppRgb)

    'Graphics
    Friend GRMBLienzo As Graphics

    'Resolucion
    Friend PixelesRequeridosH As Integer = MBLienzo.HorizontalResolution * 4.23 / 2.54
    Friend PixelesRequeridosV As Integer = MBLienzo.VerticalResolution * 4.23 / 2.54

    Private Rectangulo As Rectangle

    'Control de selectores
    Friend MBOperaciones As Bitmap
    Friend GRMBOperaciones As Graphics

    'Control ventana selectora
    Friend X1, Y1, X2, Y2 As Integer


    'Lapices
    Private LapizAmbar As New Pen(Color.FromArgb(255, 222, 0))
    Private LapizAmbarDiscontinuo As New Pen(Color.FromArgb(255, 222, 0))
    Private LapizAzulDiscontinuo As New Pen(Color.Blue)
    Private LapizAzulDiscontinuoPersonalizado As New Pen(Color.Blue)
    Private LapizRojoDiscontinuo As New Pen(Color.Red)
    Private LapizVerdeDiscontinuo As New Pen(Color.Green)
    Private LapizBlancoDiscontinuo As Pen = New Pen(Color.White)
    Private LapizGrisPizarraDiscontinuo As Pen = New Pen(Color.DarkSlateGray)


    'Mapas de bits
    Private MapaDeBitsVisorVerde As New Bitmap(8, 8)
    Private MapaDeBitsVisorRojo As New Bitmap(8, 8)
    Private MapaDeBitsVisorAmbar As New Bitmap(8, 8)
    Private MapaDeBitsVisorEspecialAzul As New Bitmap(6, 6)

    'Cursores
    Private GraficosVisores As Graphics
    Private RectanguloVisores As Rectangle
    Private RectanguloUbicacionVisor As Rectangle
    Private RectanguloUbicacionVisorEspecial As Rectangle


    'Dimensiones Area Cliente del lienzo
    Friend DimensionesAreaCliente As New Size(0, 0)

    'Estadísticas del lienzo
    Friend AreasVacias() As Rectangle = {}
    Friend TituloDescriptivo(2) As String

    'Coordenadas reales donde está ubicado el ratón
    Friend CoordenadasRaton As New System.Numerics.Complex

    'Coordenadas usadas en los calculos reales
    Friend CoordenadasCentralesSeleccion As System.Numerics.Complex = System.Numerics.Complex.Zero
    Private CoordenadasCentralesRotacion As System.Numerics.Complex = System.Numerics.Complex.Zero


    'Almacena cambios en el tamaño de la imagen
    Friend TamañoImagen As String = ""

    'Desplazamiento en la capa actual
    Private X0, Y0 As Integer
    Private DesplazamientoPendiente As New Point
    Private AplicarDesplazamientoPendiente As Boolean = False

    'Capturas del cursor 
    Private PosicionCursor As New Point

    'Control de barras de progreso
    Private ProgresoSubprocesos(Comun.NumeroHilos - 1) As Integer 'Almacena el porcentaje de progreso de cada uno de los subprocesos

    'Interrupciones del algoritmo   
    Friend ProgresoImagenRapida As Integer = 0
    ''' <summary>
    ''' Upper bound -1 makes this an empty array.
    ''' </summary>
    Friend InterrupcionSub(-1) As Integer

    'Tareas en background
    Private BGW As New System.ComponentModel.BackgroundWorker
    Private FinBGW As Boolean = True

    'Interrupción del visor
    Private InterrupcionNube As Double

    'Control de progreso en los componentes RGB
    Private ProgresoSubprocesosComponentes(2) As Integer

    'Histogramas
    Friend MatrizA(,) As Integer = {}
    Friend MatrizB(,) As Integer = {}
    Friend MatrizC(,) As Integer = {}
    Friend maxValorA As Integer = 1
    Friend maxValorB As Integer = 1
    Friend maxValorC As Integer = 1


    'Visor de Julia
    Private AlgoritmoJulia As Enumeraciones.AlgoritmoFractal = Enumeraciones.AlgoritmoFractal.NINGUNO
    Friend DibujandoJulia As Boolean = False
    Private IdentificadorFRM_Julia As String
    Private BGW_VisorJulia As New System.ComponentModel.BackgroundWorker
    Private FinBGW_VisorJulia As Boolean = True
    Friend ControlProcesos_VisorJulia As System.Threading.CancellationTokenSource

    'Visor de Juliter
    Friend DibujandoJuliter As Boolean = False
    Private IdentificadorFRM_Juliter As String
    Private Const LimiteIteraciones As Integer = 10240
    Private TTDivisor As New System.Windows.Forms.ToolTip
    Private BGW_VisorJuliter As New System.ComponentModel.BackgroundWorker
    Private FinBGW_VisorJuliter As Boolean = True
    Friend ControlProcesos_VisorJuliter As System.Threading.CancellationTokenSource

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The pens and MBOperaciones belong to this form and are released only on explicit
        ' disposal. The base Dispose always runs.
        If disposing Then

            LapizAmbar?.Dispose()
            LapizAmbarDiscontinuo?.Dispose()
            LapizAzulDiscontinuo?.Dispose()
            LapizAzulDiscontinuoPersonalizado?.Dispose()
            LapizRojoDiscontinuo?.Dispose()
            LapizVerdeDiscontinuo?.Dispose()
            LapizBlancoDiscontinuo?.Dispose()
            LapizGrisPizarraDiscontinuo?.Dispose()

            MBOperaciones?.Dispose()

            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMLienzo))
        Me.PBLienzo = New System.Windows.Forms.PictureBox()
        Me.HSBIteracionJuliter = New System.Windows.Forms.HScrollBar()
        CType(Me.PBLienzo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PBLienzo
        '
        Me.PBLienzo.BackColor = System.Drawing.Color.Black
        Me.PBLienzo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PBLienzo.Location = New System.Drawing.Point(0, 0)
        Me.PBLienzo.Name = "PBLienzo"
        Me.PBLienzo.Size = New System.Drawing.Size(142, 142)
        Me.PBLienzo.TabIndex = 0
        Me.PBLienzo.TabStop = False
        '
        'HSBIteracionJuliter
        '
        Me.HSBIteracionJuliter.Enabled = False
        Me.HSBIteracionJuliter.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.HSBIteracionJuliter.Location = New System.Drawing.Point(0, 63)
        Me.HSBIteracionJuliter.Name = "HSBIteracionJuliter"
        Me.HSBIteracionJuliter.Size = New System.Drawing.Size(142, 17)
        Me.HSBIteracionJuliter.TabIndex = 5
        '
        'FRMLienzo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(142, 142)
        Me.Controls.Add(Me.PBLienzo)
        Me.Controls.Add(Me.HSBIteracionJuliter)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(20, 20)
        Me.Name = "FRMLienzo"
        Me.Text = "Mandelbrot"
        Me.TopMost = True
        Me.TransparencyKey = System.Drawing.Color.White
        CType(Me.PBLienzo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Private Sub FRMLienzo_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Three title parts. The third always carries this form's ID.
        TituloDescriptivo = {String.Empty, String.Empty, "- ID: " & IdentificadorFRM}

        'Preparamos el picturebox para recibir las pulsaciones del teclado
        AddHandler PBLienzo.KeyDown, AddressOf PBLienzo_KeyDown
        AddHandler PBLienzo.KeyUp, AddressOf PBLienzo_KeyUp

        'Preparamos los punteros del ratón
        LapizAmbarDiscontinuo.DashStyle = Drawing2D.DashStyle.Dash

        LapizAzulDiscontinuo.DashStyle = Drawing2D.DashStyle.Dash

        ' Setting DashPattern switches the pen to a custom dash style, so no DashStyle
        ' assignment is needed here.
        LapizAzulDiscontinuoPersonalizado.DashPattern = {7.0F, 7.0F}

        LapizRojoDiscontinuo.DashStyle = Drawing2D.DashStyle.Dash

        LapizVerdeDiscontinuo.DashStyle = Drawing2D.DashStyle.Dash

        LapizBlancoDiscontinuo.DashStyle = Drawing2D.DashStyle.Dash
        ' The pattern assigned after Dash replaces it with a custom 5-on, 5-off dash. Keep
        ' this order, or the pattern is overridden.
        LapizBlancoDiscontinuo.DashPattern = {5.0F, 5.0F}

        LapizGrisPizarraDiscontinuo.DashStyle = Drawing2D.DashStyle.Dash
        LapizGrisPizarraDiscontinuo.DashPattern = {5.0F, 5.0F}


        'Se establece la barra de titulo y estado
        Me.ShowIcon = Modo <> Enumeraciones.ModoLienzo.NORMAL

        'Se inicializan los historiales
        InicializaHistoriales()


        'Se preparan los controles de zoom para el visor de juliter
        If Modo = Enumeraciones.ModoLienzo.VISOR_JULITER Then

            'Se añade la altura de la barra de desplazamiento
            Me.Alto += SystemInformation.HorizontalScrollBarHeight

            'Se anula la posibilidad de anclar la imagen
            PBLienzo.Dock = DockStyle.None

            'Se establece una ancla a la imagen
            PBLienzo.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

            'Se mueve la imagen
            PBLienzo.Location = New Point(0, 0)

            'Se modifica el tamaño del lienzo
            PBLienzo.Size = New Size(Me.Ancho, Me.Ancho)

            'Se modifica el tamaño de la barra de desplazamiento del visor de juliter
            HSBIteracionJuliter.Width = PBLienzo.ClientSize.Width

            'Se situa la barra horizontal de desplazamiento en el visor de juliter
            HSBIteracionJuliter.Location = New Point(0, Me.Alto - HSBIteracionJuliter.Height)

            'Se sube la barra de desplazamiento del visor juliter al frente de la pantalla
            HSBIteracionJuliter.BringToFront()

        End If


        'Se controla la resolucion el FRMLienzo conserva el tamaño de la imagen inicial de ejecución del fractal
        ' (no siempre el mismo debido a escalados de pantallas)
        If Ancho <> 0 And Alto <> 0 Then
            PixelesRequeridosH = Ancho
            PixelesRequeridosV = Alto
        Else
            Ancho = PixelesRequeridosH
            Alto = PixelesRequeridosV
        End If

        'Se elimina el efecto del maximizado
        If Me.WindowState = FormWindowState.Maximized Then Me.WindowState = FormWindowState.Normal

        'Se ajusta el tamaño del lienzo
        AjustaTamañoDelLienzo(PixelesRequeridosH, PixelesRequeridosV)

        'Se ajusta el tamaño del picturebox
        PBLienzo.Size = Me.ClientSize

        'Se prepara el mapa de bits resultado del cálculo
        If Not IsNothing(MBInicial) Then
            MBLienzo = CType(MBInicial.Clone, Bitmap)
            MBInicial.Dispose()
            MBInicial = Nothing
        Else
            ' With no initial image, a blank 24-bit bitmap is created at the picture box's
            ' client size.
            MBLienzo = New Bitmap(PBLienzo.ClientSize.Width, PBLienzo.ClientSize.Height, Imaging.PixelFormat.Format24bppRgb)
        End If
        GRMBLienzo = Graphics.FromImage(MBLienzo)
        ' The picture box shows MBLienzo itself, so drawing through GRMBLienzo appears once
        ' the control repaints.
        PBLienzo.Image = MBLienzo

        'Se establece una paleta asociada al fractal
        If _Parametros.PaletaPrincipal.Longitud = 0 Then
            _Parametros.PaletaPrincipal = PaletaColor.DamePaleta(Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIGuardar), _Parametros.Algoritmo, True, -1, Nothing)
        End If

        'Se establece una paleta para las trampas
        If _Parametros.TrampaOrbital.Trampas(0).Paleta.Longitud = 0 Then
            _Parametros.TrampaOrbital.Trampas(0).Paleta = PaletaColor.DamePaleta(Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIGuardar), _Parametros.Algoritmo, True, 0, Nothing)
        End If

        'Se guardan los parametros del algoritmo
        UltimosParametrosAplicadosJSON = FRMExportarParametros.DameParametrosJSON(Enumeraciones.TipoParametros.CONFIGURADOS, Me, False, "", "", "")

        'Se inician las tareas en background
        InicializaBGW()

        'Se dibuja el fractal una vez se ha inciado el formulario
        ' A resumed image (Interrupcion > 0) goes on once Load has returned: Mono shows the window only
        ' after Load, and the rest of the calculation would run with the canvas hidden.
        If Modo = Enumeraciones.ModoLienzo.NORMAL Then If Interrupcion > 0 Then BeginInvoke(Sub() DibujaFractal(False, True, True, True)) Else DibujaFractal(False, True, True, True)

        'Se dibujan las guías de dirección en el lienzo si es necesario
        DibujaVisoresExploracion()

    End Sub

    Private Sub FRMLienzo_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        Select Case Estado

            Case Enumeraciones.EstadoFormulario.LISTO
                'no se requiere ninguna actuacion

            Case Enumeraciones.EstadoFormulario.INICIANDO
                'Se establece el estado del formulario
                Estado = Enumeraciones.EstadoFormulario.LISTO


            ' If closing was requested while the form was still starting, the close is carried
            ' out now that the form is shown.
            Case Enumeraciones.EstadoFormulario.CERRANDO, Enumeraciones.EstadoFormulario.CERRANDO_DESDE_INICIO


                ' Cleared before Close so the form is not left flagged as calculating while it
                ' closes.
                CalculandoFractal = False
                Me.Close()


        End Select


    End Sub

    Private Sub FRMLienzo_LostFocus(sender As Object, e As EventArgs) Handles MyBase.LostFocus
        ' A KeyUp may never arrive after focus is lost, so the remembered key is dropped.
        TeclaPulsada = Keys.None
    End Sub

    Private Sub FRMLienzo_KeyUp(sender As Object, e As KeyEventArgs) Handles MyBase.KeyUp
        ' Escape brings back the window's control box.
        If e.KeyCode = Keys.Escape Then Me.ControlBox = True
    End Sub

    Private Sub FRMLienzo_TextChanged(sender As Object, e As EventArgs) Handles Me.TextChanged

        ' The title is expected to start with a percentage, e.g. "42.5% ..." gives "42.5",
        ' which CInt rounds to 42. The splash state is checked again before writing because
        ' the splash may start closing in between.
        If Not My.SplashScreenProperties.SplashClosing AndAlso InStr(Me.Text, "%") > 0 Then
            Dim cadenaPorcentajes As String = (Strings.Left(Me.Text, InStr(Me.Text, "%") - 1))
            If Not My.SplashScreenProperties.SplashClosing AndAlso Comun.ConvertibleADouble(cadenaPorcentajes, Comun.CIMostrar) Then Comun.SplashScreenInstance.Porcentaje = CInt(Comun.StringToDouble(cadenaPorcentajes, Comun.CIMostrar))
        End If

    End Sub

    Private Sub FRMLienzo_Deactivate(sender As Object, e As EventArgs) Handles MyBase.Deactivate
        'Se desactiva: se verifica si se siguen viendo los visores
        Select Case Modo
            Case Enumeraciones.ModoLienzo.VISOR_JULIA
                ' Checked is also true while Indeterminate, so only a viewer the menu shows as
                ' visible is marked Indeterminate on deactivation. An unchecked item stays
                ' unchecked.
                If Not MainFormInstance.SubmenuVerVisorJulias.Checked Then Exit Sub
                MainFormInstance.SubmenuVerVisorJulias.CheckState = CheckState.Indeterminate
            Case Enumeraciones.ModoLienzo.VISOR_JULITER
                If Not MainFormInstance.SubmenuVerVisorJuliter.Checked Then Exit Sub
                MainFormInstance.SubmenuVerVisorJuliter.CheckState = CheckState.Indeterminate
        End Select
    End Sub

    Private Sub FRMLienzo_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        'si esta activado
        Select Case Modo
            Case Enumeraciones.ModoLienzo.VISOR_JULIA
                ' Restores the full check on reactivation. As with deactivation, an unchecked
                ' menu item is left alone.
                If Not MainFormInstance.SubmenuVerVisorJulias.Checked Then Exit Sub
                MainFormInstance.SubmenuVerVisorJulias.CheckState = CheckState.Checked
            Case Enumeraciones.ModoLienzo.VISOR_JULITER
                If Not MainFormInstance.SubmenuVerVisorJuliter.Checked Then Exit Sub
                MainFormInstance.SubmenuVerVisorJuliter.CheckState = CheckState.Checked
        End Select
    End Sub

    Private Sub FRMLienzo_GotFocus(sender As Object, e As EventArgs) Handles MyBase.GotFocus
        ' A click that brings the canvas forward gives it the focus but, under Mono, raises no
        ' MdiChildActivate, which Windows does (nor always Activated, once a panel has taken the
        ' main window's focus): after the activation, the main window adopts the canvas unless its
        ' own MdiChildActivate already did.
        BeginInvoke(Sub() If MainFormInstance.ActiveMdiChild Is Me AndAlso MainFormInstance.FRMActivo IsNot Me AndAlso MainFormInstance.FRMEsLienzo(Me) Then MainFormInstance.MDIPrincipal_MdiChildActivate(MainFormInstance, EventArgs.Empty))
    End Sub

End Class
