' Computes the colour of one pixel of a Burning Ship style fractal. Each step folds the orbit
' value into the first quadrant by taking the absolute value of both parts, raises it to a
' configurable exponent and subtracts the pixel's point. The loop stops at the iteration cap, when
' the orbit leaves the escape radius or escape shape, or only at the cap in phase-portrait mode.
' Six branches cover differentiation lighting on or off, crossed with multiple, simple or no orbit
' trap. With lighting on, two neighbour orbits offset by one pixel step run in lockstep, and their
' trap distances feed the shading passed to the class's colouring helpers.
Imports System.Drawing.Imaging
Imports System.Numerics
Imports FFExplorer.ComplexPlugin
Imports FFExplorer.LibreriaUtilidadesGraficas
Imports FFExplorer.Enumeraciones

Partial Friend Class AlgoritmoDibujo
    Implements IDisposable

#Region "Declaraciones"

#End Region

#Region "Métodos"

    ' BURNINGSHIPM
#Region "Burningship"

    ''' <summary>
    ''' Punto is the pixel's position in the plane, and SaltoX and SaltoY are the pixel steps used
    ''' to build the neighbour orbits for lighting. Every path ends in a return, either an early
    ''' colour for non-escaping points or the result of a colouring helper.
    ''' </summary>
    Friend Function BURNINGSHIPM(ByVal Punto As Complex, ByVal SaltoX As Double, ByVal SaltoY As Double) As Color
        ' FUNCIONES DEL BUCLE
        Dim PlanoFractal = Parametros.Plano
        ' Each setting is read into a local once per pixel, before any iteration, so the loop
        ' below works on fixed values.
        Dim ColorBase = Parametros.ColorUltimaIteracion
        Dim IteracionJ = Parametros.IteracionJ
        Dim ConstanteJ = Parametros.ConstanteJ
        Dim ColoracionJ = Parametros.ColoracionJ
        Dim ModoTransparencia = Parametros.TrampaOrbital.TieneTransparencia
        Dim Exponente = Parametros.ExponenteDeZ
        Dim RadioEscape2 = Parametros.auxRadioEscape2
        Dim auxUsarFormaDistancia = Parametros.auxUsarFormaDistancia
        Dim auxUsarFormaEscape = Parametros.auxUsarFormaEscape
        Dim AlgoritmoColoracion = Parametros.Coloracion
        ' When this is True, the last OrElse of every loop condition keeps the orbit running until
        ' MaxIteraciones, whether or not it escapes.
        Dim ModoRetratoFase = AlgoritmoColoracion = AlgoritmoColoracion.RETRATO_FASE
        Dim MaxIteraciones = Parametros.Iteraciones
        Dim Paleta = Parametros.PaletaPrincipal
        Dim Rotacion = Parametros.Rotacion
        ' The orbit starts from the configured ZInicial, not from zero.
        Dim Z = Parametros.ZInicial
        Dim ModoIluminacion = Parametros.ModoIluminacion
        Dim TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa

        ' Counts completed steps. It ends at MaxIteraciones for points that never escape, and
        ' lower after an escape or an invalid value.
        Dim i As Integer = 0

        ' This is the upper bound for the distance-trap minimum, which Math.Min can only lower.
        ' For example, a 256-colour palette starts it at 255.
        Dim RadioEscapeDist As Double = Paleta.Longitud - 1
        ' Rotation is applied before the plane transform, so the inverse or mirror plane is taken
        ' of the rotated point.
        Dim Punto2 As Complex = Rotar(Punto, Rotacion)
        ' Holds the orbit value from before the last step, and is used by the escape-shape
        ' colouring. It stays zero if the loop never runs.
        Dim Punto3 As New Complex(0, 0)

        If PlanoFractal = TipoPlano.INVERSO Then
            ' In the inverse plane the point c becomes 1/c.
            Punto2 = Complex.Reciprocal(Punto2)
        ElseIf PlanoFractal = TipoPlano.MIRROR Then
            ' In the mirror plane the point c becomes c + 1/c.
            Punto2 = Complex.Reciprocal(Punto2) + Punto2
        End If

        ' Taken when the lighting mode is DIFERENCIACION. The comparison with True applies to the
        ' result of the first equality.
        If ModoIluminacion = TipoIluminacionBase.DIFERENCIACION = True Then
            ' FUNCION DEL BUCLE (ILUMINACION)
            Dim ZX As Complex = Z
            Dim ZY As Complex = Z
            Dim ZXAnterior As Complex = Complex.Zero
            Dim ZYAnterior As Complex = Complex.Zero

            ' Subtracting a Double from a Complex shifts only the real part, so PuntoX is one
            ' horizontal step away. PuntoY below is one vertical step away. Both get the same
            ' rotation and plane transform as Punto2.
            Dim PuntoX = Rotar(Punto - SaltoX, Rotacion)
            Dim PuntoY = Rotar(Punto - New Complex(0, SaltoY), Rotacion)

            If PlanoFractal = TipoPlano.INVERSO Then
                PuntoX = Complex.Reciprocal(PuntoX)
                PuntoY = Complex.Reciprocal(PuntoY)
            ElseIf PlanoFractal = TipoPlano.MIRROR Then
                PuntoX = Complex.Reciprocal(PuntoX) + PuntoX
                PuntoY = Complex.Reciprocal(PuntoY) + PuntoY
            End If

            ' Each shadow orbit keeps its own distance minimum, starting from the same
            ' palette-based bound.
            Dim RadioEscapeDifX As Double = RadioEscapeDist
            Dim RadioEscapeDifY As Double = RadioEscapeDist

            ' The multiple-trap branch records captures across layers in CapturaOrbital. Its -1
            ' argument marks the capture state as empty.
            If TipoTrampa = TipoTrampa.MULTIPLE Then
                ' FUNCION DEL BUCLE (TRAMPA MULTIPLE)
                Dim CapturaOrbital As New TrampaOrbital.Capturas(-1)
                ' Only Z decides when to stop, so the shadow orbits take exactly as many steps as
                ' the main one. With the escape shape in use, an X of -1 from the escape check
                ' means the orbit has left the shape.
                While (i < MaxIteraciones) AndAlso ((auxUsarFormaEscape = False AndAlso Norma(Z) <= RadioEscape2) OrElse (auxUsarFormaEscape = True AndAlso CompruebaTrampaMonocapa(Z, UsoTrampa.ESCAPE).X > -1.0F) OrElse ModoRetratoFase = True)
                    ' Saves Z before it changes, so after an escape Punto3 holds the last value
                    ' that still passed the loop test.
                    Punto3 = Z
                    ' This fold is the Burning Ship step. For example, Z = (1, -2) becomes (1, 2).
                    Z = New Complex(Math.Abs(Z.Real), Math.Abs(Z.Imaginary))
                    ' On an invalid value all three orbits are reset to zero and the loop ends
                    ' without counting this step.
                    If ComplexPlugin.IsNotValid(Z) Then
                        Z = Complex.Zero
                        ZX = Complex.Zero
                        ZY = Complex.Zero
                        Exit While
                    End If
                    ' The previous shadow values are kept for the escape-shape lighting after the
                    ' loop, matching Punto3 for the main orbit.
                    ZXAnterior = ZX
                    ZYAnterior = ZY
                    ZX = New Complex(Math.Abs(ZX.Real), Math.Abs(ZX.Imaginary))
                    ZY = New Complex(Math.Abs(ZY.Real), Math.Abs(ZY.Imaginary))

                    ' The inverse plane also passes each folded value through Voltear before
                    ' raising it to the power.
                    If PlanoFractal = TipoPlano.INVERSO Then
                        Z = Voltear(Z)
                        ZX = Voltear(ZX)
                        ZY = Voltear(ZY)
                    End If

                    ' The point is subtracted, not added. For example, with Exponente 2 and a
                    ' folded Z of 1+2i the power is -3+4i, and the step gives (-3+4i) - c.
                    Z = Complex.Pow(Z, Exponente) - Punto2
                    ZX = Complex.Pow(ZX, Exponente) - PuntoX
                    ZY = Complex.Pow(ZY, Exponente) - PuntoY


                    ' FUNCION DEL BUCLE (CAPTURA MULTIPLE)
                    CompruebaTrampaMulticapa(Z, i, CapturaOrbital)


                    If auxUsarFormaDistancia = True Then
                        ' The X of the distance check is kept as a running minimum over the whole
                        ' orbit, separately for each of the three orbits.
                        RadioEscapeDist = Math.Min(RadioEscapeDist, CompruebaTrampaMonocapa(Z, UsoTrampa.DISTANCIA).X)
                        RadioEscapeDifX = Math.Min(RadioEscapeDifX, CompruebaTrampaMonocapa(ZX, UsoTrampa.DISTANCIA).X)
                        RadioEscapeDifY = Math.Min(RadioEscapeDifY, CompruebaTrampaMonocapa(ZY, UsoTrampa.DISTANCIA).X)
                    End If

                    i += 1
                    ' At step IteracionJ the subtracted point becomes ConstanteJ for all three
                    ' orbits, so the rest of the orbit iterates with a fixed constant. The check
                    ' comes after the increment, so an IteracionJ of 0 never matches, and neither
                    ' does one above MaxIteraciones.
                    If i = IteracionJ Then
                        Punto2 = ConstanteJ
                        PuntoX = ConstanteJ
                        PuntoY = ConstanteJ
                    End If
                End While
                ' This is a point that never escaped, with last-iteration colouring on
                ' (anything above POR_DEFECTO, so enum order matters). It takes the base colour if
                ' no trap caught its orbit, or if it is drawn over the trap.
                If i = MaxIteraciones AndAlso auxOrigenColorUltimaIteracion > OrigenColorUltimaIteracion.POR_DEFECTO Then
                    If CapturaOrbital.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ColorBase
                    End If
                End If

                ' Here the last-iteration origin is POR_DEFECTO but the point is drawn over the
                ' trap, so it gets a palette entry. For example, 1000 iterations and a
                ' 256-colour palette give entry 1000 Mod 256 = 232.
                If i = MaxIteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return Paleta.DameColor(i Mod Paleta.Longitud)
                End If

                ' With J colouring on, only the steps after the switch count. For example, i = 150
                ' and IteracionJ = 100 give 50. The strict test keeps i above zero.
                If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso i > IteracionJ Then
                    i -= IteracionJ
                End If


                ' In escape-shape mode the distance values are replaced, not reduced, by the
                ' escape check at the last values before the step that left. These are Punto3 for
                ' the main orbit and the saved previous values for the shadows.
                If auxUsarFormaEscape Then
                    RadioEscapeDist = CompruebaTrampaMonocapa(Punto3, UsoTrampa.ESCAPE).X
                    RadioEscapeDifX = CompruebaTrampaMonocapa(ZXAnterior, UsoTrampa.ESCAPE).X
                    RadioEscapeDifY = CompruebaTrampaMonocapa(ZYAnterior, UsoTrampa.ESCAPE).X
                End If

                ' The lighting from the three distance values is passed to the multi-layer trap
                ' colouring together with the adjusted count.
                Return DameColorTrampaMulticapa(CapturaOrbital, i, RadioEscapeDist, Z, Complex.Zero, DameLuzRadioEscapeDif(i, RadioEscapeDist, RadioEscapeDifX, RadioEscapeDifY, Z, ZX, ZY, MaxIteraciones), MaxIteraciones, AlgoritmoColoracion, ColorBase)

            ElseIf TipoTrampa = TipoTrampa.SIMPLE Then
                ' FUNCION DEL BUCLE (TRAMPA MONOCAPA)
                Dim Captura As New PointF(-1.0F, 0)
                ' Captura.X stays -1 until the first capture. Punto4 tracks the orbit value at
                ' each check, so after a capture it holds the value that was caught.
                Dim Punto4 As New Complex(0, 0)
                While (i < MaxIteraciones) AndAlso ((auxUsarFormaEscape = False AndAlso Norma(Z) <= RadioEscape2) OrElse (auxUsarFormaEscape = True AndAlso CompruebaTrampaMonocapa(Z, UsoTrampa.ESCAPE).X > -1.0F) OrElse ModoRetratoFase = True)
                    Punto3 = Z
                    Z = New Complex(Math.Abs(Z.Real), Math.Abs(Z.Imaginary))
                    If ComplexPlugin.IsNotValid(Z) Then
                        Z = Complex.Zero
                        ZX = Complex.Zero
                        ZY = Complex.Zero
                        Exit While
                    End If

                    ZXAnterior = ZX
                    ZYAnterior = ZY
                    ZX = New Complex(Math.Abs(ZX.Real), Math.Abs(ZX.Imaginary))
                    ZY = New Complex(Math.Abs(ZY.Real), Math.Abs(ZY.Imaginary))

                    If PlanoFractal = TipoPlano.INVERSO Then
                        Z = Voltear(Z)
                        ZX = Voltear(ZX)
                        ZY = Voltear(ZY)
                    End If

                    Z = Complex.Pow(Z, Exponente) - Punto2
                    ZX = Complex.Pow(ZX, Exponente) - PuntoX
                    ZY = Complex.Pow(ZY, Exponente) - PuntoY

                    ' FUNCION DEL BUCLE (CAPTURA MONOCAPA)
                    If Captura.X = -1.0F Then
                        ' Only the first capture is kept, because once X leaves -1 the trap is no
                        ' longer checked.
                        Captura = CompruebaTrampaMonocapa(Z, UsoTrampa.NORMAL)
                        Punto4 = Z
                    End If


                    If auxUsarFormaDistancia = True Then
                        RadioEscapeDist = Math.Min(RadioEscapeDist, CompruebaTrampaMonocapa(Z, UsoTrampa.DISTANCIA).X)
                        RadioEscapeDifX = Math.Min(RadioEscapeDifX, CompruebaTrampaMonocapa(ZX, UsoTrampa.DISTANCIA).X)
                        RadioEscapeDifY = Math.Min(RadioEscapeDifY, CompruebaTrampaMonocapa(ZY, UsoTrampa.DISTANCIA).X)
                    End If
                    i += 1
                    If i = IteracionJ Then
                        Punto2 = ConstanteJ
                        PuntoX = ConstanteJ
                        PuntoY = ConstanteJ
                    End If
                End While
                If i = MaxIteraciones AndAlso auxOrigenColorUltimaIteracion > OrigenColorUltimaIteracion.POR_DEFECTO Then
                    ' Here Captura.X still at -1 is the sign that no trap caught the orbit.
                    If Captura.X = -1.0F OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ColorBase
                    End If
                End If

                If i = MaxIteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return Paleta.DameColor(i Mod Paleta.Longitud)
                End If

                If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso i > IteracionJ Then
                    i -= IteracionJ
                End If

                If auxUsarFormaEscape Then
                    RadioEscapeDist = CompruebaTrampaMonocapa(Punto3, UsoTrampa.ESCAPE).X
                    RadioEscapeDifX = CompruebaTrampaMonocapa(ZXAnterior, UsoTrampa.ESCAPE).X
                    RadioEscapeDifY = CompruebaTrampaMonocapa(ZYAnterior, UsoTrampa.ESCAPE).X
                End If

                ' This return works like the multiple-trap one, and also hands over the caught
                ' orbit value Punto4.
                Return DameColorTrampaMonocapa(Captura, i, RadioEscapeDist, Z, Complex.Zero, DameLuzRadioEscapeDif(i, RadioEscapeDist, RadioEscapeDifX, RadioEscapeDifY, Z, ZX, ZY, MaxIteraciones), Punto4, MaxIteraciones, AlgoritmoColoracion, ColorBase)
            Else
                ' With no trap there is no capture state, so only the escape test, distance minima
                ' and lighting are computed.
                While (i < MaxIteraciones) AndAlso ((auxUsarFormaEscape = False AndAlso Norma(Z) <= RadioEscape2) OrElse (auxUsarFormaEscape = True AndAlso CompruebaTrampaMonocapa(Z, UsoTrampa.ESCAPE).X > -1.0F) OrElse ModoRetratoFase = True)
                    Punto3 = Z
                    Z = New Complex(Math.Abs(Z.Real), Math.Abs(Z.Imaginary))
                    If ComplexPlugin.IsNotValid(Z) Then
                        Z = Complex.Zero
                        ZX = Complex.Zero
                        ZY = Complex.Zero
                        Exit While
                    End If
                    ZXAnterior = ZX
                    ZYAnterior = ZY
                    ZX = New Complex(Math.Abs(ZX.Real), Math.Abs(ZX.Imaginary))
                    ZY = New Complex(Math.Abs(ZY.Real), Math.Abs(ZY.Imaginary))

                    If PlanoFractal = TipoPlano.INVERSO Then
                        Z = Voltear(Z)
                        ZX = Voltear(ZX)
                        ZY = Voltear(ZY)
                    End If

                    Z = Complex.Pow(Z, Exponente) - Punto2
                    ZX = Complex.Pow(ZX, Exponente) - PuntoX
                    ZY = Complex.Pow(ZY, Exponente) - PuntoY

                    If auxUsarFormaDistancia = True Then
                        RadioEscapeDist = Math.Min(RadioEscapeDist, CompruebaTrampaMonocapa(Z, UsoTrampa.DISTANCIA).X)
                        RadioEscapeDifX = Math.Min(RadioEscapeDifX, CompruebaTrampaMonocapa(ZX, UsoTrampa.DISTANCIA).X)
                        RadioEscapeDifY = Math.Min(RadioEscapeDifY, CompruebaTrampaMonocapa(ZY, UsoTrampa.DISTANCIA).X)
                    End If

                    i += 1
                    If i = IteracionJ Then
                        Punto2 = ConstanteJ
                        PuntoX = ConstanteJ
                        PuntoY = ConstanteJ
                    End If
                End While
                ' With no trap, any point that never escaped takes the base colour when the
                ' last-iteration origin is above POR_DEFECTO. Here the drawing position does not
                ' matter.
                If i = MaxIteraciones AndAlso auxOrigenColorUltimaIteracion > OrigenColorUltimaIteracion.POR_DEFECTO Then
                    Return ColorBase
                End If
                ' FUNCION DEL BUCLE (COLOR FINAL A DEVOLVER)

                If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso i > IteracionJ Then
                    i -= IteracionJ
                End If

                If auxUsarFormaEscape Then
                    RadioEscapeDist = CompruebaTrampaMonocapa(Punto3, UsoTrampa.ESCAPE).X
                    RadioEscapeDifX = CompruebaTrampaMonocapa(ZXAnterior, UsoTrampa.ESCAPE).X
                    RadioEscapeDifY = CompruebaTrampaMonocapa(ZYAnterior, UsoTrampa.ESCAPE).X
                End If

                ' The plain colour from the count, distance and final Z is shaded by the same
                ' lighting value that the trap branches use.
                Return IluminaColor(DameColorBase(i, MaxIteraciones, AlgoritmoColoracion, RadioEscapeDist, Z, Complex.Zero), DameLuzRadioEscapeDif(i, RadioEscapeDist, RadioEscapeDifX, RadioEscapeDifY, Z, ZX, ZY, MaxIteraciones))
            End If
        Else
            ' Without differentiation lighting only the main orbit is iterated. The lighting
            ' argument is passed as 0, and the escape-shape values are not recomputed, so
            ' RadioEscapeDist comes only from the palette bound or the distance minimum.
            If TipoTrampa = TipoTrampa.MULTIPLE Then
                ' FUNCION DEL BUCLE (TRAMPA MULTIPLE)
                Dim CapturaOrbital As New TrampaOrbital.Capturas(-1)
                While (i < MaxIteraciones) AndAlso ((auxUsarFormaEscape = False AndAlso Norma(Z) <= RadioEscape2) OrElse (auxUsarFormaEscape = True AndAlso CompruebaTrampaMonocapa(Z, UsoTrampa.ESCAPE).X > -1.0F) OrElse ModoRetratoFase = True)
                    Z = New Complex(Math.Abs(Z.Real), Math.Abs(Z.Imaginary))

                    If ComplexPlugin.IsNotValid(Z) Then
                        Z = Complex.Zero
                        Exit While
                    End If

                    If PlanoFractal = TipoPlano.INVERSO Then
                        Z = Voltear(Z)
                    End If

                    ' This is the same fold, optional Voltear and subtraction as in the lighting
                    ' branch, applied to Z alone.
                    Z = Complex.Pow(Z, Exponente) - Punto2

                    ' FUNCION DEL BUCLE (CAPTURA MULTIPLE)
                    CompruebaTrampaMulticapa(Z, i, CapturaOrbital)


                    If auxUsarFormaDistancia = True Then
                        RadioEscapeDist = Math.Min(RadioEscapeDist, CompruebaTrampaMonocapa(Z, UsoTrampa.DISTANCIA).X)
                    End If

                    i += 1
                    ' From step IteracionJ on, the constant ConstanteJ is subtracted instead of
                    ' the pixel's point.
                    If i = IteracionJ Then
                        Punto2 = ConstanteJ
                    End If
                End While
                ' These checks for non-escaping points follow the same rules as the lighting
                ' branch. The base colour is used when nothing was captured or the point is drawn
                ' over the trap, and the palette entry from i Mod Longitud is used otherwise.
                If i = MaxIteraciones AndAlso auxOrigenColorUltimaIteracion > OrigenColorUltimaIteracion.POR_DEFECTO Then
                    If CapturaOrbital.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ColorBase
                    End If
                End If

                If i = MaxIteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return Paleta.DameColor(i Mod Paleta.Longitud)
                End If

                If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso i > IteracionJ Then
                    i -= IteracionJ
                End If

                ' FUNCION DEL BUCLE FINAL (COLOR FINAL A DEVOLVER)
                Return DameColorTrampaMulticapa(CapturaOrbital, i, RadioEscapeDist, Z, Complex.Zero, 0, MaxIteraciones, AlgoritmoColoracion, ColorBase)


            ElseIf TipoTrampa = TipoTrampa.SIMPLE Then
                ' FUNCION DEL BUCLE (TRAMPA MONOCAPA) 
                Dim Captura As New PointF(-1.0F, 0)
                Dim Punto4 As New Complex(0, 0)
                While (i < MaxIteraciones) AndAlso ((auxUsarFormaEscape = False AndAlso Norma(Z) <= RadioEscape2) OrElse (auxUsarFormaEscape = True AndAlso CompruebaTrampaMonocapa(Z, UsoTrampa.ESCAPE).X > -1.0F) OrElse ModoRetratoFase = True)
                    Z = New Complex(Math.Abs(Z.Real), Math.Abs(Z.Imaginary))
                    If ComplexPlugin.IsNotValid(Z) Then
                        Z = Complex.Zero
                        Exit While
                    End If

                    If PlanoFractal = TipoPlano.INVERSO Then
                        Z = Voltear(Z)
                    End If

                    Z = Complex.Pow(Z, Exponente) - Punto2

                    ' FUNCION DEL BUCLE (CAPTURA MONOCAPA)
                    If Captura.X = -1.0F Then
                        ' As in the lighting branch, only the first capture is recorded, and
                        ' Punto4 holds the orbit value at that moment.
                        Captura = CompruebaTrampaMonocapa(Z, UsoTrampa.NORMAL)
                        Punto4 = Z
                    End If


                    If auxUsarFormaDistancia = True Then
                        RadioEscapeDist = Math.Min(RadioEscapeDist, CompruebaTrampaMonocapa(Z, UsoTrampa.DISTANCIA).X)
                    End If

                    i += 1
                    If i = IteracionJ Then
                        Punto2 = ConstanteJ
                    End If
                End While

                ' A Captura.X still at -1 means no capture, which sends a non-escaping point to
                ' the base colour when the origin setting is above POR_DEFECTO.
                If i = MaxIteraciones AndAlso auxOrigenColorUltimaIteracion > OrigenColorUltimaIteracion.POR_DEFECTO Then
                    If Captura.X = -1.0F OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ColorBase
                    End If
                End If

                If i = MaxIteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return Paleta.DameColor(i Mod Paleta.Longitud)
                End If

                If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso i > IteracionJ Then
                    i -= IteracionJ
                End If


                ' FUNCION DEL BUCLE FINAL (COLOR FINAL A DEVOLVER)
                Return DameColorTrampaMonocapa(Captura, i, RadioEscapeDist, Z, Complex.Zero, 0, Punto4, MaxIteraciones, AlgoritmoColoracion, ColorBase)
            Else
                ' This is the simplest path: one orbit with no trap and no lighting, coloured from
                ' the count, the distance minimum and the final Z.
                While (i < MaxIteraciones) AndAlso ((auxUsarFormaEscape = False AndAlso Norma(Z) <= RadioEscape2) OrElse (auxUsarFormaEscape = True AndAlso CompruebaTrampaMonocapa(Z, UsoTrampa.ESCAPE).X > -1.0F) OrElse ModoRetratoFase = True)
                    Z = New Complex(Math.Abs(Z.Real), Math.Abs(Z.Imaginary))

                    If ComplexPlugin.IsNotValid(Z) Then
                        Z = Complex.Zero
                        Exit While
                    End If

                    If PlanoFractal = TipoPlano.INVERSO Then
                        Z = Voltear(Z)
                    End If

                    Z = Complex.Pow(Z, Exponente) - Punto2

                    If auxUsarFormaDistancia = True Then
                        RadioEscapeDist = Math.Min(RadioEscapeDist, CompruebaTrampaMonocapa(Z, UsoTrampa.DISTANCIA).X)
                    End If

                    i += 1
                    If i = IteracionJ Then
                        Punto2 = ConstanteJ
                    End If
                End While
                ' Any non-escaping point takes the base colour here whenever the origin setting is
                ' above POR_DEFECTO.
                If i = MaxIteraciones AndAlso auxOrigenColorUltimaIteracion > OrigenColorUltimaIteracion.POR_DEFECTO Then
                    Return ColorBase
                End If
                ' FUNCION DEL BUCLE (COLOR FINAL A DEVOLVER)

                If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso i > IteracionJ Then
                    ' The J colouring adjustment is the same as in the other branches, and only
                    ' applies once i has passed IteracionJ.
                    i -= IteracionJ
                End If

                ' FUNCION DEL BUCLE FINAL (COLOR FINAL A DEVOLVER)
                Return DameColorBase(i, MaxIteraciones, AlgoritmoColoracion, RadioEscapeDist, Z, Complex.Zero)
            End If
        End If

    End Function


#End Region

#End Region

End Class
