' Computes the colour of one pixel for a Julia-style fractal in which each step adds the previous
' orbit value: z(n+1) = z(n)^Potencia + z(n-1) + ConstanteC, with both starting values set to the
' rotated and plane-mapped pixel. MANOWARJ reads every setting from Parametros once, then runs one
' of six near-identical loops, chosen by two switches: whether differentiation lighting is on, and
' whether the orbit traps are multiple, simple or absent. Each loop iterates until escape, the
' iteration limit or an invalid value, tracking trap captures and the minimum trap distance as it
' goes. The result then goes to the last-iteration colour, a wrapped palette entry, a trap
' colouring routine or DameColorBase, with lighting from DameLuzRadioEscapeDif when
' differentiation is on.
Imports System.Numerics

Partial Friend Class AlgoritmoDibujo
    Implements IDisposable

    '-Retrato de fase-
    '=================================
    Friend Function MANOWARJ(Punto As Complex, SaltoX As Double, SaltoY As Double) As Color
        With Parametros
            ' The settings are copied into locals once per pixel, so the loops below read plain
            ' variables rather than Parametros members on each step.
            Dim PlanoImagen As Enumeraciones.TipoPlano = .Plano
            Dim ColorUltimaIteracion As Color = .ColorUltimaIteracion
            Dim ModoNoIteran As Boolean = .TrampaOrbital.TieneTransparencia
            Dim Potencia As Double = .ExponenteDeZ
            Dim RadioEscape2 As Double = .auxRadioEscape2
            Dim UsarFormaDistancia As Boolean = .auxUsarFormaDistancia
            Dim EscapePorNumeroImaginario As Boolean = .auxUsarFormaEscape
            Dim AlgoritmoDeColoracion As Enumeraciones.AlgoritmoColoracion = .Coloracion
            ' Phase portrait mode is an OrElse term in every loop condition, so in that mode the
            ' escape test never ends the loop; only the step limit or an invalid value does.
            Dim RetratoDeFase As Boolean = AlgoritmoDeColoracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE
            Dim Iteraciones As Integer = .Iteraciones
            Dim Paleta As PaletaColor.Paleta = .PaletaPrincipal
            Dim Rotacion As Double = .Rotacion
            Dim ModoIluminacion As Enumeraciones.TipoIluminacionBase = .ModoIluminacion
            Dim TipoDeTrampa As Enumeraciones.TipoTrampa = .TrampaOrbital.TipoDeTrampa
            Dim ConstanteC As Complex = .ConstanteC

            ' iActual counts completed steps, and the limit test comes first in each loop
            ' condition. So iActual equals Iteraciones whenever the loop runs out of steps, even
            ' if the last step escaped, and the branches after each loop treat that as the
            ' non-escaping case.
            Dim iActual As Integer = 0
            ' Distancia starts at the last palette index and acts as the ceiling for the running
            ' minimum trap distance. With a 256-colour palette it starts at 255, so a distance is
            ' only kept if it falls below that.
            Dim Distancia As Double = Paleta.Longitud - 1

            ' ppz holds the newest orbit value and pppz the one before it. In the lighting loops,
            ' z0 keeps the value that last passed the escape test.
            Dim z0 As Complex = Complex.Zero, z1, ppz, pppz As Complex
            ' The pixel is rotated first and then mapped: INVERSO takes 1/z and MIRROR takes 1/z +
            ' z. For example, z = 2 becomes 0.5 under INVERSO and 2.5 under MIRROR.
            z1 = ComplexPlugin.Rotar(Punto, Rotacion)
            If PlanoImagen = Enumeraciones.TipoPlano.INVERSO Then
                z1 = Complex.Reciprocal(z1)
            ElseIf PlanoImagen = Enumeraciones.TipoPlano.MIRROR Then
                z1 = Complex.Reciprocal(z1) + z1
            End If
            ' Both history slots start at the mapped point, so the first step gives z^Potencia + z
            ' + ConstanteC. With z = 1, Potencia = 2 and ConstanteC = 0, that is 1 + 1 = 2.
            ppz = z1
            pppz = z1

            'Iluminación por diferenciación -> Se necesitan dos puntos más: Punto + SaltoX y Punto + SaltoY*j
            Dim zdx1, zdy1, zdx0 As Complex, zdy0 As Complex
            ' Two neighbour orbits, one SaltoX to the right and one SaltoY up, go through the same
            ' rotation, mapping and recurrence as the pixel, so DameLuzRadioEscapeDif can compare
            ' the three results to light the surface.
            If ModoIluminacion = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then
                zdx1 = ComplexPlugin.Rotar(Punto + SaltoX, Rotacion)
                zdy1 = ComplexPlugin.Rotar(Punto + New Complex(0, SaltoY), Rotacion)
                If PlanoImagen = Enumeraciones.TipoPlano.INVERSO Then
                    zdx1 = Complex.Reciprocal(zdx1)
                    zdy1 = Complex.Reciprocal(zdy1)
                ElseIf PlanoImagen = Enumeraciones.TipoPlano.MIRROR Then
                    zdx1 = Complex.Reciprocal(zdx1) + zdx1
                    zdy1 = Complex.Reciprocal(zdy1) + zdy1
                End If
                ' Each neighbour has its own pair of history slots, seeded the same way as ppz and
                ' pppz, so the three orbits stay in step.
                Dim ppzdx As Complex = zdx1, ppzdy As Complex = zdy1
                Dim pppzdx As Complex = zdx1, pppzdy As Complex = zdy1

                ' The neighbour distances start at the same ceiling as Distancia, so all three minimums
                ' are on one scale for the lighting.
                Dim Dist2X, Dist2Y As Double
                Dist2X = Distancia
                Dist2Y = Distancia
                If TipoDeTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then
                    Dim CapturaTrampa As New TrampaOrbital.Capturas(-1)
                    ' Without imaginary escape the orbit continues while Norma(z1) stays within
                    ' RadioEscape2; with it, the orbit continues while the ESCAPE trap check
                    ' returns X > -1. The value tested is the one from the previous step, so after
                    ' an escape z0 holds the last value that was still inside.
                    Do While iActual < Iteraciones AndAlso ((Not EscapePorNumeroImaginario AndAlso ComplexPlugin.Norma(z1) <= RadioEscape2) OrElse
                        (EscapePorNumeroImaginario AndAlso CompruebaTrampaMonocapa(z1, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse RetratoDeFase)
                        z0 = z1
                        z1 = Complex.Pow(ppz, Potencia) + pppz + ConstanteC
                        If ComplexPlugin.IsNotValid(z1) Then 'Si se sale del dominio, quedará afuera siempre.
                            ' The neighbours and the saved previous values are zeroed as well, so
                            ' the escape-distance and lighting calls after the loop read zeros
                            ' instead of values from the invalid step.
                            z1 = Complex.Zero
                            zdx1 = Complex.Zero
                            zdy1 = Complex.Zero
                            z0 = Complex.Zero
                            zdx0 = Complex.Zero
                            zdy0 = Complex.Zero
                            Exit Do
                        End If
                        zdx0 = zdx1
                        zdy0 = zdy1
                        ' The neighbours use the same recurrence but are never tested for escape
                        ' or validity; they advance exactly as long as the pixel's orbit does.
                        zdx1 = Complex.Pow(ppzdx, Potencia) + pppzdx + ConstanteC
                        zdy1 = Complex.Pow(ppzdy, Potencia) + pppzdy + ConstanteC
                        ' The shift order matters: each older slot must take the current newest
                        ' value before the newest slot is overwritten. Otherwise both slots would
                        ' hold z1 and the recurrence would lose z(n-1).
                        pppz = ppz
                        pppzdx = ppzdx
                        pppzdy = ppzdy
                        ppz = z1
                        ppzdx = zdx1
                        ppzdy = zdy1
                        ' Adds any captures of z1 by the multiple traps to CapturaTrampa, passing
                        ' the current step number along.
                        CompruebaTrampaMulticapa(z1, iActual, CapturaTrampa)
                        If UsarFormaDistancia Then
                            'Este bucle es preferible ejecutarlo aquí, porque no es bueno desde el punto de vista de la
                            'eficiencia.
                            'Desde el CompruebaTrampaMonocapa está bien, porque así se puede usar también en el radio
                            'de escape. Aunque en el radio de escape no tiene sentido.
                            Distancia = Math.Min(Distancia, CompruebaTrampaMonocapa(z1, Enumeraciones.UsoTrampa.DISTANCIA).X)
                            ' The neighbours' minimum trap distances are tracked beside the
                            ' pixel's so the lighting can compare all three.
                            Dist2X = Math.Min(Dist2X, CompruebaTrampaMonocapa(zdx1, Enumeraciones.UsoTrampa.DISTANCIA).X)
                            Dist2Y = Math.Min(Dist2Y, CompruebaTrampaMonocapa(zdy1, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        End If
                        iActual += 1
                    Loop
                    ' A point that used every step takes the last-iteration colour when that
                    ' colour is enabled (auxOrigenColorUltimaIteracion > 0) and either no trap
                    ' caught the orbit or the colour is set to lie over the traps.
                    If (iActual = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0) AndAlso
                       (CapturaTrampa.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        Return ColorUltimaIteracion
                    ElseIf iActual = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return Paleta.DameColor(iActual Mod Paleta.Longitud)
                    Else
                        If EscapePorNumeroImaginario Then
                            ' In imaginary escape mode, the running minimum is replaced by the
                            ' ESCAPE trap value of the last point still inside, for the pixel and
                            ' for both neighbours.
                            Distancia = CompruebaTrampaMonocapa(z0, Enumeraciones.UsoTrampa.ESCAPE).X
                            Dist2X = CompruebaTrampaMonocapa(zdx0, Enumeraciones.UsoTrampa.ESCAPE).X
                            Dist2Y = CompruebaTrampaMonocapa(zdy0, Enumeraciones.UsoTrampa.ESCAPE).X
                        End If
                        ' Lighting is computed from the three distances and the three final
                        ' values, then passed to the multiple-trap colouring together with the
                        ' captures.
                        Return DameColorTrampaMulticapa(CapturaTrampa, iActual, Distancia, z1, Nothing, DameLuzRadioEscapeDif(iActual, Distancia, Dist2X, Dist2Y, z1, zdx1, zdy1, Iteraciones), Iteraciones, AlgoritmoDeColoracion, ColorUltimaIteracion)
                    End If
                ElseIf TipoDeTrampa = Enumeraciones.TipoTrampa.SIMPLE Then
                    ' PuntoCapturado.X = -1 marks that no capture has happened yet;
                    ' PuntoCapturado2 keeps the orbit value checked with it.
                    Dim PuntoCapturado As PointF = New PointF(-1, 0), PuntoCapturado2 As Complex
                    Do While iActual < Iteraciones AndAlso ((Not EscapePorNumeroImaginario AndAlso ComplexPlugin.Norma(z1) <= RadioEscape2) OrElse
                        (EscapePorNumeroImaginario AndAlso CompruebaTrampaMonocapa(z1, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse RetratoDeFase)
                        z0 = z1
                        z1 = Complex.Pow(ppz, Potencia) + pppz + ConstanteC
                        If ComplexPlugin.IsNotValid(z1) Then z1 = Complex.Zero : zdx1 = Complex.Zero : zdy1 = Complex.Zero : z0 = Complex.Zero : zdx0 = Complex.Zero : zdy0 = Complex.Zero : Exit Do
                        zdx0 = zdx1
                        zdy0 = zdy1
                        zdx1 = Complex.Pow(ppzdx, Potencia) + pppzdx + ConstanteC
                        zdy1 = Complex.Pow(ppzdy, Potencia) + pppzdy + ConstanteC
                        pppz = ppz
                        pppzdx = ppzdx
                        pppzdy = ppzdy
                        ppz = z1
                        ppzdx = zdx1
                        ppzdy = zdy1
                        ' Once a capture moves X away from -1, both values freeze, so the
                        ' colouring sees the first capture. Until then PuntoCapturado2 follows z1
                        ' on each step.
                        If PuntoCapturado.X = -1 Then PuntoCapturado = CompruebaTrampaMonocapa(z1, Enumeraciones.UsoTrampa.NORMAL) : PuntoCapturado2 = z1
                        If UsarFormaDistancia Then
                            'Distancia trampa simple
                            Distancia = Math.Min(Distancia, CompruebaTrampaMonocapa(z1, Enumeraciones.UsoTrampa.DISTANCIA).X)
                            Dist2X = Math.Min(Dist2X, CompruebaTrampaMonocapa(zdx1, Enumeraciones.UsoTrampa.DISTANCIA).X)
                            Dist2Y = Math.Min(Dist2Y, CompruebaTrampaMonocapa(zdy1, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        End If
                        iActual += 1
                    Loop
                    ' This is the simple-trap version of the same choice. Without a capture, or
                    ' with the colour set over the traps, a point that used every step takes the
                    ' last-iteration colour.
                    If iActual = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                        If PuntoCapturado.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                            Return ColorUltimaIteracion
                        End If
                    End If
                    If iActual = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return Paleta.DameColor(iActual Mod Paleta.Longitud)
                    Else
                        If EscapePorNumeroImaginario Then
                            Distancia = CompruebaTrampaMonocapa(z0, Enumeraciones.UsoTrampa.ESCAPE).X
                            Dist2X = CompruebaTrampaMonocapa(zdx0, Enumeraciones.UsoTrampa.ESCAPE).X
                            Dist2Y = CompruebaTrampaMonocapa(zdy0, Enumeraciones.UsoTrampa.ESCAPE).X
                        End If
                        ' The first capture and the orbit value at that moment go to
                        ' DameColorTrampaMonocapa, along with the lighting from the three orbits.
                        Return DameColorTrampaMonocapa(PuntoCapturado, iActual, Distancia, z1, Nothing, DameLuzRadioEscapeDif(iActual, Distancia, Dist2X, Dist2Y, z1, zdx1, zdy1, Iteraciones), PuntoCapturado2, Iteraciones, AlgoritmoDeColoracion, ColorUltimaIteracion)
                    End If
                Else
                    ' Without traps, only the step count, the distance minimum and the lighting
                    ' decide the colour.
                    Do While iActual < Iteraciones AndAlso ((Not EscapePorNumeroImaginario AndAlso ComplexPlugin.Norma(z1) <= RadioEscape2) OrElse
                        (EscapePorNumeroImaginario AndAlso CompruebaTrampaMonocapa(z1, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse RetratoDeFase)
                        z0 = z1
                        z1 = Complex.Pow(ppz, Potencia) + pppz + ConstanteC
                        If ComplexPlugin.IsNotValid(z1) Then z1 = Complex.Zero : zdx1 = Complex.Zero : zdy1 = Complex.Zero : z0 = Complex.Zero : zdx0 = Complex.Zero : zdy0 = Complex.Zero : Exit Do
                        zdx0 = zdx1
                        zdy0 = zdy1
                        zdx1 = Complex.Pow(ppzdx, Potencia) + pppzdx + ConstanteC
                        zdy1 = Complex.Pow(ppzdy, Potencia) + pppzdy + ConstanteC
                        pppz = ppz
                        pppzdx = ppzdx
                        pppzdy = ppzdy
                        ppz = z1
                        ppzdx = zdx1
                        ppzdy = zdy1
                        If UsarFormaDistancia Then
                            Distancia = Math.Min(Distancia, CompruebaTrampaMonocapa(z1, Enumeraciones.UsoTrampa.DISTANCIA).X)
                            Dist2X = Math.Min(Dist2X, CompruebaTrampaMonocapa(zdx1, Enumeraciones.UsoTrampa.DISTANCIA).X)
                            Dist2Y = Math.Min(Dist2Y, CompruebaTrampaMonocapa(zdy1, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        End If
                        iActual += 1
                    Loop
                    ' With no traps there is no capture test, so any point that used every step
                    ' takes the last-iteration colour whenever that colour is enabled.
                    If iActual = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                        Return ColorUltimaIteracion
                    Else
                        If EscapePorNumeroImaginario Then
                            Distancia = CompruebaTrampaMonocapa(z0, Enumeraciones.UsoTrampa.ESCAPE).X
                            Dist2X = CompruebaTrampaMonocapa(zdx0, Enumeraciones.UsoTrampa.ESCAPE).X
                            Dist2Y = CompruebaTrampaMonocapa(zdy0, Enumeraciones.UsoTrampa.ESCAPE).X
                        End If
                        ' The base colour, taken from the step count and the distance, is then
                        ' shaded by the lighting value.
                        Return IluminaColor(DameColorBase(iActual, Iteraciones, AlgoritmoDeColoracion, Distancia, z1, Nothing), DameLuzRadioEscapeDif(iActual, Distancia, Dist2X, Dist2Y, z1, zdx1, zdy1, Iteraciones))
                    End If
                End If
            ElseIf TipoDeTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then
                ' Without differentiation lighting, the same three trap cases run on the pixel's
                ' orbit alone: no neighbours and no z0, and Nothing fills the lighting argument of
                ' the colouring calls.
                Dim CapturaTrampa As New TrampaOrbital.Capturas(-1)
                Do While iActual < Iteraciones AndAlso ((Not EscapePorNumeroImaginario AndAlso ComplexPlugin.Norma(z1) <= RadioEscape2) OrElse
                    (EscapePorNumeroImaginario AndAlso CompruebaTrampaMonocapa(z1, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse RetratoDeFase)
                    z1 = Complex.Pow(ppz, Potencia) + pppz + ConstanteC
                    ' An invalid value resets only z1 before leaving, so the colouring sees zero
                    ' as the final orbit value.
                    If ComplexPlugin.IsNotValid(z1) Then
                        z1 = Complex.Zero
                        Exit Do
                    End If
                    pppz = ppz
                    ppz = z1
                    ' Captures are recorded after the history shift, using the same z1 that the
                    ' next loop condition will test.
                    CompruebaTrampaMulticapa(z1, iActual, CapturaTrampa)
                    If UsarFormaDistancia Then
                        'Este bucle es preferible ejecutarlo aquí, porque no es bueno desde el punto de vista de la
                        'eficiencia.
                        'Desde el CompruebaTrampaMonocapa está bien, porque así se puede usar también en el radio
                        'de escape. Aunque en el radio de escape no tiene sentido.
                        Distancia = Math.Min(Distancia, CompruebaTrampaMonocapa(z1, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If
                    iActual += 1
                Loop
                ' The same order of choices as in the lighting version: the last-iteration colour,
                ' then the wrapped palette entry over the traps, then the trap colouring.
                If (iActual = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0) AndAlso
                   (CapturaTrampa.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    Return ColorUltimaIteracion
                ElseIf iActual = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return Paleta.DameColor(iActual Mod Paleta.Longitud)
                Else
                    ' The running minimum distance is passed unchanged, since this branch does not
                    ' recompute it from an escape value after the loop.
                    Return DameColorTrampaMulticapa(CapturaTrampa, iActual, Distancia, z1, Nothing, Nothing, Iteraciones, AlgoritmoDeColoracion, ColorUltimaIteracion)
                End If
            ElseIf TipoDeTrampa = Enumeraciones.TipoTrampa.SIMPLE Then
                Dim PuntoCapturado As PointF = New PointF(-1, 0), PuntoCapturado2 As Complex
                Do While iActual < Iteraciones AndAlso ((Not EscapePorNumeroImaginario AndAlso ComplexPlugin.Norma(z1) <= RadioEscape2) OrElse
                    (EscapePorNumeroImaginario AndAlso CompruebaTrampaMonocapa(z1, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse RetratoDeFase)
                    z1 = Complex.Pow(ppz, Potencia) + pppz + ConstanteC
                    If ComplexPlugin.IsNotValid(z1) Then
                        z1 = Complex.Zero
                        Exit Do
                    End If
                    pppz = ppz
                    ppz = z1
                    ' Only the first capture is stored, together with the orbit value that
                    ' produced it.
                    If PuntoCapturado.X = -1 Then
                        PuntoCapturado = CompruebaTrampaMonocapa(z1, Enumeraciones.UsoTrampa.NORMAL)
                        PuntoCapturado2 = z1
                    End If
                    ' The minimum trap distance along the orbit is taken only when distance
                    ' colouring is enabled; otherwise Distancia keeps its starting value.
                    If UsarFormaDistancia Then Distancia = Math.Min(Distancia, CompruebaTrampaMonocapa(z1, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    iActual += 1
                Loop
                ' Points that used every step take the last-iteration colour when it is enabled
                ' and there was no capture, or when that colour is placed over the traps.
                If iActual = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    If PuntoCapturado.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ColorUltimaIteracion
                    End If
                End If
                If iActual = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return Paleta.DameColor(iActual Mod Paleta.Longitud)
                Else
                    ' The first capture and its orbit value go to the single-trap colouring, with
                    ' Nothing for the lighting.
                    Return DameColorTrampaMonocapa(PuntoCapturado, iActual, Distancia, z1, Nothing, Nothing, PuntoCapturado2, Iteraciones, AlgoritmoDeColoracion, ColorUltimaIteracion)
                End If
            Else
                ' This is the plainest case: no lighting and no traps, so only escape and the
                ' optional distance minimum are tracked.
                Do While iActual < Iteraciones AndAlso ((Not EscapePorNumeroImaginario AndAlso ComplexPlugin.Norma(z1) <= RadioEscape2) OrElse
                   (EscapePorNumeroImaginario AndAlso CompruebaTrampaMonocapa(z1, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse RetratoDeFase)
                    z1 = Complex.Pow(ppz, Potencia) + pppz + ConstanteC
                    If ComplexPlugin.IsNotValid(z1) Then
                        z1 = Complex.Zero
                        Exit Do
                    End If
                    pppz = ppz
                    ppz = z1
                    If UsarFormaDistancia Then
                        Distancia = Math.Min(Distancia, CompruebaTrampaMonocapa(z1, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If
                    iActual += 1
                Loop
                ' If the orbit never escaped and the last-iteration colour is enabled, that colour
                ' is used; otherwise the colour comes from the step count and the distance.
                If iActual = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    Return ColorUltimaIteracion
                Else
                    Return DameColorBase(iActual, Iteraciones, AlgoritmoDeColoracion, Distancia, z1, Nothing)
                End If
            End If
        End With
    End Function
End Class
