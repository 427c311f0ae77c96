' Computes the colour of one pixel for a Phoenix-type iteration z(n+1) = z(n)^p + c + D·z(n−1),
' where c is the rotated pixel point, optionally inverted or mirrored, z starts at ZInicial and
' z(n−1) starts at zero. Once IteracionJ steps have run, c is replaced by ConstanteJ. All settings
' are read from Parametros once, and then one of six loops is chosen by lighting mode
' (DIFERENCIACION or not) and trap kind (MULTIPLE, SIMPLE or other). In differentiation mode two
' neighbour orbits, offset by SaltoX and SaltoY, are stepped in lockstep with the main one so
' DameLuzRadioEscapeDif can derive lighting from the three end states. Each branch then applies
' the last-iteration rules, optionally renumbers iterations past the Julia switch, and passes the
' count, trap data and final z to the class's colouring helpers.
Imports System.Numerics

Partial Friend Class AlgoritmoDibujo
    Implements IDisposable

    ''' <summary>
    ''' Punto is the pixel's complex coordinate, and SaltoX and SaltoY are read only in
    ''' differentiation mode. Every path either returns early or assigns auxColorFractal before the
    ''' final Return.
    ''' </summary>
    Friend Function PHOENIXM(Punto As Numerics.Complex, SaltoX As Double, SaltoY As Double) As Color
        Dim auxColorFractal As Color
        Dim auxPuntoSimple As Numerics.Complex
        ' Settings are copied into locals once here, and the loops below read only these locals,
        ' never Parametros.
        Dim auxPlano As Enumeraciones.TipoPlano = Parametros.Plano
        Dim auxColorUltimaIteracion As Color = Parametros.ColorUltimaIteracion
        Dim auxIteracionJ As Integer = Parametros.IteracionJ
        Dim auxConstanteJ As Numerics.Complex = Parametros.ConstanteJ
        Dim auxConstanteD As Numerics.Complex = Parametros.ConstanteD
        Dim auxColoracionJ As Enumeraciones.EstadosColoracionJ = Parametros.ColoracionJ
        Dim auxTieneTransparencia As Boolean = Parametros.TrampaOrbital.TieneTransparencia
        Dim auxExponenteDeZ As Double = Parametros.ExponenteDeZ
        Dim auxRadioDeEscape2 As Double = Parametros.auxRadioEscape2
        Dim auxUsarFormaDistancia As Boolean = Parametros.auxUsarFormaDistancia
        Dim auxUsarFormaEscape As Boolean = Parametros.auxUsarFormaEscape
        Dim auxAlgoritmoColoracion As Enumeraciones.AlgoritmoColoracion = Parametros.Coloracion
        ' When this is True, the last term of every loop condition holds, so the orbit runs to the
        ' full iteration count whatever its size.
        Dim auxColoracionPorRetratoFase As Boolean = auxAlgoritmoColoracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE
        Dim auxCantidadIteraciones As Integer = Parametros.Iteraciones
        Dim auxPaletaColor As PaletaColor.Paleta = Parametros.PaletaPrincipal
        Dim auxRotacion As Double = Parametros.Rotacion
        Dim auxConstanteZ0 As Numerics.Complex = Parametros.ZInicial
        Dim auxModoIluminacion As Enumeraciones.TipoIluminacionBase = Parametros.ModoIluminacion
        Dim auxTipoTrampa As Enumeraciones.TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa
        Dim auxIteracion As Integer = 0
        ' For a palette of 256 entries this is 255. It is the starting value of the running minima
        ' below, so a distance never below 255 leaves the value at 255.
        Dim auxNumColores As Double = auxPaletaColor.Longitud - 1
        Dim auxPlanoRayoActual As Double = auxNumColores
        ' Rotation is applied before the plane mapping, so INVERSO and MIRROR act on the rotated
        ' point.
        Dim auxPuntoAnterior As Numerics.Complex = ComplexPlugin.Rotar(Punto, auxRotacion)
        ' Receives z from before the last completed step. The escape-form branch reads it after
        ' the loop in place of the final z.
        Dim auxIndicadorOrigenP2 As Numerics.Complex = Numerics.Complex.Zero
        Dim auxPuntoFinalverificar As Numerics.Complex
        ' Holds z(n−1) for the D term. Because it starts at zero, the first step is just
        ' ZInicial^p + c.
        Dim auxIndicadorOrigen As Numerics.Complex = Numerics.Complex.Zero

        ' Example: a rotated point of 2 becomes c = 0.5 under INVERSO, and 1/2 + 2 = 2.5 under
        ' MIRROR.
        If auxPlano = Enumeraciones.TipoPlano.INVERSO Then
            auxPuntoAnterior = Numerics.Complex.Reciprocal(auxPuntoAnterior)
        ElseIf auxPlano = Enumeraciones.TipoPlano.MIRROR Then
            auxPuntoAnterior = (Numerics.Complex.Reciprocal(auxPuntoAnterior) + auxPuntoAnterior)
        End If

        If auxModoIluminacion = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then

            ' The X1 neighbour orbit uses auxPuntoActual as its current z and
            ' auxIndicadorOrigenDif as its previous z. Both neighbour orbits start from ZInicial,
            ' like the main orbit.
            Dim auxPuntoActual As Numerics.Complex = auxConstanteZ0
            Dim auxPuntoActualDifX1 As Numerics.Complex = Numerics.Complex.Zero
            Dim auxIndicadorOrigenDif As Numerics.Complex = Numerics.Complex.Zero
            ' The Y1 neighbour orbit uses auxPuntoActualDif as its current z and
            ' auxNormaAcumuladaDif as its previous z.
            Dim auxPuntoActualDif As Numerics.Complex = auxPuntoActual
            Dim auxNormaAcumuladaDif As Numerics.Complex = Numerics.Complex.Zero
            Dim auxPuntoAnteriorDif As Numerics.Complex = Numerics.Complex.Zero
            Dim auxPuntoAnteriorDifX1 As Numerics.Complex = Numerics.Complex.Zero

            ' Offsets are added before rotation, so each neighbour is exactly one pixel step away
            ' in screen space and turns with the view. Example: SaltoX = 0.01 gives Punto + 0.01,
            ' and SaltoY = 0.01 gives Punto + 0.01i.
            Dim auxPuntoAnteriorX1 As Numerics.Complex = ComplexPlugin.Rotar((Punto + CType(SaltoX, Numerics.Complex)), auxRotacion)
            Dim auxPuntoAnteriorY1 As Numerics.Complex = ComplexPlugin.Rotar((Punto + New Numerics.Complex(0, SaltoY)), auxRotacion)

            ' The neighbours get the same plane mapping as the main point, so all three c values
            ' come from one transformation.
            If auxPlano = Enumeraciones.TipoPlano.INVERSO Then
                auxPuntoAnteriorX1 = Numerics.Complex.Reciprocal(auxPuntoAnteriorX1)
                auxPuntoAnteriorY1 = Numerics.Complex.Reciprocal(auxPuntoAnteriorY1)
            ElseIf auxPlano = Enumeraciones.TipoPlano.MIRROR Then
                auxPuntoAnteriorX1 = (Numerics.Complex.Reciprocal(auxPuntoAnteriorX1) + auxPuntoAnteriorX1)
                auxPuntoAnteriorY1 = (Numerics.Complex.Reciprocal(auxPuntoAnteriorY1) + auxPuntoAnteriorY1)
            End If

            ' Separate running minima per orbit. They start at the palette's last index, like
            ' auxPlanoRayoActual.
            Dim auxPlanoRayoActualX1 As Double = auxNumColores
            Dim auxPlanoRayoActualY1 As Double = auxNumColores

            If auxTipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then

                ' Collects the captures from CompruebaTrampaMulticapa across all iterations. Its
                ' NumeroCapturas decides the last-iteration colour after the loop.
                Dim auxListaSoloTransparentes As TrampaOrbital.Capturas = New TrampaOrbital.Capturas(-1)

                ' AndAlso binds tighter than OrElse. The loop continues while under the count and
                ' either (no escape form and Norma within auxRadioEscape2), or (escape form and
                ' the trap check gives X above −1), or phase-portrait colouring is on.
                Do While auxIteracion < auxCantidadIteraciones AndAlso
                    (Not auxUsarFormaEscape AndAlso ComplexPlugin.Norma(auxConstanteZ0) <= auxRadioDeEscape2 OrElse
                    (auxUsarFormaEscape AndAlso CompruebaTrampaMonocapa(auxConstanteZ0, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse
                    auxColoracionPorRetratoFase)

                    ' The new z goes into a temporary and is validated before any orbit state
                    ' changes, so an invalid value never reaches the trap checks.
                    auxPuntoFinalverificar = (Numerics.Complex.Pow(auxConstanteZ0, auxExponenteDeZ) + auxPuntoAnterior + (auxIndicadorOrigen * auxConstanteD))

                    ' On an invalid value all three current z become zero and the loop ends
                    ' without counting this step. auxIteracion then stays below the maximum, so
                    ' the pixel is coloured normally from z = 0.
                    If ComplexPlugin.IsNotValid(auxPuntoFinalverificar) Then
                        auxConstanteZ0 = Numerics.Complex.Zero
                        auxPuntoActual = Numerics.Complex.Zero
                        auxPuntoActualDif = Numerics.Complex.Zero
                        Exit Do
                    End If

                    ' The neighbour orbits are stepped without their own validity or escape tests.
                    ' They always run exactly as many steps as the main orbit.
                    auxPuntoActualDifX1 = (Numerics.Complex.Pow(auxPuntoActual, auxExponenteDeZ) + auxPuntoAnteriorX1 + (auxIndicadorOrigenDif * auxConstanteD))
                    Dim auxPuntoActualDifY1 As Numerics.Complex = (Numerics.Complex.Pow(auxPuntoActualDif, auxExponenteDeZ) + auxPuntoAnteriorY1 + (auxNormaAcumuladaDif * auxConstanteD))

                    ' Previous values must be saved before the currents are overwritten three
                    ' lines below. Reversing the order would make D multiply the new z instead of
                    ' z(n−1).
                    auxIndicadorOrigen = auxConstanteZ0
                    auxIndicadorOrigenDif = auxPuntoActual
                    auxNormaAcumuladaDif = auxPuntoActualDif

                    ' Snapshots of each orbit's pre-step z. The escape-form evaluation after the
                    ' loop reads them.
                    auxIndicadorOrigenP2 = auxConstanteZ0
                    auxPuntoAnteriorDif = auxPuntoActual
                    auxPuntoAnteriorDifX1 = auxPuntoActualDif

                    auxConstanteZ0 = auxPuntoFinalverificar
                    auxPuntoActual = auxPuntoActualDifX1
                    auxPuntoActualDif = auxPuntoActualDifY1

                    ' Records captures against the step number before it is incremented, so the
                    ' first step is reported as iteration 0.
                    CompruebaTrampaMulticapa(auxConstanteZ0, auxIteracion, auxListaSoloTransparentes)

                    ' Keeps the smallest trap distance (the X of the result) seen along each
                    ' orbit.
                    If auxUsarFormaDistancia Then
                        auxPlanoRayoActual = Math.Min(auxPlanoRayoActual, CompruebaTrampaMonocapa(auxConstanteZ0, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        auxPlanoRayoActualX1 = Math.Min(auxPlanoRayoActualX1, CompruebaTrampaMonocapa(auxPuntoActual, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        auxPlanoRayoActualY1 = Math.Min(auxPlanoRayoActualY1, CompruebaTrampaMonocapa(auxPuntoActualDif, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    auxIteracion += 1

                    ' Tested after the increment. With IteracionJ = 100, steps 1 to 100 use the
                    ' pixel's c and every later step uses ConstanteJ. A value of 0 never matches,
                    ' because the counter is at least 1 here.
                    If auxIteracion = auxIteracionJ Then
                        auxPuntoAnterior = auxConstanteJ
                        auxPuntoAnteriorX1 = auxConstanteJ
                        auxPuntoAnteriorY1 = auxConstanteJ
                    End If
                Loop

                ' A pixel that reaches the maximum count gets ColorUltimaIteracion when
                ' auxOrigenColorUltimaIteracion is positive and either nothing was captured or the
                ' position is SOBRE_TRAMPA.
                If auxIteracion = auxCantidadIteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    If auxListaSoloTransparentes.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return auxColorUltimaIteracion
                    End If
                End If

                ' Example: with 500 iterations and a 256-colour palette, the colour index is 500
                ' Mod 256 = 244.
                If auxIteracion = auxCantidadIteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return auxPaletaColor.DameColor(auxIteracion Mod auxPaletaColor.Longitud)
                Else
                    ' Counts only the steps taken after the switch to ConstanteJ. Example: escape
                    ' at step 130 with IteracionJ = 100 colours as iteration 30.
                    If auxColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso auxIteracion > auxIteracionJ Then
                        auxIteracion -= auxIteracionJ
                    End If
                    ' In escape form, the minima collected during the loop are discarded. Each
                    ' value is taken instead from the trap's ESCAPE result at that orbit's
                    ' pre-step z.
                    If auxUsarFormaEscape Then
                        auxPlanoRayoActual = CompruebaTrampaMonocapa(auxIndicadorOrigenP2, Enumeraciones.UsoTrampa.ESCAPE).X
                        auxPlanoRayoActualX1 = CompruebaTrampaMonocapa(auxPuntoAnteriorDif, Enumeraciones.UsoTrampa.ESCAPE).X
                        auxPlanoRayoActualY1 = CompruebaTrampaMonocapa(auxPuntoAnteriorDifX1, Enumeraciones.UsoTrampa.ESCAPE).X
                    End If
                    ' The lighting value is computed from the three orbits' counts, trap values
                    ' and final z, then passed to the multi-layer colourer with the capture list.
                    auxColorFractal = DameColorTrampaMulticapa(auxListaSoloTransparentes, auxIteracion, auxPlanoRayoActual, auxConstanteZ0, Nothing, DameLuzRadioEscapeDif(auxIteracion, auxPlanoRayoActual, auxPlanoRayoActualX1, auxPlanoRayoActualY1, auxConstanteZ0, auxPuntoActual, auxPuntoActualDif, auxCantidadIteraciones), auxCantidadIteraciones, auxAlgoritmoColoracion, auxColorUltimaIteracion)
                End If

            ElseIf auxTipoTrampa = Enumeraciones.TipoTrampa.SIMPLE Then

                ' An X of −1 marks that no single-trap sample has been stored yet.
                Dim auxColorP1 As PointF = New PointF(-1, 0)

                ' Same continuation rule as the multiple-trap loop above.
                Do While auxIteracion < auxCantidadIteraciones AndAlso
                    (Not auxUsarFormaEscape AndAlso ComplexPlugin.Norma(auxConstanteZ0) <= auxRadioDeEscape2 OrElse
                    (auxUsarFormaEscape AndAlso CompruebaTrampaMonocapa(auxConstanteZ0, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse
                    auxColoracionPorRetratoFase)

                    auxPuntoFinalverificar = (Numerics.Complex.Pow(auxConstanteZ0, auxExponenteDeZ) + auxPuntoAnterior + (auxIndicadorOrigen * auxConstanteD))

                    ' Identical invalid-value exit: all three orbits reset to zero and the step is
                    ' not counted.
                    If ComplexPlugin.IsNotValid(auxPuntoFinalverificar) Then
                        auxConstanteZ0 = Numerics.Complex.Zero
                        auxPuntoActual = Numerics.Complex.Zero
                        auxPuntoActualDif = Numerics.Complex.Zero
                        Exit Do
                    End If

                    auxPuntoActualDifX1 = (Numerics.Complex.Pow(auxPuntoActual, auxExponenteDeZ) + auxPuntoAnteriorX1 + (auxIndicadorOrigenDif * auxConstanteD))
                    Dim auxPuntoActualDifY1 As Numerics.Complex = (Numerics.Complex.Pow(auxPuntoActualDif, auxExponenteDeZ) + auxPuntoAnteriorY1 + (auxNormaAcumuladaDif * auxConstanteD))

                    auxIndicadorOrigen = auxConstanteZ0
                    auxIndicadorOrigenDif = auxPuntoActual
                    auxNormaAcumuladaDif = auxPuntoActualDif

                    auxIndicadorOrigenP2 = auxConstanteZ0
                    auxPuntoAnteriorDif = auxPuntoActual
                    auxPuntoAnteriorDifX1 = auxPuntoActualDif

                    auxConstanteZ0 = auxPuntoFinalverificar
                    auxPuntoActual = auxPuntoActualDifX1
                    auxPuntoActualDif = auxPuntoActualDifY1

                    ' Repeats each step until CompruebaTrampaMonocapa returns an X other than −1.
                    ' It then freezes that result and the z where it occurred, and no later point
                    ' replaces them.
                    If auxColorP1.X = -1 Then
                        auxColorP1 = CompruebaTrampaMonocapa(auxConstanteZ0, Enumeraciones.UsoTrampa.NORMAL)
                        auxPuntoSimple = auxConstanteZ0
                    End If

                    ' Distance minima are tracked independently of the single-trap sample stored
                    ' above.
                    If auxUsarFormaDistancia Then
                        auxPlanoRayoActual = Math.Min(auxPlanoRayoActual, CompruebaTrampaMonocapa(auxConstanteZ0, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        auxPlanoRayoActualX1 = Math.Min(auxPlanoRayoActualX1, CompruebaTrampaMonocapa(auxPuntoActual, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        auxPlanoRayoActualY1 = Math.Min(auxPlanoRayoActualY1, CompruebaTrampaMonocapa(auxPuntoActualDif, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    auxIteracion += 1

                    If auxIteracion = auxIteracionJ Then
                        auxPuntoAnterior = auxConstanteJ
                        auxPuntoAnteriorX1 = auxConstanteJ
                        auxPuntoAnteriorY1 = auxConstanteJ
                    End If
                Loop

                ' Here "nothing captured" means auxColorP1 still carries the −1 sentinel after the
                ' whole orbit.
                If auxIteracion = auxCantidadIteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    If auxColorP1.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return auxColorUltimaIteracion
                    End If
                End If

                ' Same SOBRE_TRAMPA rule as the multiple-trap branch: the palette is indexed by
                ' the iteration count modulo the palette length.
                If auxIteracion = auxCantidadIteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return auxPaletaColor.DameColor(auxIteracion Mod auxPaletaColor.Longitud)
                Else
                    If auxColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso auxIteracion > auxIteracionJ Then
                        auxIteracion -= auxIteracionJ
                    End If
                    If auxUsarFormaEscape Then
                        auxPlanoRayoActual = CompruebaTrampaMonocapa(auxIndicadorOrigenP2, Enumeraciones.UsoTrampa.ESCAPE).X
                        auxPlanoRayoActualX1 = CompruebaTrampaMonocapa(auxPuntoAnteriorDif, Enumeraciones.UsoTrampa.ESCAPE).X
                        auxPlanoRayoActualY1 = CompruebaTrampaMonocapa(auxPuntoAnteriorDifX1, Enumeraciones.UsoTrampa.ESCAPE).X
                    End If
                    ' auxPuntoSimple is passed alongside the frozen trap result. It keeps its
                    ' default zero when no sample was ever stored.
                    auxColorFractal = DameColorTrampaMonocapa(auxColorP1, auxIteracion, auxPlanoRayoActual, auxConstanteZ0, Nothing, DameLuzRadioEscapeDif(auxIteracion, auxPlanoRayoActual, auxPlanoRayoActualX1, auxPlanoRayoActualY1, auxConstanteZ0, auxPuntoActual, auxPuntoActualDif, auxCantidadIteraciones), auxPuntoSimple, auxCantidadIteraciones, auxAlgoritmoColoracion, auxColorUltimaIteracion)
                End If

            Else

                ' Without a trap, the loop only iterates the three orbits and, in distance form,
                ' their minima.
                Do While auxIteracion < auxCantidadIteraciones AndAlso
                    (Not auxUsarFormaEscape AndAlso ComplexPlugin.Norma(auxConstanteZ0) <= auxRadioDeEscape2 OrElse
                    (auxUsarFormaEscape AndAlso CompruebaTrampaMonocapa(auxConstanteZ0, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse
                    auxColoracionPorRetratoFase)

                    auxPuntoFinalverificar = (Numerics.Complex.Pow(auxConstanteZ0, auxExponenteDeZ) + auxPuntoAnterior + (auxIndicadorOrigen * auxConstanteD))

                    If ComplexPlugin.IsNotValid(auxPuntoFinalverificar) Then
                        auxConstanteZ0 = Numerics.Complex.Zero
                        auxPuntoActual = Numerics.Complex.Zero
                        auxPuntoActualDif = Numerics.Complex.Zero
                        Exit Do
                    End If

                    auxPuntoActualDifX1 = (Numerics.Complex.Pow(auxPuntoActual, auxExponenteDeZ) + auxPuntoAnteriorX1 + (auxIndicadorOrigenDif * auxConstanteD))
                    Dim auxPuntoActualDifY1 As Numerics.Complex = (Numerics.Complex.Pow(auxPuntoActualDif, auxExponenteDeZ) + auxPuntoAnteriorY1 + (auxNormaAcumuladaDif * auxConstanteD))

                    auxIndicadorOrigen = auxConstanteZ0
                    auxIndicadorOrigenDif = auxPuntoActual
                    auxNormaAcumuladaDif = auxPuntoActualDif

                    auxIndicadorOrigenP2 = auxConstanteZ0
                    auxPuntoAnteriorDif = auxPuntoActual
                    auxPuntoAnteriorDifX1 = auxPuntoActualDif

                    auxConstanteZ0 = auxPuntoFinalverificar
                    auxPuntoActual = auxPuntoActualDifX1
                    auxPuntoActualDif = auxPuntoActualDifY1

                    If auxUsarFormaDistancia Then
                        auxPlanoRayoActual = Math.Min(auxPlanoRayoActual, CompruebaTrampaMonocapa(auxConstanteZ0, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        auxPlanoRayoActualX1 = Math.Min(auxPlanoRayoActualX1, CompruebaTrampaMonocapa(auxPuntoActual, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        auxPlanoRayoActualY1 = Math.Min(auxPlanoRayoActualY1, CompruebaTrampaMonocapa(auxPuntoActualDif, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    auxIteracion += 1

                    If auxIteracion = auxIteracionJ Then
                        auxPuntoAnterior = auxConstanteJ
                        auxPuntoAnteriorX1 = auxConstanteJ
                        auxPuntoAnteriorY1 = auxConstanteJ
                    End If
                Loop

                ' With no trap, the maximum count alone (plus a positive
                ' auxOrigenColorUltimaIteracion) selects ColorUltimaIteracion.
                ' auxPosicionUltimaIteracion is not consulted.
                If auxIteracion = auxCantidadIteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    Return auxColorUltimaIteracion
                End If

                If auxColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso auxIteracion > auxIteracionJ Then
                    auxIteracion -= auxIteracionJ
                End If
                ' The escape-form substitution runs here with no SOBRE_TRAMPA branch in front of
                ' it.
                If auxUsarFormaEscape Then
                    auxPlanoRayoActual = CompruebaTrampaMonocapa(auxIndicadorOrigenP2, Enumeraciones.UsoTrampa.ESCAPE).X
                    auxPlanoRayoActualX1 = CompruebaTrampaMonocapa(auxPuntoAnteriorDif, Enumeraciones.UsoTrampa.ESCAPE).X
                    auxPlanoRayoActualY1 = CompruebaTrampaMonocapa(auxPuntoAnteriorDifX1, Enumeraciones.UsoTrampa.ESCAPE).X
                End If
                ' The base colour comes from the main orbit only. The lighting derived from all
                ' three orbits is then applied to it by IluminaColor.
                auxColorFractal = IluminaColor(DameColorBase(auxIteracion, auxCantidadIteraciones, auxAlgoritmoColoracion, auxPlanoRayoActual, auxConstanteZ0, Nothing), DameLuzRadioEscapeDif(auxIteracion, auxPlanoRayoActual, auxPlanoRayoActualX1, auxPlanoRayoActualY1, auxConstanteZ0, auxPuntoActual, auxPuntoActualDif, auxCantidadIteraciones))
            End If
        Else
            ' Without differentiation only the main orbit is iterated, so no neighbour points are
            ' computed and SaltoX and SaltoY are ignored.
            If auxTipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then

                Dim auxListaSoloTransparentes As TrampaOrbital.Capturas = New TrampaOrbital.Capturas(-1)

                Do While auxIteracion < auxCantidadIteraciones AndAlso
                    (Not auxUsarFormaEscape AndAlso ComplexPlugin.Norma(auxConstanteZ0) <= auxRadioDeEscape2 OrElse
                    (auxUsarFormaEscape AndAlso CompruebaTrampaMonocapa(auxConstanteZ0, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse
                    auxColoracionPorRetratoFase)

                    auxPuntoFinalverificar = (Numerics.Complex.Pow(auxConstanteZ0, auxExponenteDeZ) + auxPuntoAnterior + (auxIndicadorOrigen * auxConstanteD))

                    ' Only the main z needs resetting here, since no neighbour orbits exist in
                    ' this mode.
                    If ComplexPlugin.IsNotValid(auxPuntoFinalverificar) Then
                        auxConstanteZ0 = Numerics.Complex.Zero
                        Exit Do
                    End If

                    ' z(n−1) is saved before z is replaced, which keeps the D term one step
                    ' behind.
                    auxIndicadorOrigen = auxConstanteZ0
                    auxConstanteZ0 = auxPuntoFinalverificar

                    CompruebaTrampaMulticapa(auxConstanteZ0, auxIteracion, auxListaSoloTransparentes)

                    If auxUsarFormaDistancia Then
                        auxPlanoRayoActual = Math.Min(auxPlanoRayoActual, CompruebaTrampaMonocapa(auxConstanteZ0, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    auxIteracion += 1

                    ' Only the main c is switched to ConstanteJ, at the same step rule as in
                    ' differentiation mode.
                    If auxIteracion = auxIteracionJ Then
                        auxPuntoAnterior = auxConstanteJ
                    End If
                Loop

                ' Same last-iteration rule, driven by the capture count.
                If auxIteracion = auxCantidadIteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    If auxListaSoloTransparentes.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return auxColorUltimaIteracion
                    End If
                End If

                If auxIteracion = auxCantidadIteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return auxPaletaColor.DameColor(auxIteracion Mod auxPaletaColor.Longitud)
                Else
                    If auxColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso auxIteracion > auxIteracionJ Then
                        auxIteracion -= auxIteracionJ
                    End If
                    ' Lighting is passed as 0 because no neighbour orbits were computed. The
                    ' escape-form substitution is not applied in this mode, so auxPlanoRayoActual
                    ' keeps its distance minimum or starting value.
                    auxColorFractal = DameColorTrampaMulticapa(auxListaSoloTransparentes, auxIteracion, auxPlanoRayoActual, auxConstanteZ0, Nothing, 0, auxCantidadIteraciones, auxAlgoritmoColoracion, auxColorUltimaIteracion)
                End If

            ElseIf auxTipoTrampa = Enumeraciones.TipoTrampa.SIMPLE Then

                ' Same −1 sentinel as in the differentiation branch.
                Dim auxColorP1 As PointF = New PointF(-1, 0)

                Do While auxIteracion < auxCantidadIteraciones AndAlso
                    (Not auxUsarFormaEscape AndAlso ComplexPlugin.Norma(auxConstanteZ0) <= auxRadioDeEscape2 OrElse
                    (auxUsarFormaEscape AndAlso CompruebaTrampaMonocapa(auxConstanteZ0, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse
                    auxColoracionPorRetratoFase)

                    auxPuntoFinalverificar = (Numerics.Complex.Pow(auxConstanteZ0, auxExponenteDeZ) + auxPuntoAnterior + (auxIndicadorOrigen * auxConstanteD))

                    If ComplexPlugin.IsNotValid(auxPuntoFinalverificar) Then
                        auxConstanteZ0 = Numerics.Complex.Zero
                        Exit Do
                    End If

                    auxIndicadorOrigen = auxConstanteZ0
                    auxConstanteZ0 = auxPuntoFinalverificar

                    ' The first step whose trap result has X other than −1 is stored along with
                    ' its z.
                    If auxColorP1.X = -1 Then
                        auxColorP1 = CompruebaTrampaMonocapa(auxConstanteZ0, Enumeraciones.UsoTrampa.NORMAL)
                        auxPuntoSimple = auxConstanteZ0
                    End If

                    If auxUsarFormaDistancia Then
                        auxPlanoRayoActual = Math.Min(auxPlanoRayoActual, CompruebaTrampaMonocapa(auxConstanteZ0, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    auxIteracion += 1

                    If auxIteracion = auxIteracionJ Then
                        auxPuntoAnterior = auxConstanteJ
                    End If
                Loop

                ' Returns ColorUltimaIteracion for a maxed-out pixel when no single-trap sample
                ' was found or the position is SOBRE_TRAMPA.
                If auxIteracion = auxCantidadIteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    If auxColorP1.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return auxColorUltimaIteracion
                    End If
                End If

                If auxIteracion = auxCantidadIteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return auxPaletaColor.DameColor(auxIteracion Mod auxPaletaColor.Longitud)
                Else
                    If auxColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso auxIteracion > auxIteracionJ Then
                        auxIteracion -= auxIteracionJ
                    End If
                    ' As in the multiple-trap branch, lighting is 0 and auxPlanoRayoActual is
                    ' passed as collected during the loop.
                    auxColorFractal = DameColorTrampaMonocapa(auxColorP1, auxIteracion, auxPlanoRayoActual, auxConstanteZ0, Nothing, 0, auxPuntoSimple, auxCantidadIteraciones, auxAlgoritmoColoracion, auxColorUltimaIteracion)
                End If

            Else

                ' Plain iteration with no trap bookkeeping beyond the optional distance minimum.
                Do While auxIteracion < auxCantidadIteraciones AndAlso
                    (Not auxUsarFormaEscape AndAlso ComplexPlugin.Norma(auxConstanteZ0) <= auxRadioDeEscape2 OrElse
                    (auxUsarFormaEscape AndAlso CompruebaTrampaMonocapa(auxConstanteZ0, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse
                    auxColoracionPorRetratoFase)

                    auxPuntoFinalverificar = (Numerics.Complex.Pow(auxConstanteZ0, auxExponenteDeZ) + auxPuntoAnterior + (auxIndicadorOrigen * auxConstanteD))

                    If ComplexPlugin.IsNotValid(auxPuntoFinalverificar) Then
                        auxConstanteZ0 = Numerics.Complex.Zero
                        Exit Do
                    End If

                    auxIndicadorOrigen = auxConstanteZ0
                    auxConstanteZ0 = auxPuntoFinalverificar

                    If auxUsarFormaDistancia Then
                        auxPlanoRayoActual = Math.Min(auxPlanoRayoActual, CompruebaTrampaMonocapa(auxConstanteZ0, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    auxIteracion += 1

                    If auxIteracion = auxIteracionJ Then
                        auxPuntoAnterior = auxConstanteJ
                    End If
                Loop

                ' Maxed-out pixels take ColorUltimaIteracion whenever
                ' auxOrigenColorUltimaIteracion is positive.
                If auxIteracion = auxCantidadIteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    Return auxColorUltimaIteracion
                End If

                If auxColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso auxIteracion > auxIteracionJ Then
                    auxIteracion -= auxIteracionJ
                End If
                ' Colour depends only on the possibly renumbered count, the distance value and the
                ' final z, with no lighting applied.
                auxColorFractal = DameColorBase(auxIteracion, auxCantidadIteraciones, auxAlgoritmoColoracion, auxPlanoRayoActual, auxConstanteZ0, Nothing)
            End If
        End If

        ' Reached by every branch that did not return early. Each of those branches assigns
        ' auxColorFractal before getting here.
        Return auxColorFractal
    End Function

End Class
