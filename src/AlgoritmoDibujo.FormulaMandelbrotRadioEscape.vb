' Computes the color of a single pixel for an escape-radius formula whose steps come from methods
' invoked on DLLAlgoritmos. The formula id and a dictionary of arguments are passed to each call.
' The order is fixed: DLLMetodo_PREV prepares each dictionary, DLLMetodo_ITER runs once per loop
' pass while DLLMetodo_ESCAPE or the escape trap lets the loop continue, and DLLMetodo_POST runs
' once after the loop. The final iterated value is then read back from the dictionary and turned
' into a color by the trap or base coloring helpers. With differential lighting, two neighbouring
' points are iterated alongside the pixel so DameLuzRadioEscapeDif can shade from the three
' orbits.
Imports [Complex] = System.Numerics.Complex

Partial Friend Class AlgoritmoDibujo : Implements IDisposable

    '*******************************************************************************
    'ESTE ARCHIVO CONTIENE TODOS LOS MÉTODOS PARA COLOREAR CADA PÍXEL DE LA FRACTAL
    '*******************************************************************************

#Region "FÓRMULAS PARA COLOREAR LA FRACTAL"

    ''' <summary>
    ''' Returns the color for the point Punto. SaltoX and SaltoY are the horizontal and vertical
    ''' steps to the neighbouring samples, and they are used only with DIFERENCIACION lighting.
    ''' NombreVariableI is the dictionary key whose value is read back as the final iterate after
    ''' DLLMetodo_POST. NombreVariableP is the key that is overwritten with ConstanteJ once
    ''' IteracionJ iterations have run. Every exit returns either ColorUltimaIteracion, a palette
    ''' color or the color built by the helpers.
    ''' </summary>
    Friend Function FORMULAM_E(Punto As [Complex], SaltoX As Double, SaltoY As Double, NombreVariableI As String, NombreVariableP As String) As Color

        ' All settings are copied from Parametros into locals once per call, so the tight loops
        ' below read locals rather than going back to Parametros on every pass.
        Dim Plano As Enumeraciones.TipoPlano = Parametros.Plano
        ' This value reaches the formula only through the "Esc" dictionary entry. The loop itself
        ' never compares against it directly.
        Dim RadioEscape As Double = Parametros.auxRadioEscape2
        Dim ColorUltimaIteracion As Color = Parametros.ColorUltimaIteracion

        Dim IteracionJ As Integer = Parametros.IteracionJ
        Dim ConstanteJ As [Complex] = Parametros.ConstanteJ
        Dim ColoracionJ As Enumeraciones.EstadosColoracionJ = Parametros.ColoracionJ

        Dim TransparenciaCapas As Boolean = Parametros.TrampaOrbital.TieneTransparencia
        Dim UsarDistancia As Boolean = Parametros.auxUsarFormaDistancia
        Dim UsarEscape As Boolean = Parametros.auxUsarFormaEscape

        Dim Coloracion As Enumeraciones.AlgoritmoColoracion = Parametros.Coloracion
        ' In phase-portrait mode the loop condition is always true past the iteration limit check.
        ' The loop then runs to ITER unless an invalid value stops it first.
        Dim ModoFase As Boolean = Coloracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE

        Dim ITER As Integer = Parametros.Iteraciones
        Dim PaletaPrincipal As PaletaColor.Paleta = Parametros.PaletaPrincipal

        Dim Rotacion As Double = Parametros.Rotacion
        Dim Iluminacion As Enumeraciones.TipoIluminacionBase = Parametros.ModoIluminacion

        Dim Variables As FormulaVariable() = Parametros.Formula.Variables
        Dim Tolerancia As Double = Parametros.Tolerancia

        Dim TipoTrampa As Enumeraciones.TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa
        Dim ZInicial As [Complex] = Parametros.ZInicial

        Dim NombreFormula As String = Parametros.Formula.Id

        '*****************************************************

        Dim IteracionActual As Integer = 0
        ' The running minimum trap distance starts at the highest palette index. For example, a
        ' 256-color palette gives 255. Without UsarDistancia it stays at that value and is still
        ' passed to the coloring helpers.
        Dim MinDistanciaPixel As Double = PaletaPrincipal.Longitud - 1
        Dim ZActual As [Complex] = [Complex].Zero

        ' These locals default to zero, so on the first pass ZAnteriorPunto2 and ZAnteriorPunto3
        ' receive zero.
        Dim ZPunto2 As [Complex]
        Dim ZPunto3 As [Complex]
        Dim ZAnteriorPunto2 As [Complex]
        Dim ZAnteriorPunto3 As [Complex]
        Dim MinDistanciaPunto2 As Double
        Dim MinDistanciaPunto3 As Double

        ' X = -1 is used below as the marker for "no trap capture yet". Y travels with it into
        ' DameColorTrampaMonocapa.
        Dim MinTrampaMonocapa As PointF
        Dim PosicionMinTrampa As [Complex]

        Dim ColorFinal As Color

        ' The keys are the formula's variable letters plus "Esc" and "Tol". Because Dictionary.Add
        ' throws on a repeated key, two variables sharing a letter, or a variable named Esc or
        ' Tol, makes the call throw.
        Dim Argumentos As New Dictionary(Of String, Object)

        ' Each variable gets its start value by role. Iteration variables start at ZInicial, the
        ' pixel variable gets the transformed point, complex constants keep their full value and
        ' every other kind keeps only its real part.
        For Each V In Variables
            If V.Uso = Enumeraciones.UsoVariable.ITERACION Then
                Argumentos.Add(V.Letra, ZInicial)

            ElseIf V.Uso = Enumeraciones.UsoVariable.PIXEL Then
                ' The point is rotated first, and any plane transform is applied to the rotated
                ' value.
                Argumentos.Add(V.Letra, ComplexPlugin.Rotar(Punto, Rotacion))
                If Plano = Enumeraciones.TipoPlano.INVERSO Then
                    ' In the inverse plane the point becomes its reciprocal. For example, 2i
                    ' becomes -0.5i, and 2 becomes 0.5.
                    Argumentos(V.Letra) = [Complex].Reciprocal(CType(Argumentos(V.Letra), [Complex]))
                ElseIf Plano = Enumeraciones.TipoPlano.MIRROR Then
                    ' In the mirror plane the point becomes its reciprocal plus itself. For
                    ' example, 2 becomes 0.5 + 2 = 2.5, and 1 becomes 2.
                    Argumentos(V.Letra) = [Complex].Reciprocal(CType(Argumentos(V.Letra), [Complex])) + CType(Argumentos(V.Letra), [Complex])
                End If

            ElseIf V.Tipo = Enumeraciones.TipoVariable.COMPLEJO Then
                Argumentos.Add(V.Letra, V.Valor)

            Else
                ' A non-complex constant is passed as a Double, so the formula must read it as a
                ' real number and not as a Complex.
                Argumentos.Add(V.Letra, V.Valor.Real)
            End If
        Next

        'VARIABLES GLOBALES
        Argumentos.Add("Esc", RadioEscape)
        Argumentos.Add("Tol", Tolerancia)

        ' Prepares the main dictionary before any DLLMetodo_ITER call. The neighbour dictionaries
        ' get their own DLLMetodo_PREV call further down.
        DLLMetodo_PREV.Invoke(DLLAlgoritmos, {NombreFormula, Argumentos})

        '*****************************************************

        If Iluminacion = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then 'CALCULAMOS TODAS LAS ITERACIONES, CON EXTRAS DE DISTANCIA Y FASE

            ' Two extra argument sets describe the neighbours one step right and one step up. They
            ' are built with the same rules as the main set, so all three orbits start alike
            ' except for the pixel value.
            Dim ArgumentosPunto2 As New Dictionary(Of String, Object)
            Dim ArgumentosPunto3 As New Dictionary(Of String, Object)

            For Each V In Variables
                If V.Uso = Enumeraciones.UsoVariable.ITERACION Then
                    ArgumentosPunto2.Add(V.Letra, ZInicial)
                    ArgumentosPunto3.Add(V.Letra, ZInicial)

                ElseIf V.Uso = Enumeraciones.UsoVariable.PIXEL Then
                    ' The offsets are added before rotation and the plane transform. This keeps
                    ' the neighbours one screen step away from Punto, which then pass through the
                    ' same mapping as Punto. SaltoX, a Double, widens to a Complex with a zero
                    ' imaginary part.
                    ArgumentosPunto2.Add(V.Letra, ComplexPlugin.Rotar(Punto + SaltoX, Rotacion))
                    ArgumentosPunto3.Add(V.Letra, ComplexPlugin.Rotar(Punto + New [Complex](0, SaltoY), Rotacion))
                    If Plano = Enumeraciones.TipoPlano.INVERSO Then
                        ArgumentosPunto2(V.Letra) = [Complex].Reciprocal(CType(ArgumentosPunto2(V.Letra), [Complex]))
                        ArgumentosPunto3(V.Letra) = [Complex].Reciprocal(CType(ArgumentosPunto3(V.Letra), [Complex]))
                    ElseIf Plano = Enumeraciones.TipoPlano.MIRROR Then
                        ArgumentosPunto2(V.Letra) = [Complex].Reciprocal(CType(ArgumentosPunto2(V.Letra), [Complex])) + CType(ArgumentosPunto2(V.Letra), [Complex])
                        ArgumentosPunto3(V.Letra) = [Complex].Reciprocal(CType(ArgumentosPunto3(V.Letra), [Complex])) + CType(ArgumentosPunto3(V.Letra), [Complex])
                    End If

                ElseIf V.Tipo = Enumeraciones.TipoVariable.COMPLEJO Then
                    ArgumentosPunto2.Add(V.Letra, V.Valor)
                    ArgumentosPunto3.Add(V.Letra, V.Valor)

                Else
                    ArgumentosPunto2.Add(V.Letra, V.Valor.Real)
                    ArgumentosPunto3.Add(V.Letra, V.Valor.Real)
                End If
            Next

            ' The previous-iterate trackers start at zero, so if the loop never runs the
            ' escape-trap lookups below receive zero.
            ZAnteriorPunto2 = [Complex].Zero
            ZAnteriorPunto3 = [Complex].Zero
            ' The neighbours' minima start from the same ceiling as the pixel's, so the three
            ' distances stay comparable in the lighting calculation.
            MinDistanciaPunto2 = MinDistanciaPixel
            MinDistanciaPunto3 = MinDistanciaPixel

            DLLMetodo_PREV.Invoke(DLLAlgoritmos, {NombreFormula, ArgumentosPunto2})
            DLLMetodo_PREV.Invoke(DLLAlgoritmos, {NombreFormula, ArgumentosPunto3})

            If TipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then 'TRAMPA MULTIPLE (SE PUEDEN HABER VARIAS CAPTURAS)

                ' Collects every capture during the orbit. DameColorTrampaMulticapa combines them
                ' later, and NumeroCapturas = 0 means the orbit was never caught.
                Dim Capturas As New TrampaOrbital.Capturas(-1)

                ' AndAlso binds tighter than OrElse, so the test reads: under the limit AND (DLL
                ' escape test when UsarEscape is off, OR escape trap X > -1 when it is on, OR
                ' phase mode). Only the main point's orbit decides when the loop stops.
                Do While IteracionActual < ITER AndAlso ((UsarEscape = False AndAlso CBool(DLLMetodo_ESCAPE.Invoke(DLLAlgoritmos, {NombreFormula, Argumentos}))) OrElse ((UsarEscape = True AndAlso CompruebaTrampaMonocapa(ZInicial, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse ModoFase = True))

                    ' ZActual keeps the iterate from before this step. When the loop ends on the
                    ' escape test, this is the last value that still passed it.
                    ZActual = ZInicial
                    ZInicial = CType(DLLMetodo_ITER.Invoke(DLLAlgoritmos, {NombreFormula, Argumentos}), [Complex])

                    ' When the new iterate fails ComplexPlugin.IsNotValid, the iteration variable
                    ' is zeroed in all three dictionaries and the trackers are reset.
                    ' DLLMetodo_POST and the later read-back therefore work on zero, and
                    ' IteracionActual is not incremented.
                    If ComplexPlugin.IsNotValid(ZInicial) Then
                        Argumentos(NombreVariableI) = [Complex].Zero
                        ArgumentosPunto2(NombreVariableI) = [Complex].Zero
                        ArgumentosPunto3(NombreVariableI) = [Complex].Zero
                        ZActual = [Complex].Zero
                        ZAnteriorPunto2 = [Complex].Zero
                        ZAnteriorPunto3 = [Complex].Zero
                        Exit Do
                    Else
                        ' The neighbours' previous values are saved before they step, mirroring
                        ' what ZActual does for the main point.
                        ZAnteriorPunto2 = ZPunto2
                        ZAnteriorPunto3 = ZPunto3
                        ' The neighbours advance in lockstep with the main point and are never
                        ' tested for escape themselves. They may diverge sooner or later than the
                        ' pixel without stopping the loop.
                        ZPunto2 = CType(DLLMetodo_ITER.Invoke(DLLAlgoritmos, {NombreFormula, ArgumentosPunto2}), [Complex])
                        ZPunto3 = CType(DLLMetodo_ITER.Invoke(DLLAlgoritmos, {NombreFormula, ArgumentosPunto3}), [Complex])
                        ' Receives the zero-based iteration number before the increment, so the
                        ' first step is recorded as iteration 0.
                        CompruebaTrampaMulticapa(ZInicial, IteracionActual, Capturas)

                        If UsarDistancia = True Then
                            ' Each orbit keeps its own smallest distance-trap value across all
                            ' iterations. The three minima feed DameLuzRadioEscapeDif.
                            MinDistanciaPixel = Math.Min(MinDistanciaPixel, CompruebaTrampaMonocapa(ZInicial, Enumeraciones.UsoTrampa.DISTANCIA).X)
                            MinDistanciaPunto2 = Math.Min(MinDistanciaPunto2, CompruebaTrampaMonocapa(ZPunto2, Enumeraciones.UsoTrampa.DISTANCIA).X)
                            MinDistanciaPunto3 = Math.Min(MinDistanciaPunto3, CompruebaTrampaMonocapa(ZPunto3, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        End If

                        ' The counter is incremented only after a valid step. It therefore equals
                        ' ITER exactly when the limit, not escape or an invalid value, ended the
                        ' loop.
                        IteracionActual += 1
                        ' The switch happens once, right after the IteracionJ-th step, and every
                        ' later step then uses ConstanteJ. With IteracionJ = 0 or above ITER the
                        ' counter never matches and no switch happens.
                        If IteracionActual = IteracionJ Then
                            Argumentos(NombreVariableP) = ConstanteJ
                            ArgumentosPunto2(NombreVariableP) = ConstanteJ
                            ArgumentosPunto3(NombreVariableP) = ConstanteJ
                        End If
                    End If
                Loop

                ' This applies only when the limit was reached and a non-default origin for the
                ' last-iteration color is set. If nothing was captured, or the chosen position is
                ' SOBRE_TRAMPA, the pixel takes ColorUltimaIteracion without running
                ' DLLMetodo_POST.
                If IteracionActual = ITER AndAlso auxOrigenColorUltimaIteracion > Enumeraciones.OrigenColorUltimaIteracion.POR_DEFECTO Then 'COMPROBAMOS SI NO SE HA LLEGADO AL NÚMERO MÁXIMO DE ITERACIONES
                    If Capturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ColorUltimaIteracion
                    End If
                End If

                ' This is reached with the default origin and the SOBRE_TRAMPA position. The
                ' palette index wraps the count, so with ITER = 500 and 256 colors the index is
                ' 500 Mod 256 = 244.
                If IteracionActual = ITER AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return PaletaPrincipal.DameColor(IteracionActual Mod PaletaPrincipal.Longitud)
                End If

                ' DLLMetodo_POST runs on each dictionary. The values read back under
                ' NombreVariableI come from what these dictionaries hold afterwards, not from the
                ' loop locals.
                DLLMetodo_POST.Invoke(DLLAlgoritmos, {NombreFormula, Argumentos})
                DLLMetodo_POST.Invoke(DLLAlgoritmos, {NombreFormula, ArgumentosPunto2})
                DLLMetodo_POST.Invoke(DLLAlgoritmos, {NombreFormula, ArgumentosPunto3})

                ZInicial = CType(Argumentos(NombreVariableI), [Complex])
                ZPunto2 = CType(ArgumentosPunto2(NombreVariableI), [Complex])
                ZPunto3 = CType(ArgumentosPunto3(NombreVariableI), [Complex])

                ' With J-coloring on, iterations are counted from the switch. For example,
                ' IteracionActual = 120 with IteracionJ = 50 becomes 70, while a count of 50 or
                ' less is left unchanged.
                If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO Then
                    If IteracionActual > IteracionJ Then IteracionActual -= IteracionJ
                End If

                ' With the escape trap on, the accumulated minima are discarded. They are replaced
                ' by the escape-trap value of each orbit's iterate from one step before the end,
                ' which is zero after an invalid value.
                If UsarEscape = True Then
                    MinDistanciaPixel = CompruebaTrampaMonocapa(ZActual, Enumeraciones.UsoTrampa.ESCAPE).X
                    MinDistanciaPunto2 = CompruebaTrampaMonocapa(ZAnteriorPunto2, Enumeraciones.UsoTrampa.ESCAPE).X
                    MinDistanciaPunto3 = CompruebaTrampaMonocapa(ZAnteriorPunto3, Enumeraciones.UsoTrampa.ESCAPE).X
                End If

                ' The lighting term is computed from all three orbits and their minima, then
                ' passed with the captures to the multi-layer coloring.
                ColorFinal = DameColorTrampaMulticapa(Capturas, IteracionActual, MinDistanciaPixel, ZInicial, Nothing, DameLuzRadioEscapeDif(IteracionActual, MinDistanciaPixel, MinDistanciaPunto2, MinDistanciaPunto3, ZInicial, ZPunto2, ZPunto3, ITER), ITER, Coloracion, ColorUltimaIteracion)

            ElseIf TipoTrampa = Enumeraciones.TipoTrampa.SIMPLE Then 'TRAMPA SIMPLE (SOLO CONTEMPLAMOS LA PRIMERA CAPTURA SOBRE UNA TRAMPA)

                ' The sentinel is set only here and in the other simple-trap branch. The X = -1
                ' checks below depend on it.
                MinTrampaMonocapa = New PointF(-1, 0)

                Do While IteracionActual < ITER AndAlso ((UsarEscape = False AndAlso CBool(DLLMetodo_ESCAPE.Invoke(DLLAlgoritmos, {NombreFormula, Argumentos}))) OrElse ((UsarEscape = True AndAlso CompruebaTrampaMonocapa(ZInicial, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse ModoFase = True))

                    ZActual = ZInicial
                    ZInicial = CType(DLLMetodo_ITER.Invoke(DLLAlgoritmos, {NombreFormula, Argumentos}), [Complex])

                    If ComplexPlugin.IsNotValid(ZInicial) Then
                        Argumentos(NombreVariableI) = [Complex].Zero
                        ArgumentosPunto2(NombreVariableI) = [Complex].Zero
                        ArgumentosPunto3(NombreVariableI) = [Complex].Zero
                        ZActual = [Complex].Zero
                        ZAnteriorPunto2 = [Complex].Zero
                        ZAnteriorPunto3 = [Complex].Zero
                        Exit Do
                    Else
                        ZAnteriorPunto2 = ZPunto2
                        ZAnteriorPunto3 = ZPunto3
                        ZPunto2 = CType(DLLMetodo_ITER.Invoke(DLLAlgoritmos, {NombreFormula, ArgumentosPunto2}), [Complex])
                        ZPunto3 = CType(DLLMetodo_ITER.Invoke(DLLAlgoritmos, {NombreFormula, ArgumentosPunto3}), [Complex])

                        ' A trap check runs only while no capture has been found, so the first
                        ' capture is kept. PosicionMinTrampa is overwritten on every pass until
                        ' then; if nothing is ever caught, it ends up holding the last iterate
                        ' checked.
                        If MinTrampaMonocapa.X = -1 Then
                            MinTrampaMonocapa = CompruebaTrampaMonocapa(ZInicial, Enumeraciones.UsoTrampa.NORMAL)
                            PosicionMinTrampa = ZInicial
                        End If

                        If UsarDistancia = True Then
                            MinDistanciaPixel = Math.Min(MinDistanciaPixel, CompruebaTrampaMonocapa(ZInicial, Enumeraciones.UsoTrampa.DISTANCIA).X)
                            MinDistanciaPunto2 = Math.Min(MinDistanciaPunto2, CompruebaTrampaMonocapa(ZPunto2, Enumeraciones.UsoTrampa.DISTANCIA).X)
                            MinDistanciaPunto3 = Math.Min(MinDistanciaPunto3, CompruebaTrampaMonocapa(ZPunto3, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        End If

                        IteracionActual += 1
                        If IteracionActual = IteracionJ Then
                            Argumentos(NombreVariableP) = ConstanteJ
                            ArgumentosPunto2(NombreVariableP) = ConstanteJ
                            ArgumentosPunto3(NombreVariableP) = ConstanteJ
                        End If
                    End If
                Loop

                ' Identical to the multi-trap case, except that "nothing captured" is detected by
                ' the sentinel still being -1 rather than by a capture count.
                If IteracionActual = ITER AndAlso auxOrigenColorUltimaIteracion > Enumeraciones.OrigenColorUltimaIteracion.POR_DEFECTO Then 'COMPROBAMOS SI NO SE HA LLEGADO AL NÚMERO MÁXIMO DE ITERACIONES
                    If MinTrampaMonocapa.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ColorUltimaIteracion
                    End If
                End If

                If IteracionActual = ITER AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return PaletaPrincipal.DameColor(IteracionActual Mod PaletaPrincipal.Longitud)
                End If

                DLLMetodo_POST.Invoke(DLLAlgoritmos, {NombreFormula, Argumentos})
                DLLMetodo_POST.Invoke(DLLAlgoritmos, {NombreFormula, ArgumentosPunto2})
                DLLMetodo_POST.Invoke(DLLAlgoritmos, {NombreFormula, ArgumentosPunto3})

                ZInicial = CType(Argumentos(NombreVariableI), [Complex])
                ZPunto2 = CType(ArgumentosPunto2(NombreVariableI), [Complex])
                ZPunto3 = CType(ArgumentosPunto3(NombreVariableI), [Complex])

                If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO Then
                    If IteracionActual > IteracionJ Then IteracionActual -= IteracionJ
                End If

                If UsarEscape = True Then
                    MinDistanciaPixel = CompruebaTrampaMonocapa(ZActual, Enumeraciones.UsoTrampa.ESCAPE).X
                    MinDistanciaPunto2 = CompruebaTrampaMonocapa(ZAnteriorPunto2, Enumeraciones.UsoTrampa.ESCAPE).X
                    MinDistanciaPunto3 = CompruebaTrampaMonocapa(ZAnteriorPunto3, Enumeraciones.UsoTrampa.ESCAPE).X
                End If

                ' PosicionMinTrampa is also passed, so the coloring can use where the orbit was
                ' when it was first captured.
                ColorFinal = DameColorTrampaMonocapa(MinTrampaMonocapa, IteracionActual, MinDistanciaPixel, ZInicial, Nothing, DameLuzRadioEscapeDif(IteracionActual, MinDistanciaPixel, MinDistanciaPunto2, MinDistanciaPunto3, ZInicial, ZPunto2, ZPunto3, ITER), PosicionMinTrampa, ITER, Coloracion, ColorUltimaIteracion)

            Else 'SIN TRAMPAS

                ' Without traps, only the iteration count, the distance minima and the final
                ' iterate shape the color. The loop is otherwise the same as in the trap branches.
                Do While IteracionActual < ITER AndAlso ((UsarEscape = False AndAlso CBool(DLLMetodo_ESCAPE.Invoke(DLLAlgoritmos, {NombreFormula, Argumentos}))) OrElse ((UsarEscape = True AndAlso CompruebaTrampaMonocapa(ZInicial, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse ModoFase = True))

                    ZActual = ZInicial
                    ZInicial = CType(DLLMetodo_ITER.Invoke(DLLAlgoritmos, {NombreFormula, Argumentos}), [Complex])

                    If ComplexPlugin.IsNotValid(ZInicial) Then
                        Argumentos(NombreVariableI) = [Complex].Zero
                        ArgumentosPunto2(NombreVariableI) = [Complex].Zero
                        ArgumentosPunto3(NombreVariableI) = [Complex].Zero
                        ZActual = [Complex].Zero
                        ZAnteriorPunto2 = [Complex].Zero
                        ZAnteriorPunto3 = [Complex].Zero
                        Exit Do
                    Else
                        ZAnteriorPunto2 = ZPunto2
                        ZAnteriorPunto3 = ZPunto3
                        ZPunto2 = CType(DLLMetodo_ITER.Invoke(DLLAlgoritmos, {NombreFormula, ArgumentosPunto2}), [Complex])
                        ZPunto3 = CType(DLLMetodo_ITER.Invoke(DLLAlgoritmos, {NombreFormula, ArgumentosPunto3}), [Complex])

                        If UsarDistancia = True Then
                            MinDistanciaPixel = Math.Min(MinDistanciaPixel, CompruebaTrampaMonocapa(ZInicial, Enumeraciones.UsoTrampa.DISTANCIA).X)
                            MinDistanciaPunto2 = Math.Min(MinDistanciaPunto2, CompruebaTrampaMonocapa(ZPunto2, Enumeraciones.UsoTrampa.DISTANCIA).X)
                            MinDistanciaPunto3 = Math.Min(MinDistanciaPunto3, CompruebaTrampaMonocapa(ZPunto3, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        End If

                        IteracionActual += 1
                        If IteracionActual = IteracionJ Then
                            Argumentos(NombreVariableP) = ConstanteJ
                            ArgumentosPunto2(NombreVariableP) = ConstanteJ
                            ArgumentosPunto3(NombreVariableP) = ConstanteJ
                        End If
                    End If
                Loop

                ' With no captures to consider, reaching the limit with a non-default origin
                ' always gives ColorUltimaIteracion.
                If IteracionActual = ITER AndAlso auxOrigenColorUltimaIteracion > Enumeraciones.OrigenColorUltimaIteracion.POR_DEFECTO Then 'COMPROBAMOS SI NO SE HA LLEGADO AL NÚMERO MÁXIMO DE ITERACIONES
                    Return ColorUltimaIteracion
                End If

                DLLMetodo_POST.Invoke(DLLAlgoritmos, {NombreFormula, Argumentos})
                DLLMetodo_POST.Invoke(DLLAlgoritmos, {NombreFormula, ArgumentosPunto2})
                DLLMetodo_POST.Invoke(DLLAlgoritmos, {NombreFormula, ArgumentosPunto3})

                ZInicial = CType(Argumentos(NombreVariableI), [Complex])
                ZPunto2 = CType(ArgumentosPunto2(NombreVariableI), [Complex])
                ZPunto3 = CType(ArgumentosPunto3(NombreVariableI), [Complex])

                If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO Then
                    If IteracionActual > IteracionJ Then IteracionActual -= IteracionJ
                End If

                If UsarEscape = True Then
                    MinDistanciaPixel = CompruebaTrampaMonocapa(ZActual, Enumeraciones.UsoTrampa.ESCAPE).X
                    MinDistanciaPunto2 = CompruebaTrampaMonocapa(ZAnteriorPunto2, Enumeraciones.UsoTrampa.ESCAPE).X
                    MinDistanciaPunto3 = CompruebaTrampaMonocapa(ZAnteriorPunto3, Enumeraciones.UsoTrampa.ESCAPE).X
                End If

                ' The base color from the count and the final iterate is shaded by the
                ' differential lighting term.
                ColorFinal = IluminaColor(DameColorBase(IteracionActual, ITER, Coloracion, MinDistanciaPixel, ZInicial, Nothing), DameLuzRadioEscapeDif(IteracionActual, MinDistanciaPixel, MinDistanciaPunto2, MinDistanciaPunto3, ZInicial, ZPunto2, ZPunto3, ITER))

            End If

        Else 'SI LA ILUMINACIÓN ES SUPERFICIE O NINGUNA, NO CALCULAMOS LAS DERIVADAS, CON EL CONSIGUIENTE INCREMENTO DE LA VELOCIDAD 

            If TipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then 'TRAMPA MULTIPLE (SE PUEDEN HABER VARIAS CAPTURAS)

                ' From here on, only the main dictionary is iterated. No neighbours, ZActual or
                ' previous-iterate tracking are kept, and the escape-trap minima are not
                ' recomputed after the loop.
                Dim Capturas As New TrampaOrbital.Capturas(-1)

                Do While IteracionActual < ITER AndAlso ((UsarEscape = False AndAlso CBool(DLLMetodo_ESCAPE.Invoke(DLLAlgoritmos, {NombreFormula, Argumentos}))) OrElse ((UsarEscape = True AndAlso CompruebaTrampaMonocapa(ZInicial, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse ModoFase = True))

                    ZInicial = CType(DLLMetodo_ITER.Invoke(DLLAlgoritmos, {NombreFormula, Argumentos}), [Complex])

                    ' Only the main dictionary exists in this branch, so only its iteration
                    ' variable is zeroed before leaving the loop.
                    If ComplexPlugin.IsNotValid(ZInicial) Then
                        Argumentos(NombreVariableI) = [Complex].Zero
                        Exit Do
                    Else
                        ' Receives the count from before the increment, the same as in the
                        ' differential branch.
                        CompruebaTrampaMulticapa(ZInicial, IteracionActual, Capturas)

                        If UsarDistancia = True Then
                            MinDistanciaPixel = Math.Min(MinDistanciaPixel, CompruebaTrampaMonocapa(ZInicial, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        End If

                        IteracionActual += 1
                        If IteracionActual = IteracionJ Then
                            Argumentos(NombreVariableP) = ConstanteJ
                        End If
                    End If
                Loop

                If IteracionActual = ITER AndAlso auxOrigenColorUltimaIteracion > Enumeraciones.OrigenColorUltimaIteracion.POR_DEFECTO Then 'COMPROBAMOS SI NO SE HA LLEGADO AL NÚMERO MÁXIMO DE ITERACIONES
                    If Capturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ColorUltimaIteracion
                    End If
                End If

                If IteracionActual = ITER AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return PaletaPrincipal.DameColor(IteracionActual Mod PaletaPrincipal.Longitud)
                End If

                ' DLLMetodo_POST runs once here, on the single dictionary.
                DLLMetodo_POST.Invoke(DLLAlgoritmos, {NombreFormula, Argumentos})
                ZInicial = CType(Argumentos(NombreVariableI), [Complex])

                If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO Then
                    If IteracionActual > IteracionJ Then IteracionActual -= IteracionJ
                End If

                ' The lighting argument is 0 because no neighbour orbits exist to derive it from.
                ColorFinal = DameColorTrampaMulticapa(Capturas, IteracionActual, MinDistanciaPixel, ZInicial, Nothing, 0, ITER, Coloracion, ColorUltimaIteracion)

            ElseIf TipoTrampa = Enumeraciones.TipoTrampa.SIMPLE Then 'TRAMPA SIMPLE (SOLO CONTEMPLAMOS LA PRIMERA CAPTURA SOBRE UNA TRAMPA)

                ' This is the same first-capture sentinel as in the differential simple-trap
                ' branch.
                MinTrampaMonocapa = New PointF(-1, 0)

                Do While IteracionActual < ITER AndAlso ((UsarEscape = False AndAlso CBool(DLLMetodo_ESCAPE.Invoke(DLLAlgoritmos, {NombreFormula, Argumentos}))) OrElse ((UsarEscape = True AndAlso CompruebaTrampaMonocapa(ZInicial, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse ModoFase = True))

                    ZInicial = CType(DLLMetodo_ITER.Invoke(DLLAlgoritmos, {NombreFormula, Argumentos}), [Complex])

                    If ComplexPlugin.IsNotValid(ZInicial) Then
                        Argumentos(NombreVariableI) = [Complex].Zero
                        Exit Do
                    Else
                        ' This keeps the first capture and its position, as in the differential
                        ' branch.
                        If MinTrampaMonocapa.X = -1 Then
                            MinTrampaMonocapa = CompruebaTrampaMonocapa(ZInicial, Enumeraciones.UsoTrampa.NORMAL)
                            PosicionMinTrampa = ZInicial
                        End If

                        If UsarDistancia = True Then
                            MinDistanciaPixel = Math.Min(MinDistanciaPixel, CompruebaTrampaMonocapa(ZInicial, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        End If

                        IteracionActual += 1
                        If IteracionActual = IteracionJ Then
                            Argumentos(NombreVariableP) = ConstanteJ
                        End If
                    End If
                Loop

                If IteracionActual = ITER AndAlso auxOrigenColorUltimaIteracion > Enumeraciones.OrigenColorUltimaIteracion.POR_DEFECTO Then 'COMPROBAMOS SI NO SE HA LLEGADO AL NÚMERO MÁXIMO DE ITERACIONES
                    If MinTrampaMonocapa.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ColorUltimaIteracion
                    End If
                End If

                If IteracionActual = ITER AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return PaletaPrincipal.DameColor(IteracionActual Mod PaletaPrincipal.Longitud)
                End If

                DLLMetodo_POST.Invoke(DLLAlgoritmos, {NombreFormula, Argumentos})
                ZInicial = CType(Argumentos(NombreVariableI), [Complex])

                If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO Then
                    If IteracionActual > IteracionJ Then IteracionActual -= IteracionJ
                End If

                ' This is the single-orbit counterpart of the differential simple-trap coloring,
                ' with the lighting argument 0.
                ColorFinal = DameColorTrampaMonocapa(MinTrampaMonocapa, IteracionActual, MinDistanciaPixel, ZInicial, Nothing, 0, PosicionMinTrampa, ITER, Coloracion, ColorUltimaIteracion)

            Else 'SIN TRAMPAS

                ' This is the fastest path: one orbit, no traps and no lighting term.
                Do While IteracionActual < ITER AndAlso ((UsarEscape = False AndAlso CBool(DLLMetodo_ESCAPE.Invoke(DLLAlgoritmos, {NombreFormula, Argumentos}))) OrElse ((UsarEscape = True AndAlso CompruebaTrampaMonocapa(ZInicial, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse ModoFase = True))

                    ZInicial = CType(DLLMetodo_ITER.Invoke(DLLAlgoritmos, {NombreFormula, Argumentos}), [Complex])

                    If ComplexPlugin.IsNotValid(ZInicial) Then
                        Argumentos(NombreVariableI) = [Complex].Zero
                        Exit Do
                    Else
                        If UsarDistancia = True Then
                            MinDistanciaPixel = Math.Min(MinDistanciaPixel, CompruebaTrampaMonocapa(ZInicial, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        End If

                        IteracionActual += 1
                        If IteracionActual = IteracionJ Then
                            Argumentos(NombreVariableP) = ConstanteJ
                        End If
                    End If
                Loop

                ' Reaching the limit with a non-default origin returns ColorUltimaIteracion
                ' directly, as in the other trapless branch.
                If IteracionActual = ITER AndAlso auxOrigenColorUltimaIteracion > Enumeraciones.OrigenColorUltimaIteracion.POR_DEFECTO Then 'COMPROBAMOS SI NO SE HA LLEGADO AL NÚMERO MÁXIMO DE ITERACIONES
                    Return ColorUltimaIteracion
                End If

                DLLMetodo_POST.Invoke(DLLAlgoritmos, {NombreFormula, Argumentos})
                ZInicial = CType(Argumentos(NombreVariableI), [Complex])

                If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO Then
                    If IteracionActual > IteracionJ Then IteracionActual -= IteracionJ
                End If

                ' Unlike the differential trapless branch, the base color is returned without
                ' passing through IluminaColor.
                ColorFinal = DameColorBase(IteracionActual, ITER, Coloracion, MinDistanciaPixel, ZInicial, Nothing)

            End If

        End If

        ' Every branch either returns early or assigns ColorFinal before reaching this point.
        Return ColorFinal

    End Function

#End Region

End Class
