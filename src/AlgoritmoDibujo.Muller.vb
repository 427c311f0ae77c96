' Colours one pixel of a fractal by running Muller's root-finding method on z^ExponenteDeZ - 1,
' starting from the pixel's point with two earlier points fixed near zero. The single function
' reads its settings from Parametros, rotates the point and can remap it to an inverse or mirror
' plane. It then picks one of six loops by two switches: whether lighting uses differentiation,
' which also iterates two neighbour orbits offset by SaltoX and SaltoY, and whether orbit traps
' are multilayer, single or off. Each loop stops at the iteration cap, or when a step falls below
' the tolerance unless phase-portrait colouring is chosen. The iteration count, the smallest trap
' distance, the last two steps and any trap captures then go to the class's shared colouring and
' lighting helpers.
Imports System.Numerics

Partial Friend Class AlgoritmoDibujo
	Implements IDisposable

#Region "Declaraciones"

    'ULTIMA ITERACION

#End Region

#Region "Muller"

  '***************************************************************************************
  '	DibujarMuller - Muller
  '	VERSIONES:
  '		* 06/07/07 --> Primera revisión
  '		* 10/01/14 --> Nuevos mods, soporte perturbación y julias
  '		* 09/06/17 --> Nuevos planos, trampas y efecto ultimo punto
  '	PRECONDICIONES: Ninguna
  '	ENTRADAS:
  '		Punto --> El punto a iterar
  '		SaltoX --> Las derivadas necesarias para iluminación
  '		SaltoY
  '	POSTCONDICIONES: Ninguna
  '	DEVUELVE: El color del punto (Color)
  '***************************************************************************************
  Friend Function MULLER(Punto As Complex, SaltoX As Double, SaltoY As Double) As Color
    ' Set only by the no-trap branches and the final trap-colour calls; every other exit returns
    ' straight from inside the With block.
    Dim auxColorMULLER As Color

    ' Settings are read into locals once here, so the loops below do not go back to Parametros on
    ' each pass.
    With Me.Parametros
      'Obtener constantes ajuste fractal
      'Obtener constantes ajuste planos
      Dim auxPlano = .Plano
      'Obtener constantes ajuste iluminacion
      Dim auxColorUltimaIteracion As Color = .ColorUltimaIteracion
      Dim auxUsarColorUltimaIteracion As Boolean = .TrampaOrbital.TieneTransparencia
      ' When set, every iteration passes the current point to the distance trap, as do both
      ' neighbour points in lighting mode, and keeps the smallest X returned in TopeMinPOB and its
      ' two companions.
      Dim auxAltaCalidad As Boolean = .auxUsarFormaDistancia
      'Obtener constantes adicionales
      Dim auxExponenteZ As Double = .ExponenteDeZ
      Dim auxAlgoritmoColoracion As Enumeraciones.AlgoritmoColoracion = .Coloracion
      ' In phase-portrait mode every loop condition ignores the tolerance test, so the loop runs
      ' to the iteration cap unless a step turns invalid and forces an early exit.
      Dim auxRetrato As Boolean = (auxAlgoritmoColoracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE)
      Dim auxNumeroIteraciones As Integer = .Iteraciones
      ' Its length sets the starting value of TopeMinPOB and the modulus used for the over-trap
      ' palette colour at the end.
      Dim auxPaletaPrincipal As PaletaColor.Paleta = .PaletaPrincipal
      Dim auxRotacion As Double = .Rotacion
      ' Only DIFERENCIACION selects the branches that also iterate neighbour orbits for lighting;
      ' every other mode takes the plain branches further down.
      Dim auxModoIluminacion As Enumeraciones.TipoIluminacionBase = .ModoIluminacion
      ' A step whose Norma drops below this value ends iteration; the loop body never runs if
      ' Norma of the initial step of one is already below it.
      Dim auxTolerancia As Double = .Tolerancia
      ' MULTIPLE and SIMPLE each select a trap loop; any other value runs the loop without traps.
      Dim auxTipoTrampa As Enumeraciones.TipoTrampa = .TrampaOrbital.TipoDeTrampa
      ' Relaxation factor that multiplies every Muller step: at 1 the update is plain Muller, and
      ' at 0.5 each move is half as long.
      Dim auxConstanteR As Complex = .ConstanteR
      'Declaraciones fractal
      Dim N As Integer = 0
      ' Starts at the highest palette index and can only shrink through Math.Min against
      ' distance-trap results; with a 64-colour palette it starts at 63.
      Dim TopeMinPOB As Double = (auxPaletaPrincipal.Longitud - 1)

      'Aplico la rotacion inicial
      Dim Zn As Complex = ComplexPlugin.Rotar(Punto, auxRotacion)

      ' Muller's method needs three points. The current Zn is paired with two fixed previous
      ' points near the origin, 1e-10 and 1e-9, whose difference of -9e-10 is the divisor of the
      ' first ratio.
      Dim InicioIteracion As Complex = New Complex(1.0E-10, 0)
      ' If Zn is 1 at the start, the first ratio Z1 is (1 - 1e-10) / -9e-10, which is about
      ' -1.1e9.
      Dim InicioDivision As Complex = New Complex(1.0E-9, 0)
      ' Holds the latest step. It starts at one so that the first loop test can pass, and it is
      ' what Diferencial_iL carries into colouring if the loop runs only once.
      Dim Diferencial As Complex = New Complex(1, 0)

      'Variables locales Muller
      Dim Z1, Z2, Z4, ZpElevadoZ, ZpElevadoZ_1, ZpElevadoZ_2, Rs, R1, R2, Raiz As Complex
      ' Receives the step before the newest one, copied at the top of each pass, so colouring gets
      ' both the final step and the one before it.
      Dim Diferencial_iL As Complex = New Complex(1, 0)

      'Cambio las coordenadas dependiendo del tipo de plano
      If (auxPlano = Enumeraciones.TipoPlano.INVERSO) Then
        ' Inverse plane: iteration starts from 1/z of the rotated point.
        Zn = Complex.Reciprocal(Zn)
      ElseIf (auxPlano = Enumeraciones.TipoPlano.MIRROR) Then
        ' Mirror plane: iteration starts from z + 1/z, so a rotated point of 2 starts at 2.5.
        Zn = Complex.Reciprocal(Zn) + Zn
      End If

      'Comprobar trampas monocapas y multicapas
      If (auxModoIluminacion = Enumeraciones.TipoIluminacionBase.DIFERENCIACION) Then
        '*******************************************************
        ' ITERACION DE MULLER CON DIFERENCIACION
        '*******************************************************

        'Aplicar rotacion a los puntos y sus derivadas si hay iluminacion
        Dim Punto_i As Complex = ComplexPlugin.Rotar(Punto + SaltoX, auxRotacion)
        ' Y neighbour: the pixel shifted by SaltoY along the imaginary axis, rotated like Zn;
        ' Punto_i is the X neighbour shifted by SaltoX along the real axis.
        Dim Punto_iL1 As Complex = ComplexPlugin.Rotar(Punto + New Complex(0, SaltoY), auxRotacion)
        ' Each neighbour orbit gets its own pair of previous points built from the same 1e-10 and
        ' 1e-9 seeds plus the same offset: L2 and L4 belong to the X neighbour, L3 and L5 to the Y
        ' neighbour.
        Dim Punto_iL2 As Complex = ComplexPlugin.Rotar(InicioIteracion + SaltoX, auxRotacion)
        Dim Punto_iL3 As Complex = ComplexPlugin.Rotar(InicioIteracion + New Complex(0, SaltoY), auxRotacion)
        Dim Punto_iL4 As Complex = ComplexPlugin.Rotar(InicioDivision + SaltoX, auxRotacion)
        Dim Punto_iL5 As Complex = ComplexPlugin.Rotar(InicioDivision + New Complex(0, SaltoY), auxRotacion)

        ' The neighbour points and their previous points get the same plane remapping as Zn, so
        ' all three orbits are iterated in the same coordinates.
        If (auxPlano = Enumeraciones.TipoPlano.INVERSO) Then
          Punto_i = Complex.Reciprocal(Punto_i)
          Punto_iL1 = Complex.Reciprocal(Punto_iL1)
          Punto_iL2 = Complex.Reciprocal(Punto_iL2)
          Punto_iL3 = Complex.Reciprocal(Punto_iL3)
          Punto_iL4 = Complex.Reciprocal(Punto_iL4)
          Punto_iL5 = Complex.Reciprocal(Punto_iL5)
        ElseIf (auxPlano = Enumeraciones.TipoPlano.MIRROR) Then
          Punto_i = Complex.Reciprocal(Punto_i) + Punto_i
          Punto_iL1 = Complex.Reciprocal(Punto_iL1) + Punto_iL1
          Punto_iL2 = Complex.Reciprocal(Punto_iL2) + Punto_iL2
          Punto_iL3 = Complex.Reciprocal(Punto_iL3) + Punto_iL3
          Punto_iL4 = Complex.Reciprocal(Punto_iL4) + Punto_iL4
          Punto_iL5 = Complex.Reciprocal(Punto_iL5) + Punto_iL5
        End If

        ' Current steps of the X and Y neighbour orbits; they start at one, as Diferencial does.
        Dim DiferencialL As Complex = New Complex(1, 0)
        Dim DiferencialL2 As Complex = New Complex(1, 0)

        'Variables locales de los puntos de iluminacion
        Dim Z6, Z7, Z9, Z11, Z12, Z14 As Complex
        Dim ZpElevadoZxL, ZpElevadoZxL_1, ZpElevadoZxL_2, ZpElevadoZxL2, ZpElevadoZxL2_1, ZpElevadoZxL2_2 As Complex
        Dim Raiz1L1, RsL1, R1L1, R2L1 As Complex
        Dim Raiz1L2, RsL2, R1L2, R2L2 As Complex

        ' Steps from the pass before the last one for both neighbours, handed to
        ' DameLuzToleranciaDif together with Diferencial_iL to build the light.
        Dim DiferencialL_iL As Complex = New Complex(1, 0)
        Dim DiferencialL2_iL As Complex = New Complex(1, 0)

        ' Smallest distance-trap values seen by the X and Y neighbour orbits, seeded with the same
        ' palette bound as TopeMinPOB.
        Dim profundidadAux As Double = TopeMinPOB
        Dim profundidad_i As Double = TopeMinPOB

        ' Multilayer branch: a Capturas record built with -1 collects the captures along the orbit
        ' of Zn; the neighbour orbits are never trap-tested here.
        If (auxTipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE) Then
          'Trampas multicapa activadas
          Dim auxCapturas As New TrampaOrbital.Capturas(-1)

          ' Runs while N is under the cap and the last step is at least the tolerance, or always
          ' in phase-portrait mode. N ends equal to the cap only when the limit, and not
          ' convergence or an invalid step, stopped the loop.
          While ((N < auxNumeroIteraciones) AndAlso ((ComplexPlugin.Norma(Diferencial) >= auxTolerancia) OrElse auxRetrato))

            'TRAMPAS DISTANCIA
            If (auxAltaCalidad) Then
              ' Distance traps are sampled before the step, so the starting point counts towards
              ' the minimum and the final point does not.
              TopeMinPOB = Math.Min(TopeMinPOB, CompruebaTrampaMonocapa(Zn, Enumeraciones.UsoTrampa.DISTANCIA).X)
              profundidadAux = Math.Min(profundidadAux, CompruebaTrampaMonocapa(Punto_i, Enumeraciones.UsoTrampa.DISTANCIA).X)
              profundidad_i = Math.Min(profundidad_i, CompruebaTrampaMonocapa(Punto_iL1, Enumeraciones.UsoTrampa.DISTANCIA).X)
            End If

            'Guardo el valor y derivadas actual
            Diferencial_iL = Diferencial
            DiferencialL_iL = DiferencialL
            DiferencialL2_iL = DiferencialL2

            'Variables locales Muller
            ZpElevadoZ = Complex.Pow(Zn, auxExponenteZ) - Complex.One
            ' f is evaluated at the current point and the two previous ones, with f(z) =
            ' z^ExponenteDeZ - 1; with exponent 3 its roots are the three cube roots of unity.
            ZpElevadoZ_1 = Complex.Pow(InicioIteracion, auxExponenteZ) - Complex.One
            ZpElevadoZ_2 = Complex.Pow(InicioDivision, auxExponenteZ) - Complex.One
            ' Z1 is the ratio q of the newest gap between points to the one before it: points 3, 2
            ' and 0 give q = (3-2)/(2-0) = 0.5. The divisor is zero if the two previous points
            ' coincide.
            Z1 = (Zn - InicioIteracion) / (InicioIteracion - InicioDivision)
            ' Z2, Z3 and Z4 are the A, B and C coefficients of the quadratic through the three f
            ' values, written in terms of q.
            Z2 = Z1 * ZpElevadoZ - Z1 * (Z1 + 1) * ZpElevadoZ_1 + Complex.Pow(Z1, 2) * ZpElevadoZ_2
            Dim Z3 As Complex = (1 + Z1 * 2) * ZpElevadoZ - Complex.Pow(1 + Z1, 2) * ZpElevadoZ_1 + Complex.Pow(Z1, 2) * ZpElevadoZ_2
            Z4 = (1 + Z1) * ZpElevadoZ
            ' Square root of B^2 - 4AC, taken with the complex Sqrt so that a negative real
            ' discriminant still gives a value.
            Raiz = Complex.Sqrt(Complex.Pow(Z3, 2) - Z2 * Z4 * 4)
            R1 = Z3 + Raiz
            R2 = Z3 - Raiz

            'Me quedo con la raiz de mayor módulo
            If (ComplexPlugin.Norma(R1) >= ComplexPlugin.Norma(R2)) Then
              Rs = R1
            Else
              Rs = R2
            End If

            'Cálculo del weight
            Diferencial = (Zn - InicioIteracion) * (Z4 * 2 / Rs) * auxConstanteR
            ' The step is (Zn - previous point) * 2C / chosen divisor * ConstanteR; a gap of 1, C
            ' = 2 and divisor 4 give a step of 1 when R is 1. An invalid step is zeroed and ends
            ' the loop before N is incremented, so N stays below the cap and colouring sees a zero
            ' final step.
            If (ComplexPlugin.IsNotValid(Diferencial)) Then
              Diferencial = Complex.Zero
              Exit While
            End If

            'Asigno Z(n+2) --> Z(n+1), Z(n+1) --> Z(n), Z(n) --> Z(n)
            InicioDivision = InicioIteracion
            ' InicioDivision has already taken the old middle point, so only now can
            ' InicioIteracion take Zn before Zn moves by the step; any other order would lose one
            ' of the three points.
            InicioIteracion = Zn
            Zn = Zn - Diferencial

            '*******************************************************
            ' ITERACION DE MULLER CON DIFERENCIACION PARA EL ILUMINADO Y DISTANCIA
            '*******************************************************

            'Primer punto
            ZpElevadoZxL = Complex.Pow(Punto_i, auxExponenteZ) - Complex.One
            ' The X-neighbour orbit repeats the same Muller update on Punto_i with its own two
            ' previous points. It advances in step with Zn and stops whenever the loop for Zn
            ' stops, whatever its own step size.
            ZpElevadoZxL_1 = Complex.Pow(Punto_iL2, auxExponenteZ) - Complex.One
            ZpElevadoZxL_2 = Complex.Pow(Punto_iL4, auxExponenteZ) - Complex.One
            ' Ratio q for the X neighbour, built from its own gaps, so its quadratic is
            ' independent of the one for Zn.
            Z6 = (Punto_i - Punto_iL2) / (Punto_iL2 - Punto_iL4)
            Z7 = Z6 * ZpElevadoZxL - Z6 * (Z6 + 1) * ZpElevadoZxL_1 + Complex.Pow(Z6, 2) * ZpElevadoZxL_2
            Dim Z8 As Complex = (1 + Z6 * 2) * ZpElevadoZxL - Complex.Pow(1 + Z6, 2) * ZpElevadoZxL_1 + Complex.Pow(Z6, 2) * ZpElevadoZxL_2
            Z9 = (1 + Z6) * ZpElevadoZxL
            Raiz1L1 = Complex.Sqrt(Complex.Pow(Z8, 2) - Z7 * Z9 * 4)
            R1L1 = Z8 + Raiz1L1
            R2L1 = Z8 - Raiz1L1

            'Me quedo con la raiz de mayor módulo
            If (ComplexPlugin.Norma(R1L1) >= ComplexPlugin.Norma(R2L1)) Then
              RsL1 = R1L1
            Else
              RsL1 = R2L1
            End If

            'Cálculo del weight
            DiferencialL = (Punto_i - Punto_iL2) * (Z9 * 2 / RsL1) * auxConstanteR

            'Asigno Z(n+2) --> Z(n+1), Z(n+1) --> Z(n), Z(n) --> Z(n)
            Punto_iL4 = Punto_iL2
            ' The same three-point shift as for Zn, oldest point first.
            Punto_iL2 = Punto_i
            Punto_i = Punto_i - DiferencialL

            'Segundo punto
            ZpElevadoZxL2 = Complex.Pow(Punto_iL1, auxExponenteZ) - Complex.One
            ' Y-neighbour orbit: the same update on Punto_iL1, with Punto_iL3 and Punto_iL5 as its
            ' previous points.
            ZpElevadoZxL2_1 = Complex.Pow(Punto_iL3, auxExponenteZ) - Complex.One
            ZpElevadoZxL2_2 = Complex.Pow(Punto_iL5, auxExponenteZ) - Complex.One
            Z11 = (Punto_iL1 - Punto_iL3) / (Punto_iL3 - Punto_iL5)
            Z12 = Z11 * ZpElevadoZxL2 - Z11 * (Z11 + 1) * ZpElevadoZxL2_1 + Complex.Pow(Z11, 2) * ZpElevadoZxL2_2
            Dim Z13 As Complex = (1 + Z11 * 2) * ZpElevadoZxL2 - Complex.Pow(1 + Z11, 2) * ZpElevadoZxL2_1 + Complex.Pow(Z11, 2) * ZpElevadoZxL2_2
            Z14 = (1 + Z11) * ZpElevadoZxL2
            Raiz1L2 = Complex.Sqrt(Complex.Pow(Z13, 2) - Z12 * Z14 * 4)
            R1L2 = Z13 + Raiz1L2
            R2L2 = Z13 - Raiz1L2

            'Me quedo con la raiz de mayor módulo
            If (ComplexPlugin.Norma(R1L2) >= ComplexPlugin.Norma(R2L2)) Then
              RsL2 = R1L2
            Else
              RsL2 = R2L2
            End If

            'Cálculo del weight
            DiferencialL2 = (Punto_iL1 - Punto_iL3) * (Z14 * 2 / RsL2) * auxConstanteR

            'Asigno Z(n+2) --> Z(n+1), Z(n+1) --> Z(n), Z(n) --> Z(n)
            Punto_iL5 = Punto_iL3
            ' Shifted oldest first, as for the other two orbits.
            Punto_iL3 = Punto_iL1
            Punto_iL1 = Punto_iL1 - DiferencialL2

            'Compruebo trampas multicapas (BUCLES EXTERIORES)
            CompruebaTrampaMulticapa(Zn, N, auxCapturas)

            ' N is counted after the step, so a loop that converges on its k-th pass leaves N = k.
            N += 1
          End While

          'Pintado detalle última iteración
          If ((N = auxNumeroIteraciones) AndAlso (auxOrigenColorUltimaIteracion > 0)) AndAlso ((auxCapturas.NumeroCapturas = 0) OrElse (auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA)) Then
            ' Reached only when the cap was hit, auxOrigenColorUltimaIteracion is positive, and
            ' either no trap captured the orbit or the last-iteration colour is set to lie over
            ' traps.
            Return auxColorUltimaIteracion
          Else
            If ((N = auxNumeroIteraciones) AndAlso (auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA)) Then
              ' The cap was hit with over-trap placement, but auxOrigenColorUltimaIteracion is not
              ' positive: the palette colour at N Mod Longitud is used, so 100 iterations on a
              ' 64-colour palette give index 36.
              Return auxPaletaPrincipal.DameColor(N Mod auxPaletaPrincipal.Longitud)
            Else
              'Devolver color
              auxColorMULLER = DameColorTrampaMulticapa(auxCapturas, N, TopeMinPOB, Diferencial, Diferencial_iL, DameLuzToleranciaDif(N, TopeMinPOB, profundidadAux, profundidad_i, Zn, Punto_i, Punto_iL1, Diferencial_iL, DiferencialL_iL, DiferencialL2_iL, auxNumeroIteraciones), auxNumeroIteraciones, auxAlgoritmoColoracion, auxColorUltimaIteracion)
            End If
          End If
        ElseIf (auxTipoTrampa = Enumeraciones.TipoTrampa.SIMPLE) Then
          'Trampas multicapa desactivadas
          Dim auxTrampaNoCapturada As New PointF(-1, 0)
          ' Position of Zn when the single trap first reports a capture; until then it follows the
          ' most recently checked Zn.
          Dim Punto_iTrampaNoCapturada As Complex

          ' Same stopping rule as the multilayer loop; the body differs only in the trap test at
          ' its end.
          While ((N < auxNumeroIteraciones) AndAlso ((ComplexPlugin.Norma(Diferencial) >= auxTolerancia) OrElse auxRetrato))

            'TRAMPAS DISTANCIA
            If (auxAltaCalidad) Then
              ' The minimum is sampled at the top of the pass, the same as in the multilayer loop.
              TopeMinPOB = Math.Min(TopeMinPOB, CompruebaTrampaMonocapa(Zn, Enumeraciones.UsoTrampa.DISTANCIA).X)
              profundidadAux = Math.Min(profundidadAux, CompruebaTrampaMonocapa(Punto_i, Enumeraciones.UsoTrampa.DISTANCIA).X)
              profundidad_i = Math.Min(profundidad_i, CompruebaTrampaMonocapa(Punto_iL1, Enumeraciones.UsoTrampa.DISTANCIA).X)
            End If

            'Guardo el valor y derivadas actual
            Diferencial_iL = Diferencial
            DiferencialL_iL = DiferencialL
            DiferencialL2_iL = DiferencialL2

            'Variables locales Muller
            ZpElevadoZ = Complex.Pow(Zn, auxExponenteZ) - Complex.One
            ZpElevadoZ_1 = Complex.Pow(InicioIteracion, auxExponenteZ) - Complex.One
            ZpElevadoZ_2 = Complex.Pow(InicioDivision, auxExponenteZ) - Complex.One
            ' If InicioIteracion equals InicioDivision, this divisor is zero.
            Z1 = (Zn - InicioIteracion) / (InicioIteracion - InicioDivision)
            Z2 = Z1 * ZpElevadoZ - Z1 * (Z1 + 1) * ZpElevadoZ_1 + Complex.Pow(Z1, 2) * ZpElevadoZ_2
            Dim Z3 As Complex = (1 + Z1 * 2) * ZpElevadoZ - Complex.Pow(1 + Z1, 2) * ZpElevadoZ_1 + Complex.Pow(Z1, 2) * ZpElevadoZ_2
            Z4 = (1 + Z1) * ZpElevadoZ
            Raiz = Complex.Sqrt(Complex.Pow(Z3, 2) - Z2 * Z4 * 4)
            R1 = Z3 + Raiz
            R2 = Z3 - Raiz

            'Me quedo con la raiz de mayor módulo
            If (ComplexPlugin.Norma(R1) >= ComplexPlugin.Norma(R2)) Then
              Rs = R1
            Else
              Rs = R2
            End If

            'Cálculo del weight
            Diferencial = (Zn - InicioIteracion) * (Z4 * 2 / Rs) * auxConstanteR
            ' This exit leaves Punto_i and Punto_iL1 as they stood after the previous pass,
            ' because the neighbour updates come after this check.
            If (ComplexPlugin.IsNotValid(Diferencial)) Then
              Diferencial = Complex.Zero
              Exit While
            End If

            'Asigno Z(n+2) --> Z(n+1), Z(n+1) --> Z(n), Z(n) --> Z(n)
            InicioDivision = InicioIteracion
            InicioIteracion = Zn
            ' Zn moves only after both previous points have been shifted.
            Zn = Zn - Diferencial

            '*******************************************************
            ' ITERACION DE MULLER CON DIFERENCIACION PARA EL ILUMINADO Y DISTANCIA
            '*******************************************************

            'Primer punto
            ZpElevadoZxL = Complex.Pow(Punto_i, auxExponenteZ) - Complex.One
            ZpElevadoZxL_1 = Complex.Pow(Punto_iL2, auxExponenteZ) - Complex.One
            ZpElevadoZxL_2 = Complex.Pow(Punto_iL4, auxExponenteZ) - Complex.One
            Z6 = (Punto_i - Punto_iL2) / (Punto_iL2 - Punto_iL4)
            Z7 = Z6 * ZpElevadoZxL - Z6 * (Z6 + 1) * ZpElevadoZxL_1 + Complex.Pow(Z6, 2) * ZpElevadoZxL_2
            Dim Z8 As Complex = (1 + Z6 * 2) * ZpElevadoZxL - Complex.Pow(1 + Z6, 2) * ZpElevadoZxL_1 + Complex.Pow(Z6, 2) * ZpElevadoZxL_2
            Z9 = (1 + Z6) * ZpElevadoZxL
            Raiz1L1 = Complex.Sqrt(Complex.Pow(Z8, 2) - Z7 * Z9 * 4)
            R1L1 = Z8 + Raiz1L1
            R2L1 = Z8 - Raiz1L1

            'Me quedo con la raiz de mayor módulo
            If (ComplexPlugin.Norma(R1L1) >= ComplexPlugin.Norma(R2L1)) Then
              RsL1 = R1L1
            Else
              RsL1 = R2L1
            End If

            'Cálculo del weight
            DiferencialL = (Punto_i - Punto_iL2) * (Z9 * 2 / RsL1) * auxConstanteR

            'Asigno Z(n+2) --> Z(n+1), Z(n+1) --> Z(n), Z(n) --> Z(n)
            Punto_iL4 = Punto_iL2
            Punto_iL2 = Punto_i
            ' The X neighbour moves to its next point, after its previous points have been
            ' shifted.
            Punto_i = Punto_i - DiferencialL

            'Segundo punto
            ZpElevadoZxL2 = Complex.Pow(Punto_iL1, auxExponenteZ) - Complex.One
            ZpElevadoZxL2_1 = Complex.Pow(Punto_iL3, auxExponenteZ) - Complex.One
            ZpElevadoZxL2_2 = Complex.Pow(Punto_iL5, auxExponenteZ) - Complex.One
            Z11 = (Punto_iL1 - Punto_iL3) / (Punto_iL3 - Punto_iL5)
            Z12 = Z11 * ZpElevadoZxL2 - Z11 * (Z11 + 1) * ZpElevadoZxL2_1 + Complex.Pow(Z11, 2) * ZpElevadoZxL2_2
            Dim Z13 As Complex = (1 + Z11 * 2) * ZpElevadoZxL2 - Complex.Pow(1 + Z11, 2) * ZpElevadoZxL2_1 + Complex.Pow(Z11, 2) * ZpElevadoZxL2_2
            Z14 = (1 + Z11) * ZpElevadoZxL2
            Raiz1L2 = Complex.Sqrt(Complex.Pow(Z13, 2) - Z12 * Z14 * 4)
            R1L2 = Z13 + Raiz1L2
            R2L2 = Z13 - Raiz1L2

            'Me quedo con la raiz de mayor módulo
            If (ComplexPlugin.Norma(R1L2) >= ComplexPlugin.Norma(R2L2)) Then
              RsL2 = R1L2
            Else
              RsL2 = R2L2
            End If

            'Cálculo del weight
            DiferencialL2 = (Punto_iL1 - Punto_iL3) * (Z14 * 2 / RsL2) * auxConstanteR

            'Asigno Z(n+2) --> Z(n+1), Z(n+1) --> Z(n), Z(n) --> Z(n)
            Punto_iL5 = Punto_iL3
            Punto_iL3 = Punto_iL1
            ' The Y neighbour moves to its next point, after its previous points have been
            ' shifted.
            Punto_iL1 = Punto_iL1 - DiferencialL2

            'Compruebo trampas monocapas (BUCLES EXTERIORES)
            If (auxTrampaNoCapturada.X = -1) Then
              ' An X of -1 marks "not captured yet". Once the trap returns any other X, this test
              ' stops running, and both the trap result and Punto_iTrampaNoCapturada stay fixed
              ' for the rest of the loop.
              auxTrampaNoCapturada = CompruebaTrampaMonocapa(Zn, Enumeraciones.UsoTrampa.NORMAL)
              Punto_iTrampaNoCapturada = Zn
            End If

            ' N is counted after the trap test, so the test sees each new Zn before the loop
            ' condition is checked again.
            N += 1
          End While

          'Pintado detalle última iteración
          If ((N = auxNumeroIteraciones) AndAlso (auxOrigenColorUltimaIteracion > 0)) AndAlso ((auxTrampaNoCapturada.X = -1) OrElse (auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA)) Then
            ' Single-trap form of the last-iteration rule: the X = -1 sentinel takes the place of
            ' a capture count of zero.
            Return auxColorUltimaIteracion
          Else
            If ((N = auxNumeroIteraciones) AndAlso (auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA)) Then
              ' Same over-trap palette fallback as in the multilayer branch.
              Return auxPaletaPrincipal.DameColor(N Mod auxPaletaPrincipal.Longitud)
            Else
              'Devolver color
              auxColorMULLER = DameColorTrampaMonocapa(auxTrampaNoCapturada, N, TopeMinPOB, Diferencial, Diferencial_iL, DameLuzToleranciaDif(N, TopeMinPOB, profundidadAux, profundidad_i, Zn, Punto_i, Punto_iL1, Diferencial_iL, DiferencialL_iL, DiferencialL2_iL, auxNumeroIteraciones), Punto_iTrampaNoCapturada, auxNumeroIteraciones, auxAlgoritmoColoracion, auxColorUltimaIteracion)
            End If
          End If
        Else
          'Sin trampas
          While ((N < auxNumeroIteraciones) AndAlso ((ComplexPlugin.Norma(Diferencial) >= auxTolerancia) OrElse auxRetrato))

            'TRAMPAS DISTANCIA
            If (auxAltaCalidad) Then
              ' Without traps, only these distance samples and the lighting neighbours shape the
              ' colour.
              TopeMinPOB = Math.Min(TopeMinPOB, CompruebaTrampaMonocapa(Zn, Enumeraciones.UsoTrampa.DISTANCIA).X)
              profundidadAux = Math.Min(profundidadAux, CompruebaTrampaMonocapa(Punto_i, Enumeraciones.UsoTrampa.DISTANCIA).X)
              profundidad_i = Math.Min(profundidad_i, CompruebaTrampaMonocapa(Punto_iL1, Enumeraciones.UsoTrampa.DISTANCIA).X)
            End If

            'Guardo el valor y derivadas actual
            Diferencial_iL = Diferencial
            DiferencialL_iL = DiferencialL
            ' The previous neighbour steps are saved before this pass overwrites them, as in the
            ' trap branches.
            DiferencialL2_iL = DiferencialL2

            'Variables locales Muller
            ZpElevadoZ = Complex.Pow(Zn, auxExponenteZ) - Complex.One
            ZpElevadoZ_1 = Complex.Pow(InicioIteracion, auxExponenteZ) - Complex.One
            ZpElevadoZ_2 = Complex.Pow(InicioDivision, auxExponenteZ) - Complex.One
            Z1 = (Zn - InicioIteracion) / (InicioIteracion - InicioDivision)
            Z2 = Z1 * ZpElevadoZ - Z1 * (Z1 + 1) * ZpElevadoZ_1 + Complex.Pow(Z1, 2) * ZpElevadoZ_2
            Dim Z3 As Complex = (1 + Z1 * 2) * ZpElevadoZ - Complex.Pow(1 + Z1, 2) * ZpElevadoZ_1 + Complex.Pow(Z1, 2) * ZpElevadoZ_2
            Z4 = (1 + Z1) * ZpElevadoZ
            Raiz = Complex.Sqrt(Complex.Pow(Z3, 2) - Z2 * Z4 * 4)
            R1 = Z3 + Raiz
            R2 = Z3 - Raiz

            'Me quedo con la raiz de mayor módulo
            If (ComplexPlugin.Norma(R1) >= ComplexPlugin.Norma(R2)) Then
              Rs = R1
            Else
              Rs = R2
            End If

            'Cálculo del weight
            Diferencial = (Zn - InicioIteracion) * (Z4 * 2 / Rs) * auxConstanteR
            ' An early exit here skips the neighbour updates of this pass as well.
            If (ComplexPlugin.IsNotValid(Diferencial)) Then
              Diferencial = Complex.Zero
              Exit While
            End If

            'Asigno Z(n+2) --> Z(n+1), Z(n+1) --> Z(n), Z(n) --> Z(n)
            InicioDivision = InicioIteracion
            InicioIteracion = Zn
            Zn = Zn - Diferencial

            '*******************************************************
            ' ITERACION DE MULLER CON DIFERENCIACION PARA EL ILUMINADO Y DISTANCIA
            '*******************************************************

            'Primer punto
            ZpElevadoZxL = Complex.Pow(Punto_i, auxExponenteZ) - Complex.One
            ZpElevadoZxL_1 = Complex.Pow(Punto_iL2, auxExponenteZ) - Complex.One
            ZpElevadoZxL_2 = Complex.Pow(Punto_iL4, auxExponenteZ) - Complex.One
            Z6 = (Punto_i - Punto_iL2) / (Punto_iL2 - Punto_iL4)
            Z7 = Z6 * ZpElevadoZxL - Z6 * (Z6 + 1) * ZpElevadoZxL_1 + Complex.Pow(Z6, 2) * ZpElevadoZxL_2
            Dim Z8 As Complex = (1 + Z6 * 2) * ZpElevadoZxL - Complex.Pow(1 + Z6, 2) * ZpElevadoZxL_1 + Complex.Pow(Z6, 2) * ZpElevadoZxL_2
            Z9 = (1 + Z6) * ZpElevadoZxL
            Raiz1L1 = Complex.Sqrt(Complex.Pow(Z8, 2) - Z7 * Z9 * 4)
            R1L1 = Z8 + Raiz1L1
            R2L1 = Z8 - Raiz1L1

            'Me quedo con la raiz de mayor módulo
            If (ComplexPlugin.Norma(R1L1) >= ComplexPlugin.Norma(R2L1)) Then
              RsL1 = R1L1
            Else
              RsL1 = R2L1
            End If

            'Cálculo del weight
            DiferencialL = (Punto_i - Punto_iL2) * (Z9 * 2 / RsL1) * auxConstanteR

            'Asigno Z(n+2) --> Z(n+1), Z(n+1) --> Z(n), Z(n) --> Z(n)
            Punto_iL4 = Punto_iL2
            Punto_iL2 = Punto_i
            Punto_i = Punto_i - DiferencialL

            'Segundo punto
            ZpElevadoZxL2 = Complex.Pow(Punto_iL1, auxExponenteZ) - Complex.One
            ZpElevadoZxL2_1 = Complex.Pow(Punto_iL3, auxExponenteZ) - Complex.One
            ZpElevadoZxL2_2 = Complex.Pow(Punto_iL5, auxExponenteZ) - Complex.One
            Z11 = (Punto_iL1 - Punto_iL3) / (Punto_iL3 - Punto_iL5)
            Z12 = Z11 * ZpElevadoZxL2 - Z11 * (Z11 + 1) * ZpElevadoZxL2_1 + Complex.Pow(Z11, 2) * ZpElevadoZxL2_2
            Dim Z13 As Complex = (1 + Z11 * 2) * ZpElevadoZxL2 - Complex.Pow(1 + Z11, 2) * ZpElevadoZxL2_1 + Complex.Pow(Z11, 2) * ZpElevadoZxL2_2
            Z14 = (1 + Z11) * ZpElevadoZxL2
            Raiz1L2 = Complex.Sqrt(Complex.Pow(Z13, 2) - Z12 * Z14 * 4)
            R1L2 = Z13 + Raiz1L2
            R2L2 = Z13 - Raiz1L2

            'Me quedo con la raiz de mayor módulo
            If (ComplexPlugin.Norma(R1L2) >= ComplexPlugin.Norma(R2L2)) Then
              RsL2 = R1L2
            Else
              RsL2 = R2L2
            End If

            'Cálculo del weight
            DiferencialL2 = (Punto_iL1 - Punto_iL3) * (Z14 * 2 / RsL2) * auxConstanteR

            'Asigno Z(n+2) --> Z(n+1), Z(n+1) --> Z(n), Z(n) --> Z(n)
            Punto_iL5 = Punto_iL3
            Punto_iL3 = Punto_iL1
            Punto_iL1 = Punto_iL1 - DiferencialL2

            ' Nothing is checked after the step here, so each pass ends with the count.
            N += 1
          End While

          'Pintado detalle última iteración
          If ((N = auxNumeroIteraciones) AndAlso (auxOrigenColorUltimaIteracion > 0)) Then
            ' There is no trap placement to consult here: hitting the cap with a positive
            ' auxOrigenColorUltimaIteracion is enough to use the last-iteration colour.
            auxColorMULLER = auxColorUltimaIteracion
          Else
            'Devolver color
            auxColorMULLER = IluminaColor(DameColorBase(N, auxNumeroIteraciones, auxAlgoritmoColoracion, TopeMinPOB, Diferencial, Diferencial_iL), DameLuzToleranciaDif(N, TopeMinPOB, profundidadAux, profundidad_i, Zn, Punto_i, Punto_iL1, Diferencial_iL, DiferencialL_iL, DiferencialL2_iL, auxNumeroIteraciones))
          End If
        End If
      Else
        '*******************************************************
        ' ITERACION DE MULLER SIN DIFERENCIACION
        '*******************************************************

        If (auxTipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE) Then
          'Trampas multicapa activadas
          Dim auxCapturas As New TrampaOrbital.Capturas(-1)

          ' Without differentiation only Zn is iterated; there are no neighbour orbits or depths,
          ' and the trap-colour helpers get 0 where the light value would go.
          While ((N < auxNumeroIteraciones) AndAlso ((ComplexPlugin.Norma(Diferencial) >= auxTolerancia) OrElse auxRetrato))

            'TRAMPAS DISTANCIA
            If (auxAltaCalidad) Then
              ' Only the orbit of Zn feeds the distance minimum in this mode.
              TopeMinPOB = Math.Min(TopeMinPOB, CompruebaTrampaMonocapa(Zn, Enumeraciones.UsoTrampa.DISTANCIA).X)
            End If

            'Guardo el valor y derivadas actual
            Diferencial_iL = Diferencial

            'Variables locales Muller
            ZpElevadoZ = Complex.Pow(Zn, auxExponenteZ) - Complex.One
            ZpElevadoZ_1 = Complex.Pow(InicioIteracion, auxExponenteZ) - Complex.One
            ZpElevadoZ_2 = Complex.Pow(InicioDivision, auxExponenteZ) - Complex.One
            Z1 = (Zn - InicioIteracion) / (InicioIteracion - InicioDivision)
            Z2 = Z1 * ZpElevadoZ - Z1 * (Z1 + 1) * ZpElevadoZ_1 + Complex.Pow(Z1, 2) * ZpElevadoZ_2
            Dim Z3 As Complex = (1 + Z1 * 2) * ZpElevadoZ - Complex.Pow(1 + Z1, 2) * ZpElevadoZ_1 + Complex.Pow(Z1, 2) * ZpElevadoZ_2
            Z4 = (1 + Z1) * ZpElevadoZ
            Raiz = Complex.Sqrt(Complex.Pow(Z3, 2) - Z2 * Z4 * 4)
            R1 = Z3 + Raiz
            R2 = Z3 - Raiz

            'Me quedo con la raiz de mayor módulo
            If (ComplexPlugin.Norma(R1) >= ComplexPlugin.Norma(R2)) Then
              Rs = R1
            Else
              Rs = R2
            End If

            'Cálculo del weight
            Diferencial = (Zn - InicioIteracion) * (Z4 * 2 / Rs) * auxConstanteR
            ' Same invalid-step exit: Diferencial becomes zero and N is not incremented.
            If (ComplexPlugin.IsNotValid(Diferencial)) Then
              Diferencial = Complex.Zero
              Exit While
            End If

            'Asigno Z(n+2) --> Z(n+1), Z(n+1) --> Z(n), Z(n) --> Z(n)
            InicioDivision = InicioIteracion
            InicioIteracion = Zn
            Zn = Zn - Diferencial

            'Compruebo trampas multicapas (BUCLES EXTERIORES)
            CompruebaTrampaMulticapa(Zn, N, auxCapturas)

            N += 1
          End While

          'Pintado detalle última iteración
          If ((N = auxNumeroIteraciones) AndAlso (auxOrigenColorUltimaIteracion > 0)) AndAlso ((auxCapturas.NumeroCapturas = 0) OrElse (auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA)) Then
            ' Same last-iteration rule as the lighting branch, based on the capture count.
            Return auxColorUltimaIteracion
          Else
            If ((N = auxNumeroIteraciones) AndAlso (auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA)) Then
              ' Cap reached with over-trap placement and no positive
              ' auxOrigenColorUltimaIteracion: palette index N Mod Longitud.
              Return auxPaletaPrincipal.DameColor(N Mod auxPaletaPrincipal.Longitud)
            Else
              'Devolver color
              auxColorMULLER = DameColorTrampaMulticapa(auxCapturas, N, TopeMinPOB, Diferencial, Diferencial_iL, 0, auxNumeroIteraciones, auxAlgoritmoColoracion, auxColorUltimaIteracion)
            End If
          End If
        ElseIf (auxTipoTrampa = Enumeraciones.TipoTrampa.SIMPLE) Then
          'Trampas multicapa desactivadas
          Dim auxTrampaNoCapturada As New PointF(-1, 0)
          ' Holds the Zn where the single trap first reports a capture; until then it follows the
          ' most recently checked Zn.
          Dim Punto_iTrampaNoCapturada As Complex

          While ((N < auxNumeroIteraciones) AndAlso ((ComplexPlugin.Norma(Diferencial) >= auxTolerancia) OrElse auxRetrato))

            'TRAMPAS DISTANCIA
            If (auxAltaCalidad) Then
              TopeMinPOB = Math.Min(TopeMinPOB, CompruebaTrampaMonocapa(Zn, Enumeraciones.UsoTrampa.DISTANCIA).X)
            End If

            'Guardo el valor y derivadas actual
            Diferencial_iL = Diferencial

            'Variables locales Muller
            ZpElevadoZ = Complex.Pow(Zn, auxExponenteZ) - Complex.One
            ZpElevadoZ_1 = Complex.Pow(InicioIteracion, auxExponenteZ) - Complex.One
            ZpElevadoZ_2 = Complex.Pow(InicioDivision, auxExponenteZ) - Complex.One
            Z1 = (Zn - InicioIteracion) / (InicioIteracion - InicioDivision)
            Z2 = Z1 * ZpElevadoZ - Z1 * (Z1 + 1) * ZpElevadoZ_1 + Complex.Pow(Z1, 2) * ZpElevadoZ_2
            Dim Z3 As Complex = (1 + Z1 * 2) * ZpElevadoZ - Complex.Pow(1 + Z1, 2) * ZpElevadoZ_1 + Complex.Pow(Z1, 2) * ZpElevadoZ_2
            Z4 = (1 + Z1) * ZpElevadoZ
            Raiz = Complex.Sqrt(Complex.Pow(Z3, 2) - Z2 * Z4 * 4)
            R1 = Z3 + Raiz
            R2 = Z3 - Raiz

            'Me quedo con la raiz de mayor módulo
            If (ComplexPlugin.Norma(R1) >= ComplexPlugin.Norma(R2)) Then
              Rs = R1
            Else
              Rs = R2
            End If

            'Cálculo del weight
            Diferencial = (Zn - InicioIteracion) * (Z4 * 2 / Rs) * auxConstanteR
            If (ComplexPlugin.IsNotValid(Diferencial)) Then
              Diferencial = Complex.Zero
              Exit While
            End If

            'Asigno Z(n+2) --> Z(n+1), Z(n+1) --> Z(n), Z(n) --> Z(n)
            InicioDivision = InicioIteracion
            InicioIteracion = Zn
            Zn = Zn - Diferencial

            'Compruebo trampas monocapas (BUCLES EXTERIORES)
            If (auxTrampaNoCapturada.X = -1) Then
              ' A capture freezes this result and the stored point, so later trap hits along the
              ' orbit are ignored.
              auxTrampaNoCapturada = CompruebaTrampaMonocapa(Zn, Enumeraciones.UsoTrampa.NORMAL)
              Punto_iTrampaNoCapturada = Zn
            End If

            N += 1
          End While

          'Pintado detalle última iteración
          If ((N = auxNumeroIteraciones) AndAlso (auxOrigenColorUltimaIteracion > 0)) AndAlso ((auxTrampaNoCapturada.X = -1) OrElse (auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA)) Then
            ' A capture still leaves the last-iteration colour in use when the placement is over
            ' the trap.
            Return auxColorUltimaIteracion
          Else
            If ((N = auxNumeroIteraciones) AndAlso (auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA)) Then
              ' Palette fallback used when the cap is hit but the last-iteration colour does not
              ' apply.
              Return auxPaletaPrincipal.DameColor(N Mod auxPaletaPrincipal.Longitud)
            Else
              'Devolver color
              auxColorMULLER = DameColorTrampaMonocapa(auxTrampaNoCapturada, N, TopeMinPOB, Diferencial, Diferencial_iL, 0, Punto_iTrampaNoCapturada, auxNumeroIteraciones, auxAlgoritmoColoracion, auxColorUltimaIteracion)
            End If
          End If
        Else
          'Sin trampas
          While ((N < auxNumeroIteraciones) AndAlso ((ComplexPlugin.Norma(Diferencial) >= auxTolerancia) OrElse auxRetrato))

            'TRAMPAS DISTANCIA
            If (auxAltaCalidad) Then
              ' The minimum is taken from the point before it moves, so the final point is never
              ' sampled.
              TopeMinPOB = Math.Min(TopeMinPOB, CompruebaTrampaMonocapa(Zn, Enumeraciones.UsoTrampa.DISTANCIA).X)
            End If

            'Guardo el valor y derivadas actual
            Diferencial_iL = Diferencial

            'Variables locales Muller
            ZpElevadoZ = Complex.Pow(Zn, auxExponenteZ) - Complex.One
            ZpElevadoZ_1 = Complex.Pow(InicioIteracion, auxExponenteZ) - Complex.One
            ZpElevadoZ_2 = Complex.Pow(InicioDivision, auxExponenteZ) - Complex.One
            Z1 = (Zn - InicioIteracion) / (InicioIteracion - InicioDivision)
            Z2 = Z1 * ZpElevadoZ - Z1 * (Z1 + 1) * ZpElevadoZ_1 + Complex.Pow(Z1, 2) * ZpElevadoZ_2
            Dim Z3 As Complex = (1 + Z1 * 2) * ZpElevadoZ - Complex.Pow(1 + Z1, 2) * ZpElevadoZ_1 + Complex.Pow(Z1, 2) * ZpElevadoZ_2
            Z4 = (1 + Z1) * ZpElevadoZ
            Raiz = Complex.Sqrt(Complex.Pow(Z3, 2) - Z2 * Z4 * 4)
            R1 = Z3 + Raiz
            R2 = Z3 - Raiz

            'Me quedo con la raiz de mayor módulo
            If (ComplexPlugin.Norma(R1) >= ComplexPlugin.Norma(R2)) Then
              Rs = R1
            Else
              Rs = R2
            End If

            'Cálculo del weight
            Diferencial = (Zn - InicioIteracion) * (Z4 * 2 / Rs) * auxConstanteR
            ' Zeroing the step here means colouring sees zero as the final step together with the
            ' previous one in Diferencial_iL.
            If (ComplexPlugin.IsNotValid(Diferencial)) Then
              Diferencial = Complex.Zero
              Exit While
            End If

            'Asigno Z(n+2) --> Z(n+1), Z(n+1) --> Z(n), Z(n) --> Z(n)
            InicioDivision = InicioIteracion
            InicioIteracion = Zn
            Zn = Zn - Diferencial

            N += 1
          End While

          'Pintado detalle última iteración
          If ((N = auxNumeroIteraciones) AndAlso (auxOrigenColorUltimaIteracion > 0)) Then
            ' Otherwise DameColorBase alone gives the colour, with no IluminaColor pass, because
            ' no light is computed in this branch.
            auxColorMULLER = auxColorUltimaIteracion
          Else
            'Devolver color
            auxColorMULLER = DameColorBase(N, auxNumeroIteraciones, auxAlgoritmoColoracion, TopeMinPOB, Diferencial, Diferencial_iL)
          End If
        End If
      End If
    End With

    'DEVUELVO EL RESULTADO
    Return auxColorMULLER
  End Function

#End Region

End Class
