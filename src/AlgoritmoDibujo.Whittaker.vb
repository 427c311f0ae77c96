' Colours one pixel by running a root-finding iteration on z^n − 1, with n from
' Parametros.ExponenteDeZ, starting from the pixel point after rotation and a plane transform, and
' then turning the step count, the last step sizes and any orbit-trap data into a Color. WHITTAKER
' reads every setting from Parametros once and then takes one branch: differentiation lighting or
' none, crossed with a multiple, simple or no orbit trap. Each branch has its own copy of the loop
' and its own return. In differentiation mode two neighbouring points are iterated in lockstep
' with the main one, so DameLuzToleranciaDif can shade the pixel from their differences. The loop
' stops when the step drops below Tolerancia, when a step is flagged invalid, or when it reaches
' Iteraciones.
Imports System.Numerics
Imports FFExplorer.ComplexPlugin
Imports FFExplorer.Enumeraciones
Imports FFExplorer.PaletaColor
Imports FFExplorer.TrampaOrbital
Imports System.Drawing.Imaging
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Rebar
Imports System.Net.WebRequestMethods

Partial Friend Class AlgoritmoDibujo
    Implements IDisposable

#Region "Whittaker"

    ''' <summary>
    ''' Punto is the pixel's position in the complex plane. SaltoX and SaltoY are the offsets to the
    ''' neighbouring samples, and they are used only when ModoIluminacion is DIFERENCIACION. The
    ''' result is assigned through the function name. The differentiation branch and the trap
    ''' branches all end with Exit Function, so exactly one loop runs per call.
    ''' </summary>
    Friend Function WHITTAKER(Punto As Complex, SaltoX As Double, SaltoY As Double) As Color

        Dim Plano As TipoPlano = Parametros.Plano

        ' Returned when the orbit uses the full iteration count and auxOrigenColorUltimaIteracion
        ' is positive, subject to the capture conditions in the trap branches.
        Dim ColorIteracionSinRayo As Color = Parametros.ColorUltimaIteracion

        Dim TieneTransparencia As Boolean = Parametros.TrampaOrbital.TieneTransparencia

        ' When set, each loop keeps in auxDistanciaDif the smallest distance that
        ' CompruebaTrampaMonocapa reports in DISTANCIA use over the orbit.
        Dim auxUsarFormaDistancia As Boolean = Parametros.auxUsarFormaDistancia

        ' n may be any real number: Complex.Pow with a double exponent gives the principal-branch
        ' power, so a non-integer n still produces a step.
        Dim ExponenteDeZ As Double = Parametros.ExponenteDeZ

        Dim AlgoritmoColoracion As AlgoritmoColoracion = Parametros.Coloracion

        ' True only for RETRATO_FASE colouring. The OrElse in every loop test then ignores
        ' Tolerancia, so the orbit runs until Iteraciones or until a step is flagged invalid.
        Dim auxColExtAm As Boolean = Parametros.Coloracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE

        Dim Iteraciones As Integer = Parametros.Iteraciones

        Dim PaletaPrincipal As Paleta = Parametros.PaletaPrincipal

        Dim Rotacion As Double = Parametros.Rotacion

        Dim ModoIluminacion = Parametros.ModoIluminacion

        ' Each loop ends once Norma of the latest step falls below this value, unless RETRATO_FASE
        ' colouring is active.
        Dim Tolerancia As Double = Parametros.Tolerancia

        Dim TipoDeTrampa As TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa

        Dim ConstanteR As Complex = Parametros.ConstanteR

        'VARIABLES NECESARIAS
        Dim Iter As Integer = 0

        ' Starting value for the running minimum distances. With a 256-entry palette it is 255,
        ' and Math.Min can only lower it from there.
        Dim VarFuncionPrincipal As Double = PaletaPrincipal.Longitud - 1

        ' The point is rotated before the plane transform, and the SaltoX and SaltoY neighbours
        ' get the same two steps, so all three orbits start in the same frame.
        Dim auxZ As Complex = Rotar(Punto, Rotacion)

        ' DifP holds the latest main step. It starts at 1 rather than 0, so the first loop test
        ' does not see a zero step.
        Dim DifP As Complex = New Complex(1, 0)

        Dim DerivadaPrimeraDerivadaSegunda As Complex
        Dim PrimeraDerivadaSegunda As Complex
        Dim PrimeraDerivadaTercera As Complex

        Dim temp As Complex

        Dim auxDifP As Complex

        ' DifTempPunto keeps the step from the previous pass. It is copied before DifP is
        ' recomputed, so at exit it holds the second-last step while DifP holds the last, and both
        ' are passed to the colouring helpers.
        Dim DifTempPunto As Complex = New Complex(1, 0)

        Dim auxDifSaltoX As Complex
        Dim auxDifSaltoY As Complex
        Dim auxDifTempP1 As Complex
        Dim auxDifTempP2 As Complex
        Dim auxDifPM1 As Complex

        Dim DerivadaPrimeraSaltoX As Complex
        Dim DerivadaSegundaSaltoX As Complex
        Dim DerivadaPrimeraDerivadaSegundaSaltoX As Complex
        Dim temp1 As Complex

        Dim DerivadaPrimeraSaltoY As Complex
        Dim DerivadaSegundaSaltoY As Complex
        Dim DerivadaPrimeraDerivadaSegundaSaltoY As Complex
        Dim temp2 As Complex


        Dim Capturas As Capturas
        ' An X of -1 means the simple trap has not captured yet. The loops keep calling
        ' CompruebaTrampaMonocapa until it returns a point whose X is not -1.
        Dim PuntoTrampaSimple As PointF = New PointF(-1, 0)

        ' The orbit point that was current when the simple trap check last ran, which becomes the
        ' capturing point once PuntoTrampaSimple.X is no longer -1.
        Dim PuntoFinal As Complex = Complex.Zero

        'BUCLE PRINCIPAL
        'ITERA SOBRE LA FUNCION PRINCIPAL

        Dim auxDistanciaDif As Double = VarFuncionPrincipal
        ' Running minimum distances for the SaltoX and SaltoY neighbour orbits. They are updated
        ' only in differentiation mode.
        Dim auxDistanciaDifPM1 As Double = VarFuncionPrincipal
        Dim auxDistanciaDifPM2 As Double = VarFuncionPrincipal


        ' INVERSO maps z to 1/z, so 2i becomes −0.5i. MIRROR maps z to 1/z + z, so 2 becomes 2.5.
        If Plano = TipoPlano.INVERSO Then
            auxZ = Complex.Reciprocal(auxZ)
        ElseIf Plano = TipoPlano.MIRROR Then
            auxZ = Complex.Reciprocal(auxZ) + auxZ
        End If

#Region "Algoritmo Diferenciación"

        ' Differentiation lighting: three orbits advance together, and DameLuzToleranciaDif later
        ' compares the main point with its two neighbours.
        If ModoIluminacion = TipoIluminacionBase.DIFERENCIACION Then

            ' The neighbours are Punto shifted by SaltoX along the real axis and by SaltoY along
            ' the imaginary axis, both before rotation.
            auxDifSaltoX = Rotar(Punto + SaltoX, Rotacion)

            auxDifSaltoY = Rotar(Punto + New Complex(0, SaltoY), Rotacion)

            If Plano = TipoPlano.INVERSO Then
                auxDifSaltoX = Complex.Reciprocal(auxDifSaltoX)

                auxDifSaltoY = Complex.Reciprocal(auxDifSaltoY)
            ElseIf Plano = TipoPlano.MIRROR Then
                auxDifSaltoX = Complex.Reciprocal(auxDifSaltoX) + auxDifSaltoX

                auxDifSaltoY = Complex.Reciprocal(auxDifSaltoY) + auxDifSaltoY
            End If

            ' auxDifP and auxDifPM1 hold the neighbours' current steps, and auxDifTempP1 and
            ' auxDifTempP2 hold their previous ones, mirroring DifP and DifTempPunto for the main
            ' orbit.
            auxDifP = New Complex(1, 0)

            auxDifPM1 = New Complex(1, 0)


            auxDifTempP1 = New Complex(1, 0)

            auxDifTempP2 = New Complex(1, 0)

            ' A new Capturas that CompruebaTrampaMulticapa updates on every pass with the moved
            ' point and its iteration index.
            If TipoDeTrampa = TipoTrampa.MULTIPLE Then

                Capturas = New Capturas(-1)

#Region "BucleDif"

                ' Only the main step decides when to stop. The neighbour orbits take exactly as
                ' many steps as the main one, whatever their own step sizes.
                While Iter < Iteraciones AndAlso (Norma(DifP) >= Tolerancia OrElse auxColExtAm)

                    ' Distances are sampled before the step, so the starting point is counted and
                    ' the point reached by the final step is not.
                    If auxUsarFormaDistancia Then

                        auxDistanciaDif = Math.Min(auxDistanciaDif, CompruebaTrampaMonocapa(auxZ, UsoTrampa.DISTANCIA).X)

                        auxDistanciaDifPM1 = Math.Min(auxDistanciaDifPM1, CompruebaTrampaMonocapa(auxDifSaltoX, UsoTrampa.DISTANCIA).X)
                        auxDistanciaDifPM2 = Math.Min(auxDistanciaDifPM2, CompruebaTrampaMonocapa(auxDifSaltoY, UsoTrampa.DISTANCIA).X)
                    End If

                    ' The previous steps are saved before they are overwritten, because
                    ' DameLuzToleranciaDif receives both the previous and the final steps of all
                    ' three orbits.
                    DifTempPunto = DifP
                    auxDifTempP1 = auxDifP
                    auxDifTempP2 = auxDifPM1

                    ' The names do not follow the roles: DerivadaPrimeraDerivadaSegunda holds f',
                    ' PrimeraDerivadaTercera holds f'', and PrimeraDerivadaSegunda holds the ratio
                    ' L. At z = 0, f' is 0, which makes the division in the step non-finite.
                    temp = Complex.Pow(auxZ, ExponenteDeZ) - New Complex(1, 0)
                    DerivadaPrimeraDerivadaSegunda = Complex.Pow(auxZ, ExponenteDeZ - 1) * ExponenteDeZ
                    PrimeraDerivadaTercera = Complex.Pow(auxZ, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))
                    PrimeraDerivadaSegunda = temp * PrimeraDerivadaTercera / (2 * Complex.Pow(DerivadaPrimeraDerivadaSegunda, 2))
                    ' Step size is f/(2f') times a correction built from L =
                    ' f·(z^(n-2)·n·(n-1))/(2f'²), with f = z^n - 1 and f' = n·z^(n-1), then scaled
                    ' by ConstanteR. With n = 3 and z = 1, f is 0, so the step is 0 and the next
                    ' test ends the loop at that root.
                    DifP = temp / (2 * DerivadaPrimeraDerivadaSegunda) * (1 - PrimeraDerivadaSegunda + (1 + PrimeraDerivadaSegunda) / (1 - PrimeraDerivadaSegunda * (1 - PrimeraDerivadaSegunda))) * ConstanteR 'Principal

                    ' A flagged step is replaced by zero and ends the loop before Iter is
                    ' incremented. The point is therefore coloured as having stopped early rather
                    ' than as reaching Iteraciones, and the neighbour orbits skip this pass.
                    If IsNotValid(DifP) Then
                        DifP = New Complex(0, 0)
                        Exit While
                    Else
                        auxZ = auxZ - DifP
                    End If

                    ' The same step formula for the SaltoX neighbour; its step is subtracted
                    ' directly from the neighbour point.
                    temp1 = Complex.Pow(auxDifSaltoX, ExponenteDeZ) - New Complex(1, 0)
                    DerivadaPrimeraSaltoX = Complex.Pow(auxDifSaltoX, ExponenteDeZ - 1) * ExponenteDeZ
                    DerivadaSegundaSaltoX = Complex.Pow(auxDifSaltoX, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))
                    DerivadaPrimeraDerivadaSegundaSaltoX = temp1 * DerivadaSegundaSaltoX / (2 * Complex.Pow(DerivadaPrimeraSaltoX, 2))
                    auxDifP = temp1 / (2 * DerivadaPrimeraSaltoX) * (1 - DerivadaPrimeraDerivadaSegundaSaltoX + (1 + DerivadaPrimeraDerivadaSegundaSaltoX) / (1 - DerivadaPrimeraDerivadaSegundaSaltoX * (1 - DerivadaPrimeraDerivadaSegundaSaltoX))) * ConstanteR 'SaltoX
                    auxDifSaltoX = auxDifSaltoX - auxDifP

                    ' The same step formula for the SaltoY neighbour.
                    temp2 = Complex.Pow(auxDifSaltoY, ExponenteDeZ) - New Complex(1, 0)
                    DerivadaPrimeraSaltoY = Complex.Pow(auxDifSaltoY, ExponenteDeZ - 1) * ExponenteDeZ
                    DerivadaSegundaSaltoY = Complex.Pow(auxDifSaltoY, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))
                    DerivadaPrimeraDerivadaSegundaSaltoY = temp2 * DerivadaSegundaSaltoY / (2 * Complex.Pow(DerivadaPrimeraSaltoY, 2))
                    auxDifPM1 = temp2 / (2 * DerivadaPrimeraSaltoY) * (1 - DerivadaPrimeraDerivadaSegundaSaltoY + (1 + DerivadaPrimeraDerivadaSegundaSaltoY) / (1 - DerivadaPrimeraDerivadaSegundaSaltoY * (1 - DerivadaPrimeraDerivadaSegundaSaltoY))) * ConstanteR 'SaltoY
                    auxDifSaltoY = auxDifSaltoY - auxDifPM1

                    ' Called after the step, so the trap sees the moved point. Iter is the index
                    ' of the step just taken, counting from 0.
                    CompruebaTrampaMulticapa(auxZ, Iter, Capturas)

                    Iter += 1

                End While

                ' An exhausted orbit with auxOrigenColorUltimaIteracion positive gets the
                ' last-iteration colour when nothing was captured or when the SOBRE_TRAMPA
                ' position is chosen. Otherwise it falls through to the trap colouring.
                If Iter = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then

                    If Capturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then

                        WHITTAKER = ColorIteracionSinRayo

                        Exit Function

                    End If
                End If

                ' This test succeeds only when auxOrigenColorUltimaIteracion is not positive,
                ' because the case above already returned. The palette is then indexed by the
                ' count: 100 iterations with a 64-colour palette gives entry 36.
                If Iter = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then

                    WHITTAKER = PaletaPrincipal.DameColor(Iter Mod PaletaPrincipal.Longitud)

                    Exit Function
                Else

                    ' The lighting value from the three orbits goes into the multiple-trap
                    ' colouring, together with the final and previous main steps and the minimum
                    ' distance.
                    WHITTAKER = DameColorTrampaMulticapa(Capturas, Iter, auxDistanciaDif, DifP, DifTempPunto, DameLuzToleranciaDif(Iter, auxDistanciaDif, auxDistanciaDifPM1, auxDistanciaDifPM2, auxZ, auxDifSaltoX, auxDifSaltoY, DifTempPunto, auxDifTempP1, auxDifTempP2, Iteraciones), Iteraciones, AlgoritmoColoracion, ColorIteracionSinRayo)

                    Exit Function
                End If

#End Region

            ElseIf TipoDeTrampa = TipoTrampa.SIMPLE Then

#Region "BucleDifSimple"

                ' The same loop as the multiple-trap one, except that the trap is tested only
                ' until its first capture.
                While Iter < Iteraciones AndAlso (Norma(DifP) >= Tolerancia OrElse auxColExtAm)

                    If auxUsarFormaDistancia Then

                        auxDistanciaDif = Math.Min(auxDistanciaDif, CompruebaTrampaMonocapa(auxZ, UsoTrampa.DISTANCIA).X)

                        auxDistanciaDifPM1 = Math.Min(auxDistanciaDifPM1, CompruebaTrampaMonocapa(auxDifSaltoX, UsoTrampa.DISTANCIA).X)
                        auxDistanciaDifPM2 = Math.Min(auxDistanciaDifPM2, CompruebaTrampaMonocapa(auxDifSaltoY, UsoTrampa.DISTANCIA).X)
                    End If

                    DifTempPunto = DifP
                    auxDifTempP1 = auxDifP
                    auxDifTempP2 = auxDifPM1

                    temp = Complex.Pow(auxZ, ExponenteDeZ) - New Complex(1, 0)
                    DerivadaPrimeraDerivadaSegunda = Complex.Pow(auxZ, ExponenteDeZ - 1) * ExponenteDeZ
                    PrimeraDerivadaTercera = Complex.Pow(auxZ, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))
                    PrimeraDerivadaSegunda = temp * PrimeraDerivadaTercera / (2 * Complex.Pow(DerivadaPrimeraDerivadaSegunda, 2))
                    DifP = temp / (2 * DerivadaPrimeraDerivadaSegunda) * (1 - PrimeraDerivadaSegunda + (1 + PrimeraDerivadaSegunda) / (1 - PrimeraDerivadaSegunda * (1 - PrimeraDerivadaSegunda))) * ConstanteR 'Principal

                    If IsNotValid(DifP) Then
                        DifP = New Complex(0, 0)
                        Exit While
                    Else
                        auxZ = auxZ - DifP
                    End If

                    temp1 = Complex.Pow(auxDifSaltoX, ExponenteDeZ) - New Complex(1, 0)
                    DerivadaPrimeraSaltoX = Complex.Pow(auxDifSaltoX, ExponenteDeZ - 1) * ExponenteDeZ
                    DerivadaSegundaSaltoX = Complex.Pow(auxDifSaltoX, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))
                    DerivadaPrimeraDerivadaSegundaSaltoX = temp1 * DerivadaSegundaSaltoX / (2 * Complex.Pow(DerivadaPrimeraSaltoX, 2))
                    auxDifP = temp1 / (2 * DerivadaPrimeraSaltoX) * (1 - DerivadaPrimeraDerivadaSegundaSaltoX + (1 + DerivadaPrimeraDerivadaSegundaSaltoX) / (1 - DerivadaPrimeraDerivadaSegundaSaltoX * (1 - DerivadaPrimeraDerivadaSegundaSaltoX))) * ConstanteR 'SaltoX
                    auxDifSaltoX = auxDifSaltoX - auxDifP

                    temp2 = Complex.Pow(auxDifSaltoY, ExponenteDeZ) - New Complex(1, 0)
                    DerivadaPrimeraSaltoY = Complex.Pow(auxDifSaltoY, ExponenteDeZ - 1) * ExponenteDeZ
                    DerivadaSegundaSaltoY = Complex.Pow(auxDifSaltoY, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))
                    DerivadaPrimeraDerivadaSegundaSaltoY = temp2 * DerivadaSegundaSaltoY / (2 * Complex.Pow(DerivadaPrimeraSaltoY, 2))
                    auxDifPM1 = temp2 / (2 * DerivadaPrimeraSaltoY) * (1 - DerivadaPrimeraDerivadaSegundaSaltoY + (1 + DerivadaPrimeraDerivadaSegundaSaltoY) / (1 - DerivadaPrimeraDerivadaSegundaSaltoY * (1 - DerivadaPrimeraDerivadaSegundaSaltoY))) * ConstanteR 'SaltoY
                    auxDifSaltoY = auxDifSaltoY - auxDifPM1

                    ' Once X is no longer -1 this block is skipped, which freezes both the trap
                    ' point and PuntoFinal at the first capturing iteration.
                    If PuntoTrampaSimple.X = -1 Then

                        PuntoTrampaSimple = CompruebaTrampaMonocapa(auxZ, UsoTrampa.NORMAL)
                        PuntoFinal = auxZ

                    End If

                    Iter += 1

                End While

                ' Here, nothing captured means PuntoTrampaSimple.X is still -1.
                If Iter = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then

                    If PuntoTrampaSimple.X = -1 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then

                        WHITTAKER = ColorIteracionSinRayo

                        Exit Function

                    End If
                End If

                If Iter = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then

                    WHITTAKER = PaletaPrincipal.DameColor(Iter Mod PaletaPrincipal.Longitud)

                    Exit Function
                Else
                    ' PuntoFinal lets DameColorTrampaMonocapa use the orbit point at capture, not
                    ' the point where the loop stopped.
                    WHITTAKER = DameColorTrampaMonocapa(PuntoTrampaSimple, Iter, auxDistanciaDif, DifP, DifTempPunto, DameLuzToleranciaDif(Iter, auxDistanciaDif, auxDistanciaDifPM1, auxDistanciaDifPM2, auxZ, auxDifSaltoX, auxDifSaltoY, DifTempPunto, auxDifTempP1, auxDifTempP2, Iteraciones), PuntoFinal, Iteraciones, AlgoritmoColoracion, ColorIteracionSinRayo)

                    Exit Function
                End If

#End Region

            End If

            ' No orbit trap: the three orbits run as above, and only the base colour, lit by
            ' DameLuzToleranciaDif, is returned.
            While Iter < Iteraciones AndAlso (Norma(DifP) >= Tolerancia OrElse auxColExtAm)

                If auxUsarFormaDistancia Then

                    auxDistanciaDif = Math.Min(auxDistanciaDif, CompruebaTrampaMonocapa(auxZ, UsoTrampa.DISTANCIA).X)

                    auxDistanciaDifPM1 = Math.Min(auxDistanciaDifPM1, CompruebaTrampaMonocapa(auxDifSaltoX, UsoTrampa.DISTANCIA).X)
                    auxDistanciaDifPM2 = Math.Min(auxDistanciaDifPM2, CompruebaTrampaMonocapa(auxDifSaltoY, UsoTrampa.DISTANCIA).X)
                End If

                DifTempPunto = DifP
                auxDifTempP1 = auxDifP
                auxDifTempP2 = auxDifPM1

                temp = Complex.Pow(auxZ, ExponenteDeZ) - New Complex(1, 0)
                DerivadaPrimeraDerivadaSegunda = Complex.Pow(auxZ, ExponenteDeZ - 1) * ExponenteDeZ
                PrimeraDerivadaTercera = Complex.Pow(auxZ, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))
                PrimeraDerivadaSegunda = temp * PrimeraDerivadaTercera / (2 * Complex.Pow(DerivadaPrimeraDerivadaSegunda, 2))
                DifP = temp / (2 * DerivadaPrimeraDerivadaSegunda) * (1 - PrimeraDerivadaSegunda + (1 + PrimeraDerivadaSegunda) / (1 - PrimeraDerivadaSegunda * (1 - PrimeraDerivadaSegunda))) * ConstanteR 'Principal

                If IsNotValid(DifP) Then
                    DifP = New Complex(0, 0)
                    Exit While
                Else
                    auxZ = auxZ - DifP
                End If

                temp1 = Complex.Pow(auxDifSaltoX, ExponenteDeZ) - New Complex(1, 0)
                DerivadaPrimeraSaltoX = Complex.Pow(auxDifSaltoX, ExponenteDeZ - 1) * ExponenteDeZ
                DerivadaSegundaSaltoX = Complex.Pow(auxDifSaltoX, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))
                DerivadaPrimeraDerivadaSegundaSaltoX = temp1 * DerivadaSegundaSaltoX / (2 * Complex.Pow(DerivadaPrimeraSaltoX, 2))
                auxDifP = temp1 / (2 * DerivadaPrimeraSaltoX) * (1 - DerivadaPrimeraDerivadaSegundaSaltoX + (1 + DerivadaPrimeraDerivadaSegundaSaltoX) / (1 - DerivadaPrimeraDerivadaSegundaSaltoX * (1 - DerivadaPrimeraDerivadaSegundaSaltoX))) * ConstanteR 'SaltoX
                auxDifSaltoX = auxDifSaltoX - auxDifP

                temp2 = Complex.Pow(auxDifSaltoY, ExponenteDeZ) - New Complex(1, 0)
                DerivadaPrimeraSaltoY = Complex.Pow(auxDifSaltoY, ExponenteDeZ - 1) * ExponenteDeZ
                DerivadaSegundaSaltoY = Complex.Pow(auxDifSaltoY, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))
                DerivadaPrimeraDerivadaSegundaSaltoY = temp2 * DerivadaSegundaSaltoY / (2 * Complex.Pow(DerivadaPrimeraSaltoY, 2))
                auxDifPM1 = temp2 / (2 * DerivadaPrimeraSaltoY) * (1 - DerivadaPrimeraDerivadaSegundaSaltoY + (1 + DerivadaPrimeraDerivadaSegundaSaltoY) / (1 - DerivadaPrimeraDerivadaSegundaSaltoY * (1 - DerivadaPrimeraDerivadaSegundaSaltoY))) * ConstanteR 'SaltoY
                auxDifSaltoY = auxDifSaltoY - auxDifPM1

                Iter += 1
            End While

            ' Without a trap there is no capture test, so any exhausted orbit with
            ' auxOrigenColorUltimaIteracion positive takes the last-iteration colour.
            If Iter = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then

                WHITTAKER = ColorIteracionSinRayo

            Else

                ' DameColorBase builds the colour from the count, the minimum distance and the
                ' last two main steps. IluminaColor then applies the neighbour-based lighting.
                WHITTAKER = IluminaColor(DameColorBase(Iter, Iteraciones, AlgoritmoColoracion, auxDistanciaDif, DifP, DifTempPunto), DameLuzToleranciaDif(Iter, auxDistanciaDif, auxDistanciaDifPM1, auxDistanciaDifPM2, auxZ, auxDifSaltoX, auxDifSaltoY, DifTempPunto, auxDifTempP1, auxDifTempP2, Iteraciones))

            End If

            Exit Function

        ElseIf TipoDeTrampa = TipoTrampa.MULTIPLE Then

            ' The same trap handling as in the differentiation branch, but without neighbour
            ' orbits.
            Capturas = New Capturas(-1)

#Region "Bucle"

            ' Only the main orbit is iterated here, so no neighbour distances or steps are kept.
            While Iter < Iteraciones AndAlso (Norma(DifP) >= Tolerancia OrElse auxColExtAm)

                If auxUsarFormaDistancia Then

                    auxDistanciaDif = Math.Min(auxDistanciaDif, CompruebaTrampaMonocapa(auxZ, UsoTrampa.DISTANCIA).X)

                End If

                DifTempPunto = DifP

                temp = Complex.Pow(auxZ, ExponenteDeZ) - New Complex(1, 0)
                DerivadaPrimeraDerivadaSegunda = Complex.Pow(auxZ, ExponenteDeZ - 1) * ExponenteDeZ
                PrimeraDerivadaTercera = Complex.Pow(auxZ, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))
                PrimeraDerivadaSegunda = temp * PrimeraDerivadaTercera / (2 * Complex.Pow(DerivadaPrimeraDerivadaSegunda, 2))
                DifP = temp / (2 * DerivadaPrimeraDerivadaSegunda) * (1 - PrimeraDerivadaSegunda + (1 + PrimeraDerivadaSegunda) / (1 - PrimeraDerivadaSegunda * (1 - PrimeraDerivadaSegunda))) * ConstanteR 'Principal

                If IsNotValid(DifP) Then
                    DifP = New Complex(0, 0)
                    Exit While
                Else
                    auxZ = auxZ - DifP
                End If

                CompruebaTrampaMulticapa(auxZ, Iter, Capturas)

                Iter += 1

            End While

            If Iter = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then

                If Capturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then

                    WHITTAKER = ColorIteracionSinRayo

                    Exit Function

                End If
            End If

            If Iter = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then

                WHITTAKER = PaletaPrincipal.DameColor(Iter Mod PaletaPrincipal.Longitud)

                Exit Function
            Else

                ' Passes 0 as the lighting value, since this branch runs no neighbour orbits.
                WHITTAKER = DameColorTrampaMulticapa(Capturas, Iter, auxDistanciaDif, DifP, DifTempPunto, 0, Iteraciones, AlgoritmoColoracion, ColorIteracionSinRayo)

                Exit Function
            End If

#End Region

        ElseIf TipoDeTrampa = TipoTrampa.SIMPLE Then

#Region "BucleSimple"

            ' The simple-trap loop without neighbours, freezing the trap point at its first
            ' capture as in the differentiation version.
            While Iter < Iteraciones AndAlso (Norma(DifP) >= Tolerancia OrElse auxColExtAm)

                If auxUsarFormaDistancia Then

                    auxDistanciaDif = Math.Min(auxDistanciaDif, CompruebaTrampaMonocapa(auxZ, UsoTrampa.DISTANCIA).X)

                End If

                DifTempPunto = DifP

                temp = Complex.Pow(auxZ, ExponenteDeZ) - New Complex(1, 0)
                DerivadaPrimeraDerivadaSegunda = Complex.Pow(auxZ, ExponenteDeZ - 1) * ExponenteDeZ
                PrimeraDerivadaTercera = Complex.Pow(auxZ, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))
                PrimeraDerivadaSegunda = temp * PrimeraDerivadaTercera / (2 * Complex.Pow(DerivadaPrimeraDerivadaSegunda, 2))
                DifP = temp / (2 * DerivadaPrimeraDerivadaSegunda) * (1 - PrimeraDerivadaSegunda + (1 + PrimeraDerivadaSegunda) / (1 - PrimeraDerivadaSegunda * (1 - PrimeraDerivadaSegunda))) * ConstanteR 'Principal

                If IsNotValid(DifP) Then
                    DifP = New Complex(0, 0)
                    Exit While
                Else
                    auxZ = auxZ - DifP
                End If

                If PuntoTrampaSimple.X = -1 Then

                    PuntoTrampaSimple = CompruebaTrampaMonocapa(auxZ, UsoTrampa.NORMAL)
                    PuntoFinal = auxZ

                End If

                Iter += 1

            End While

            If Iter = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then

                If PuntoTrampaSimple.X = -1 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then

                    WHITTAKER = ColorIteracionSinRayo

                    Exit Function

                End If
            End If

            If Iter = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then

                WHITTAKER = PaletaPrincipal.DameColor(Iter Mod PaletaPrincipal.Longitud)

                Exit Function
            Else
                ' Passes 0 as the lighting value, since no neighbour orbits are run here.
                WHITTAKER = DameColorTrampaMonocapa(PuntoTrampaSimple, Iter, auxDistanciaDif, DifP, DifTempPunto, 0, PuntoFinal, Iteraciones, AlgoritmoColoracion, ColorIteracionSinRayo)

                Exit Function
            End If

#End Region

        End If

#End Region

        ' Reached only without differentiation lighting and with a trap type other than MULTIPLE
        ' or SIMPLE. This plain loop tracks only the step, the previous step and the optional
        ' distance.
        While Iter < Iteraciones AndAlso (Norma(DifP) >= Tolerancia OrElse auxColExtAm)

            If auxUsarFormaDistancia Then

                auxDistanciaDif = Math.Min(auxDistanciaDif, CompruebaTrampaMonocapa(auxZ, UsoTrampa.DISTANCIA).X)

            End If

            DifTempPunto = DifP

            temp = Complex.Pow(auxZ, ExponenteDeZ) - New Complex(1, 0)
            DerivadaPrimeraDerivadaSegunda = Complex.Pow(auxZ, ExponenteDeZ - 1) * ExponenteDeZ
            PrimeraDerivadaTercera = Complex.Pow(auxZ, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))
            PrimeraDerivadaSegunda = temp * PrimeraDerivadaTercera / (2 * Complex.Pow(DerivadaPrimeraDerivadaSegunda, 2))
            DifP = temp / (2 * DerivadaPrimeraDerivadaSegunda) * (1 - PrimeraDerivadaSegunda + (1 + PrimeraDerivadaSegunda) / (1 - PrimeraDerivadaSegunda * (1 - PrimeraDerivadaSegunda))) * ConstanteR 'Principal

            If IsNotValid(DifP) Then
                DifP = New Complex(0, 0)
                Exit While
            Else
                auxZ = auxZ - DifP
            End If

            Iter += 1

        End While

        ' If the loop ran to Iteraciones and auxOrigenColorUltimaIteracion is positive, the
        ' last-iteration colour is returned unlit.
        If Iter = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then

            WHITTAKER = ColorIteracionSinRayo

        Else

            ' Otherwise the unlit base colour is built from the count, the minimum distance and
            ' the last two steps. An orbit stopped by a flagged step reaches here with DifP set to
            ' zero.
            WHITTAKER = DameColorBase(Iter, Iteraciones, AlgoritmoColoracion, auxDistanciaDif, DifP, DifTempPunto)

        End If

    End Function

#End Region

End Class
