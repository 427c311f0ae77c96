' Computes the colour of one pixel for a Magnet-type rational iteration, z ← ((z² + c − 1)/(2z + c
' − 2)) raised to ExponenteDeZ. Here c is the pixel point after rotation and an optional plane
' transform, and z starts at ZInicial. Each loop stops when the orbit leaves the escape radius or
' escape shape, comes within Tolerancia of the fixed point 1, becomes invalid, or reaches the
' iteration limit. Six near-identical loops cover the combinations of lighting mode
' (differentiation or not) and orbit trap kind (multiple, simple or none), and each hands the
' count, a smoothing number and the final value to a colouring helper of the class. In
' differentiation mode two neighbour orbits run in lockstep so DameLuzRadioEscapeDif can shade
' from three results.
Imports System.Drawing.Imaging
Imports System.Numerics
Imports FFExplorer.Enumeraciones

Partial Friend Class AlgoritmoDibujo : Implements IDisposable

    ''' <summary>
    ''' Punto is the unrotated pixel coordinate. SaltoX and SaltoY are the pixel steps and are used
    ''' only to build the neighbour orbits in differentiation mode. The colour returned comes from
    ''' the first early-exit rule that matches in the chosen branch, otherwise from the colouring
    ''' helper.
    ''' </summary>
    Friend Function MAGNET1M(ByVal Punto As Complex,
                               ByVal SaltoX As Double, ByVal SaltoY As Double) As Color

        ' All drawing parameters are read once into locals. Besides these copies, the branches
        ' read only the class fields auxOrigenColorUltimaIteracion and auxPosicionUltimaIteracion.
        With Me.Parametros
            Dim Plano As TipoPlano = .Plano
            Dim ColorUltimaIteracion As Color = .ColorUltimaIteracion

            ' IteracionJ is the step count at which the parameter c is replaced by ConstanteJ.
            ' ColoracionJ decides whether the colour counts only the steps after that switch.
            Dim IteracionJ As Integer = .IteracionJ
            Dim ConstanteJ As Complex = .ConstanteJ
            Dim ColoracionJ As EstadosColoracionJ = .ColoracionJ

            Dim usarTrampaFiltro As Boolean = .TrampaOrbital.TieneTransparencia

            Dim ExponenteDeZ As Double = .ExponenteDeZ

            ' Precomputed escape settings: the bound compared with ComplexPlugin.Norma, and
            ' whether the distance shape or the escape shape of the orbit trap is in use.
            Dim RadioEscape2 As Double = .auxRadioEscape2
            Dim UsarFormaDistancia As Boolean = .auxUsarFormaDistancia
            Dim UsarFormaEscape As Boolean = .auxUsarFormaEscape

            Dim ColoracionAlgoritmo As AlgoritmoColoracion = .Coloracion
            ' With phase-portrait colouring the inner OrElse group of every loop condition is
            ' always true, so the orbit runs until the limit or until it converges to 1, whatever
            ' the escape radius.
            Dim sinColoracion As Boolean = (ColoracionAlgoritmo = AlgoritmoColoracion.RETRATO_FASE)
            Dim MaxIteraciones As Integer = .Iteraciones
            Dim PaletaPrincipal As PaletaColor.Paleta = .PaletaPrincipal
            Dim Rotacion As Double = .Rotacion
            ' Constante is the orbit value z seeded with ZInicial, not a fixed constant; every
            ' step overwrites it.
            Dim Constante As Complex = .ZInicial

            Dim ModoIluminacion As TipoIluminacionBase = .ModoIluminacion

            ' Convergence bound: the loops stop once ComplexPlugin.Norma(z − 1) falls below it. A
            ' ZInicial already that close to 1 gives zero iterations.
            Dim Tolerancia As Double = .Tolerancia

            Dim tipoDeTrampa As TipoTrampa = .TrampaOrbital.TipoDeTrampa

            Dim Iteracion As Integer = 0

            ' Start value for the running minimum of the distance shape. A 256-colour palette
            ' gives 255, so distance results above 255 never lower it.
            Dim maxNumColores As Double = PaletaPrincipal.Longitud - 1

            ' The unrotated point is kept so the neighbour points can be offset along the screen
            ' axes before they are rotated.
            Dim puntoOriginal As Complex = Punto
            Punto = ComplexPlugin.Rotar(Punto, Rotacion)
            Dim puntoPrevio As Complex = Complex.Zero

            ' Plane transform of c, applied after rotation. INVERSO maps c to 1/c (c = 2 becomes
            ' 0.5) and MIRROR maps it to 1/c + c (c = 2 becomes 2.5). The neighbour points get the
            ' same transform so all three orbits stay comparable.
            If Plano = TipoPlano.INVERSO Then
                Punto = Complex.Reciprocal(Punto)
            ElseIf Plano = TipoPlano.MIRROR Then
                Punto = Complex.Reciprocal(Punto) + Punto
            End If

            ' Differentiation lighting runs three orbits together: the main one, one for the point
            ' shifted by SaltoX on the real axis, and one for the point shifted by SaltoY on the
            ' imaginary axis.
            If ModoIluminacion = TipoIluminacionBase.DIFERENCIACION Then
                ' Both neighbour orbits start from the same ZInicial as the main orbit.
                Dim zAJ As Complex = Constante
                Dim zTJ As Complex = Constante

                ' Value of each neighbour orbit one step before its current value; the escape
                ' shape reads these after the loop.
                Dim puntoPrevioJ As Complex = Complex.Zero
                Dim puntoPrevioTJ As Complex = Complex.Zero

                ' The offsets are added before rotation, so they follow the screen axes and not
                ' the rotated plane.
                Dim puntoAJ As Complex = ComplexPlugin.Rotar(puntoOriginal + SaltoX, Rotacion)
                Dim puntoTJ As Complex = ComplexPlugin.Rotar(puntoOriginal + (New Complex(0, SaltoY)), Rotacion)
                If Plano = TipoPlano.INVERSO Then
                    puntoAJ = Complex.Reciprocal(puntoAJ)
                    puntoTJ = Complex.Reciprocal(puntoTJ)
                ElseIf Plano = TipoPlano.MIRROR Then
                    puntoAJ = Complex.Reciprocal(puntoAJ) + puntoAJ
                    puntoTJ = Complex.Reciprocal(puntoTJ) + puntoTJ
                End If

                ' Each orbit keeps its own smoothing number so the lighting can compare them.
                Dim numeroSuavizado As Double = maxNumColores
                Dim numeroSuavizadoAJ As Double = maxNumColores
                Dim numeroSuavizadoTJ As Double = maxNumColores

                ' Multiple trap: every step is offered to CapturasMulticapa, and the colour is
                ' then built from all the captures it holds.
                If tipoDeTrampa = TipoTrampa.MULTIPLE Then
                    Dim CapturasMulticapa As New TrampaOrbital.Capturas(-1)

                    ' Runs while below the limit, while the orbit counts as inside, and while z is
                    ' at least Tolerancia from 1. Inside means the norm is within RadioEscape2
                    ' without the escape shape, the escape shape reports X > −1, or phase-portrait
                    ' colouring is on. AndAlso binds tighter than OrElse, so sinColoracion alone
                    ' satisfies the group. Only the main orbit is tested.
                    While Iteracion < MaxIteraciones AndAlso (
                              ((Not UsarFormaEscape AndAlso ComplexPlugin.Norma(Constante) <= RadioEscape2) OrElse
                      (UsarFormaEscape AndAlso CompruebaTrampaMonocapa(Constante, UsoTrampa.ESCAPE).X > -1 OrElse sinColoracion)) AndAlso
                              ComplexPlugin.Norma(Constante - 1) >= Tolerancia)

                        ' The previous main value is saved before the step because the escape
                        ' shape is evaluated on it after the loop.
                        puntoPrevio = Constante
                        Constante = Complex.Pow((Complex.Pow(Constante, 2) + Punto - 1) / (2 * Constante + Punto - 2), ExponenteDeZ)

                        If ComplexPlugin.IsNotValid(Constante) Then
                            ' The neighbour orbits and all previous values are zeroed too, so the shading
                            ' and the escape shape see the same state as the main value.
                            Constante = Complex.Zero
                            zAJ = Complex.Zero
                            zTJ = Complex.Zero
                            puntoPrevio = Complex.Zero
                            puntoPrevioJ = Complex.Zero
                            puntoPrevioTJ = Complex.Zero
                            Exit While
                        End If

                        ' The neighbours' previous values are saved before their step, mirroring
                        ' puntoPrevio.
                        puntoPrevioJ = zAJ
                        puntoPrevioTJ = zTJ

                        ' The neighbours take the same step with their own c. They are never
                        ' tested for escape or convergence, so they run exactly as many steps as
                        ' the main orbit.
                        zAJ = Complex.Pow((Complex.Pow(zAJ, 2) + puntoAJ - 1) / (2 * zAJ + puntoAJ - 2), ExponenteDeZ)
                        zTJ = Complex.Pow((Complex.Pow(zTJ, 2) + puntoTJ - 1) / (2 * zTJ + puntoTJ - 2), ExponenteDeZ)


                        ' Traps are tested on z − 1, so their positions are measured from the
                        ' fixed point 1 rather than from the origin.
                        CompruebaTrampaMulticapa(Constante - 1, Iteracion, CapturasMulticapa)

                        ' The distance shape keeps the smallest distance seen along each of the
                        ' three orbits.
                        If UsarFormaDistancia Then
                            numeroSuavizado = Math.Min(numeroSuavizado, CompruebaTrampaMonocapa(Constante - 1, UsoTrampa.DISTANCIA).X)
                            numeroSuavizadoAJ = Math.Min(numeroSuavizadoAJ, CompruebaTrampaMonocapa(zAJ - 1, UsoTrampa.DISTANCIA).X)
                            numeroSuavizadoTJ = Math.Min(numeroSuavizadoTJ, CompruebaTrampaMonocapa(zTJ - 1, UsoTrampa.DISTANCIA).X)
                        End If

                        ' Counted after the step, so on exit Iteracion equals the number of
                        ' completed valid steps; a step that turned invalid is not counted.
                        Iteracion += 1

                        ' After IteracionJ steps, c becomes ConstanteJ for all three orbits, so
                        ' the remaining steps use the same parameter whatever the pixel. This is
                        ' an equality test on the count just reached, so it fires at most once.
                        ' With IteracionJ below 1 or above MaxIteraciones it never fires.
                        If Iteracion = IteracionJ Then
                            Punto = ConstanteJ
                            puntoAJ = ConstanteJ
                            puntoTJ = ConstanteJ
                        End If

                    End While

                    ' A point at the limit takes ColorUltimaIteracion when that colour is enabled,
                    ' and either nothing was captured or the last-iteration colour is placed over
                    ' the trap.
                    If Iteracion = MaxIteraciones AndAlso auxOrigenColorUltimaIteracion > 0 AndAlso (
                        CapturasMulticapa.NumeroCapturas = 0 OrElse
                        auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA) Then

                        Return ColorUltimaIteracion

                    End If

                    ' Reached at the limit with SOBRE_TRAMPA only when the previous rule did not
                    ' return, that is with auxOrigenColorUltimaIteracion at 0 or below. The
                    ' palette index wraps, so 500 iterations on a 256-colour palette give entry
                    ' 244.
                    If Iteracion = MaxIteraciones AndAlso
                        auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then

                        Return PaletaPrincipal.DameColor(Iteracion Mod PaletaPrincipal.Longitud)

                    End If

                    ' Counts only the steps after the switch to ConstanteJ. With IteracionJ 10 and
                    ' a stop at 25 the colour uses 15; counts at or below IteracionJ stay
                    ' unchanged.
                    If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso Iteracion > IteracionJ Then Iteracion -= IteracionJ

                    ' All three final values are shifted by −1, so the colouring sees them
                    ' relative to the fixed point 1, as the traps did.
                    Constante -= 1
                    zAJ -= 1
                    zTJ -= 1

                    ' The escape shape replaces the distance minimum with the result for the value
                    ' one step before the last, for each orbit.
                    If UsarFormaEscape Then
                        numeroSuavizado = CompruebaTrampaMonocapa(puntoPrevio, UsoTrampa.ESCAPE).X
                        numeroSuavizadoAJ = CompruebaTrampaMonocapa(puntoPrevioJ, UsoTrampa.ESCAPE).X
                        numeroSuavizadoTJ = CompruebaTrampaMonocapa(puntoPrevioTJ, UsoTrampa.ESCAPE).X
                    End If

                    ' The lighting of the three orbits is computed first and passed with the
                    ' captures to the multiple-trap colouring.
                    Return DameColorTrampaMulticapa(CapturasMulticapa, Iteracion, numeroSuavizado, Constante, Complex.Zero, DameLuzRadioEscapeDif(Iteracion, numeroSuavizado, numeroSuavizadoAJ, numeroSuavizadoTJ, Constante, zAJ, zTJ, MaxIteraciones), MaxIteraciones, ColoracionAlgoritmo, ColorUltimaIteracion)


                ElseIf tipoDeTrampa = TipoTrampa.SIMPLE Then
                    ' X = −1 marks that nothing has been captured yet; only the first capture is
                    ' kept.
                    Dim valorPrimeraCaptura As New PointF(-1, 0)
                    ' Holds z − 1 at the step of the first capture, or at the latest step if
                    ' nothing was captured. It stays at the Complex default of zero when the loop
                    ' does not run.
                    Dim ultimoPunto As Complex

                    While Iteracion < MaxIteraciones AndAlso (
                                ((Not UsarFormaEscape AndAlso ComplexPlugin.Norma(Constante) <= RadioEscape2) OrElse
                        (UsarFormaEscape AndAlso CompruebaTrampaMonocapa(Constante, UsoTrampa.ESCAPE).X > -1 OrElse sinColoracion)) AndAlso
                                ComplexPlugin.Norma(Constante - 1) >= Tolerancia)

                        puntoPrevio = Constante
                        Constante = Complex.Pow((Complex.Pow(Constante, 2) + Punto - 1) / (2 * Constante + Punto - 2), ExponenteDeZ)

                        If ComplexPlugin.IsNotValid(Constante) Then
                            Constante = Complex.Zero
                            zAJ = Complex.Zero
                            zTJ = Complex.Zero
                            puntoPrevio = Complex.Zero
                            puntoPrevioJ = Complex.Zero
                            puntoPrevioTJ = Complex.Zero
                            Exit While
                        End If

                        puntoPrevioJ = zAJ
                        puntoPrevioTJ = zTJ

                        zAJ = Complex.Pow((Complex.Pow(zAJ, 2) + puntoAJ - 1) / (2 * zAJ + puntoAJ - 2), ExponenteDeZ)
                        zTJ = Complex.Pow((Complex.Pow(zTJ, 2) + puntoTJ - 1) / (2 * zTJ + puntoTJ - 2), ExponenteDeZ)


                        ' The trap is tested on every step until it first reports a capture; from
                        ' then on ultimoPunto and valorPrimeraCaptura are frozen.
                        If valorPrimeraCaptura.X = -1 Then
                            ultimoPunto = Constante - 1
                            valorPrimeraCaptura = CompruebaTrampaMonocapa(ultimoPunto, UsoTrampa.NORMAL)
                        End If


                        If UsarFormaDistancia Then
                            numeroSuavizado = Math.Min(numeroSuavizado, CompruebaTrampaMonocapa(Constante - 1, UsoTrampa.DISTANCIA).X)
                            numeroSuavizadoAJ = Math.Min(numeroSuavizadoAJ, CompruebaTrampaMonocapa(zAJ - 1, UsoTrampa.DISTANCIA).X)
                            numeroSuavizadoTJ = Math.Min(numeroSuavizadoTJ, CompruebaTrampaMonocapa(zTJ - 1, UsoTrampa.DISTANCIA).X)
                        End If

                        Iteracion += 1

                        If Iteracion = IteracionJ Then
                            Punto = ConstanteJ
                            puntoAJ = ConstanteJ
                            puntoTJ = ConstanteJ
                        End If

                    End While

                    ' In this branch an orbit without a capture is one whose X is still −1.
                    If Iteracion = MaxIteraciones AndAlso auxOrigenColorUltimaIteracion > 0 AndAlso (
                        valorPrimeraCaptura.X = -1 OrElse
                        auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA) Then

                        Return ColorUltimaIteracion

                    End If

                    If Iteracion = MaxIteraciones AndAlso
                        auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then

                        Return PaletaPrincipal.DameColor(Iteracion Mod PaletaPrincipal.Longitud)

                    End If

                    If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso Iteracion > IteracionJ Then Iteracion -= IteracionJ

                    Constante -= 1
                    zAJ -= 1
                    zTJ -= 1

                    If UsarFormaEscape Then
                        numeroSuavizado = CompruebaTrampaMonocapa(puntoPrevio, UsoTrampa.ESCAPE).X
                        numeroSuavizadoAJ = CompruebaTrampaMonocapa(puntoPrevioJ, UsoTrampa.ESCAPE).X
                        numeroSuavizadoTJ = CompruebaTrampaMonocapa(puntoPrevioTJ, UsoTrampa.ESCAPE).X
                    End If

                    ' The single-trap colouring gets the first capture and the point where it
                    ' happened, together with the lighting.
                    Return DameColorTrampaMonocapa(valorPrimeraCaptura, Iteracion, numeroSuavizado, Constante, Complex.Zero, DameLuzRadioEscapeDif(Iteracion, numeroSuavizado, numeroSuavizadoAJ, numeroSuavizadoTJ, Constante, zAJ, zTJ, MaxIteraciones), ultimoPunto, MaxIteraciones, ColoracionAlgoritmo, ColorUltimaIteracion)

                End If

                ' No trap: the same three-orbit loop without capture bookkeeping.
                While Iteracion < MaxIteraciones AndAlso (
                              ((Not UsarFormaEscape AndAlso ComplexPlugin.Norma(Constante) <= RadioEscape2) OrElse
                      (UsarFormaEscape AndAlso CompruebaTrampaMonocapa(Constante, UsoTrampa.ESCAPE).X > -1 OrElse sinColoracion)) AndAlso
                              ComplexPlugin.Norma(Constante - 1) >= Tolerancia)
                    puntoPrevio = Constante
                    Constante = Complex.Pow((Complex.Pow(Constante, 2) + Punto - 1) / (2 * Constante + Punto - 2), ExponenteDeZ)

                    If ComplexPlugin.IsNotValid(Constante) Then
                        Constante = Complex.Zero
                        zAJ = Complex.Zero
                        zTJ = Complex.Zero
                        puntoPrevio = Complex.Zero
                        puntoPrevioJ = Complex.Zero
                        puntoPrevioTJ = Complex.Zero
                        Exit While
                    End If

                    puntoPrevioJ = zAJ
                    puntoPrevioTJ = zTJ

                    zAJ = Complex.Pow((Complex.Pow(zAJ, 2) + puntoAJ - 1) / (2 * zAJ + puntoAJ - 2), ExponenteDeZ)
                    zTJ = Complex.Pow((Complex.Pow(zTJ, 2) + puntoTJ - 1) / (2 * zTJ + puntoTJ - 2), ExponenteDeZ)

                    If UsarFormaDistancia Then
                        numeroSuavizado = Math.Min(numeroSuavizado, CompruebaTrampaMonocapa(Constante - 1, UsoTrampa.DISTANCIA).X)
                        numeroSuavizadoAJ = Math.Min(numeroSuavizadoAJ, CompruebaTrampaMonocapa(zAJ - 1, UsoTrampa.DISTANCIA).X)
                        numeroSuavizadoTJ = Math.Min(numeroSuavizadoTJ, CompruebaTrampaMonocapa(zTJ - 1, UsoTrampa.DISTANCIA).X)
                    End If

                    Iteracion += 1

                    If Iteracion = IteracionJ Then
                        Punto = ConstanteJ
                        puntoAJ = ConstanteJ
                        puntoTJ = ConstanteJ
                    End If

                End While

                ' With no trap there is no placement rule, so any point at the limit takes
                ' ColorUltimaIteracion whenever it is enabled.
                If Iteracion = MaxIteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then Return ColorUltimaIteracion

                If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso Iteracion > IteracionJ Then Iteracion -= IteracionJ

                Constante -= 1
                zAJ -= 1
                zTJ -= 1

                If UsarFormaEscape Then
                    numeroSuavizado = CompruebaTrampaMonocapa(puntoPrevio, UsoTrampa.ESCAPE).X
                    numeroSuavizadoAJ = CompruebaTrampaMonocapa(puntoPrevioJ, UsoTrampa.ESCAPE).X
                    numeroSuavizadoTJ = CompruebaTrampaMonocapa(puntoPrevioTJ, UsoTrampa.ESCAPE).X
                End If

                ' The base palette colour, derived from the count, the smoothing number and the
                ' shifted final value, is shaded by the lighting from the three orbits.
                Return IluminaColor(DameColorBase(Iteracion, MaxIteraciones, ColoracionAlgoritmo, numeroSuavizado, Constante, Complex.Zero), DameLuzRadioEscapeDif(Iteracion, numeroSuavizado, numeroSuavizadoAJ, numeroSuavizadoTJ, Constante, zAJ, zTJ, MaxIteraciones))

            Else
                ' Without differentiation only the main orbit is iterated, and no previous value
                ' is kept.
                Dim numeroSuavizado As Double = maxNumColores

                If tipoDeTrampa = TipoTrampa.MULTIPLE Then
                    Dim CapturasMulticapa As New TrampaOrbital.Capturas(-1)

                    While Iteracion < MaxIteraciones AndAlso (
                              ((Not UsarFormaEscape AndAlso ComplexPlugin.Norma(Constante) <= RadioEscape2) OrElse
                      (UsarFormaEscape AndAlso CompruebaTrampaMonocapa(Constante, UsoTrampa.ESCAPE).X > -1 OrElse sinColoracion)) AndAlso
                              ComplexPlugin.Norma(Constante - 1) >= Tolerancia)
                        Constante = Complex.Pow((Complex.Pow(Constante, 2) + Punto - 1) / (2 * Constante + Punto - 2), ExponenteDeZ)

                        ' An invalid value is replaced by zero, so the colouring later receives −1
                        ' as the shifted final value.
                        If ComplexPlugin.IsNotValid(Constante) Then
                            Constante = Complex.Zero
                            Exit While
                        End If

                        ' Same capture recording on z − 1 as in the lit branch.
                        CompruebaTrampaMulticapa(Constante - 1, Iteracion, CapturasMulticapa)

                        If UsarFormaDistancia Then
                            numeroSuavizado = Math.Min(numeroSuavizado, CompruebaTrampaMonocapa(Constante - 1, UsoTrampa.DISTANCIA).X)
                        End If

                        Iteracion += 1

                        ' The same single switch to ConstanteJ, applied to the one orbit.
                        If Iteracion = IteracionJ Then Punto = ConstanteJ

                    End While

                    If Iteracion = MaxIteraciones AndAlso auxOrigenColorUltimaIteracion > 0 AndAlso (
                        CapturasMulticapa.NumeroCapturas = 0 OrElse
                        auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA) Then

                        Return ColorUltimaIteracion

                    End If

                    If Iteracion = MaxIteraciones AndAlso
                        auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then

                        Return PaletaPrincipal.DameColor(Iteracion Mod PaletaPrincipal.Longitud)

                    End If

                    If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso Iteracion > IteracionJ Then Iteracion -= IteracionJ

                    ' Constante − 1 is passed directly instead of shifting Constante first, and
                    ' the light argument is 0 because no lighting is computed here.
                    Return DameColorTrampaMulticapa(CapturasMulticapa, Iteracion, numeroSuavizado, Constante - 1, Complex.Zero, 0, MaxIteraciones, ColoracionAlgoritmo, ColorUltimaIteracion)


                ElseIf tipoDeTrampa = TipoTrampa.SIMPLE Then
                    Dim valorPrimeraCaptura As New PointF(-1, 0)
                    Dim ultimoPunto As Complex

                    While Iteracion < MaxIteraciones AndAlso (
                              ((Not UsarFormaEscape AndAlso ComplexPlugin.Norma(Constante) <= RadioEscape2) OrElse
                      (UsarFormaEscape AndAlso CompruebaTrampaMonocapa(Constante, UsoTrampa.ESCAPE).X > -1 OrElse sinColoracion)) AndAlso
                              ComplexPlugin.Norma(Constante - 1) >= Tolerancia)
                        Constante = Complex.Pow((Complex.Pow(Constante, 2) + Punto - 1) / (2 * Constante + Punto - 2), ExponenteDeZ)

                        If ComplexPlugin.IsNotValid(Constante) Then
                            Constante = Complex.Zero
                            Exit While
                        End If

                        ' Only the first capture is recorded, as in the lit single-trap branch.
                        If valorPrimeraCaptura.X = -1 Then
                            ultimoPunto = Constante - 1
                            valorPrimeraCaptura = CompruebaTrampaMonocapa(ultimoPunto, UsoTrampa.NORMAL)
                        End If

                        If UsarFormaDistancia Then
                            numeroSuavizado = Math.Min(numeroSuavizado, CompruebaTrampaMonocapa(Constante - 1, UsoTrampa.DISTANCIA).X)
                        End If

                        Iteracion += 1

                        If Iteracion = IteracionJ Then Punto = ConstanteJ

                    End While

                    If Iteracion = MaxIteraciones AndAlso auxOrigenColorUltimaIteracion > 0 AndAlso (
                        valorPrimeraCaptura.X = -1 OrElse
                        auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA) Then

                        Return ColorUltimaIteracion

                    End If

                    If Iteracion = MaxIteraciones AndAlso
                        auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then

                        Return PaletaPrincipal.DameColor(Iteracion Mod PaletaPrincipal.Longitud)

                    End If

                    If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso Iteracion > IteracionJ Then Iteracion -= IteracionJ

                    ' The same single-trap colouring as above, with a light value of 0.
                    Return DameColorTrampaMonocapa(valorPrimeraCaptura, Iteracion, numeroSuavizado, Constante - 1, Complex.Zero, 0, ultimoPunto, MaxIteraciones, ColoracionAlgoritmo, ColorUltimaIteracion)
                End If

                ' Plain loop with no trap and no lighting; it gathers only the count and the
                ' optional distance minimum.
                While Iteracion < MaxIteraciones AndAlso (
                          ((Not UsarFormaEscape AndAlso ComplexPlugin.Norma(Constante) <= RadioEscape2) OrElse
                  (UsarFormaEscape AndAlso CompruebaTrampaMonocapa(Constante, UsoTrampa.ESCAPE).X > -1 OrElse sinColoracion)) AndAlso
                          ComplexPlugin.Norma(Constante - 1) >= Tolerancia)
                    Constante = Complex.Pow((Complex.Pow(Constante, 2) + Punto - 1) / (2 * Constante + Punto - 2), ExponenteDeZ)

                    If ComplexPlugin.IsNotValid(Constante) Then
                        Constante = Complex.Zero
                        Exit While
                    End If

                    If UsarFormaDistancia Then
                        numeroSuavizado = Math.Min(numeroSuavizado, CompruebaTrampaMonocapa(Constante - 1, UsoTrampa.DISTANCIA).X)
                    End If

                    Iteracion += 1

                    If Iteracion = IteracionJ Then Punto = ConstanteJ

                End While

                ' Any point at the limit takes ColorUltimaIteracion when it is enabled.
                If Iteracion = MaxIteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then Return ColorUltimaIteracion

                If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso Iteracion > IteracionJ Then Iteracion -= IteracionJ

                ' Here the escape shape is not evaluated, so numeroSuavizado is either its
                ' starting maximum or the distance minimum.
                Return DameColorBase(Iteracion, MaxIteraciones, ColoracionAlgoritmo, numeroSuavizado, Constante - 1, Complex.Zero)

            End If

        End With

    End Function

End Class
