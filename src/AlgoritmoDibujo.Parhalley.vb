' Colours one pixel by running a root-finding iteration on f(z) = z^n - 1 from the rotated and
' optionally inverted point, then turning the steps, iteration count and any orbit-trap data into
' a colour. PARHALLEY reads every setting from Parametros once and picks one of five loop
' variants: with or without differential lighting, crossed with a multiple trap, a simple trap or
' no trap. With differential lighting, two extra orbits start one pixel step to the right and one
' step up, and they advance in step with the main orbit. Their results feed DameLuzToleranciaDif.
' The colour itself comes from DameColorTrampaMulticapa, DameColorTrampaMonocapa or DameColorBase,
' or from the last-iteration colour when the iteration limit is reached.
Option Strict On

Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Numerics
Imports System.Runtime.CompilerServices

Partial Friend Class AlgoritmoDibujo
	Implements IDisposable

	''' <summary>
	''' Returns the colour for Punto. SaltoX and SaltoY are used only when ModoIluminacion is
	''' DIFERENCIACION, as real and imaginary offsets for the two neighbouring orbits. Each branch
	''' either ends in a Return or reaches a Select Case that returns in all of its cases.
	''' </summary>
	Friend Function PARHALLEY(ByVal Punto As Complex, ByVal SaltoX As Double, ByVal SaltoY As Double) As Color
		' Each setting is copied into a local once, so the loops below read locals on every
		' iteration instead of going back to Parametros.
		Dim plano As Enumeraciones.TipoPlano = Parametros.Plano
		Dim colorUltimaIteracion As Color = Parametros.ColorUltimaIteracion
		Dim tieneTransparencia As Boolean = Parametros.TrampaOrbital.TieneTransparencia
		Dim usarFormaDistancia As Boolean = Parametros.auxUsarFormaDistancia
		Dim exponenteZ As Double = Parametros.ExponenteDeZ
		Dim coloracion As Enumeraciones.AlgoritmoColoracion = Parametros.Coloracion
		' In phase-portrait colouring the loop condition ignores the tolerance, so the orbit
		' always runs until the iteration limit or until a step is invalid.
		Dim esRetratofase As Boolean = (coloracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE)
		Dim iteraciones As Integer = Parametros.Iteraciones
		Dim PaletaPrincipal As PaletaColor.Paleta = Parametros.PaletaPrincipal
		Dim rotacion As Double = Parametros.Rotacion
		Dim modoIluminacion As Enumeraciones.TipoIluminacionBase = Parametros.ModoIluminacion
		Dim tolerancia As Double = Parametros.Tolerancia
		Dim tipoDeTrampa As Enumeraciones.TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa
		Dim constanteR As Complex = Parametros.ConstanteR

		' Variables que se usan normalmente.
		Dim num1 As Complex
		Dim num2 As Complex

		Dim potencia As Complex
		Dim potencia1 As Complex

		Dim raizPot As Complex
		Dim sumaRaiz As Complex
		Dim restaRaiz As Complex
		Dim denominador As Complex

		Dim Iteracion As Integer
		Dim longPaleta As Double
		Dim puntoRotacion As Complex


		' Para la iluminación diferencial con la trampa orbital hay que redefinir
		' la distancia porq hay tres valores diferentes.
		Dim distancia1 As Double
		Dim distancia2 As Double

		Dim puntoCaptura1, puntoCaptura2 As Complex


		' Inicializamos las variables que necesitan inicialización.
		Iteracion = 0

		' Starts as the last palette index, for example 255 for a 256-entry palette. When the
		' distance form is on, it is lowered to the smallest trap distance seen on the orbit.
		longPaleta = PaletaPrincipal.Longitud - 1

		' The rotation is applied before the plane transform, so INVERSO and MIRROR act on the
		' already rotated point.
		puntoRotacion = ComplexPlugin.Rotar(Punto, rotacion)

		' The steps start at 1 rather than 0. With the usual small tolerancia, the first loop test
		' therefore passes and at least one step is taken.
		num1 = New Complex(1, 0)
		num2 = New Complex(1, 0)


		If plano = Enumeraciones.TipoPlano.INVERSO Then
			puntoRotacion = Complex.Reciprocal(puntoRotacion)
		ElseIf plano = Enumeraciones.TipoPlano.MIRROR Then
			' MIRROR maps z to 1/z + z. For example, 2 becomes 0.5 + 2 = 2.5.
			puntoRotacion = Complex.Reciprocal(puntoRotacion) + puntoRotacion
		End If

		If modoIluminacion = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then

			' The neighbouring orbits get the same rotation and plane transform as the main point,
			' so the only difference between the three orbits is the pixel offset.
			Dim puntoRotacion1 As Complex = ComplexPlugin.Rotar(Punto + CType(SaltoX, Complex), rotacion)
			Dim puntoRotacion2 As Complex = ComplexPlugin.Rotar(Punto + New Complex(0, SaltoY), rotacion)

			If plano = Enumeraciones.TipoPlano.INVERSO Then

				puntoRotacion1 = Complex.Reciprocal(puntoRotacion1)
				puntoRotacion2 = Complex.Reciprocal(puntoRotacion2)

			ElseIf plano = Enumeraciones.TipoPlano.MIRROR Then

				puntoRotacion1 = Complex.Reciprocal(puntoRotacion1) + puntoRotacion1
				puntoRotacion2 = Complex.Reciprocal(puntoRotacion2) + puntoRotacion2

			End If

			' Running steps of the two neighbouring orbits, kept the same way num1 and num2 are
			' kept for the main orbit.
			Dim num11 As New Complex(1, 0)
			Dim num12 As New Complex(1, 0)

			Dim num21 As New Complex(1, 0)
			Dim num22 As New Complex(1, 0)

			' Trap distances of the neighbouring orbits start at the same cap as longPaleta, so
			' all three minima are on one scale.
			distancia1 = longPaleta
			distancia2 = longPaleta

			Select Case tipoDeTrampa

				Case Enumeraciones.TipoTrampa.MULTIPLE


					' Collects the trap captures for the main orbit across all iterations.
					' DameColorTrampaMulticapa reads it afterwards.
					Dim listaCapturas As New TrampaOrbital.Capturas(-1)

					' The loop stops on the iteration limit, on a step whose norm falls below
					' tolerancia (unless in phase portrait), or through Exit While on an invalid
					' step.
					While Iteracion < iteraciones AndAlso (ComplexPlugin.Norma(num1) >= tolerancia OrElse esRetratofase)
						If usarFormaDistancia Then
							' Takes the running minimum of the trap distance for each orbit,
							' measured before that orbit's step in this iteration.
							longPaleta = Math.Min(longPaleta, CompruebaTrampaMonocapa(puntoRotacion, Enumeraciones.UsoTrampa.DISTANCIA).X)
							distancia1 = Math.Min(distancia1, CompruebaTrampaMonocapa(puntoRotacion1, Enumeraciones.UsoTrampa.DISTANCIA).X)
							distancia2 = Math.Min(distancia2, CompruebaTrampaMonocapa(puntoRotacion2, Enumeraciones.UsoTrampa.DISTANCIA).X)
						End If

						' Saves the previous steps before they are overwritten. On exit, num2
						' holds the step before the last one, and the colouring uses both.
						num2 = num1
						num21 = num11
						num22 = num12

						' potencia is f(z) = z^n - 1, derivada is f'(z), and potencia1 is f''(z) =
						' n(n-1)z^(n-2).
						potencia = Complex.Pow(puntoRotacion, exponenteZ) - Complex.One
						Dim derivada As Complex = Complex.Pow(puntoRotacion, exponenteZ - 1) * exponenteZ
						potencia1 = Complex.Pow(puntoRotacion, exponenteZ - 2) * (exponenteZ * (exponenteZ - 1))
						' Square root of f'^2 - 2·f·potencia1, with f = z^n - 1 and f' =
						' n·z^(n-1). Example for z = 2 and exponent 2: f = 3, f' = 4,
						' potencia1 = 2, so the radicand is 16 - 12 = 4 and the root is 2.
						raizPot = Complex.Sqrt(Complex.Pow(derivada, 2) - potencia * potencia1 * 2)
						sumaRaiz = derivada + raizPot
						restaRaiz = derivada - raizPot
						' The root's sign is chosen so the denominator has the larger norm, which
						' gives the smaller step. Continuing the example above: 4 + 2 = 6 beats 4
						' - 2 = 2.
						denominador = If(ComplexPlugin.Norma(sumaRaiz) >= ComplexPlugin.Norma(restaRaiz), sumaRaiz, restaRaiz)

						' The step is 2f divided by the chosen denominator, scaled by constanteR.
						' In the example, 2·3/6 = 1, so with constanteR = 1 the point moves from 2
						' to the root 1.
						num1 = potencia * 2 / denominador * constanteR

						' An invalid step is replaced by zero so that num1 reaches the colouring
						' as a zero step, not a bad value. The loop then ends without counting
						' this iteration.
						If ComplexPlugin.IsNotValid(num1) Then
							num1 = Complex.Zero
							Exit While
						End If

						puntoRotacion -= num1

						' Only the main orbit's step goes through the validity test, so the two
						' neighbouring orbits take exactly as many steps as the main orbit.
						potencia = Complex.Pow(puntoRotacion1, exponenteZ) - Complex.One
						Dim derivada1 As Complex = Complex.Pow(puntoRotacion1, exponenteZ - 1) * exponenteZ
						potencia1 = Complex.Pow(puntoRotacion1, exponenteZ - 2) * (exponenteZ * (exponenteZ - 1))
						raizPot = Complex.Sqrt(Complex.Pow(derivada1, 2) - potencia * potencia1 * 2)
						sumaRaiz = derivada1 + raizPot
						restaRaiz = derivada1 - raizPot
						denominador = If(ComplexPlugin.Norma(sumaRaiz) >= ComplexPlugin.Norma(restaRaiz), sumaRaiz, restaRaiz)

						num11 = potencia * 2 / denominador * constanteR
						puntoRotacion1 -= num11


						potencia = Complex.Pow(puntoRotacion2, exponenteZ) - Complex.One
						Dim derivada2 As Complex = Complex.Pow(puntoRotacion2, exponenteZ - 1) * exponenteZ
						potencia1 = Complex.Pow(puntoRotacion2, exponenteZ - 2) * (exponenteZ * (exponenteZ - 1))
						raizPot = Complex.Sqrt(Complex.Pow(derivada2, 2) - potencia * potencia1 * 2)
						sumaRaiz = derivada2 + raizPot
						restaRaiz = derivada2 - raizPot
						denominador = If(ComplexPlugin.Norma(sumaRaiz) >= ComplexPlugin.Norma(restaRaiz), sumaRaiz, restaRaiz)

						num12 = potencia * 2 / denominador * constanteR
						puntoRotacion2 -= num12

						' The trap is checked on the point after its step, together with the
						' current iteration index, and any result goes into listaCapturas.
						CompruebaTrampaMulticapa(puntoRotacion, Iteracion, listaCapturas)

						Iteracion += 1

					End While

					' An orbit that reached the limit gets the fixed last-iteration colour when
					' that colour is enabled and the orbit either was never captured or the
					' last-iteration position is SOBRE_TRAMPA.
					If Iteracion = iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
						If listaCapturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
							Return colorUltimaIteracion
						End If
					End If

					' When the limit is reached with SOBRE_TRAMPA, the palette is indexed by the
					' iteration count modulo its length, so 100 iterations on a 64-colour palette
					' give entry 36. Otherwise the trap colour is built with the differential
					' light of the three orbits.
					Return If(Iteracion = iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA, PaletaPrincipal.DameColor(Iteracion Mod PaletaPrincipal.Longitud), DameColorTrampaMulticapa(listaCapturas, Iteracion, longPaleta, num1, num2, DameLuzToleranciaDif(Iteracion, longPaleta, distancia1, distancia2, puntoRotacion, puntoRotacion1, puntoRotacion2, num2, num21, num22, iteraciones), iteraciones, coloracion, colorUltimaIteracion))


				Case Enumeraciones.TipoTrampa.SIMPLE

					' An X of -1 marks "no capture yet". The first check whose result has a
					' different X stops further checks.
					Dim puntoCaptura3 As PointF = New PointF(-1, 0)

					While Iteracion < iteraciones AndAlso (ComplexPlugin.Norma(num1) >= tolerancia OrElse esRetratofase)

						If usarFormaDistancia Then
							longPaleta = Math.Min(longPaleta, CompruebaTrampaMonocapa(puntoRotacion, Enumeraciones.UsoTrampa.DISTANCIA).X)
							distancia1 = Math.Min(distancia1, CompruebaTrampaMonocapa(puntoRotacion1, Enumeraciones.UsoTrampa.DISTANCIA).X)
							distancia2 = Math.Min(distancia2, CompruebaTrampaMonocapa(puntoRotacion2, Enumeraciones.UsoTrampa.DISTANCIA).X)
						End If

						num2 = num1
						num21 = num11
						num22 = num12

						potencia = Complex.Pow(puntoRotacion, exponenteZ) - Complex.One
						Dim derivada As Complex = Complex.Pow(puntoRotacion, exponenteZ - 1) * exponenteZ
						potencia1 = Complex.Pow(puntoRotacion, exponenteZ - 2) * (exponenteZ * (exponenteZ - 1))
						raizPot = Complex.Sqrt(Complex.Pow(derivada, 2) - potencia * potencia1 * 2)
						sumaRaiz = derivada + raizPot
						restaRaiz = derivada - raizPot
						denominador = If(ComplexPlugin.Norma(sumaRaiz) >= ComplexPlugin.Norma(restaRaiz), sumaRaiz, restaRaiz)

						num1 = potencia * 2 / denominador * constanteR

						If ComplexPlugin.IsNotValid(num1) Then
							num1 = Complex.Zero
							Exit While
						End If

						puntoRotacion -= num1

						potencia = Complex.Pow(puntoRotacion1, exponenteZ) - Complex.One
						Dim derivada1 As Complex = Complex.Pow(puntoRotacion1, exponenteZ - 1) * exponenteZ
						potencia1 = Complex.Pow(puntoRotacion1, exponenteZ - 2) * (exponenteZ * (exponenteZ - 1))
						raizPot = Complex.Sqrt(Complex.Pow(derivada1, 2) - potencia * potencia1 * 2)
						sumaRaiz = derivada1 + raizPot
						restaRaiz = derivada1 - raizPot
						denominador = If(ComplexPlugin.Norma(sumaRaiz) >= ComplexPlugin.Norma(restaRaiz), sumaRaiz, restaRaiz)

						num11 = potencia * 2 / denominador * constanteR
						puntoRotacion1 -= num11

						potencia = Complex.Pow(puntoRotacion2, exponenteZ) - Complex.One
						Dim derivada2 As Complex = Complex.Pow(puntoRotacion2, exponenteZ - 1) * exponenteZ
						potencia1 = Complex.Pow(puntoRotacion2, exponenteZ - 2) * (exponenteZ * (exponenteZ - 1))
						raizPot = Complex.Sqrt(Complex.Pow(derivada2, 2) - potencia * potencia1 * 2)
						sumaRaiz = derivada2 + raizPot
						restaRaiz = derivada2 - raizPot
						denominador = If(ComplexPlugin.Norma(sumaRaiz) >= ComplexPlugin.Norma(restaRaiz), sumaRaiz, restaRaiz)

						num12 = potencia * 2 / denominador * constanteR
						puntoRotacion2 -= num12

						' Until a capture, both the trap result and the orbit point are
						' overwritten on every iteration. After it, puntoCaptura1 keeps the point
						' at which the capture happened.
						If puntoCaptura3.X = -1 Then
							puntoCaptura3 = CompruebaTrampaMonocapa(puntoRotacion, Enumeraciones.UsoTrampa.NORMAL)
							puntoCaptura1 = puntoRotacion
						End If

						Iteracion += 1
					End While

					' At the limit, the last-iteration colour wins when it is enabled and either
					' nothing was captured or the position is SOBRE_TRAMPA.
					If Iteracion = iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 AndAlso (puntoCaptura3.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then Return colorUltimaIteracion

					If Iteracion = iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
						Return PaletaPrincipal.DameColor(Iteracion Mod PaletaPrincipal.Longitud)
					End If

					' The single-trap colour gets the capture result, the point where it happened
					' and the differential light.
					Return DameColorTrampaMonocapa(puntoCaptura3, Iteracion, longPaleta, num1, num2, DameLuzToleranciaDif(Iteracion, longPaleta, distancia1, distancia2, puntoRotacion, puntoRotacion1, puntoRotacion2, num2, num21, num22, iteraciones), puntoCaptura1, iteraciones, coloracion, colorUltimaIteracion)


				Case Else
					' Without a trap, the two neighbouring orbits are still iterated, only for the
					' lighting.
					While Iteracion < iteraciones AndAlso (ComplexPlugin.Norma(num1) >= tolerancia OrElse esRetratofase)

						If usarFormaDistancia Then
							longPaleta = Math.Min(longPaleta, CompruebaTrampaMonocapa(puntoRotacion, Enumeraciones.UsoTrampa.DISTANCIA).X)
							distancia1 = Math.Min(distancia1, CompruebaTrampaMonocapa(puntoRotacion1, Enumeraciones.UsoTrampa.DISTANCIA).X)
							distancia2 = Math.Min(distancia2, CompruebaTrampaMonocapa(puntoRotacion2, Enumeraciones.UsoTrampa.DISTANCIA).X)
						End If


						num2 = num1
						num21 = num11
						num22 = num12

						potencia = Complex.Pow(puntoRotacion, exponenteZ) - Complex.One
						Dim derivada As Complex = Complex.Pow(puntoRotacion, exponenteZ - 1) * exponenteZ
						potencia1 = Complex.Pow(puntoRotacion, exponenteZ - 2) * (exponenteZ * (exponenteZ - 1))
						raizPot = Complex.Sqrt(Complex.Pow(derivada, 2) - potencia * potencia1 * 2)
						sumaRaiz = derivada + raizPot
						restaRaiz = derivada - raizPot
						denominador = If(ComplexPlugin.Norma(sumaRaiz) >= ComplexPlugin.Norma(restaRaiz), sumaRaiz, restaRaiz)

						num1 = potencia * 2 / denominador * constanteR

						If ComplexPlugin.IsNotValid(num1) Then
							num1 = Complex.Zero
							Exit While
						End If

						puntoRotacion -= num1

						potencia = Complex.Pow(puntoRotacion1, exponenteZ) - Complex.One
						Dim derivada1 As Complex = Complex.Pow(puntoRotacion1, exponenteZ - 1) * exponenteZ
						potencia1 = Complex.Pow(puntoRotacion1, exponenteZ - 2) * (exponenteZ * (exponenteZ - 1))
						raizPot = Complex.Sqrt(Complex.Pow(derivada1, 2) - potencia * potencia1 * 2)
						sumaRaiz = derivada1 + raizPot
						restaRaiz = derivada1 - raizPot
						denominador = If(ComplexPlugin.Norma(sumaRaiz) >= ComplexPlugin.Norma(restaRaiz), sumaRaiz, restaRaiz)

						num11 = potencia * 2 / denominador * constanteR

						puntoRotacion1 -= num11


						potencia = Complex.Pow(puntoRotacion2, exponenteZ) - Complex.One
						Dim derivada2 As Complex = Complex.Pow(puntoRotacion2, exponenteZ - 1) * exponenteZ
						potencia1 = Complex.Pow(puntoRotacion2, exponenteZ - 2) * (exponenteZ * (exponenteZ - 1))
						raizPot = Complex.Sqrt(Complex.Pow(derivada2, 2) - potencia * potencia1 * 2)
						sumaRaiz = derivada2 + raizPot
						restaRaiz = derivada2 - raizPot
						denominador = If(ComplexPlugin.Norma(sumaRaiz) >= ComplexPlugin.Norma(restaRaiz), sumaRaiz, restaRaiz)

						num12 = potencia * 2 / denominador * constanteR

						puntoRotacion2 -= num12

						Iteracion += 1

					End While

					If Iteracion = iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then Return colorUltimaIteracion

					' The base colour from the iteration count and the last two steps is shaded by
					' the light derived from the three orbits.
					Return IluminaColor(DameColorBase(Iteracion, iteraciones, coloracion, longPaleta, num1, num2), DameLuzToleranciaDif(Iteracion, longPaleta, distancia1, distancia2, puntoRotacion, puntoRotacion1, puntoRotacion2, num2, num21, num22, iteraciones))

			End Select

		ElseIf tipoDeTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then

			' This is the multiple-trap path without differential lighting, so only the main orbit
			' is iterated.
			Dim listaCapturas As New TrampaOrbital.Capturas(-1)

			While Iteracion < iteraciones AndAlso (ComplexPlugin.Norma(num1) >= tolerancia OrElse esRetratofase)
				If usarFormaDistancia Then longPaleta = Math.Min(longPaleta, CompruebaTrampaMonocapa(puntoRotacion, Enumeraciones.UsoTrampa.DISTANCIA).X)

				num2 = num1

				potencia = Complex.Pow(puntoRotacion, exponenteZ) - Complex.One
				Dim derivada As Complex = Complex.Pow(puntoRotacion, exponenteZ - 1) * exponenteZ
				potencia1 = Complex.Pow(puntoRotacion, exponenteZ - 2) * (exponenteZ * (exponenteZ - 1))
				raizPot = Complex.Sqrt(Complex.Pow(derivada, 2) - potencia * potencia1 * 2)
				sumaRaiz = derivada + raizPot
				restaRaiz = derivada - raizPot
				denominador = If(ComplexPlugin.Norma(sumaRaiz) >= ComplexPlugin.Norma(restaRaiz), sumaRaiz, restaRaiz)

				num1 = potencia * 2 / denominador * constanteR

				If ComplexPlugin.IsNotValid(num1) Then
					num1 = Complex.Zero
					Exit While
				End If

				puntoRotacion -= num1

				CompruebaTrampaMulticapa(puntoRotacion, Iteracion, listaCapturas)

				Iteracion += 1

			End While

			If Iteracion = iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
				If listaCapturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
					Return colorUltimaIteracion
				End If
			End If

			' Same choice as the lit multiple-trap path, but 0 is passed in place of a light
			' value.
			Return If(Iteracion = iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA, PaletaPrincipal.DameColor(Iteracion Mod PaletaPrincipal.Longitud), DameColorTrampaMulticapa(listaCapturas, Iteracion, longPaleta, num1, num2, 0, iteraciones, coloracion, colorUltimaIteracion))


		Else

			Select Case tipoDeTrampa

				Case Enumeraciones.TipoTrampa.SIMPLE

					' The same "no capture" sentinel as in the lit single-trap path. Here the
					' capture point goes into puntoCaptura2.
					Dim puntoCaptura3 As PointF = New PointF(-1, 0)

					While Iteracion < iteraciones AndAlso (ComplexPlugin.Norma(num1) >= tolerancia OrElse esRetratofase)

						If usarFormaDistancia Then longPaleta = Math.Min(longPaleta, CompruebaTrampaMonocapa(puntoRotacion, Enumeraciones.UsoTrampa.DISTANCIA).X)

						num2 = num1

						potencia = Complex.Pow(puntoRotacion, exponenteZ) - Complex.One
						Dim derivada As Complex = Complex.Pow(puntoRotacion, exponenteZ - 1) * exponenteZ
						potencia1 = Complex.Pow(puntoRotacion, exponenteZ - 2) * (exponenteZ * (exponenteZ - 1))
						raizPot = Complex.Sqrt(Complex.Pow(derivada, 2) - potencia * potencia1 * 2)
						sumaRaiz = derivada + raizPot
						restaRaiz = derivada - raizPot
						denominador = If(ComplexPlugin.Norma(sumaRaiz) >= ComplexPlugin.Norma(restaRaiz), sumaRaiz, restaRaiz)

						num1 = potencia * 2 / denominador * constanteR

						If ComplexPlugin.IsNotValid(num1) Then
							num1 = Complex.Zero
							Exit While
						End If

						puntoRotacion -= num1

						If puntoCaptura3.X = -1 Then
							puntoCaptura3 = CompruebaTrampaMonocapa(puntoRotacion, Enumeraciones.UsoTrampa.NORMAL)
							puntoCaptura2 = puntoRotacion
						End If

						Iteracion += 1
					End While

					If Iteracion = iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 AndAlso (puntoCaptura3.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
						Return colorUltimaIteracion
					End If

					If Iteracion = iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
						Return PaletaPrincipal.DameColor(Iteracion Mod PaletaPrincipal.Longitud)
					End If

					' Passes 0 in place of the differential light. Otherwise the call matches the
					' lit single-trap return.
					Return DameColorTrampaMonocapa(puntoCaptura3, Iteracion, longPaleta, num1, num2, 0, puntoCaptura2, iteraciones, coloracion, colorUltimaIteracion)

				Case Else

					' This is the plainest path: the main orbit only, with no trap captures and no
					' lighting.
					While Iteracion < iteraciones AndAlso (ComplexPlugin.Norma(num1) >= tolerancia OrElse esRetratofase)
						If usarFormaDistancia Then longPaleta = Math.Min(longPaleta, CompruebaTrampaMonocapa(puntoRotacion, Enumeraciones.UsoTrampa.DISTANCIA).X)

						num2 = num1

						potencia = Complex.Pow(puntoRotacion, exponenteZ) - Complex.One
						Dim derivada As Complex = Complex.Pow(puntoRotacion, exponenteZ - 1) * exponenteZ
						potencia1 = Complex.Pow(puntoRotacion, exponenteZ - 2) * (exponenteZ * (exponenteZ - 1))
						raizPot = Complex.Sqrt(Complex.Pow(derivada, 2) - potencia * potencia1 * 2)
						sumaRaiz = derivada + raizPot
						restaRaiz = derivada - raizPot
						denominador = If(ComplexPlugin.Norma(sumaRaiz) >= ComplexPlugin.Norma(restaRaiz), sumaRaiz, restaRaiz)

						num1 = potencia * 2 / denominador * constanteR

						If ComplexPlugin.IsNotValid(num1) Then
							num1 = Complex.Zero
							Exit While
						End If

						puntoRotacion -= num1

						Iteracion += 1
					End While

					If Iteracion = iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
						Return colorUltimaIteracion
					End If

					' Without lighting, the base colour is returned as it is and is not passed
					' through IluminaColor.
					Return DameColorBase(Iteracion, iteraciones, coloracion, longPaleta, num1, num2)

			End Select

		End If

	End Function

End Class
