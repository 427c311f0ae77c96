' Computes the colour of one pixel by repeatedly moving z by a correction step built from f(z) =
' z^ExponenteZ − 1 and its first two derivatives, with the rotated pixel position as an added
' constant. The loop stops when the step's norm falls below Tolerancia or Iteraciones is reached.
' The result then goes to the shared trap and colour helpers of the partial class. The same loop
' appears six times: DIFERENCIACION lighting or not, crossed with a multiple, simple or no orbit
' trap. Every copy must be kept in step when the formula changes.
Option Explicit On

Imports System.Drawing.Imaging
Imports System.Numerics


Partial Friend Class AlgoritmoDibujo
    Implements IDisposable

    ''' <summary>
    ''' Punto is the pixel's position in the plane. SaltoX and SaltoY are used only in
    ''' DIFERENCIACION lighting, where they offset Punto along the real and imaginary axes to build
    ''' two neighbouring orbits.
    ''' </summary>
    Friend Function NOVAMW(Punto As Complex, SaltoX As Double, SaltoY As Double) As Color
        ' Every setting is read from Parametros into a local once, so the loops below use fixed
        ' values for the whole pixel.
        Dim Plano As Enumeraciones.TipoPlano = Parametros.Plano
        Dim ColorUltimaIteracion As Color = Parametros.ColorUltimaIteracion
        Dim IteracionJ As Integer = Parametros.IteracionJ
        Dim ConstanteJ As Complex = Parametros.ConstanteJ
        Dim ColoracionJ As Enumeraciones.EstadosColoracionJ = Parametros.ColoracionJ
        Dim TieneTrampaTransparente As Boolean = Parametros.TrampaOrbital.TieneTransparencia
        Dim auxUsarFormaDistancia As Boolean = Parametros.auxUsarFormaDistancia
        Dim ExponenteZ As Double = Parametros.ExponenteDeZ
        Dim Coloracion As Enumeraciones.AlgoritmoColoracion = Parametros.Coloracion
        ' In phase-portrait colouring the tolerance test is bypassed, so the loop runs to
        ' Iteraciones unless a step becomes invalid.
        Dim retrato_fase As Boolean = Coloracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE
        Dim Iteraciones As Integer = Parametros.Iteraciones
        Dim paleta As PaletaColor.Paleta = Parametros.PaletaPrincipal
        Dim Rotacion As Double = Parametros.Rotacion
        Dim z As Complex = Parametros.ZInicial
        Dim ModoIluminacion As Enumeraciones.TipoIluminacionBase = Parametros.ModoIluminacion
        Dim Tolerancia As Double = Parametros.Tolerancia
        Dim TipoTrampa As Enumeraciones.TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa
        Dim ConstanteR As Complex = Parametros.ConstanteR

        Dim contador As Integer = 0
        ' This is the running minimum of trap distances, capped from the start at the palette
        ' length minus one; with a 256-colour palette it starts at 255 and can only decrease.
        Dim DistanciaMinimaT As Double = paleta.Longitud - 1
        ' C is the additive constant of the iteration, taken from the rotated pixel position. At
        ' iteration IteracionJ it is replaced by ConstanteJ.
        Dim C As Complex = ComplexPlugin.Rotar(Punto, Rotacion)
        ' dif1 starts at 1 so the first tolerance test passes unless Tolerancia exceeds the norm
        ' of 1.
        Dim dif1 As Complex = New Complex(1, 0)
        Dim zp, zp1 As Complex
        Dim DiferenciaZ As Complex = New Complex(1, 0)
        Dim zd1 As Complex 'derivada
        Dim zd2, FOrden2 As Complex
        Dim zpd1, zpd2, zp1d1, zp1d2 As Complex

        ' INVERSO maps C to 1/C, and MIRROR to 1/C + C. For example, C = 2 gives 0.5 or 2.5.
        If Plano = Enumeraciones.TipoPlano.INVERSO Then
            C = Complex.Reciprocal(C)
        ElseIf Plano = Enumeraciones.TipoPlano.MIRROR Then
            C = Complex.Reciprocal(C) + C
        End If

        ' Lighting by differentiation runs two extra orbits, zp and zp1, in lockstep with z. Their
        ' results are passed to DameLuzToleranciaDif to shade the pixel.
        If ModoIluminacion = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then
            zp = z
            zp1 = z
            ' Neighbour constants are built exactly like C, by offset, rotation and plane mapping,
            ' so the three orbits differ only by the small step in the parameter.
            Dim Cxa As Complex = ComplexPlugin.Rotar(Punto + SaltoX, Rotacion)
            Dim Cxb As Complex = ComplexPlugin.Rotar(Punto + New Complex(0, SaltoY), Rotacion)
            If Plano = Enumeraciones.TipoPlano.INVERSO Then
                Cxa = Complex.Reciprocal(Cxa)
                Cxb = Complex.Reciprocal(Cxb)
            ElseIf Plano = Enumeraciones.TipoPlano.MIRROR Then
                Cxa = Complex.Reciprocal(Cxa) + Cxa
                Cxb = Complex.Reciprocal(Cxb) + Cxb
            End If


            ' The neighbour steps start at 1, like dif1, so their saved previous values are
            ' defined even if the loop runs only once.
            Dim DiferenciaZp As Complex = New Complex(1, 0)
            Dim DiferenciaZp1 As Complex = New Complex(1, 0)

            Dim FactorA As Complex = Complex.Zero
            Dim FactorB As Complex = Complex.Zero
            ' These copies keep each neighbour's step from the previous iteration, paired with
            ' DiferenciaZ for the main orbit.
            Dim zpd1bis As Complex = New Complex(1, 0)
            Dim zp1d1bis As Complex = New Complex(1, 0)
            ' These hold the minimum trap distances for zp and zp1, starting from the same cap as
            ' DistanciaMinimaT.
            Dim AuxDist1 As Double = DistanciaMinimaT
            Dim AuxDist2 As Double = DistanciaMinimaT


            If TipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then
                ' A Capturas instance built with -1 accumulates the multi-layer trap hits;
                ' NumeroCapturas of 0 later means the orbit was never caught.
                Dim NumCapt As New TrampaOrbital.Capturas(-1)
                ' The loop continues while iterations remain and the last step is still large, or
                ' always in phase-portrait mode. The test uses the step from the previous pass.
                Do While contador < Iteraciones AndAlso (ComplexPlugin.Norma(dif1) >= Tolerancia OrElse retrato_fase)
                    ' Saving the previous step before computing the new one leaves DiferenciaZ
                    ' holding the second-to-last step after the loop, or the last valid step when
                    ' the loop exits on an invalid step.
                    DiferenciaZ = dif1
                    zpd1bis = DiferenciaZp
                    zp1d1bis = DiferenciaZp1

                    Dim z_FE As Complex = Complex.Pow(z, ExponenteZ) - Complex.One
                    zd1 = Complex.Pow(z, ExponenteZ - 1) * ExponenteZ
                    zd2 = Complex.Pow(z, ExponenteZ - 2) * (ExponenteZ * (ExponenteZ - 1))

                    ' FOrden2 is f·f'' / (2·f'²), the second-order correction term that shapes the
                    ' step below.
                    FOrden2 = (z_FE * zd2) / (2 * Complex.Pow(zd1, 2))

                    ' The step is (f / 2f') · (1 − L + (1 + L) / (1 − L(1 − L))) · ConstanteR + C,
                    ' with L = FOrden2. At a root of f, such as z = 1, f is 0, so L is 0 and the
                    ' step reduces to exactly C.
                    dif1 = ((z_FE / (2 * zd1)) *
                               (1 - FOrden2 + (1 + FOrden2) / (1 - (FOrden2 * (1 - FOrden2))))) * ConstanteR + C

                    ' If zd1 is zero, the divisions do not give a finite number. Such a step is
                    ' zeroed and the loop ends before z or the counter change, so colouring sees a
                    ' final step of 0.
                    If ComplexPlugin.IsNotValid(dif1) Then
                        dif1 = Complex.Zero
                        Exit Do
                    End If

                    ' Because C is inside the step, the update is z − (correction · ConstanteR) −
                    ' C.
                    z -= dif1

                    ' The neighbour orbits repeat the same formula with their own constants. They
                    ' are not validity-checked, so they can carry non-finite values into the
                    ' lighting.
                    Dim zp_FE As Complex = Complex.Pow(zp, ExponenteZ) - Complex.One
                    zpd1 = Complex.Pow(zp, ExponenteZ - 1) * ExponenteZ
                    zpd2 = Complex.Pow(zp, ExponenteZ - 2) * (ExponenteZ * (ExponenteZ - 1))

                    FactorA = (zp_FE * zpd2) / (2 * Complex.Pow(zpd1, 2))

                    DiferenciaZp = ((zp_FE / (2 * zpd1)) *
                               (1 - FactorA + (1 + FactorA) / (1 - (FactorA * (1 - FactorA))))) * ConstanteR + Cxa

                    zp -= DiferenciaZp

                    Dim zp1_FE As Complex = Complex.Pow(zp1, ExponenteZ) - Complex.One
                    zp1d1 = Complex.Pow(zp1, ExponenteZ - 1) * ExponenteZ
                    zp1d2 = Complex.Pow(zp1, ExponenteZ - 2) * (ExponenteZ * (ExponenteZ - 1))

                    FactorB = (zp1_FE * zp1d2) / (2 * Complex.Pow(zp1d1, 2))

                    DiferenciaZp1 = ((zp1_FE / (2 * zp1d1)) *
                               (1 - FactorB + (1 + FactorB) / (1 - (FactorB * (1 - FactorB))))) * ConstanteR + Cxb

                    zp1 -= DiferenciaZp1

                    ' The capture check gets the iteration index before it is incremented, so the
                    ' first step is recorded as iteration 0.
                    CompruebaTrampaMulticapa(z, contador, NumCapt)

                    ' Distance colouring tracks the closest approach of each orbit to the trap.
                    ' The X of the returned point is taken as the distance.
                    If auxUsarFormaDistancia Then
                        DistanciaMinimaT = Math.Min(DistanciaMinimaT, CompruebaTrampaMonocapa(z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        AuxDist1 = Math.Min(AuxDist1, CompruebaTrampaMonocapa(zp, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        AuxDist2 = Math.Min(AuxDist2, CompruebaTrampaMonocapa(zp1, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    contador += 1
                    ' After IteracionJ completed steps, all three orbits switch to the fixed
                    ' ConstanteJ. The neighbour orbits then differ only by their current z values.
                    If contador = IteracionJ Then
                        C = ConstanteJ
                        Cxa = ConstanteJ
                        Cxb = ConstanteJ
                    End If

                Loop

                ' The iteration limit is reached and the last-iteration colour applies. That
                ' colour is used when nothing was captured, or whenever the last-iteration
                ' position is SOBRE_TRAMPA.
                If contador = Iteraciones AndAlso auxOrigenColorUltimaIteracion Then
                    If NumCapt.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ColorUltimaIteracion
                    End If
                End If

                ' This branch is reached only when the previous block did not return. It colours
                ' from the palette by the iteration count; for example, 500 iterations with a
                ' 256-entry palette gives index 244.
                If contador = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return paleta.DameColor(contador Mod paleta.Longitud)
                End If

                ' With post-switch colouring active, only iterations after the switch count. For
                ' example, IteracionJ 10 and contador 25 give 15.
                If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso contador > IteracionJ Then
                    contador -= IteracionJ
                End If


                ' The lighting value is computed from the final state of all three orbits and
                ' their saved previous steps. It is passed into the multi-layer trap colouring.
                Return DameColorTrampaMulticapa(NumCapt, contador, DistanciaMinimaT, dif1, DiferenciaZ,
                                           DameLuzToleranciaDif(contador, DistanciaMinimaT, AuxDist1, AuxDist2, z, zp, zp1, DiferenciaZ, zpd1bis, zp1d1bis, Iteraciones), Iteraciones, Coloracion, ColorUltimaIteracion)

            ElseIf TipoTrampa = Enumeraciones.TipoTrampa.SIMPLE Then
                ' An X of -1 marks "not yet captured" for the single trap.
                Dim CordTrapSimple As PointF = New PointF(-1, 0)
                Dim POTrapSimple As Complex
                Do While contador < Iteraciones AndAlso (ComplexPlugin.Norma(dif1) >= Tolerancia OrElse retrato_fase)
                    DiferenciaZ = dif1
                    zpd1bis = DiferenciaZp
                    zp1d1bis = DiferenciaZp1

                    Dim z_FE As Complex = Complex.Pow(z, ExponenteZ) - Complex.One
                    zd1 = Complex.Pow(z, ExponenteZ - 1) * ExponenteZ
                    zd2 = Complex.Pow(z, ExponenteZ - 2) * (ExponenteZ * (ExponenteZ - 1))

                    FOrden2 = (z_FE * zd2) / (2 * Complex.Pow(zd1, 2))

                    dif1 = ((z_FE / (2 * zd1)) *
                               (1 - FOrden2 + (1 + FOrden2) / (1 - (FOrden2 * (1 - FOrden2))))) * ConstanteR + C

                    If ComplexPlugin.IsNotValid(dif1) Then
                        dif1 = Complex.Zero
                        Exit Do
                    End If
                    z -= dif1

                    Dim zp_FE As Complex = Complex.Pow(zp, ExponenteZ) - Complex.One
                    zpd1 = Complex.Pow(zp, ExponenteZ - 1) * ExponenteZ
                    zpd2 = Complex.Pow(zp, ExponenteZ - 2) * (ExponenteZ * (ExponenteZ - 1))

                    FactorA = (zp_FE * zpd2) / (2 * Complex.Pow(zpd1, 2))

                    DiferenciaZp = ((zp_FE / (2 * zpd1)) *
                               (1 - FactorA + (1 + FactorA) / (1 - (FactorA * (1 - FactorA))))) * ConstanteR + Cxa

                    zp -= DiferenciaZp

                    Dim zp1_FE As Complex = Complex.Pow(zp1, ExponenteZ) - Complex.One
                    zp1d1 = Complex.Pow(zp1, ExponenteZ - 1) * ExponenteZ
                    zp1d2 = Complex.Pow(zp1, ExponenteZ - 2) * (ExponenteZ * (ExponenteZ - 1))

                    FactorB = (zp1_FE * zp1d2) / (2 * Complex.Pow(zp1d1, 2))

                    DiferenciaZp1 = ((zp1_FE / (2 * zp1d1)) *
                               (1 - FactorB + (1 + FactorB) / (1 - (FactorB * (1 - FactorB))))) * ConstanteR + Cxb

                    zp1 -= DiferenciaZp1

                    ' The trap is tested until the first capture. POTrapSimple follows z until
                    ' then and stays frozen at the capturing z afterwards.
                    If CordTrapSimple.X = -1 Then
                        CordTrapSimple = CompruebaTrampaMonocapa(z, Enumeraciones.UsoTrampa.NORMAL)
                        POTrapSimple = z
                    End If

                    If auxUsarFormaDistancia Then
                        DistanciaMinimaT = Math.Min(DistanciaMinimaT, CompruebaTrampaMonocapa(z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        AuxDist1 = Math.Min(AuxDist1, CompruebaTrampaMonocapa(zp, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        AuxDist2 = Math.Min(AuxDist2, CompruebaTrampaMonocapa(zp1, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    contador += 1
                    If contador = IteracionJ Then
                        C = ConstanteJ
                        Cxa = ConstanteJ
                        Cxb = ConstanteJ
                    End If
                Loop

                ' Without a capture (X still -1), or with the position set to SOBRE_TRAMPA, a
                ' point that hit the limit takes the last-iteration colour.
                If contador = Iteraciones AndAlso auxOrigenColorUltimaIteracion Then
                    If CordTrapSimple.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ColorUltimaIteracion
                    End If
                End If

                If contador = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return paleta.DameColor(contador Mod paleta.Longitud)
                End If

                If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso contador > IteracionJ Then
                    contador -= IteracionJ
                End If


                ' The single-trap colouring also gets the orbit point stored at capture.
                Return DameColorTrampaMonocapa(CordTrapSimple, contador, DistanciaMinimaT, dif1, DiferenciaZ,
                                           DameLuzToleranciaDif(contador, DistanciaMinimaT, AuxDist1, AuxDist2, z, zp, zp1, DiferenciaZ, zpd1bis, zp1d1bis, Iteraciones), POTrapSimple, Iteraciones, Coloracion, ColorUltimaIteracion)
            Else
                ' With no trap, only distance tracking and the counter run alongside the three
                ' orbits.
                Do While contador < Iteraciones AndAlso (ComplexPlugin.Norma(dif1) >= Tolerancia OrElse retrato_fase)
                    DiferenciaZ = dif1
                    zpd1bis = DiferenciaZp
                    zp1d1bis = DiferenciaZp1

                    Dim z_FE As Complex = Complex.Pow(z, ExponenteZ) - Complex.One
                    zd1 = Complex.Pow(z, ExponenteZ - 1) * ExponenteZ
                    zd2 = Complex.Pow(z, ExponenteZ - 2) * (ExponenteZ * (ExponenteZ - 1))

                    FOrden2 = (z_FE * zd2) / (2 * Complex.Pow(zd1, 2))

                    dif1 = ((z_FE / (2 * zd1)) *
                               (1 - FOrden2 + (1 + FOrden2) / (1 - (FOrden2 * (1 - FOrden2))))) * ConstanteR + C

                    If ComplexPlugin.IsNotValid(dif1) Then
                        dif1 = Complex.Zero
                        Exit Do
                    End If
                    z -= dif1

                    Dim zp_FE As Complex = Complex.Pow(zp, ExponenteZ) - Complex.One
                    zpd1 = Complex.Pow(zp, ExponenteZ - 1) * ExponenteZ
                    zpd2 = Complex.Pow(zp, ExponenteZ - 2) * (ExponenteZ * (ExponenteZ - 1))

                    FactorA = (zp_FE * zpd2) / (2 * Complex.Pow(zpd1, 2))

                    DiferenciaZp = ((zp_FE / (2 * zpd1)) *
                               (1 - FactorA + (1 + FactorA) / (1 - (FactorA * (1 - FactorA))))) * ConstanteR + Cxa

                    zp -= DiferenciaZp

                    Dim zp1_FE As Complex = Complex.Pow(zp1, ExponenteZ) - Complex.One
                    zp1d1 = Complex.Pow(zp1, ExponenteZ - 1) * ExponenteZ
                    zp1d2 = Complex.Pow(zp1, ExponenteZ - 2) * (ExponenteZ * (ExponenteZ - 1))

                    FactorB = (zp1_FE * zp1d2) / (2 * Complex.Pow(zp1d1, 2))

                    DiferenciaZp1 = ((zp1_FE / (2 * zp1d1)) *
                               (1 - FactorB + (1 + FactorB) / (1 - (FactorB * (1 - FactorB))))) * ConstanteR + Cxb

                    zp1 -= DiferenciaZp1

                    If auxUsarFormaDistancia Then
                        DistanciaMinimaT = Math.Min(DistanciaMinimaT, CompruebaTrampaMonocapa(z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        AuxDist1 = Math.Min(AuxDist1, CompruebaTrampaMonocapa(zp, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        AuxDist2 = Math.Min(AuxDist2, CompruebaTrampaMonocapa(zp1, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    contador += 1
                    If contador = IteracionJ Then
                        C = ConstanteJ
                        Cxa = ConstanteJ
                        Cxb = ConstanteJ
                    End If
                Loop

                ' Without a trap there is no capture to consider, so hitting the limit alone
                ' selects the last-iteration colour.
                If contador = Iteraciones AndAlso auxOrigenColorUltimaIteracion Then
                    Return ColorUltimaIteracion
                End If

                If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso contador > IteracionJ Then
                    contador -= IteracionJ
                End If

                ' The base colour is computed first and then shaded by the lighting value from the
                ' three orbits.
                Return IluminaColor(DameColorBase(contador, Iteraciones, Coloracion, DistanciaMinimaT, dif1, DiferenciaZ),
                                    DameLuzToleranciaDif(contador, DistanciaMinimaT, AuxDist1, AuxDist2, z, zp, zp1, DiferenciaZ, zpd1bis, zp1d1bis, Iteraciones))
            End If

        ElseIf TipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then
            ' The remaining branches run only the main orbit. They pass 0 instead of a lighting
            ' value to the colour helpers.
            Dim NumCapt As New TrampaOrbital.Capturas(-1)

            Do While contador < Iteraciones AndAlso (ComplexPlugin.Norma(dif1) >= Tolerancia OrElse retrato_fase)
                DiferenciaZ = dif1

                Dim z_FE As Complex = Complex.Pow(z, ExponenteZ) - Complex.One
                zd1 = Complex.Pow(z, ExponenteZ - 1) * ExponenteZ
                zd2 = Complex.Pow(z, ExponenteZ - 2) * (ExponenteZ * (ExponenteZ - 1))

                FOrden2 = (z_FE * zd2) / (2 * Complex.Pow(zd1, 2))

                dif1 = ((z_FE / (2 * zd1)) *
                               (1 - FOrden2 + (1 + FOrden2) / (1 - (FOrden2 * (1 - FOrden2))))) * ConstanteR + C

                If ComplexPlugin.IsNotValid(dif1) Then
                    dif1 = Complex.Zero
                    Exit Do
                End If
                z -= dif1

                ' Captures are recorded under the pre-increment iteration index, as in the
                ' lighting branch.
                CompruebaTrampaMulticapa(z, contador, NumCapt)

                If auxUsarFormaDistancia Then
                    DistanciaMinimaT = Math.Min(DistanciaMinimaT, CompruebaTrampaMonocapa(z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                End If

                contador += 1
                If contador = IteracionJ Then
                    C = ConstanteJ
                End If
            Loop

            ' This uses the same last-iteration rules as the multiple-trap lighting branch: no
            ' capture or SOBRE_TRAMPA returns ColorUltimaIteracion.
            If contador = Iteraciones AndAlso auxOrigenColorUltimaIteracion Then
                If NumCapt.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return ColorUltimaIteracion
                End If
            End If

            If contador = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                Return paleta.DameColor(contador Mod paleta.Longitud)
            End If

            If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso contador > IteracionJ Then
                contador -= IteracionJ
            End If

            ' The 0 in the lighting position means no differentiation lighting is applied.
            Return DameColorTrampaMulticapa(NumCapt, contador, DistanciaMinimaT, dif1, DiferenciaZ, 0, Iteraciones, Coloracion, ColorUltimaIteracion)
        ElseIf TipoTrampa = Enumeraciones.TipoTrampa.SIMPLE Then
            Dim CordTrapSimple As PointF = New PointF(-1, 0)
            Dim POTrapSimple As Complex
            Do While contador < Iteraciones AndAlso (ComplexPlugin.Norma(dif1) >= Tolerancia OrElse retrato_fase)
                DiferenciaZ = dif1

                Dim z_FE As Complex = Complex.Pow(z, ExponenteZ) - Complex.One
                zd1 = Complex.Pow(z, ExponenteZ - 1) * ExponenteZ
                zd2 = Complex.Pow(z, ExponenteZ - 2) * (ExponenteZ * (ExponenteZ - 1))

                FOrden2 = (z_FE * zd2) / (2 * Complex.Pow(zd1, 2))

                dif1 = ((z_FE / (2 * zd1)) *
                               (1 - FOrden2 + (1 + FOrden2) / (1 - (FOrden2 * (1 - FOrden2))))) * ConstanteR + C

                If ComplexPlugin.IsNotValid(dif1) Then
                    dif1 = Complex.Zero
                    Exit Do
                End If
                z -= dif1

                ' Only the first capture is kept; POTrapSimple is overwritten on each check until
                ' X stops being -1.
                If CordTrapSimple.X = -1 Then
                    CordTrapSimple = CompruebaTrampaMonocapa(z, Enumeraciones.UsoTrampa.NORMAL)
                    POTrapSimple = z
                End If

                If auxUsarFormaDistancia Then
                    DistanciaMinimaT = Math.Min(DistanciaMinimaT, CompruebaTrampaMonocapa(z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                End If

                contador += 1
                If contador = IteracionJ Then
                    C = ConstanteJ
                End If
            Loop

            ' As before, an uncaught or SOBRE_TRAMPA point at the iteration limit uses the
            ' last-iteration colour.
            If contador = Iteraciones AndAlso auxOrigenColorUltimaIteracion Then
                If CordTrapSimple.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return ColorUltimaIteracion
                End If
            End If

            If contador = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                Return paleta.DameColor(contador Mod paleta.Longitud)
            End If

            If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso contador > IteracionJ Then
                contador -= IteracionJ
            End If

            ' 0 is passed for lighting, and POTrapSimple carries the orbit point where the trap
            ' was first hit.
            Return DameColorTrampaMonocapa(CordTrapSimple, contador, DistanciaMinimaT, dif1, DiferenciaZ, 0, POTrapSimple, Iteraciones, Coloracion, ColorUltimaIteracion)

        Else
            ' This is the plainest path: no trap, no lighting, only the iteration, the optional
            ' distance minimum and the constant switch.
            Do While contador < Iteraciones AndAlso (ComplexPlugin.Norma(dif1) >= Tolerancia OrElse retrato_fase)
                DiferenciaZ = dif1

                Dim z_FE As Complex = Complex.Pow(z, ExponenteZ) - Complex.One
                zd1 = Complex.Pow(z, ExponenteZ - 1) * ExponenteZ
                zd2 = Complex.Pow(z, ExponenteZ - 2) * (ExponenteZ * (ExponenteZ - 1))

                FOrden2 = (z_FE * zd2) / (2 * Complex.Pow(zd1, 2))

                dif1 = ((z_FE / (2 * zd1)) *
                               (1 - FOrden2 + (1 + FOrden2) / (1 - (FOrden2 * (1 - FOrden2))))) * ConstanteR + C

                If ComplexPlugin.IsNotValid(dif1) Then
                    dif1 = Complex.Zero
                    Exit Do
                End If
                z -= dif1

                If auxUsarFormaDistancia Then
                    DistanciaMinimaT = Math.Min(DistanciaMinimaT, CompruebaTrampaMonocapa(z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                End If

                contador += 1
                If contador = IteracionJ Then
                    C = ConstanteJ
                End If
            Loop

            ' Points that used all iterations return the last-iteration colour directly when that
            ' option is on.
            If contador = Iteraciones AndAlso auxOrigenColorUltimaIteracion Then
                Return ColorUltimaIteracion
            End If

            If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso contador > IteracionJ Then
                contador -= IteracionJ
            End If

            ' The base colour depends on the adjusted count, the distance minimum and the last two
            ' steps.
            Return DameColorBase(contador, Iteraciones, Coloracion, DistanciaMinimaT, dif1, DiferenciaZ)


        End If
    End Function

End Class
