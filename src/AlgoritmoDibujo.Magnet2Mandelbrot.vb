' Computes the colour of one pixel for a rational fractal formula. It iterates z through a
' cubic-over-quadratic map in C, raised to ExponenteDeZ, and stops on escape, when z comes near 1,
' or at the iteration limit. MAGNET2M reads its settings from Parametros, rotates the point and
' maps it through the chosen plane, then runs one of six loops: with or without differentiation
' lighting, each with multiple, single or no orbit traps. The lighting variant also runs two
' neighbouring orbits, offset by SaltoX and SaltoY, in step with the main one. Each loop hands its
' count, its distance and its final z, shifted by −1, to the class's colouring helpers, and the
' final choice also reads the fields auxOrigenColorUltimaIteracion and auxPosicionUltimaIteracion.
Option Explicit On
Option Strict On

Imports System.Numerics

Partial Friend Class AlgoritmoDibujo
	Implements IDisposable

#Region "Bucle caos"

#End Region ''Campos de clase BucleCaos

	''AUXILIAR ENTIERO SIN REDONDEO Y SOMBREADO
	''Esta funcion es igual que las anteriores solo que no usa N-sombreado/redondeo y tiene en cuenta la dimensión.
	Friend Function MAGNET2M(ByVal Punto As Complex, ByVal SaltoX As Double, ByVal SaltoY As Double) As Color
		' Every setting is read from Parametros once here into locals. The loops below use only
		' these copies, plus the class fields auxOrigenColorUltimaIteracion and
		' auxPosicionUltimaIteracion.
		Dim tipoPlano As Enumeraciones.TipoPlano = Parametros.Plano

		'Parámetros algoritmo
		Dim ColorUltimaIteracion As Color = Parametros.ColorUltimaIteracion

		'Parámetros Julia
		Dim IteracionJ As Integer = Parametros.IteracionJ
		' ConstanteJ replaces C, and also cX and cY, once the count reaches IteracionJ, so the
		' rest of the orbit runs with a fixed constant.
		Dim ConstanteJ As Complex = Parametros.ConstanteJ
		' When ACTIVADO, a final count that has passed IteracionJ is reduced by IteracionJ, so the
		' colour reflects only the steps after the switch.
		Dim ColoracionJ As Enumeraciones.EstadosColoracionJ = Parametros.ColoracionJ

		'Parámetros trampas
		Dim usaTransparencia As Boolean = Parametros.TrampaOrbital.TieneTransparencia

		'Parámetros Exponente de Z
		Dim ExponenteDeZ As Double = Parametros.ExponenteDeZ

		'Parámetros bailout
		Dim auxiliar_RadioEscape2 As Double = Parametros.auxRadioEscape2
		Dim usarFormaDeDistancia As Boolean = Parametros.auxUsarFormaDistancia
		' With usarBooleanaDeEscape the radius test is replaced by an escape-shape test: the orbit
		' continues while CompruebaTrampaMonocapa(z, ESCAPE).X is above -1.
		Dim usarBooleanaDeEscape As Boolean = Parametros.auxUsarFormaEscape

		'Parámetros coloración
		Dim Coloracion As Enumeraciones.AlgoritmoColoracion = Parametros.Coloracion
		' Phase-portrait colouring bypasses the escape test through the OrElse in each loop
		' condition. Those orbits stop only at the limit, on nearing 1, or on an invalid value.
		Dim coloracionDeRetrato As Boolean = Coloracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE

		'Parámetros comunes
		Dim Iteraciones As Integer = Parametros.Iteraciones
		Dim miPaleta As PaletaColor.Paleta = Parametros.PaletaPrincipal
		Dim giroFinal As Double = Parametros.Rotacion
		Dim z As Complex = Parametros.ZInicial

		'Parametros Iluminación
		Dim Tipo_Iluminacion_Base As Enumeraciones.TipoIluminacionBase = Parametros.ModoIluminacion
		Dim Tolerancia As Double = Parametros.Tolerancia

		'V. locales
		Dim Tipo_Trampa As Enumeraciones.TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa
		Dim Itera As Integer = 0
		' Distancia starts at the last palette index and only decreases through Math.Min, so it
		' never exceeds that bound; with a 256-entry palette it starts at 255.
		Dim Distancia As Double = CDbl(miPaleta.Longitud - 1)
		' Rotation comes before the plane mapping, and the neighbour points below follow the same
		' order, so all three points are transformed alike.
		Dim C As Complex = ComplexPlugin.Rotar(Punto, giroFinal)

		'si plano mirror
		If tipoPlano = Enumeraciones.TipoPlano.MIRROR Then
			' MIRROR adds the reciprocal to the point; for example C = 2 becomes 0.5 + 2 = 2.5.
			C = Complex.Reciprocal(C) + C
		ElseIf tipoPlano = Enumeraciones.TipoPlano.INVERSO Then
			' INVERSO maps C to 1/C; for example C = 2i becomes −0.5i.
			C = Complex.Reciprocal(C)
		End If


		' ZAnterior holds z from before the latest step. Only the lighting loops update it, for
		' the final escape-shape measure.
		Dim ZAnterior As Complex = Complex.Zero
		Dim resultado_Final As Color

		''Iluminación por diferenciación
		If Tipo_Iluminacion_Base = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then

			' ZX and ZY are the orbits of the two neighbouring points. They start from the same
			' value as z and advance in step with it, so DameLuzRadioEscapeDif can compare the
			' three results.
			Dim ZX As Complex = z
			Dim ZY As Complex = z
			Dim ZXAnterior As Complex = Complex.Zero
			Dim ZYAnterior As Complex = Complex.Zero

			''Aplicamos giro y distorsión si procede.
			Dim cX As Complex = ComplexPlugin.Rotar(Punto + SaltoX, giroFinal)
			' cX is offset along the real axis by SaltoX, and cY along the imaginary axis by
			' SaltoY. For example, Punto 1+1i with SaltoX 0.01 gives 1.01+1i before rotation.
			Dim cY As Complex = ComplexPlugin.Rotar(Punto + New Complex(0, SaltoY), giroFinal)

			'si plano mirror
			If tipoPlano = Enumeraciones.TipoPlano.MIRROR Then
				cX = Complex.Reciprocal(cX) + cX
				cY = Complex.Reciprocal(cY) + cY
			ElseIf tipoPlano = Enumeraciones.TipoPlano.INVERSO Then
				cX = Complex.Reciprocal(cX)
				cY = Complex.Reciprocal(cY)
			End If


			' Each neighbour keeps its own minimum trap distance, starting from the same palette
			' bound.
			Dim DistanciaX As Double = Distancia
			Dim DistanciaY As Double = Distancia

			If Tipo_Trampa = Enumeraciones.TipoTrampa.MULTIPLE Then

				' The capture record gathers every layer hit across the orbit and is read only
				' after the loop.
				Dim capturas As New TrampaOrbital.Capturas(-1)

				' The loop runs while the count is under the limit, while the orbit has not
				' escaped, and while Norma of z − 1 is still at least Tolerancia. Escape is judged
				' by Norma against auxiliar_RadioEscape2 or by the escape shape, and is never
				' reached under phase-portrait colouring. Only z drives these tests; ZX and ZY do
				' not.
				Do While (Itera < Iteraciones) AndAlso ((Not usarBooleanaDeEscape AndAlso ComplexPlugin.Norma(z) <= auxiliar_RadioEscape2) OrElse ((usarBooleanaDeEscape AndAlso CompruebaTrampaMonocapa(z, Enumeraciones.UsoTrampa.ESCAPE).X > -1.0F) OrElse coloracionDeRetrato)) AndAlso (ComplexPlugin.Norma(z - Complex.One) >= Tolerancia)
					ZAnterior = z
					' Each step computes (z³ + 3(C−1)z + (C−1)(C−2)) / (3z² + 3(C−2)z + (C−1)(C−2)
					' + 1) and raises it to ExponenteDeZ. For example, with z = 0 and C = 3 the
					' numerator is 2 and the denominator is 2 + 1 = 3, giving 2/3 before the
					' power.
					z = Complex.Pow((Complex.Pow(z, 3) + 3 * (C - 1) * z + ((C - 1) * (C - 2))) / (3 * Complex.Pow(z, 2) + 3 * (C - 2) * z + ((C - 1) * (C - 2)) + 1), ExponenteDeZ)
					' On an invalid value all orbits and ZAnterior are reset to zero, and the loop
					' ends keeping the current count. Colouring then sees z − 1 = −1.
					If ComplexPlugin.IsNotValid(z) Then
						z = Complex.Zero
						ZX = Complex.Zero
						ZY = Complex.Zero
						ZAnterior = Complex.Zero
						Exit Do
					End If
					' These keep the neighbour values from before this step. Like ZAnterior, they
					' feed the final escape-shape measure, which is taken at the last point still
					' inside the shape.
					ZXAnterior = ZX
					ZYAnterior = ZY
					' Same step as for z, with cX and cY in place of C.
					ZX = Complex.Pow((Complex.Pow(ZX, 3) + 3 * (cX - 1) * ZX + ((cX - 1) * (cX - 2))) / (3 * Complex.Pow(ZX, 2) + 3 * (cX - 2) * ZX + ((cX - 1) * (cX - 2)) + 1), ExponenteDeZ)
					ZY = Complex.Pow((Complex.Pow(ZY, 3) + 3 * (cY - 1) * ZY + ((cY - 1) * (cY - 2))) / (3 * Complex.Pow(ZY, 2) + 3 * (cY - 2) * ZY + ((cY - 1) * (cY - 2)) + 1), ExponenteDeZ)
					' Trap tests use z − 1, so a trap placed around the origin catches orbit
					' points near 1, the same point the convergence test looks at. The count is
					' passed before it is increased.
					CompruebaTrampaMulticapa(z - Complex.One, Itera, capturas)
					If usarFormaDeDistancia Then
						' Only the X component of the returned point is used, as a distance, and
						' the smallest value over the orbit is kept.
						Distancia = Math.Min(Distancia, CDbl(CompruebaTrampaMonocapa(z - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X))
						DistanciaX = Math.Min(DistanciaX, CDbl(CompruebaTrampaMonocapa(ZX - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X))
						DistanciaY = Math.Min(DistanciaY, CDbl(CompruebaTrampaMonocapa(ZY - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X))
					End If
					' The count rises before the Julia check. So IteracionJ = 1 switches after the
					' first step, and a value of 0 or less never switches.
					Itera += 1
					If Itera = IteracionJ Then
						C = ConstanteJ
						cX = ConstanteJ
						cY = ConstanteJ
					End If
				Loop
				' At the limit, with auxOrigenColorUltimaIteracion nonzero, the fixed colour is
				' used when nothing was captured or the position is SOBRE_TRAMPA. The ElseIf below
				' can therefore only be reached at the limit when that origin is zero and the
				' position is SOBRE_TRAMPA.
				If (Itera = Iteraciones AndAlso CByte(auxOrigenColorUltimaIteracion) > 0) AndAlso (capturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
					resultado_Final = ColorUltimaIteracion
					''si se ha definido un color especial, lo devolvemos.
				ElseIf Itera = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
					' The palette wraps by count; for example, 500 iterations over a 256-entry
					' palette gives index 244.
					resultado_Final = miPaleta.DameColor(Itera Mod miPaleta.Longitud)
				Else
					' For example, Iteraciones 100, IteracionJ 30 and an escape at 45 leave a
					' count of 15.
					If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso Itera > IteracionJ Then
						''si está activada la coloración alternativa de Julia y estamos usando dicha coloración
						Itera = Itera - IteracionJ
					End If
					''Importante
					z = z - Complex.One
					' All three orbits are shifted by −1 together, matching the trap and distance
					' tests in the loop, so the colouring and lighting helpers see coordinates
					' relative to 1.
					ZX = ZX - Complex.One
					ZY = ZY - Complex.One
					' This overwrites whatever usarFormaDeDistancia accumulated, so with both
					' flags set only the escape measure reaches the colouring.
					If usarBooleanaDeEscape Then Distancia = CDbl(CompruebaTrampaMonocapa(ZAnterior, Enumeraciones.UsoTrampa.ESCAPE).X) : DistanciaX = CDbl(CompruebaTrampaMonocapa(ZXAnterior, Enumeraciones.UsoTrampa.ESCAPE).X) : DistanciaY = CDbl(CompruebaTrampaMonocapa(ZYAnterior, Enumeraciones.UsoTrampa.ESCAPE).X)


					'El color de la última iteración dentro de la trampa afecta a la coloración de las capas intermedias.
					resultado_Final = DameColorTrampaMulticapa(capturas, Itera, Distancia, z, Complex.Zero, DameLuzRadioEscapeDif(Itera, Distancia, DistanciaX, DistanciaY, z, ZX, ZY, Iteraciones), Iteraciones, Coloracion, ColorUltimaIteracion)
				End If

			ElseIf Tipo_Trampa = Enumeraciones.TipoTrampa.SIMPLE Then
				' trampa_Simple holds the result of CompruebaTrampaMonocapa in NORMAL mode. Its X
				' is also what the final choice tests to learn whether anything was hit.
				Dim trampa_Simple As New PointF(-1.0F, 0.0F)
				Dim PuntoCapturado As Complex = Complex.Zero

				Do While (Itera < Iteraciones) AndAlso ((Not usarBooleanaDeEscape AndAlso ComplexPlugin.Norma(z) <= auxiliar_RadioEscape2) OrElse ((usarBooleanaDeEscape AndAlso CompruebaTrampaMonocapa(z, Enumeraciones.UsoTrampa.ESCAPE).X > -1.0F) OrElse coloracionDeRetrato)) AndAlso (ComplexPlugin.Norma(z - Complex.One) >= Tolerancia)
					ZAnterior = z
					z = Complex.Pow((Complex.Pow(z, 3) + 3 * (C - 1) * z + ((C - 1) * (C - 2))) / (3 * Complex.Pow(z, 2) + 3 * (C - 2) * z + ((C - 1) * (C - 2)) + 1), ExponenteDeZ)
					If ComplexPlugin.IsNotValid(z) Then
						z = Complex.Zero
						ZX = Complex.Zero
						ZY = Complex.Zero
						ZAnterior = Complex.Zero
						Exit Do
					End If
					ZXAnterior = ZX
					ZYAnterior = ZY
					ZX = Complex.Pow((Complex.Pow(ZX, 3) + 3 * (cX - 1) * ZX + ((cX - 1) * (cX - 2))) / (3 * Complex.Pow(ZX, 2) + 3 * (cX - 2) * ZX + ((cX - 1) * (cX - 2)) + 1), ExponenteDeZ)
					ZY = Complex.Pow((Complex.Pow(ZY, 3) + 3 * (cY - 1) * ZY + ((cY - 1) * (cY - 2))) / (3 * Complex.Pow(ZY, 2) + 3 * (cY - 2) * ZY + ((cY - 1) * (cY - 2)) + 1), ExponenteDeZ)

					' An X of -1 marks that no trap has been hit yet. Only the first capture and
					' its point (PuntoCapturado) are kept, and no later iteration re-tests the trap.
					If trampa_Simple.X = -1.0F Then
						PuntoCapturado = z - Complex.One
						trampa_Simple = CompruebaTrampaMonocapa(PuntoCapturado, Enumeraciones.UsoTrampa.NORMAL)
					End If

					If usarFormaDeDistancia Then
						Distancia = Math.Min(Distancia, CDbl(CompruebaTrampaMonocapa(z - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X))
						DistanciaX = Math.Min(DistanciaX, CDbl(CompruebaTrampaMonocapa(ZX - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X))
						DistanciaY = Math.Min(DistanciaY, CDbl(CompruebaTrampaMonocapa(ZY - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X))
					End If
					Itera += 1
					If Itera = IteracionJ Then
						C = ConstanteJ
						cX = ConstanteJ
						cY = ConstanteJ
					End If
				Loop
				' Same choice as in the multiple-trap case, with an X of -1 standing for zero
				' captures.
				If (Itera = Iteraciones AndAlso CByte(auxOrigenColorUltimaIteracion) > 0) AndAlso (trampa_Simple.X = -1.0F OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
					resultado_Final = ColorUltimaIteracion
					''si se ha definido un color especial, lo devolvemos.
				ElseIf Itera = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
					resultado_Final = miPaleta.DameColor(Itera Mod miPaleta.Longitud)
				Else
					If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso Itera > IteracionJ Then
						''si está activada la coloración alternativa de Julia y estamos usando dicha coloración
						Itera = Itera - IteracionJ
					End If
					''Importante
					z = z - Complex.One
					ZX = ZX - Complex.One
					ZY = ZY - Complex.One
					If usarBooleanaDeEscape Then Distancia = CDbl(CompruebaTrampaMonocapa(ZAnterior, Enumeraciones.UsoTrampa.ESCAPE).X) : DistanciaX = CDbl(CompruebaTrampaMonocapa(ZXAnterior, Enumeraciones.UsoTrampa.ESCAPE).X) : DistanciaY = CDbl(CompruebaTrampaMonocapa(ZYAnterior, Enumeraciones.UsoTrampa.ESCAPE).X)

					' PuntoCapturado is passed without a further shift because it was already
					' stored as z − 1.
					resultado_Final = DameColorTrampaMonocapa(trampa_Simple, Itera, Distancia, z, Complex.Zero, DameLuzRadioEscapeDif(Itera, Distancia, DistanciaX, DistanciaY, z, ZX, ZY, Iteraciones), PuntoCapturado, Iteraciones, Coloracion, ColorUltimaIteracion)
				End If

			Else
				''Sin trampas
				Do While (Itera < Iteraciones) AndAlso ((Not usarBooleanaDeEscape AndAlso ComplexPlugin.Norma(z) <= auxiliar_RadioEscape2) OrElse ((usarBooleanaDeEscape AndAlso CompruebaTrampaMonocapa(z, Enumeraciones.UsoTrampa.ESCAPE).X > -1.0F) OrElse coloracionDeRetrato)) AndAlso (ComplexPlugin.Norma(z - Complex.One) >= Tolerancia)
					ZAnterior = z
					z = Complex.Pow((Complex.Pow(z, 3) + 3 * (C - 1) * z + ((C - 1) * (C - 2))) / (3 * Complex.Pow(z, 2) + 3 * (C - 2) * z + ((C - 1) * (C - 2)) + 1), ExponenteDeZ)

					If ComplexPlugin.IsNotValid(z) Then
						z = Complex.Zero
						ZX = Complex.Zero
						ZY = Complex.Zero
						ZAnterior = Complex.Zero
						Exit Do
					End If

					'' = = = = = = = = = = =
					ZXAnterior = ZX
					ZYAnterior = ZY

					ZX = Complex.Pow((Complex.Pow(ZX, 3) + 3 * (cX - 1) * ZX + ((cX - 1) * (cX - 2))) / (3 * Complex.Pow(ZX, 2) + 3 * (cX - 2) * ZX + ((cX - 1) * (cX - 2)) + 1), ExponenteDeZ)
					ZY = Complex.Pow((Complex.Pow(ZY, 3) + 3 * (cY - 1) * ZY + ((cY - 1) * (cY - 2))) / (3 * Complex.Pow(ZY, 2) + 3 * (cY - 2) * ZY + ((cY - 1) * (cY - 2)) + 1), ExponenteDeZ)

					If usarFormaDeDistancia Then
						Distancia = Math.Min(Distancia, CDbl(CompruebaTrampaMonocapa(z - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X))
						DistanciaX = Math.Min(DistanciaX, CDbl(CompruebaTrampaMonocapa(ZX - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X))
						DistanciaY = Math.Min(DistanciaY, CDbl(CompruebaTrampaMonocapa(ZY - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X))
					End If

					Itera += 1
					If Itera = IteracionJ Then
						C = ConstanteJ
						cX = ConstanteJ
						cY = ConstanteJ
					End If
				Loop
				' Without traps, reaching the limit with a colour source set always yields
				' ColorUltimaIteracion, with no ON_TRAP alternative.
				If Itera = Iteraciones AndAlso CByte(auxOrigenColorUltimaIteracion) > 0 Then
					resultado_Final = ColorUltimaIteracion
				Else
					If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso Itera > IteracionJ Then
						Itera = Itera - IteracionJ
					End If
					''Importante
					z = z - Complex.One
					ZX = ZX - Complex.One
					ZY = ZY - Complex.One
					If usarBooleanaDeEscape Then Distancia = CDbl(CompruebaTrampaMonocapa(ZAnterior, Enumeraciones.UsoTrampa.ESCAPE).X) : DistanciaX = CDbl(CompruebaTrampaMonocapa(ZXAnterior, Enumeraciones.UsoTrampa.ESCAPE).X) : DistanciaY = CDbl(CompruebaTrampaMonocapa(ZYAnterior, Enumeraciones.UsoTrampa.ESCAPE).X)
					' The base colour and the lighting from the three orbits are computed
					' separately and then combined by IluminaColor.
					resultado_Final = IluminaColor(DameColorBase(Itera, Iteraciones, Coloracion, Distancia, z, Complex.Zero), DameLuzRadioEscapeDif(Itera, Distancia, DistanciaX, DistanciaY, z, ZX, ZY, Iteraciones))

				End If
			End If
		Else
			''Sin Iluminación por diferenciación

			''Comprobamos si hay alguna trampa...
			If Tipo_Trampa = Enumeraciones.TipoTrampa.MULTIPLE Then
				' Without lighting, only z is iterated and ZAnterior is not tracked.
				Dim capturas As New TrampaOrbital.Capturas(-1)

				Do While (Itera < Iteraciones) AndAlso ((Not usarBooleanaDeEscape AndAlso ComplexPlugin.Norma(z) <= auxiliar_RadioEscape2) OrElse ((usarBooleanaDeEscape AndAlso CompruebaTrampaMonocapa(z, Enumeraciones.UsoTrampa.ESCAPE).X > -1.0F) OrElse coloracionDeRetrato)) AndAlso (ComplexPlugin.Norma(z - Complex.One) >= Tolerancia)
					z = Complex.Pow((Complex.Pow(z, 3) + 3 * (C - 1) * z + ((C - 1) * (C - 2))) / (3 * Complex.Pow(z, 2) + 3 * (C - 2) * z + ((C - 1) * (C - 2)) + 1), ExponenteDeZ)
					' Only z is reset here; the count stays where it was reached.
					If ComplexPlugin.IsNotValid(z) Then
						z = Complex.Zero
						Exit Do
					End If
					CompruebaTrampaMulticapa(z - Complex.One, Itera, capturas)

					If usarFormaDeDistancia Then
						Distancia = Math.Min(Distancia, CDbl(CompruebaTrampaMonocapa(z - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X))
					End If
					Itera += 1
					If Itera = IteracionJ Then
						C = ConstanteJ
					End If
				Loop
				If (Itera = Iteraciones AndAlso CByte(auxOrigenColorUltimaIteracion) > 0) AndAlso (capturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
					resultado_Final = ColorUltimaIteracion
					''si se ha definido un color especial, lo devolvemos.
				ElseIf Itera = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
					resultado_Final = miPaleta.DameColor(Itera Mod miPaleta.Longitud)
				Else
					' In the colouring call below, Nothing is passed for the lighting argument and
					' z is shifted by −1 inline rather than beforehand.
					If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso Itera > IteracionJ Then
						''si está activada la coloración alternativa de Julia y estamos usando dicha coloración
						Itera = Itera - IteracionJ
					End If

					''El color de la última iteración dentro de la trampa afecta a la coloración de las capas intermedias.
					resultado_Final = DameColorTrampaMulticapa(capturas, Itera, Distancia, z - Complex.One, Complex.Zero, Nothing, Iteraciones, Coloracion, ColorUltimaIteracion)
				End If

			ElseIf Tipo_Trampa = Enumeraciones.TipoTrampa.SIMPLE Then
				' Same first-hit rule as the single-trap loop with lighting; PuntoCapturado again
				' holds the already shifted z − 1.
				Dim trampa_Simple As New PointF(-1.0F, 0.0F)
				Dim PuntoCapturado As Complex = Complex.Zero
				Do While (Itera < Iteraciones) AndAlso ((Not usarBooleanaDeEscape AndAlso ComplexPlugin.Norma(z) <= auxiliar_RadioEscape2) OrElse ((usarBooleanaDeEscape AndAlso CompruebaTrampaMonocapa(z, Enumeraciones.UsoTrampa.ESCAPE).X > -1.0F) OrElse coloracionDeRetrato)) AndAlso (ComplexPlugin.Norma(z - Complex.One) >= Tolerancia)
					z = Complex.Pow((Complex.Pow(z, 3) + 3 * (C - 1) * z + ((C - 1) * (C - 2))) / (3 * Complex.Pow(z, 2) + 3 * (C - 2) * z + ((C - 1) * (C - 2)) + 1), ExponenteDeZ)
					If ComplexPlugin.IsNotValid(z) Then
						z = Complex.Zero
						Exit Do
					End If
					If trampa_Simple.X = -1.0F Then
						PuntoCapturado = z - Complex.One
						trampa_Simple = CompruebaTrampaMonocapa(PuntoCapturado, Enumeraciones.UsoTrampa.NORMAL)
					End If
					If usarFormaDeDistancia Then
						Distancia = Math.Min(Distancia, CDbl(CompruebaTrampaMonocapa(z - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X))
					End If
					Itera += 1
					If Itera = IteracionJ Then
						C = ConstanteJ
					End If
				Loop
				If (Itera = Iteraciones AndAlso CByte(auxOrigenColorUltimaIteracion) > 0) AndAlso (trampa_Simple.X = -1.0F OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
					resultado_Final = ColorUltimaIteracion
					''si se ha definido un color especial, lo devolvemos.
				ElseIf Itera = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
					resultado_Final = miPaleta.DameColor(Itera Mod miPaleta.Longitud)
				Else
					If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso Itera > IteracionJ Then
						''si está activada la coloración alternativa de Julia y estamos usando dicha coloración
						Itera = Itera - IteracionJ
					End If
					' Nothing is passed for lighting, and z − 1 is formed inside the call.
					resultado_Final = DameColorTrampaMonocapa(trampa_Simple, Itera, Distancia, z - Complex.One, Complex.Zero, Nothing, PuntoCapturado, Iteraciones, Coloracion, ColorUltimaIteracion)
				End If

			Else
				''Sin trampas
				Do While (Itera < Iteraciones) AndAlso ((Not usarBooleanaDeEscape AndAlso ComplexPlugin.Norma(z) <= auxiliar_RadioEscape2) OrElse ((usarBooleanaDeEscape AndAlso CompruebaTrampaMonocapa(z, Enumeraciones.UsoTrampa.ESCAPE).X > -1.0F) OrElse coloracionDeRetrato)) AndAlso (ComplexPlugin.Norma(z - Complex.One) >= Tolerancia)
					z = Complex.Pow((Complex.Pow(z, 3) + 3 * (C - 1) * z + ((C - 1) * (C - 2))) / (3 * Complex.Pow(z, 2) + 3 * (C - 2) * z + ((C - 1) * (C - 2)) + 1), ExponenteDeZ)
					If ComplexPlugin.IsNotValid(z) Then
						z = Complex.Zero
						Exit Do
					End If
					If usarFormaDeDistancia Then
						Distancia = Math.Min(Distancia, CDbl(CompruebaTrampaMonocapa(z - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X))
					End If
					Itera += 1
					If Itera = IteracionJ Then
						C = ConstanteJ
					End If
				Loop
				If Itera = Iteraciones AndAlso CByte(auxOrigenColorUltimaIteracion) > 0 Then
					resultado_Final = ColorUltimaIteracion
				Else
					If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso Itera > IteracionJ Then
						Itera = Itera - IteracionJ
					End If
					' Distancia here is only the running trap minimum, since the branches without
					' lighting never replace it with the escape measure.
					resultado_Final = DameColorBase(Itera, Iteraciones, Coloracion, Distancia, z - Complex.One, Complex.Zero)

				End If
			End If
		End If

		' Every branch assigns resultado_Final before this return.
		Return resultado_Final

	End Function

End Class
