' Computes the color of one pixel of a Nova-style fractal built on a relaxed Halley iteration for
' z^n − 1. NOVAJH copies the rendering settings from Parametros into locals and maps the point
' through rotation and the selected plane. It then iterates until the step falls below the
' tolerance or the iteration budget runs out. Six near-identical loops cover differentiation
' lighting on or off combined with multiple, simple or no orbit trap. With differentiation on, two
' neighbouring points are iterated in lockstep to feed DameLuzToleranciaDif. The color comes from
' the trap or base coloring helpers, or from the last-iteration color in some budget-exhausted
' cases.
Option Explicit On
Option Strict On
Imports System.Math
Imports System.Numerics
Imports System.Drawing
Imports System.Drawing.Imaging
Partial Class AlgoritmoDibujo
    Implements IDisposable

    ''' <summary>
    ''' Punto is the pixel's position in the complex plane; SaltoX and SaltoY are the offsets of the
    ''' neighbour samples, which are only used when differentiation lighting is active.
    ''' </summary>
    Friend Function NOVAJH(Punto As Complex, SaltoX As Double, SaltoY As Double) As Color
        ' Each setting is read from Parametros once into a local, so the loops below do not reach
        ' back into Parametros for every iteration of every pixel.
        Dim c As Enumeraciones.TipoPlano = Parametros.Plano,
            auxColorUltimaIteracion As Color = Parametros.ColorUltimaIteracion,
            auxTieneTrampaTransparencia As Boolean = Parametros.TrampaOrbital.TieneTransparencia,
            auxUsarFormaDistancia As Boolean = Parametros.auxUsarFormaDistancia,
            auxExponenteDeZ As Double = Parametros.ExponenteDeZ,
            auxColoracion As Enumeraciones.AlgoritmoColoracion = Parametros.Coloracion,
            auxEsRetrato As Boolean = auxColoracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE,
            auxIteraciones As Integer = Parametros.Iteraciones,
            auxPaleta As PaletaColor.Paleta = Parametros.PaletaPrincipal,
            auxRotacion As Double = Parametros.Rotacion,
            auxModoIluminacion As Enumeraciones.TipoIluminacionBase = Parametros.ModoIluminacion,
            auxTolerancia As Double = Parametros.Tolerancia,
            auxTipoDeTrampa As Enumeraciones.TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa,
            auxConstanteC As Complex = Parametros.ConstanteC,
            auxConstanteR As Complex = Parametros.ConstanteR
        ' Zp starts at 1, so the first loop test compares a norm of 1 with the tolerance. If the
        ' tolerance is above 1 and the phase-portrait coloring is off, no iteration runs and
        ' contador stays 0. The three minimum trap distances start at palette length − 1 and can
        ' only decrease through Min.
        Dim contador As Integer = 0,
            auxLuzMinimaThDist As Double = auxPaleta.Longitud - 1,
            Z As Complex = ComplexPlugin.Rotar(Punto, auxRotacion),
            Zp As Complex = New Complex(1, 0),
            Num, Den, ZP2Den, p, ZP3Den, Z2Den As Complex,
            Zx1 As Complex = New Complex(1, 0), Zy1 As Complex = New Complex(1, 0),
            Zp_prev As Complex = New Complex(1, 0),
            Zx_prev As Complex = New Complex(1, 0), Zy_prev As Complex = New Complex(1, 0),
            auxLuzMinimaThDist2 As Double = auxLuzMinimaThDist,
            auxLuzMinimaThDist3 As Double = auxLuzMinimaThDist,
            auxColorFinal As Color
        ' Rotation is applied first, then the plane transform. For example, with MIRROR a rotated
        ' point of 2 becomes 1/2 + 2 = 2.5.
        If c = Enumeraciones.TipoPlano.INVERSO Then Z = Complex.Reciprocal(Z) Else If c = Enumeraciones.TipoPlano.MIRROR Then Z = Complex.Reciprocal(Z) + Z
        ' The branch runs three orbits: the pixel and its two neighbours. The differences between
        ' them drive the lighting computed by DameLuzToleranciaDif.
        If auxModoIluminacion = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then ' Sólo entrará si está activo el filtro de diferenciación
            ' Adding the Double SaltoX moves only the real part, while New Complex(0, SaltoY)
            ' moves only the imaginary part. The neighbours get the same rotation and plane
            ' transform as Z so the three orbits stay comparable.
            Dim Zx As Complex = ComplexPlugin.Rotar(Punto + SaltoX, auxRotacion),
            Zy As Complex = ComplexPlugin.Rotar(Punto + New Complex(0, SaltoY), auxRotacion)
            If c = Enumeraciones.TipoPlano.INVERSO Then
                Zx = Complex.Reciprocal(Zx)
                Zy = Complex.Reciprocal(Zy)
            ElseIf c = Enumeraciones.TipoPlano.MIRROR Then
                Zx = Complex.Reciprocal(Zx) + Zx
                Zy = Complex.Reciprocal(Zy) + Zy
            End If
            If auxTipoDeTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then
                ' Capturas is built with −1 and then filled by CompruebaTrampaMulticapa on every
                ' iteration; NumeroCapturas = 0 afterwards means nothing was caught.
                Dim auxCapturas As New TrampaOrbital.Capturas(-1)
                ' Only the pixel's own step Zp controls termination, so the neighbour orbits Zx
                ' and Zy simply run for the same number of iterations. When the coloring is
                ' RETRATO_FASE, the tolerance test is bypassed and the loop always runs to
                ' auxIteraciones unless the step becomes invalid.
                Do While contador < auxIteraciones AndAlso (ComplexPlugin.Norma(Zp) >= auxTolerancia OrElse auxEsRetrato)
                    ' When distance shaping is on, each orbit keeps the smallest trap distance
                    ' seen before its update, one minimum per orbit.
                    If auxUsarFormaDistancia Then
                        auxLuzMinimaThDist = Min(auxLuzMinimaThDist, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        auxLuzMinimaThDist2 = Min(auxLuzMinimaThDist2, CompruebaTrampaMonocapa(Zx, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        auxLuzMinimaThDist3 = Min(auxLuzMinimaThDist3, CompruebaTrampaMonocapa(Zy, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If
                    ' The previous steps are saved before they are overwritten; the coloring and
                    ' lighting helpers receive both the final and the previous step.
                    Zp_prev = Zp
                    Zx_prev = Zx1
                    Zy_prev = Zy1
                    ' Num, Den and ZP2Den are f = z^n − 1 and its first and second derivatives
                    ' n·z^(n−1) and n(n−1)·z^(n−2).
                    Num = Complex.Pow(Z, auxExponenteDeZ) - Complex.One
                    Den = Complex.Pow(Z, auxExponenteDeZ - 1) * auxExponenteDeZ
                    ZP2Den = Complex.Pow(Z, auxExponenteDeZ - 2) * (auxExponenteDeZ * (auxExponenteDeZ - 1))
                    ' Halley step 2·f·f′ / (2·f′² − f·f″). At an exact root, for example n = 3 and
                    ' Z = 1, Num is 0, so the raw step is 0.
                    Zp = Num * Den * 2 / (Complex.Pow(Den, 2) * 2 - Num * ZP2Den)
                    ' A step that IsNotValid rejects stops the loop with Zp set to zero, so the
                    ' coloring receives a zero final step. Here the check is made before R and C
                    ' are applied.
                    If ComplexPlugin.IsNotValid(Zp) Then
                        Zp = Complex.Zero
                        Exit Do
                    End If
                    ' The raw step is scaled by the relaxation ConstanteR and shifted by
                    ' ConstanteC. At a root the step therefore equals C, so with a nonzero C the
                    ' orbit is pushed off the root.
                    Zp = Zp * auxConstanteR + auxConstanteC
                    Z -= Zp
                    ' The neighbour Zx gets the same relaxed Halley update as Z, reusing p, Z2Den
                    ' and ZP3Den as scratch.
                    p = Complex.Pow(Zx, auxExponenteDeZ) - Complex.One
                    Z2Den = Complex.Pow(Zx, auxExponenteDeZ - 1) * auxExponenteDeZ
                    ZP3Den = Complex.Pow(Zx, auxExponenteDeZ - 2) * (auxExponenteDeZ * (auxExponenteDeZ - 1))
                    Zx1 = p * Z2Den * 2 / (Complex.Pow(Z2Den, 2) * 2 - p * ZP3Den)
                    Zx1 = Zx1 * auxConstanteR + auxConstanteC
                    Zx -= Zx1
                    p = Complex.Pow(Zy, auxExponenteDeZ) - Complex.One
                    Z2Den = Complex.Pow(Zy, auxExponenteDeZ - 1) * auxExponenteDeZ
                    ZP3Den = Complex.Pow(Zy, auxExponenteDeZ - 2) * (auxExponenteDeZ * (auxExponenteDeZ - 1))
                    Zy1 = p * Z2Den * 2 / (Complex.Pow(Z2Den, 2) * 2 - p * ZP3Den)
                    Zy1 = Zy1 * auxConstanteR + auxConstanteC
                    Zy -= Zy1
                    ' Trap captures are recorded after the update, using the new Z and the index
                    ' of the current iteration.
                    CompruebaTrampaMulticapa(Z, contador, auxCapturas)
                    contador += 1
                Loop
                ' This applies only when the whole budget was used and the class-level
                ' auxOrigenColorUltimaIteracion flag is set. In that case the last-iteration color
                ' wins if nothing was captured or if that color sits over the trap.
                If contador = auxIteraciones AndAlso CBool(auxOrigenColorUltimaIteracion) Then
                    If auxCapturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return auxColorUltimaIteracion
                    End If
                End If
                ' For an exhausted orbit whose last-iteration color sits over the trap, the
                ' palette is indexed by the count. For example, 500 iterations with a 256-entry
                ' palette gives entry 500 Mod 256 = 244.
                If contador = auxIteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    auxColorFinal = auxPaleta.DameColor(contador Mod auxPaleta.Longitud)
                Else
                    ' The lighting term is computed from the three orbits' final positions, steps
                    ' and minimum distances, then passed to the multi-layer trap coloring.
                    auxColorFinal = DameColorTrampaMulticapa(auxCapturas, contador, auxLuzMinimaThDist, Zp, Zp_prev, DameLuzToleranciaDif(contador, auxLuzMinimaThDist, auxLuzMinimaThDist2, auxLuzMinimaThDist3, Z, Zx, Zy, Zp_prev, Zx_prev, Zy_prev, auxIteraciones), auxIteraciones, auxColoracion, auxColorUltimaIteracion)
                End If

            ElseIf auxTipoDeTrampa = Enumeraciones.TipoTrampa.SIMPLE Then
                ' A PointF with X = −1 marks "not yet captured"; auxZSimple will hold the orbit
                ' position at the moment of capture.
                Dim auxSimple As PointF = New PointF(-1, 0), auxZSimple As Complex
                Do While contador < auxIteraciones AndAlso (ComplexPlugin.Norma(Zp) >= auxTolerancia OrElse auxEsRetrato)
                    If auxUsarFormaDistancia Then
                        auxLuzMinimaThDist = Min(auxLuzMinimaThDist, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        auxLuzMinimaThDist2 = Min(auxLuzMinimaThDist2, CompruebaTrampaMonocapa(Zx, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        auxLuzMinimaThDist3 = Min(auxLuzMinimaThDist3, CompruebaTrampaMonocapa(Zy, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If
                    Zp_prev = Zp
                    Zx_prev = Zx1
                    Zy_prev = Zy1
                    Num = Complex.Pow(Z, auxExponenteDeZ) - Complex.One
                    Den = Complex.Pow(Z, auxExponenteDeZ - 1) * auxExponenteDeZ
                    ZP2Den = Complex.Pow(Z, auxExponenteDeZ - 2) * (auxExponenteDeZ * (auxExponenteDeZ - 1))
                    Zp = Num * Den * 2 / (Complex.Pow(Den, 2) * 2 - Num * ZP2Den)
                    If ComplexPlugin.IsNotValid(Zp) Then
                        Zp = Complex.Zero
                        Exit Do
                    End If
                    Zp = Zp * auxConstanteR + auxConstanteC
                    Z -= Zp
                    p = Complex.Pow(Zx, auxExponenteDeZ) - Complex.One
                    Z2Den = Complex.Pow(Zx, auxExponenteDeZ - 1) * auxExponenteDeZ
                    ZP3Den = Complex.Pow(Zx, auxExponenteDeZ - 2) * (auxExponenteDeZ * (auxExponenteDeZ - 1))
                    Zx1 = p * Z2Den * 2 / (Complex.Pow(Z2Den, 2) * 2 - p * ZP3Den)
                    Zx1 = Zx1 * auxConstanteR + auxConstanteC
                    Zx -= Zx1
                    p = Complex.Pow(Zy, auxExponenteDeZ) - Complex.One
                    Z2Den = Complex.Pow(Zy, auxExponenteDeZ - 1) * auxExponenteDeZ
                    ZP3Den = Complex.Pow(Zy, auxExponenteDeZ - 2) * (auxExponenteDeZ * (auxExponenteDeZ - 1))
                    Zy1 = p * Z2Den * 2 / (Complex.Pow(Z2Den, 2) * 2 - p * ZP3Den)
                    Zy1 = Zy1 * auxConstanteR + auxConstanteC
                    Zy -= Zy1
                    ' The trap is tested on each iteration only until it reports a capture (X ≠
                    ' −1). After that, auxSimple and auxZSimple are frozen at their first capture.
                    If auxSimple.X = -1 Then
                        auxSimple = CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.NORMAL)
                        auxZSimple = Z
                    End If
                    contador += 1
                Loop
                ' Unlike the multi-layer case, "no capture" here means auxSimple.X is still −1.
                If contador = auxIteraciones AndAlso CBool(auxOrigenColorUltimaIteracion) Then
                    If auxSimple.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return auxColorUltimaIteracion
                    End If
                End If
                If contador = auxIteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return auxPaleta.DameColor(contador Mod auxPaleta.Longitud)
                End If
                ' The single-layer coloring also receives auxZSimple, the position where the trap
                ' first caught the orbit.
                auxColorFinal = DameColorTrampaMonocapa(auxSimple, contador, auxLuzMinimaThDist, Zp, Zp_prev, DameLuzToleranciaDif(contador, auxLuzMinimaThDist, auxLuzMinimaThDist2, auxLuzMinimaThDist3, Z, Zx, Zy, Zp_prev, Zx_prev, Zy_prev, auxIteraciones), auxZSimple, auxIteraciones, auxColoracion, auxColorUltimaIteracion)
            Else
                ' With no trap, the loop only tracks distances and steps for the base coloring and
                ' lighting.
                Do While contador < auxIteraciones AndAlso (ComplexPlugin.Norma(Zp) >= auxTolerancia OrElse auxEsRetrato)
                    If auxUsarFormaDistancia Then
                        auxLuzMinimaThDist = Min(auxLuzMinimaThDist, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        auxLuzMinimaThDist2 = Min(auxLuzMinimaThDist2, CompruebaTrampaMonocapa(Zx, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        auxLuzMinimaThDist3 = Min(auxLuzMinimaThDist3, CompruebaTrampaMonocapa(Zy, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If
                    Zp_prev = Zp
                    Zx_prev = Zx1
                    Zy_prev = Zy1
                    Num = Complex.Pow(Z, auxExponenteDeZ) - Complex.One
                    Den = Complex.Pow(Z, auxExponenteDeZ - 1) * auxExponenteDeZ
                    ZP2Den = Complex.Pow(Z, auxExponenteDeZ - 2) * (auxExponenteDeZ * (auxExponenteDeZ - 1))
                    Zp = Num * Den * 2 / (Complex.Pow(Den, 2) * 2 - Num * ZP2Den)
                    If ComplexPlugin.IsNotValid(Zp) Then
                        Zp = Complex.Zero
                        Exit Do
                    End If
                    Zp = Zp * auxConstanteR + auxConstanteC
                    Z -= Zp
                    p = Complex.Pow(Zx, auxExponenteDeZ) - Complex.One
                    Z2Den = Complex.Pow(Zx, auxExponenteDeZ - 1) * auxExponenteDeZ
                    ZP3Den = Complex.Pow(Zx, auxExponenteDeZ - 2) * (auxExponenteDeZ * (auxExponenteDeZ - 1))
                    Zx1 = p * Z2Den * 2 / (Complex.Pow(Z2Den, 2) * 2 - p * ZP3Den)
                    Zx1 = Zx1 * auxConstanteR + auxConstanteC
                    Zx -= Zx1
                    p = Complex.Pow(Zy, auxExponenteDeZ) - Complex.One
                    Z2Den = Complex.Pow(Zy, auxExponenteDeZ - 1) * auxExponenteDeZ
                    ZP3Den = Complex.Pow(Zy, auxExponenteDeZ - 2) * (auxExponenteDeZ * (auxExponenteDeZ - 1))
                    Zy1 = p * Z2Den * 2 / (Complex.Pow(Z2Den, 2) * 2 - p * ZP3Den)
                    Zy1 = Zy1 * auxConstanteR + auxConstanteC
                    Zy -= Zy1
                    contador += 1
                Loop
                ' With no trap there is no capture condition, so an exhausted orbit goes straight
                ' to the last-iteration color when the flag is set.
                If contador = auxIteraciones AndAlso CBool(auxOrigenColorUltimaIteracion) Then
                    Return auxColorUltimaIteracion
                End If
                ' The base color from count, final step and distance is lit by the
                ' finite-difference term from the three orbits.
                auxColorFinal = IluminaColor(DameColorBase(contador, auxIteraciones, auxColoracion, auxLuzMinimaThDist, Zp, Zp_prev), DameLuzToleranciaDif(contador, auxLuzMinimaThDist, auxLuzMinimaThDist2, auxLuzMinimaThDist3, Z, Zx, Zy, Zp_prev, Zx_prev, Zy_prev, auxIteraciones))
            End If
        Else
            ' Only Z is iterated here; no neighbour orbits are run.
            If auxTipoDeTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then
                Dim auxCapturas As New TrampaOrbital.Capturas(-1)
                Do While contador < auxIteraciones AndAlso (ComplexPlugin.Norma(Zp) >= auxTolerancia OrElse auxEsRetrato)
                    If auxUsarFormaDistancia Then auxLuzMinimaThDist = Min(auxLuzMinimaThDist, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    Zp_prev = Zp
                    Num = Complex.Pow(Z, auxExponenteDeZ) - Complex.One
                    Den = Complex.Pow(Z, auxExponenteDeZ - 1) * auxExponenteDeZ
                    ZP2Den = Complex.Pow(Z, auxExponenteDeZ - 2) * (auxExponenteDeZ * (auxExponenteDeZ - 1))
                    ' The step is computed, relaxed by R and shifted by C in one expression.
                    Zp = Num * Den * 2 / (Complex.Pow(Den, 2) * 2 - Num * ZP2Den) * auxConstanteR + auxConstanteC
                    ' Here validity is checked after R and C are applied, unlike in the
                    ' differentiation loops.
                    If ComplexPlugin.IsNotValid(Zp) Then
                        Zp = Complex.Zero
                        Exit Do
                    End If
                    Z -= Zp
                    CompruebaTrampaMulticapa(Z, contador, auxCapturas)
                    contador += 1
                Loop
                If contador = auxIteraciones AndAlso CBool(auxOrigenColorUltimaIteracion) Then
                    If auxCapturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return auxColorUltimaIteracion
                    End If
                End If
                If contador = auxIteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    auxColorFinal = auxPaleta.DameColor(contador Mod auxPaleta.Longitud)
                Else
                    ' 0 is passed as the lighting term because no neighbour orbits exist in this
                    ' branch.
                    auxColorFinal = DameColorTrampaMulticapa(auxCapturas, contador, auxLuzMinimaThDist, Zp, Zp_prev, 0, auxIteraciones, auxColoracion, auxColorUltimaIteracion)
                End If

            ElseIf auxTipoDeTrampa = Enumeraciones.TipoTrampa.SIMPLE Then
                ' Same capture sentinel as in the differentiation branch: X = −1 until the
                ' single-layer trap first catches the orbit.
                Dim auxSimple As PointF = New PointF(-1, 0), auxZSimple As Complex
                Do While contador < auxIteraciones AndAlso (ComplexPlugin.Norma(Zp) >= auxTolerancia OrElse auxEsRetrato)
                    If auxUsarFormaDistancia Then auxLuzMinimaThDist = Min(auxLuzMinimaThDist, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    Zp_prev = Zp
                    Num = Complex.Pow(Z, auxExponenteDeZ) - Complex.One
                    Den = Complex.Pow(Z, auxExponenteDeZ - 1) * auxExponenteDeZ
                    ZP2Den = Complex.Pow(Z, auxExponenteDeZ - 2) * (auxExponenteDeZ * (auxExponenteDeZ - 1))
                    Zp = Num * Den * 2 / (Complex.Pow(Den, 2) * 2 - Num * ZP2Den) * auxConstanteR + auxConstanteC
                    If ComplexPlugin.IsNotValid(Zp) Then
                        Zp = Complex.Zero
                        Exit Do
                    End If
                    Z -= Zp
                    If auxSimple.X = -1 Then
                        auxSimple = CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.NORMAL)
                        auxZSimple = Z
                    End If
                    contador += 1
                Loop
                If contador = auxIteraciones AndAlso CBool(auxOrigenColorUltimaIteracion) Then
                    If auxSimple.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return auxColorUltimaIteracion
                    End If
                End If
                If contador = auxIteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return auxPaleta.DameColor(contador Mod auxPaleta.Longitud)
                End If
                ' The single-layer coloring receives a lighting term of 0 and the first captured
                ' position.
                auxColorFinal = DameColorTrampaMonocapa(auxSimple, contador, auxLuzMinimaThDist, Zp, Zp_prev, 0, auxZSimple, auxIteraciones, auxColoracion, auxColorUltimaIteracion)
            Else
                ' A plain relaxed Halley loop, with at most a minimum trap distance collected
                ' along the way.
                Do While contador < auxIteraciones AndAlso (ComplexPlugin.Norma(Zp) >= auxTolerancia OrElse auxEsRetrato)
                    If auxUsarFormaDistancia Then auxLuzMinimaThDist = Min(auxLuzMinimaThDist, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    Zp_prev = Zp
                    Num = Complex.Pow(Z, auxExponenteDeZ) - Complex.One
                    Den = Complex.Pow(Z, auxExponenteDeZ - 1) * auxExponenteDeZ
                    ZP2Den = Complex.Pow(Z, auxExponenteDeZ - 2) * (auxExponenteDeZ * (auxExponenteDeZ - 1))
                    Zp = Num * Den * 2 / (Complex.Pow(Den, 2) * 2 - Num * ZP2Den) * auxConstanteR + auxConstanteC
                    If ComplexPlugin.IsNotValid(Zp) Then
                        Zp = Complex.Zero
                        Exit Do
                    End If
                    Z -= Zp
                    contador += 1
                Loop
                If contador = auxIteraciones AndAlso CBool(auxOrigenColorUltimaIteracion) Then
                    Return auxColorUltimaIteracion
                End If
                ' Without differentiation, the base color is returned unlit.
                auxColorFinal = DameColorBase(contador, auxIteraciones, auxColoracion, auxLuzMinimaThDist, Zp, Zp_prev)
            End If
        End If
        ' The multiple and no-trap paths, and the SIMPLE path's final coloring, store their result
        ' in auxColorFinal. The early returns above bypass it.
        Return auxColorFinal
    End Function

End Class
