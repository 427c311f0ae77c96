Option Strict Off
Imports System.Drawing.Drawing2D
Imports System.Numerics

Partial Friend Class AlgoritmoDibujo
    Implements IDisposable

    '--------------------------------------------------------------------------------------------------------------------------------------------------
    '---MÉTODOS DE DIBUJO, CONJUNTOS DE JULIA-----------------------------------------------------------------------------------------------------------
#Region "JULIA"
    ''' <summary>
    ''' <para>Devuelve el color obtenido tras iterar el punto de c I elemento de la paleta de colores
    ''' mediante la ecuación de Magnet 2 tipo J:
    ''' </para>
    ''' <para>Z = (((Z ^ 3 + 3 * (C - 1) * Z + (C - 1) * (C - 2)) / (3 * Z ^ 2 + 3 * (C - 2) * Z + (C - 1) * (C - 2) + 1)) ^ Potencias'</para>
    ''' </summary>
    ''' <param name="Punto">Punto del plano de iteración correspondiente al píxel que se quiere pintar.</param>
    ''' <param name="SaltoX">Salto, en el Eje X, entre píxeles.</param>
    ''' <param name="SaltoY">Salto, en el Eje Y, entre píxeles.</param>
    ''' <remarks>Se usa el algoritmo, con tolerancia, la fórmula de distancia
    ''' y dureza si el parámetro está activado.
    ''' </remarks>
    Friend Function MAGNET2J(ByVal Punto As Complex, ByVal SaltoX As Double, ByVal SaltoY As Double) As Color

        'Variables de iteración ----------------------------------------------------------------
        Dim Z As Complex
        ' Holds the value of Z before the last step. It stays zero if the loop never runs, for
        ' example when the starting point already fails the escape or tolerance test.
        Dim Z_1 As Complex

        'Variables para pintado ----------------------------------------------------------------
        Dim iteraciones As Integer = 0

        'Variables auxiliares -----------------------------------------------------------------
        Dim CapturasMultiples As TrampaOrbital.Capturas
        Dim PuntoAux As PointF
        ' In the single-trap branches this keeps the Z - 1 last passed to the trap test. Once
        ' the point is caught, that is the capturing value; otherwise it is the value at the
        ' final test.
        Dim auxPunto As Complex

        'Foto instantánea de las variables de configuración-------------------------------------
        Dim auxPlano As Enumeraciones.TipoPlano = Parametros.Plano
        Dim auxColor As Color = Parametros.ColorUltimaIteracion
        Dim auxTransp As Boolean = Parametros.TrampaOrbital.TieneTransparencia
        Dim auxExp As Double = Parametros.ExponenteDeZ
        Dim auxRadioEscape As Double = Parametros.auxRadioEscape2
        Dim auxDistancia As Boolean = Parametros.auxUsarFormaDistancia
        Dim auxEscape As Boolean = Parametros.auxUsarFormaEscape
        Dim Coloracion As Enumeraciones.AlgoritmoColoracion = Parametros.Coloracion
        ' In phase-portrait colouring the escape test is bypassed. The loop then ends only on
        ' the cap, on the tolerance around 1, or on an invalid value.
        Dim auxDureza As Boolean = (Coloracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE)
        Dim auxIter As Integer = Parametros.Iteraciones
        Dim auxPaleta As PaletaColor.Paleta = Parametros.PaletaPrincipal
        Dim auxRotacion As Double = Parametros.Rotacion
        Dim auxIlum As Enumeraciones.TipoIluminacionBase = Parametros.ModoIluminacion
        ' Norma is compared with this value using >=, so a tolerance of 0 never ends the loop
        ' through closeness to 1.
        Dim auxTolerancia As Double = Parametros.Tolerancia

        'Capturamos el tipo de Trampa Orbital, simple o múltiple
        Dim auxTipoTrampa As Enumeraciones.TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa

        'Capturamos el parámetro de c
        Dim auxC As Complex = Parametros.ConstanteC

        'Inicializamos la posición de radio de escape a un valor fuera de rango.
        'Se sobrescribirá en cuanto el punto se salga del radio de escape.
        Dim posicionRadioEscape As Double = auxPaleta.Longitud - 1

        'Asignamos valores iniciales sin modificar-----------------------------------------------
        Z = Punto
        ' Rotation is applied before the plane change. The neighbour points below follow the
        ' same order, so all three points stay on one rotated grid.
        Z = ComplexPlugin.Rotar(Z, auxRotacion)
        Z_1 = Complex.Zero 'z_1 es la penúltima iteración de z.

        'Comprobamos si el fractal tiene simetría entre las variables.
        'Si no la tiene, cambiamos el punto de iteración en función del
        'tipo de plano.

        If auxPlano = Enumeraciones.TipoPlano.INVERSO Then
            ' For Complex.Zero the reciprocal is zero, so in both plane modes the origin maps
            ' to zero instead of to infinity.
            Z = Complex.Reciprocal(Z)
        ElseIf auxPlano = Enumeraciones.TipoPlano.MIRROR Then
            Z = Complex.Reciprocal(Z) + Z
        End If

        ' Lighting needs the orbits of three nearby points, so this branch steps two
        ' neighbours alongside Z. The branches without lighting iterate Z alone and pass 0
        ' where a light value is expected.
        If auxIlum = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then
            'En caso de que estemos usando diferenciación, calculamos dos variaciones del punto de iteración,
            'una variante en el Eje X y otra en el Eje Y, para poder calcular pendientes y aplicar iluminación.

            'En este caso, el punto se incrementa en un píxel, y las variables acaban en "dif"
            Dim Z_dif As Complex = ComplexPlugin.Rotar(Punto + SaltoX, auxRotacion)
            ' SaltoX is added as a real number, so it moves the real part. SaltoY has to be
            ' wrapped in a Complex so that it moves the imaginary part instead.
            Dim Z_df2 As Complex = ComplexPlugin.Rotar(Punto + New Complex(0, SaltoY), auxRotacion)
            ' These hold the neighbours' values before their last step, in the same way Z_1
            ' does for Z. They stay zero if the loop never runs.
            Dim Z_df3 As Complex = Complex.Zero
            Dim Z_df4 As Complex = Complex.Zero

            'Comprobamos si el fractal tiene simetría entre las variables.
            'Si no la tiene, cambiamos el punto de iteración en función del
            'tipo de plano.
            If auxPlano = Enumeraciones.TipoPlano.INVERSO Then
                Z_dif = Complex.Reciprocal(Z_dif)
                Z_df2 = Complex.Reciprocal(Z_df2)
            ElseIf auxPlano = Enumeraciones.TipoPlano.MIRROR Then
                Z_dif = Complex.Reciprocal(Z_dif) + Z_dif
                Z_df2 = Complex.Reciprocal(Z_df2) + Z_df2
            End If

            'Inicializamos las posiciones de radio de escape de los puntos incrementados.
            Dim posRadioDif As Double = posicionRadioEscape
            ' Both neighbours start at the same bound as the centre point. With distance and
            ' escape shapes both off, the three values stay equal.
            Dim posRadioDf2 As Double = posicionRadioEscape

            'Calculamos las iteraciones para el punto central del píxel (punto de iteración)
            'y para los dos puntos incrementados.
            If auxTipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then
                'Si existe más de una trampa orbital con geometría diferente, inicializamos la variable de capturas múltiples.
                'Al ejecutar la función "CompruebaTrampaMulticapa()" con el punto Z en cada iteración pasamos las variables
                'de iteración y de "capturasmultiples", de forma que internamente en dicha función se actualicen las capturas
                'de trampas orbitales posteriores a la primera.

                CapturasMultiples = New TrampaOrbital.Capturas(-1) 'Inicializamos las capturas.

                'Damos color al píxel a partir de las iteraciones del punto de iteración Z
                'que realiza a la fórmula del conjunto, y dejamos en Z solo las iteraciones
                'que necesita para pintar el pixel.
                While (iteraciones < auxIter) AndAlso
                      (((Not auxEscape AndAlso ComplexPlugin.Norma(Z) <= auxRadioEscape) OrElse
                      (auxEscape AndAlso CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse auxDureza) AndAlso
                      ComplexPlugin.Norma(Z - Complex.One) >= auxTolerancia)

                    ' Saved before the step, so that after the loop Z_1 is the last value that
                    ' passed the escape test.
                    Z_1 = Z
                    'Fórmula del conjunto Magnet 2 J, se reutiliza la variable de punto "Z"
                    Z = Complex.Pow((Complex.Pow(Z, 3) + 3 * (auxC - 1) * Z + (auxC - 1) * (auxC - 2)) / (3 * Complex.Pow(Z, 2) + 3 * (auxC - 2) * Z + (auxC - 1) * (auxC - 2) + 1), auxExp)

                    ' A NaN or infinite step zeroes the iterates, including Z_1, and leaves
                    ' before the step is counted. So iteraciones stays below auxIter, and the
                    ' fixed last-iteration colour cannot be chosen for this point.
                    If ComplexPlugin.IsNotValid(Z) Then
                        Z = Complex.Zero
                        Z_dif = Complex.Zero
                        Z_df2 = Complex.Zero
                        Z_1 = Complex.Zero
                        Z_df3 = Complex.Zero
                        Z_df4 = Complex.Zero
                        Exit While
                    End If

                    'Fórmula del conjunto Magnet 2 J, se iteran el resto de puntos de iteración.
                    Z_df3 = Z_dif
                    ' The neighbours are stepped on every pass, even after they would have
                    ' escaped on their own, because only Z decides when the loop stops.
                    Z_df4 = Z_df2
                    Z_dif = Complex.Pow((Complex.Pow(Z_dif, 3) + 3 * (auxC - 1) * Z_dif + (auxC - 1) * (auxC - 2)) / (3 * Complex.Pow(Z_dif, 2) + 3 * (auxC - 2) * Z_dif + (auxC - 1) * (auxC - 2) + 1), auxExp)
                    Z_df2 = Complex.Pow((Complex.Pow(Z_df2, 3) + 3 * (auxC - 1) * Z_df2 + (auxC - 1) * (auxC - 2)) / (3 * Complex.Pow(Z_df2, 2) + 3 * (auxC - 2) * Z_df2 + (auxC - 1) * (auxC - 2) + 1), auxExp)

                    ' Traps receive Z - 1, so the point 1 that the tolerance test watches sits
                    ' at the trap origin. The count is passed before it is raised, so the
                    ' first step is recorded as 0.
                    CompruebaTrampaMulticapa(Z - Complex.One, iteraciones, CapturasMultiples) 'Actualiza las iteraciones a las que se usa un color de la paleta

                    ' Math.Min keeps the closest approach over the whole orbit. The value can
                    ' only fall from its starting bound of palette length - 1, for example 255
                    ' with a 256-entry palette.
                    If auxDistancia Then
                        'Actualización de distancia para pendientes de iluminación
                        posicionRadioEscape = Math.Min(posicionRadioEscape, CompruebaTrampaMonocapa(Z - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        posRadioDif = Math.Min(posRadioDif, CompruebaTrampaMonocapa(Z_dif - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        posRadioDf2 = Math.Min(posRadioDf2, CompruebaTrampaMonocapa(Z_df2 - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    iteraciones += 1

                End While

                ' iteraciones equals auxIter whenever every allowed step was taken, even if
                ' the last step also left the escape radius. An earlier escape, a value within
                ' tolerance of 1, or an invalid step leaves it lower. With auxIter = 0 the
                ' loop never runs, and this count test already holds.
                If (iteraciones = auxIter AndAlso auxOrigenColorUltimaIteracion > 0) AndAlso
                   (CapturasMultiples.NumeroCapturas = 0 OrElse
                    auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    'COLOR DE ÚLTIMA ITERACIÓN cuando el punto de iteración ha alcanzado el nº total de iteraciones sin capturar ninguna TO o ha quedado
                    'sobre una trampa en la útlima iteración, en ambos casos elegidas por el usuario con el valor del parámetro.

                    Return auxColor

                Else

                    ' This branch is reached with SOBRE_TRAMPA only when the origin setting is
                    ' 0, since a non-zero origin returned above. Example: 1000 iterations over
                    ' a 256-entry palette picks entry 1000 Mod 256 = 232.
                    If iteraciones = auxIter AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        'Si llegamos aquí, "auxPosicionUltimaIteracion" es "sobre trampa" (si está sobre la trampa, el número de capturas es > 0)
                        'entonces devolvemos el color módulo de iteraciones de la paleta.

                        Return auxPaleta.DameColor(iteraciones Mod auxPaleta.Longitud)
                    Else
                        'Si estamos en este bloque de código, el punto de iteración ha quedado capturado por alguna o algunas trampas,
                        'o ha sobrepasado el radio de escape, o el nº de iteraciones máximo sin haber hecho ninguna de las opciones anteriores,
                        'y si es el último caso, el valor de "auxPosicionUltimaIteracion" es "Entre trampas".
                        'En esta situación pintamos la última iteración, anterior a alcanzar el máximo de iteraciones o superar el radio de escape.

                        Z -= Complex.One
                        ' From here on Z and both neighbours are passed in Z - 1 coordinates,
                        ' matching what the traps received.
                        Z_dif -= Complex.One
                        Z_df2 -= Complex.One

                    End If

                End If

                ' This replaces any value left by the distance updates in the loop. The escape
                ' shape is sampled at the values from before the last step, because the last
                ' values already failed the escape test. If the loop never ran, those values
                ' are all zero.
                If auxEscape Then
                    'Sólo si estamos usando el parámetro de dibujar forma de escape, se actualiza la posición del radio
                    'de escape del punto de iteración y los dos adicionales para calcular el vector de iluminación.
                    posicionRadioEscape = CompruebaTrampaMonocapa(Z_1, Enumeraciones.UsoTrampa.ESCAPE).X
                    posRadioDif = CompruebaTrampaMonocapa(Z_df3, Enumeraciones.UsoTrampa.ESCAPE).X
                    posRadioDf2 = CompruebaTrampaMonocapa(Z_df4, Enumeraciones.UsoTrampa.ESCAPE).X
                End If

                'Para calcular el color final construimos las coordenadas {tCoord(0),tCoord(1),tCoord(2),tCoord(3)}
                '"0": módulo de la posición del radio de escape.
                '"1": módulo de la posición del punto de iteración menos uno.
                '"2","3": luz de la fuente de iluminación en 3D calculada a partir del vector normal de 3 puntos inmediatos de iteración
                'dadas las características del material de la luz y el ángulo, en radianes, de colocación de la fuente de iluminación.
                '"4"siguientes: Coordenadas (X,Y) de ida y vuelta de los puntos de trampas orbitales capturados, contando que las primeras
                'coordenadas son del primer punto de captura de la última trampa de la lista de capturas múltiples...
                Return DameColorTrampaMulticapa(CapturasMultiples, iteraciones,
                                                posicionRadioEscape, Z, Complex.Zero,
                                                DameLuzRadioEscapeDif(iteraciones,
                                                posicionRadioEscape, posRadioDif, posRadioDf2, Z, Z_dif, Z_df2, auxIter),
                                                auxIter, Coloracion, auxColor)


            ElseIf auxTipoTrampa = Enumeraciones.TipoTrampa.SIMPLE Then
                'Inicializamos la posición, relativa al centro del rectángulo de la trampa, del punto de captura
                'al valor fuera de rango "-1", de forma que podamos controlar si el punto de iteración ha sido capturado
                'por la trampa orbital una vez finalizada la ejecución del bucle.
                PuntoAux = New PointF(-1.0F, 0.0F)

                ' The loop continues while three things hold. First, Z is under the iteration
                ' cap. Second, Z is inside the escape radius, or with escape shapes still
                ' inside the shape (X > -1), or the mode is phase portrait. Third, Z is at
                ' least the tolerance away from 1. Z = 1 maps to itself: the numerator and the
                ' denominator both reduce to c², so their ratio is 1 for any c other than 0,
                ' whatever the exponent.
                While (iteraciones < auxIter) AndAlso
                      (((Not auxEscape AndAlso ComplexPlugin.Norma(Z) <= auxRadioEscape) OrElse
                      (auxEscape AndAlso CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse auxDureza) AndAlso
                      ComplexPlugin.Norma(Z - Complex.One) >= auxTolerancia)

                    Z_1 = Z
                    Z = Complex.Pow((Complex.Pow(Z, 3) + 3 * (auxC - 1) * Z + (auxC - 1) * (auxC - 2)) / (3 * Complex.Pow(Z, 2) + 3 * (auxC - 2) * Z + (auxC - 1) * (auxC - 2) + 1), auxExp)

                    If ComplexPlugin.IsNotValid(Z) Then
                        Z = Complex.Zero
                        Z_dif = Complex.Zero
                        Z_df2 = Complex.Zero
                        Z_1 = Complex.Zero
                        Z_df3 = Complex.Zero
                        Z_df4 = Complex.Zero
                        Exit While
                    End If

                    'Fórmula del conjunto Magnet 2 J, se iteran el resto de puntos de iteración.
                    Z_df3 = Z_dif
                    Z_df4 = Z_df2
                    Z_dif = Complex.Pow((Complex.Pow(Z_dif, 3) + 3 * (auxC - 1) * Z_dif + (auxC - 1) * (auxC - 2)) / (3 * Complex.Pow(Z_dif, 2) + 3 * (auxC - 2) * Z_dif + (auxC - 1) * (auxC - 2) + 1), auxExp)
                    Z_df2 = Complex.Pow((Complex.Pow(Z_df2, 3) + 3 * (auxC - 1) * Z_df2 + (auxC - 1) * (auxC - 2)) / (3 * Complex.Pow(Z_df2, 2) + 3 * (auxC - 2) * Z_df2 + (auxC - 1) * (auxC - 2) + 1), auxExp)

                    ' Only the first capture is kept. Once X is no longer -1, the trap is not
                    ' tested again.
                    If PuntoAux.X = -1 Then
                        auxPunto = Z - Complex.One
                        PuntoAux = CompruebaTrampaMonocapa(auxPunto, Enumeraciones.UsoTrampa.NORMAL) 'Actualizamos el punto de captura de la trampa.
                    End If

                    If auxDistancia Then
                        'Actualización de distancia para pendientes de iluminación
                        posicionRadioEscape = Math.Min(posicionRadioEscape, CompruebaTrampaMonocapa(Z - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        posRadioDif = Math.Min(posRadioDif, CompruebaTrampaMonocapa(Z_dif - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        posRadioDf2 = Math.Min(posRadioDf2, CompruebaTrampaMonocapa(Z_df2 - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    iteraciones += 1

                End While

                ' A capture is detected from PuntoAux.X, which stays -1 until the trap reports
                ' one.
                If (iteraciones = auxIter AndAlso auxOrigenColorUltimaIteracion > 0) AndAlso
                   (PuntoAux.X = -1 OrElse
                    auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    'COLOR DE ÚLTIMA ITERACIÓN cuando el punto de iteración ha alcanzado el nº total de iteraciones sin capturar ninguna TO o ha quedado
                    'sobre una trampa en la útlima iteración, en ambos casos elegidas por el usuario con el valor del parámetro.

                    Return auxColor

                Else

                    If iteraciones = auxIter AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        'Si llegamos aquí "auxPosicionUltimaIteracion" es "sobre trampa" (si está sobre la trampa, el número de capturas es > 0),
                        'entonces devolvemos el color módulo de iteraciones de la paleta.

                        Return auxPaleta.DameColor(iteraciones Mod auxPaleta.Longitud)

                    Else
                        'Si estamos en este bloque de código, el punto de iteración ha quedado capturado por alguna o algunas trampas,
                        'o ha sobrepasado el radio de escape, o el nº de iteraciones máximo sin haber hecho ninguna de las opciones anteriores,
                        'y si es el último caso, el valor de "auxPosicionUltimaIteracion" es "Entre trampas".
                        'En esta situación pintamos la última iteración, anterior a alcanzar el máximo de iteraciones o superar el radio de escape.

                        Z -= Complex.One
                        Z_dif -= Complex.One
                        Z_df2 -= Complex.One

                        ' Only the escape setting decides here. With both shape settings on,
                        ' the distance minima from the loop are overwritten.
                        If auxEscape Then
                            'Sólo si estamos usando el parámetro de dibujar forma de escape, se actualiza la posición del radio
                            'de escape del punto de iteración y los dos adicionales para calcular el vector de iluminación.
                            posicionRadioEscape = CompruebaTrampaMonocapa(Z_1, Enumeraciones.UsoTrampa.ESCAPE).X
                            posRadioDif = CompruebaTrampaMonocapa(Z_df3, Enumeraciones.UsoTrampa.ESCAPE).X
                            posRadioDf2 = CompruebaTrampaMonocapa(Z_df4, Enumeraciones.UsoTrampa.ESCAPE).X
                        End If

                        'Para calcular el color final construimos las coordenadas {tCoord(0),tCoord(1),tCoord(2),tCoord(3)}
                        '"0": módulo de la posición del radio de escape.
                        '"1": módulo de la posición del punto de iteración menos uno.
                        '"2","3": luz de la fuente de iluminación en 3D calculada a partir del vector normal de 3 puntos inmediatos de iteración
                        'dadas las características del material de la luz y el ángulo, en radianes, de colocación de la fuente de iluminación.
                        '"4","5": Coordenadas (X,Y) de ida y vuelta de los puntos de trampas orbitales capturados, contando que las primeras
                        'coordenadas son del primer punto de captura de la última trampa de la lista de capturas múltiples...
                        Return DameColorTrampaMonocapa(PuntoAux, iteraciones, posicionRadioEscape, Z, Complex.Zero,
                                                    DameLuzRadioEscapeDif(iteraciones, posicionRadioEscape, posRadioDif, posRadioDf2, Z, Z_dif, Z_df2, auxIter), auxPunto, auxIter,
                                                    Coloracion, auxColor)

                    End If

                End If

            Else
                'Si estamos aquí significa que Parametros.TiposTrampas es distinto de "MULTIPLE" y "SIMPLE" y
                'esto sólo puede ocurrir porque no usamos parámetro de trampa orbital.

                'Iniciamos los puntos de iteración en el conjunto de puntos del plano de iteración.
                While (iteraciones < auxIter) AndAlso
                      (((Not auxEscape AndAlso ComplexPlugin.Norma(Z) <= auxRadioEscape) OrElse
                      (auxEscape AndAlso CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse auxDureza) AndAlso
                      ComplexPlugin.Norma(Z - Complex.One) >= auxTolerancia)

                    Z_1 = Z
                    Z = Complex.Pow((Complex.Pow(Z, 3) + 3 * (auxC - 1) * Z + (auxC - 1) * (auxC - 2)) / (3 * Complex.Pow(Z, 2) + 3 * (auxC - 2) * Z + (auxC - 1) * (auxC - 2) + 1), auxExp)

                    If ComplexPlugin.IsNotValid(Z) Then
                        Z = Complex.Zero
                        Z_dif = Complex.Zero
                        Z_df2 = Complex.Zero
                        Z_1 = Complex.Zero
                        Z_df3 = Complex.Zero
                        Z_df4 = Complex.Zero
                        Exit While
                    End If

                    'Fórmula del conjunto Magnet 2 J, se iteran el resto de puntos de iteración.
                    Z_df3 = Z_dif
                    Z_df4 = Z_df2
                    Z_dif = Complex.Pow((Complex.Pow(Z_dif, 3) + 3 * (auxC - 1) * Z_dif + (auxC - 1) * (auxC - 2)) / (3 * Complex.Pow(Z_dif, 2) + 3 * (auxC - 2) * Z_dif + (auxC - 1) * (auxC - 2) + 1), auxExp)
                    Z_df2 = Complex.Pow((Complex.Pow(Z_df2, 3) + 3 * (auxC - 1) * Z_df2 + (auxC - 1) * (auxC - 2)) / (3 * Complex.Pow(Z_df2, 2) + 3 * (auxC - 2) * Z_df2 + (auxC - 1) * (auxC - 2) + 1), auxExp)

                    If auxDistancia Then
                        'Actualización de distancia para pendientes de iluminación
                        posicionRadioEscape = Math.Min(posicionRadioEscape, CompruebaTrampaMonocapa(Z - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        posRadioDif = Math.Min(posRadioDif, CompruebaTrampaMonocapa(Z_dif - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        posRadioDf2 = Math.Min(posRadioDf2, CompruebaTrampaMonocapa(Z_df2 - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    iteraciones += 1

                End While

                ' Without traps there is no capture test. Reaching the cap with a non-zero
                ' origin setting is enough for the fixed colour.
                If (iteraciones = auxIter AndAlso auxOrigenColorUltimaIteracion > 0) Then
                    'Si el punto de iteración no sale del radio de escape en todas las iteraciones,
                    'y el origen del color de la última iteración es "auxiliar", devolvemos ese color.

                    Return auxColor

                Else

                    ' The shift to Z - 1 happens only on this path; the fixed-colour return
                    ' above does not need it.
                    Z -= Complex.One
                    Z_dif -= Complex.One
                    Z_df2 -= Complex.One

                    If auxEscape Then
                        'Sólo si estamos usando el parámetro de dibujar forma de escape, se actualiza la posición del radio
                        'de escape del punto de iteración y los dos adicionales para calcular el vector de iluminación.
                        posicionRadioEscape = CompruebaTrampaMonocapa(Z_1, Enumeraciones.UsoTrampa.ESCAPE).X
                        posRadioDif = CompruebaTrampaMonocapa(Z_df3, Enumeraciones.UsoTrampa.ESCAPE).X
                        posRadioDf2 = CompruebaTrampaMonocapa(Z_df4, Enumeraciones.UsoTrampa.ESCAPE).X
                    End If

                    'Para calcular el color final construimos las coordenadas {tCoord(0),tCoord(1),tCoord(2),tCoord(3)}
                    '"0": módulo de la posición del radio de escape.
                    '"1": módulo de la posición del punto de iteración menos uno.
                    '"2","3": luz de la fuente de iluminación en 3D calculada a partir del vector normal de 3 puntos inmediatos de iteración
                    'dadas las características del material de la luz y el ángulo, en radianes, de colocación de la fuente de iluminación.
                    Return IluminaColor(DameColorBase(iteraciones, auxIter, Coloracion, posicionRadioEscape, Z, Complex.Zero),
                                           DameLuzRadioEscapeDif(iteraciones, posicionRadioEscape, posRadioDif, posRadioDf2, Z, Z_dif, Z_df2, auxIter))

                End If

            End If

        Else
            'En este caso no se usa difereciación.
            If auxTipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then
                'Si existe más de una trampa orbital con geometría diferente, inicializamos la variable de capturas múltiples.
                'Al ejecutar la función "CompruebaTrampaMulticapa()" con el punto Z en cada iteración pasamos las variables
                'de iteración y de "capturasmultiples", de forma que internamente en dicha función se actualicen las capturas
                'de trampas orbitales posteriores a la primera.

                CapturasMultiples = New TrampaOrbital.Capturas(-1)

                ' The stopping rules are the same as in the lighting branches. No Z_1 is kept
                ' here, so the escape shape is not resampled after the loop;
                ' posicionRadioEscape keeps its start value or its distance minimum.
                While (iteraciones < auxIter) AndAlso
                      (((Not auxEscape AndAlso ComplexPlugin.Norma(Z) <= auxRadioEscape) OrElse
                      (auxEscape AndAlso CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse auxDureza) AndAlso
                      ComplexPlugin.Norma(Z - Complex.One) >= auxTolerancia)

                    Z = Complex.Pow((Complex.Pow(Z, 3) + 3 * (auxC - 1) * Z + (auxC - 1) * (auxC - 2)) / (3 * Complex.Pow(Z, 2) + 3 * (auxC - 2) * Z + (auxC - 1) * (auxC - 2) + 1), auxExp)

                    If ComplexPlugin.IsNotValid(Z) Then
                        Z = Complex.Zero
                        Exit While
                    End If

                    ' The count is passed before it is raised, as in the lighting branch.
                    CompruebaTrampaMulticapa(Z - Complex.One, iteraciones, CapturasMultiples) 'Actualiza las iteraciones a las que se usa un color de la paleta

                    If auxDistancia Then
                        'Actualización de distancia para pendientes de iluminación
                        posicionRadioEscape = Math.Min(posicionRadioEscape, CompruebaTrampaMonocapa(Z - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    iteraciones += 1

                End While

                ' Same rule as the lighting branch. At the cap with a non-zero origin setting,
                ' the fixed colour is used when nothing was captured or when SOBRE_TRAMPA is
                ' chosen.
                If (iteraciones = auxIter AndAlso auxOrigenColorUltimaIteracion > 0) AndAlso
                   (CapturasMultiples.NumeroCapturas = 0 OrElse
                    auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    'COLOR DE ÚLTIMA TRAMPA cuando el punto de iteración ha alcanzado el nº total de iteraciones sin capturar ninguna TO o ha quedado
                    'sobre una trampa en la útlima iteración, en ambos casos elegidas por el usuario con el valor del parámetro.

                    Return auxColor

                Else

                    If iteraciones = auxIter AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        'Si llegamos aquí "auxPosicionUltimaIteracion" es "sobre trampa" (si está sobre la trampa, el número de capturas es > 0),
                        'entonces devolvemos el color módulo de iteraciones de la paleta.

                        Return auxPaleta.DameColor(iteraciones Mod auxPaleta.Longitud)

                    Else
                        'Si estamos en este bloque de código, el punto de iteración ha quedado capturado por alguna o algunas trampas,
                        'o ha sobrepasado el radio de escape, o el nº de iteraciones máximo sin haber hecho ninguna de las opciones anteriores,
                        'y si es el último caso, el valor de "auxPosicionUltimaIteracion" es "Entre trampas".
                        'En esta situación pintamos la última iteración, anterior a alcanzar el máximo de iteraciones o superar el radio de escape.

                        Return DameColorTrampaMulticapa(CapturasMultiples, iteraciones, posicionRadioEscape, Z - Complex.One, Complex.Zero, 0, auxIter,
                                                  Coloracion, auxColor)
                    End If

                End If

            ElseIf auxTipoTrampa = Enumeraciones.TipoTrampa.SIMPLE Then
                'Inicializamos la posición, relativa al centro del rectángulo de la trampa, del punto de captura
                'al valor fuera de rango "-1", de forma que podamos controlar si el punto de iteración ha sido capturado
                'por la trampa orbital una vez finalizada la ejecución del bucle.
                PuntoAux = New PointF(-1.0F, 0.0F)

                While (iteraciones < auxIter) AndAlso
                      (((Not auxEscape AndAlso ComplexPlugin.Norma(Z) <= auxRadioEscape) OrElse
                      (auxEscape AndAlso CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse auxDureza) AndAlso
                      ComplexPlugin.Norma(Z - Complex.One) >= auxTolerancia)

                    Z = Complex.Pow((Complex.Pow(Z, 3) + 3 * (auxC - 1) * Z + (auxC - 1) * (auxC - 2)) / (3 * Complex.Pow(Z, 2) + 3 * (auxC - 2) * Z + (auxC - 1) * (auxC - 2) + 1), auxExp)

                    If ComplexPlugin.IsNotValid(Z) Then
                        Z = Complex.Zero
                        Exit While
                    End If

                    ' Here the count is raised before the trap test, the reverse of the
                    ' lighting branch. The trap test does not take the count, so the order has
                    ' no effect on it.
                    iteraciones += 1

                    ' As in the lighting branch, only the first capture is recorded.
                    If PuntoAux.X = -1 Then
                        auxPunto = Z - Complex.One
                        PuntoAux = CompruebaTrampaMonocapa(auxPunto, Enumeraciones.UsoTrampa.NORMAL) 'Actualizamos el punto de captura de la trampa.
                    End If

                    If auxDistancia Then
                        'Actualización de distancia para pendientes de iluminación
                        posicionRadioEscape = Math.Min(posicionRadioEscape, CompruebaTrampaMonocapa(Z - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                End While

                ' With SOBRE_TRAMPA and a non-zero origin setting, this returns the fixed
                ' colour even when a trap captured the point.
                If (iteraciones = auxIter AndAlso auxOrigenColorUltimaIteracion > 0) AndAlso
                   (PuntoAux.X = -1 OrElse
                    auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    'COLOR DE ÚLTIMA ITERACIÓN cuando el punto de iteración ha alcanzado el nº total de iteraciones sin capturar ninguna TO o ha quedado
                    'sobre una trampa en la útlima iteración, en ambos casos elegidas por el usuario con el valor del parámetro.

                    Return auxColor

                Else

                    If iteraciones = auxIter AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        'Si llegamos aquí "auxPosicionUltimaIteracion" es "sobre trampa" (si está sobre la trampa, el número de capturas es > 0),
                        'entonces devolvemos el color módulo de iteraciones de la paleta.

                        Return auxPaleta.DameColor(iteraciones Mod auxPaleta.Longitud)

                    Else
                        'Si estamos en este bloque de código, el punto de iteración ha quedado capturado por alguna o algunas trampas,
                        'o ha sobrepasado el radio de escape, o el nº de iteraciones máximo sin haber hecho ninguna de las opciones anteriores,
                        'y si es el último caso, el valor de "auxPosicionUltimaIteracion" es "Entre trampas".
                        'En esta situación pintamos la última iteración, anterior a alcanzar el máximo de iteraciones o superar el radio de escape.

                        Return DameColorTrampaMonocapa(PuntoAux, iteraciones, posicionRadioEscape, Z - Complex.One, Complex.Zero, 0, auxPunto, auxIter,
                                                       Coloracion, auxColor)

                    End If

                End If

            Else
                'Si estamos aquí significa que Parametros.TiposTrampas es distinto de "MULTIPLE" y "SIMPLE" y
                'esto sólo puede ocurrir porque no usamos parámetro de trampa(s) orbital(es).

                While (iteraciones < auxIter) AndAlso
                      (((Not auxEscape AndAlso ComplexPlugin.Norma(Z) <= auxRadioEscape) OrElse
                      (auxEscape AndAlso CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse auxDureza) AndAlso
                      ComplexPlugin.Norma(Z - Complex.One) >= auxTolerancia)

                    Z = Complex.Pow((Complex.Pow(Z, 3) + 3 * (auxC - 1) * Z + (auxC - 1) * (auxC - 2)) / (3 * Complex.Pow(Z, 2) + 3 * (auxC - 2) * Z + (auxC - 1) * (auxC - 2) + 1), auxExp)

                    If ComplexPlugin.IsNotValid(Z) Then
                        Z = Complex.Zero
                        Exit While
                    End If

                    iteraciones += 1

                    If auxDistancia Then
                        'Actualización de distancia para pendientes de iluminación
                        posicionRadioEscape = Math.Min(posicionRadioEscape, CompruebaTrampaMonocapa(Z - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                End While

                ' An invalid step leaves iteraciones below auxIter, so such a point always
                ' goes to the base colour.
                If (iteraciones = auxIter AndAlso auxOrigenColorUltimaIteracion > 0) Then
                    'Si el punto de iteración no sale del radio de escape en todas las iteraciones,
                    'y el origen del color de la última iteración es "auxiliar", devolvemos ese color.

                    Return auxColor

                Else

                    ' With no traps and no lighting only the base colour is used. The point is
                    ' passed as Z - 1, like in every other branch.
                    Return DameColorBase(iteraciones, auxIter, Coloracion,
                                         posicionRadioEscape, Z - Complex.One, Complex.Zero)

                End If

            End If

        End If

    End Function
#End Region

End Class
