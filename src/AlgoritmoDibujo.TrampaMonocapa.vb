Imports System.Drawing
Imports System.Numerics

Partial Friend Class AlgoritmoDibujo
   Implements IDisposable

   ''' <summary>
   ''' X holds the palette position for the trapped point, or the default chosen from Uso when the
   ''' point is outside the shape. Only the pattern case sets Y.
   ''' </summary>
   Friend Function CompruebaTrampaMonocapa(Coordenadas As Numerics.Complex, Uso As Enumeraciones.UsoTrampa) As PointF     '*************************************************************************
      '*                                                                       *
      '* Comprueba si una coordenada dada está atrapada dentro de una forma   *
      '* geométrica. Al final del analisis genera una posible lista de        *
      '* parámetros para refinar, como margen, tamaño, etc..                  *
      '*                                                                       *
      '*************************************************************************

      'Variables
      Dim Trampa As Trampa, Margen, d As Double, Boundary As Double,
          Escala As Double, DistanciaColor As Double, Segmentos As Double, RepartosColor As Double

      ' Every branch of the Uso selection below overwrites this, so the starting value never
      ' reaches the caller.
      Dim Resultado As PointF = New PointF(-1, 0)

      Select Case Uso

         ' For distance colouring, a point outside the shape gets the last palette entry instead
         ' of -1, so callers cannot use X = -1 to detect a miss in this use.
         Case Enumeraciones.UsoTrampa.DISTANCIA
            With Parametros.FormaColoracionDistancia

               ' Only slot 0 of each parameter array is read.
               Trampa = .Trampas(0)
               Margen = .MargenesMinimos(0)
               Segmentos = .Segmentos(0)
               RepartosColor = .RepartosColor(0)
               ' Escala is used only by the superformula case.
               Escala = .EscalasEfectivasSF(0)
               'Establece valor por defecto.
               Resultado.X = Trampa.Paleta.Longitud - 1
               Resultado.Y = 0

            End With

         ' X = -1 marks a point that is not trapped.
         Case Enumeraciones.UsoTrampa.ESCAPE
            With Parametros.FormaRadioEscape

               Trampa = .Trampas(0)
               Margen = .MargenesMinimos(0)
               Segmentos = .Segmentos(0)
               RepartosColor = .RepartosColor(0)
               Escala = .EscalasEfectivasSF(0)
               'Establece valor por defecto.
               Resultado.X = -1
               Resultado.Y = 0

            End With

         Case Else
            ' Every use other than DISTANCIA and ESCAPE reads the orbital trap settings.
            With Parametros.TrampaOrbital

               Trampa = .Trampas(0)
               Margen = .MargenesMinimos(0)
               Segmentos = .Segmentos(0)
               RepartosColor = .RepartosColor(0)
               Escala = .EscalasEfectivasSF(0)
               'Establece valor por defecto.
               Resultado.X = -1
               Resultado.Y = 0

            End With

      End Select

      'Rota las coordenadas compensando su desplazamiento antes. Al final del Algoritmo de dibujo
      'hay un proceso inverso para devolver el resultado a su sitio.
      Coordenadas = Coordenadas.Rotar((Trampa.Rotacion * (Math.PI / 180)), Trampa.Desplazamiento)

      ' Each case below writes only Resultado.X. A type not listed keeps the default chosen from
      ' Uso.
      Select Case Trampa.Tipo   'Algoritmos para estudiar las coordenadas.

         Case Enumeraciones.AlgoritmoTrampaOrbital.SUPERFORMULA 'Forma de superfórmula de Gielis. No posee exterior, interior ni margen, tan solo límites.
            Dim Angulo_SF As Double, Mag_X As Double, Mag_Y As Double, RT As Double, Iterador As Numerics.Complex, Boundary_Final As Double,
                CoordsFinales As Numerics.Complex, PuntoEnLimites, DistAPuntoL As Double


            ' The angle is taken around the trap centre, after the rotation above.
            Angulo_SF = (Coordenadas - Trampa.Desplazamiento).Phase

            Mag_X = Math.Pow(Math.Abs(Math.Cos(Trampa.FormulaSF.M1 * Angulo_SF / 4) / Trampa.FormulaSF.A), Trampa.FormulaSF.N2)
            Mag_Y = Math.Pow(Math.Abs(Math.Sin(Trampa.FormulaSF.M2 * Angulo_SF / 4) / Trampa.FormulaSF.B), Trampa.FormulaSF.N3)
            ' This is the inverse of the Gielis radius r(phi) = (|cos(m1*phi/4)/a|^n2 +
            ' |sin(m2*phi/4)/b|^n3)^(-1/n1), divided by Escala, so 1 / RT below is Escala *
            ' r(phi), the distance from the centre to the outline at this angle.
            RT = Math.Pow(Mag_X + Mag_Y, 1 / Trampa.FormulaSF.N1) / Escala 'Radio para obtener las coordenadas X,Y en los límites de la forma.

            'Obtiene coordenadas X,Y del borde de la forma desde su centro. Mucho más económico que usar boundary en una SF.
            Iterador = New Numerics.Complex()
            ' When RT is 0 the outline point stays at the origin, PuntoEnLimites is 0 and only the
            ' centre itself can pass the tests below.
            If RT <> 0 Then Iterador = New Numerics.Complex(Math.Cos(Angulo_SF) / RT, Math.Sin(Angulo_SF) / RT)

            DistAPuntoL = (Coordenadas - Trampa.Desplazamiento).Magnitude
            CoordsFinales = Iterador
            PuntoEnLimites = CoordsFinales.Magnitude
            ' With Anular equal to 1 the whole inside is coloured, and the incoming Escala is
            ' replaced by a palette scale, so the parameter value is not used in this branch.
            If Trampa.FormulaSF.Anular = 1 Then  'Color estático o "plano".
               Escala = (Trampa.Paleta.Longitud - 1) / PuntoEnLimites 'Escala del algoritmo.

               'Buscamos la coordenada X dentro de la forma.
               If DistAPuntoL <= PuntoEnLimites Then
                  ' X runs from 1 at the centre to Longitud on the outline. Example: Longitud 256,
                  ' outline at 2, point at 1 gives Escala 127.5 and X = 256 - 1 * 127.5 = 128.5.
                  Resultado.X = Trampa.Paleta.Longitud - ((PuntoEnLimites - DistAPuntoL) * Escala)
               End If

            Else    'Color interpolado y degradado pero no plano. Se limita con el valor Anular.
               ' Here the incoming Escala is still the parameter value and, times Anular, gives
               ' the width of the coloured band just inside the outline.
               Boundary = Escala * Trampa.FormulaSF.Anular 'Grosor del borde.
               Boundary_Final = (Trampa.Paleta.Longitud - 1) / Boundary 'Escala final del degradado.

               'Establece el degradado en formato de coloreado desde los límites.
               If DistAPuntoL <= PuntoEnLimites AndAlso DistAPuntoL >= PuntoEnLimites - Boundary Then
                  ' Only the band from PuntoEnLimites - Boundary up to the outline is coloured,
                  ' going from 1 at its inner edge to Longitud on the outline. Example: Longitud
                  ' 256, band 0.5, outline at 2, point at 1.75 gives Boundary_Final 510 and X =
                  ' 256 - 0.25 * 510 = 128.5.
                  Resultado.X = Trampa.Paleta.Longitud - ((PuntoEnLimites - DistAPuntoL) * Boundary_Final)
               End If

            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.HORIZONTAL  'Horizontal.
            ' X is 0 on the line through the centre and grows linearly with distance. Example: d =
            ' 0.05 with RepartosColor 1000 gives 50.
            d = Math.Abs(Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary)

            If d <= Trampa.Radio Then
               Resultado.X = d * RepartosColor
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.VERTICAL    'Vertical.
            d = Math.Abs(Coordenadas.Real - Trampa.Desplazamiento.Real)

            'Establece la coloración.
            If d <= Trampa.Radio Then
               Resultado.X = d * RepartosColor
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.CRUZ     'Cruz.
            Dim dx, dy As Double

            dx = Math.Abs(Coordenadas.Real - Trampa.Desplazamiento.Real)
            dy = Math.Abs(Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary)

            'Establece la coloración.
            If dx <= Trampa.Radio OrElse dy <= Trampa.Radio Then
               ' The point is trapped when it is near either axis line, and the colour comes from
               ' the nearer of the two.
               Resultado.X = (Math.Min(dx, dy)) * RepartosColor
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.MINICRUZ     'Mini cruz.
            Dim dx, dy As Double

            dx = Math.Abs(Coordenadas.Real - Trampa.Desplazamiento.Real)
            ' Each arm is Radio / 8 wide on one side of the axis and Radio long, so the cross
            ' stops at Radio instead of spanning the plane like CRUZ.
            dy = Math.Abs(Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary)

            'Establece la coloración.
            If (dx <= Trampa.Radio / 8 AndAlso dy <= Trampa.Radio) OrElse
               (dx <= Trampa.Radio AndAlso dy <= Trampa.Radio / 8) Then
               Resultado.X = (Math.Min(dx, dy)) * RepartosColor
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.DIAGONALA ' Diagonal A.
            ' |x - y| is sqrt(2) times the perpendicular distance to the line y = x, so the band
            ' reaches only Radio / sqrt(2) from that diagonal.
            d = Math.Abs((Coordenadas - Trampa.Desplazamiento).Real - (Coordenadas - Trampa.Desplazamiento).Imaginary)

            'Establece la coloración.
            If d <= Trampa.Radio Then
               Resultado.X = d * RepartosColor
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.DIAGONALB ' Diagonal B.
            ' Same measure for the line y = -x, with the same sqrt(2) factor.
            d = Math.Abs((Coordenadas - Trampa.Desplazamiento).Real + (Coordenadas - Trampa.Desplazamiento).Imaginary)

            'Establece la coloración.
            If d <= Trampa.Radio Then
               Resultado.X = d * RepartosColor
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.ASPA
            ' ||x| - |y|| is zero on both diagonals, giving an X-shaped band whose arms reach
            ' Radio / sqrt(2) from each diagonal and extend without limit.
            d = Math.Abs(Math.Abs((Coordenadas - Trampa.Desplazamiento).Real) - Math.Abs((Coordenadas - Trampa.Desplazamiento).Imaginary))

            'Establece la coloración.
            If d <= Trampa.Radio Then
               Resultado.X = d * RepartosColor
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.MINIASPA
            d = Math.Abs(Math.Abs((Coordenadas - Trampa.Desplazamiento).Real) - Math.Abs((Coordenadas - Trampa.Desplazamiento).Imaginary))

            'Establece la coloración.
            If d <= Trampa.Radio / 8 Then
               'Ajusta las coordenadas al origen de la trampa.
               If Math.Abs((Coordenadas - Trampa.Desplazamiento).Real) < Trampa.Radio Then
                  ' The Radio / 8 band is cut off at a square of half-side Radio around the
                  ' centre. The strict comparisons leave the square's edge itself outside.
                  If Math.Abs((Coordenadas - Trampa.Desplazamiento).Imaginary) < Trampa.Radio Then
                     Resultado.X = d * RepartosColor
                  End If
               End If
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.CORAZON     'Corazón unitario.
            Dim D1, D2, D3, OffY, Offset As Double, Coraje1, Coraje2 As Double

            ' For Radio = 1 these give D1 = 1.075, D2 = 0.86, D3 = 0.9245 and OffY = 0.2. D3 is
            ' the Offset value that marks the heart's outline.
            D1 = (Trampa.Radio * 2.15) / 2
            D2 = D1 / 1.25
            D3 = D1 * D2
            OffY = (Trampa.Radio * 0.4) / 2 'OffY máximo = (Radio)*0.4.

            'Operaciones a realizar sobre el centro de las coordenadas.
            Coraje1 = (Math.Pow((Coordenadas.Real - Trampa.Desplazamiento.Real), 2))

            ' The vertical offset is shifted up by OffY and stretched by D1 / D2 = 1.25 before it
            ' enters the heart curve.
            Coraje2 = D1 * ((Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary) + OffY) / D2

            ' Offset is zero where the vertical term equals sqrt(D2 * |x|), for example at x = 0
            ' and y = -OffY. It grows away from that curve, and the point is inside while Offset
            ' stays below D3.
            Offset = Coraje1 + (Math.Pow((Coraje2 - Math.Sqrt(D2 * (Math.Abs(Coordenadas.Real - Trampa.Desplazamiento.Real)))), 2))
            'Fórmula final

            'Establece la coloración.
            If Offset < D3 Then
               ' X rises linearly from 0 at the zero of Offset to just under Longitud - 1 at the
               ' outline.
               Resultado.X = Offset * (Trampa.Paleta.Longitud - 1) / D3
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.CORAZONH    'Corazón unitario en formato anillo.
            Dim D1, D2, D3, OffY, Offset As Double, Coraje1, Coraje2 As Double

            D1 = (Trampa.Radio * 2.15) / 2
            D2 = D1 / 1.25
            D3 = D1 * D2

            OffY = (Trampa.Radio * 0.4) / 2 'OffY máximo = (Radio)*0.4.

            'Operaciones a realizar sobre el centro de las coordenadas.
            Coraje1 = (Math.Pow((Coordenadas.Real - Trampa.Desplazamiento.Real), 2))

            Coraje2 = D1 * ((Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary) + OffY) / D2

            Offset = Coraje1 + (Math.Pow((Coraje2 - Math.Sqrt(D2 * (Math.Abs(Coordenadas.Real - Trampa.Desplazamiento.Real)))), 2))

            ' Segmentos is overwritten with half of D3, so the Segmentos parameter has no effect
            ' on this shape. Only the outer ring, with Offset between D3 / 2 and D3, is coloured.
            Segmentos = D3 / 2

            'Establece la coloración.
            If Offset <= D3 AndAlso Offset >= D3 - Segmentos Then
               ' X goes from 0 at the ring's inner edge to Longitud - 1 at the outline.
               Resultado.X = (Offset - Segmentos) * (Trampa.Paleta.Longitud - 1) / Segmentos
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.CARDIOIDE  'Tipo cardioide.
            Dim Angle, Distancia, RadioBound, Desplazamiento_Y As Double
            Dim NPV As Numerics.Complex

            ' For Radio = 1, RadioBound is 0.765 and Desplazamiento_Y is -0.675, that is -0.675 *
            ' Radio, so the shape is shifted before the rotation below.
            RadioBound = (Trampa.Radio * 1.53) / 2
            Desplazamiento_Y = (RadioBound * -1.35) / 1.53

            NPV = New Numerics.Complex(Coordenadas.Real - Trampa.Desplazamiento.Real, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary + Desplazamiento_Y)
            NPV = NPV.Rotar(Math.PI / 2)

            Dim X = NPV.Real
            Dim Y = NPV.Imaginary

            Angle = Math.Atan2(Y, X)
            ' Subtracting pi moves the angle range from (-pi, pi] to (-2pi, 0], and since cos(a -
            ' pi) = -cos(a) the outline below becomes RadioBound * (1 - cos a). That puts the
            ' cusp, where the outline radius is zero, along the positive X direction of the
            ' rotated point and the widest part, 2 * RadioBound, opposite it.
            Angle -= Math.PI

            Distancia = Math.Sqrt((Math.Pow(X, 2)) + (Math.Pow(Y, 2)))

            'Obtiene las coordenadas exteriores de la forma usando su boundary. El desplazamiento
            'efectivo de las coordenadas en el eje Y es compensado en el punto de interés, al ser un boundary.
            Boundary = RadioBound * (1 + Math.Cos(Angle))

            'Usando boundary final, se obtiene el equivalente a un reparto Mandel en la forma.
            Dim Grado As Double = Distancia / Boundary

            ' At the origin atan2 gives 0, the outline is 0 and Grado is 0/0 = NaN, which fails
            ' this test, so the exact centre is never trapped. Example with Radio = 1 and a
            ' palette of 256: RadioBound = 0.765, the widest outline is 1.53, a point 0.765 out on
            ' that side gives Grado 0.5 and X = 127.5.
            If Grado <= 1 Then
               'Se establece la coloración.
               Resultado.X = Grado * (Trampa.Paleta.Longitud - 1)
            End If
         Case Enumeraciones.AlgoritmoTrampaOrbital.CARDIOIDEH 'Corazón unitario en formato anillo. Si, se usa el algoritmo de Cardioide para crearlo a partir de dos boundaries.
            Dim Angle, Distancia, RadioBound, Desplazamiento_Y, Boundary_Ext, Boundary_Int As Double
            Dim NPV As Numerics.Complex

            RadioBound = (Trampa.Radio * 1.53) / 2
            Desplazamiento_Y = (RadioBound * -1.35) / 1.53

            NPV = New Numerics.Complex(Coordenadas.Real - Trampa.Desplazamiento.Real, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary + Desplazamiento_Y)
            NPV = NPV.Rotar(Math.PI / 2)

            Dim X = NPV.Real
            Dim Y = NPV.Imaginary

            Angle = Math.Atan2(Y, X)
            Angle -= Math.PI

            Distancia = Math.Sqrt((Math.Pow(X, 2)) + (Math.Pow(Y, 2)))

            'Obtiene las coordenadas exteriores de la forma usando su boundary. El desplazamiento
            'efectivo de las coordenadas en el eje Y es compensado en el punto de interés, al ser un boundary.
            Boundary_Ext = RadioBound * (1 + Math.Cos(Angle))
            ' The inner outline is always half the outer one at every angle, so the ring's
            ' thickness shrinks to zero at the cusp.
            Boundary_Int = (RadioBound * (1 + Math.Cos(Angle))) / 2

            ' At the cusp both outlines are 0, so only a point at distance 0 passes and the ratio
            ' below is then 0/0 = NaN.
            If Distancia <= Boundary_Ext AndAlso Distancia >= Boundary_Int Then

               'Usando boundary interno y externo, se obtiene el equivalente un reparto Mandel en la forma.
               Dim Grado_Final = (Distancia - Boundary_Int) / (Boundary_Ext - Boundary_Int)

               'Se establece la coloración.
               Resultado.X = Grado_Final * (Trampa.Paleta.Longitud - 1)

            End If

         ' The star, polygon and capsule cases share one rule: a point counts only when d from
         ' FuncionesTrampa is at most 0 and at least Margen, so Margen must be 0 or below for
         ' anything to be trapped. With a positive RepartosColor, X starts at Longitud - 1 when d
         ' is 0 and grows by |d| * RepartosColor. Example: Longitud 256, d = -0.1, RepartosColor
         ' 500 gives X = 305.
         Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA02    'Estrella de 2 puntas.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Estrella(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA02)

            'Establece la coloración.
            If d <= 0 AndAlso d >= Margen Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         ' The H variants use Segmentos instead of Margen as the lower bound on d, so their band
         ' depth comes from a different parameter than the solid shapes. The colour formula is the
         ' same.
         Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA02H  'Estrella de 2 puntas en formato half.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Estrella(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA02H)

            'Establece la coloración.
            If d <= 0 AndAlso d >= Segmentos Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA03  'Estrella de 3 puntas.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Estrella(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA03)
            'Establece la coloración.
            If d <= 0 AndAlso d >= Margen Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA03H  'Estrella de 3 puntas en formato half.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Estrella(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA03H)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Segmentos Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA04  'Estrella de 4 puntas.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Estrella(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA04)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Margen Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA04H  'Estrella de 4 puntas en formato half.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Estrella(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA04H)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Segmentos Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05    'Estrella de 5 puntas.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Estrella(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Margen Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05H  'Estrella de 5 puntas en formato half.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Estrella(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05H)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Segmentos Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05Thick    'Estrella de 5 puntas 5 segmentos.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Estrella(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05Thick)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Margen Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05HThick  'Estrella de 5 puntas en formato half.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Estrella(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05HThick)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Segmentos Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05Slim  'Estrella de 5 puntas 5 segmentos.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Estrella(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05Slim)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Margen Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05HSlim  'Estrella de 5 puntas en formato half.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Estrella(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05HSlim)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Segmentos Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA06    'Estrella de 6 puntas.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Estrella(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA06)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Margen Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA06H  'Estrella de 6 puntas en formato half.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Estrella(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA06H)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Segmentos Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA07  'Estrella de 7 puntas.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Estrella(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA07)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Margen Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA07H  'Estrella de 7 puntas en formato half.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Estrella(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA07H)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Segmentos Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA08  'Estrella de 8 puntas.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Estrella(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA08)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Margen Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA08H  'Estrella de 8 puntas en formato half.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Estrella(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA08H)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Segmentos Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA09  'Estrella de 9 puntas.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Estrella(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA09)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Margen Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA09H  'Estrella de 9 puntas en formato half.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Estrella(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA09H)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Segmentos Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA10  'Estrella de 10 puntas.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Estrella(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA10)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Margen Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA10H  'Estrella de 10 puntas en formato half.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Estrella(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA10H)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Segmentos Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA11  'Estrella de 11 puntas.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Estrella(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA11)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Margen Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA11H  'Estrella de 11 puntas en formato half.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Estrella(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA11H)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Segmentos Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA12  'Estrella de 12 puntas.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Estrella(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA12)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Margen Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA12H  'Estrella de 12 puntas en formato half.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Estrella(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA12H)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Segmentos Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO03 'Triángulos equiláteros.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Poligono(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO03)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Margen Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO03H 'Triángulos equiláteros en formato half.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Poligono(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO03H)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Segmentos Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO05 'Pentágonoes equiláteros.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Poligono(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO05)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Margen Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO05H 'Pentágonos equiláteros en formato half.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Poligono(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO05H)

            'Establece la coloración.
            If d <= 0 AndAlso d >= Segmentos Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO06 'Hexágonos equiláteros.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Poligono(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO06)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Margen Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO06H 'Hexágonos equiláteros en formato half.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Poligono(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO06H)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Segmentos Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO07 'Heptágonos equiláteros.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Poligono(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO07)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Margen Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO07H 'Heptágonos equiláteros en formato half.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Poligono(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO07H)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Segmentos Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO08 'Octógonos equiláteros.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Poligono(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO08)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Margen Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO08H 'Octógonos equiláteros en formato half.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Poligono(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO08H)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Segmentos Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO09 'Nonágonos equiláteros.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Poligono(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO09)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Margen Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO09H 'Nonágonos equiláteros en formato half.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Poligono(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO09H)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Segmentos Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO10 'Decágonos equiláteros.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Poligono(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO10)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Margen Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO10H 'Decágonos equiláteros en formato half.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Poligono(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO10H)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Segmentos Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO11 'Undecágonos equiláteros.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Poligono(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO11)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Margen Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO11H 'Undecágonos equiláteros en formato half.

            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Poligono(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO11H)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Segmentos Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO12 'Dodecágonos equiláteros.

            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Poligono(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO12)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Margen Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO12H 'Dodecágonos equiláteros en formato half.

            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Poligono(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO12H)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Segmentos Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.CUADRADO   'Cuadrados.
            Dim Cuadrado As Double

            Cuadrado = Math.Abs(Coordenadas.Real - Trampa.Desplazamiento.Real)
            ' The larger of the two axis distances gives a square of half-side Radio.
            d = Math.Max(Cuadrado, Math.Abs(Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary))

            'Establece la coloración.
            If d <= Trampa.Radio Then
               Resultado.X = d * RepartosColor
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.HIPERCUBO ' Hipercubo.
            Dim Cuadrado As Double

            Cuadrado = Math.Abs(Coordenadas.Real - Trampa.Desplazamiento.Real)
            d = Math.Max(Cuadrado, Math.Abs(Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary))

            'Establece la coloración.
            If d <= Trampa.Radio AndAlso d >= Trampa.Radio - Segmentos Then
               Resultado.X = (d - Segmentos) * RepartosColor
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO075  'Rectángulo basado en el tamaño del 0.75 (fracción de 'radio').
            Dim alto, ancho, Medida As Double

            ' alto is measured along the real axis and ancho along the imaginary axis, so the
            ' half-extent Radio lies horizontally and Medida vertically.
            alto = Math.Abs(Coordenadas.Real - Trampa.Desplazamiento.Real)
            ancho = Math.Abs(Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary)
            Medida = Trampa.Radio * 0.75

            'Establece la coloración.
            If alto <= Trampa.Radio AndAlso ancho <= Medida Then
               ' The two ratios decide which edge the point is proportionally nearer to, which
               ' splits the rectangle along its corner diagonals. When ancho is 0 and alto is not,
               ' the division gives +Infinity and takes this branch. At the exact centre it gives
               ' 0/0 = NaN, which fails the comparison, so the Else branch runs and gives X = 0.
               If alto / ancho >= Trampa.Radio / Medida Then
                  Resultado.X = alto * RepartosColor
               Else
                  ' The short axis is scaled by (Longitud - 1) / Medida so that it reaches the
                  ' last palette entry at its own edge, while the long axis above uses
                  ' RepartosColor. Example: Radio 1, Medida 0.75, Longitud 256, ancho 0.375 gives
                  ' X = 127.5.
                  Resultado.X = ancho * ((Trampa.Paleta.Longitud - 1) / Medida)
               End If
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULOPHI  'Rectángulo basado en el tamaño del Phi (proporción áurea).
            Dim alto, ancho, Medida As Double

            alto = Math.Abs(Coordenadas.Real - Trampa.Desplazamiento.Real)
            ancho = Math.Abs(Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary)
            Medida = Trampa.Radio / Fibonacci.Phi

            'Establece la coloración.
            If alto <= Trampa.Radio AndAlso ancho <= Medida Then
               If alto / ancho >= Trampa.Radio / Medida Then
                  Resultado.X = alto * RepartosColor
               Else
                  Resultado.X = ancho * ((Trampa.Paleta.Longitud - 1) / Medida)
               End If
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO050  'Rectángulo basado en el tamaño del 0.5 (fracción de 'radio').
            Dim alto, ancho, Medida As Double

            alto = Math.Abs(Coordenadas.Real - Trampa.Desplazamiento.Real)
            ancho = Math.Abs(Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary)
            Medida = Trampa.Radio * 0.5

            'Establece la coloración.
            If alto <= Trampa.Radio AndAlso ancho <= Medida Then
               If alto / ancho >= Trampa.Radio / Medida Then
                  Resultado.X = alto * RepartosColor
               Else
                  Resultado.X = ancho * ((Trampa.Paleta.Longitud - 1) / Medida)
               End If
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO025  'Rectángulo basado en el tamaño del 0.25 (fracción de 'radio').
            Dim alto, ancho, Medida As Double

            alto = Math.Abs(Coordenadas.Real - Trampa.Desplazamiento.Real)
            ancho = Math.Abs(Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary)
            Medida = Trampa.Radio * 0.25

            'Establece la coloración.
            If alto <= Trampa.Radio AndAlso ancho <= Medida Then
               If alto / ancho >= Trampa.Radio / Medida Then
                  Resultado.X = alto * RepartosColor
               Else
                  Resultado.X = ancho * ((Trampa.Paleta.Longitud - 1) / Medida)
               End If
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO075H  'Rectangulo en formato half basado en el tamaño del 0.75 (fracción de 'radio').
            Dim alto, ancho, Medida As Double

            alto = Math.Abs(Coordenadas.Real - Trampa.Desplazamiento.Real)
            ancho = Math.Abs(Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary)
            Medida = Trampa.Radio * 0.75

            If alto <= Trampa.Radio AndAlso ancho <= Medida Then
               ' Only the outer half of the rectangle is coloured: the long-axis side needs alto
               ' of at least Radio / 2 and the short-axis side needs ancho of at least Medida / 2.
               ' Points nearer the centre keep the default.
               If alto / ancho >= Trampa.Radio / Medida AndAlso alto >= Trampa.Radio * 0.5 Then
                  ' The long-axis branch is offset by the Segmentos parameter, not by Radio / 2,
                  ' so the colour at the half-way line depends on that setting.
                  Resultado.X = (alto - Segmentos) * (RepartosColor)
               ElseIf ancho >= Medida * 0.5 Then
                  ' The short-axis side goes from 0 at Medida / 2 to Longitud - 1 at Medida.
                  ' Example: Medida 0.75, Longitud 256, ancho 0.5625 gives 0.1875 * 255 / 0.375 =
                  ' 127.5.
                  Resultado.X = (ancho - (Medida * 0.5)) * ((Trampa.Paleta.Longitud - 1) / (Medida * 0.5))
               End If
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULOPHIH 'Rectangulo en formato half basado en el tamaño del Phi (proporción áurea).
            Dim alto, ancho, Medida As Double

            alto = Math.Abs(Coordenadas.Real - Trampa.Desplazamiento.Real)
            ancho = Math.Abs(Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary)
            Medida = Trampa.Radio / Fibonacci.Phi

            If alto <= Trampa.Radio AndAlso ancho <= Medida Then
               If alto / ancho >= Trampa.Radio / Medida AndAlso alto >= Trampa.Radio * 0.5 Then
                  Resultado.X = (alto - Segmentos) * (RepartosColor)
               ElseIf ancho >= Medida * 0.5 Then
                  Resultado.X = (ancho - (Medida * 0.5)) * ((Trampa.Paleta.Longitud - 1) / (Medida * 0.5))
               End If
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO050H  'Rectangulo en formato half basado en el tamaño del 0.5 (fracción de 'radio').
            Dim alto, ancho, Medida As Double

            alto = Math.Abs(Coordenadas.Real - Trampa.Desplazamiento.Real)
            ancho = Math.Abs(Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary)
            Medida = Trampa.Radio * 0.5

            If alto <= Trampa.Radio AndAlso ancho <= Medida Then
               If alto / ancho >= Trampa.Radio / Medida AndAlso alto >= Trampa.Radio * 0.5 Then
                  Resultado.X = (alto - Segmentos) * (RepartosColor)
               ElseIf ancho >= Medida * 0.5 Then
                  Resultado.X = (ancho - (Medida * 0.5)) * ((Trampa.Paleta.Longitud - 1) / (Medida * 0.5))
               End If
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO025H  'Rectangulo en formato half basado en el tamaño del 0.25 (fracción de 'radio').
            Dim alto, ancho, Medida As Double

            alto = Math.Abs(Coordenadas.Real - Trampa.Desplazamiento.Real)
            ancho = Math.Abs(Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary)
            Medida = Trampa.Radio * 0.25

            If alto <= Trampa.Radio AndAlso ancho <= Medida Then
               If alto / ancho >= Trampa.Radio / Medida AndAlso alto >= Trampa.Radio * 0.5 Then
                  Resultado.X = (alto - Segmentos) * (RepartosColor)
               ElseIf ancho >= Medida * 0.5 Then
                  Resultado.X = (ancho - (Medida * 0.5)) * ((Trampa.Paleta.Longitud - 1) / (Medida * 0.5))
               End If
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.CIRCULO 'Círculo.
            ' X is 0 at the centre and grows with distance out to Radio.
            d = (Coordenadas - Trampa.Desplazamiento).Magnitude

            'Establece la coloración.
            If d <= Trampa.Radio Then
               Resultado.X = d * RepartosColor
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.TOROIDE 'Toroide.
            d = (Coordenadas - Trampa.Desplazamiento).Magnitude

            'Establece la coloración.
            If d <= Trampa.Radio AndAlso d >= Trampa.Radio - Segmentos Then
               Resultado.X = (d - Segmentos) * RepartosColor
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA100 'Cápsula 1.0.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Capsula(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA100)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Margen Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA100H 'Cápsula 1.0 en formato anillo.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Capsula(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA100H)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Segmentos Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA075 'Cápsula 0.75 (fracción de 'radio').
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Capsula(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA075)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Margen Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA075H 'Cápsula 0.75 (fracción de 'radio') en formato half.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Capsula(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA075H)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Segmentos Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA050 'Cápsula 0.5 (fracción de 'radio').
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Capsula(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA050)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Margen Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA050H 'Cápsula 0.5 (fracción de 'radio') en formato half.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Capsula(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA050H)

            'Establece la coloración.
            If d <= 0 AndAlso d >= Segmentos Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA025 'Cápsula 0.25 (fracción de 'radio').
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Capsula(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA025)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Margen Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA025H 'Cápsula 0.25 (fracción de 'radio') en formato half.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Capsula(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA025H)

            'Establece la coloración.
            If d <= 0 AndAlso d >= Segmentos Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA000 'Puntiaguda pura con vértice en 0 y máximo en radio.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Capsula(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA000)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Margen Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         Case Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA000H 'Puntiaguda pura con vértice en 0 y máximo en radio en forma de anillo.
            DistanciaColor = Coordenadas.Real - Trampa.Desplazamiento.Real

            d = FuncionesTrampa.Capsula(New Numerics.Complex(DistanciaColor, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA000H)


            'Establece la coloración.
            If d <= 0 AndAlso d >= Segmentos Then
               Resultado.X = (Trampa.Paleta.Longitud - 1) - (d * RepartosColor)
            End If

         ' The pattern case returns pixel coordinates rather than a palette position, so both X
         ' and Y carry data here, unlike every other case where Y stays 0. On a miss it returns
         ' (-1, 0) even when Uso is DISTANCIA, so the last-palette default set for that use does
         ' not apply to patterns.
         Case Enumeraciones.AlgoritmoTrampaOrbital.PATRON   'Patrón.

            'Trabaja con la imagen.
            Dim alto, ancho, escalado_ancho, escalado_alto As Double, Pixels_X, Pixels_Y As Integer
            Dim Col As Color

            'Obtiene las medidas finales de la imagen.
            If Trampa.PatronMB.Width >= Trampa.PatronMB.Height Then
               alto = (Trampa.PatronMB.Height * Trampa.Radio) / Trampa.PatronMB.Width
               ancho = Trampa.Radio
            Else
               alto = Trampa.Radio
               ancho = (Trampa.PatronMB.Width * Trampa.Radio) / Trampa.PatronMB.Height
            End If

            'Obtiene las coordenadas relativas para 'capturar' el color de la imagen.
            d = Math.Abs(Coordenadas.Real - Trampa.Desplazamiento.Real)
            ' Boundary is reused here as the vertical distance from the centre.
            Boundary = Math.Abs(Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary)

            'Establece la coloración condicional.
            If d < ancho AndAlso Boundary < alto Then

               ' escalado_ancho holds the horizontal scale, from Width, and escalado_alto the
               ' vertical one, from Height. A span of 2 * ancho maps onto Width - 1 pixels.
               escalado_ancho = (Trampa.PatronMB.Width - 1) / (ancho * 2) 'Escala de ancho de la imagen.
               escalado_alto = (Trampa.PatronMB.Height - 1) / (alto * 2) 'Escala de alto de la imagen.

               Pixels_X = CInt((ancho + Coordenadas.Real) * escalado_ancho) 'Relación Mandel entre longitud-píxel en el eje X. Es negativo.
               ' The vertical axis is flipped, so image row 0 sits at +alto above the centre.
               Pixels_Y = CInt((alto - Coordenadas.Imaginary) * escalado_alto) 'Relación Mandel entre longitud-píxel en el eje Y.

               ' The centre offset is scaled and rounded separately and then removed from the
               ' rounded position, which gives the same pixel as relative coordinates only up to
               ' rounding.
               Pixels_X -= CInt(Trampa.Desplazamiento.Real * escalado_ancho) 'Relación Mandel entre longitud-píxel en el eje X + compensación de desplazamiento. Es negativo.
               Pixels_Y += CInt(Trampa.Desplazamiento.Imaginary * escalado_alto) 'Relación Mandel entre longitud-píxel en el eje Y + compensación de desplazamiento.

               'Condición para comprobar si el pixel en alpha es no transparente.
               Col = Trampa.PatronMB.GetPixel(Pixels_X, Pixels_Y)
               ' Pixels with alpha below 16 of 255 count as outside, so faint or transparent areas
               ' show the fractal behind them.
               If Col.A >= &H10 Then

                  ' Pixel indices are never negative here, so X = -1 still marks a miss.
                  Return New PointF(Pixels_X, Pixels_Y)

               End If
            End If

            'Valor por defecto.
            Return New PointF(-1, 0)

      End Select

      ' Reached by every case except the pattern, which returns directly.
      Return Resultado

   End Function

   ''' <summary>
   ''' Posición en la paleta de la forma de distancia para el punto (X, Y), tras Iteraciones pasos
   ''' en los que se guarda la menor distancia a la forma.
   ''' </summary>
   Friend Function Radio2D(X As Double, Y As Double, Iteraciones As Integer) As Double
      Dim Z As New Complex(X, Y)
      Dim Resultado As Double = CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X
      For i As Integer = 2 To Iteraciones
         Z = Z * Z + New Complex(X, Y)
         Resultado = Math.Min(Resultado, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
      Next
      Return Resultado
   End Function

End Class
