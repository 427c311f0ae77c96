' Colours one pixel of an escape-time fractal whose formula lives in a plugin assembly, reached
' through the reflected methods DLLMetodo_PREV, DLLMetodo_ESCAPE, DLLMetodo_ITER and
' DLLMetodo_POST on DLLAlgoritmos. The formula's variables travel in a string-keyed dictionary
' that every plugin call receives: PREV runs once before stepping, ESCAPE's Boolean result keeps
' the loop going, ITER advances one step and returns the new value, and POST runs once before
' colouring. The pixel fills the iteration variables while the seed constant is forced into the
' slot named by NombreVariableP. Under differentiation lighting two neighbouring orbits are
' stepped in lockstep for shading, and the trap type then picks one of three colouring paths.
Imports System.Drawing.Imaging
Imports System.Numerics
Imports System.Runtime.InteropServices
Imports FFExplorer.Enumeraciones
Imports FFExplorer.PaletaColor

Partial Friend Class AlgoritmoDibujo
    Implements IDisposable



    ''' <summary>
    ''' Returns the colour for the pixel at Punto. SaltoX and SaltoY are the real and imaginary
    ''' offsets to the neighbouring pixels and are read only on the differentiation-lighting path;
    ''' NombreVariableP and NombreVariableT are the dictionary keys for the seed slot and for the
    ''' tracked value.
    ''' </summary>
    Friend Function FORMULAJ_T(Punto As Complex, SaltoX As Double, SaltoY As Double, NombreVariableI As String, NombreVariableP As String, NombreVariableT As String) As Color

        ' Parameters are copied into locals once per call, and nothing below writes back to
        ' Parametros.
        Dim aux_Plano As Enumeraciones.TipoPlano = Parametros.Plano

        Dim AuxRadioEscape2 As Double = Parametros.auxRadioEscape2

        Dim ColorUltimaIteracion As Color = Parametros.ColorUltimaIteracion
        Dim auxTieneTrampaTransparenciaMulticapa As Boolean = Parametros.TrampaOrbital.TieneTransparencia
        Dim aux_usarFormaDistancia As Boolean = Parametros.auxUsarFormaDistancia
        Dim AuxColoracion As AlgoritmoColoracion = Parametros.Coloracion
        ' Phase-portrait colouring keeps iterating past the escape test: every loop condition ORs
        ' this flag with the ESCAPE result, so only the iteration limit or an invalid value stops
        ' it.
        Dim ColoracionFase As Boolean = (AuxColoracion = AlgoritmoColoracion.RETRATO_FASE)
        Dim aux_Iteraciones As Integer = Parametros.Iteraciones

        Dim PaletaColor As Paleta = Parametros.PaletaPrincipal

        Dim Rotacion As Double = Parametros.Rotacion

        Dim aux_ModoIluminacion As TipoIluminacionBase = Parametros.ModoIluminacion

        Dim Variables() As FormulaVariable = Parametros.Formula.Variables
        Dim Tolerancia As Double = Parametros.Tolerancia
        Dim FormaTrampa As TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa
        Dim IDFormula As String = Parametros.Formula.Id

        Dim Semilla As Complex = Parametros.ConstanteC

        Dim IteracionActual As Integer = 0

        ' The starting trap-distance minimum is the last palette index, so MinX can never exceed
        ' it; a 256-entry palette starts it at 255.
        Dim MinX As Double = PaletaColor.Longitud - 1
        ' Z holds what ITER returns, ZZ the value under NombreVariableT after each step, and each
        ' Antiguo copy the ZZ from one step earlier; the DX and DY versions belong to the
        ' neighbour orbits.
        Dim Z, ZDX, ZDY, ZZ, ZZDX, ZZDY, AntiguoZZ, AntiguoZZDX, AntiguoZZDY As Complex

        Dim MinXDX As Double = MinX
        Dim MinXDY As Double = MinX
        ' CapturaUnica uses X = -1 to mean no simple-trap capture yet, and VieneDeSimple keeps the
        ' Z that produced the first capture.
        Dim CapturaUnica As Drawing.PointF
        Dim VieneDeSimple As Complex

        ' The same dictionary object goes to every plugin call for the main orbit, so values the
        ' plugin writes in one call are seen by the next and are read back here by key.
        Dim VectorVariablesSalida As New Dictionary(Of String, Object)

        ' Pixel variables get the rotated point. INVERSO maps it to 1/z and MIRROR to 1/z + z;
        ' for example 2 becomes 0.5 and 2.5 respectively. Other variables keep their value, as
        ' a Complex for type COMPLEJO or as the real part only otherwise.
        For Each v In Variables
            ' ITERACION and PIXEL variables both receive the point. Dictionary.Add throws if two
            ' variables share a letter.
            If v.Uso = UsoVariable.ITERACION OrElse v.Uso = UsoVariable.PIXEL Then
                VectorVariablesSalida.Add(v.Letra, ComplexPlugin.Rotar(Punto, Rotacion))

                If aux_Plano = TipoPlano.INVERSO Then
                    VectorVariablesSalida(v.Letra) = Complex.Reciprocal(VectorVariablesSalida(v.Letra))
                ElseIf aux_Plano = TipoPlano.MIRROR Then
                    VectorVariablesSalida(v.Letra) = Complex.Reciprocal(VectorVariablesSalida(v.Letra)) + VectorVariablesSalida(v.Letra)
                End If
            Else
                If v.Tipo = TipoVariable.COMPLEJO Then
                    VectorVariablesSalida.Add(v.Letra, v.Valor)
                Else
                    VectorVariablesSalida.Add(v.Letra, v.Valor.Real)
                End If
            End If

        Next
        ' Escape radius and tolerance are passed under the fixed keys Esc and Tol, so a formula
        ' variable using either letter would make Add throw.
        VectorVariablesSalida.Add("Esc", AuxRadioEscape2)
        VectorVariablesSalida.Add("Tol", Tolerancia)

        ' PREV runs once on the filled dictionary before any step; it receives the same instance
        ' and may change its entries.
        DLLMetodo_PREV.Invoke(DLLAlgoritmos, New Object() {IDFormula, VectorVariablesSalida})

        ' The seed overwrites whatever PREV left under NombreVariableP, so the constant stays
        ' fixed while the pixel supplies the start, which gives the Julia-style iteration.
        VectorVariablesSalida(NombreVariableP) = Semilla

        'Punto (como C) y Z (como C) son Invariante en estos algoritmos
        ZZ = VectorVariablesSalida(NombreVariableT)
        ' AntiguoZZ starts equal to ZZ, so if the loop never runs (zero iterations, or ESCAPE
        ' false at once) colouring still receives two matching values.
        AntiguoZZ = ZZ

        ' Differentiation lighting runs two extra orbits, one step along the real axis and one
        ' along the imaginary axis, and passes all three to DameLuzToleranciaDif for shading.
        If aux_ModoIluminacion = TipoIluminacionBase.DIFERENCIACION Then
            Dim VectorVariablesSalidaDX As New Dictionary(Of String, Object)
            Dim VectorVariablesSalidaDY As New Dictionary(Of String, Object)

            For Each v In Variables

                If v.Uso = UsoVariable.ITERACION OrElse v.Uso = UsoVariable.PIXEL Then
                    ' The offset is added before rotation, so the neighbour sits one step away in
                    ' unrotated coordinates and then turns with the view; with Punto = 1+1i and
                    ' SaltoX = 0.01 the value handed to Rotar is 1.01+1i.
                    VectorVariablesSalidaDX.Add(v.Letra, ComplexPlugin.Rotar(Punto + SaltoX, Rotacion))
                    VectorVariablesSalidaDY.Add(v.Letra, ComplexPlugin.Rotar(Punto + New Complex(0, SaltoY), Rotacion))

                    If aux_Plano = TipoPlano.INVERSO Then
                        VectorVariablesSalidaDX(v.Letra) = Complex.Reciprocal(VectorVariablesSalidaDX(v.Letra))
                        VectorVariablesSalidaDY(v.Letra) = Complex.Reciprocal(VectorVariablesSalidaDY(v.Letra))
                    ElseIf aux_Plano = TipoPlano.MIRROR Then
                        VectorVariablesSalidaDX(v.Letra) = Complex.Reciprocal(VectorVariablesSalidaDX(v.Letra)) + VectorVariablesSalidaDX(v.Letra)
                        VectorVariablesSalidaDY(v.Letra) = Complex.Reciprocal(VectorVariablesSalidaDY(v.Letra)) + VectorVariablesSalidaDY(v.Letra)
                    End If
                Else
                    ' Non-pixel variables are identical in all three dictionaries, so the three
                    ' orbits differ only by their starting point.
                    If v.Tipo = TipoVariable.COMPLEJO Then
                        VectorVariablesSalidaDX.Add(v.Letra, v.Valor)
                        VectorVariablesSalidaDY.Add(v.Letra, v.Valor)
                    Else
                        VectorVariablesSalidaDX.Add(v.Letra, v.Valor.Real)
                        VectorVariablesSalidaDY.Add(v.Letra, v.Valor.Real)
                    End If
                End If

            Next

            MinXDX = MinX
            MinXDY = MinX


            ' Each neighbour dictionary gets its own PREV call and its own seed, because orbit
            ' state is read back from the dictionary that each call was given.
            DLLMetodo_PREV.Invoke(DLLAlgoritmos, New Object() {IDFormula, VectorVariablesSalidaDX})
            DLLMetodo_PREV.Invoke(DLLAlgoritmos, New Object() {IDFormula, VectorVariablesSalidaDY})


            VectorVariablesSalidaDX(NombreVariableP) = Semilla
            VectorVariablesSalidaDY(NombreVariableP) = Semilla

            'Punto (como C) y Z (como C) son Invariante en estos algoritmos
            ZZDX = VectorVariablesSalidaDX(NombreVariableT)
            AntiguoZZDX = ZZDX
            ZZDY = VectorVariablesSalidaDY(NombreVariableT)
            AntiguoZZDY = ZZDY

            ' MULTIPLE traps gather every capture along the orbit into TodasCapturas, which is
            ' created fresh for each pixel.
            If FormaTrampa = TipoTrampa.MULTIPLE Then
                Dim TodasCapturas As New TrampaOrbital.Capturas(-1)
                ' Only the main orbit's ESCAPE result drives the loop; the neighbour orbits are
                ' stepped the same number of times whether or not they would have escaped. The
                ' limit is tested first, so ESCAPE is not called at the limit, and with zero
                ' iterations the body never runs.
                Do While IteracionActual < aux_Iteraciones AndAlso (DLLMetodo_ESCAPE.Invoke(DLLAlgoritmos, New Object() {IDFormula, VectorVariablesSalida}) OrElse ColoracionFase)

                    If aux_usarFormaDistancia Then
                        ' Trap distance is measured on Z before this pass's ITER call, so it uses
                        ' the previous step's value; on the first pass Z is still the default
                        ' zero.
                        MinX = Math.Min(MinX, CompruebaTrampaMonocapa(Z, UsoTrampa.DISTANCIA).X)
                        MinXDX = Math.Min(MinXDX, CompruebaTrampaMonocapa(ZDX, UsoTrampa.DISTANCIA).X)
                        MinXDY = Math.Min(MinXDY, CompruebaTrampaMonocapa(ZDY, UsoTrampa.DISTANCIA).X)
                    End If

                    ' ZZ is saved before stepping so that after the loop AntiguoZZ and ZZ are the
                    ' last two tracked values, which colouring receives together.
                    AntiguoZZ = ZZ
                    AntiguoZZDX = ZZDX
                    AntiguoZZDY = ZZDY

                    ' ITER returns the new Z and is expected to leave its tracked value in the
                    ' dictionary, since ZZ is read from there right after.
                    Z = DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {IDFormula, VectorVariablesSalida})
                    ZDX = DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {IDFormula, VectorVariablesSalidaDX})
                    ZDY = DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {IDFormula, VectorVariablesSalidaDY})


                    'Preguntamos siempre porque en la mayoría de casos es ZZ y ZZDX una variable diferente a C
                    'Y un valor devuelto como cero sería anómalo. 
                    'TAMBIÉN ES POSIBLE QUE EL ERROR HAYA OCURRIDO EN UN DX O DY
                    ZZ = VectorVariablesSalida(NombreVariableT)
                    ' Only the main orbit's tracked value is validated. On a bad value the entry
                    ' is reset to zero so POST later works on a usable number, and the early exit
                    ' leaves IteracionActual below the limit, which skips every limit-based
                    ' return.
                    If ComplexPlugin.IsNotValid(ZZ) Then
                        VectorVariablesSalida(NombreVariableT) = Complex.Zero
                        Exit Do
                    End If
                    ZZDX = VectorVariablesSalidaDX(NombreVariableT)
                    ZZDY = VectorVariablesSalidaDY(NombreVariableT)

                    ' Captures are tested on the new Z with the index of the step that produced
                    ' it, before the counter advances.
                    CompruebaTrampaMulticapa(Z, IteracionActual, TodasCapturas)

                    IteracionActual += 1
                Loop

                'We have reached Max Iterations or Z NOT INVALID
                If IteracionActual = aux_Iteraciones AndAlso auxOrigenColorUltimaIteracion <> OrigenColorUltimaIteracion.POR_DEFECTO Then
                    ' At the limit with a non-default colour origin, an orbit with no capture at
                    ' all, or SOBRE_TRAMPA placement, gets the flat last-iteration colour;
                    ' otherwise trap colouring below still runs.
                    If TodasCapturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ColorUltimaIteracion
                    End If
                End If

                ' With SOBRE_TRAMPA this is reached at the limit only when the colour origin
                ' is POR_DEFECTO, because any other origin has already returned above. Example: 1000
                ' iterations with a 256-entry palette gives index 1000 Mod 256 = 232.
                If IteracionActual = aux_Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return PaletaColor.DameColor(IteracionActual Mod PaletaColor.Longitud)
                Else

                    ' POST runs on all three orbits, so each dictionary holds finished values
                    ' before Z is reread.
                    DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {IDFormula, VectorVariablesSalida})
                    DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {IDFormula, VectorVariablesSalidaDX})
                    DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {IDFormula, VectorVariablesSalidaDY})


                    ' After POST, Z and its neighbours are taken from the seed slot rather than
                    ' from the last ITER result, so POST decides what the lighting works on.
                    Z = VectorVariablesSalida(NombreVariableP)
                    ZDX = VectorVariablesSalidaDX(NombreVariableP)
                    ZDY = VectorVariablesSalidaDY(NombreVariableP)

                    ZZ = VectorVariablesSalida(NombreVariableT)

                    ' Lighting comes from the three post-processed values and the previous tracked
                    ' values; trap colouring then combines the captures with the base data from ZZ
                    ' and AntiguoZZ.
                    Return DameColorTrampaMulticapa(TodasCapturas, IteracionActual, MinX, ZZ, AntiguoZZ, DameLuzToleranciaDif(IteracionActual, MinX, MinXDX, MinXDY, Z, ZDX, ZDY, AntiguoZZ, AntiguoZZDX, AntiguoZZDY, aux_Iteraciones), aux_Iteraciones, AuxColoracion, ColorUltimaIteracion)
                End If

            ElseIf FormaTrampa = TipoTrampa.SIMPLE Then
                'MIERDA DE TRAMPAS SIMPLES
                CapturaUnica = New Drawing.PointF(-1, 0)

                ' The SIMPLE path repeats the stepping and validation of the MULTIPLE one but
                ' keeps only a single capture.
                While IteracionActual < (aux_Iteraciones) AndAlso (DLLMetodo_ESCAPE.Invoke(DLLAlgoritmos, New Object() {IDFormula, VectorVariablesSalida}) OrElse ColoracionFase)

                    If aux_usarFormaDistancia Then
                        MinX = Math.Min(MinX, CompruebaTrampaMonocapa(Z, UsoTrampa.DISTANCIA).X)
                        MinXDX = Math.Min(MinXDX, CompruebaTrampaMonocapa(ZDX, UsoTrampa.DISTANCIA).X)
                        MinXDY = Math.Min(MinXDY, CompruebaTrampaMonocapa(ZDY, UsoTrampa.DISTANCIA).X)
                    End If

                    AntiguoZZ = ZZ
                    AntiguoZZDX = ZZDX
                    AntiguoZZDY = ZZDY


                    Z = DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {IDFormula, VectorVariablesSalida})
                    ZDX = DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {IDFormula, VectorVariablesSalidaDX})
                    ZDY = DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {IDFormula, VectorVariablesSalidaDY})


                    'Preguntamos siempre porque en la mayoría de casos es ZZ y ZZDX una variable diferente a C (NO INVARIANTE)
                    'Y un valor devuelto como cero sería anómalo.
                    'TAMBIÉN ES POSIBLE QUE EL ERROR HAYA OCURRIDO EN UN DX O DY
                    ZZ = VectorVariablesSalida(NombreVariableT)

                    If ComplexPlugin.IsNotValid(ZZ) Then
                        VectorVariablesSalida(NombreVariableT) = Complex.Zero
                        Exit While
                    End If
                    ZZDX = VectorVariablesSalidaDX(NombreVariableT)
                    ZZDY = VectorVariablesSalidaDY(NombreVariableT)

                    ' The trap is tested on every pass while X stays at -1, so the first result
                    ' with another X is kept along with its Z, and later passes skip the test.
                    If CapturaUnica.X = -1 Then
                        CapturaUnica = CompruebaTrampaMonocapa(Z, UsoTrampa.NORMAL)
                        VieneDeSimple = Z
                    End If

                    IteracionActual += 1
                End While


                If IteracionActual = aux_Iteraciones AndAlso auxOrigenColorUltimaIteracion <> OrigenColorUltimaIteracion.POR_DEFECTO Then
                    ' As with multiple traps, at the limit with a non-default origin an uncaptured
                    ' orbit or SOBRE_TRAMPA placement returns the last-iteration colour.
                    If CapturaUnica.X = -1 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ColorUltimaIteracion
                    End If
                End If

                ' SOBRE_TRAMPA at the limit picks a palette entry by iteration count, as in the
                ' multiple-trap path.
                If IteracionActual = aux_Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return PaletaColor.DameColor(IteracionActual Mod PaletaColor.Longitud)
                Else

                    DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {IDFormula, VectorVariablesSalida})
                    DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {IDFormula, VectorVariablesSalidaDX})
                    DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {IDFormula, VectorVariablesSalidaDY})


                    Z = VectorVariablesSalida(NombreVariableP)
                    ZDX = VectorVariablesSalidaDX(NombreVariableP)
                    ZDY = VectorVariablesSalidaDY(NombreVariableP)

                    ZZ = VectorVariablesSalida(NombreVariableT)

                    ' The Z recorded at capture time is passed alongside the capture point,
                    ' separately from the post-processed values used for lighting.
                    Return DameColorTrampaMonocapa(CapturaUnica, IteracionActual, MinX, ZZ, AntiguoZZ, DameLuzToleranciaDif(IteracionActual, MinX, MinXDX, MinXDY, Z, ZDX, ZDY, AntiguoZZ, AntiguoZZDX, AntiguoZZDY, aux_Iteraciones), VieneDeSimple, aux_Iteraciones, AuxColoracion, ColorUltimaIteracion)
                End If

            Else

                ' With no trap the loop only steps, validates and counts; the distance minimum is
                ' still tracked if the distance shape is enabled.
                While IteracionActual < aux_Iteraciones AndAlso (DLLMetodo_ESCAPE.Invoke(DLLAlgoritmos, New Object() {IDFormula, VectorVariablesSalida}) OrElse ColoracionFase)

                    If aux_usarFormaDistancia Then
                        MinX = Math.Min(MinX, CompruebaTrampaMonocapa(Z, UsoTrampa.DISTANCIA).X)
                        MinXDX = Math.Min(MinXDX, CompruebaTrampaMonocapa(ZDX, UsoTrampa.DISTANCIA).X)
                        MinXDY = Math.Min(MinXDY, CompruebaTrampaMonocapa(ZDY, UsoTrampa.DISTANCIA).X)
                    End If

                    AntiguoZZ = ZZ
                    AntiguoZZDX = ZZDX
                    AntiguoZZDY = ZZDY


                    Z = DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {IDFormula, VectorVariablesSalida})
                    ZDX = DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {IDFormula, VectorVariablesSalidaDX})
                    ZDY = DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {IDFormula, VectorVariablesSalidaDY})


                    'Preguntamos siempre porque en la mayoría de casos es ZZ y ZZDX una variable diferente a C
                    'Y un valor devuelto como cero sería anómalo. 
                    'TAMBIÉN ES POSIBLE QUE EL ERROR HAYA OCURRIDO EN UN DX O DY
                    ZZ = VectorVariablesSalida(NombreVariableT)
                    If ComplexPlugin.IsNotValid(ZZ) Then
                        VectorVariablesSalida(NombreVariableT) = Complex.Zero
                        Exit While
                    End If
                    ZZDX = VectorVariablesSalidaDX(NombreVariableT)
                    ZZDY = VectorVariablesSalidaDY(NombreVariableT)


                    IteracionActual += 1
                End While

                'We have reached Max Iterations or Z NOT INVALID
                If IteracionActual = aux_Iteraciones AndAlso auxOrigenColorUltimaIteracion <> OrigenColorUltimaIteracion.POR_DEFECTO Then
                    ' Without a trap, the only decision at the limit is the colour origin.
                    ' POR_DEFECTO falls through to palette colouring even for points that never
                    ' escaped.
                    Return ColorUltimaIteracion
                Else

                    DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {IDFormula, VectorVariablesSalida})
                    DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {IDFormula, VectorVariablesSalidaDX})
                    DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {IDFormula, VectorVariablesSalidaDY})


                    Z = VectorVariablesSalida(NombreVariableP)
                    ZDX = VectorVariablesSalidaDX(NombreVariableP)
                    ZDY = VectorVariablesSalidaDY(NombreVariableP)

                    ZZ = VectorVariablesSalida(NombreVariableT)

                    ' Without a trap, the base colour built from iteration count, minimum distance
                    ' and the last two tracked values is shaded directly by the differentiation
                    ' light.
                    Return IluminaColor(DameColorBase(IteracionActual, aux_Iteraciones, AuxColoracion, MinX, ZZ, AntiguoZZ), DameLuzToleranciaDif(IteracionActual, MinX, MinXDX, MinXDY, Z, ZDX, ZDY, AntiguoZZ, AntiguoZZDX, AntiguoZZDY, aux_Iteraciones))
                End If


            End If

        Else
            ' Without differentiation lighting only the main orbit runs, and every colouring call
            ' below receives 0 for the light term.
            If FormaTrampa = TipoTrampa.MULTIPLE Then
                Dim TodasCapturas As New TrampaOrbital.Capturas(-1)
                Do While IteracionActual < aux_Iteraciones AndAlso (DLLMetodo_ESCAPE.Invoke(DLLAlgoritmos, New Object() {IDFormula, VectorVariablesSalida}) OrElse ColoracionFase)

                    If aux_usarFormaDistancia Then
                        MinX = Math.Min(MinX, CompruebaTrampaMonocapa(Z, UsoTrampa.DISTANCIA).X)
                    End If

                    AntiguoZZ = ZZ

                    Z = DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {IDFormula, VectorVariablesSalida})

                    'Preguntamos siempre porque en la mayoría de casos es ZZ y ZZDX una variable diferente a C
                    'Y un valor devuelto como cero sería anómalo. 
                    ZZ = VectorVariablesSalida(NombreVariableT)
                    If ComplexPlugin.IsNotValid(ZZ) Then
                        VectorVariablesSalida(NombreVariableT) = Complex.Zero
                        Exit Do
                    End If

                    CompruebaTrampaMulticapa(Z, IteracionActual, TodasCapturas)

                    IteracionActual += 1
                Loop

                'We have reached Max Iterations or Z NOT INVALID
                If IteracionActual = aux_Iteraciones AndAlso auxOrigenColorUltimaIteracion <> OrigenColorUltimaIteracion.POR_DEFECTO Then
                    If TodasCapturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ColorUltimaIteracion
                    End If
                End If

                If IteracionActual = aux_Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return PaletaColor.DameColor(IteracionActual Mod PaletaColor.Longitud)
                Else

                    ' Only ZZ is reread after POST here; Z is not taken from the seed slot because
                    ' nothing below uses it.
                    DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {IDFormula, VectorVariablesSalida})
                    ZZ = VectorVariablesSalida(NombreVariableT)
                    Return DameColorTrampaMulticapa(TodasCapturas, IteracionActual, MinX, ZZ, AntiguoZZ, 0, aux_Iteraciones, AuxColoracion, ColorUltimaIteracion)
                End If

            ElseIf FormaTrampa = TipoTrampa.SIMPLE Then
                'MIERDA DE TRAMPAS SIMPLES
                CapturaUnica = New Drawing.PointF(-1, 0)

                While IteracionActual < (aux_Iteraciones) AndAlso (DLLMetodo_ESCAPE.Invoke(DLLAlgoritmos, New Object() {IDFormula, VectorVariablesSalida}) OrElse ColoracionFase)

                    If aux_usarFormaDistancia Then
                        MinX = Math.Min(MinX, CompruebaTrampaMonocapa(Z, UsoTrampa.DISTANCIA).X)
                    End If

                    AntiguoZZ = ZZ

                    Z = DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {IDFormula, VectorVariablesSalida})

                    'Preguntamos siempre porque en la mayoría de casos es ZZ y ZZDX una variable diferente a C
                    'Y un valor devuelto como cero sería anómalo.
                    ZZ = VectorVariablesSalida(NombreVariableT)
                    If ComplexPlugin.IsNotValid(ZZ) Then
                        VectorVariablesSalida(NombreVariableT) = Complex.Zero
                        Exit While
                    End If

                    If CapturaUnica.X = -1 Then
                        CapturaUnica = CompruebaTrampaMonocapa(Z, UsoTrampa.NORMAL)
                        VieneDeSimple = Z
                    End If
                    IteracionActual += 1
                End While


                If IteracionActual = aux_Iteraciones AndAlso auxOrigenColorUltimaIteracion <> OrigenColorUltimaIteracion.POR_DEFECTO Then
                    If CapturaUnica.X = -1 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ColorUltimaIteracion
                    End If
                End If

                If IteracionActual = aux_Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return PaletaColor.DameColor(IteracionActual Mod PaletaColor.Longitud)
                Else

                    DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {IDFormula, VectorVariablesSalida})
                    ZZ = VectorVariablesSalida(NombreVariableT)
                    Return DameColorTrampaMonocapa(CapturaUnica, IteracionActual, MinX, ZZ, AntiguoZZ, 0, VieneDeSimple, aux_Iteraciones, AuxColoracion, ColorUltimaIteracion)
                End If
            Else
                ' No lighting and no trap: the loop only steps, validates and tracks the optional
                ' distance minimum.
                While IteracionActual < aux_Iteraciones AndAlso (DLLMetodo_ESCAPE.Invoke(DLLAlgoritmos, New Object() {IDFormula, VectorVariablesSalida}) OrElse ColoracionFase)

                    If aux_usarFormaDistancia Then
                        MinX = Math.Min(MinX, CompruebaTrampaMonocapa(Z, UsoTrampa.DISTANCIA).X)
                    End If

                    AntiguoZZ = ZZ

                    Z = DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {IDFormula, VectorVariablesSalida})

                    'Preguntamos siempre porque en la mayoría de casos es ZZ y ZZDX una variable diferente a C
                    'Y un valor devuelto como cero sería anómalo.
                    ZZ = VectorVariablesSalida(NombreVariableT)
                    If ComplexPlugin.IsNotValid(ZZ) Then
                        VectorVariablesSalida(NombreVariableT) = Complex.Zero
                        Exit While
                    End If

                    IteracionActual += 1
                End While


                'We have reached Max Iterations or Z NOT INVALID
                If IteracionActual = aux_Iteraciones AndAlso auxOrigenColorUltimaIteracion <> OrigenColorUltimaIteracion.POR_DEFECTO Then
                    ' As in the lit no-trap case, only the colour origin matters at the limit.
                    Return ColorUltimaIteracion
                Else

                    DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {IDFormula, VectorVariablesSalida})

                    ZZ = VectorVariablesSalida(NombreVariableT)
                    ' The base colour is returned unshaded, using the iteration count reached,
                    ' which stays below the limit after an escape or an invalid value.
                    Return DameColorBase(IteracionActual, aux_Iteraciones, AuxColoracion, MinX, ZZ, AntiguoZZ)

                End If
            End If

        End If
    End Function

End Class
