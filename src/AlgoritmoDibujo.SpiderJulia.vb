' Computes the colour of one pixel for a Julia-type fractal in which the constant itself evolves:
' each step raises z to the configured exponent and adds C, then replaces C with half of C plus
' the new z. SPIDERJ reads every setting from Parametros once and maps the pixel through rotation
' and the chosen plane. It then runs one of six near-identical loops, chosen by whether
' differentiation lighting is on and whether orbit traps are multiple, simple or absent. Each loop
' hands its iteration count, last point and trap distance to the partial class's shared colouring
' helpers.
Option Strict On
Option Explicit On

Imports System.Numerics

Partial Friend Class AlgoritmoDibujo
    Implements IDisposable

#Region "Spider (z<-z + z²/2 + c)"

    ''' <summary>
    ''' Returns the colour for the plane point Punto. SaltoX and SaltoY are the pixel spacing, used
    ''' only when differentiation lighting needs neighbour orbits one step right and one step up. C
    ''' is a local copy of the parameter constant, so its per-step update never changes Parametros.
    ''' </summary>
    Friend Function SPIDERJ(ByVal Punto As Complex, ByVal SaltoX As Double, ByVal SaltoY As Double) As Color
        Dim Plano As Enumeraciones.TipoPlano = Me.Parametros.Plano
        Dim ColorTrayectoria As Color = Me.Parametros.ColorUltimaIteracion
        Dim TieneTransparencia As Boolean = Me.Parametros.TrampaOrbital.TieneTransparencia
        Dim Exponente As Double = Me.Parametros.ExponenteDeZ
        Dim RadioEscape2 As Double = Me.Parametros.auxRadioEscape2
        Dim CalcularDistancia As Boolean = Me.Parametros.auxUsarFormaDistancia
        Dim UsarFormaEscape As Boolean = Me.Parametros.auxUsarFormaEscape
        Dim Coloracion As Enumeraciones.AlgoritmoColoracion = Me.Parametros.Coloracion
        Dim RetratoFase As Boolean = (Coloracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE)
        Dim Iteraciones As Integer = Me.Parametros.Iteraciones
        Dim Paleta As PaletaColor.Paleta = Me.Parametros.PaletaPrincipal
        Dim Rotacion As Double = Me.Parametros.Rotacion
        Dim C As Complex = Me.Parametros.ConstanteC
        Dim ModoIluminacion As Enumeraciones.TipoIluminacionBase = Me.Parametros.ModoIluminacion
        Dim TipoTrampa As Enumeraciones.TipoTrampa = Me.Parametros.TrampaOrbital.TipoDeTrampa
        Dim Iteracion As Integer = 0
        Dim PosicionPrimeraCapturaBase As Complex
        ' Starts at the last palette index and only decreases through Math.Min, so trap distances
        ' are capped there; with 256 colours it starts at 255.
        Dim DistanciaTrampa As Double = CDbl(Paleta.Longitud - 1)
        Dim PosicionUltimaIteracion2 As Complex
        ' The starting z is the pixel itself after rotation, while C comes from the parameters
        ' rather than from the pixel.
        Dim Punto0 As Complex = ComplexPlugin.Rotar(Punto, Rotacion)
        ' Passed unchanged to every colouring helper; nothing here moves it from zero.
        Dim B As Complex = Complex.Zero

        ' INVERSO maps z to 1/z and MIRROR to 1/z + z; for z = 2 these give 0.5 and 2.5.
        If Plano = Enumeraciones.TipoPlano.INVERSO Then
            Punto0 = Complex.Reciprocal(Punto0)
        ElseIf Plano = Enumeraciones.TipoPlano.MIRROR Then
            Punto0 = Complex.Reciprocal(Punto0) + Punto0
        End If

        ' Differentiation lighting iterates two extra orbits beside the main one, started one
        ' pixel step to the right and one step up, so the lighting helper can compare how the
        ' three results differ.
        If ModoIluminacion = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then
            ' Each neighbour orbit needs its own evolving constant, because the constant update
            ' uses that orbit's own z; both start from the parameter constant.
            Dim ConstanteD As Complex = C
            Dim ConstanteC As Complex = C
            ' Adding SaltoX as a Complex shifts only the real part. The neighbours get the same
            ' rotation and plane mapping as the main point, so they stay one pixel apart before
            ' mapping.
            Dim PuntoMasExtra As Complex = ComplexPlugin.Rotar(Punto + CType(SaltoX, Complex), Rotacion)
            Dim PuntoMas0 As Complex = ComplexPlugin.Rotar(Punto + New Complex(0.0#, SaltoY), Rotacion)
            Dim PuntoMasAux As Complex = Complex.Zero
            Dim PuntoMas0Aux As Complex = Complex.Zero
            If Plano = Enumeraciones.TipoPlano.INVERSO Then
                PuntoMasExtra = Complex.Reciprocal(PuntoMasExtra)
                PuntoMas0 = Complex.Reciprocal(PuntoMas0)
            ElseIf Plano = Enumeraciones.TipoPlano.MIRROR Then
                PuntoMasExtra = Complex.Reciprocal(PuntoMasExtra) + PuntoMasExtra
                PuntoMas0 = Complex.Reciprocal(PuntoMas0) + PuntoMas0
            End If
            ' Each orbit keeps its own minimum trap distance, and all three start from the same
            ' palette cap.
            Dim DistanciaTrampaExtra As Double = DistanciaTrampa
            Dim DistanciaTrampa0 As Double = DistanciaTrampa
            If TipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then
                Dim Capturas As New TrampaOrbital.Capturas(-1)
                ' AndAlso binds tighter than OrElse, so RetratoFase keeps the loop going whatever
                ' the escape test says: phase-portrait colouring runs until the iteration limit or
                ' an invalid value. Otherwise the orbit continues while its norm stays within
                ' RadioEscape2, or, with an escape shape, while the escape check still returns a
                ' value above -1.
                While Iteracion < Iteraciones AndAlso ((Not UsarFormaEscape AndAlso ComplexPlugin.Norma(Punto0) <= RadioEscape2) OrElse (UsarFormaEscape AndAlso (CompruebaTrampaMonocapa(Punto0, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse RetratoFase))
                    ' Keeps the point from before this step; the escape-shape distance after the
                    ' loop is measured on it, not on the point that left.
                    PosicionUltimaIteracion2 = Punto0
                    Punto0 = Complex.Pow(Punto0, Exponente) + C
                    ' An invalid result zeroes every orbit value and stops without counting this
                    ' step, so colouring sees zeros rather than invalid numbers.
                    If ComplexPlugin.IsNotValid(Punto0) Then
                        Punto0 = Complex.Zero
                        PuntoMasExtra = Complex.Zero
                        PuntoMas0 = Complex.Zero
                        PosicionUltimaIteracion2 = Complex.Zero
                        PuntoMasAux = Complex.Zero
                        PuntoMas0Aux = Complex.Zero
                        Exit While
                    End If
                    ' Saves the neighbour points before they advance, matching
                    ' PosicionUltimaIteracion2 for the main orbit.
                    PuntoMasAux = PuntoMasExtra
                    PuntoMas0Aux = PuntoMas0
                    PuntoMasExtra = Complex.Pow(PuntoMasExtra, Exponente) + ConstanteD
                    PuntoMas0 = Complex.Pow(PuntoMas0, Exponente) + ConstanteC
                    ' The constant is updated after z, using the new z: with C = 1 and a new z of
                    ' 3, the next C is 0.5 + 3 = 3.5. Swapping the order would change every orbit
                    ' after the first step.
                    C = (C / 2.0#) + Punto0
                    ConstanteD = (ConstanteD / 2.0#) + PuntoMasExtra
                    ConstanteC = (ConstanteC / 2.0#) + PuntoMas0
                    'Comprobamos si hay trampa
                    CompruebaTrampaMulticapa(Punto0, Iteracion, Capturas)
                    If CalcularDistancia Then
                        ' Math.Min keeps each orbit's closest approach to the trap over all
                        ' iterations so far.
                        DistanciaTrampa = Math.Min(DistanciaTrampa, CType(CompruebaTrampaMonocapa(Punto0, Enumeraciones.UsoTrampa.DISTANCIA).X, Double))
                        DistanciaTrampaExtra = Math.Min(DistanciaTrampaExtra, CType(CompruebaTrampaMonocapa(PuntoMasExtra, Enumeraciones.UsoTrampa.DISTANCIA).X, Double))
                        DistanciaTrampa0 = Math.Min(DistanciaTrampa0, CType(CompruebaTrampaMonocapa(PuntoMas0, Enumeraciones.UsoTrampa.DISTANCIA).X, Double))
                    End If
                    Iteracion += 1
                End While
                ' When the limit is reached and the last-iteration colour comes from a non-default
                ' source, the fixed trajectory colour is returned in two cases: for a point that
                ' never hit a trap, and for any point when the position is SOBRE_TRAMPA.
                If Iteracion = Iteraciones AndAlso auxOrigenColorUltimaIteracion > Enumeraciones.OrigenColorUltimaIteracion.POR_DEFECTO Then
                    If Capturas.NumeroCapturas = 0 OrElse Me.auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then Return ColorTrayectoria
                End If
                ' This is only reached when the colour source is POR_DEFECTO. The palette wraps, so 1000
                ' iterations on 256 colours gives index 232.
                If Iteracion = Iteraciones AndAlso Me.auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then Return Paleta.DameColor(Iteracion Mod Paleta.Longitud)
                ' With an escape shape, the accumulated minima are discarded. Each orbit's
                ' distance becomes the escape check on its last point before leaving.
                If UsarFormaEscape Then
                    DistanciaTrampa = CompruebaTrampaMonocapa(PosicionUltimaIteracion2, Enumeraciones.UsoTrampa.ESCAPE).X
                    DistanciaTrampaExtra = CompruebaTrampaMonocapa(PuntoMasAux, Enumeraciones.UsoTrampa.ESCAPE).X
                    DistanciaTrampa0 = CompruebaTrampaMonocapa(PuntoMas0Aux, Enumeraciones.UsoTrampa.ESCAPE).X
                End If
                ' The lighting value is built from all three orbits and passed into the
                ' multi-layer colouring together with the capture list.
                Return DameColorTrampaMulticapa(Capturas, Iteracion, DistanciaTrampa, Punto0, B, DameLuzRadioEscapeDif(Iteracion, DistanciaTrampa, DistanciaTrampaExtra, DistanciaTrampa0, Punto0, PuntoMasExtra, PuntoMas0, Iteraciones), Iteraciones, Coloracion, ColorTrayectoria)
            ElseIf TipoTrampa = Enumeraciones.TipoTrampa.SIMPLE Then
                ' X = -1 marks that no capture has happened yet. Once a check returns any other X,
                ' that result is kept and no later point is tested for capture.
                Dim PrimeraCaptura As New PointF(-1, 0) 'PosicionPrimeraCaptura
                While Iteracion < Iteraciones AndAlso ((Not UsarFormaEscape AndAlso ComplexPlugin.Norma(Punto0) <= RadioEscape2) OrElse (UsarFormaEscape AndAlso (CompruebaTrampaMonocapa(Punto0, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse RetratoFase))
                    PosicionUltimaIteracion2 = Punto0
                    Punto0 = Complex.Pow(Punto0, Exponente) + C
                    If ComplexPlugin.IsNotValid(Punto0) Then
                        Punto0 = Complex.Zero
                        PuntoMasExtra = Complex.Zero
                        PuntoMas0 = Complex.Zero
                        PosicionUltimaIteracion2 = Complex.Zero
                        PuntoMasAux = Complex.Zero
                        PuntoMas0Aux = Complex.Zero
                        Exit While
                    End If
                    PuntoMasAux = PuntoMasExtra
                    PuntoMas0Aux = PuntoMas0
                    PuntoMasExtra = Complex.Pow(PuntoMasExtra, Exponente) + ConstanteD
                    PuntoMas0 = Complex.Pow(PuntoMas0, Exponente) + ConstanteC
                    C = (C / 2.0#) + Punto0
                    ConstanteD = (ConstanteD / 2.0#) + PuntoMasExtra
                    ConstanteC = (ConstanteC / 2.0#) + PuntoMas0
                    'Comprobamos si hay trampa
                    If PrimeraCaptura.X = -1 Then
                        PrimeraCaptura = CompruebaTrampaMonocapa(Punto0, Enumeraciones.UsoTrampa.NORMAL)
                        ' Updated together with the check, so it ends up holding the captured
                        ' point, or the last point checked if nothing was captured.
                        PosicionPrimeraCapturaBase = Punto0
                    End If
                    If CalcularDistancia Then
                        DistanciaTrampa = Math.Min(DistanciaTrampa, CType(CompruebaTrampaMonocapa(Punto0, Enumeraciones.UsoTrampa.DISTANCIA).X, Double))
                        DistanciaTrampaExtra = Math.Min(DistanciaTrampaExtra, CType(CompruebaTrampaMonocapa(PuntoMasExtra, Enumeraciones.UsoTrampa.DISTANCIA).X, Double))
                        DistanciaTrampa0 = Math.Min(DistanciaTrampa0, CType(CompruebaTrampaMonocapa(PuntoMas0, Enumeraciones.UsoTrampa.DISTANCIA).X, Double))
                    End If
                    Iteracion += 1
                End While
                If Iteracion = Iteraciones AndAlso auxOrigenColorUltimaIteracion > Enumeraciones.OrigenColorUltimaIteracion.POR_DEFECTO Then
                    ' In the simple-trap case, PrimeraCaptura.X = -1 is what marks a point with no
                    ' capture.
                    If PrimeraCaptura.X = -1 OrElse Me.auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then Return ColorTrayectoria
                End If
                If Iteracion = Iteraciones AndAlso Me.auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then Return Paleta.DameColor(Iteracion Mod Paleta.Longitud)
                'Comprobamos las distancias extremas y pico
                If UsarFormaEscape Then
                    DistanciaTrampa = CompruebaTrampaMonocapa(PosicionUltimaIteracion2, Enumeraciones.UsoTrampa.ESCAPE).X
                    DistanciaTrampaExtra = CompruebaTrampaMonocapa(PuntoMasAux, Enumeraciones.UsoTrampa.ESCAPE).X
                    DistanciaTrampa0 = CompruebaTrampaMonocapa(PuntoMas0Aux, Enumeraciones.UsoTrampa.ESCAPE).X
                End If
                ' The first capture and its position select the colour; the lighting uses the
                ' three orbits, as in the multi-layer path.
                Return DameColorTrampaMonocapa(PrimeraCaptura, Iteracion, DistanciaTrampa, Punto0, B, DameLuzRadioEscapeDif(Iteracion, DistanciaTrampa, DistanciaTrampaExtra, DistanciaTrampa0, Punto0, PuntoMasExtra, PuntoMas0, Iteraciones), PosicionPrimeraCapturaBase, Iteraciones, Coloracion, ColorTrayectoria)
            End If
            ' Reached only when the trap type is neither MULTIPLE nor SIMPLE: the same three-orbit
            ' iteration, without trap captures.
            While Iteracion < Iteraciones AndAlso ((Not UsarFormaEscape AndAlso ComplexPlugin.Norma(Punto0) <= RadioEscape2) OrElse (UsarFormaEscape AndAlso (CompruebaTrampaMonocapa(Punto0, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse RetratoFase))
                PosicionUltimaIteracion2 = Punto0
                Punto0 = Complex.Pow(Punto0, Exponente) + C
                If ComplexPlugin.IsNotValid(Punto0) Then
                    Punto0 = Complex.Zero
                    PuntoMasExtra = Complex.Zero
                    PuntoMas0 = Complex.Zero
                    PosicionUltimaIteracion2 = Complex.Zero
                    PuntoMasAux = Complex.Zero
                    PuntoMas0Aux = Complex.Zero
                    Exit While
                End If
                PuntoMasAux = PuntoMasExtra
                PuntoMas0Aux = PuntoMas0
                PuntoMasExtra = Complex.Pow(PuntoMasExtra, Exponente) + ConstanteD
                PuntoMas0 = Complex.Pow(PuntoMas0, Exponente) + ConstanteC
                C = (C / 2.0#) + Punto0
                ConstanteD = (ConstanteD / 2.0#) + PuntoMasExtra
                ConstanteC = (ConstanteC / 2.0#) + PuntoMas0
                If CalcularDistancia Then
                    DistanciaTrampa = Math.Min(DistanciaTrampa, CType(CompruebaTrampaMonocapa(Punto0, Enumeraciones.UsoTrampa.DISTANCIA).X, Double))
                    DistanciaTrampaExtra = Math.Min(DistanciaTrampaExtra, CType(CompruebaTrampaMonocapa(PuntoMasExtra, Enumeraciones.UsoTrampa.DISTANCIA).X, Double))
                    DistanciaTrampa0 = Math.Min(DistanciaTrampa0, CType(CompruebaTrampaMonocapa(PuntoMas0, Enumeraciones.UsoTrampa.DISTANCIA).X, Double))
                End If
                Iteracion += 1
            End While
            ' Without traps there is no capture test, so a point that hits the limit with a
            ' non-default source always gets the trajectory colour.
            If Iteracion = Iteraciones AndAlso auxOrigenColorUltimaIteracion > Enumeraciones.OrigenColorUltimaIteracion.POR_DEFECTO Then Return ColorTrayectoria
            If UsarFormaEscape Then
                DistanciaTrampa = CompruebaTrampaMonocapa(PosicionUltimaIteracion2, Enumeraciones.UsoTrampa.ESCAPE).X
                DistanciaTrampaExtra = CompruebaTrampaMonocapa(PuntoMasAux, Enumeraciones.UsoTrampa.ESCAPE).X
                DistanciaTrampa0 = CompruebaTrampaMonocapa(PuntoMas0Aux, Enumeraciones.UsoTrampa.ESCAPE).X
            End If
            ' The base colour, from iteration count and distance, is shaded by the differentiation
            ' lighting.
            Return IluminaColor(DameColorBase(Iteracion, Iteraciones, Coloracion, DistanciaTrampa, Punto0, B), DameLuzRadioEscapeDif(Iteracion, DistanciaTrampa, DistanciaTrampaExtra, DistanciaTrampa0, Punto0, PuntoMasExtra, PuntoMas0, Iteraciones))
        Else
            ' Without differentiation lighting, only the main orbit is iterated, and the trap
            ' paths pass a lighting value of zero.
            If TipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then
                Dim Capturas As New TrampaOrbital.Capturas(-1)
                While Iteracion < Iteraciones AndAlso ((Not UsarFormaEscape AndAlso ComplexPlugin.Norma(Punto0) <= RadioEscape2) OrElse (UsarFormaEscape AndAlso (CompruebaTrampaMonocapa(Punto0, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse RetratoFase))
                    ' Same step as in the lighting path: z raised to the exponent plus C, then C
                    ' halved plus the new z.
                    Punto0 = Complex.Pow(Punto0, Exponente) + C
                    ' Only the main point is zeroed here, and the loop stops without counting the
                    ' step.
                    If ComplexPlugin.IsNotValid(Punto0) Then
                        Punto0 = Complex.Zero
                        Exit While
                    End If
                    C = (C / 2.0#) + Punto0
                    'Comprobamos si hay trampa
                    CompruebaTrampaMulticapa(Punto0, Iteracion, Capturas)
                    If CalcularDistancia Then
                        DistanciaTrampa = Math.Min(DistanciaTrampa, CType(CompruebaTrampaMonocapa(Punto0, Enumeraciones.UsoTrampa.DISTANCIA).X, Double))
                    End If
                    Iteracion += 1
                End While
                If Iteracion = Iteraciones AndAlso auxOrigenColorUltimaIteracion > Enumeraciones.OrigenColorUltimaIteracion.POR_DEFECTO Then
                    If Capturas.NumeroCapturas = 0 OrElse Me.auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then Return ColorTrayectoria
                End If
                ' With the default colour source, SOBRE_TRAMPA points at the limit take the
                ' wrapped palette colour, as in the lighting path.
                If Iteracion = Iteraciones AndAlso Me.auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then Return Paleta.DameColor(Iteracion Mod Paleta.Longitud)
                ' In this path the accumulated minimum trap distance goes to the colouring helper
                ' as it is, with no escape-shape replacement after the loop.
                Return DameColorTrampaMulticapa(Capturas, Iteracion, DistanciaTrampa, Punto0, B, 0.0#, Iteraciones, Coloracion, ColorTrayectoria)
            ElseIf TipoTrampa = Enumeraciones.TipoTrampa.SIMPLE Then
                Dim PrimeraCaptura As New PointF(-1, 0) 'PosicionPrimeraCaptura
                While Iteracion < Iteraciones AndAlso ((Not UsarFormaEscape AndAlso ComplexPlugin.Norma(Punto0) <= RadioEscape2) OrElse (UsarFormaEscape AndAlso (CompruebaTrampaMonocapa(Punto0, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse RetratoFase))
                    Punto0 = Complex.Pow(Punto0, Exponente) + C
                    If ComplexPlugin.IsNotValid(Punto0) Then
                        Punto0 = Complex.Zero
                        Exit While
                    End If
                    C = (C / 2.0#) + Punto0
                    'Comprobamos si hay trampa
                    If PrimeraCaptura.X = -1 Then
                        ' Traps are checked on the point just produced, after the constant has
                        ' already been updated from it.
                        PrimeraCaptura = CompruebaTrampaMonocapa(Punto0, Enumeraciones.UsoTrampa.NORMAL)
                        PosicionPrimeraCapturaBase = Punto0
                    End If
                    If CalcularDistancia Then
                        DistanciaTrampa = Math.Min(DistanciaTrampa, CType(CompruebaTrampaMonocapa(Punto0, Enumeraciones.UsoTrampa.DISTANCIA).X, Double))
                    End If
                    Iteracion += 1
                End While
                If Iteracion = Iteraciones AndAlso auxOrigenColorUltimaIteracion > Enumeraciones.OrigenColorUltimaIteracion.POR_DEFECTO Then
                    If PrimeraCaptura.X = -1 OrElse Me.auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then Return ColorTrayectoria
                End If
                If Iteracion = Iteraciones AndAlso Me.auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then Return Paleta.DameColor(Iteracion Mod Paleta.Longitud)
                ' Colour comes from the first capture and its recorded position, with no lighting
                ' contribution.
                Return DameColorTrampaMonocapa(PrimeraCaptura, Iteracion, DistanciaTrampa, Punto0, B, 0.0#, PosicionPrimeraCapturaBase, Iteraciones, Coloracion, ColorTrayectoria)
            End If
            ' Plain path with no traps and no lighting: iterate, then colour from the count, the
            ' distance and the last point.
            While Iteracion < Iteraciones AndAlso ((Not UsarFormaEscape AndAlso ComplexPlugin.Norma(Punto0) <= RadioEscape2) OrElse (UsarFormaEscape AndAlso (CompruebaTrampaMonocapa(Punto0, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse RetratoFase))
                Punto0 = Complex.Pow(Punto0, Exponente) + C
                If ComplexPlugin.IsNotValid(Punto0) Then
                    Punto0 = Complex.Zero
                    Exit While
                End If
                C = (C / 2.0#) + Punto0
                If CalcularDistancia Then
                    DistanciaTrampa = Math.Min(DistanciaTrampa, CType(CompruebaTrampaMonocapa(Punto0, Enumeraciones.UsoTrampa.DISTANCIA).X, Double))
                End If
                Iteracion += 1
            End While
            ' A point that used every iteration takes the trajectory colour when its source is
            ' non-default. Every other point, including one stopped early by an invalid value,
            ' goes to DameColorBase.
            If Iteracion = Iteraciones AndAlso auxOrigenColorUltimaIteracion > Enumeraciones.OrigenColorUltimaIteracion.POR_DEFECTO Then
                Return ColorTrayectoria
            Else
                Return DameColorBase(Iteracion, Iteraciones, Coloracion, DistanciaTrampa, Punto0, B)
            End If
        End If
    End Function

#End Region

End Class
