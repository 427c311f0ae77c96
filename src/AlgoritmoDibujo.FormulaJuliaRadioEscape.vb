' Colours one pixel of a Julia-type fractal. The pixel's complex point is rotated and optionally
' inverted or mirrored, then seeds the formula's pixel and iteration variables, while the
' parameter variable is fixed to ConstanteC. The formula runs in an external plug-in reached
' through the PREV, ESCAPE, ITER and POST methods, each called with the formula id and a
' name-to-value dictionary. PREV runs once per dictionary, ESCAPE and ITER run on each step, and
' POST runs once before colouring. With DIFERENCIACION lighting, two neighbour points are iterated
' in step with the centre so the lighting routine can compare the three results. The orbit-trap
' type (multiple, simple or none) then decides how captures are tracked and which colouring
' routine gets the final value.
Imports System.Numerics
Partial Friend Class AlgoritmoDibujo

    Implements IDisposable

#Region "Variables"

#End Region

#Region "Algoritmo Formula J"

    ''' <summary> Método que implementa el algoritmo del Conjunto de Julia. </summary>
    Friend Function FORMULAJ_E(ByVal Punto As Numerics.Complex, ByVal SaltoX As Double, ByVal SaltoY As Double, ByVal NombreVariableI As String, ByVal NombreVariableP As String) As Color

        ' The settings are read into locals once per call, so the loops below don't go back to
        ' Parametros on every step.
        With Parametros

            Dim tipoPlano As Enumeraciones.TipoPlano = .Plano
            Dim auxRadioEscape2 As Double = .auxRadioEscape2
            Dim ColorUltimaIteracion As Color = .ColorUltimaIteracion
            Dim auxUsarTransparencia As Boolean = .TrampaOrbital.TieneTransparencia
            Dim auxUsarFormaDistancia As Boolean = .auxUsarFormaDistancia
            Dim auxUsarFormaEscape As Boolean = .auxUsarFormaEscape
            Dim Coloracion As Enumeraciones.AlgoritmoColoracion = .Coloracion
            ' With phase-portrait colouring, every loop condition below stays true even after the
            ' escape test fails. Such pixels run the full Iteraciones steps unless an invalid
            ' value stops them.
            Dim EsRetratoFase = Coloracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE
            Dim Iteraciones As Integer = .Iteraciones
            Dim PaletaPrincipal As PaletaColor.Paleta = .PaletaPrincipal
            Dim Rotacion As Double = .Rotacion
            Dim ModoIluminacion As Enumeraciones.TipoIluminacionBase = .ModoIluminacion
            Dim Variables As FormulaVariable() = .Formula.Variables
            Dim Tolerancia As Double = .Tolerancia
            Dim TipoTrampaActual As Enumeraciones.TipoTrampa = .TrampaOrbital.TipoDeTrampa
            Dim ID_Formula As String = .Formula.Id
            Dim ConstanteC As Complex = .ConstanteC

            ' Counts only completed valid steps, so it equals Iteraciones only when the orbit
            ' never left. With Iteraciones = 0 the loops are skipped and the pixel is treated as
            ' having reached the limit.
            Dim auxIteracion As Integer = 0
            ' Starts at the last palette index, e.g. 255 for a 256-entry palette. The distance
            ' trap lowers it only through Math.Min, so an orbit that never comes closer keeps this
            ' value.
            Dim auxDistanciaMinima As Double = PaletaPrincipal.Longitud - 1
            ' In the paths without difference lighting, zPrev holds the newest iterate. In the
            ' DIFERENCIACION paths it holds the iterate before z.
            Dim zPrev As Complex = Complex.Zero

            ' Keys are the variables' letters plus "Esc" and "Tol". Dictionary.Add throws on a
            ' duplicate key, so no two variables may share a letter and none may use those two
            ' names.
            Dim Argumentos As New System.Collections.Generic.Dictionary(Of String, Object)

            For Each fv As FormulaVariable In Variables

                ' Pixel and iteration variables both start from the pixel point. The parameter
                ' variable is overwritten with ConstanteC after PREV.
                If fv.Uso = Enumeraciones.UsoVariable.ITERACION Or fv.Uso = Enumeraciones.UsoVariable.PIXEL Then

                    ' Rotation is applied first, and the plane transform below acts on the rotated
                    ' point.
                    Argumentos.Add(fv.Letra, ComplexPlugin.Rotar(Punto, Rotacion))

                    If tipoPlano = Enumeraciones.TipoPlano.INVERSO Then
                        ' Inverse plane maps p to 1/p; p = 2 becomes 0.5.
                        Argumentos(fv.Letra) = Complex.Reciprocal(Argumentos(fv.Letra))
                    ElseIf tipoPlano = Enumeraciones.TipoPlano.MIRROR Then
                        ' Mirror plane maps p to 1/p + p: p = 2 gives 0.5 + 2 = 2.5, and p = 0.5
                        ' gives the same 2.5, so a point and its reciprocal share a value.
                        Argumentos(fv.Letra) = Complex.Reciprocal(Argumentos(fv.Letra)) + Argumentos(fv.Letra)
                    End If

                ElseIf fv.Tipo = Enumeraciones.TipoVariable.COMPLEJO Then

                    ' Complex constants are passed whole.
                    Argumentos.Add(fv.Letra, fv.Valor)

                Else

                    ' Any other type is passed as a Double holding only the real part, so a value
                    ' of 3 + 4i arrives as 3.
                    Argumentos.Add(fv.Letra, fv.Valor.Real)

                End If

            Next fv

            ' The escape radius and tolerance go to the plug-in under these fixed keys, next to
            ' the formula's own variables.
            Argumentos.Add("Esc", auxRadioEscape2)
            Argumentos.Add("Tol", Tolerancia)

            ' PREV gets the dictionary itself, not a copy of its entries, so anything it stores
            ' there is seen by the later ESCAPE, ITER and POST calls.
            DLLMetodo_PREV.Invoke(DLLAlgoritmos, New Object() {ID_Formula, Argumentos})

            ' Assigned after PREV so ConstanteC is what the iteration uses for the parameter. The
            ' indexer works whether or not the key already exists.
            Argumentos(NombreVariableP) = ConstanteC

            If ModoIluminacion = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then

                ' Neighbour dictionaries are built like Argumentos, but from the point shifted by
                ' SaltoX along the real axis and by SaltoY along the imaginary axis.
                Dim ArgumentosFX As New System.Collections.Generic.Dictionary(Of String, Object)
                Dim ArgumentosFY As New System.Collections.Generic.Dictionary(Of String, Object)

                For Each fv As FormulaVariable In Variables

                    If fv.Uso = Enumeraciones.UsoVariable.ITERACION Or fv.Uso = Enumeraciones.UsoVariable.PIXEL Then

                        ' The offsets are added in the unrotated plane, then rotated and
                        ' transformed exactly like the centre point.
                        ArgumentosFX.Add(fv.Letra, ComplexPlugin.Rotar(Punto + SaltoX, Rotacion))
                        ArgumentosFY.Add(fv.Letra, ComplexPlugin.Rotar(Punto + New Complex(0, SaltoY), Rotacion))

                        If tipoPlano = Enumeraciones.TipoPlano.INVERSO Then
                            ArgumentosFX(fv.Letra) = Complex.Reciprocal(ArgumentosFX(fv.Letra))
                            ArgumentosFY(fv.Letra) = Complex.Reciprocal(ArgumentosFY(fv.Letra))
                        ElseIf tipoPlano = Enumeraciones.TipoPlano.MIRROR Then
                            ArgumentosFX(fv.Letra) = Complex.Reciprocal(ArgumentosFX(fv.Letra)) + ArgumentosFX(fv.Letra)
                            ArgumentosFY(fv.Letra) = Complex.Reciprocal(ArgumentosFY(fv.Letra)) + ArgumentosFY(fv.Letra)
                        End If

                    ElseIf fv.Tipo = Enumeraciones.TipoVariable.COMPLEJO Then

                        ArgumentosFX.Add(fv.Letra, fv.Valor)
                        ArgumentosFY.Add(fv.Letra, fv.Valor)

                    Else

                        ArgumentosFX.Add(fv.Letra, fv.Valor.Real)
                        ArgumentosFY.Add(fv.Letra, fv.Valor.Real)

                    End If

                Next fv

                ' z, zFX and zFY start as Complex's default zero. That zero is what the first
                ' escape-shape test in the loop condition examines.
                Dim z As Complex
                Dim zFX As Complex, zFY As Complex
                Dim zPrevFX As Complex = Complex.Zero, zPrevFY As Complex = Complex.Zero
                ' Each neighbour tracks its own closest approach, starting from the same
                ' palette-based ceiling as the centre.
                Dim auxDistanciaMinimaFX As Double = auxDistanciaMinima, auxDistanciaMinimaFY As Double = auxDistanciaMinima

                ' Each neighbour gets its own PREV call and ConstanteC assignment, in the same
                ' order as the centre.
                DLLMetodo_PREV.Invoke(DLLAlgoritmos, New Object() {ID_Formula, ArgumentosFX})
                DLLMetodo_PREV.Invoke(DLLAlgoritmos, New Object() {ID_Formula, ArgumentosFY})

                ArgumentosFX(NombreVariableP) = ConstanteC
                ArgumentosFY(NombreVariableP) = ConstanteC

                If TipoTrampaActual = Enumeraciones.TipoTrampa.MULTIPLE Then ' Dado que puede utilizar todas las variables controladoras

                    ' Gathers captures across all steps. Its NumeroCapturas decides below whether
                    ' a non-escaping pixel takes the last-iteration colour.
                    Dim Capturas As New TrampaOrbital.Capturas(-1)

                    ' AndAlso binds tighter than OrElse, so this reads: ESCAPE says continue, or
                    ' (escape shape in use and the trap on z returns above -1), or phase portrait.
                    ' ESCAPE is called only when the escape shape is off, and only on the centre
                    ' dictionary. The neighbours get no escape test and follow the centre's step
                    ' count.
                    While auxIteracion < Iteraciones AndAlso ((auxUsarFormaEscape = False AndAlso DLLMetodo_ESCAPE.Invoke(DLLAlgoritmos, New Object() {ID_Formula, Argumentos})) OrElse _
                                                              (auxUsarFormaEscape AndAlso CompruebaTrampaMonocapa(z, Enumeraciones.UsoTrampa.ESCAPE).X > -1.0F OrElse EsRetratoFase))
                        ' Keeps the last iterate that passed the loop test, so the escape-shape
                        ' measure after the loop can be taken on it.
                        zPrev = z
                        z = DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {ID_Formula, Argumentos})

                        If ComplexPlugin.IsNotValid(z) Then ' Si el valor de retorno no es valido, OUT

                            ' The loop leaves before the counter is incremented, so an invalid
                            ' value never reaches the last-iteration colour. The iterated variable
                            ' is zeroed in all three dictionaries, so POST starts from zero. zPrev
                            ' and the neighbours' zPrevFX and zPrevFY are cleared so the three
                            ' escape-shape measures are taken at zero.
                            Argumentos(NombreVariableI) = Complex.Zero
                            ArgumentosFX(NombreVariableI) = Complex.Zero
                            ArgumentosFY(NombreVariableI) = Complex.Zero

                            zPrev = Complex.Zero
                            zPrevFX = Complex.Zero
                            zPrevFY = Complex.Zero

                            Exit While
                        End If

                        ' The neighbours advance only after the centre value proved valid, which
                        ' keeps their step count equal to the centre's. Their own results are not
                        ' checked for validity.
                        zPrevFX = zFX
                        zPrevFY = zFY

                        zFX = DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {ID_Formula, ArgumentosFX})
                        zFY = DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {ID_Formula, ArgumentosFY})

                        ' Receives the zero-based index of this step, because the counter is
                        ' incremented only at the end of the body.
                        CompruebaTrampaMulticapa(z, auxIteracion, Capturas)

                        ' The closest approach to the distance trap is tracked separately for the
                        ' centre and each neighbour, so the lighting can compare them.
                        If auxUsarFormaDistancia Then
                            auxDistanciaMinima = Math.Min(auxDistanciaMinima, CompruebaTrampaMonocapa(z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                            auxDistanciaMinimaFX = Math.Min(auxDistanciaMinimaFX, CompruebaTrampaMonocapa(zFX, Enumeraciones.UsoTrampa.DISTANCIA).X)
                            auxDistanciaMinimaFY = Math.Min(auxDistanciaMinimaFY, CompruebaTrampaMonocapa(zFY, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        End If

                        ' Incrementing last means a step cut short by an invalid value is never
                        ' counted.
                        auxIteracion += 1

                    End While

                    ' The orbit stayed for all steps. With a last-iteration colour source set,
                    ' that colour wins if nothing was captured or the position is SOBRE_TRAMPA.
                    ' With captures and another position, the pixel falls through to trap
                    ' colouring even though it did not escape.
                    If auxIteracion = Iteraciones Then
                        If auxOrigenColorUltimaIteracion <> 0 Then
                            If Capturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                                Return ColorUltimaIteracion
                            End If
                        End If
                    End If

                    ' Reachable only when auxOrigenColorUltimaIteracion is 0, since the nonzero
                    ' case with SOBRE_TRAMPA already returned. The index wraps: 500 iterations on
                    ' a 256-entry palette pick entry 244.
                    If auxIteracion = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then

                        Return PaletaPrincipal.DameColor(auxIteracion Mod PaletaPrincipal.Longitud)

                    Else

                        ' POST runs once for each of the three dictionaries, and only for pixels
                        ' that go on to trap colouring.
                        DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {ID_Formula, Argumentos})
                        DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {ID_Formula, ArgumentosFX})
                        DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {ID_Formula, ArgumentosFY})

                        ' Values are re-read after POST, so whatever POST leaves under
                        ' NombreVariableI is what gets coloured. After an invalid step that starts
                        ' as zero.
                        z = Argumentos(NombreVariableI)
                        zFX = ArgumentosFX(NombreVariableI)
                        zFY = ArgumentosFY(NombreVariableI)

                        ' With the escape shape, each distance is replaced rather than reduced.
                        ' The trap's escape measure is taken on the iterate before the final
                        ' value, for the centre and both neighbours.
                        If auxUsarFormaEscape Then
                            auxDistanciaMinima = CompruebaTrampaMonocapa(zPrev, Enumeraciones.UsoTrampa.ESCAPE).X

                            auxDistanciaMinimaFX = CompruebaTrampaMonocapa(zPrevFX, Enumeraciones.UsoTrampa.ESCAPE).X
                            auxDistanciaMinimaFY = CompruebaTrampaMonocapa(zPrevFY, Enumeraciones.UsoTrampa.ESCAPE).X
                        End If

                        ' The lighting term comes from the three distances and three final values.
                        ' It is handed to the multi-layer colouring together with the captures.
                        Return DameColorTrampaMulticapa(Capturas, auxIteracion, auxDistanciaMinima, z, Nothing, DameLuzRadioEscapeDif(auxIteracion, auxDistanciaMinima, auxDistanciaMinimaFX, auxDistanciaMinimaFY, z, zFX, zFY, Iteraciones), Iteraciones, Coloracion, ColorUltimaIteracion)

                    End If

                ElseIf TipoTrampaActual = Enumeraciones.TipoTrampa.SIMPLE Then ' Dado que depende de una única variable controladora

                    ' X = -1 marks "no capture yet". The first step whose trap check returns
                    ' another X is kept, and later steps no longer test the trap.
                    Dim CapturaUnica As New PointF(-1.0, 0.0)
                    Dim zCaptura As Complex

                    ' Same loop test as the multi-layer branch: ESCAPE on the centre only, or the
                    ' escape shape on z, or phase portrait.
                    While auxIteracion < Iteraciones AndAlso ((auxUsarFormaEscape = False AndAlso DLLMetodo_ESCAPE.Invoke(DLLAlgoritmos, New Object() {ID_Formula, Argumentos})) OrElse _
                                                              (auxUsarFormaEscape AndAlso CompruebaTrampaMonocapa(z, Enumeraciones.UsoTrampa.ESCAPE).X > -1.0F OrElse EsRetratoFase))
                        zPrev = z

                        z = DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {ID_Formula, Argumentos})

                        If ComplexPlugin.IsNotValid(z) Then ' Si el valor de retorno no es valido, OUT

                            Argumentos(NombreVariableI) = Complex.Zero
                            ArgumentosFX(NombreVariableI) = Complex.Zero
                            ArgumentosFY(NombreVariableI) = Complex.Zero

                            zPrev = Complex.Zero
                            zPrevFX = Complex.Zero
                            zPrevFY = Complex.Zero

                            Exit While
                        End If

                        zPrevFX = zFX
                        zPrevFY = zFY

                        zFX = DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {ID_Formula, ArgumentosFX})
                        zFY = DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {ID_Formula, ArgumentosFY})

                        ' Until a capture happens, zCaptura follows z on every step. It freezes on
                        ' the iterate that was captured.
                        If CapturaUnica.X = -1.0F Then
                            CapturaUnica = CompruebaTrampaMonocapa(z, Enumeraciones.UsoTrampa.NORMAL)
                            zCaptura = z
                        End If

                        ' Distance-trap minima are kept for all three orbits, as in the
                        ' multi-layer branch.
                        If auxUsarFormaDistancia Then
                            auxDistanciaMinima = Math.Min(auxDistanciaMinima, CompruebaTrampaMonocapa(z, Enumeraciones.UsoTrampa.DISTANCIA).X)

                            auxDistanciaMinimaFX = Math.Min(auxDistanciaMinimaFX, CompruebaTrampaMonocapa(zFX, Enumeraciones.UsoTrampa.DISTANCIA).X)
                            auxDistanciaMinimaFY = Math.Min(auxDistanciaMinimaFY, CompruebaTrampaMonocapa(zFY, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        End If

                        auxIteracion += 1

                    End While

                    ' Here "nothing captured" means CapturaUnica.X is still -1. Apart from that,
                    ' the rules match the multi-layer branch.
                    If auxIteracion = Iteraciones Then
                        If auxOrigenColorUltimaIteracion <> 0 Then
                            If CapturaUnica.X = -1.0F OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                                Return ColorUltimaIteracion
                            End If
                        End If
                    End If

                    If auxIteracion = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then

                        Return PaletaPrincipal.DameColor(auxIteracion Mod PaletaPrincipal.Longitud)

                    Else

                        ' Post-processing and re-reading follow the same order as the multi-layer
                        ' branch, so the neighbours' final values reach the lighting.
                        DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {ID_Formula, Argumentos})
                        DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {ID_Formula, ArgumentosFX})
                        DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {ID_Formula, ArgumentosFY})

                        z = Argumentos(NombreVariableI)
                        zFX = ArgumentosFX(NombreVariableI)
                        zFY = ArgumentosFY(NombreVariableI)

                        If auxUsarFormaEscape Then
                            auxDistanciaMinima = CompruebaTrampaMonocapa(zPrev, Enumeraciones.UsoTrampa.ESCAPE).X

                            auxDistanciaMinimaFX = CompruebaTrampaMonocapa(zPrevFX, Enumeraciones.UsoTrampa.ESCAPE).X
                            auxDistanciaMinimaFY = CompruebaTrampaMonocapa(zPrevFY, Enumeraciones.UsoTrampa.ESCAPE).X
                        End If

                        ' The single capture point and the iterate that produced it go to the
                        ' single-layer colouring, along with the difference lighting.
                        Return DameColorTrampaMonocapa(CapturaUnica, auxIteracion, auxDistanciaMinima, z, Nothing, DameLuzRadioEscapeDif(auxIteracion, auxDistanciaMinima, auxDistanciaMinimaFX, auxDistanciaMinimaFY, z, zFX, zFY, Iteraciones), zCaptura, Iteraciones, Coloracion, ColorUltimaIteracion)

                    End If

                Else ' en el resto de casos

                    ' Without a trap, only the escape test and the optional distance and escape
                    ' shapes shape the result.
                    While auxIteracion < Iteraciones AndAlso ((auxUsarFormaEscape = False AndAlso DLLMetodo_ESCAPE.Invoke(DLLAlgoritmos, New Object() {ID_Formula, Argumentos})) OrElse _
                                                              (auxUsarFormaEscape AndAlso CompruebaTrampaMonocapa(z, Enumeraciones.UsoTrampa.ESCAPE).X > -1.0F OrElse EsRetratoFase))
                        zPrev = z

                        z = DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {ID_Formula, Argumentos})

                        If ComplexPlugin.IsNotValid(z) Then ' Si el valor de retorno no es valido, OUT

                            Argumentos(NombreVariableI) = Complex.Zero
                            ArgumentosFX(NombreVariableI) = Complex.Zero
                            ArgumentosFY(NombreVariableI) = Complex.Zero

                            zPrev = Complex.Zero
                            zPrevFX = Complex.Zero
                            zPrevFY = Complex.Zero

                            Exit While
                        End If

                        zPrevFX = zFX
                        zPrevFY = zFY

                        zFX = DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {ID_Formula, ArgumentosFX})
                        zFY = DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {ID_Formula, ArgumentosFY})

                        ' The distance minima feed both the base colour and the lighting
                        ' comparison.
                        If auxUsarFormaDistancia Then
                            auxDistanciaMinima = Math.Min(auxDistanciaMinima, CompruebaTrampaMonocapa(z, Enumeraciones.UsoTrampa.DISTANCIA).X)

                            auxDistanciaMinimaFX = Math.Min(auxDistanciaMinimaFX, CompruebaTrampaMonocapa(zFX, Enumeraciones.UsoTrampa.DISTANCIA).X)
                            auxDistanciaMinimaFY = Math.Min(auxDistanciaMinimaFY, CompruebaTrampaMonocapa(zFY, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        End If

                        auxIteracion += 1

                    End While

                    ' Without a trap, a non-escaping pixel takes the last-iteration colour
                    ' whenever a source is set. It is returned unlit.
                    If auxIteracion = Iteraciones Then
                        If auxOrigenColorUltimaIteracion <> 0 Then
                            Return ColorUltimaIteracion
                        End If
                    End If

                    ' Each dictionary is post-processed before its final value is read back for
                    ' colouring and lighting.
                    DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {ID_Formula, Argumentos})
                    DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {ID_Formula, ArgumentosFX})
                    DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {ID_Formula, ArgumentosFY})

                    z = Argumentos(NombreVariableI)
                    zFX = ArgumentosFX(NombreVariableI)
                    zFY = ArgumentosFY(NombreVariableI)

                    ' The escape-shape measure on the previous iterates overrides the distance
                    ' minima before colouring.
                    If auxUsarFormaEscape Then
                        auxDistanciaMinima = CompruebaTrampaMonocapa(zPrev, Enumeraciones.UsoTrampa.ESCAPE).X

                        auxDistanciaMinimaFX = CompruebaTrampaMonocapa(zPrevFX, Enumeraciones.UsoTrampa.ESCAPE).X
                        auxDistanciaMinimaFY = CompruebaTrampaMonocapa(zPrevFY, Enumeraciones.UsoTrampa.ESCAPE).X
                    End If

                    ' The base colour is lit by the difference lighting computed from the three
                    ' orbits.
                    Return IluminaColor(DameColorBase(auxIteracion, Iteraciones, Coloracion, auxDistanciaMinima, z, Nothing), DameLuzRadioEscapeDif(auxIteracion, auxDistanciaMinima, auxDistanciaMinimaFX, auxDistanciaMinimaFY, z, zFX, zFY, Iteraciones))

                End If

            ElseIf TipoTrampaActual = Enumeraciones.TipoTrampa.MULTIPLE Then ' Dado que puede utilizar todas las variables controladoras

                ' Without difference lighting only the centre orbit runs. zPrev holds the newest
                ' iterate, so the escape-shape test in the condition sees the current value.
                Dim Capturas As New TrampaOrbital.Capturas(-1)

                While auxIteracion < Iteraciones AndAlso ((auxUsarFormaEscape = False AndAlso DLLMetodo_ESCAPE.Invoke(DLLAlgoritmos, New Object() {ID_Formula, Argumentos})) OrElse _
                                                          (auxUsarFormaEscape AndAlso CompruebaTrampaMonocapa(zPrev, Enumeraciones.UsoTrampa.ESCAPE).X > -1.0F OrElse EsRetratoFase))

                    ' The plug-in's ITER result is both the value checked for validity and the one
                    ' handed to the traps.
                    zPrev = DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {ID_Formula, Argumentos})

                    If ComplexPlugin.IsNotValid(zPrev) Then ' Si el valor de retorno no es valido, OUT

                        ' Only the single dictionary needs resetting. The counter stays below
                        ' Iteraciones, so this pixel never gets the last-iteration colour.
                        Argumentos(NombreVariableI) = Complex.Zero
                        Exit While
                    End If

                    ' Receives the zero-based step index, since the counter is advanced after the
                    ' trap check.
                    CompruebaTrampaMulticapa(zPrev, auxIteracion, Capturas)

                    ' There is no escape-shape recomputation after this loop, so the distance trap
                    ' is the only thing lowering the minimum here.
                    If auxUsarFormaDistancia Then auxDistanciaMinima = Math.Min(auxDistanciaMinima, CompruebaTrampaMonocapa(zPrev, Enumeraciones.UsoTrampa.DISTANCIA).X)

                    auxIteracion += 1

                End While

                ' Same last-iteration rules as the lit multi-layer branch: a set colour source
                ' wins when nothing was captured or the position is SOBRE_TRAMPA.
                If auxIteracion = Iteraciones Then
                    If auxOrigenColorUltimaIteracion <> 0 Then
                        If Capturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                            Return ColorUltimaIteracion
                        End If
                    End If
                End If

                ' Reached with the limit and SOBRE_TRAMPA only when no last-iteration colour
                ' source is set. The palette entry is the step count modulo the palette length.
                If auxIteracion = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then

                    Return PaletaPrincipal.DameColor(auxIteracion Mod PaletaPrincipal.Longitud)

                Else

                    DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {ID_Formula, Argumentos})
                    ' The final value comes from the dictionary after POST. The lighting argument
                    ' is 0 because no neighbour orbits were iterated.
                    zPrev = Argumentos(NombreVariableI)

                    ' ¿El invocador necesita el punto complejo Z de la última iteración (Zn)?
                    Return DameColorTrampaMulticapa(Capturas, auxIteracion, auxDistanciaMinima, zPrev, Nothing, 0, Iteraciones, Coloracion, ColorUltimaIteracion)

                End If

            ElseIf TipoTrampaActual = Enumeraciones.TipoTrampa.SIMPLE Then ' Dado que depende de una única variable controladora

                ' X = -1 means no capture yet. zPrevCaptura records the iterate that caused the
                ' first capture.
                Dim CapturaUnica As New PointF(-1.0, 0.0)
                Dim zPrevCaptura As Complex

                While auxIteracion < Iteraciones AndAlso ((auxUsarFormaEscape = False AndAlso DLLMetodo_ESCAPE.Invoke(DLLAlgoritmos, New Object() {ID_Formula, Argumentos})) OrElse _
                                                          (auxUsarFormaEscape AndAlso CompruebaTrampaMonocapa(zPrev, Enumeraciones.UsoTrampa.ESCAPE).X > -1.0F OrElse EsRetratoFase))

                    zPrev = DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {ID_Formula, Argumentos})

                    If ComplexPlugin.IsNotValid(zPrev) Then ' Si el valor de retorno no es valido, OUT

                        Argumentos(NombreVariableI) = Complex.Zero
                        Exit While
                    End If

                    ' The trap is consulted only until the first capture. Later iterates leave
                    ' CapturaUnica and zPrevCaptura unchanged.
                    If CapturaUnica.X = -1.0F Then
                        CapturaUnica = CompruebaTrampaMonocapa(zPrev, Enumeraciones.UsoTrampa.NORMAL)
                        zPrevCaptura = zPrev
                    End If

                    ' The minimum distance is kept across all valid steps, whether or not a
                    ' capture has occurred.
                    If auxUsarFormaDistancia Then auxDistanciaMinima = Math.Min(auxDistanciaMinima, CompruebaTrampaMonocapa(zPrev, Enumeraciones.UsoTrampa.DISTANCIA).X)

                    auxIteracion += 1

                End While

                ' A capture point still at X = -1 after the full run counts as "nothing captured"
                ' for the last-iteration colour.
                If auxIteracion = Iteraciones Then
                    If auxOrigenColorUltimaIteracion <> 0 Then
                        If CapturaUnica.X = -1.0F OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                            Return ColorUltimaIteracion
                        End If
                    End If
                End If

                ' Reached only when no last-iteration colour source is set. The palette index
                ' wraps by modulo, as in the other branches.
                If auxIteracion = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then

                    Return PaletaPrincipal.DameColor(auxIteracion Mod PaletaPrincipal.Longitud)

                Else

                    ' POST finalises the dictionary, and the value it leaves becomes the coloured
                    ' point.
                    DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {ID_Formula, Argumentos})
                    zPrev = Argumentos(NombreVariableI)

                    ' ¿El invocador necesita el punto complejo Z de la última iteración (Zn)?
                    Return DameColorTrampaMonocapa(CapturaUnica, auxIteracion, auxDistanciaMinima, zPrev, Nothing, 0, zPrevCaptura, Iteraciones, Coloracion, ColorUltimaIteracion)

                End If

            Else ' en el resto de casos

                ' Plain escape loop: no trap bookkeeping and no neighbours, only the optional
                ' distance minimum.
                While auxIteracion < Iteraciones AndAlso ((auxUsarFormaEscape = False AndAlso DLLMetodo_ESCAPE.Invoke(DLLAlgoritmos, New Object() {ID_Formula, Argumentos})) OrElse _
                                                          (auxUsarFormaEscape AndAlso CompruebaTrampaMonocapa(zPrev, Enumeraciones.UsoTrampa.ESCAPE).X > -1.0F OrElse EsRetratoFase))

                    zPrev = DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {ID_Formula, Argumentos})

                    If ComplexPlugin.IsNotValid(zPrev) Then ' Si el valor de retorno no es valido, OUT

                        ' Zeroing the iterated variable makes POST and the colouring start from
                        ' zero for this pixel.
                        Argumentos(NombreVariableI) = Complex.Zero
                        Exit While
                    End If

                    If auxUsarFormaDistancia Then auxDistanciaMinima = Math.Min(auxDistanciaMinima, CompruebaTrampaMonocapa(zPrev, Enumeraciones.UsoTrampa.DISTANCIA).X)

                    auxIteracion += 1

                End While

                ' A non-escaping pixel takes the last-iteration colour whenever a colour source is
                ' set, with no trap condition.
                If auxIteracion = Iteraciones Then
                    If auxOrigenColorUltimaIteracion <> 0 Then
                        Return ColorUltimaIteracion
                    End If
                End If

                ' POST runs only for pixels not already given the last-iteration colour.
                DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {ID_Formula, Argumentos})
                zPrev = Argumentos(NombreVariableI)

                ' The base colour is returned with no lighting step. auxDistanciaMinima reflects
                ' only the distance trap or its palette-based starting value.
                Return DameColorBase(auxIteracion, Iteraciones, Coloracion, auxDistanciaMinima, zPrev, Nothing)

            End If

        End With

    End Function

#End Region

End Class
