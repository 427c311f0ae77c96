''' <remarks>Complejos: <see cref="System.Numerics.Complex"/></remarks>
Partial Friend Class FRMLienzo

   Inherits System.Windows.Forms.Form

#Region "Declaraciones"

   '   Para crear la selección

   '   Para visualizar el punto central

   '   Para aplicar al zoom
   '   Para aplicar al ángulo de la rotación

   Private Sub PBLienzo_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PBLienzo.MouseMove

      ' The whole handler is skipped while InterrumpirSelector is set, so no coordinates, status
      ' or selection drawing is updated during that time.
      If Not InterrumpirSelector Then

         If Not IsNothing(MBLienzo) Then
            ' Maps the pixel under the pointer to the complex plane, with Y flipped because pixel
            ' rows grow downward. For example, with FXmin -2, FXmax 2 and Width 800, e.X 200 gives
            ' -1. With FYmin -1.5, FYmax 1.5 and Height 600, e.Y 150 gives 0.75. The result goes
            ' to Rotar together with _Parametros.Rotacion.
            CoordenadasRaton = Rotar(_Parametros.FXmin + ((_Parametros.FXmax - _Parametros.FXmin) / MBLienzo.Width) * e.X, _Parametros.FYmax - ((_Parametros.FYmax - _Parametros.FYmin) / MBLienzo.Height) * e.Y, _Parametros.Rotacion)
         Else
            ' With no canvas bitmap there is no width or height to divide by, so the pointer
            ' coordinate falls back to zero.
            CoordenadasRaton = Numerics.Complex.Zero
         End If


         ' The status is reported only in NORMAL mode.
         If Me.Modo = Enumeraciones.ModoLienzo.NORMAL Then
            ComunicaEstado(True)
         End If

         ' The rest of the handler runs only while a selection drag is in progress. Outside a
         ' drag, only the cursor is reset.
         If CreandoSeleccion = False Then

            PBLienzo.Cursor = Cursors.Default

         Else

            ' X2 and Y2 start as the pointer's client position. In SinBarreras mode they are later
            ' turned into a position that is not bound by the screen edges.
            X2 = e.X
            Y2 = e.Y

            Dim SelX1 As Integer
            Dim SelX2 As Integer
            Dim SelY1 As Integer
            Dim SelY2 As Integer

            '   Aquí se ha puesto lo del modo especializado.
            If SinBarreras Then

               ' Cursor desplazado al centro de la pantalla seleccionada. 
               PosicionCursor = New Point(My.Computer.Screen.Bounds.Width / 2, My.Computer.Screen.Bounds.Height / 2)

               ' PosicionCursor starts at the screen centre. Each edge test below replaces only
               ' one of its coordinates, so a horizontal wrap lands the cursor at mid-height on
               ' the opposite side.
               AplicarDesplazamientoPendiente = False

               If Cursor.Position.X = My.Computer.Screen.Bounds.Width - 1 Then

                  PosicionCursor = New Point(0, PosicionCursor.Y)
                  AplicarDesplazamientoPendiente = True


               ElseIf Cursor.Position.X = 0 Then


                  PosicionCursor = New Point(My.Computer.Screen.Bounds.Width - 1, PosicionCursor.Y)
                  AplicarDesplazamientoPendiente = True


               End If

               ' The vertical wrap is skipped for a right drag with Shift or Ctrl, and for Alt
               ' with the left or right button. In those drags only horizontal movement matters,
               ' as in the rotation preview further down.
               If e.Button <> Windows.Forms.MouseButtons.Right OrElse (Not My.Computer.Keyboard.ShiftKeyDown() AndAlso Not My.Computer.Keyboard.CtrlKeyDown) Then

                  If Not (My.Computer.Keyboard.AltKeyDown() AndAlso (e.Button = Windows.Forms.MouseButtons.Left OrElse e.Button = Windows.Forms.MouseButtons.Right)) Then

                     If Not (My.Computer.Keyboard.AltKeyDown() AndAlso My.Computer.Keyboard.CtrlKeyDown() AndAlso (e.Button = Windows.Forms.MouseButtons.Left OrElse e.Button = Windows.Forms.MouseButtons.Right)) Then

                        If Cursor.Position.Y = My.Computer.Screen.Bounds.Height - 1 Then

                           PosicionCursor = New Point(PosicionCursor.X, 0)
                           AplicarDesplazamientoPendiente = True


                        ElseIf Cursor.Position.Y = 0 Then


                           PosicionCursor = New Point(PosicionCursor.X, My.Computer.Screen.Bounds.Height - 1)
                           AplicarDesplazamientoPendiente = True


                        End If

                     End If


                  End If

               End If

               '   Este método se ve afectado por un valor pendiente de ser aplicado en la definición de las coordenadas iniciales.
               If AplicarDesplazamientoPendiente Then
                  ' The movement since X1 and Y1 is banked before the cursor jumps, so the
                  ' distance already travelled is not lost when the physical position resets.
                  DesplazamientoPendiente.X += (X2 - X1)
                  DesplazamientoPendiente.Y += (Y2 - Y1)

                  ' The cursor is moved to the wrapped position. PBLienzo_MouseDown is then
                  ' re-entered with a synthetic one-click left-button event at that point, with
                  ' the string "AccesoDirecto" as sender.
                  Cursor.Position = PosicionCursor
                  PBLienzo_MouseDown("AccesoDirecto", New Windows.Forms.MouseEventArgs(Windows.Forms.MouseButtons.Left, 1, PBLienzo.PointToClient(PosicionCursor).X, PBLienzo.PointToClient(PosicionCursor).Y, 0))
                  ' The flag is cleared so the next move event does not apply the same jump again.
                  AplicarDesplazamientoPendiente = False

               End If

               ' Builds a virtual pointer: origin plus banked offset plus movement since X1. For
               ' example, X0 100, a banked offset of 600, X1 50 and a current X2 of 80 give 80 +
               ' 600 - 50 + 100 = 730.
               X2 += DesplazamientoPendiente.X - X1 + X0
               Y2 += DesplazamientoPendiente.Y - Y1 + Y0

            End If

            ' Ordering the corners gives a non-negative width and height whichever way the user
            ' drags.
            SelX1 = Math.Min(X0, X2)
            SelY1 = Math.Min(Y0, Y2)
            SelX2 = Math.Max(X0, X2)
            SelY2 = Math.Max(Y0, Y2)

            ' If no recognised button is held, all four stay zero. Both proportions below then
            ' become NaN, so neither aspect branch runs.
            Dim NuevaX1, NuevaX2, NuevaY1, NuevaY2 As Double
            NuevaX1 = 0
            NuevaX2 = 0
            NuevaY1 = 0
            NuevaY2 = 0

            ' FactorX and FactorY are plane units per pixel, used to convert pixel selections into
            ' plane bounds.
            Dim FactorX As Double = (_Parametros.FXmax - _Parametros.FXmin) / MBLienzo.Width
            Dim FactorY As Double = (_Parametros.FYmax - _Parametros.FYmin) / MBLienzo.Height

            If e.Button = Windows.Forms.MouseButtons.Left Then


               ' Left drag maps the selection directly. By convention NuevaX1 is the larger X and
               ' NuevaX2 the smaller, while NuevaY2 is the top (larger Y) and NuevaY1 the bottom,
               ' because the selection's lower pixel row maps to the smaller Y.
               NuevaX1 = _Parametros.FXmin + (SelX2 * FactorX)
               NuevaX2 = _Parametros.FXmin + (SelX1 * FactorX)
               NuevaY1 = _Parametros.FYmax - (SelY2 * FactorY)
               NuevaY2 = _Parametros.FYmax - (SelY1 * FactorY)


            ElseIf e.Button = Windows.Forms.MouseButtons.Middle Or e.Button = Windows.Forms.MouseButtons.Right Then


               ' Middle and right drags keep a full Ancho x Alto window centred on the selection's
               ' midpoint. A halved Double is assigned to Integer and rounds, so SelX1 10 and
               ' SelX2 15 give 12.5, which becomes 12.
               Dim XCentral As Integer = SelX2 - ((SelX2 - SelX1) / 2)
               Dim YCentral As Integer = SelY2 - ((SelY2 - SelY1) / 2)

               NuevaX1 = _Parametros.FXmin + ((XCentral + (Ancho / 2)) * FactorX)
               NuevaX2 = _Parametros.FXmin + ((XCentral - (Ancho / 2)) * FactorX)
               NuevaY1 = _Parametros.FYmax - ((YCentral + (Alto / 2)) * FactorY)
               NuevaY2 = _Parametros.FYmax - ((YCentral - (Alto / 2)) * FactorY)


               ' Right drag widens the window to zoom out. The span becomes 2*Ancho minus the
               ' selection width, so a smaller selection zooms out further, and a zero-width one
               ' gives twice the canvas.
               If e.Button = Windows.Forms.MouseButtons.Right Then

                  Dim XCentralDeseada As Double = NuevaX1 - ((NuevaX1 - NuevaX2) / 2)
                  Dim YCentralDeseada As Double = NuevaY2 - ((NuevaY2 - NuevaY1) / 2)

                  ' For example, Ancho 800 with a 200-pixel selection gives AnchoActual 600.
                  ' ActualX1 is then -300 and ActualX2 is 1100, a 1400-pixel span around the
                  ' desired centre.
                  Dim AnchoActual As Integer = Ancho - (SelX2 - SelX1)
                  Dim AltoActual As Integer = Alto - (SelY2 - SelY1)

                  Dim ActualX1, ActualX2, ActualY1, ActualY2 As Integer

                  ActualX1 = Ancho / 2 - ((Ancho + AnchoActual) / 2)
                  ActualY1 = Alto / 2 - ((Alto + AltoActual) / 2)
                  ActualX2 = Ancho / 2 + ((Ancho + AnchoActual) / 2)
                  ActualY2 = Alto / 2 + ((Alto + AltoActual) / 2)

                  NuevaY1 = YCentralDeseada - (((ActualY2 - ActualY1) / 2) * FactorY)
                  NuevaY2 = YCentralDeseada + (((ActualY2 - ActualY1) / 2) * FactorY)
                  NuevaX2 = XCentralDeseada - (((ActualX2 - ActualX1) / 2) * FactorX)
                  NuevaX1 = XCentralDeseada + (((ActualX2 - ActualX1) / 2) * FactorX)

               End If

            End If

            '   Las variables que siguen son para el remodelado del Selector
            Dim ProporcionActual As Double = 0
            ' The aspect step compares plane height/width with the pixel ratio Alto/Ancho and
            ' stretches the short side so the new view keeps the canvas shape. A zero-width box
            ' with some height divides to Infinity and takes the widening branch; an empty box
            ' gives NaN and is left unchanged.
            Dim ProporcionOriginal As Double = 0

            '   1 Se calcula la proporción actual.
            ProporcionActual = (NuevaY2 - NuevaY1) / (NuevaX1 - NuevaX2)
            '   2 Se calcula la proporciòn original.
            ProporcionOriginal = Alto / Ancho

            '   3 Se hace la comparativa para ver cual de las dos medidas ha de ser ensanchada.
            '   Se aplicaría dar valor al ancho o bien al alto y rehacer las coordenadas en un sentido u otro.

            If ProporcionActual > ProporcionOriginal Then

               ' The box is too tall, so its width becomes height / (Alto/Ancho) around the old
               ' centre. For example, on an 800 x 600 canvas, a box 1 wide and 2 tall (2.0 > 0.75)
               ' becomes 2.667 wide.
               Dim NuevoAlto As Double = NuevaY2 - NuevaY1

               Dim NuevoAncho As Double = NuevoAlto / ProporcionOriginal

               Dim XCentral As Double = (NuevaX2 + NuevaX1) / 2

               NuevaX2 = XCentral - (NuevoAncho / 2)
               NuevaX1 = XCentral + (NuevoAncho / 2)

               '      Si NuevaAltura es mayor que NuevaAnchura, sabiendo que ProporcionActual es mayor que ProporcionOriginal.
               '      NuevaY2 - NuevaY1 es mucho más grande que NuevaX2 - NuevaX1.
               '      El nuevo rectángulo de selección tiene que estar estirado horizontalmente.
               '      Estamos en el caso 1.

            ElseIf ProporcionActual < ProporcionOriginal Then


               '      En el caso 2. se hace la fórmula inversa de nueva anchura.

               Dim NuevaAltura As Double

               ' The box is too wide, so its height becomes the width times Alto/Ancho. Example:
               ' on an 800 x 600 canvas, a box 2 wide and 1 tall has ProporcionActual 0.5 < 0.75, so its
               ' height becomes 1.5 around the old centre.
               NuevaAltura = (NuevaX1 - NuevaX2) * ProporcionOriginal

               Dim YCentral As Double = (NuevaY1 + NuevaY2) / 2

               NuevaY1 = YCentral - (NuevaAltura / 2)
               NuevaY2 = YCentral + (NuevaAltura / 2)


            End If

            '   1 Buscar las coordenadas centrales para mostrarlas en el título del formulario y 
            '      para utilizar los valores en el movimiento de rotación.
            CoordenadasCentralesSeleccion = Rotar(NuevaX1 - ((NuevaX1 - NuevaX2) / 2), NuevaY2 - ((NuevaY2 - NuevaY1) / 2), _Parametros.Rotacion)

            ' Shift alone sets the rotation centre to the drag origin X0, Y0, mapped to the plane
            ' like the pointer.
            If My.Computer.Keyboard.ShiftKeyDown AndAlso (Not My.Computer.Keyboard.CtrlKeyDown And Not My.Computer.Keyboard.AltKeyDown) Then

               CoordenadasCentralesRotacion = Rotar(_Parametros.FXmin + (((_Parametros.FXmax - _Parametros.FXmin) / MBLienzo.Width) * X0), _Parametros.FYmax - (((_Parametros.FYmax - _Parametros.FYmin) / MBLienzo.Height) * Y0), _Parametros.Rotacion)

            ElseIf My.Computer.Keyboard.CtrlKeyDown AndAlso (Not My.Computer.Keyboard.ShiftKeyDown And Not My.Computer.Keyboard.AltKeyDown) Then

               ' Ctrl alone sets the rotation centre to the canvas middle: half the width in
               ' pixels times FactorX is half the plane span. With any other key mix,
               ' CoordenadasCentralesRotacion keeps its earlier value.
               CoordenadasCentralesRotacion = Rotar(_Parametros.FXmin + (((_Parametros.FXmax - _Parametros.FXmin) / MBLienzo.Width) * MBLienzo.Width / 2), _Parametros.FYmax - (((_Parametros.FYmax - _Parametros.FYmin) / MBLienzo.Height) * MBLienzo.Height / 2), _Parametros.Rotacion)

            End If


            '   2 Actualizar la selección asignando valores a Rectangulo.
            '      El repintado del rectángulo de selección parte de asignar una nueva ubicación y un nuevo tamaño a la propiedad Rectangulo del formulario
            Rectangulo.Location = New Point(SelX1, SelY1)
            ' This raw rectangle is the default. Several branches below reshape or move it before
            ' it is drawn.
            Rectangulo.Size = New Size(SelX2 - SelX1, SelY2 - SelY1)

            GRMBOperaciones.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            ' Each move starts by drawing MBLienzo over the overlay, which erases everything drawn
            ' on the previous move.
            GRMBOperaciones.DrawImage(MBLienzo, 0, 0)

            ' Left with Shift alone draws a measuring line from the origin to the pointer. The
            ' title shows the pixel offset, so X0 100 and X2 130 with Y0 50 and Y2 40 read "x+30
            ' y-10 (px)".
            If ((e.Button = Windows.Forms.MouseButtons.Left) And (My.Computer.Keyboard.ShiftKeyDown AndAlso (Not My.Computer.Keyboard.CtrlKeyDown And Not My.Computer.Keyboard.AltKeyDown))) Then

               Text = "x" & If(X2 - X0 >= 0, "+", "") & CStr(X2 - X0) & " y" & If(Y2 - Y0 >= 0, "+", "") & CStr(Y2 - Y0) & " (px)"

               GRMBOperaciones.DrawLine(Pens.White, X0, Y0, X2, Y2)
               ' A solid white line under the dashed pen keeps the line visible on any background,
               ' because the dash gaps show white.
               GRMBOperaciones.DrawLine(LapizAzulDiscontinuoPersonalizado, X0, Y0, X2, Y2)

               ' The marker image is centred on the drag origin.
               RectanguloUbicacionVisorEspecial = New Rectangle(New Point(X0 - (MapaDeBitsVisorEspecialAzul.Width / 2),
                                                       Y0 - (MapaDeBitsVisorEspecialAzul.Height / 2)),
                                       MapaDeBitsVisorEspecialAzul.Size)
               GRMBOperaciones.DrawImage(MapaDeBitsVisorEspecialAzul, RectanguloUbicacionVisorEspecial)

               GRMBOperaciones.DrawEllipse(Pens.White, RectanguloUbicacionVisorEspecial)

            ElseIf ((e.Button = Windows.Forms.MouseButtons.Left) And (My.Computer.Keyboard.CtrlKeyDown AndAlso (Not My.Computer.Keyboard.ShiftKeyDown And Not My.Computer.Keyboard.AltKeyDown))) Then


               ' Left with Ctrl alone previews a pan: the overlay is cleared to black and the
               ' canvas is redrawn shifted by the drag offset, with an outline.
               Text = "x" & If(X2 - X0 >= 0, "+", "") & CStr(X2 - X0) & " y" & If(Y2 - Y0 >= 0, "+", "") & CStr(Y2 - Y0) & " (px)"

               GRMBOperaciones.Clear(Color.Black)
               GRMBOperaciones.DrawImage(MBLienzo, X2 - X0, Y2 - Y0)

               GRMBOperaciones.DrawRectangle(Pens.White, X2 - X0, Y2 - Y0, MBLienzo.Width, MBLienzo.Height)
               GRMBOperaciones.DrawRectangle(LapizAzulDiscontinuo, X2 - X0, Y2 - Y0, MBLienzo.Width, MBLienzo.Height)

            ElseIf (e.Button = Windows.Forms.MouseButtons.Right And ((My.Computer.Keyboard.CtrlKeyDown AndAlso (Not My.Computer.Keyboard.ShiftKeyDown And Not My.Computer.Keyboard.AltKeyDown)) Or (My.Computer.Keyboard.ShiftKeyDown AndAlso (Not My.Computer.Keyboard.CtrlKeyDown And Not My.Computer.Keyboard.AltKeyDown)))) Then

               ' The rotation preview is offered only for algorithms that EsAlgoritmoConRotacion
               ' accepts. Otherwise the cursor shows that the gesture is not available.
               If EsAlgoritmoConRotacion(_Parametros.Algoritmo) Then

                  Dim ValorGrados As Double
                  ' In SinBarreras mode the virtual pointer can travel far, so four pixels make
                  ' one degree there instead of one. With an offset of 1000 pixels this gives 250
                  ' degrees, whereas without that mode the result is clamped to 360.
                  Dim PixelesPorGrado As Integer = If(SinBarreras = True, 4, 1)

                  If (X2 - X0) / PixelesPorGrado > 0 Then

                     ' The division gives a Double, so SinBarreras can produce fractional angles
                     ' such as 1001/4 = 250.25. The result is clamped to plus or minus 360.
                     ValorGrados = Math.Min((X2 - X0) / PixelesPorGrado, 360)

                  ElseIf (X2 - X0) / PixelesPorGrado < 0 Then

                     ValorGrados = Math.Max((X2 - X0) / PixelesPorGrado, -360)

                  Else

                     ValorGrados = 0

                  End If

                  ' In SinBarreras mode the title formats the angle through Comun.FormateaNumero
                  ' with 2 as its second argument. Otherwise it uses plain ToString. The angle is
                  ' followed by the rotation centre.
                  Text = If(SinBarreras = True, Comun.FormateaNumero(ValorGrados, 2, False), ValorGrados.ToString) & "º " & ComplejoToString(CoordenadasCentralesRotacion, Comun.CIMostrar)

                  ' A pan cursor appears once the angle reaches either limit, and a
                  ' horizontal-move cursor is shown in between.
                  PBLienzo.Cursor = If(ValorGrados = 360, Cursors.PanWest, If(ValorGrados = -360, Cursors.PanEast, Cursors.NoMoveHoriz))

                  ' The marker sits at the drag origin for Shift and at the canvas centre for
                  ' Ctrl, matching the rotation centres chosen above.
                  If My.Computer.Keyboard.ShiftKeyDown Then

                     RectanguloUbicacionVisorEspecial = New Rectangle(New Point(X0 - (MapaDeBitsVisorEspecialAzul.Width / 2),
                                                       Y0 - (MapaDeBitsVisorEspecialAzul.Height / 2)),
                                       MapaDeBitsVisorEspecialAzul.Size)

                  ElseIf My.Computer.Keyboard.CtrlKeyDown Then

                     RectanguloUbicacionVisorEspecial = New Rectangle(New Point((MBLienzo.Width / 2) - (MapaDeBitsVisorEspecialAzul.Width / 2),
                                                       (MBLienzo.Height / 2) - (MapaDeBitsVisorEspecialAzul.Height / 2)),
                                       MapaDeBitsVisorEspecialAzul.Size)

                  End If

                  '   Hay que calcular las coordenadas del punto con la cota orientación y el ángulo de rotación.

                  Dim R1 As Numerics.Complex = Rotar(0, 0, -ValorGrados * (Math.PI / 180),
                                                     RectanguloUbicacionVisorEspecial.Location.X + RectanguloUbicacionVisorEspecial.Width / 2,
                                                     RectanguloUbicacionVisorEspecial.Location.Y + RectanguloUbicacionVisorEspecial.Height / 2)

                  ' Each canvas corner is passed to the five-argument Rotar with the angle negated
                  ' and converted to radians, plus the marker's centre. The four results outline
                  ' the rotated frame.
                  Dim R2 As Numerics.Complex = Rotar(MBLienzo.Width, 0, -ValorGrados * (Math.PI / 180),
                                                     RectanguloUbicacionVisorEspecial.Location.X + RectanguloUbicacionVisorEspecial.Width / 2,
                                                     RectanguloUbicacionVisorEspecial.Location.Y + RectanguloUbicacionVisorEspecial.Height / 2)

                  Dim R3 As Numerics.Complex = Rotar(MBLienzo.Width, MBLienzo.Height, -ValorGrados * (Math.PI / 180),
                                                     RectanguloUbicacionVisorEspecial.Location.X + RectanguloUbicacionVisorEspecial.Width / 2,
                                                     RectanguloUbicacionVisorEspecial.Location.Y + RectanguloUbicacionVisorEspecial.Height / 2)

                  Dim R4 As Numerics.Complex = Rotar(0, MBLienzo.Height, -ValorGrados * (Math.PI / 180),
                                                     RectanguloUbicacionVisorEspecial.Location.X + RectanguloUbicacionVisorEspecial.Width / 2,
                                                     RectanguloUbicacionVisorEspecial.Location.Y + RectanguloUbicacionVisorEspecial.Height / 2)

                  ' The complex results become points through implicit Double to Integer
                  ' conversion, which rounds each coordinate.
                  Dim myPoints() As Point = {New Point(R1.Real, R1.Imaginary),
                                             New Point(R2.Real, R2.Imaginary),
                                             New Point(R3.Real, R3.Imaginary),
                                             New Point(R4.Real, R4.Imaginary)}

                  ' The old image and Graphics are kept so they can be released after the
                  ' replacement exists. The old image is not released when it is MBLienzo itself.
                  Dim MBAnterior As Image = MBOperaciones
                  Dim GRAnterior As Graphics = GRMBOperaciones

                  If My.Computer.Keyboard.ShiftKeyDown Then
                     ' With Shift, RotaImagen receives the drag origin as a pivot. Otherwise it is
                     ' called without one.
                     MBOperaciones = Imagenes.RotaImagen(MBLienzo, ValorGrados, New Point(X0, Y0))
                  Else
                     MBOperaciones = Imagenes.RotaImagen(MBLienzo, ValorGrados)
                  End If

                  ' The new Graphics is created before the old one is disposed, so GRMBOperaciones
                  ' is never left pointing at a released object.
                  GRMBOperaciones = Graphics.FromImage(MBOperaciones)
                  GRAnterior.Dispose()
                  If MBAnterior IsNot MBLienzo Then MBAnterior.Dispose()
                  GRMBOperaciones.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

                  GRMBOperaciones.DrawPolygon(Pens.White, myPoints)
                  GRMBOperaciones.DrawPolygon(LapizAzulDiscontinuoPersonalizado, myPoints)

                  GRMBOperaciones.DrawImage(MapaDeBitsVisorEspecialAzul, RectanguloUbicacionVisorEspecial)

                  GRMBOperaciones.DrawEllipse(Pens.White, RectanguloUbicacionVisorEspecial)

               Else

                  PBLienzo.Cursor = Cursors.No


               End If

            ElseIf e.Button = Windows.Forms.MouseButtons.Left Then

               ' A plain left drag shows the zoom-in cursor and, by default, keeps the raw
               ' selection rectangle.
               Me.Cursor = Comun.CursorZoomIn

               If My.Computer.Keyboard.AltKeyDown() And My.Computer.Keyboard.CtrlKeyDown() AndAlso Not My.Computer.Keyboard.ShiftKeyDown Then

                  ' Alt+Ctrl keeps the canvas aspect centred on the origin. On an 800 x 600
                  ' canvas, a 101-pixel width gives a height of 75.75, which rounds to 76. The
                  ' width is then made even (102) so the rectangle halves exactly around X0.
                  Rectangulo.Size = New Size(SelX2 - SelX1, (SelX2 - SelX1) / (MBLienzo.Width / MBLienzo.Height))
                  If Rectangulo.Width Mod 2 <> 0 Then Rectangulo.Width += 1
                  If Rectangulo.Height Mod 2 <> 0 Then Rectangulo.Height += 1
                  Rectangulo.Location = New Point(X0 - (Rectangulo.Size.Width / 2), Y0 - (Rectangulo.Size.Height / 2))

                  Text = ComplejoToString(CoordenadasCentralesSeleccion, Comun.CIMostrar)

               ElseIf My.Computer.Keyboard.AltKeyDown() AndAlso (Not My.Computer.Keyboard.ShiftKeyDown And Not My.Computer.Keyboard.CtrlKeyDown) Then

                  ' Alt alone caps the width at the canvas width, keeps the canvas aspect and
                  ' centres the box on the canvas, while the title shows the current view centre.
                  Rectangulo.Size = New Size(Math.Min(SelX2 - SelX1, MBLienzo.Width), Math.Min(SelX2 - SelX1, MBLienzo.Width) / (MBLienzo.Width / MBLienzo.Height))

                  ' Matching the rectangle's parity to the canvas lets it centre on whole pixels.
                  ' For example, an 801-pixel canvas turns a 200-pixel width into 201.
                  If MBLienzo.Width Mod 2 <> 0 And Rectangulo.Width Mod 2 = 0 Then
                     Rectangulo.Width += 1
                  ElseIf MBLienzo.Width Mod 2 = 0 And Rectangulo.Width Mod 2 <> 0 Then
                     Rectangulo.Width -= 1
                  End If

                  If MBLienzo.Height Mod 2 <> 0 And Rectangulo.Height Mod 2 = 0 Then
                     Rectangulo.Height += 1
                  ElseIf MBLienzo.Height Mod 2 = 0 And Rectangulo.Height Mod 2 <> 0 Then
                     Rectangulo.Height -= 1
                  End If

                  Rectangulo.Location = New Point((MBLienzo.Width / 2) - (Rectangulo.Size.Width / 2),
                                                                  (MBLienzo.Height / 2) - (Rectangulo.Size.Height / 2))

                  Text = ComplejoToString(New Numerics.Complex(_Parametros.FXmin + ((_Parametros.FXmax - _Parametros.FXmin) / 2), _Parametros.FYmax - ((_Parametros.FYmax - _Parametros.FYmin) / 2)), Comun.CIMostrar)

               Else

                  '      1 Mover la ubicación del rectángulo al punto de inicio de la selección.
                  Rectangulo.Location = New Point(SelX1, SelY1)

                  '      2 Dar al tamaño las proporciones que tenga el rectángulo de selección.
                  Rectangulo.Size = New Size(SelX2 - SelX1, SelY2 - SelY1)

                  '      3 Mostrar el punto central que tendría la selección en el título del formulario.
                  Text = ComplejoToString(CoordenadasCentralesSeleccion, Comun.CIMostrar)

               End If

               ' The white underlay then the dashed green pen follow the same two-pass outline
               ' used elsewhere.
               GRMBOperaciones.DrawRectangle(Pens.White, Rectangulo)
               GRMBOperaciones.DrawRectangle(LapizVerdeDiscontinuo, Rectangulo)

               ' The centre marker is drawn only when the box exceeds 10 pixels each way, so it
               ' does not cover a tiny selection.
               If Rectangulo.Width > 10 And Rectangulo.Height > 10 Then

                  '      Ubicación del visor del punto central en la selección.
                  RectanguloUbicacionVisor = New Rectangle(New Point((Rectangulo.X + (Rectangulo.Width / 2)) - (MapaDeBitsVisorVerde.Width / 2),
                                                          (Rectangulo.Y + (Rectangulo.Height / 2)) - (MapaDeBitsVisorVerde.Height / 2)),
                                                          MapaDeBitsVisorVerde.Size)

                  '      Gráfico del visor del punto central.
                  GRMBOperaciones.DrawImage(MapaDeBitsVisorVerde, RectanguloUbicacionVisor)
                  GRMBOperaciones.DrawEllipse(Pens.White, RectanguloUbicacionVisor)

               End If

            ElseIf e.Button = Windows.Forms.MouseButtons.Right Then

               ' The right-button branches mirror the left ones with the zoom-out cursor and red
               ' pen and marker.
               Me.Cursor = Comun.CursorZoomOut

               '   Para conservar la proporción dimensional del rectángulo.
               If My.Computer.Keyboard.AltKeyDown() And My.Computer.Keyboard.CtrlKeyDown() AndAlso Not My.Computer.Keyboard.ShiftKeyDown Then

                  ' Same aspect and even-size rule as the left Alt+Ctrl case, centred on the drag
                  ' origin.
                  Rectangulo.Size = New Size(SelX2 - SelX1, (SelX2 - SelX1) / (MBLienzo.Width / MBLienzo.Height))
                  If Rectangulo.Width Mod 2 <> 0 Then Rectangulo.Width += 1
                  If Rectangulo.Height Mod 2 <> 0 Then Rectangulo.Height += 1
                  Rectangulo.Location = New Point(X0 - (Rectangulo.Size.Width / 2), Y0 - (Rectangulo.Size.Height / 2))

                  Text = ComplejoToString(CoordenadasCentralesSeleccion, Comun.CIMostrar)

               ElseIf My.Computer.Keyboard.AltKeyDown() AndAlso (Not My.Computer.Keyboard.ShiftKeyDown And Not My.Computer.Keyboard.CtrlKeyDown) Then

                  ' Same capped, parity-matched, canvas-centred rectangle as the left Alt case.
                  Rectangulo.Size = New Size(Math.Min(SelX2 - SelX1, MBLienzo.Width), Math.Min(SelX2 - SelX1, MBLienzo.Width) / (MBLienzo.Width / MBLienzo.Height))

                  If MBLienzo.Width Mod 2 <> 0 And Rectangulo.Width Mod 2 = 0 Then
                     Rectangulo.Width += 1
                  ElseIf MBLienzo.Width Mod 2 = 0 And Rectangulo.Width Mod 2 <> 0 Then
                     Rectangulo.Width -= 1
                  End If

                  If MBLienzo.Height Mod 2 <> 0 And Rectangulo.Height Mod 2 = 0 Then
                     Rectangulo.Height += 1
                  ElseIf MBLienzo.Height Mod 2 = 0 And Rectangulo.Height Mod 2 <> 0 Then
                     Rectangulo.Height -= 1
                  End If

                  Rectangulo.Location = New Point((MBLienzo.Width / 2) - (Rectangulo.Size.Width / 2),
                                                                  (MBLienzo.Height / 2) - (Rectangulo.Size.Height / 2))

                  Text = ComplejoToString(New Numerics.Complex(_Parametros.FXmin + ((_Parametros.FXmax - _Parametros.FXmin) / 2), _Parametros.FYmax - ((_Parametros.FYmax - _Parametros.FYmin) / 2)), Comun.CIMostrar)

               Else


                  '      1 Mover la ubicación del rectángulo al punto de inicio de la selección.
                  Rectangulo.Location = New Point(SelX1, SelY1)

                  '      2 Dar al tamaño las proporciones que tenga el rectángulo de selección.
                  Rectangulo.Size = New Size(SelX2 - SelX1, SelY2 - SelY1)

                  '      3 Mostrar el punto central que tendría la selección en el título del formulario.
                  Text = ComplejoToString(CoordenadasCentralesSeleccion, Comun.CIMostrar)

               End If

               ' The red dashed outline distinguishes zoom-out from the green zoom-in selection.
               GRMBOperaciones.DrawRectangle(Pens.White, Rectangulo)
               GRMBOperaciones.DrawRectangle(LapizRojoDiscontinuo, Rectangulo)

               If Rectangulo.Width > 10 And Rectangulo.Height > 10 Then

                  '  Ubicación del visor del punto central en la selección.
                  RectanguloUbicacionVisor = New Rectangle(New Point((Rectangulo.X + (Rectangulo.Width / 2)) - (MapaDeBitsVisorRojo.Width / 2),
                                                          (Rectangulo.Y + (Rectangulo.Height / 2)) - (MapaDeBitsVisorRojo.Height / 2)),
                                                          MapaDeBitsVisorRojo.Size)

                  '  Gráfico del visor del punto central.
                  GRMBOperaciones.DrawImage(MapaDeBitsVisorRojo, RectanguloUbicacionVisor)
                  GRMBOperaciones.DrawEllipse(Pens.White, RectanguloUbicacionVisor)

               End If


            ElseIf e.Button = Windows.Forms.MouseButtons.Middle Then

               ' A middle drag only recentres the view, so it shows the centring cursor and the
               ' selection's centre in the title.
               Me.Cursor = Comun.CursorCentrado

               Text = ComplejoToString(CoordenadasCentralesSeleccion, Comun.CIMostrar)

               ' Amber uses a black underlay instead of white.
               GRMBOperaciones.DrawRectangle(Pens.Black, Rectangulo)
               GRMBOperaciones.DrawRectangle(LapizAmbarDiscontinuo, Rectangulo)

               ' As with the other colours, the marker needs more than 10 pixels each way.
               If Rectangulo.Width > 10 And Rectangulo.Height > 10 Then

                  RectanguloUbicacionVisor = New Rectangle(New Point((Rectangulo.X + (Rectangulo.Width / 2)) - (MapaDeBitsVisorAmbar.Width / 2),
                                                                     (Rectangulo.Y + (Rectangulo.Height / 2)) - (MapaDeBitsVisorAmbar.Height / 2)),
                                                                     MapaDeBitsVisorAmbar.Size)
                  GRMBOperaciones.DrawImage(MapaDeBitsVisorAmbar, RectanguloUbicacionVisor)
                  GRMBOperaciones.DrawEllipse(Pens.White, RectanguloUbicacionVisor)

               End If

            End If

            '   Dibujar las guías para el encuadre.
            If MostrarGuiasMedios OrElse MostrarGuiasTercios OrElse MostrarGuiasAureasR OrElse MostrarGuiasAureasL OrElse MostrarGuiasCirculoMaximo OrElse MostrarGuiasCirculoTercio Then
               ' Framing guides are drawn last so they sit over the selection graphics.
               DibujaGuiasEncuadre()
            End If

            ' The overlay becomes the visible image only after all drawing for this move is done.
            PBLienzo.Image = MBOperaciones

         End If

      End If

   End Sub

   Private Sub PBLienzo_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBLienzo.MouseHover

      ' Without a canvas bitmap there is nothing to copy, so hovering does nothing.
      If IsNothing(MBLienzo) Then Exit Sub

      ' A fresh copy of the canvas replaces any overlay left on screen from earlier drawing.
      MuestraCopiaLienzo()

      If MostrarGuiasMedios OrElse MostrarGuiasTercios OrElse MostrarGuiasAureasR OrElse MostrarGuiasAureasL OrElse MostrarGuiasCirculoMaximo OrElse MostrarGuiasCirculoTercio Then
         DibujaGuiasEncuadre()
      End If

   End Sub

   ''' <summary>
   ''' Shows a fresh copy of MBLienzo in MBOperaciones, with GRMBOperaciones bound to it, and
   ''' releases the copy and Graphics it replaces.
   ''' </summary>
   Private Sub MuestraCopiaLienzo()
      ' The previous image is held until the PictureBox shows the new copy, so the control never
      ' displays a disposed bitmap.
      Dim Anterior As Image = MBOperaciones
      ' The null-conditional call covers the first use, when no Graphics exists yet.
      GRMBOperaciones?.Dispose()
      MBOperaciones = New Bitmap(MBLienzo)
      GRMBOperaciones = Graphics.FromImage(MBOperaciones)
      PBLienzo.Image = MBOperaciones
      ' MBLienzo is never disposed here even if the overlay pointed at it, because it remains the
      ' source for later copies.
      If Anterior IsNot Nothing AndAlso Anterior IsNot MBLienzo Then Anterior.Dispose()
   End Sub

#End Region

End Class
