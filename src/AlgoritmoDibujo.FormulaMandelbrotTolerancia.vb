' Computes the colour of one pixel for a formula whose steps live on an external object, calling
' its PREV, ESCAPE, ITER and POST methods by reflection with a dictionary of named variables. The
' dictionary is filled from the formula variables, the mapped pixel and the escape and tolerance
' settings. It then goes to PREV once, to ESCAPE and ITER on every pass, and to POST at the end.
' The code reads named entries back after these calls, so those methods pass results by writing
' into the dictionary. The lighting mode chooses between one orbit and three orbits (the pixel
' plus neighbours offset by SaltoX and SaltoY) for differential lighting, and the orbit-trap type
' chooses how captures are recorded and which colouring helper builds the result.
Imports FFExplorer.ComplexPlugin
Imports FFExplorer.Enumeraciones
Imports System.Drawing.Drawing2D
Imports System.Numerics
Imports System.Reflection
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Web


Partial Friend Class AlgoritmoDibujo
    Implements IDisposable


    ''' <summary>
    ''' Returns the colour for Punto. NombreVariableT names the entry read back after PREV, each
    ''' ITER and POST as the tracked value. NombreVariableP names the entry that is replaced by
    ''' ConstanteJ once IterNumber reaches IteracionJ, and that is read back after POST as the point
    ''' handed to lighting. SaltoX and SaltoY only matter in differential lighting, where they
    ''' offset the neighbour pixels.
    ''' </summary>
    Friend Function FORMULAM_T(Punto As Complex, SaltoX As Double, SaltoY As Double, NombreVariableI As String, NombreVariableP As String, NombreVariableT As String) As Color
        Dim ZPrev As Complex
        Dim ZPens, ZPens0 As Complex
        Dim Plano As TipoPlano = Parametros.Plano
        Dim AC_Escape2 As Double = Parametros.auxRadioEscape2
        Dim ColorUltimaIteracion As Color = Parametros.ColorUltimaIteracion
        Dim IteracionJ As Integer = Parametros.IteracionJ
        Dim ConstanteJ As Complex = Parametros.ConstanteJ
        Dim UsarTransparencia As Boolean = Parametros.TrampaOrbital.TieneTransparencia
        Dim UsarDistancia As Boolean = Parametros.auxUsarFormaDistancia
        Dim Coloracion As AlgoritmoColoracion = Parametros.Coloracion
        ' In phase portrait colouring every loop keeps running until Iteraciones is reached or an
        ' invalid value appears, whatever ESCAPE answers.
        Dim UsarRetratoDeFase As Boolean = Coloracion = AlgoritmoColoracion.RETRATO_FASE
        Dim Iteraciones As Integer = Parametros.Iteraciones
        Dim PaletaColor As PaletaColor.Paleta = Parametros.PaletaPrincipal
        Dim Rotacion As Double = Parametros.Rotacion
        Dim ModoIluminacion As TipoIluminacionBase = Parametros.ModoIluminacion
        Dim Variables As FormulaVariable() = Parametros.Formula.Variables
        Dim tol As Double = Parametros.Tolerancia
        Dim TipoTrampa As TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa
        Dim ZInicial As Complex = Parametros.ZInicial
        Dim IdF As String = Parametros.Formula.Id
        Dim IterNumber As Integer = 0
        ' Ancho starts as the last palette index, for example 255 for a 256-colour palette. With
        ' distance shape enabled, the loops lower it to the smallest trap distance found, and that
        ' value is what reaches the colouring helpers.
        Dim Ancho As Double = PaletaColor.Longitud - 1
        Dim DameComplex As Complex
        Dim DistanciaX_SaltoX, DistanciaX_SaltoY As Double
        Dim DiccionarioDeVariables As New Dictionary(Of String, Object)

        'PREV DE FÓRMULA
        'Paso 1: Lanzo Preview con el Punto y guardo la ZInicial que me ha devuelto a partir de la Z que es el píxel.

        For Each Variable As FormulaVariable In Variables
            ' Each variable becomes one entry keyed by its letter. Dictionary.Add throws on a
            ' repeated letter, and also on a letter equal to Esc or Tol, because those keys are
            ' added after this loop.
            If Variable.Uso = UsoVariable.ITERACION Then
                DiccionarioDeVariables.Add(Variable.Letra, ZInicial)
            ElseIf Variable.Uso = UsoVariable.PIXEL Then
                ' The pixel variable gets the rotated point and then the plane mapping. For a
                ' rotated value of 2, INVERSO stores 0.5 and MIRROR stores 0.5 + 2 = 2.5.
                DiccionarioDeVariables.Add(Variable.Letra, Rotar(Punto, Rotacion))
                If Plano = TipoPlano.INVERSO Then
                    DiccionarioDeVariables(Variable.Letra) = Complex.Reciprocal(CType(DiccionarioDeVariables(Variable.Letra), Complex))
                ElseIf Plano = TipoPlano.MIRROR Then
                    DiccionarioDeVariables(Variable.Letra) = Complex.Reciprocal(CType(DiccionarioDeVariables(Variable.Letra), Complex)) + CType(DiccionarioDeVariables(Variable.Letra), Complex)
                End If
            Else
                ' Other variables carry their fixed value, so the entry holds a Complex or, for
                ' non-complex types, only the real part as a Double.
                If Variable.Tipo = TipoVariable.COMPLEJO Then
                    DiccionarioDeVariables.Add(Variable.Letra, Variable.Valor)
                Else
                    DiccionarioDeVariables.Add(Variable.Letra, Variable.Valor.Real)
                End If
            End If
        Next
        DiccionarioDeVariables.Add("Esc", AC_Escape2)
        DiccionarioDeVariables.Add("Tol", tol)  'tol es un parámetro de la función de ESCAPE

        ' PREV's return value is ignored and the starting tracked value is taken from the
        ' dictionary afterwards, so the NombreVariableT entry must exist after this call or the
        ' lookup throws KeyNotFoundException.
        DLLMetodo_PREV.Invoke(DLLAlgoritmos, New Object() {IdF, DiccionarioDeVariables})

        DameComplex = CType(DiccionarioDeVariables(NombreVariableT), Complex)

        ZPrev = DameComplex                     'Actuará como Zprev para el cálculo de la Z inicial con el punto Z de la llamada.
        '--------------------------------------------------------------------------------------------------------------------------    FIN PREV

        If ModoIluminacion = TipoIluminacionBase.DIFERENCIACION Then
            ' The two extra dictionaries are built the same way as the main one. The only
            ' difference is that the pixel is first moved by SaltoX along the real axis or by
            ' SaltoY along the imaginary axis, before rotation and plane mapping.
            Dim DiccionarioDeVariables2, DiccionarioDeVariables3 As New Dictionary(Of String, Object)
            Dim DameComplex2, DameComplex3 As Complex
            Dim ZPrev2, ZPrev3 As Complex

            For Each Variable As FormulaVariable In Variables
                If Variable.Uso = UsoVariable.ITERACION Then
                    DiccionarioDeVariables2.Add(Variable.Letra, ZInicial)
                    DiccionarioDeVariables3.Add(Variable.Letra, ZInicial)
                ElseIf Variable.Uso = UsoVariable.PIXEL Then
                    DiccionarioDeVariables2.Add(Variable.Letra, Rotar(Punto + SaltoX, Rotacion))
                    DiccionarioDeVariables3.Add(Variable.Letra, Rotar(Punto + New Complex(0, SaltoY), Rotacion))
                    If Plano = TipoPlano.INVERSO Then
                        DiccionarioDeVariables2(Variable.Letra) = Complex.Reciprocal(CType(DiccionarioDeVariables2(Variable.Letra), Complex))
                        DiccionarioDeVariables3(Variable.Letra) = Complex.Reciprocal(CType(DiccionarioDeVariables3(Variable.Letra), Complex))
                    ElseIf Plano = TipoPlano.MIRROR Then
                        DiccionarioDeVariables2(Variable.Letra) = Complex.Reciprocal(CType(DiccionarioDeVariables2(Variable.Letra), Complex)) + CType(DiccionarioDeVariables2(Variable.Letra), Complex)
                        DiccionarioDeVariables3(Variable.Letra) = Complex.Reciprocal(CType(DiccionarioDeVariables3(Variable.Letra), Complex)) + CType(DiccionarioDeVariables3(Variable.Letra), Complex)
                    End If
                Else
                    If Variable.Tipo = TipoVariable.COMPLEJO Then
                        DiccionarioDeVariables2.Add(Variable.Letra, Variable.Valor)
                        DiccionarioDeVariables3.Add(Variable.Letra, Variable.Valor)
                    Else
                        DiccionarioDeVariables2.Add(Variable.Letra, Variable.Valor.Real)
                        DiccionarioDeVariables3.Add(Variable.Letra, Variable.Valor.Real)
                    End If
                End If
            Next
            ' Both neighbour distance minima start at the same bound as Ancho, so Math.Min can
            ' only lower them.
            DistanciaX_SaltoX = Ancho
            DistanciaX_SaltoY = Ancho

            'PreIter
            DLLMetodo_PREV.Invoke(DLLAlgoritmos, New Object() {IdF, DiccionarioDeVariables2})
            DLLMetodo_PREV.Invoke(DLLAlgoritmos, New Object() {IdF, DiccionarioDeVariables3})

            DameComplex2 = CType(DiccionarioDeVariables2(NombreVariableT), Complex)
            DameComplex3 = CType(DiccionarioDeVariables3(NombreVariableT), Complex)
            ZPrev2 = DameComplex2
            ZPrev3 = DameComplex3

            If TipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then
                Dim DatosDeTrampa As New TrampaOrbital.Capturas(-1)
                ' ESCAPE is evaluated first on every pass, even in phase portrait mode, because
                ' OrElse only skips its right side. Only the main dictionary decides when to stop,
                ' so the neighbour orbits take exactly as many steps as the main orbit.
                Do While IterNumber < Iteraciones AndAlso (CBool(DLLMetodo_ESCAPE.Invoke(DLLAlgoritmos, New Object() {IdF, DiccionarioDeVariables})) OrElse UsarRetratoDeFase)
                    If UsarDistancia Then
                        ' The distance checks run before ITER, so they measure the values left by
                        ' the previous pass, or the starting values on the first pass; only the X
                        ' of each returned point is used.
                        Ancho = Math.Min(Ancho, CompruebaTrampaMonocapa(ZInicial, UsoTrampa.DISTANCIA).X)
                        DistanciaX_SaltoX = Math.Min(DistanciaX_SaltoX, CompruebaTrampaMonocapa(ZPens, UsoTrampa.DISTANCIA).X)
                        DistanciaX_SaltoY = Math.Min(DistanciaX_SaltoY, CompruebaTrampaMonocapa(ZPens0, UsoTrampa.DISTANCIA).X)
                    End If

                    ' The tracked values from before this step are kept, because colouring and
                    ' lighting later receive them as the previous values.
                    ZPrev = DameComplex
                    ZPrev2 = DameComplex2
                    ZPrev3 = DameComplex3

                    'ITER-DIF
                    ZInicial = CType(DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {IdF, DiccionarioDeVariables}), Complex)
                    ZPens = CType(DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {IdF, DiccionarioDeVariables2}), Complex)
                    ZPens0 = CType(DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {IdF, DiccionarioDeVariables3}), Complex)

                    ' ITER's return value is the new iterate, while the tracked value is read
                    ' separately from the NombreVariableT entry.
                    DameComplex = CType(DiccionarioDeVariables(NombreVariableT), Complex)

                    ' Only the main tracked value is validated. When IsNotValid flags it, the
                    ' entry is reset to zero and the loop ends before IterNumber is incremented.
                    ' IterNumber therefore stays below Iteraciones, so no last-iteration colour
                    ' applies, and POST later sees the zero.
                    If IsNotValid(DameComplex) Then
                        DiccionarioDeVariables(NombreVariableT) = Complex.Zero
                        Exit Do
                    End If

                    DameComplex2 = CType(DiccionarioDeVariables2(NombreVariableT), Complex)
                    DameComplex3 = CType(DiccionarioDeVariables3(NombreVariableT), Complex)

                    ' Each completed step is offered to the multi-trap record together with its
                    ' step index before the increment, starting at 0.
                    CompruebaTrampaMulticapa(ZInicial, IterNumber, DatosDeTrampa)

                    IterNumber += 1
                    ' From step IteracionJ on, every orbit sees ConstanteJ in its NombreVariableP
                    ' entry. With IteracionJ = 10 the swap happens after the tenth step. Because
                    ' IterNumber here only runs from 1 to Iteraciones, a value of 0 or one above
                    ' Iteraciones never triggers it.
                    If IterNumber = IteracionJ Then
                        DiccionarioDeVariables(NombreVariableP) = ConstanteJ
                        DiccionarioDeVariables2(NombreVariableP) = ConstanteJ
                        DiccionarioDeVariables3(NombreVariableP) = ConstanteJ
                    End If
                Loop
                ' After a full run with the last-iteration colour enabled, that colour is returned
                ' when nothing was captured or when the position is SOBRE_TRAMPA.
                If IterNumber = Iteraciones AndAlso CBool(auxOrigenColorUltimaIteracion) Then
                    If DatosDeTrampa.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ColorUltimaIteracion
                    End If
                End If
                ' This is reached only when the last-iteration colour is disabled. The index wraps
                ' around the palette: 500 iterations with 256 colours gives 500 Mod 256 = 244.
                If IterNumber = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return PaletaColor.DameColor(IterNumber Mod PaletaColor.Longitud)
                End If

                'POST-DIF
                DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {IdF, DiccionarioDeVariables})
                ' POST runs on all three dictionaries. Afterwards the NombreVariableP entries
                ' replace the ITER results as the three points used for lighting.
                DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {IdF, DiccionarioDeVariables2})
                DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {IdF, DiccionarioDeVariables3})

                ZInicial = CType(DiccionarioDeVariables(NombreVariableP), Complex)
                ZPens = CType(DiccionarioDeVariables2(NombreVariableP), Complex)
                ZPens0 = CType(DiccionarioDeVariables3(NombreVariableP), Complex)

                DameComplex = CType(DiccionarioDeVariables(NombreVariableT), Complex)

                ' The multi-trap colour receives the light computed from the three final points,
                ' the three previous tracked values, the step count and Ancho.
                Return DameColorTrampaMulticapa(DatosDeTrampa, IterNumber, Ancho, DameComplex, ZPrev, DameLuzToleranciaDif(IterNumber, Ancho, DistanciaX_SaltoX, DistanciaX_SaltoY, ZInicial, ZPens, ZPens0, ZPrev, ZPrev2, ZPrev3, Iteraciones), Iteraciones, Coloracion, ColorUltimaIteracion)

            ElseIf TipoTrampa = Enumeraciones.TipoTrampa.SIMPLE Then
                ' A simple trap keeps a single capture. X = -1 means none yet, and ZPrevTrampa
                ' stores the iterate at the moment of capture.
                Dim DatosDeTrampa As New PointF(-1, 0)
                Dim ZPrevTrampa As Complex
                Do While IterNumber < Iteraciones AndAlso (CBool(DLLMetodo_ESCAPE.Invoke(DLLAlgoritmos, New Object() {IdF, DiccionarioDeVariables})) OrElse UsarRetratoDeFase)
                    If UsarDistancia Then
                        Ancho = Math.Min(Ancho, CompruebaTrampaMonocapa(ZInicial, UsoTrampa.DISTANCIA).X)
                        DistanciaX_SaltoX = Math.Min(DistanciaX_SaltoX, CompruebaTrampaMonocapa(ZPens, UsoTrampa.DISTANCIA).X)
                        DistanciaX_SaltoY = Math.Min(DistanciaX_SaltoY, CompruebaTrampaMonocapa(ZPens0, UsoTrampa.DISTANCIA).X)
                    End If

                    ZPrev = DameComplex
                    ZPrev2 = DameComplex2
                    ZPrev3 = DameComplex3

                    'ITER-DIF
                    ZInicial = CType(DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {IdF, DiccionarioDeVariables}), Complex)
                    ZPens = CType(DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {IdF, DiccionarioDeVariables2}), Complex)
                    ZPens0 = CType(DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {IdF, DiccionarioDeVariables3}), Complex)

                    DameComplex = CType(DiccionarioDeVariables(NombreVariableT), Complex)

                    If IsNotValid(DameComplex) Then
                        DiccionarioDeVariables(NombreVariableT) = Complex.Zero
                        Exit Do
                    End If

                    DameComplex2 = CType(DiccionarioDeVariables2(NombreVariableT), Complex)
                    DameComplex3 = CType(DiccionarioDeVariables3(NombreVariableT), Complex)

                    ' The trap is tested only while X is still -1, so the first result with
                    ' another X is kept for the rest of the orbit, together with the iterate that
                    ' produced it.
                    If DatosDeTrampa.X = -1 Then
                        DatosDeTrampa = CompruebaTrampaMonocapa(ZInicial, UsoTrampa.NORMAL)
                        ZPrevTrampa = ZInicial
                    End If

                    IterNumber += 1
                    If IterNumber = IteracionJ Then
                        DiccionarioDeVariables(NombreVariableP) = ConstanteJ
                        DiccionarioDeVariables2(NombreVariableP) = ConstanteJ
                        DiccionarioDeVariables3(NombreVariableP) = ConstanteJ
                    End If
                Loop
                If IterNumber = Iteraciones AndAlso CBool(auxOrigenColorUltimaIteracion) Then
                    ' Here X = -1 serves as the no-capture case, in the same way as a zero capture
                    ' count in the multi-trap branch.
                    If DatosDeTrampa.X = -1 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ColorUltimaIteracion
                    End If
                End If
                If IterNumber = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return PaletaColor.DameColor(IterNumber Mod PaletaColor.Longitud)
                End If

                'POST-DIF
                DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {IdF, DiccionarioDeVariables})
                DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {IdF, DiccionarioDeVariables2})
                DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {IdF, DiccionarioDeVariables3})

                ZInicial = CType(DiccionarioDeVariables(NombreVariableP), Complex)
                ZPens = CType(DiccionarioDeVariables2(NombreVariableP), Complex)
                ZPens0 = CType(DiccionarioDeVariables3(NombreVariableP), Complex)

                DameComplex = CType(DiccionarioDeVariables(NombreVariableT), Complex)

                ' Unlike the multi-trap helper, this one also receives ZPrevTrampa, the iterate
                ' recorded at capture.
                Return DameColorTrampaMonocapa(DatosDeTrampa, IterNumber, Ancho, DameComplex, ZPrev, DameLuzToleranciaDif(IterNumber, Ancho, DistanciaX_SaltoX, DistanciaX_SaltoY, ZInicial, ZPens, ZPens0, ZPrev, ZPrev2, ZPrev3, Iteraciones), ZPrevTrampa, Iteraciones, Coloracion, ColorUltimaIteracion)

                '------------------------------------------------------------------------------------------------------------------        FIN DIF
            Else
                While IterNumber < Iteraciones AndAlso (CBool(DLLMetodo_ESCAPE.Invoke(DLLAlgoritmos, New Object() {IdF, DiccionarioDeVariables})) OrElse UsarRetratoDeFase)
                    If UsarDistancia Then
                        Ancho = Math.Min(Ancho, CompruebaTrampaMonocapa(ZInicial, UsoTrampa.DISTANCIA).X)
                        DistanciaX_SaltoX = Math.Min(DistanciaX_SaltoX, CompruebaTrampaMonocapa(ZPens, UsoTrampa.DISTANCIA).X)
                        DistanciaX_SaltoY = Math.Min(DistanciaX_SaltoY, CompruebaTrampaMonocapa(ZPens0, UsoTrampa.DISTANCIA).X)
                    End If

                    'SECUENCIA ITER-ESCAPE
                    ZPrev = DameComplex
                    ZPrev2 = DameComplex2
                    ZPrev3 = DameComplex3

                    ZInicial = CType(DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {IdF, DiccionarioDeVariables}), Complex)
                    ZPens = CType(DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {IdF, DiccionarioDeVariables2}), Complex)
                    ZPens0 = CType(DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {IdF, DiccionarioDeVariables3}), Complex)

                    DameComplex = CType(DiccionarioDeVariables(NombreVariableT), Complex)

                    If IsNotValid(DameComplex) Then
                        DiccionarioDeVariables(NombreVariableT) = Complex.Zero
                        Exit While
                    End If

                    DameComplex2 = CType(DiccionarioDeVariables2(NombreVariableT), Complex)
                    DameComplex3 = CType(DiccionarioDeVariables3(NombreVariableT), Complex)

                    IterNumber += 1
                    If IterNumber = IteracionJ Then
                        DiccionarioDeVariables(NombreVariableP) = ConstanteJ
                        DiccionarioDeVariables2(NombreVariableP) = ConstanteJ
                        DiccionarioDeVariables3(NombreVariableP) = ConstanteJ
                    End If
                End While
                ' Without a trap there is no SOBRE_TRAMPA case, so a full run only returns early
                ' when the last-iteration colour is enabled.
                If IterNumber = Iteraciones AndAlso CBool(auxOrigenColorUltimaIteracion) Then Return ColorUltimaIteracion
                DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {IdF, DiccionarioDeVariables})
                DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {IdF, DiccionarioDeVariables2})
                DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {IdF, DiccionarioDeVariables3})

                ZInicial = CType(DiccionarioDeVariables(NombreVariableP), Complex)
                ZPens = CType(DiccionarioDeVariables2(NombreVariableP), Complex)
                ZPens0 = CType(DiccionarioDeVariables3(NombreVariableP), Complex)

                DameComplex = CType(DiccionarioDeVariables(NombreVariableT), Complex)

                ' The base colour, taken from the step count and the final and previous tracked
                ' values, is shaded by the differential light before it is returned.
                Return IluminaColor(DameColorBase(IterNumber, Iteraciones, Coloracion, Ancho, DameComplex, ZPrev), DameLuzToleranciaDif(IterNumber, Ancho, DistanciaX_SaltoX, DistanciaX_SaltoY, ZInicial, ZPens, ZPens0, ZPrev, ZPrev2, ZPrev3, Iteraciones))
            End If

        Else

            ' Without differential lighting only the main orbit is run, and the trap colouring
            ' helpers receive 0 as the light argument.
            If TipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then
                Dim DatosDeTrampa As New TrampaOrbital.Capturas(-1)
                Do While IterNumber < Iteraciones AndAlso (CBool(DLLMetodo_ESCAPE.Invoke(DLLAlgoritmos, New Object() {IdF, DiccionarioDeVariables})) OrElse UsarRetratoDeFase)
                    If UsarDistancia Then
                        Ancho = Math.Min(Ancho, CompruebaTrampaMonocapa(ZInicial, UsoTrampa.DISTANCIA).X)
                    End If

                    ZPrev = DameComplex

                    ZInicial = CType(DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {IdF, DiccionarioDeVariables}), Complex)

                    DameComplex = CType(DiccionarioDeVariables(NombreVariableT), Complex)

                    If IsNotValid(DameComplex) Then
                        DiccionarioDeVariables(NombreVariableT) = Complex.Zero
                        Exit Do
                    End If

                    ' The multi-layer trap sees every completed step here, as in the differential
                    ' branch.
                    CompruebaTrampaMulticapa(ZInicial, IterNumber, DatosDeTrampa)

                    IterNumber += 1
                    If IterNumber = IteracionJ Then
                        DiccionarioDeVariables(NombreVariableP) = ConstanteJ
                    End If
                Loop
                If IterNumber = Iteraciones AndAlso CBool(auxOrigenColorUltimaIteracion) Then
                    If DatosDeTrampa.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ColorUltimaIteracion
                    End If
                End If
                If IterNumber = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return PaletaColor.DameColor(IterNumber Mod PaletaColor.Longitud)
                End If

                DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {IdF, DiccionarioDeVariables})

                DameComplex = CType(DiccionarioDeVariables(NombreVariableT), Complex)

                Return DameColorTrampaMulticapa(DatosDeTrampa, IterNumber, Ancho, DameComplex, ZPrev, 0, Iteraciones, Coloracion, ColorUltimaIteracion)
            ElseIf TipoTrampa = Enumeraciones.TipoTrampa.SIMPLE Then
                Dim DatosDeTrampa As New PointF(-1, 0)
                Dim ZPrevTrampa As Complex
                Do While IterNumber < Iteraciones AndAlso (CBool(DLLMetodo_ESCAPE.Invoke(DLLAlgoritmos, New Object() {IdF, DiccionarioDeVariables})) OrElse UsarRetratoDeFase)
                    If UsarDistancia Then
                        Ancho = Math.Min(Ancho, CompruebaTrampaMonocapa(ZInicial, UsoTrampa.DISTANCIA).X)
                    End If

                    ZPrev = DameComplex

                    ZInicial = CType(DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {IdF, DiccionarioDeVariables}), Complex)
                    DameComplex = CType(DiccionarioDeVariables(NombreVariableT), Complex)

                    If IsNotValid(DameComplex) Then
                        DiccionarioDeVariables(NombreVariableT) = Complex.Zero
                        Exit Do
                    End If

                    ' As in the differential branch, only the first capture is kept, along with
                    ' the iterate that produced it.
                    If DatosDeTrampa.X = -1 Then
                        DatosDeTrampa = CompruebaTrampaMonocapa(ZInicial, UsoTrampa.NORMAL)
                        ZPrevTrampa = ZInicial
                    End If

                    IterNumber += 1  'NO TIENE NADA QUE VER CON ESCAPE
                    If IterNumber = IteracionJ Then
                        DiccionarioDeVariables(NombreVariableP) = ConstanteJ
                    End If
                Loop
                If IterNumber = Iteraciones AndAlso CBool(auxOrigenColorUltimaIteracion) Then
                    If DatosDeTrampa.X = -1 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ColorUltimaIteracion
                    End If
                End If
                ' The palette fallback only applies when the last-iteration colour is disabled,
                ' because the previous check already returned for SOBRE_TRAMPA.
                If IterNumber = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return PaletaColor.DameColor(IterNumber Mod PaletaColor.Longitud)
                End If

                DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {IdF, DiccionarioDeVariables})

                DameComplex = CType(DiccionarioDeVariables(NombreVariableT), Complex)

                Return DameColorTrampaMonocapa(DatosDeTrampa, IterNumber, Ancho, DameComplex, ZPrev, 0, ZPrevTrampa, Iteraciones, Coloracion, ColorUltimaIteracion)
            Else    'LA TRAMPA NO ESTÁ ACTIVADA
                ' This is the simplest path: one dictionary, no trap record, and only Ancho may
                ' change besides the orbit itself.
                While IterNumber < Iteraciones AndAlso (CBool(DLLMetodo_ESCAPE.Invoke(DLLAlgoritmos, New Object() {IdF, DiccionarioDeVariables})) OrElse UsarRetratoDeFase)
                    If UsarDistancia Then
                        'AL USAR DISTANCIA. Si ya sé cual ha sido la menor distancia de las dos, entonces Ancho = Math.Min(ANCHO, Dimension)
                        Ancho = Math.Min(Ancho, CompruebaTrampaMonocapa(ZInicial, UsoTrampa.DISTANCIA).X)
                    End If

                    'SECUENCIA ITER-ESCAPE
                    ZPrev = DameComplex

                    ZInicial = CType(DLLMetodo_ITER.Invoke(DLLAlgoritmos, New Object() {IdF, DiccionarioDeVariables}), Complex)

                    DameComplex = CType(DiccionarioDeVariables(NombreVariableT), Complex)

                    If IsNotValid(DameComplex) Then
                        DiccionarioDeVariables(NombreVariableT) = Complex.Zero
                        Exit While
                    End If

                    IterNumber += 1
                    If IterNumber = IteracionJ Then
                        DiccionarioDeVariables(NombreVariableP) = ConstanteJ
                    End If
                End While
                ' A full run returns the last-iteration colour before POST when that option is
                ' enabled. An early exit on an invalid value always goes on to POST.
                If IterNumber = Iteraciones AndAlso CBool(auxOrigenColorUltimaIteracion) Then Return ColorUltimaIteracion
                DLLMetodo_POST.Invoke(DLLAlgoritmos, New Object() {IdF, DiccionarioDeVariables})

                DameComplex = CType(DiccionarioDeVariables(NombreVariableT), Complex)

                ' With no trap and no differential lighting, the base colour is returned without
                ' any shading.
                Return DameColorBase(IterNumber, Iteraciones, Coloracion, Ancho, DameComplex, ZPrev)
            End If
        End If

    End Function

End Class
