' Computes the colour of one pixel for three fractal families in this part of AlgoritmoDibujo: two
' Mandelbox-style iterations (box fold, sphere fold, scale and add) on a point with a third
' coordinate, and a Lyapunov-exponent map. Each function reads its settings from Me.Parametros,
' rotates the pixel by Rotacion through ComplexPlugin.Rotar, iterates, and maps the result to a
' palette colour, an X-ray grey or a shade of ColorUltimaIteracion. When ModoIluminacion is
' DIFERENCIACION, each also iterates two copies of the pixel shifted by SaltoX and SaltoY in step
' with the main orbit. It then passes the three end values to DameLuzDif, and IluminaColor shades
' the colour with the result. All working state is local, so calls are independent of each other.
Imports System.Numerics

Partial Friend Class AlgoritmoDibujo
	Implements IDisposable

#Region "Mandelbox 2D (Originales)"
	''' <summary>
	''' Runs the fold-and-scale iteration for at most Iteraciones steps and turns the final radius
	''' into a colour. X and Y come from the rotated pixel, and Z starts at ZInicial.Real. Points
	''' whose radius passes RadioEscape come back black, and points that stay bounded are coloured
	''' from their last radius, rounded to an integer code.
	''' </summary>
	Friend Function MANDELBOX2DOriginal(Punto As Complex, Tipo As Enumeraciones.AlgoritmoFractal, SaltoX As Double, SaltoY As Double) As Color
		Dim ColorCorona As Color = Me.Parametros.ColorUltimaIteracion
		Dim Itera As Integer = Me.Parametros.Iteraciones
		Dim ParamR As Complex = Me.Parametros.ConstanteR
		Dim Z As Double = Me.Parametros.ZInicial.Real
		Dim Power As Double = Me.Parametros.ExponenteDeZ
		Dim Rotacion As Double = Me.Parametros.Rotacion
		Dim IluminaModo As Enumeraciones.TipoIluminacionBase = Me.Parametros.ModoIluminacion
		Dim Paleta As PaletaColor.Paleta = Me.Parametros.PaletaPrincipal
		Dim EstadoRayos As Complex = Me.Parametros.ConstanteC
		Dim P As Double = Z
		Dim Escape As Double = Me.Parametros.RadioEscape
		Dim ModoMapa As Enumeraciones.ModoColoracionBase = Me.Parametros.ModoColoracion
		Dim ModoUltimaIteracion As Enumeraciones.ModoColoracionUltimaIteracion = Me.Parametros.ColoracionUltimaIteracion

		Dim K As Integer = 0     ' Cantidad de iteraciones
		Dim V2 As Double = ParamR.Real
		Dim V2r As Double = ParamR.Imaginary
		Dim Codigo As Integer
		' Starts at -1 so that an escaped orbit in the diferenciación path, which never overwrites
		' it, reaches the -1 code and returns black.
		Dim Sqrt As Double = -1

		' The rotated point is also the constant added on every step, so it is kept whole and not
		' only split into X and Y.
		Dim XYZRotados As Complex = ComplexPlugin.Rotar(Punto, Rotacion)
		Dim X As Double = XYZRotados.Real
		Dim Y As Double = XYZRotados.Imaginary
		Dim R As Double = 0.0#
		Dim Color1 As Color = Color.Black

		' Lighting by differences: the two neighbouring points run in the same loop as the pixel,
		' so all three orbits stop at the same step.
		If IluminaModo = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then
			Dim DifLuzX As Double = -1
			Dim DifLuzY As Double = -1
			Dim DifLuz As Double = 0

			' Adding a Double to a Complex shifts only the real part, so A is the pixel moved by
			' SaltoX and B is moved by SaltoY along the imaginary axis. Both start with the same
			' third coordinate P.
			Dim XYZA As Complex = ComplexPlugin.Rotar(Punto + SaltoX, Rotacion)
			Dim XA As Double = XYZA.Real
			Dim YA As Double = XYZA.Imaginary
			Dim ZA As Double = P
			Dim RA As Double = 0.0#

			Dim XYZB As Complex = ComplexPlugin.Rotar(Punto + New Complex(0, SaltoY), Rotacion)
			Dim XB As Double = XYZB.Real
			Dim YB As Double = XYZB.Imaginary
			Dim ZB As Double = P
			Dim RB As Double = 0.0#

			While K < Itera
				' Punto Actual
				If X > 1 Then
					' Box fold: a coordinate beyond ±1 is reflected back across that bound, e.g. X
					' = 1.5 becomes 0.5 and X = -3 becomes 1. Values inside [-1, 1] are left as
					' they are.
					X = 2 - X
				ElseIf X < -1 Then
					X = -2 - X
				End If

				If Y > 1 Then
					Y = 2 - Y
				ElseIf Y < -1 Then
					Y = -2 - Y
				End If

				If Z > 1 Then
					Z = 2 - Z
				ElseIf Z < -1 Then
					Z = -2 - Z
				End If

				' The escape test runs on this length before the sphere fold, so an escaping point
				' leaves the loop without K being incremented.
				R = Math.Sqrt(X * X + Y * Y + Z * Z)
				If R > Escape Then Exit While

				' Sphere fold with ConstanteR: the imaginary part is the inner radius and the real
				' part the outer one. Inside the inner radius the vector is scaled by a fixed 4.
				' Between the two radii it is multiplied by R²/R⁴, i.e. divided by R², so R = 0.8
				' gives 1.5625. The R <> 0 test keeps that division off the origin.
				If R < V2r Then
					X = X * 4
					Y = Y * 4
					Z = Z * 4
				ElseIf R < V2 And R <> 0 Then
					X = X * Math.Pow(R, 2) / Math.Pow(Math.Pow(R, 2), 2)
					Y = Y * Math.Pow(R, 2) / Math.Pow(Math.Pow(R, 2), 2)
					Z = Z * Math.Pow(R, 2) / Math.Pow(Math.Pow(R, 2), 2)
				End If
				' Nuevo punto
				X = X * Power + XYZRotados.Real
				Y = Y * Power + XYZRotados.Imaginary
				Z = Z * Power + P
				' Refreshed after the scale-and-add step, so when the loop runs to Itera, R holds
				' the radius used for colouring. It is only tested against Escape on the next
				' step.
				R = Math.Sqrt(X * X + Y * Y + Z * Z)

				' Punto A
				If XA > 1 Then
					XA = 2 - XA
				ElseIf XA < -1 Then
					XA = -2 - XA
				End If

				If YA > 1 Then
					YA = 2 - YA
				ElseIf YA < -1 Then
					YA = -2 - YA
				End If

				If ZA > 1 Then
					ZA = 2 - ZA
				ElseIf ZA < -1 Then
					ZA = -2 - ZA
				End If

				RA = Math.Sqrt(XA * XA + YA * YA + ZA * ZA)
				' If either neighbour escapes, the loop ends for all three orbits, so K falls
				' short of Itera and the pixel comes out black even when the main point is
				' bounded.
				If RA > Escape Then Exit While

				If RA < V2r Then
					XA = XA * 4
					YA = YA * 4
					ZA = ZA * 4
				ElseIf RA < V2 And RA <> 0 Then
					XA = XA * Math.Pow(RA, 2) / Math.Pow(Math.Pow(RA, 2), 2)
					YA = YA * Math.Pow(RA, 2) / Math.Pow(Math.Pow(RA, 2), 2)
					ZA = ZA * Math.Pow(RA, 2) / Math.Pow(Math.Pow(RA, 2), 2)
				End If

				' Nuevo punto
				XA = XA * Power + XYZA.Real
				YA = YA * Power + XYZA.Imaginary
				ZA = ZA * Power + P

				RA = Math.Sqrt(XA * XA + YA * YA + ZA * ZA)

				' Punto B
				If XB > 1 Then
					XB = 2 - XB
				ElseIf XB < -1 Then
					XB = -2 - XB
				End If

				If YB > 1 Then
					YB = 2 - YB
				ElseIf YB < -1 Then
					YB = -2 - YB
				End If

				If ZB > 1 Then
					ZB = 2 - ZB
				ElseIf ZB < -1 Then
					ZB = -2 - ZB
				End If

				RB = Math.Sqrt(XB * XB + YB * YB + ZB * ZB)
				If RB > Escape Then Exit While

				If RB < V2r Then
					XB = XB * 4
					YB = YB * 4
					ZB = ZB * 4
				ElseIf RB < V2 And RB <> 0 Then
					XB = XB * Math.Pow(RB, 2) / Math.Pow(Math.Pow(RB, 2), 2)
					YB = YB * Math.Pow(RB, 2) / Math.Pow(Math.Pow(RB, 2), 2)
					ZB = ZB * Math.Pow(RB, 2) / Math.Pow(Math.Pow(RB, 2), 2)
				End If

				' Nuevo punto
				XB = XB * Power + XYZB.Real
				YB = YB * Power + XYZB.Imaginary
				ZB = ZB * Power + P

				RB = Math.Sqrt(XB * XB + YB * YB + ZB * ZB)

				K += 1
			End While

			' Log base for the X-ray modes: the larger of RadioEscape and ConstanteC.Real, e.g.
			' escape 4 and constant 2 give base 4.
			EstadoRayos = New Complex(Math.Max(Escape, EstadoRayos.Real), 0)

			' Only an orbit that survived every step gets radii. Math.Min caps them at
			' Integer.MaxValue so that CInt cannot overflow, and NaN is mapped to -1.
			If K = Itera Then
				If Not Double.IsNaN(R) Then
					Sqrt = Math.Min(Integer.MaxValue, R)
				Else
					Sqrt = -1
				End If
				If Not Double.IsNaN(RA) Then
					DifLuzX = Math.Min(Integer.MaxValue, RA)
				Else
					DifLuzX = -1
				End If
				If Not Double.IsNaN(RB) Then
					DifLuzY = Math.Min(Integer.MaxValue, RB)
				Else
					DifLuzY = -1
				End If
			End If

			' The three final radii, or -1 for a missing one, go to DameLuzDif. The result is only
			' applied when a colour is actually computed below.
			DifLuz = DameLuzDif(Sqrt, DifLuzX, DifLuzY, 0)

			' CInt rounds half to even, so a radius of 0.4 or 0.5 gives code 0 and a radius of 2.7
			' gives code 3.
			Codigo = CInt(Sqrt)
			' Code 0 uses ColorUltimaIteracion when PERSONALIZADA is chosen, otherwise the first
			' palette colour, or black when Iteraciones is not positive.
			If Codigo = 0 Then
				If ModoUltimaIteracion = Enumeraciones.ModoColoracionUltimaIteracion.PERSONALIZADA Then
					Return ColorCorona
				ElseIf Itera > 0 Then
					Return Paleta.Colores(0)
				Else
					Return Color.Black
				End If
			ElseIf Codigo = -1 Then
				' Escaped or NaN orbit: Color1 is still black and is returned without lighting.
				Return Color1

			ElseIf Tipo = Enumeraciones.AlgoritmoFractal.MANDELBOX2DORIGINALXRAY Then
				If ModoMapa = Enumeraciones.ModoColoracionBase.SUAVE Then
					' Smooth X-ray: the log of the radius in base EstadoRayos.Real, keeping only
					' its fractional part as a white brightness. With base 4, a radius of 2 gives
					' 0.5. When the base is above 1, a radius below 1 gives a negative value and
					' black.
					Dim Suavizado As Double = Math.Log(Sqrt) / Math.Log(EstadoRayos.Real)
					If Suavizado < 0 Then
						Color1 = Color.Black
					Else
						Color1 = IluminaColor(Color.White, Suavizado Mod 1)
					End If
				Else
					' Stepped X-ray: the same log ratio on the integer code, times 255, is packed
					' into red, green and blue. Code 3 with base 4 gives about 0.79 × 255, which
					' rounds to 202.
					Dim Brillo As Integer = Math.Log(Codigo) / Math.Log(EstadoRayos.Real) * 255
					Color1 = Color.FromArgb((Brillo << 16) + (Brillo << 8) + Brillo)
				End If
			Else
				If ModoMapa = Enumeraciones.ModoColoracionBase.SUAVE Then
					' Mod on a Double keeps the fraction, so a radius of 9.3 with 8 colours asks
					' DameColorSuave for position 1.3. The stepped mode wraps the integer code
					' instead.
					Color1 = Paleta.DameColorSuave(Sqrt Mod Paleta.Longitud, Paleta.Longitud)
				Else
					Color1 = Paleta.DameColor(Codigo Mod Paleta.Longitud)
				End If
			End If
			' Every diferenciación case returns here or above, so the code after this If only
			' serves the plain path.
			Return IluminaColor(Color1, DifLuz)

		Else

			' Plain path: the same iteration on the pixel alone, without neighbours.
			While K < Itera
				' Punto Actual
				If X > 1 Then
					X = 2 - X
				ElseIf X < -1 Then
					X = -2 - X
				End If

				If Y > 1 Then
					Y = 2 - Y
				ElseIf Y < -1 Then
					Y = -2 - Y
				End If

				If Z > 1 Then
					Z = 2 - Z
				ElseIf Z < -1 Then
					Z = -2 - Z
				End If
				' 3er dimensión
				R = Math.Sqrt(X * X + Y * Y + Z * Z)
				If R > Escape Then Exit While

				If R < V2r Then
					X = X * 4
					Y = Y * 4
					Z = Z * 4
				ElseIf R < V2 And R <> 0 Then
					X = X * Math.Pow(R, 2) / Math.Pow(Math.Pow(R, 2), 2)
					Y = Y * Math.Pow(R, 2) / Math.Pow(Math.Pow(R, 2), 2)
					Z = Z * Math.Pow(R, 2) / Math.Pow(Math.Pow(R, 2), 2)
				End If
				' Nuevo punto
				X = X * Power + XYZRotados.Real
				Y = Y * Power + XYZRotados.Imaginary
				Z = Z * Power + P
				R = Math.Sqrt(X * X + Y * Y + Z * Z)

				K += 1
			End While

		End If

		EstadoRayos = New Complex(Math.Max(Escape, EstadoRayos.Real), 0)

		If K = Itera Then
			If Not Double.IsNaN(R) Then
				Sqrt = Math.Min(Integer.MaxValue, R)
			Else
				Sqrt = -1
			End If
		Else
			' An escape leaves K below Itera and forces code -1, i.e. black.
			Sqrt = -1
		End If

		' With Itera = 0 the loop never runs, so K equals Itera with R = 0, and the code-0 branch
		' decides the colour.
		Codigo = CInt(Sqrt)

		If Codigo = 0 Then
			If ModoUltimaIteracion = Enumeraciones.ModoColoracionUltimaIteracion.PERSONALIZADA Then
				Return ColorCorona
			ElseIf Itera > 0 Then
				Return Paleta.Colores(0)
			Else
				Return Color.Black
			End If
		ElseIf Codigo = -1 Then
			Return Color1
		ElseIf Tipo = Enumeraciones.AlgoritmoFractal.MANDELBOX2DORIGINALXRAY Then
			If ModoMapa = Enumeraciones.ModoColoracionBase.SUAVE Then
				Dim Suavizado As Double = Math.Log(Sqrt) / Math.Log(EstadoRayos.Real)
				If Suavizado < 0 Then
					Return Color.Black
				Else
					Return IluminaColor(Color.White, Suavizado Mod 1)
				End If
			Else
				Dim Brillo As Integer = Math.Log(Codigo) / Math.Log(EstadoRayos.Real) * 255
				Return Color.FromArgb((Brillo << 16) + (Brillo << 8) + Brillo)

			End If

		Else
			If ModoMapa = Enumeraciones.ModoColoracionBase.SUAVE Then
				Return Paleta.DameColorSuave(Sqrt Mod Paleta.Longitud, Paleta.Longitud)
			Else
				Return Paleta.DameColor(Codigo Mod Paleta.Longitud)
			End If
		End If
	End Function
#End Region

#Region "Mandelbox 2D"
	''' <summary>
	''' Same fold-and-scale scheme with two changes. For the SQUARED pair R is the Euclidean length,
	''' and for any other Tipo it is the squared length. The sphere fold also uses factors derived
	''' from ConstanteR instead of a fixed 4. The diferenciación path stores its colour in Color1
	''' and jumps to Loop_Exit.
	''' </summary>
	Friend Function MANDELBOX2D(Punto As Complex, Tipo As Enumeraciones.AlgoritmoFractal, SaltoX As Double, SaltoY As Double) As Color
		Dim ColorCorona As Color = Me.Parametros.ColorUltimaIteracion
		Dim kIterMax As Integer = Me.Parametros.Iteraciones
		Dim Z As Double = Me.Parametros.ZInicial.Real
		Dim Power As Double = Me.Parametros.ExponenteDeZ
		Dim Rotacion As Double = Me.Parametros.Rotacion
		Dim IluminaModo As Enumeraciones.TipoIluminacionBase = Me.Parametros.ModoIluminacion
		Dim Paleta As PaletaColor.Paleta = Me.Parametros.PaletaPrincipal
		Dim EstadoRayos As Complex = Me.Parametros.ConstanteC
		Dim ParamR As Complex = Me.Parametros.ConstanteR
		Dim Escape As Double = Me.Parametros.RadioEscape
		Dim ModoMapa As Enumeraciones.ModoColoracionBase = Me.Parametros.ModoColoracion
		Dim ModoUltimaIteracion As Enumeraciones.ModoColoracionUltimaIteracion = Me.Parametros.ColoracionUltimaIteracion

		Dim k As Integer = 0
		Dim P As Double = Z
		Dim V2 As Double = ParamR.Real
		Dim V2r As Double = ParamR.Imaginary
		Dim Codigo As Integer
		Dim TMPMB1 As Double = -1
		Dim XYZRotados As Complex = ComplexPlugin.Rotar(Punto, Rotacion)
		Dim X As Double = XYZRotados.Real
		Dim Y As Double = XYZRotados.Imaginary
		Dim R As Double = 0.0#
		' Inner fold factor (outer/inner)², e.g. outer 1 and inner 0.5 give 4. It equals the
		' middle factor V2²/R² at R = V2r, so the two fold zones meet without a jump. With an
		' inner radius of 0 the value is not finite, but R is never negative, so that branch is
		' then never taken.
		Dim Escape2 As Double = V2 * V2 / (V2r * V2r)
		Dim Color1 As Color = Color.Black

		If IluminaModo = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then
			Dim DifLuzX As Double = -1
			Dim DifLuzY As Double = -1
			Dim DifLuz As Double

			'0
			Dim XYZA As Complex = ComplexPlugin.Rotar(Punto + SaltoX, Rotacion)
			Dim XA As Double = XYZA.Real
			Dim YA As Double = XYZA.Imaginary
			Dim ZA As Double = Z
			Dim RA As Double = 0.0#
			'1
			Dim XYZB As Complex = ComplexPlugin.Rotar(Punto + New Complex(0, SaltoY), Rotacion)
			Dim XB As Double = XYZB.Real
			Dim YB As Double = XYZB.Imaginary
			Dim ZB As Double = Z
			Dim RB As Double = 0.0#

			While k < kIterMax
				If X > 1 Then
					X = 2 - X
				ElseIf X < -1 Then
					X = -2 - X
				End If

				If Y > 1 Then
					Y = 2 - Y
				ElseIf Y < -1 Then
					Y = -2 - Y
				End If

				If Z > 1 Then
					Z = 2 - Z
				ElseIf Z < -1 Then
					Z = -2 - Z
				End If

				' For types other than the SQUARED pair, R, Escape and both fold radii are
				' compared as squared lengths, so an Escape of 4 there means a length of 2.
				If Tipo = Enumeraciones.AlgoritmoFractal.MANDELBOX2DSQUARED OrElse Tipo = Enumeraciones.AlgoritmoFractal.MANDELBOX2DSQUAREDXRAY Then
					R = Math.Sqrt(X * X + Y * Y + Z * Z)
				Else
					R = X * X + Y * Y + Z * Z
				End If
				If R > Escape Then Exit While

				If R < V2r Then
					X = X * Escape2
					Y = Y * Escape2
					Z = Z * Escape2
				ElseIf R < V2 And R <> 0 Then
					' Middle zone: the factor is 1 at the outer radius and grows as R shrinks,
					' e.g. V2 = 1 and R = 0.8 give 1.5625.
					Dim Factor As Double = V2 * V2 / (R * R)
					X = X * Factor
					Y = Y * Factor
					Z = Z * Factor
				End If
				' Nuevo punto
				X = X * Power + XYZRotados.Real
				Y = Y * Power + XYZRotados.Imaginary
				Z = Z * Power + P

				' This is the squared length whatever Tipo is, so the colouring radius is squared
				' in every variant. X = 1, Y = 1, Z = 0 gives 2 and code 2.
				R = X * X + Y * Y + Z * Z

				''''PUNTO A
				If XA > 1 Then
					XA = 2 - XA
				ElseIf XA < -1 Then
					XA = -2 - XA
				End If

				If YA > 1 Then
					YA = 2 - YA
				ElseIf YA < -1 Then
					YA = -2 - YA
				End If

				If ZA > 1 Then
					ZA = 2 - ZA
				ElseIf ZA < -1 Then
					ZA = -2 - ZA
				End If

				If Tipo = Enumeraciones.AlgoritmoFractal.MANDELBOX2DSQUARED OrElse Tipo = Enumeraciones.AlgoritmoFractal.MANDELBOX2DSQUAREDXRAY Then
					RA = Math.Sqrt(XA * XA + YA * YA + ZA * ZA)
				Else
					RA = XA * XA + YA * YA + ZA * ZA
				End If
				' If either neighbour escapes, all three orbits stop, k stays below kIterMax, and
				' the pixel is black.
				If RA > Escape Then Exit While

				If RA < V2r Then
					XA = XA * Escape2
					YA = YA * Escape2
					ZA = ZA * Escape2
				ElseIf RA < V2 And RA <> 0 Then
					Dim Factor As Double = V2 * V2 / (RA * RA)
					XA = XA * Factor
					YA = YA * Factor
					ZA = ZA * Factor
				End If
				' Nuevo punto
				XA = XA * Power + XYZA.Real
				YA = YA * Power + XYZA.Imaginary
				ZA = ZA * Power + P

				RA = XA * XA + YA * YA + ZA * ZA

				''''PUNTO B
				If XB > 1 Then
					XB = 2 - XB
				ElseIf XB < -1 Then
					XB = -2 - XB
				End If

				If YB > 1 Then
					YB = 2 - YB
				ElseIf YB < -1 Then
					YB = -2 - YB
				End If

				If ZB > 1 Then
					ZB = 2 - ZB
				ElseIf ZB < -1 Then
					ZB = -2 - ZB
				End If

				If Tipo = Enumeraciones.AlgoritmoFractal.MANDELBOX2DSQUARED OrElse Tipo = Enumeraciones.AlgoritmoFractal.MANDELBOX2DSQUAREDXRAY Then
					RB = Math.Sqrt(XB * XB + YB * YB + ZB * ZB)
				Else
					RB = XB * XB + YB * YB + ZB * ZB
				End If
				If RB > Escape Then Exit While

				If RB < V2r Then
					XB = XB * Escape2
					YB = YB * Escape2
					ZB = ZB * Escape2
				ElseIf RB < V2 And RB <> 0 Then
					Dim Factor As Double = V2 * V2 / (RB * RB)
					XB = XB * Factor
					YB = YB * Factor
					ZB = ZB * Factor
				End If
				' Nuevo punto
				XB = XB * Power + XYZB.Real
				YB = YB * Power + XYZB.Imaginary
				ZB = ZB * Power + P

				RB = XB * XB + YB * YB + ZB * ZB

				k += 1
			End While

			EstadoRayos = New Complex(Math.Max(Escape, EstadoRayos.Real), 0)

			If k = kIterMax Then
				If Not Double.IsNaN(R) Then
					TMPMB1 = Math.Min(Integer.MaxValue, R)
				Else
					TMPMB1 = -1
				End If
				If Not Double.IsNaN(RA) Then
					DifLuzX = Math.Min(Integer.MaxValue, RA)
				Else
					DifLuzX = -1
				End If
				If Not Double.IsNaN(RB) Then
					DifLuzY = Math.Min(Integer.MaxValue, RB)
				Else
					DifLuzY = -1
				End If
			End If

			DifLuz = DameLuzDif(TMPMB1, DifLuzX, DifLuzY, 0)

			Codigo = CInt(TMPMB1)
			If Codigo = 0 Then
				If ModoUltimaIteracion = Enumeraciones.ModoColoracionUltimaIteracion.PERSONALIZADA Then
					Color1 = ColorCorona
					' Each jump to Loop_Exit returns the Color1 set just before it.
					GoTo Loop_Exit
				ElseIf kIterMax > 0 Then
					Color1 = Paleta.Colores(0)
					GoTo Loop_Exit
				Else
					Color1 = Color.Black
					GoTo Loop_Exit
				End If
			ElseIf Codigo = -1 Then
				' Escaped orbit: Color1 is still the initial black and leaves unlit through
				' Loop_Exit.
				GoTo Loop_Exit
			End If
			If Tipo = Enumeraciones.AlgoritmoFractal.MANDELBOX2DROUNDEDXRAY OrElse Tipo = Enumeraciones.AlgoritmoFractal.MANDELBOX2DSQUAREDXRAY Then
				If ModoMapa = Enumeraciones.ModoColoracionBase.SUAVE Then
					Dim Suavizado As Double = Math.Log(TMPMB1) / Math.Log(EstadoRayos.Real)
					If Suavizado < 0 Then
						Color1 = Color.Black
					Else
						Color1 = IluminaColor(Color.White, Suavizado Mod 1)
					End If
				Else
					Dim Brillo As Integer = Math.Log(Codigo) / Math.Log(EstadoRayos.Real) * 255
					Color1 = Color.FromArgb((Brillo << 16) + (Brillo << 8) + Brillo)
				End If
			Else
				If ModoMapa = Enumeraciones.ModoColoracionBase.SUAVE Then
					Color1 = Paleta.DameColorSuave(TMPMB1 Mod Paleta.Longitud, Paleta.Longitud)
				Else
					Color1 = Paleta.DameColor(Codigo Mod Paleta.Longitud)
				End If
			End If
			Color1 = IluminaColor(Color1, DifLuz)
			GoTo Loop_Exit

		Else
			While k < kIterMax
				' Punto Actual
				If X > 1 Then
					X = 2 - X
				ElseIf X < -1 Then
					X = -2 - X
				End If

				If Y > 1 Then
					Y = 2 - Y
				ElseIf Y < -1 Then
					Y = -2 - Y
				End If

				If Z > 1 Then
					Z = 2 - Z
				ElseIf Z < -1 Then
					Z = -2 - Z
				End If
				' 3er dimensión
				If Tipo = Enumeraciones.AlgoritmoFractal.MANDELBOX2DSQUARED OrElse Tipo = Enumeraciones.AlgoritmoFractal.MANDELBOX2DSQUAREDXRAY Then
					R = Math.Sqrt(X * X + Y * Y + Z * Z)
				Else
					R = X * X + Y * Y + Z * Z
				End If
				If R > Escape Then Exit While

				If R < V2r Then
					X = X * Escape2
					Y = Y * Escape2
					Z = Z * Escape2
				ElseIf R < V2 And R <> 0 Then
					Dim Factor As Double = V2 * V2 / (R * R)
					X = X * Factor
					Y = Y * Factor
					Z = Z * Factor
				End If
				' Nuevo punto
				X = X * Power + XYZRotados.Real
				Y = Y * Power + XYZRotados.Imaginary
				Z = Z * Power + P
				R = X * X + Y * Y + Z * Z

				k += 1
			End While

		End If

		' Plain path only: the diferenciación branch always jumps past this to Loop_Exit.
		EstadoRayos = New Complex(Math.Max(Escape, EstadoRayos.Real), 0)

		If k = kIterMax Then
			If Not Double.IsNaN(R) Then
				TMPMB1 = Math.Min(Integer.MaxValue, R)
			Else
				TMPMB1 = -1
			End If
		Else
			TMPMB1 = -1
		End If

		Codigo = CInt(TMPMB1)
		If Codigo = 0 Then
			If ModoUltimaIteracion = Enumeraciones.ModoColoracionUltimaIteracion.PERSONALIZADA Then
				Return ColorCorona
			ElseIf kIterMax > 0 Then
				Return Paleta.Colores(0)
			Else
				Return Color.Black
			End If
		ElseIf Codigo = -1 Then
			Return Color1
		End If

		If Tipo = Enumeraciones.AlgoritmoFractal.MANDELBOX2DROUNDEDXRAY OrElse Tipo = Enumeraciones.AlgoritmoFractal.MANDELBOX2DSQUAREDXRAY Then
			If ModoMapa = Enumeraciones.ModoColoracionBase.SUAVE Then
				Dim Suavizado As Double = Math.Log(TMPMB1) / Math.Log(EstadoRayos.Real)
				If Suavizado < 0 Then
					Return Color.Black
				Else
					Return IluminaColor(Color.White, Suavizado Mod 1)
				End If
			Else
				Dim Brillo As Integer = Math.Log(Codigo) / Math.Log(EstadoRayos.Real) * 255
				Return Color.FromArgb((Brillo << 16) + (Brillo << 8) + Brillo)
			End If
		Else
			If ModoMapa = Enumeraciones.ModoColoracionBase.SUAVE Then
				Return Paleta.DameColorSuave(TMPMB1 Mod Paleta.Longitud, Paleta.Longitud)
			Else
				Return Paleta.DameColor(Codigo Mod Paleta.Longitud)
			End If
		End If

' Reached only by GoTo from the diferenciación branch, since every plain-path case has already
' returned.
Loop_Exit:
		Return Color1
	End Function
#End Region

#Region "Biflyapunov"
	''' <summary>
	''' Estimates a Lyapunov exponent for the pixel. The rotated point supplies two rates,
	''' SecuenciaLyapunov picks which one drives each step of a one-variable map, and the average
	''' base-2 log of the derivative sets the colour. That colour is a shade of ColorUltimaIteracion
	''' for negative values and its inverse for positive ones.
	''' </summary>
	Friend Function BIFLYAPUNOV(Componentes As Complex, Tipo As Enumeraciones.AlgoritmoFractal, SaltoX As Double, SaltoY As Double) As Color
		Dim ColorCorona As Color = Me.Parametros.ColorUltimaIteracion
		Dim Zx As Double = Me.Parametros.ZInicial.Real
		Dim kMax As Integer = Me.Parametros.Iteraciones
		Dim Secuencia As Boolean() = Me.Parametros.SecuenciaLyapunov
		Dim Rotacion As Double = Me.Parametros.Rotacion
		Dim IluminaModo As Enumeraciones.TipoIluminacionBase = Me.Parametros.ModoIluminacion
		Dim k As Integer
		Dim r As Double
		Dim Lambda As Double = 0.0
		' Warm-up length: 0.1·kMax is rounded to an Integer with half to even, so 100 iterations
		' give 10 and 25 give 2. Steps before it are iterated but not averaged.
		Dim Ruido As Integer = kMax * (1 / 10)
		Dim Pos As Integer, Lyapunovs As Double
		Dim RotComponentes As Complex = ComplexPlugin.Rotar(Componentes, Rotacion)

		' An empty sequence makes the integer Mod below throw a DivideByZeroException.
		Dim TamSecuencia As Integer = Secuencia.Length
		If IluminaModo = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then
			Dim XBx As Double = Zx
			Dim XDBx As Double = Zx
			Dim XDx, XDy As Double

			Dim RotComponentesX As Complex = ComplexPlugin.Rotar(Componentes + SaltoX, Rotacion)
			Dim RotComponentesY As Complex = ComplexPlugin.Rotar(Componentes + New Complex(0, SaltoY), Rotacion)

			For k = 1 To kMax
				' k starts at 1, so the sequence is read from index 1 and index 0 comes at k =
				' TamSecuencia. With length 3 the order is 1, 2, 0, 1, and so on.
				Pos = k Mod TamSecuencia
				' True takes the real part of the rotated point as the rate and False the
				' imaginary part. The neighbours use the same flag on their own shifted points.
				r = If(Secuencia(Pos), RotComponentes.Real, RotComponentes.Imaginary)
				XDx = If(Secuencia(Pos), RotComponentesX.Real, RotComponentesX.Imaginary)
				XDy = If(Secuencia(Pos), RotComponentesY.Real, RotComponentesY.Imaginary)
				Dim Derivada As Double = 0.0#

				Select Case Tipo
					Case Enumeraciones.AlgoritmoFractal.BIFLYAPUNOVL   'r * X * (1 - X)
						Zx = r * Zx * (1 - Zx)
						XBx = XDx * XBx * (1 - XBx)
						XDBx = XDy * XDBx * (1 - XDBx)
						' The derivative r(1 − 2x) is evaluated at the value just produced, not at
						' the one before the step.
						Derivada = r - 2 * r * Zx

					Case Enumeraciones.AlgoritmoFractal.BIFLYAPUNOVM  ' Zx ^2 + r
						Zx = Math.Pow(Zx, 2) + r
						XBx = Math.Pow(XBx, 2) + XDx
						XDBx = Math.Pow(XDBx, 2) + XDy
						' 2·x is likewise taken from the updated value.
						Derivada = 2 * Zx

				End Select

				' A NaN derivative is skipped. A zero derivative adds log 0 = −∞, which stops the
				' loop and ends in black. An unmatched Tipo leaves Derivada at 0, so the first
				' averaged step already gives black.
				If Not Double.IsNaN(Derivada) Then
					If (k >= Ruido) Then
						Lambda += Math.Log(Math.Abs(Derivada)) / Math.Log(2)
					End If
					' Either infinity ends the loop early, since no later term can change it.
					If Double.IsNegativeInfinity(Lambda) = True OrElse Double.IsPositiveInfinity(Lambda) = True Then
						Exit For
					End If
				End If

			Next k

			' Divides by kMax − Ruido. With kMax = 0 the loop never runs and 0/0 gives NaN, which
			' is shown as white.
			Lyapunovs = Lambda / (kMax - Ruido)
			' Positive exponent: each channel is 255 minus ColorCorona's channel scaled by e^(−λ).
			' λ = ln 2 with a red of 200 gives 255 − 100 = 155, and an infinite λ gives white.
			If Lyapunovs > 0 Then
				Return IluminaColor(Color.FromArgb(255, 255 - CInt(Math.Exp(-Lyapunovs) * ColorCorona.R), 255 - CInt(Math.Exp(-Lyapunovs) * ColorCorona.G), 255 - CInt(Math.Exp(-Lyapunovs) * ColorCorona.B)), DameLuzDif(Zx, XBx, XDBx, 0))
			ElseIf Double.IsNegativeInfinity(Lyapunovs) Then
				' The black and white cases are returned without lighting.
				Return Color.Black
			ElseIf Double.IsNaN(Lyapunovs) Then
				Return Color.White
			Else
				' Zero or negative exponent: each channel is scaled by e^λ, so λ = 0 keeps
				' ColorCorona and λ = −ln 2 halves it. DameLuzDif receives the final values of the
				' three orbits, not their exponents.
				Return IluminaColor(Color.FromArgb(255, CInt(Math.Exp(Lyapunovs) * ColorCorona.R), CInt(Math.Exp(Lyapunovs) * ColorCorona.G), CInt(Math.Exp(Lyapunovs) * ColorCorona.B)), DameLuzDif(Zx, XBx, XDBx, 0))
			End If

		Else
			' Plain path: the same exponent without the neighbour orbits and without lighting.
			For k = 1 To kMax
				Pos = k Mod TamSecuencia
				r = If(Secuencia(Pos), RotComponentes.Real, RotComponentes.Imaginary)
				Dim Derivada As Double = 0.0#

				Select Case Tipo
					Case Enumeraciones.AlgoritmoFractal.BIFLYAPUNOVL   'r * X * (1 - X)
						Zx = r * Zx * (1 - Zx)
						Derivada = r - 2 * r * Zx
					Case Enumeraciones.AlgoritmoFractal.BIFLYAPUNOVM  ' Zx ^2 + r
						Zx = Math.Pow(Zx, 2) + r
						Derivada = 2 * Zx
				End Select

				If Not Double.IsNaN(Derivada) Then
					If (k >= Ruido) Then
						Lambda += Math.Log(Math.Abs(Derivada)) / Math.Log(2)
					End If
					If Double.IsNegativeInfinity(Lambda) = True OrElse Double.IsPositiveInfinity(Lambda) = True Then
						Exit For
					End If
				End If

			Next k

			Lyapunovs = Lambda / (kMax - Ruido)
			If Lyapunovs > 0 Then
				Return Color.FromArgb(255, 255 - CInt(Math.Exp(-Lyapunovs) * ColorCorona.R), 255 - CInt(Math.Exp(-Lyapunovs) * ColorCorona.G), 255 - CInt(Math.Exp(-Lyapunovs) * ColorCorona.B))
			ElseIf Double.IsNegativeInfinity(Lyapunovs) Then
				Return Color.Black
			ElseIf Double.IsNaN(Lyapunovs) Then
				Return Color.White
			Else
				Return Color.FromArgb(255, CInt(Math.Exp(Lyapunovs) * ColorCorona.R), CInt(Math.Exp(Lyapunovs) * ColorCorona.G), CInt(Math.Exp(Lyapunovs) * ColorCorona.B))
			End If
		End If
	End Function
#End Region

End Class
