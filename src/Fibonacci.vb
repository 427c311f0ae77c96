' Draws a golden-ratio overlay as a transparent bitmap. A golden rectangle is repeatedly split by
' cutting off a square, each square gets a quarter-circle arc, and the rectangle edges become
' guide lines. DibujaEspiralAurea first builds the nested rectangles with their arcs, then gathers
' the edges into horizontal and vertical line lists while skipping coordinates already listed,
' then paints lines and arcs and finally mirrors the image on request. The two private structures
' only carry geometry between these stages, all state is local to one call, and the caller owns
' the returned bitmap.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Friend Class Fibonacci

    Friend Shared Phi As Double = (1 + Math.Sqrt(5)) / 2   'Phi = 1,618033988749895

    ''' <summary>
    ''' Ancho is the output width in pixels and the height is Ancho divided by the golden ratio,
    ''' both rounded up. For example, Ancho 101 gives a 101 x 63 bitmap and a first rectangle of 100
    ''' x 61.8, one pixel smaller so its right and bottom edges stay inside the image.
    ''' </summary>
    Friend Shared Function DibujaEspiralAurea(Ancho As Double, voltear As Boolean) As System.Drawing.Bitmap
        ' Every element is stroked twice, first with the solid black pen and then with one of
        ' these dashed pens on top, so the 5-pixel dash gaps let the black show through.
        Dim colorFibonacci1 As New Pen(Color.FromArgb(249, 161, 27)) : colorFibonacci1.DashStyle = DashStyle.Dash : colorFibonacci1.DashPattern = New Single() {5.0F, 5.0F} : colorFibonacci1.Width = 1
        Dim colorFibonacci2 As New Pen(Color.FromArgb(146, 39, 143)) : colorFibonacci2.DashStyle = DashStyle.Dash : colorFibonacci2.DashPattern = New Single() {5.0F, 5.0F} : colorFibonacci2.Width = 1
        Dim colorRectasAureas As New Pen(Color.Black) : colorRectasAureas.Width = 1

        Dim Numcuadrados As Integer = 7
        Dim razonAurea As Double = (1 + Math.Sqrt(5)) / 2
        Dim BmpOut As New Bitmap(CInt(Math.Ceiling(Ancho)), CInt(Math.Ceiling(Ancho / razonAurea)))
        '----------------------------------------
        Dim g As Graphics = Graphics.FromImage(BmpOut)
        g.Clear(Color.Transparent)

        Dim Rectangulos As RectangleF() = {New RectangleF(New PointF(0 * 1, 0 * 1), New SizeF((Ancho) - 1, ((Ancho) - 1) / razonAurea))}
        ' The first arc lies in the left square of side Height: a bounding square of 2 x Height at
        ' the origin centres it at (Height, Height), and sweeping 90 degrees clockwise from 180
        ' runs from the left edge to the top edge.
        Dim Arcos() As Arco = {New Arco With {.Rectangulo = New RectangleF(Rectangulos(0).X, Rectangulos(0).Y, Rectangulos(0).Height * 2, Rectangulos(0).Height * 2), .AnguloInicio = 180}}

        For i As Integer = 1 To Numcuadrados
            ' The cut side rotates left, top, right, bottom; i runs 1 to 7, so Mod 4 yields
            ' 1,2,3,0,1,2,3 and Case Else handles the bottom cut.
            Select Case i Mod 4
                Case 1
                    Dim R1 As RectangleF = Rectangulos(i - 1)
                    ' Removes the left square of side Height: 100 x 61.8 leaves 38.2 x 61.8
                    ' starting at X 61.8.
                    Dim R2 As New RectangleF(R1.X + R1.Height, R1.Y, R1.Width - R1.Height, R1.Height)
                    ReDim Preserve Rectangulos(Rectangulos.Length)
                    Rectangulos(Rectangulos.Length - 1) = R2
                    ReDim Preserve Arcos(Arcos.Length)
                    ' The arc added with each rectangle lies in the square the next step cuts from
                    ' it, here the top square of side R2.Width, centred on its bottom-left corner
                    ' and sweeping from -90 (top) to 0 (right).
                    Arcos(Arcos.Length - 1) = New Arco With {.Rectangulo = New RectangleF(Rectangulos(Rectangulos.Length - 1).X - Rectangulos(Rectangulos.Length - 1).Width, Rectangulos(Rectangulos.Length - 1).Y, Rectangulos(Rectangulos.Length - 1).Width * 2, Rectangulos(Rectangulos.Length - 1).Width * 2), .AnguloInicio = -90}

                Case 2
                    Dim R1 As RectangleF = Rectangulos(i - 1)
                    ' Removes the top square of side Width: 38.2 x 61.8 leaves 38.2 x 23.6, moved
                    ' down by 38.2.
                    Dim R2 As New RectangleF(R1.X, R1.Y + R1.Width, R1.Width, R1.Height - R1.Width)
                    ReDim Preserve Rectangulos(Rectangulos.Length)
                    Rectangulos(Rectangulos.Length - 1) = R2
                    ReDim Preserve Arcos(Arcos.Length)
                    Arcos(Arcos.Length - 1) = New Arco With {.Rectangulo = New RectangleF(Rectangulos(Rectangulos.Length - 1).X + Rectangulos(Rectangulos.Length - 1).Width - Rectangulos(Rectangulos.Length - 1).Height * 2, Rectangulos(Rectangulos.Length - 1).Y - Rectangulos(Rectangulos.Length - 1).Height, Rectangulos(Rectangulos.Length - 1).Height * 2, Rectangulos(Rectangulos.Length - 1).Height * 2), .AnguloInicio = 0}

                Case 3
                    Dim R1 As RectangleF = Rectangulos(i - 1)
                    ' Removes the right square and keeps the position: 38.2 x 23.6 leaves 14.6 x
                    ' 23.6.
                    Dim R2 As New RectangleF(R1.X, R1.Y, R1.Width - R1.Height, R1.Height)
                    ReDim Preserve Rectangulos(Rectangulos.Length)
                    Rectangulos(Rectangulos.Length - 1) = R2
                    ReDim Preserve Arcos(Arcos.Length)
                    Arcos(Arcos.Length - 1) = New Arco With {.Rectangulo = New RectangleF(Rectangulos(Rectangulos.Length - 1).X, Rectangulos(Rectangulos.Length - 1).Y + Rectangulos(Rectangulos.Length - 1).Height - Rectangulos(Rectangulos.Length - 1).Width * 2, Rectangulos(Rectangulos.Length - 1).Width * 2, Rectangulos(Rectangulos.Length - 1).Width * 2), .AnguloInicio = 90}

                Case Else
                    Dim R1 As RectangleF = Rectangulos(i - 1)
                    ' Removes the bottom square: 14.6 x 23.6 leaves 14.6 x 9.0, and case 1 then
                    ' repeats on this smaller piece.
                    Dim R2 As New RectangleF(R1.X, R1.Y, R1.Width, R1.Height - R1.Width)
                    ReDim Preserve Rectangulos(Rectangulos.Length)
                    Rectangulos(Rectangulos.Length - 1) = R2
                    ReDim Preserve Arcos(Arcos.Length)
                    Arcos(Arcos.Length - 1) = New Arco With {.Rectangulo = New RectangleF(Rectangulos(Rectangulos.Length - 1).X, Rectangulos(Rectangulos.Length - 1).Y, Rectangulos(Rectangulos.Length - 1).Height * 2, Rectangulos(Rectangulos.Length - 1).Height * 2), .AnguloInicio = 180}
            End Select
            'si esta por debajo de 1 pixel, salimos del bucle para optimizar
            If Rectangulos(Rectangulos.Length - 1).Width < 1 OrElse Rectangulos(Rectangulos.Length - 1).Height < 1 Then
                ' Drops both the rectangle and the arc just added, so the two arrays stay the same
                ' length and nothing below a pixel is drawn; ReDim to Length - 2 leaves Length - 1
                ' elements.
                ReDim Preserve Rectangulos(Rectangulos.Length - 2)
                ReDim Preserve Arcos(Arcos.Length - 2)
                Exit For
            End If

        Next i

        'calculamos las lineas
        Dim LineasHorizontales() As Linea = {New Linea With {.Punto = New PointF(0, 0), .Tamaño = Rectangulos(0).Width}}
        ' Both lists start with the outer rectangle's top and left edges; each rectangle then
        ' offers its top and bottom edges (length Width) and its left and right edges (length
        ' Height).
        Dim LineasVerticales() As Linea = {New Linea With {.Punto = New PointF(0, 0), .Tamaño = Rectangulos(0).Height}}
        For Each Rec As RectangleF In Rectangulos
            Dim R1 As New Linea With {.Punto = Rec.Location, .Tamaño = Rec.Width}
            Dim R2 As New Linea With {.Punto = New PointF(Rec.Location.X, Rec.Location.Y + Rec.Size.Height), .Tamaño = Rec.Width}

            'comprueba si no existe una linea igual, y si existe pero mayor, aumenta su tamaño
            Dim bLoop1 As Boolean = False
            Dim bLoop2 As Boolean = False
            ' Horizontal lines are matched by Y alone, whatever their X; a match sets the flag so
            ' the edge is not appended below. The first test compares Y values rounded with CInt,
            ' the fallback compares them exactly.
            For Each L1 As Linea In LineasHorizontales
                If bLoop1 = False AndAlso CInt(L1.Punto.Y) = CInt(R1.Punto.Y) AndAlso R1.Tamaño > L1.Tamaño Then
                    L1.Tamaño = R1.Tamaño
                    bLoop1 = True
                    Exit For
                Else
                    If L1.Punto.Y = R1.Punto.Y Then
                        bLoop1 = True
                    End If
                End If
                If bLoop2 = False AndAlso CInt(L1.Punto.Y) = CInt(R2.Punto.Y) AndAlso R2.Tamaño > L1.Tamaño Then
                    L1.Tamaño = R2.Tamaño
                    bLoop2 = True
                    Exit For
                Else
                    If L1.Punto.Y = R2.Punto.Y Then
                        bLoop2 = True
                    End If
                End If
            Next

            'si no existe, lo agrega
            If bLoop1 = False Then
                ReDim Preserve LineasHorizontales(LineasHorizontales.Length)
                LineasHorizontales(LineasHorizontales.Length - 1) = R1
            End If
            If bLoop2 = False Then
                ReDim Preserve LineasHorizontales(LineasHorizontales.Length)
                LineasHorizontales(LineasHorizontales.Length - 1) = R2
            End If

            R1 = New Linea With {.Punto = Rec.Location, .Tamaño = Rec.Height}
            R2 = New Linea With {.Punto = New PointF(Rec.Location.X + Rec.Size.Width, Rec.Location.Y), .Tamaño = Rec.Height}

            'comprueba si no existe una linea igual, y si existe pero mayor, aumenta su tamaño
            bLoop1 = False : bLoop2 = False
            ' Same matching as for the horizontal lines, here on X.
            For Each L1 As Linea In LineasVerticales
                If bLoop1 = False AndAlso CInt(L1.Punto.X) = CInt(R1.Punto.X) AndAlso R1.Tamaño > L1.Tamaño Then
                    L1.Tamaño = R1.Tamaño
                    bLoop1 = True
                    Exit For
                Else
                    If L1.Punto.X = R1.Punto.X Then
                        bLoop1 = True
                    End If
                End If
                If bLoop2 = False AndAlso CInt(L1.Punto.X) = CInt(R2.Punto.X) AndAlso R2.Tamaño > L1.Tamaño Then
                    L1.Tamaño = R2.Tamaño
                    bLoop2 = True
                    Exit For
                Else
                    If L1.Punto.X = R2.Punto.X Then
                        bLoop2 = True
                    End If
                End If
            Next

            'si no existe, lo agrega
            If bLoop1 = False Then
                ReDim Preserve LineasVerticales(LineasVerticales.Length)
                LineasVerticales(LineasVerticales.Length - 1) = R1
            End If
            If bLoop2 = False Then
                ReDim Preserve LineasVerticales(LineasVerticales.Length)
                LineasVerticales(LineasVerticales.Length - 1) = R2
            End If

        Next

        'pinta las lineas
        For Each L As Linea In LineasHorizontales
            ' Lines are painted before SmoothingMode is raised, so only the arcs below are
            ' antialiased.
            g.DrawLine(colorRectasAureas, L.Punto, New PointF(L.Punto.X + L.Tamaño, L.Punto.Y))
            g.DrawLine(colorFibonacci2, L.Punto, New PointF(L.Punto.X + L.Tamaño, L.Punto.Y))
        Next
        For Each L As Linea In LineasVerticales
            g.DrawLine(colorRectasAureas, L.Punto, New PointF(L.Punto.X, L.Punto.Y + L.Tamaño))
            g.DrawLine(colorFibonacci2, L.Punto, New PointF(L.Punto.X, L.Punto.Y + L.Tamaño))
        Next

        'pinta la espiral
        g.SmoothingMode = SmoothingMode.HighQuality
        For Each ArcoActual As Arco In Arcos
            g.DrawArc(colorRectasAureas, ArcoActual.Rectangulo, ArcoActual.AnguloInicio, 90)
            g.DrawArc(colorFibonacci1, ArcoActual.Rectangulo, ArcoActual.AnguloInicio, 90)
        Next

        g.Dispose()
        colorFibonacci1.Dispose()
        colorFibonacci2.Dispose()
        colorRectasAureas.Dispose()

        If voltear Then
            ' Mirrors the finished pixels horizontally so the spiral winds the other way.
            BmpOut.RotateFlip(RotateFlipType.RotateNoneFlipX)
        End If
        Return BmpOut
    End Function

    ''' <summary>
    ''' The bounding square of the full circle plus a start angle in degrees, measured clockwise
    ''' from the positive X axis as GDI+ does; the sweep drawn is always 90.
    ''' </summary>
    Private Structure Arco
        Friend Rectangulo As RectangleF
        Friend AnguloInicio As Integer
    End Structure

    ''' <summary>
    ''' Start point and length of a guide line; which of the two lists holds it decides whether it
    ''' runs across or down.
    ''' </summary>
    Private Structure Linea
        Public Punto As PointF
        Public Tamaño As Double
    End Structure

End Class
