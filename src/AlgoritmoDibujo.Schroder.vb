' Computes a pixel colour by repeatedly applying Schröder's root-finding step for z^n − 1 to a
' rotated, optionally inverted or mirrored plane point. The loop stops when the step shrinks below
' the tolerance or the iteration limit is reached. Six near-identical loops cover each pairing of
' differentiation lighting (on or off) with an orbit trap (multiple, simple or none). With
' lighting on, two neighbour points offset by SaltoX and SaltoY are iterated in lockstep, so
' DameLuzToleranciaDif can compare their final states with the main point's. The step count, last
' and previous steps, minimum trap distance and trap captures then go to the shared colouring
' helpers, and the last-iteration settings decide points that use up every iteration.
Imports FFExplorer.Enumeraciones
Imports System.Numerics

Partial Friend Class AlgoritmoDibujo
    Implements IDisposable

    ''' <summary>
    ''' Devuelve el color asociado al punto complejo indicado
    ''' según el algoritmo SCHRODER aplicado a z^n - 1.
    ''' </summary>
    ''' <param name="Punto">Punto complejo sobre el que se aplica el algoritmo.</param> 
    ''' <param name="SaltoX">Separación entre los puntos en el eje X. Empleado en el método de iluminación por Diferenciación.</param>
    ''' <param name="SaltoY">Separación entre los puntos en el eje Y. Empleado en el método de iluminación por Diferenciación.</param>   
    Friend Function SCHRODER(ByVal Punto As Complex, ByVal SaltoX As Double, ByVal SaltoY As Double) As Color
        ' All settings are read from Parametros once into locals, and the loops use only these.
        ' The aux* fields are read after the loops.
        With Parametros
            Dim Plano As TipoPlano = .Plano
            Dim ColorUltimaIteracion As Color = .ColorUltimaIteracion
            Dim TieneTransparencia As Boolean = .TrampaOrbital.TieneTransparencia
            Dim UsaDistancia As Boolean = .auxUsarFormaDistancia
            Dim Exponente As Double = .ExponenteDeZ
            Dim eColoracion As AlgoritmoColoracion = .Coloracion
            ' Phase-portrait colouring turns off the tolerance test in every loop condition, so
            ' each point runs to Iteraciones unless a step is invalid.
            Dim RetratoDeFase As Boolean = (eColoracion = AlgoritmoColoracion.RETRATO_FASE)
            Dim Iteraciones As Integer = .Iteraciones
            Dim PaletaPrincipal As PaletaColor.Paleta = .PaletaPrincipal
            Dim Rotacion As Double = .Rotacion
            Dim ModoLuz As TipoIluminacionBase = .ModoIluminacion
            Dim Tolerancia As Double = .Tolerancia
            Dim TipoTrampa As TipoTrampa = .TrampaOrbital.TipoDeTrampa
            Dim ConstanteR As Complex = .ConstanteR
            'Variables auxiliares
            Dim i As Integer = 0
            ' Highest palette index, e.g. 255 for a 256-colour palette. It is a Double because it
            ' seeds the distance minima.
            Dim pri As Double = PaletaPrincipal.Longitud - 1
            ' Starts at that index, so Math.Min can only lower it. If UsaDistancia is off, this
            ' value is what reaches the colouring helpers.
            Dim DistMin As Double = pri 'Distancia mínima a un foco
            ' Rotation is applied to the raw point before any plane transform, so INVERSO and
            ' MIRROR act on the rotated point.
            Dim Rz As Complex = Rotar(Punto, Rotacion)
            ' Both steps start at 1, so the first loop test measures a step of 1 against
            ' Tolerancia. zAv holds the previous pass's step for the colouring helpers.
            Dim zAct As Complex = New Complex(1, 0), zAv As Complex = New Complex(1, 0)
            Dim f1, f2, f3 As Complex
            ' INVERSO iterates 1/z instead of z; e.g. a rotated point 2 starts at 0.5.
            If (Plano = TipoPlano.INVERSO) Then
                Rz = Complex.Reciprocal(Rz)
            ElseIf (Plano = TipoPlano.MIRROR) Then
                ' MIRROR iterates z + 1/z, so 2 becomes 2.5, and z and 1/z give the same start
                ' value.
                Rz = Complex.Reciprocal(Rz) + Rz
            End If
            ' Differentiation lighting needs the orbits of two neighbouring pixels, so this branch
            ' iterates three points side by side. The other branch iterates only Rz and passes a
            ' light of 0.
            If ModoLuz = TipoIluminacionBase.DIFERENCIACION Then
                ' Adding the Double SaltoX shifts only the real part, while SaltoY goes into the
                ' imaginary part. Both neighbours then get the same rotation and plane transform
                ' as Rz, so all three start in the same space.
                Dim Rx As Complex = Rotar(Punto + SaltoX, Rotacion), Ry As Complex = Rotar(Punto + New Complex(0, SaltoY), Rotacion)
                If (Plano = TipoPlano.INVERSO) Then
                    Rx = Complex.Reciprocal(Rx)
                    Ry = Complex.Reciprocal(Ry)
                ElseIf (Plano = TipoPlano.MIRROR) Then
                    Rx = Complex.Reciprocal(Rx) + Rx
                    Ry = Complex.Reciprocal(Ry) + Ry
                End If
                ' zRefX and zRefY are the neighbours' current steps, and zAuxRefX and zAuxRefY
                ' their previous ones, mirroring zAct and zAv.
                Dim zRefX As Complex = New Complex(1, 0), zAuxRefX As Complex = New Complex(1, 0)
                Dim zRefY As Complex = New Complex(1, 0), zAuxRefY As Complex = New Complex(1, 0)
                Dim f4, f5, f6 As Complex
                ' Each neighbour keeps its own trap-distance minimum, seeded the same way as
                ' DistMin.
                Dim DistMinX As Double = pri
                Dim DistMinY As Double = pri
                ' Multiple trap: the updated Rz is tested on every pass, and captures accumulate
                ' in TrapCaptures.
                If TipoTrampa = TipoTrampa.MULTIPLE Then
                    Dim TrapCaptures As New TrampaOrbital.Capturas(-1)
                    ' Ends after Iteraciones passes, or once the last step's size falls below
                    ' Tolerancia, meaning the iteration no longer moves Rz by more than the
                    ' tolerance.
                    While i < Iteraciones AndAlso (Norma(zAct) >= Tolerancia OrElse RetratoDeFase)
                        If UsaDistancia Then
                            ' Distances are measured before this pass's step, so the starting
                            ' value counts and the value after the final step does not.
                            DistMin = Math.Min(DistMin, CompruebaTrampaMonocapa(Rz, UsoTrampa.DISTANCIA).X)
                            DistMinX = Math.Min(DistMinX, CompruebaTrampaMonocapa(Rx, UsoTrampa.DISTANCIA).X)
                            DistMinY = Math.Min(DistMinY, CompruebaTrampaMonocapa(Ry, UsoTrampa.DISTANCIA).X)
                        End If
                        'Iterar (Newton-Raphson) la cosa =)
                        zAv = zAct : zAuxRefX = zRefX : zAuxRefY = zRefY
                        ' f, f′ and f″ of z^n − 1: f1 = z^n − 1, f2 = n·z^(n−1), f3 =
                        ' n(n−1)·z^(n−2). Exponente is a Double, so non-integer powers also go
                        ' through Complex.Pow.
                        f1 = Complex.Pow(Rz, Exponente) - Complex.One
                        f2 = Complex.Pow(Rz, Exponente - 1) * Exponente
                        f3 = Complex.Pow(Rz, Exponente - 2) * (Exponente * (Exponente - 1))
                        ' Step = f·f′/(f′² − f·f″), scaled by ConstanteR. Example with n = 2,
                        ' ConstanteR = 1 and Rz = 2: f1 = 3, f2 = 4, f3 = 2, and step = 12/(16 −
                        ' 6) = 1.2, so Rz moves to 0.8, toward the root 1.
                        zAct = ((f1 * f2) / (Complex.Pow(f2, 2) - (f1 * f3))) * ConstanteR
                        ' When IsNotValid flags the step, the step is zeroed and the loop ends
                        ' before Rz or the neighbours move. So i counts only completed passes, and
                        ' the colouring sees a zero step.
                        If IsNotValid(zAct) Then
                            zAct = Complex.Zero
                            Exit While
                        End If
                        Rz = Rz - zAct
                        ' The X neighbour takes the same step formula on its own value, using the
                        ' separate f4–f6 temporaries.
                        f4 = Complex.Pow(Rx, Exponente) - Complex.One
                        f5 = Complex.Pow(Rx, Exponente - 1) * (Exponente)
                        f6 = Complex.Pow(Rx, Exponente - 2) * (Exponente * (Exponente - 1))
                        zRefX = ((f4 * f5) / (Complex.Pow(f5, 2) - (f4 * f6))) * ConstanteR
                        Rx = Rx - zRefX
                        ' f1–f3 are reused for the Y neighbour after Rz's step is taken, so from
                        ' here on they no longer describe Rz.
                        f1 = Complex.Pow(Ry, Exponente) - Complex.One
                        f2 = Complex.Pow(Ry, Exponente - 1) * Exponente
                        f3 = Complex.Pow(Ry, Exponente - 2) * (Exponente * (Exponente - 1))
                        zRefY = ((f1 * f2) / (Complex.Pow(f2, 2) - (f1 * f3))) * ConstanteR
                        Ry = Ry - zRefY

                        ' Captures are tested on the updated Rz with the current pass number,
                        ' before i is incremented.
                        CompruebaTrampaMulticapa(Rz, i, TrapCaptures)
                        i += 1
                    End While
                    ' i = Iteraciones means the limit was reached with no convergence and no
                    ' invalid step. Unless the origin is POR_DEFECTO, such a point takes the fixed
                    ' colour when nothing was captured or the position is SOBRE_TRAMPA. Otherwise
                    ' it falls through to trap colouring.
                    If (i = Iteraciones AndAlso Not auxOrigenColorUltimaIteracion = OrigenColorUltimaIteracion.POR_DEFECTO) Then
                        If TrapCaptures.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then Return ColorUltimaIteracion
                    End If
                    ' This is reached only when the last-iteration colour origin is POR_DEFECTO. With
                    ' 300 iterations and 256 colours, it picks palette index 44.
                    If i = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return PaletaPrincipal.DameColor(i Mod PaletaPrincipal.Longitud)
                    End If
                    ' All remaining cases are coloured from the trap captures. The light comes
                    ' from DameLuzToleranciaDif, which compares the main orbit's final and
                    ' previous states and distance with the two neighbours'.
                    Return DameColorTrampaMulticapa(TrapCaptures, i, DistMin,
                                                    zAct, zAv, DameLuzToleranciaDif(i, DistMin, DistMinX, DistMinY, Rz, Rx, Ry, zAv, zAuxRefX, zAuxRefY, Iteraciones),
                                                    Iteraciones, eColoracion, ColorUltimaIteracion)
                ElseIf TipoTrampa = TipoTrampa.SIMPLE Then
                    ' X = -1 marks that nothing has been captured yet; the simple trap keeps only
                    ' the first capture.
                    Dim CapturasTrampaSimple As PointF = New PointF(-1, 0)
                    Dim ZetaVectorial As Complex
                    While i < Iteraciones AndAlso (Norma(zAct) >= Tolerancia OrElse RetratoDeFase)
                        If UsaDistancia Then
                            DistMin = Math.Min(DistMin, CompruebaTrampaMonocapa(Rz, UsoTrampa.DISTANCIA).X)
                            DistMinX = Math.Min(DistMinX, CompruebaTrampaMonocapa(Rx, UsoTrampa.DISTANCIA).X)
                            DistMinY = Math.Min(DistMinY, CompruebaTrampaMonocapa(Ry, UsoTrampa.DISTANCIA).X)
                        End If
                        'Iterar (Newton-Raphson) la cosa =)
                        zAv = zAct : zAuxRefX = zRefX : zAuxRefY = zRefY
                        f1 = Complex.Pow(Rz, Exponente) - Complex.One
                        f2 = Complex.Pow(Rz, Exponente - 1) * Exponente
                        f3 = Complex.Pow(Rz, Exponente - 2) * (Exponente * (Exponente - 1))
                        zAct = ((f1 * f2) / (Complex.Pow(f2, 2) - (f1 * f3))) * ConstanteR
                        If IsNotValid(zAct) Then
                            zAct = Complex.Zero
                            Exit While
                        End If
                        Rz = Rz - zAct
                        'For X
                        f4 = Complex.Pow(Rx, Exponente) - Complex.One
                        f5 = Complex.Pow(Rx, Exponente - 1) * (Exponente)
                        f6 = Complex.Pow(Rx, Exponente - 2) * (Exponente * (Exponente - 1))
                        zRefX = ((f4 * f5) / (Complex.Pow(f5, 2) - (f4 * f6))) * ConstanteR
                        Rx = Rx - zRefX
                        'For Y
                        f1 = Complex.Pow(Ry, Exponente) - Complex.One
                        f2 = Complex.Pow(Ry, Exponente - 1) * Exponente
                        f3 = Complex.Pow(Ry, Exponente - 2) * (Exponente * (Exponente - 1))
                        zRefY = ((f1 * f2) / (Complex.Pow(f2, 2) - (f1 * f3))) * ConstanteR
                        Ry = Ry - zRefY

                        ' Tested only until the first capture. ZetaVectorial follows Rz on every
                        ' uncaptured pass and freezes at the captured iterate, or holds the last
                        ' iterate if nothing was captured.
                        If CapturasTrampaSimple.X = -1 Then
                            CapturasTrampaSimple = CompruebaTrampaMonocapa(Rz, UsoTrampa.NORMAL)
                            ZetaVectorial = Rz
                        End If
                        i += 1
                    End While

                    ' Same last-iteration rules as the multiple trap, with X = -1 standing for no
                    ' captures.
                    If (i = Iteraciones AndAlso Not auxOrigenColorUltimaIteracion = OrigenColorUltimaIteracion.POR_DEFECTO) Then
                        If CapturasTrampaSimple.X = -1 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then Return ColorUltimaIteracion
                    End If
                    If i = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return PaletaPrincipal.DameColor(i Mod PaletaPrincipal.Longitud)
                    End If
                    ' ZetaVectorial is passed too, so the simple-trap colouring receives the
                    ' iterate recorded at capture.
                    Return DameColorTrampaMonocapa(CapturasTrampaSimple, i, DistMin, zAct, zAv, DameLuzToleranciaDif(i, DistMin, DistMinX, DistMinY, Rz, Rx, Ry, zAv, zAuxRefX, zAuxRefY, Iteraciones), ZetaVectorial, Iteraciones, eColoracion, ColorUltimaIteracion)
                Else ' No hay trampa
                    ' No trap: the loop only tracks distances and advances the three orbits.
                    While i < Iteraciones AndAlso (Norma(zAct) >= Tolerancia OrElse RetratoDeFase)
                        If UsaDistancia Then
                            DistMin = Math.Min(DistMin, CompruebaTrampaMonocapa(Rz, UsoTrampa.DISTANCIA).X)
                            DistMinX = Math.Min(DistMinX, CompruebaTrampaMonocapa(Rx, UsoTrampa.DISTANCIA).X)
                            DistMinY = Math.Min(DistMinY, CompruebaTrampaMonocapa(Ry, UsoTrampa.DISTANCIA).X)
                        End If
                        'Iterar (Newton-Raphson) la cosa =)
                        zAv = zAct : zAuxRefX = zRefX : zAuxRefY = zRefY
                        f1 = Complex.Pow(Rz, Exponente) - Complex.One
                        f2 = Complex.Pow(Rz, Exponente - 1) * Exponente
                        f3 = Complex.Pow(Rz, Exponente - 2) * (Exponente * (Exponente - 1))
                        zAct = ((f1 * f2) / (Complex.Pow(f2, 2) - (f1 * f3))) * ConstanteR
                        If IsNotValid(zAct) Then
                            zAct = Complex.Zero
                            Exit While
                        End If
                        Rz = Rz - zAct
                        'For X
                        f4 = Complex.Pow(Rx, Exponente) - Complex.One
                        f5 = Complex.Pow(Rx, Exponente - 1) * (Exponente)
                        f6 = Complex.Pow(Rx, Exponente - 2) * (Exponente * (Exponente - 1))
                        zRefX = ((f4 * f5) / (Complex.Pow(f5, 2) - (f4 * f6))) * ConstanteR
                        Rx = Rx - zRefX
                        'For Y
                        f1 = Complex.Pow(Ry, Exponente) - Complex.One
                        f2 = Complex.Pow(Ry, Exponente - 1) * Exponente
                        f3 = Complex.Pow(Ry, Exponente - 2) * (Exponente * (Exponente - 1))
                        zRefY = ((f1 * f2) / (Complex.Pow(f2, 2) - (f1 * f3))) * ConstanteR
                        Ry = Ry - zRefY

                        i += 1
                    End While


                    ' Without a trap, every point that reaches the limit gets the fixed colour
                    ' unless the origin is POR_DEFECTO.
                    If (i = Iteraciones AndAlso Not auxOrigenColorUltimaIteracion = OrigenColorUltimaIteracion.POR_DEFECTO) Then Return ColorUltimaIteracion
                    ' The base colour, built from the step count, distance and last two steps, is
                    ' shaded by the differentiation light.
                    Return IluminaColor(DameColorBase(i, Iteraciones, eColoracion, DistMin, zAct, zAv), DameLuzToleranciaDif(i, DistMin, DistMinX, DistMinY, Rz, Rx, Ry, zAv, zAuxRefX, zAuxRefY, Iteraciones))
                End If
            Else
                ' Single-orbit version of the multiple-trap loop; only Rz is iterated and tested.
                If TipoTrampa = TipoTrampa.MULTIPLE Then
                    Dim TrapCaptures As New TrampaOrbital.Capturas(-1)
                    While i < Iteraciones AndAlso (Norma(zAct) >= Tolerancia OrElse RetratoDeFase)
                        If UsaDistancia Then
                            DistMin = Math.Min(DistMin, CompruebaTrampaMonocapa(Rz, UsoTrampa.DISTANCIA).X)
                        End If
                        'Iterar (Newton-Raphson) la cosa =)
                        zAv = zAct
                        f1 = Complex.Pow(Rz, Exponente) - Complex.One
                        f2 = Complex.Pow(Rz, Exponente - 1) * Exponente
                        f3 = Complex.Pow(Rz, Exponente - 2) * (Exponente * (Exponente - 1))
                        zAct = ((f1 * f2) / (Complex.Pow(f2, 2) - (f1 * f3))) * ConstanteR
                        If IsNotValid(zAct) Then
                            zAct = Complex.Zero
                            Exit While
                        End If
                        Rz = Rz - zAct
                        CompruebaTrampaMulticapa(Rz, i, TrapCaptures)
                        i += 1
                    End While
                    If (i = Iteraciones AndAlso Not auxOrigenColorUltimaIteracion = OrigenColorUltimaIteracion.POR_DEFECTO) Then
                        If TrapCaptures.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then Return ColorUltimaIteracion
                    End If
                    If i = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return PaletaPrincipal.DameColor(i Mod PaletaPrincipal.Longitud)
                    End If
                    ' The light is 0 because this branch iterates no neighbour orbits.
                    Return DameColorTrampaMulticapa(TrapCaptures, i, DistMin, zAct, zAv, 0, Iteraciones, eColoracion, ColorUltimaIteracion)
                ElseIf TipoTrampa = TipoTrampa.SIMPLE Then
                    ' Same first-capture bookkeeping as the lit simple-trap branch.
                    Dim CapturasTrampaSimple As PointF = New PointF(-1, 0)
                    Dim ZetaVectorial As Complex
                    While i < Iteraciones AndAlso (Norma(zAct) >= Tolerancia OrElse RetratoDeFase)
                        If UsaDistancia Then
                            DistMin = Math.Min(DistMin, CompruebaTrampaMonocapa(Rz, UsoTrampa.DISTANCIA).X)
                        End If
                        'Iterar (Newton-Raphson) la cosa =)
                        zAv = zAct
                        f1 = Complex.Pow(Rz, Exponente) - Complex.One
                        f2 = Complex.Pow(Rz, Exponente - 1) * Exponente
                        f3 = Complex.Pow(Rz, Exponente - 2) * (Exponente * (Exponente - 1))
                        zAct = ((f1 * f2) / (Complex.Pow(f2, 2) - (f1 * f3))) * ConstanteR
                        If IsNotValid(zAct) Then
                            zAct = Complex.Zero
                            Exit While
                        End If
                        Rz = Rz - zAct
                        If CapturasTrampaSimple.X = -1 Then
                            CapturasTrampaSimple = CompruebaTrampaMonocapa(Rz, UsoTrampa.NORMAL)
                            ZetaVectorial = Rz
                        End If
                        i += 1
                    End While

                    If (i = Iteraciones AndAlso Not auxOrigenColorUltimaIteracion = OrigenColorUltimaIteracion.POR_DEFECTO) Then
                        If CapturasTrampaSimple.X = -1 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then Return ColorUltimaIteracion
                    End If
                    If i = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return PaletaPrincipal.DameColor(i Mod PaletaPrincipal.Longitud)
                    End If
                    ' As in the lit branch, but with a light of 0.
                    Return DameColorTrampaMonocapa(CapturasTrampaSimple, i, DistMin, zAct, zAv, 0, ZetaVectorial, Iteraciones, eColoracion, ColorUltimaIteracion)
                Else ' No hay trampa
                    ' Simplest path: only Rz is iterated, with optional distance tracking.
                    While i < Iteraciones AndAlso (Norma(zAct) >= Tolerancia OrElse RetratoDeFase)
                        If UsaDistancia Then
                            DistMin = Math.Min(DistMin, CompruebaTrampaMonocapa(Rz, UsoTrampa.DISTANCIA).X)
                        End If
                        'Iterar (Newton-Raphson) la cosa =)
                        zAv = zAct
                        f1 = Complex.Pow(Rz, Exponente) - Complex.One
                        f2 = Complex.Pow(Rz, Exponente - 1) * Exponente
                        f3 = Complex.Pow(Rz, Exponente - 2) * (Exponente * (Exponente - 1))
                        zAct = ((f1 * f2) / (Complex.Pow(f2, 2) - (f1 * f3))) * ConstanteR
                        If IsNotValid(zAct) Then
                            zAct = Complex.Zero
                            Exit While
                        End If
                        Rz = Rz - zAct

                        i += 1
                    End While

                    ' With RETRATO_FASE, every point without an invalid step reaches the limit. So
                    ' here all such points take the fixed colour unless the origin is POR_DEFECTO.
                    If i = Iteraciones AndAlso Not auxOrigenColorUltimaIteracion = OrigenColorUltimaIteracion.POR_DEFECTO Then Return ColorUltimaIteracion
                    ' Returned without IluminaColor, unlike the lit no-trap branch.
                    Return DameColorBase(i, Iteraciones, eColoracion, DistMin, zAct, zAv)
                End If
            End If
        End With
    End Function

End Class
