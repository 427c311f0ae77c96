' Colors one pixel by running Halley's root-finding step for zⁿ − 1 from the pixel's complex
' coordinate and passing the final iteration state to the class's coloring helpers. The point is
' rotated and can be mapped into the inverse or mirror plane before iterating. Iteration stops
' when the step size falls below Tolerancia, when Iteraciones is reached, or when the step becomes
' invalid. Six branches combine the lighting mode (differentiation or not) with the orbit trap
' kind (multiple, simple, none). In differentiation mode, two neighbouring points offset by SaltoX
' and SaltoY are iterated in lockstep, so DameLuzToleranciaDif can derive lighting from the three
' orbits.
Option Strict On
Option Explicit On

Imports System.Drawing.Imaging
Imports System.Numerics
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports FFExplorer.Enumeraciones

Partial Friend Class AlgoritmoDibujo
    Implements IDisposable

#Region "Estructuras"

#End Region

#Region "Variables auxiliares"

#End Region

#Region "Funciones dinámicas"

	''' <summary>
	''' Algoritmo de Halley
	''' </summary>
	''' <param name="Punto">Punto a procesar</param>
	''' <param name="SaltoX">Salto en X</param>
	''' <param name="SaltoY">Salto en Y</param>
	Friend Function HALLEY(ByVal Punto As Complex, ByVal SaltoX As Double, ByVal SaltoY As Double) As System.Drawing.Color
		' Every setting is copied from Parametros into a local once per call, and the loops below
		' read only these locals; the aux fields used after each loop come from the class itself.
		Dim Plano As Enumeraciones.TipoPlano = Parametros.Plano
		Dim ColorUI As System.Drawing.Color = Parametros.ColorUltimaIteracion
		Dim TieneTransparencia As Boolean = Parametros.TrampaOrbital.TieneTransparencia
		Dim UsarFormaDistancia As Boolean = Parametros.auxUsarFormaDistancia
		Dim Exponente As Double = Parametros.ExponenteDeZ
		Dim Coloracion As Enumeraciones.AlgoritmoColoracion = Parametros.Coloracion
		' When phase-portrait coloring is selected, the loop condition ignores Tolerancia, so
		' iteration continues until Iteraciones is reached or the step becomes invalid.
		Dim RetratoDeFase As Boolean = If(Coloracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE, True, False)
		Dim Iteraciones As Integer = Parametros.Iteraciones
		Dim Paleta As PaletaColor.Paleta = Parametros.PaletaPrincipal
		Dim Rotacion As Double = Parametros.Rotacion
		Dim ModoIluminacion As Enumeraciones.TipoIluminacionBase = Parametros.ModoIluminacion
		Dim Tolerancia As Double = Parametros.Tolerancia
		Dim TipoDeTrampa As Enumeraciones.TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa
		Dim ConstanteR As Complex = Parametros.ConstanteR
		Dim contador As Integer = 0
		Dim max As Double
		' max starts as the last palette index (a 256-color palette gives 255). With
		' UsarFormaDistancia it is lowered to the smallest trap distance seen; otherwise it
		' reaches the coloring helpers unchanged.
		max = CDbl(Paleta.Longitud - 1)
		Dim Zn As Numerics.Complex = ComplexPlugin.Rotar(Punto, Rotacion)
		' The step starts at 1 so the first tolerance test has a value to compare against. If
		' Tolerancia is above its norm, the loop never runs and contador stays 0.
		Dim dCn As Complex = New Complex(1, 0)
		Dim expZ1, expZ2, ExpZ3 As Complex
		' Holds the step from the previous iteration; the coloring helpers receive it together
		' with the final step.
		Dim dCn_X2 As Complex = New Complex(1, 0)

		' The inverse plane iterates from 1/z; the mirror plane iterates from z + 1/z, so z = 2
		' starts at 2.5.
		If Plano = Enumeraciones.TipoPlano.INVERSO Then
			Zn = Complex.Reciprocal(Zn)
		ElseIf Plano = Enumeraciones.TipoPlano.MIRROR Then
			Zn = Complex.Reciprocal(Zn) + Zn
		End If

		' Both neighbour points get the same rotation and plane mapping as the centre point, so
		' all three orbits start in the same space.
		If ModoIluminacion = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then
			' SaltoX is a Double, so adding it shifts only the real part; the vertical neighbour
			' uses an imaginary offset instead.
			Dim Zn_Px2 As Complex = ComplexPlugin.Rotar((Punto + SaltoX), Rotacion)
			Dim Zn_Py2 As Complex = ComplexPlugin.Rotar((Punto + New Complex(0, SaltoY)), Rotacion)
			If Plano = Enumeraciones.TipoPlano.INVERSO Then
				Zn_Px2 = Complex.Reciprocal(Zn_Px2)
				Zn_Py2 = Complex.Reciprocal(Zn_Py2)
			ElseIf Plano = Enumeraciones.TipoPlano.MIRROR Then
				Zn_Px2 = Complex.Reciprocal(Zn_Px2) + Zn_Px2
				Zn_Py2 = Complex.Reciprocal(Zn_Py2) + Zn_Py2
			End If
			Dim Err1Px As Complex = New Complex(1, 0)
			Dim Err1Py As Complex = New Complex(1, 0)
			Dim Ec1, Ec2, Ec3, Ec4, Ec5, Ec6 As Complex
			Dim Err1Px2 As Complex = New Complex(1, 0)
			Dim Err1Py2 As Complex = New Complex(1, 0)
			Dim max5, max6 As Double
			' max5 and max6 track the minimum trap distance of the two neighbour orbits, starting
			' from the same palette maximum as max.
			max5 = max : max6 = max

			If TipoDeTrampa = TipoTrampa.MULTIPLE Then
				' Collects the multilayer trap captures that CompruebaTrampaMulticapa records on
				' each iteration; its capture count decides the fallback color after the loop.
				Dim capturasData As New TrampaOrbital.Capturas(-1)

				' Only the centre orbit's step is tested, so the neighbour orbits run for exactly
				' as many iterations as the centre, whether or not they have converged.
				While contador < Iteraciones AndAlso (ComplexPlugin.Norma(dCn) >= Tolerancia OrElse RetratoDeFase)
					If UsarFormaDistancia Then
						max = Math.Min(max, CompruebaTrampaMonocapa(Zn, UsoTrampa.DISTANCIA).X)
						max5 = Math.Min(max5, CompruebaTrampaMonocapa(Zn_Px2, UsoTrampa.DISTANCIA).X)
						max6 = Math.Min(max6, CompruebaTrampaMonocapa(Zn_Py2, UsoTrampa.DISTANCIA).X)
					End If

					' These are saved before the new steps are computed, so after the loop they
					' hold the previous iteration's steps for the lighting and coloring calls.
					dCn_X2 = dCn
					Err1Px2 = Err1Px
					Err1Py2 = Err1Py

					expZ1 = Complex.Pow(Zn, Exponente) - Complex.One
					expZ2 = Complex.Pow(Zn, Exponente - 1) * Exponente
					ExpZ3 = Complex.Pow(Zn, Exponente - 2) * (Exponente * (Exponente - 1))

					' Halley step scaled by ConstanteR: 2·f·g / (2·g² − f·h), with f = zⁿ − 1, g =
					' n·zⁿ⁻¹ and h = zⁿ⁻²·n·(n − 1). For n = 3 the h coefficient is 6 and g's is 3.
					dCn = expZ1 * expZ2 * 2 / (Complex.Pow(expZ2, 2) * 2 - expZ1 * ExpZ3) * ConstanteR

					' A vanishing denominator makes the step non-finite; at z = 0 with n = 3, for
					' example, g and h are both 0. The step is then zeroed and the loop exits
					' without moving Zn or counting the iteration.
					If ComplexPlugin.IsNotValid(dCn) Then
						dCn = Complex.Zero
						Exit While
					End If

					' The subtraction is the Halley update; the tolerance test on the next pass
					' measures this same step.
					Zn -= dCn

					' The horizontal neighbour is advanced with the same formula. Its step is not
					' checked for validity, so it can carry non-finite values into the lighting
					' call.
					Ec1 = Complex.Pow(Zn_Px2, Exponente) - Complex.One
					Ec2 = Complex.Pow(Zn_Px2, Exponente - 1) * Exponente
					Ec3 = Complex.Pow(Zn_Px2, Exponente - 2) * (Exponente * (Exponente - 1))

					Err1Px = Ec1 * Ec2 * 2 / (Complex.Pow(Ec2, 2) * 2 - Ec1 * Ec3) * ConstanteR

					Zn_Px2 -= Err1Px

					Ec4 = Complex.Pow(Zn_Py2, Exponente) - Complex.One
					Ec5 = Complex.Pow(Zn_Py2, Exponente - 1) * Exponente
					Ec6 = Complex.Pow(Zn_Py2, Exponente - 2) * (Exponente * (Exponente - 1))

					Err1Py = Ec4 * Ec5 * 2 / (Complex.Pow(Ec5, 2) * 2 - Ec4 * Ec6) * ConstanteR

					Zn_Py2 -= Err1Py

					' The trap is tested on the already-updated Zn, with contador as the index of
					' this iteration.
					CompruebaTrampaMulticapa(Zn, contador, capturasData)

					contador += 1
				End While

				' Reaching Iteraciones means the point did not converge. When
				' auxOrigenColorUltimaIteracion is positive, ColorUI is used if nothing was
				' captured or if the last-iteration position is over the trap.
				If contador = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
					If capturasData.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
						Return ColorUI
					End If
				End If

				' This branch is reached with SOBRE_TRAMPA only when auxOrigenColorUltimaIteracion
				' is not positive. The palette index wraps, so 500 iterations with a 256-color
				' palette gives index 244.
				If contador = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
					Return Paleta.DameColor(contador Mod Paleta.Longitud)
				End If

				' The light value is derived from the final points, steps, previous steps and trap
				' minimums of all three orbits.
				Return DameColorTrampaMulticapa(capturasData, contador, max, dCn, dCn_X2, DameLuzToleranciaDif(contador, max, max5, max6, Zn, Zn_Px2, Zn_Py2, dCn_X2, Err1Px2, Err1Py2, Iteraciones),
													Iteraciones, Coloracion, ColorUI)

			ElseIf TipoDeTrampa = TipoTrampa.SIMPLE Then
				' X = -1 means no capture yet; only the first capture is kept, together with the
				' Zn that produced it in auxZn.
				Dim contadorTrampa As PointF = New PointF(-1, 0)
				Dim auxZn As Complex

				While contador < Iteraciones AndAlso (ComplexPlugin.Norma(dCn) >= Tolerancia OrElse RetratoDeFase)
					If UsarFormaDistancia Then
						max = Math.Min(max, CompruebaTrampaMonocapa(Zn, UsoTrampa.DISTANCIA).X)
						max5 = Math.Min(max5, CompruebaTrampaMonocapa(Zn_Px2, UsoTrampa.DISTANCIA).X)
						max6 = Math.Min(max6, CompruebaTrampaMonocapa(Zn_Py2, UsoTrampa.DISTANCIA).X)
					End If

					dCn_X2 = dCn
					Err1Px2 = Err1Px
					Err1Py2 = Err1Py

					expZ1 = Complex.Pow(Zn, Exponente) - Complex.One
					expZ2 = Complex.Pow(Zn, Exponente - 1) * Exponente
					ExpZ3 = Complex.Pow(Zn, Exponente - 2) * (Exponente * (Exponente - 1))

					dCn = expZ1 * expZ2 * 2 / (Complex.Pow(expZ2, 2) * 2 - expZ1 * ExpZ3) * ConstanteR

					If ComplexPlugin.IsNotValid(dCn) Then
						dCn = Complex.Zero
						Exit While
					End If

					Zn -= dCn

					Ec1 = Complex.Pow(Zn_Px2, Exponente) - Complex.One
					Ec2 = Complex.Pow(Zn_Px2, Exponente - 1) * Exponente
					Ec3 = Complex.Pow(Zn_Px2, Exponente - 2) * (Exponente * (Exponente - 1))

					Err1Px = Ec1 * Ec2 * 2 / (Complex.Pow(Ec2, 2) * 2 - Ec1 * Ec3) * ConstanteR

					Zn_Px2 -= Err1Px

					Ec4 = Complex.Pow(Zn_Py2, Exponente) - Complex.One
					Ec5 = Complex.Pow(Zn_Py2, Exponente - 1) * Exponente
					Ec6 = Complex.Pow(Zn_Py2, Exponente - 2) * (Exponente * (Exponente - 1))

					Err1Py = Ec4 * Ec5 * 2 / (Complex.Pow(Ec5, 2) * 2 - Ec4 * Ec6) * ConstanteR

					Zn_Py2 -= Err1Py

					' Once a capture is recorded, the trap is no longer tested, so later
					' iterations cannot replace it.
					If contadorTrampa.X = -1 Then
						contadorTrampa = CompruebaTrampaMonocapa(Zn, UsoTrampa.NORMAL)
						auxZn = Zn
					End If

					contador += 1
				End While

				If contador = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
					If contadorTrampa.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
						Return ColorUI
					End If
				End If

				If contador = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
					Return Paleta.DameColor(contador Mod Paleta.Longitud)
				End If

				Return DameColorTrampaMonocapa(contadorTrampa, contador, max, dCn, dCn_X2, DameLuzToleranciaDif(contador, max, max5, max6, Zn, Zn_Px2, Zn_Py2, dCn_X2, Err1Px2, Err1Py2, Iteraciones),
												auxZn, Iteraciones, Coloracion, ColorUI)

			Else
				' Without a trap, the loop is the same iteration with no capture tracking;
				' distance-form minimums are still gathered.
				While contador < Iteraciones AndAlso (ComplexPlugin.Norma(dCn) >= Tolerancia OrElse RetratoDeFase)

					If UsarFormaDistancia Then
						max = Math.Min(max, CompruebaTrampaMonocapa(Zn, UsoTrampa.DISTANCIA).X)
						max5 = Math.Min(max5, CompruebaTrampaMonocapa(Zn_Px2, UsoTrampa.DISTANCIA).X)
						max6 = Math.Min(max6, CompruebaTrampaMonocapa(Zn_Py2, UsoTrampa.DISTANCIA).X)
					End If

					dCn_X2 = dCn
					Err1Px2 = Err1Px
					Err1Py2 = Err1Py

					expZ1 = Complex.Pow(Zn, Exponente) - Complex.One
					expZ2 = Complex.Pow(Zn, Exponente - 1) * Exponente
					ExpZ3 = Complex.Pow(Zn, Exponente - 2) * (Exponente * (Exponente - 1))

					dCn = expZ1 * expZ2 * 2 / (Complex.Pow(expZ2, 2) * 2 - expZ1 * ExpZ3) * ConstanteR

					If ComplexPlugin.IsNotValid(dCn) Then
						dCn = Complex.Zero
						Exit While
					End If

					Zn -= dCn

					Ec1 = Complex.Pow(Zn_Px2, Exponente) - Complex.One
					Ec2 = Complex.Pow(Zn_Px2, Exponente - 1) * Exponente
					Ec3 = Complex.Pow(Zn_Px2, Exponente - 2) * (Exponente * (Exponente - 1))

					Err1Px = Ec1 * Ec2 * 2 / (Complex.Pow(Ec2, 2) * 2 - Ec1 * Ec3) * ConstanteR

					Zn_Px2 -= Err1Px

					Ec4 = Complex.Pow(Zn_Py2, Exponente) - Complex.One
					Ec5 = Complex.Pow(Zn_Py2, Exponente - 1) * Exponente
					Ec6 = Complex.Pow(Zn_Py2, Exponente - 2) * (Exponente * (Exponente - 1))

					Err1Py = Ec4 * Ec5 * 2 / (Complex.Pow(Ec5, 2) * 2 - Ec4 * Ec6) * ConstanteR

					Zn_Py2 -= Err1Py

					contador += 1
				End While

				' With no trap to fall back on, a point that did not converge takes ColorUI
				' whenever auxOrigenColorUltimaIteracion is positive.
				If contador = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
					Return ColorUI
				End If

				' The base color from the iteration count and steps is shaded by the light derived
				' from the three orbits.
				Return IluminaColor(DameColorBase(contador, Iteraciones, Coloracion, max, dCn, dCn_X2),
									DameLuzToleranciaDif(contador, max, max5, max6, Zn, Zn_Px2, Zn_Py2, dCn_X2, Err1Px2, Err1Py2, Iteraciones))
			End If
		Else
			' Without differentiation, only the centre orbit is iterated, so no neighbour minimums
			' or neighbour steps exist.
			If TipoDeTrampa = TipoTrampa.MULTIPLE Then
				Dim capturasData As New TrampaOrbital.Capturas(-1)

				While contador < Iteraciones AndAlso (ComplexPlugin.Norma(dCn) >= Tolerancia OrElse RetratoDeFase)
					If UsarFormaDistancia Then
						max = Math.Min(max, CompruebaTrampaMonocapa(Zn, UsoTrampa.DISTANCIA).X)
					End If

					dCn_X2 = dCn

					expZ1 = Complex.Pow(Zn, Exponente) - Complex.One
					expZ2 = Complex.Pow(Zn, Exponente - 1) * Exponente
					ExpZ3 = Complex.Pow(Zn, Exponente - 2) * (Exponente * (Exponente - 1))

					dCn = expZ1 * expZ2 * 2 / (Complex.Pow(expZ2, 2) * 2 - expZ1 * ExpZ3) * ConstanteR

					If ComplexPlugin.IsNotValid(dCn) Then
						dCn = Complex.Zero
						Exit While
					End If

					Zn -= dCn

					CompruebaTrampaMulticapa(Zn, contador, capturasData)

					contador += 1
				End While

				If contador = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
					If capturasData.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
						Return ColorUI
					End If
				End If

				If contador = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
					Return Paleta.DameColor(contador Mod Paleta.Longitud)
				End If

				' 0 is passed where the differentiation branch passes the computed light value.
				Return DameColorTrampaMulticapa(capturasData, contador, max, dCn, dCn_X2, 0, Iteraciones, Coloracion, ColorUI)

			ElseIf TipoDeTrampa = TipoTrampa.SIMPLE Then
				' Same first-capture rule as the simple trap above, applied to the single orbit.
				Dim contadorTrampa As PointF = New PointF(-1, 0)
				Dim auxZn As Complex

				While contador < Iteraciones AndAlso (ComplexPlugin.Norma(dCn) >= Tolerancia OrElse RetratoDeFase)
					If UsarFormaDistancia Then
						max = Math.Min(max, CompruebaTrampaMonocapa(Zn, UsoTrampa.DISTANCIA).X)
					End If


					dCn_X2 = dCn

					expZ1 = Complex.Pow(Zn, Exponente) - Complex.One
					expZ2 = Complex.Pow(Zn, Exponente - 1) * Exponente
					ExpZ3 = Complex.Pow(Zn, Exponente - 2) * (Exponente * (Exponente - 1))

					dCn = expZ1 * expZ2 * 2 / (Complex.Pow(expZ2, 2) * 2 - expZ1 * ExpZ3) * ConstanteR

					If ComplexPlugin.IsNotValid(dCn) Then
						dCn = Complex.Zero
						Exit While
					End If

					Zn -= dCn

					If contadorTrampa.X = -1 Then
						contadorTrampa = CompruebaTrampaMonocapa(Zn, UsoTrampa.NORMAL)
						auxZn = Zn
					End If

					contador += 1
				End While

				If contador = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
					If contadorTrampa.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
						Return ColorUI
					End If
				End If

				If contador = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
					Return Paleta.DameColor(contador Mod Paleta.Longitud)
				End If

				' As in the multiple-trap case, 0 takes the place of the light value.
				Return DameColorTrampaMonocapa(contadorTrampa, contador, max, dCn, dCn_X2, 0, auxZn, Iteraciones, Coloracion, ColorUI)

			Else
				' This plainest path applies the rotation, plane mapping, tolerance and
				' invalid-step rules with no trap or lighting.
				While contador < Iteraciones AndAlso (ComplexPlugin.Norma(dCn) >= Tolerancia OrElse RetratoDeFase)
					If UsarFormaDistancia Then
						max = Math.Min(max, CompruebaTrampaMonocapa(Zn, UsoTrampa.DISTANCIA).X)
					End If


					dCn_X2 = dCn

					expZ1 = Complex.Pow(Zn, Exponente) - Complex.One
					expZ2 = Complex.Pow(Zn, Exponente - 1) * Exponente
					ExpZ3 = Complex.Pow(Zn, Exponente - 2) * (Exponente * (Exponente - 1))

					dCn = expZ1 * expZ2 * 2 / (Complex.Pow(expZ2, 2) * 2 - expZ1 * ExpZ3) * ConstanteR

					If ComplexPlugin.IsNotValid(dCn) Then
						dCn = Complex.Zero
						Exit While
					End If

					Zn -= dCn

					contador += 1
				End While

				If contador = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
					Return ColorUI
				End If

				' The base color is returned without passing through IluminaColor, so no lighting
				' is applied on this path.
				Return DameColorBase(contador, Iteraciones, Coloracion, max, dCn, dCn_X2)

			End If
		End If

	End Function

#End Region

End Class
