Imports System.Drawing.Drawing2D
Imports FFExplorer.Comun

Class FRMLaberintos

#Region "Propiedades"
    Friend Property Dimensiones As Integer = 160
    Friend Property AnchuraPasillo As Integer = 16
    Friend Property PorcentajeBucles As Integer = 0
    Private Property NumeroCeldas As Integer
    Private Property ColorFondo As Color = ColorAzulClaro
    Private Cronometro As Stopwatch = New Stopwatch()

#End Region

#Region "Variables"
    Private miLaberinto As Laberinto
    Private Const CELDAS_POR_SEGUNDO As Integer = 50
    Private WithEvents timerGeneracion As New Timer()
    Private indiceActual As Integer = 0
    Private imagenOriginal As Bitmap
#End Region

#Region "Métodos generales"
    Private Sub FRMLaberintos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Cargamos el icono de la ventana
        Icon = My.Resources.CuadradoSi

        ' Definimos las resoluciones mínimas y máximas para cada proporción
        Resoluciones = FRMTamaño.DameResolucionesSoportadas("1")
        ' Resoluciones must be filled here before Shown reads it. An empty array makes the
        ' last-index lookup throw.
        NuevoLaberinto(Resoluciones(Resoluciones.Length - 1).Width, 16, 0)

        'Damos visibilidad a las etiquetas del menú
        MainFormInstance.SubmenuLaberintosMinimizar.Visible = True
        MainFormInstance.SubmenuLaberintosRestaurar.Visible = True
        MainFormInstance.SubmenuLaberintosCerrar.Visible = True
    End Sub

    Private Sub FRMLaberintos_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The client area is set to the largest supported resolution, the same size the first maze
        ' was generated with.
        SetClientSizeCore(Resoluciones(Resoluciones.Length - 1).Width, Resoluciones(Resoluciones.Length - 1).Height)
    End Sub

    Friend Sub NuevoLaberinto(dimensiones As Integer?, anchuraPasillo As Integer?, porcentajeBucles As Integer?)
#Region "Parte 1. Asignación de variables"
        ' A Nothing argument keeps the current value, so a caller can change one setting and
        ' regenerate with the rest unchanged.
        If Not IsNothing(dimensiones) Then Me.Dimensiones = dimensiones
        If Not IsNothing(anchuraPasillo) Then Me.AnchuraPasillo = anchuraPasillo
        If Not IsNothing(porcentajeBucles) Then Me.PorcentajeBucles = porcentajeBucles

        ' The colour is read only when a maze is generated, so switching night mode affects the
        ' next maze, not the current one.
        ColorFondo = If(MainFormInstance.SubmenuModoNoche.Checked, ColorSepiaClaro, ColorAzulClaro)

        ' Worked example: 160 / 16 = 10 cells per side, squared gives 100 cells. The division is
        ' floating, so a width that is not a divisor is rounded: 100 / 16 = 6.25, squared 39.0625,
        ' gives 39. A corridor width of zero makes the quotient infinite, and CInt then throws
        ' OverflowException.
        NumeroCeldas = CInt((Me.Dimensiones / Me.AnchuraPasillo) ^ 2)
        Me.Text = Replace(Recursos.GetString("FRMLaberintos_NumeroCeldas", CIRecursos), "###", NumeroCeldas.ToString)

        ' Both timers stop before the maze and image are replaced, because their ticks read
        ' miLaberinto and imagenOriginal.
        timerBuscarSalida.Enabled = False
        timerGeneracion.Enabled = False
#End Region

        miLaberinto = New Laberinto(Me.Dimensiones, Me.AnchuraPasillo, Me.PorcentajeBucles, ColorFondo, Color.Black, True)

        imagenOriginal = miLaberinto.ObtenerLaberinto()

        ' The picture box gets a copy, and every overlay clones imagenOriginal again, so the plain
        ' maze stays available for OcultarSalida.
        PBLaberinto.Image = New Bitmap(imagenOriginal)

    End Sub

    Private Sub FRMLaberintos_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        MainFormInstance.SubmenuVerDiseñadorLaberintos.CheckState = CheckState.Checked
        MainFormInstance.MenuDiseñadorLaberintos.Visible = True
    End Sub

    Private Sub FRMLaberintos_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        ' Checked becomes Indeterminate while the window is open but not active. An unchecked item
        ' is left alone.
        If MainFormInstance.SubmenuVerDiseñadorLaberintos.Checked Then MainFormInstance.SubmenuVerDiseñadorLaberintos.CheckState = CheckState.Indeterminate
        MainFormInstance.MenuDiseñadorLaberintos.Visible = False
    End Sub

    Private Sub FRMLaberintos_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        WindowState = FormWindowState.Normal
        MainFormInstance.SubmenuVerDiseñadorLaberintos.Checked = False
        ' The timers stop here so no tick redraws a form that is closing.
        timerBuscarSalida.Enabled = False
        timerGeneracion.Enabled = False
    End Sub

    Private Sub FRMLaberintos_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Resize can fire before the handle exists, so menu changes are skipped until the window
        ' is created.
        If Me.IsHandleCreated Then

            If Me.WindowState = FormWindowState.Maximized Then
                'The form is maximized
                MainFormInstance.SubmenuLaberintosMinimizar.Visible = True
                MainFormInstance.SubmenuLaberintosRestaurar.Visible = True
                MainFormInstance.SubmenuLaberintosCerrar.Visible = True

                MainFormInstance.BTNCerrarVistaPrevia.Visible = False
            Else
                MainFormInstance.SubmenuLaberintosMinimizar.Visible = False
                MainFormInstance.SubmenuLaberintosRestaurar.Visible = False
                MainFormInstance.SubmenuLaberintosCerrar.Visible = False
                ' Stop followed by Start restarts the interval, so a burst of resize events
                ' results in a single timer tick.
                MainFormInstance.TemporizadorResize.Stop()
                MainFormInstance.TemporizadorResize.Start()
            End If
        End If
    End Sub
#End Region

#Region "Métodos de generación"
    Private Sub timerGeneracion_Tick(sender As Object, e As EventArgs) Handles timerGeneracion.Tick
        ' Each tick draws segments 0 to indiceActual on a fresh clone. A path of zero or one point
        ' goes straight to the completed message.
        If indiceActual < miLaberinto.CaminoRecorrido.Count - 1 Then
            ' Clonamos la imagen original del laberinto
            Dim imagenSalida As Bitmap = New Bitmap(imagenOriginal)
            Using graphics As Graphics = Graphics.FromImage(imagenSalida)
                graphics.SmoothingMode = SmoothingMode.AntiAlias
                ' Usamos Using para asegurarnos de liberar el lápiz automáticamente
                Using pen As Pen = New Pen(Color.Red, 2)
                    ' Dibujar todas las líneas que forman parte del camino recorrido hasta el índice actual
                    For i As Integer = 0 To indiceActual
                        If i < miLaberinto.CaminoRecorrido.Count - 1 Then
                            Dim centroActual = miLaberinto.DameCentroCelda(miLaberinto.CaminoRecorrido(i))
                            Dim centroSiguiente = miLaberinto.DameCentroCelda(miLaberinto.CaminoRecorrido(i + 1))
                            ' Dibujar la línea que conecta el centro actual con el siguiente
                            graphics.DrawLine(pen, centroActual, centroSiguiente)
                        End If
                    Next
                End Using
                ' Dibuja el círculo en la celda actual
                Dim centroCelda = miLaberinto.DameCentroCelda(miLaberinto.CaminoRecorrido(0))
                ' With a corridor of 16, the radius is 8 * 0.4 = 3.2, which gives 3, so the circle
                ' is 6 x 6 pixels.
                Dim radio As Integer = CInt((miLaberinto.AnchuraPasillo / 2) * 0.4) ' 40% del radio de la celda
                Dim rectCeldaActual As New Rectangle(centroCelda.X - radio, centroCelda.Y - radio, radio * 2, radio * 2)
                Using brush As SolidBrush = New SolidBrush(Color.Black)
                    graphics.FillEllipse(brush, rectCeldaActual)
                End Using
                ' indiceActual + 1 stays in range because of the condition above, and this larger
                ' marker shows the head of the path.
                Dim centroCeldaSiguiente = miLaberinto.DameCentroCelda(miLaberinto.CaminoRecorrido(indiceActual + 1))
                ' With a corridor of 16, the radius is 8 * 0.8 = 6.4, which gives 6, so the circle
                ' is 12 x 12 pixels.
                Dim radioSiguiente As Integer = CInt((miLaberinto.AnchuraPasillo / 2) * 0.8) ' 80% del radio de la celda
                Dim rectCeldaSiguiente As New Rectangle(centroCeldaSiguiente.X - radioSiguiente, centroCeldaSiguiente.Y - radioSiguiente, radioSiguiente * 2, radioSiguiente * 2)
                Using brush As SolidBrush = New SolidBrush(Color.Black)
                    graphics.FillEllipse(brush, rectCeldaSiguiente)
                End Using
            End Using
            Dim imagenAnterior As Image = PBLaberinto.Image
            PBLaberinto.Image = imagenSalida
            If imagenAnterior IsNot Nothing AndAlso imagenAnterior IsNot imagenOriginal Then imagenAnterior.Dispose()
            indiceActual += 1

            ' Replace with Count 1 fills one placeholder at a time: the first "###" gets
            ' indiceActual + 1 and the second gets the path length.
            Me.Text = Replace(Recursos.GetString("FRMLaberintos_NumeroCeldas", CIRecursos), "###", NumeroCeldas.ToString) &
                    " - " & Replace(Replace(Recursos.GetString("FRMLaberintos_RutaSalida_Animacion", CIRecursos), "###", (indiceActual + 1).ToString, 1, 1), "###", miLaberinto.CaminoRecorrido.Count.ToString, 1, 1)
        Else
            timerGeneracion.Stop() ' Detener el Timer cuando el camino ha sido completamente recorrido
            Me.Text = Replace(Recursos.GetString("FRMLaberintos_NumeroCeldas", CIRecursos), "###", NumeroCeldas.ToString) &
                    " - " & Replace(Recursos.GetString("FRMLaberintos_RutaSalidaCompletada_Animacion", CIRecursos), "###", miLaberinto.CaminoRecorrido.Count.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Both timers stop first, so a search and a path animation never run at the same time.
    ''' </summary>
    Friend Sub MostrarSalida(animacion As Boolean)
        If Not miLaberinto Is Nothing Then
            timerBuscarSalida.Enabled = False
            timerGeneracion.Enabled = False

            If animacion Then
                ' Restablecer indiceActual a 0 y comenzar el ciclo desde el inicio
                indiceActual = 0
                ' 20 ms gives about 50 ticks per second, and each tick advances the path by one
                ' segment.
                timerGeneracion.Interval = 20
                timerGeneracion.Start()
            Else
                ' Mostrar la salida sin animación
                MostrarRutaSalidaDirecta()
            End If
        End If
    End Sub

    Friend Sub OcultarSalida()
        If Not miLaberinto Is Nothing Then
            timerBuscarSalida.Enabled = False
            timerGeneracion.Enabled = False
            PBLaberinto.Image = imagenOriginal

            Me.Text = Replace(Recursos.GetString("FRMLaberintos_NumeroCeldas", CIRecursos), "###", NumeroCeldas.ToString)
        End If
    End Sub

    Private Sub MostrarRutaSalidaDirecta()
        ' A path that is Nothing or empty leaves both the image and the title unchanged.
        If Not IsNothing(miLaberinto.CaminoRecorrido) AndAlso miLaberinto.CaminoRecorrido.Count <> 0 Then
            ' Clonamos la imagen original del laberinto
            Dim imagenSalida As Bitmap = New Bitmap(imagenOriginal)
            Using graphics As Graphics = Graphics.FromImage(imagenSalida)
                ' Usamos Using para asegurarnos de liberar el lápiz automáticamente
                Using pen As Pen = New Pen(Color.Red, 2)
                    graphics.SmoothingMode = SmoothingMode.AntiAlias
                    ' Stopping at Count - 2 keeps i + 1 in range. A one-point path draws only the
                    ' two markers.
                    For i As Integer = 0 To miLaberinto.CaminoRecorrido.Count - 2
                        ' Obtener las coordenadas reales de los centros de la celda actual y la siguiente
                        Dim centroActual = miLaberinto.DameCentroCelda(miLaberinto.CaminoRecorrido(i))
                        Dim centroSiguiente = miLaberinto.DameCentroCelda(miLaberinto.CaminoRecorrido(i + 1))
                        ' Dibujar la línea que conecta el centro actual con el siguiente
                        graphics.DrawLine(pen, centroActual, centroSiguiente)
                    Next
                End Using
                ' Dibuja el círculo en la celda actual
                Dim centroCeldaEntrada = miLaberinto.DameCentroCelda(miLaberinto.CaminoRecorrido.First)
                Dim radioEntrada As Integer = CInt((miLaberinto.AnchuraPasillo / 2) * 0.4) ' 40% del radio de la celda
                Dim rectCeldaEntrada As New Rectangle(centroCeldaEntrada.X - radioEntrada, centroCeldaEntrada.Y - radioEntrada, radioEntrada * 2, radioEntrada * 2)

                ' The entrance is blue here, while the animated view draws the start in black.
                Using brush As SolidBrush = New SolidBrush(Color.Blue)
                    graphics.FillEllipse(brush, rectCeldaEntrada)
                End Using

                Dim centroCeldaSalida = miLaberinto.DameCentroCelda(miLaberinto.CaminoRecorrido.Last)
                Dim radioSalida As Integer = CInt((miLaberinto.AnchuraPasillo / 2) * 0.8) ' 80% del radio de la celda
                Dim rectCeldaSalida As New Rectangle(centroCeldaSalida.X - radioSalida, centroCeldaSalida.Y - radioSalida, radioSalida * 2, radioSalida * 2)
                Using brush As SolidBrush = New SolidBrush(Color.Black)
                    graphics.FillEllipse(brush, rectCeldaSalida)
                End Using
            End Using

            PBLaberinto.Image = imagenSalida
            Me.Text = Replace(Recursos.GetString("FRMLaberintos_NumeroCeldas", CIRecursos), "###", NumeroCeldas.ToString) &
                   " - " & Replace(Recursos.GetString("FRMLaberintos_RutaSalida", CIRecursos), "###", miLaberinto.CaminoRecorrido.Count.ToString)
        End If
    End Sub
#End Region

#Region "Métodos para buscar la salida"
    Private visitadosResolucion As HashSet(Of Point) = New HashSet(Of Point)()
    Private colaResolucion As Queue(Of Point) = New Queue(Of Point)()
    Private WithEvents timerBuscarSalida As New Timer()
    Private predecesoresResolucion As Dictionary(Of Point, Point) = New Dictionary(Of Point, Point)()
    Private caminoEncontrado As List(Of Point)
    Private buscando As Boolean = False

    ''' <summary>
    ''' This is a breadth-first search, with one cell dequeued per timer tick. If no start is given,
    ''' it begins at miLaberinto.Entrada.
    ''' </summary>
    Friend Sub BuscarSalida(Optional inicio As Point? = Nothing)
        If Not miLaberinto Is Nothing Then
            timerBuscarSalida.Enabled = False
            timerGeneracion.Enabled = False
            ' Si no se proporciona una ubicación de inicio, se utiliza la posición inicial predeterminada del laberinto (generalmente la entrada)
            If IsNothing(inicio) Then inicio = miLaberinto.Entrada

            ' Limpiar los conjuntos y colas de datos previo si es que hay una búsqueda anterior
            visitadosResolucion.Clear()
            colaResolucion.Clear()
            predecesoresResolucion.Clear()

            ' Restablecer el camino y la búsqueda
            caminoEncontrado = Nothing ' Restablecer el camino
            buscando = True ' Establecer que se está realizando la búsqueda

            ' Encolar el nodo de inicio y agregarlo a la lista de visitados
            colaResolucion.Enqueue(inicio.Value)
            ' Cells are marked visited when they are enqueued, so no cell enters the queue twice.
            visitadosResolucion.Add(inicio.Value)

            ' Iniciar el cronómetro (solo durante la búsqueda de la salida y no en el backtracking)
            timerBuscarSalida.Interval = 20
            ' Because one cell is processed per 20 ms tick, the elapsed time grows with the number
            ' of cells explored, not with the raw search cost.
            Cronometro.Restart()

            ' Activar el temporizador para iniciar la animación de búsqueda de la salida
            timerBuscarSalida.Start()
        End If
    End Sub

    Private Sub timerBuscarSalida_Tick(sender As Object, e As EventArgs) Handles timerBuscarSalida.Tick
        ' BFS (Breadth-First Search) busca la salida del laberinto mediante una cola.
        If colaResolucion.Count > 0 Then
            ' Extraer el siguiente nodo de la cola
            Dim celdaActual As Point = colaResolucion.Dequeue

            ' Verificar si el nodo actual es la salida
            If celdaActual = miLaberinto.Salida Then
                Cronometro.Stop() ' Detener el temporizador del cronómetro

                ' Construir el camino encontrado desde el nodo final hasta el nodo inicial
                caminoEncontrado = ReconstruirCamino(predecesoresResolucion, celdaActual)
                ' The found path replaces the maze's own path, so a later animated display walks
                ' this route.
                miLaberinto.CaminoRecorrido = caminoEncontrado

                indiceActual = 0 ' Restablecer el índice actual para mostrar la animación
                ' MostrarSalida stops both timers, and this is what ends the search timer. The
                ' title is then overwritten just below.
                MostrarSalida(False) ' Mostrar la salida en el laberinto

                ' Actualizar el texto de la ventana
                Me.Text = Replace(Recursos.GetString("FRMLaberintos_NumeroCeldas", CIRecursos), "###", NumeroCeldas.ToString) &
                    " - " & Replace(Recursos.GetString("FRMLaberintos_BuscandoSalida_Encontrada", CIRecursos), "###", DameCadenaTiempo(Cronometro.ElapsedMilliseconds, Nothing))

                buscando = False ' Actualizar que la búsqueda ha concluido
                ' The search returns before expanding neighbours or drawing, so the solution image
                ' stays on screen.
                Exit Sub ' Salir del método
            End If

            ' Obtener las direcciones posibles desde el nodo actual y verificar las celdas vecinas
            For Each siguienteDireccion In miLaberinto.ObtenerDirecciones
                Dim siguienteCelda = New Point(celdaActual.X + siguienteDireccion.dx, celdaActual.Y + siguienteDireccion.dy)
                ' Verificar si la celda vecina es válida y no se ha visitado
                If Not visitadosResolucion.Contains(siguienteCelda) AndAlso miLaberinto.MovimientoPermitido(celdaActual, siguienteCelda) Then
                    colaResolucion.Enqueue(siguienteCelda)
                    visitadosResolucion.Add(siguienteCelda)
                    ' A predecessor is recorded only when a cell is first discovered, so the chain
                    ' back to the start is a shortest route in moves.
                    predecesoresResolucion(siguienteCelda) = celdaActual
                End If
            Next

            ' Clonamos la imagen original del laberinto y coloreamos la celda actual de rojo
            Dim imagenSalida As Bitmap = New Bitmap(imagenOriginal)
            ' Every tick starts from the plain maze, so only the current cell is marked, with no
            ' trail left behind.
            Using graphics As Graphics = Graphics.FromImage(imagenSalida)
                ' Usamos Using para asegurarnos de liberar el pincel automáticamente
                Using brush As SolidBrush = New SolidBrush(Color.Red)
                    ' Obtener las coordenadas reales del centro de la celda actual
                    Dim centroCelda = miLaberinto.DameCentroCelda(celdaActual)
                    ' Definir el radio como 33% de la anchura del pasillo y calcular el rectángulo que contiene el círculo
                    Dim radio As Integer = CInt((miLaberinto.AnchuraPasillo * 0.33))
                    ' With a corridor of 16, the radius is 16 * 0.33 = 5.28, which gives 5, so the
                    ' circle is 10 x 10 pixels.
                    Dim rectCelda As New Rectangle(centroCelda.X - radio, centroCelda.Y - radio, radio * 2, radio * 2)
                    ' Dibuja el círculo relleno con el color del pincel, representando la celda visitada
                    graphics.FillEllipse(brush, rectCelda)
                End Using
            End Using

            Dim imagenAnterior As Image = PBLaberinto.Image
            PBLaberinto.Image = imagenSalida
            If imagenAnterior IsNot Nothing AndAlso imagenAnterior IsNot imagenOriginal Then imagenAnterior.Dispose()
            Me.Text = Replace(Recursos.GetString("FRMLaberintos_NumeroCeldas", CIRecursos), "###", NumeroCeldas.ToString) &
                    " - " & Replace(Recursos.GetString("FRMLaberintos_BuscandoSalida", CIRecursos), "###", DameCadenaTiempo(Cronometro.ElapsedMilliseconds, Nothing))

        Else
            ' The queue emptied without reaching Salida.
            timerBuscarSalida.Stop() ' Se han explorado todas las celdas y no se encontró la salida
            Cronometro.Stop()
            Me.Text = Replace(Recursos.GetString("FRMLaberintos_NumeroCeldas", CIRecursos), "###", NumeroCeldas.ToString) &
                   " - " & Replace(Recursos.GetString("FRMLaberintos_BuscandoSalida_NoEncontrada", CIRecursos), "###", DameCadenaTiempo(Cronometro.ElapsedMilliseconds, Nothing))

            buscando = False ' Actualizar que la búsqueda ha concluido
        End If
    End Sub

    ''' <summary>
    ''' Example: with predecessors B to A and C to B, and destination C, the loop collects C and B,
    ''' then adds A, and the reversal returns A, B, C. If the destination is the start, the result
    ''' is that single point.
    ''' </summary>
    Private Function ReconstruirCamino(predecesores As Dictionary(Of Point, Point), destino As Point) As List(Of Point)
        ' La función recibe un diccionario de predecesores y el nodo destino y reconstruye el camino desde el nodo inicial hasta el nodo destino, siguiendo los predecesores en orden inverso. 
        Dim camino As New List(Of Point)()
        Dim paso As Point = destino

        ' The start cell is the only one without a predecessor, so the walk ends there.
        While predecesores.ContainsKey(paso)
            camino.Add(paso)
            paso = predecesores(paso)
        End While

        camino.Add(paso)
        camino.Reverse()
        Return camino
    End Function
#End Region

#Region "Métodos General 2"
    Friend Sub GuardarImagen()
        SFDGuardarLaberinto.CheckPathExists = True
        SFDGuardarLaberinto.AddExtension = True
        SFDGuardarLaberinto.FilterIndex = 1
        SFDGuardarLaberinto.Filter = Recursos.GetString("General_Filtro02", CIRecursos) & "|" & Recursos.GetString("General_Filtro03", CIRecursos)
        ' Ticks gives a different default name on each save.
        SFDGuardarLaberinto.FileName = "FFE-" & Date.Now.Ticks & "-MAZE"

        If SFDGuardarLaberinto.ShowDialog = DialogResult.OK Then
            ' The saved image is whatever is shown at that moment, including any path or search
            ' overlay.
            FRMArchivo.GuardaImagenEnArchivo(PBLaberinto.Image, SFDGuardarLaberinto.FileName, Nothing)

            ' The next dialog opens in the folder used last.
            SFDGuardarLaberinto.InitialDirectory = IO.Path.GetDirectoryName(SFDGuardarLaberinto.FileName)
        End If
    End Sub
#End Region

    Private Resoluciones() As Size = {}
End Class
