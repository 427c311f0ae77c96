''' <summary>
''' Clase que genera y controla el movimiento de un laberinto
''' </summary>
Friend Class Laberinto
    ''' <summary>
    ''' Clase que almacena información sobre el estado de cada celda del laberinto
    ''' </summary>
    Friend Class Celda
        ''' <summary>
        ''' Every wall starts standing, and generation only ever removes walls.
        ''' </summary>
        Friend Property ParedSuperior As Boolean = True
        Friend Property ParedDerecha As Boolean = True
        Friend Property ParedInferior As Boolean = True
        Friend Property ParedIzquierda As Boolean = True
        ''' <summary>
        ''' Set by the depth-first pass so that each cell gets exactly one parent.
        ''' </summary>
        Friend Property Visitada As Boolean = False

        ''' <summary>
        ''' Devuelve si la celda tiene pared en la dirección indicada
        ''' </summary>
        Public Function TienePared(direccion As String) As Boolean
            ' The letters match the nombre values used by Direccion, and any other string
            ' throws.
            Select Case direccion
                Case "N"
                    Return ParedSuperior
                Case "E"
                    Return ParedDerecha
                Case "S"
                    Return ParedInferior
                Case "O"
                    Return ParedIzquierda
                Case Else
                    Throw New ArgumentException("Dirección inválida: " & direccion)
            End Select
        End Function

    End Class
    Private Property _ColorFondo As Color
    Private Property _ColorLineas As Color
    Private Property _ImagenLaberinto As Bitmap
    Private Property _Celdas As Celda(,)
    ''' <summary>
    ''' Número de celdas de un lado
    ''' </summary>
    Private Property Dimensiones As Int32 = 160
    ''' <summary>
    ''' Dimensiones de cada celda
    ''' </summary>
    Friend Property AnchuraPasillo As Int32 = 16
    ''' <summary>
    ''' Lista de puntos que forman el camino hallado
    ''' </summary>
    Friend Property CaminoRecorrido As New List(Of Point)
    ''' <summary>
    ''' Punto de entrada al laberinto
    ''' </summary>
    Friend Property Entrada As Point
    ''' <summary>
    ''' Punto de salida del laberinto
    ''' </summary>
    Friend Property Salida As Point

    ''' <summary>
    ''' Genera un laberinto
    ''' </summary>
    ''' <param name="dimensiones">Número de celdas de un lado</param>
    ''' <param name="anchuraPasillo">Número de píxeles de ancho de cada celda</param>
    ''' <remarks>Para la generación del laberinto se utiliza el algoritmo DFS (Búsqueda en profundidad o Depth First Search)</remarks>
    Friend Sub New(dimensiones As Integer, anchuraPasillo As Integer, porcentajeBucles As Integer, colorFondo As Color, colorLineas As Color, Optional generarDesdeEntrada As Boolean = True)
        ' Generar números aleatorios diferentes en cada ejecución
        Randomize()
        ' Establecer las dimensiones del laberinto
        Me.Dimensiones = dimensiones
        ' Establecer las dimensiones de cada celda del laberinto
        Me.AnchuraPasillo = anchuraPasillo
        ' Colores del laberinto
        Me._ColorFondo = colorFondo
        Me._ColorLineas = colorLineas


        ' Crear el bitmap y el objeto Graphics con el que se dibuja el laberinto
        Me._ImagenLaberinto = New Bitmap(Me.Dimensiones, Me.Dimensiones)
        Dim g As Graphics = Graphics.FromImage(Me._ImagenLaberinto)
        ' Borrar el bitmap para que quede de un color plano
        g.Clear(Me._ColorFondo)


        ' Crear la lista de celdas
        Dim numeroCeldas As Integer = Me.Dimensiones \ AnchuraPasillo - 1
        ' VB array bounds are upper indices, so numeroCeldas is the last index, not the count.
        ' With 160 and 16 the grid is 10x10 (indices 0..9).
        Me._Celdas = New Celda(numeroCeldas, numeroCeldas) {}
        For x As Integer = 0 To numeroCeldas
            For y As Integer = 0 To numeroCeldas
                ' Crear nueva celda
                Me._Celdas(x, y) = New Celda
            Next
        Next

        ' Only this branch places the openings on the edges at random. Otherwise they sit on
        ' opposite corners.
        If Not generarDesdeEntrada Then
            ' Calcular entrada y salida aleatorias
            Dim pos As Integer = CInt(Rnd() * numeroCeldas)
            Entrada = New Point(pos, 0)
            ' The exit mirrors the entrance on the opposite edge. With numeroCeldas 9 and pos
            ' 3 the entrance is (3,0) and the exit is (6,9).
            Salida = New Point(numeroCeldas - pos, numeroCeldas)
            ' Pasar aleatoriamente la entrada y la salida a los laterales
            If CInt(Rnd()) = 1 Then
                ' Swapping X and Y moves the pair from the top and bottom edges to the left
                ' and right edges.
                Entrada = New Point(Entrada.Y, Entrada.X)
                Salida = New Point(Salida.Y, Salida.X)
            End If
        Else
            Entrada = New Point(0, 0)
            Salida = New Point(numeroCeldas, numeroCeldas)
        End If


        ' Generar el laberinto
        GenerarDFSIterativo(Entrada, Salida)
        ' Crear pasillos
        AbrirParedesAleatorias(CInt(Math.Pow(numeroCeldas + 1, 2)), porcentajeBucles)

        ' Eliminar la pared de la entrada
        If Entrada.Y = 0 Then
            ' The row and column checks are independent, so a corner cell such as (0,0) loses
            ' both of its outer walls.
            _Celdas(Entrada.X, Entrada.Y).ParedSuperior = False
        ElseIf Entrada.Y = numeroCeldas Then
            _Celdas(Entrada.X, Entrada.Y).ParedInferior = False
        End If
        If Entrada.X = 0 Then
            _Celdas(Entrada.X, Entrada.Y).ParedIzquierda = False
        ElseIf Entrada.X = numeroCeldas Then
            _Celdas(Entrada.X, Entrada.Y).ParedDerecha = False
        End If

        ' Eliminar la pared de la salida
        If Salida.Y = 0 Then
            _Celdas(Salida.X, Salida.Y).ParedSuperior = False
        ElseIf Salida.Y = numeroCeldas Then
            _Celdas(Salida.X, Salida.Y).ParedInferior = False
        End If
        If Salida.X = 0 Then
            _Celdas(Salida.X, Salida.Y).ParedIzquierda = False
        ElseIf Salida.X = numeroCeldas Then
            _Celdas(Salida.X, Salida.Y).ParedDerecha = False
        End If

        ' Dibujar el resultado final
        Dim brochaLineas As New SolidBrush(Me._ColorLineas)
        Dim lapiz As New Pen(brochaLineas)
        For x As Integer = 0 To numeroCeldas
            For y As Integer = 0 To numeroCeldas
                ' Dibujar celda
                Dim _Celda As Celda = Me._Celdas(x, y)
                ' These are the top-left pixel coordinates of the cell. Cell (2,3) with a
                ' width of 16 starts at (32,48).
                Dim xa As Integer = x * AnchuraPasillo
                Dim ya As Integer = y * AnchuraPasillo
                ' An interior wall is stored in both neighbouring cells, so it is drawn twice
                ' over the same pixels.
                If _Celda.ParedSuperior Then
                    ' Superior
                    g.DrawLine(lapiz, xa, ya, xa + AnchuraPasillo, ya)
                End If
                If _Celda.ParedDerecha Then
                    ' Derecha
                    g.DrawLine(lapiz, xa + AnchuraPasillo, ya, xa + AnchuraPasillo, ya + AnchuraPasillo)
                End If
                If _Celda.ParedInferior Then
                    ' Inferior
                    g.DrawLine(lapiz, xa, ya + AnchuraPasillo, xa + AnchuraPasillo, ya + AnchuraPasillo)
                End If
                If _Celda.ParedIzquierda Then
                    ' Izquierda
                    g.DrawLine(lapiz, xa, ya, xa, ya + AnchuraPasillo)
                End If
            Next
        Next
        ' Dibujar borde
        g.DrawRectangle(lapiz, 0, 0, Me.Dimensiones - 1, Me.Dimensiones - 1)

        ' Dibujar entrada y salida
        DibujarEntradaSalida(g, lapiz, Entrada, Salida)

        lapiz.Dispose()
        brochaLineas.Dispose()
        g.Dispose()

    End Sub

    ''' <summary>
    ''' Abre un conjunto de paredes que separan celdas aleatorias
    ''' </summary>
    Private Sub AbrirParedesAleatorias(numeroCeldas As Integer, porcentajeBucles As Integer)
        ' - Número total de conexiones permisivas que se pueden romper
        ' - Se indica el número máximo de conexiones (paredes entre celdas) que se pueden abrir, para evitar bucles demasiado grandes
        Dim maxPasillos As Integer = CInt(numeroCeldas * porcentajeBucles / 100)

        ' A zero percentage, or a count that rounds to zero, leaves the tree from the
        ' depth-first pass untouched. That tree has exactly one route between any two cells.
        If maxPasillos > 0 Then
            ' Direcciones
            Dim direcciones() As Direccion = {
                New Direccion(0, -1, "N"),
                New Direccion(1, 0, "E"),
                New Direccion(0, 1, "S"),
                New Direccion(-1, 0, "O")
            }

            ' --- Generar paredes permisivas (ENTRE celdas) ---
            Dim paredesPermisivas As New List(Of Tuple(Of Integer, Integer, Direccion))
            For x As Integer = 0 To _Celdas.GetLength(0) - 1
                For y As Integer = 0 To _Celdas.GetLength(1) - 1
                    ' Obtener valores posibles para el vecino en esta dirección
                    For Each dir As Direccion In direcciones
                        Dim vx As Integer = x + dir.dx
                        Dim vy As Integer = y + dir.dy
                        If vx >= 0 AndAlso vy >= 0 AndAlso vx < _Celdas.GetLength(0) AndAlso vy < _Celdas.GetLength(1) Then
                            ' Only east and south neighbours are kept, so each interior wall
                            ' enters the list once and outer walls never do.
                            If dir.nombre = "E" OrElse dir.nombre = "S" Then
                                ' Solo se tienen en cuenta las paredes que siguen en pie
                                If _Celdas(x, y).TienePared(dir.nombre) Then
                                    paredesPermisivas.Add(Tuple.Create(x, y, dir))
                                End If
                            End If
                        End If
                    Next
                Next
            Next

            ' --- Asegurar que no se rompan más paredes de las permisivas ---
            If maxPasillos > paredesPermisivas.Count Then maxPasillos = paredesPermisivas.Count

            ' --- Abrir pasillos aleatoriamente ---
            For i As Integer = 1 To maxPasillos
                ' This gives an index from 0 to Count-1. After the cap above, the loop never
                ' runs on an empty list.
                Dim sel As Integer = CInt(Rnd() * (paredesPermisivas.Count - 1))
                Dim data As Tuple(Of Integer, Integer, Direccion) = paredesPermisivas(sel)
                ' Desglosar datos
                Dim x As Integer = data.Item1, y As Integer = data.Item2, dir As Direccion = data.Item3
                ' Quitar pared
                Dim posPasilloX As Integer = x + dir.dx
                Dim posPasilloY As Integer = y + dir.dy
                ' Opening a wall only adds passages, so CaminoRecorrido stays a valid route
                ' even though it may no longer be the shortest.
                QuitarParedes(x, y, posPasilloX, posPasilloY, dir.nombre)
                ' Quitar la pared de la lista de permisivas
                paredesPermisivas.RemoveAt(sel)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Carves a spanning tree with an explicit stack instead of recursion, so large grids do
    ''' not risk a stack overflow. It also records the route from entrada to salida.
    ''' </summary>
    Private Sub GenerarDFSIterativo(entrada As Point, salida As Point)
        Dim pilaCeldas As New Stack(Of Point)()
        ' Same shape as _Celdas. Nothing means no parent, which holds only for entrada because
        ' it is marked visited before any neighbour can claim it.
        Dim padres(Me._Celdas.GetUpperBound(0), Me._Celdas.GetUpperBound(1)) As Point?

        pilaCeldas.Push(New Point(entrada.X, entrada.Y))
        Me._Celdas(entrada.X, entrada.Y).Visitada = True

        Dim caminoHallado As Boolean = False

        ' Each pass carves at most one new passage. The GoTo skips the remaining directions
        ' after the first carve.
        While pilaCeldas.Count > 0
            Dim actual = pilaCeldas.Pop()
            Dim x As Integer = actual.X
            Dim y As Integer = actual.Y

            ' 1. Si llega a la salida y aún no se ha hallado el camino
            If Not caminoHallado AndAlso x = salida.X AndAlso y = salida.Y Then
                ' Following parents from salida back to entrada gives the route in reverse
                ' order. Reverse puts entrada first.
                Dim pasoActual As Point? = actual
                Me.CaminoRecorrido.Clear()
                While pasoActual IsNot Nothing
                    Me.CaminoRecorrido.Add(New Point(pasoActual.Value.X, pasoActual.Value.Y))
                    pasoActual = padres(pasoActual.Value.X, pasoActual.Value.Y)
                End While
                Me.CaminoRecorrido.Reverse()
                caminoHallado = True
            End If

            ' 2. Obtener las 4 posibles direcciones a las que acceder desde la celda actual
            Dim direcciones As New List(Of Direccion) From {
                New Direccion(0, -1, "N"),
                New Direccion(1, 0, "E"),
                New Direccion(0, 1, "S"),
                New Direccion(-1, 0, "O")
            }

            ' Desordenarlas
            direcciones = direcciones.OrderBy(Function(d) Rnd()).ToList()

            ' 3. A partir de cada dirección...
            For Each dir As Direccion In direcciones
                ' Direction order was shuffled above, which is what makes each maze different.
                Dim siguienteX As Integer = x + dir.dx
                Dim siguienteY As Integer = y + dir.dy
                ' ...obtener la siguiente celda...
                If siguienteX >= 0 AndAlso siguienteY >= 0 AndAlso siguienteX <= Me._Celdas.GetUpperBound(0) AndAlso siguienteY <= Me._Celdas.GetUpperBound(1) Then
                    ' Checking Visitada before carving keeps the passages a tree. Each cell is
                    ' entered exactly once, so no loops form here.
                    If Not Me._Celdas(siguienteX, siguienteY).Visitada Then
                        ' ...ver si ya ha sido visitada:
                        ' 3.1. Si no ha sido visitada...
                        ' ...eliminar pared que separa ESTA celda y SIGUIENTE celda...
                        QuitarParedes(x, y, siguienteX, siguienteY, dir.nombre)
                        ' ...marcar SIGUIENTE celda como visitada...
                        Me._Celdas(siguienteX, siguienteY).Visitada = True
                        ' ... establecer celda actual como padre
                        padres(siguienteX, siguienteY) = actual

                        ' ...apilar SIGUIENTE celda en PENDIENTES
                        pilaCeldas.Push(New Point(x, y))
                        ' The current cell was pushed just before this one. When this branch
                        ' runs out, the pop returns here and the remaining directions of this
                        ' cell are tried.
                        pilaCeldas.Push(New Point(siguienteX, siguienteY))
                        ' ...y repetir todo el bucle con esa celda
                        GoTo SiguienteIteracion
                    End If
                End If
            Next
            ' Si no se ha encontrado ninguna salida posible..
            ' (marcado por el uso de GoTo SiguienteIteracion), significa que ya no quedan más
            ' y se retrocede al siguiente elemento de la pila PENDIENTES, y se repite el proceso
SiguienteIteracion:
        End While
    End Sub

    ''' <summary>
    ''' Both cells are updated so their shared wall always agrees. MovimientoPermitido relies on
    ''' that, because it reads only the right and bottom walls. The direction goes from the
    ''' first cell to the second, and unknown letters change nothing.
    ''' </summary>
    Private Sub QuitarParedes(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, direccion As String)
        Select Case direccion
            Case "N"
                Me._Celdas(x1, y1).ParedSuperior = False
                Me._Celdas(x2, y2).ParedInferior = False
            Case "S"
                Me._Celdas(x1, y1).ParedInferior = False
                Me._Celdas(x2, y2).ParedSuperior = False
            Case "E"
                Me._Celdas(x1, y1).ParedDerecha = False
                Me._Celdas(x2, y2).ParedIzquierda = False
            Case "O"
                Me._Celdas(x1, y1).ParedIzquierda = False
                Me._Celdas(x2, y2).ParedDerecha = False
            Case Else
                Return
        End Select
    End Sub

    Private Sub DibujarEntradaSalida(g As Graphics, lapiz As Pen, entrada As Point, salida As Point)
        ' Dibujar una celda diferente para entrada y salida, y eliminar la pared que las separa del  laberinto
        Dim brochaFondo = New SolidBrush(Me._ColorFondo)
        Dim lapizFondo = New Pen(brochaFondo)
        ' A translucent dark fill (alpha 40) tints the cells without hiding the background
        ' colour.
        Dim brochaColores = New SolidBrush(Color.FromArgb(40, Color.Black))
        Dim celdaEntrada As New Rectangle(entrada.X * Me._AnchuraPasillo, entrada.Y * Me._AnchuraPasillo, _
                                          Me._AnchuraPasillo, Me._AnchuraPasillo)
        g.FillRectangle(brochaColores, celdaEntrada)
        ' This line is painted in the background colour to erase the outer border drawn over
        ' the opening. The -1 keeps the line inside the cell.
        If entrada.Y = 0 Then
            g.DrawLine(lapizFondo, entrada.X * Me._AnchuraPasillo, entrada.Y * Me._AnchuraPasillo, _
                       (entrada.X + 1) * Me._AnchuraPasillo - 1, entrada.Y * Me._AnchuraPasillo)
        ElseIf entrada.X = 0 Then
            g.DrawLine(lapizFondo, entrada.X * Me._AnchuraPasillo, entrada.Y * Me._AnchuraPasillo, _
                       entrada.X * Me._AnchuraPasillo, (entrada.Y + 1) * Me._AnchuraPasillo - 1)
        End If

        Dim celdaSalida As New Rectangle(salida.X * Me._AnchuraPasillo, salida.Y * Me._AnchuraPasillo, _
                                         Me._AnchuraPasillo, Me._AnchuraPasillo)
        g.FillRectangle(brochaColores, celdaSalida)
        ' For a Graphics made from a bitmap the clip bounds equal the image size, so this
        ' computes the last row index. With 160 and 16 that is 9.
        If salida.Y = CInt(g.VisibleClipBounds.Height) \ Me._AnchuraPasillo - 1 Then
            g.DrawLine(lapizFondo, salida.X * Me._AnchuraPasillo, (salida.Y + 1) * Me._AnchuraPasillo - 1, _
                        (salida.X + 1) * Me._AnchuraPasillo - 1, (salida.Y + 1) * Me._AnchuraPasillo - 1)
        ElseIf salida.X = CInt(g.VisibleClipBounds.Width) \ Me._AnchuraPasillo - 1 Then
            g.DrawLine(lapizFondo, (salida.X + 1) * Me._AnchuraPasillo - 1, salida.Y * Me._AnchuraPasillo, _
                        (salida.X + 1) * Me._AnchuraPasillo - 1, (salida.Y + 1) * Me._AnchuraPasillo - 1)
        End If

        lapizFondo.Dispose()
        brochaFondo.Dispose()
        brochaColores.Dispose()
    End Sub

    ''' <summary>
    ''' Devuelve el laberinto generado
    ''' </summary>
    Friend Function ObtenerLaberinto() As Bitmap
        Return Me._ImagenLaberinto
    End Function

    ''' <summary>
    ''' Devuelve el punto central de una celda
    ''' </summary>
    Friend Function DameCentroCelda(celda As Point) As Point
        ' Integer division rounds the centre down. Cell (2,3) with a width of 16 centres at
        ' (40,56).
        Dim an As Integer = Me._AnchuraPasillo
        Return New Point(celda.X * an + an \ 2, celda.Y * an + an \ 2)
    End Function

    ''' <summary>
    ''' Devuelve si es movimiento es permitido desde un punto a otro
    ''' </summary>
    ''' <param name="desde">Origen del movimiento</param>
    ''' <param name="hacia">Destino del movimiento</param>
    Friend Function MovimientoPermitido(desde As Point, hacia As Point) As Boolean
        ' Targets outside the grid are refused, so the open outer walls at the entrance and
        ' exit never let a move leave the maze.
        If hacia.X < 0 OrElse hacia.X > Me._Celdas.GetUpperBound(0) Then Return False
        If hacia.Y < 0 OrElse hacia.Y > Me._Celdas.GetUpperBound(1) Then Return False
        ' A move between neighbours is judged by the wall on the right or bottom of whichever
        ' cell is left of or above the other.
        Dim dx = hacia.X - desde.X
        Dim dy = hacia.Y - desde.Y
        ' Movimiento hacia la izquierda
        If dx = -1 AndAlso Not Me._Celdas(hacia.X, hacia.Y).ParedDerecha Then Return True
        ' Movimiento hacia la derecha
        If dx = 1 AndAlso Not Me._Celdas(desde.X, desde.Y).ParedDerecha Then Return True
        ' Movimiento hacia arriba
        If dy = -1 AndAlso Not Me._Celdas(hacia.X, hacia.Y).ParedInferior Then Return True
        ' Movimiento hacia abajo
        If dy = 1 AndAlso Not Me._Celdas(desde.X, desde.Y).ParedInferior Then Return True

        Return False
    End Function

    ''' <summary>
    ''' Returns a new list in random order on every call, so callers can change it freely.
    ''' </summary>
    Friend Function ObtenerDirecciones() As List(Of Direccion)
        Dim direcciones As New List(Of Direccion)
        direcciones.Add(New Direccion(0, -1, "N"))
        direcciones.Add(New Direccion(1, 0, "E"))
        direcciones.Add(New Direccion(0, 1, "S"))
        direcciones.Add(New Direccion(-1, 0, "O"))

        Return direcciones.OrderBy(Function(d) Rnd()).ToList()
    End Function

    ''' <summary>
    ''' dx and dy are grid steps. N is dy -1, because rows grow downward like pixel Y.
    ''' </summary>
    Friend Structure Direccion
        Friend dx As Integer
        Friend dy As Integer
        Friend nombre As String

        Friend Sub New(dx As Integer, dy As Integer, nombre As String)
            Me.dx = dx
            Me.dy = dy
            Me.nombre = nombre
        End Sub
    End Structure
End Class
