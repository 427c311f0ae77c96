' Turns the result of iterating one point into a pixel colour: a base colour from the main
' palette, driven by escape iteration, distance or escape angle, with orbit-trap colours layered
' over that base. Both trap methods pick their background and last-iteration colour the same way,
' through DameColorBase and IluminaColor. Each trap colour comes from a pattern bitmap or a
' palette and is shaded in place by AplicaSombraTrampa. The multilayer path composites every
' recorded capture, while the single-layer path uses only the first trap. Settings are read from
' Parametros on each call.
Imports System.Numerics

Partial Friend Class AlgoritmoDibujo
	Implements IDisposable

#Region "Colores"
	''' <summary>
	''' Picks the unlit base colour from the main palette by escape iteration, by distance, or by
	''' escape angle (which also covers RETRATO_FASE). If none of the three branches applies, the
	''' default Color value is returned.
	''' </summary>
	Private Function DameColorBase(ByVal Iteracion As Integer, ByVal Iteraciones As Integer, ByVal Coloracion As AlgoritmoColoracion, ByVal Distancia As Double,
								ByVal Z As Complex, Optional ByVal ZAnterior As Complex = Nothing) As Color

		Dim ColorRes As Color

		' The settings are copied into locals once, so each branch below reads them without going
		' back to Parametros.
		Dim ModoColoracion As ModoColoracionBase = Parametros.ModoColoracion
		Dim Algoritmo As AlgoritmoFractal = Parametros.Algoritmo
		Dim PaletaPrincipal As PaletaColor.Paleta = Parametros.PaletaPrincipal
		Dim UsarFormaDistancia As Boolean = Parametros.auxUsarFormaDistancia
		Dim FormulaFractal As FormulaPortable = Parametros.Formula

		If Coloracion = AlgoritmoColoracion.TIEMPOESCAPE Then

			'Iteraciones búsqueda frontera
			If ModoColoracion = ModoColoracionBase.SUAVE Then
				' Escape-radius algorithms and formulas take their smooth iteration count from the
				' escape radius; all others take it from the tolerance between Z and ZAnterior.
				' Either way, the result is wrapped to the palette length so the colours cycle.
				If Consultas.EsAlgoritmoConRadioDeEscape(Algoritmo) OrElse Consultas.EsFormulaRadioEscape(Algoritmo, FormulaFractal) Then
					ColorRes = PaletaPrincipal.DameColorSuave(DameIteracionSuaveRadioEscape(Z, Iteracion, Iteraciones) Mod PaletaPrincipal.Longitud, PaletaPrincipal.Longitud)
				Else
					ColorRes = PaletaPrincipal.DameColorSuave(DameIteracionSuaveTolerancia(Z, ZAnterior, Iteracion, Iteraciones) Mod PaletaPrincipal.Longitud, PaletaPrincipal.Longitud)
				End If
			Else
				'Funcion Modulo va de 0 a n-1
				ColorRes = PaletaPrincipal.DameColor(Iteracion Mod PaletaPrincipal.Longitud)
			End If

		ElseIf UsarFormaDistancia Then
			'Distancia
			If ModoColoracion = ModoColoracionBase.SUAVE Then
				' The smooth lookup scales over Longitud - 1, while the flat branch below uses the
				' truncated distance directly as an index.
				ColorRes = PaletaPrincipal.DameColorSuave(Distancia, PaletaPrincipal.Longitud - 1)
			Else
				ColorRes = PaletaPrincipal.DameColor(CInt(Distancia))
			End If

		ElseIf Coloracion = AlgoritmoColoracion.ANGULOESCAPE OrElse Coloracion = AlgoritmoColoracion.RETRATO_FASE Then

			'AnguloEscape
			Dim AnguloReferencia As Integer = Parametros.AnguloReferencia
			Dim Angulo As Double = 0

			' The angle is a phase in degrees, taken from Z for escape-radius algorithms and from
			' ZAnterior otherwise.
			If Consultas.EsAlgoritmoConRadioDeEscape(Algoritmo) OrElse Consultas.EsFormulaRadioEscape(Algoritmo, FormulaFractal) Then
				Angulo = Z.Phase360
			Else
				Angulo = ZAnterior.Phase360 'Hemos escapado, en ZAnterior está el último valor válido
			End If

			' A NaN phase would carry through the modulo and the palette position, so it is forced
			' to 0 here.
			If Double.IsNaN(Angulo) Then Angulo = 0

			' The palette runs forward on odd sectors of AnguloReferencia and backward on even
			' ones, so colours mirror at each sector edge. With Ref=90: at 80° the sector is
			' Ceiling(0.89)=1 (odd), giving 80. At 100° it is Ceiling(1.11)=2 (even), giving
			' 90-10=80, the same colour.
			If ModoColoracion = ModoColoracionBase.SUAVE Then
				If Math.Ceiling(Angulo / AnguloReferencia) Mod 2 = 0 Then
					ColorRes = PaletaPrincipal.DameColorSuave(AnguloReferencia - (Angulo Mod AnguloReferencia), AnguloReferencia)
				Else
					ColorRes = PaletaPrincipal.DameColorSuave(Angulo Mod AnguloReferencia, AnguloReferencia)
				End If
			Else
				' Discrete version of the same mirroring. With Longitud=10 and Ref=90: at 80° the
				' index is Ceiling(8.89)-1=8. At 100° it is 10-Ceiling(1.11)=8.
				If Math.Ceiling(Angulo / AnguloReferencia) Mod 2 = 0 Then
					ColorRes = PaletaPrincipal.DameColor(CInt(PaletaPrincipal.Longitud - Math.Ceiling((Angulo Mod AnguloReferencia) * PaletaPrincipal.Longitud / AnguloReferencia)))
				Else
					ColorRes = PaletaPrincipal.DameColor(CInt(Math.Ceiling((Angulo Mod AnguloReferencia) * PaletaPrincipal.Longitud / AnguloReferencia) - 1))
				End If
			End If

		End If

		Return ColorRes

	End Function

	''' <summary>
	''' Composites every trap captured along the orbit over a base colour. When there are no
	''' captures, it returns only the background.
	''' </summary>
	Friend Function DameColorTrampaMulticapa(ByVal Capturas As TrampaOrbital.Capturas, ByVal Iteracion As Integer, ByVal Distancia As Double, ByVal Z As Complex,
										  ByVal ZAnterior As Complex, ByVal Luz As Double, ByVal Iteraciones As Integer,
										  ByVal Coloracion As AlgoritmoColoracion, ByVal ColorUltimaIteracion As Color) As Color

		Dim TramporbR As Color
		Dim TrampaPixel As Color
		Dim Trampas() As Trampa = Parametros.TrampaOrbital.Trampas
		Dim NumeroTrampas As Integer = Capturas.NumeroCapturas
		Dim ForeGroundPx As Color
		Dim ColorTrampaBase As Color

		' With no captures, a fully opaque ColorExteriorSuperior replaces the palette. Otherwise
		' the lit base colour is used.
		If NumeroTrampas = 0 Then

			'No ha capturado ninguna trampa
			If Parametros.TrampaOrbital.ColorExteriorSuperior.A = 255 Then
				TramporbR = Parametros.TrampaOrbital.ColorExteriorSuperior
			Else
				TramporbR = IluminaColor(DameColorBase(Iteracion, Iteraciones, Coloracion, Distancia, Z, ZAnterior), Luz)
			End If

		Else

			Dim ModoColorUltIt As ModoColoracionUltimaIteracion = Parametros.ColoracionUltimaIteracion
			' This compares enum values numerically: only last-iteration modes above 1 replace the
			' base with ColorUltimaIteracion, and only for points that reached the iteration
			' limit. The two *_SOBRE_TRAMPA modes tested next return that colour at once, so no
			' trap is drawn over it.
			If Iteracion = Iteraciones AndAlso ModoColorUltIt > 1 Then
				ColorTrampaBase = IluminaColor(ColorUltimaIteracion, Luz)
				If ModoColorUltIt = ModoColoracionUltimaIteracion.PERSONALIZADA_SOBRE_TRAMPA OrElse ModoColorUltIt = ModoColoracionUltimaIteracion.PALETA_SOBRE_TRAMPA Then
					Return ColorTrampaBase
				End If
			Else
				' An opaque ColorExteriorSuperior is lit and used as the base. In that case
				' POR_DEFECTO_SOBRE_TRAMPA never returns early, because that check only happens in
				' the palette branch.
				If Parametros.TrampaOrbital.ColorExteriorSuperior.A = 255 Then
					ColorTrampaBase = IluminaColor(Parametros.TrampaOrbital.ColorExteriorSuperior, Luz)
				Else
					ColorTrampaBase = IluminaColor(DameColorBase(Iteracion, Iteraciones, Coloracion, Distancia, Z, ZAnterior), Luz)
					If Iteracion = Iteraciones AndAlso ModoColorUltIt = ModoColoracionUltimaIteracion.POR_DEFECTO_SOBRE_TRAMPA Then Return ColorTrampaBase
				End If
			End If

			ForeGroundPx = ColorTrampaBase

			'Dibujamos primero el color de la trampa más vieja
			'Rojo 255, Dorado 255 --> Resulta Dorado
			'Azul 150, Dorado 255 --> Resulta más Dorado menos Azul
			Dim Transparencia As Boolean = Parametros.TrampaOrbital.TieneTransparencia
			With Parametros.TrampaOrbital
				Dim ActTrampa As Trampa

				'Primero el ultimo -> El primero en capturarse es el que queda por debajo de todos
				For j As Integer = NumeroTrampas - 1 To 0 Step -1

					' Captures store trap indices, so several entries may point to the same trap.
					' Because the loop counts down, entry 0 is composited last and ends up on top.
					ActTrampa = Trampas(Capturas.NumerosTrampa(j))
					If ActTrampa.Tipo = AlgoritmoTrampaOrbital.PATRON Then
						' Pattern traps sample their bitmap at the capture coordinates. CInt
						' rounds those coordinates, so the pattern must cover that range.
						TrampaPixel = ActTrampa.PatronMB.GetPixel(CInt(Capturas.Coordenadas(j).X), CInt(Capturas.Coordenadas(j).Y))
					Else
						If ActTrampa.ModoColoracion = ModoColoracionTrampa.SEPARARCOLORES Then
							' SEPARARCOLORES colours by the iteration at which the capture
							' happened, wrapped to the palette. It is shaded against a fixed scale
							' of 255 rather than the palette length.
							TrampaPixel = ActTrampa.Paleta.DameColor(Capturas.IteracionesCaptura(j) Mod ActTrampa.Paleta.Longitud)
							AplicaSombraTrampa(TrampaPixel, ActTrampa, Capturas.Coordenadas(j).X, 255)
						ElseIf ActTrampa.ModoColoracion = ModoColoracionTrampa.PALETASUAVE Then
							If ActTrampa.AnguloReferencia = 0 Then
								TrampaPixel = ActTrampa.Paleta.DameColorSuave(Capturas.Coordenadas(j).X, ActTrampa.Paleta.Longitud - 1)
							Else
								' The capture point is shifted by Desplazamiento and rotated by
								' Rotacion, converted from degrees to radians by the factor π/180.
								' Its phase then gets the same even/odd sector mirroring that
								' DameColorBase uses.
								Dim AnguloTrampa As Double = ComplexPlugin.Phase360(ComplexPlugin.Rotar((Capturas.ZCapturas(j) - ActTrampa.Desplazamiento), ActTrampa.Rotacion * 0.017453292519943295))
								If Math.Ceiling(AnguloTrampa / ActTrampa.AnguloReferencia) Mod 2 = 0 Then
									TrampaPixel = ActTrampa.Paleta.DameColorSuave(ActTrampa.AnguloReferencia - (AnguloTrampa Mod ActTrampa.AnguloReferencia), ActTrampa.AnguloReferencia)
								Else
									TrampaPixel = ActTrampa.Paleta.DameColorSuave(AnguloTrampa Mod ActTrampa.AnguloReferencia, ActTrampa.AnguloReferencia)
								End If
								AplicaSombraTrampa(TrampaPixel, ActTrampa, Capturas.Coordenadas(j).X, ActTrampa.Paleta.Longitud)
							End If
						Else
							If ActTrampa.AnguloReferencia = 0 Then
								TrampaPixel = ActTrampa.Paleta.DameColor(CInt(Capturas.Coordenadas(j).X))
							Else
								Dim AnguloTrampa As Double = ComplexPlugin.Phase360(ComplexPlugin.Rotar((Capturas.ZCapturas(j) - ActTrampa.Desplazamiento), ActTrampa.Rotacion * 0.017453292519943295))
								If Math.Ceiling(AnguloTrampa / ActTrampa.AnguloReferencia) Mod 2 = 0 Then
									TrampaPixel = ActTrampa.Paleta.DameColor(CInt(ActTrampa.Paleta.Longitud - Math.Ceiling((AnguloTrampa Mod ActTrampa.AnguloReferencia) * ActTrampa.Paleta.Longitud / ActTrampa.AnguloReferencia)))
								Else
									TrampaPixel = ActTrampa.Paleta.DameColor(CInt(Math.Ceiling((AnguloTrampa Mod ActTrampa.AnguloReferencia) * ActTrampa.Paleta.Longitud / ActTrampa.AnguloReferencia) - 1))
								End If
								AplicaSombraTrampa(TrampaPixel, ActTrampa, Capturas.Coordenadas(j).X, ActTrampa.Paleta.Longitud)
							End If
						End If
					End If

					' When the trap is transparent, or the pixel carries its own alpha, the pixel
					' is blended over the running result using the trap's opacity. An opaque pixel
					' simply replaces everything beneath it.
					If Transparencia OrElse TrampaPixel.A < 255 Then
						ForeGroundPx = Colores.MezclaColoresAlpha_ARGB(TrampaPixel, CByte(ActTrampa.Opacidad), ForeGroundPx)
					Else
						ForeGroundPx = TrampaPixel
					End If

				Next
			End With

			TramporbR = ForeGroundPx
		End If

		Return TramporbR

	End Function

	''' <summary>
	''' Single-trap version of the multilayer method, using only Trampas(0). Here an X coordinate of
	''' -1 marks a point that was not captured.
	''' </summary>
	Friend Function DameColorTrampaMonocapa(ByVal Coordenadas As PointF, ByVal Iteracion As Integer, ByVal Distancia As Double, ByVal Z As Complex,
										  ByVal ZAnterior As Complex, ByVal Luz As Double, ByVal ZCaptura As Complex,
										  ByVal Iteraciones As Integer, ByVal Coloracion As AlgoritmoColoracion, ByVal ColorUltimaIteracion As Color) As Color

		Dim TrampPixR As Color
		Dim ForeGroundPxTrampa As Color
		Dim Trampa As Trampa = (Parametros.TrampaOrbital.Trampas(0))

		'Color trampa
		If Coordenadas.X = -1 Then
			'No es parte de la trampa
			'Color background

			If Parametros.TrampaOrbital.ColorExteriorSuperior.A = 255 Then
				TrampPixR = Parametros.TrampaOrbital.ColorExteriorSuperior
			Else
				TrampPixR = IluminaColor(DameColorBase(Iteracion, Iteraciones, Coloracion, Distancia, Z, ZAnterior), Luz)
			End If
		Else
			Dim ColorTrampaBase As Color

			Dim ModoColorUltIt As ModoColoracionUltimaIteracion = Parametros.ColoracionUltimaIteracion
			' Same last-iteration and background rules as in DameColorTrampaMulticapa.
			If Iteracion = Iteraciones AndAlso ModoColorUltIt > 1 Then
				ColorTrampaBase = IluminaColor(ColorUltimaIteracion, Luz)
				If ModoColorUltIt = ModoColoracionUltimaIteracion.PERSONALIZADA_SOBRE_TRAMPA OrElse ModoColorUltIt = ModoColoracionUltimaIteracion.PALETA_SOBRE_TRAMPA Then
					Return ColorTrampaBase
				End If
			Else
				If Parametros.TrampaOrbital.ColorExteriorSuperior.A = 255 Then
					ColorTrampaBase = IluminaColor(Parametros.TrampaOrbital.ColorExteriorSuperior, Luz)
				Else
					ColorTrampaBase = IluminaColor(DameColorBase(Iteracion, Iteraciones, Coloracion, Distancia, Z, ZAnterior), Luz)
					If Iteracion = Iteraciones AndAlso ModoColorUltIt = ModoColoracionUltimaIteracion.POR_DEFECTO_SOBRE_TRAMPA Then Return ColorTrampaBase
				End If
			End If

			'El rendimiento en MC al captar una única trampa es ligeramente más rápido que en modo multicapa con una trampa
			'Para aquellas personas que quieran usar el programa con Gpu pero monocapa
			If Trampa.Tipo = AlgoritmoTrampaOrbital.PATRON Then
				ForeGroundPxTrampa = Trampa.PatronMB.GetPixel(CInt(Coordenadas.X), CInt(Coordenadas.Y))
			Else
				' Unlike the multilayer path, there is no SEPARARCOLORES branch here. Every mode
				' other than PALETASUAVE takes the discrete palette path below.
				If Trampa.ModoColoracion = ModoColoracionTrampa.PALETASUAVE Then
					'Paleta suave
					If Trampa.AnguloReferencia = 0 Then
						'Paleta Lineal
						ForeGroundPxTrampa = Trampa.Paleta.DameColorSuave(Coordenadas.X, Trampa.Paleta.Longitud - 1)
					Else
						Dim AnguloTrampa As Double = ComplexPlugin.Phase360(ComplexPlugin.Rotar((ZCaptura - Trampa.Desplazamiento), Trampa.Rotacion * 0.017453292519943295))
						If Math.Ceiling(AnguloTrampa / Trampa.AnguloReferencia) Mod 2 = 0 Then
							ForeGroundPxTrampa = Trampa.Paleta.DameColorSuave(Trampa.AnguloReferencia - (AnguloTrampa Mod Trampa.AnguloReferencia), Trampa.AnguloReferencia)
						Else
							ForeGroundPxTrampa = Trampa.Paleta.DameColorSuave(AnguloTrampa Mod Trampa.AnguloReferencia, Trampa.AnguloReferencia)
						End If
						AplicaSombraTrampa(ForeGroundPxTrampa, Trampa, Coordenadas.X, Trampa.Paleta.Longitud)
					End If
				Else
					If Trampa.AnguloReferencia = 0 Then
						'Paleta Lineal
						ForeGroundPxTrampa = Trampa.Paleta.DameColor(CInt(Coordenadas.X))
					Else
						Dim AnguloTrampa As Double = ComplexPlugin.Phase360(ComplexPlugin.Rotar((ZCaptura - Trampa.Desplazamiento), Trampa.Rotacion * 0.017453292519943295))
						If Math.Ceiling(AnguloTrampa / Trampa.AnguloReferencia) Mod 2 = 0 Then
							ForeGroundPxTrampa = Trampa.Paleta.DameColor(CInt(Trampa.Paleta.Longitud - Math.Ceiling((AnguloTrampa Mod Trampa.AnguloReferencia) * Trampa.Paleta.Longitud / Trampa.AnguloReferencia)))
						Else
							ForeGroundPxTrampa = Trampa.Paleta.DameColor(CInt(Math.Ceiling((AnguloTrampa Mod Trampa.AnguloReferencia) * Trampa.Paleta.Longitud / Trampa.AnguloReferencia) - 1))
						End If
						AplicaSombraTrampa(ForeGroundPxTrampa, Trampa, Coordenadas.X, Trampa.Paleta.Longitud)
					End If
				End If
			End If

			' An opaque base is blended under the trap colour. A translucent base is dropped
			' instead: the trap colour keeps its RGB and has its alpha scaled by the opacity, so
			' A=200 with Opacidad=128 gives CByte(100.4)=100.
			If Parametros.TrampaOrbital.TieneTransparencia OrElse ForeGroundPxTrampa.A < 255 Then
				If ColorTrampaBase.A = 255 Then
					Return Colores.MezclaColoresAlpha_ARGB(ForeGroundPxTrampa, CByte(Trampa.Opacidad), ColorTrampaBase)
				Else
					Dim dOpacidad As Double = Trampa.Opacidad / 255
					Return Color.FromArgb(CByte(ForeGroundPxTrampa.A * dOpacidad), ForeGroundPxTrampa.R, ForeGroundPxTrampa.G, ForeGroundPxTrampa.B)
				End If
			Else
				Return ForeGroundPxTrampa
			End If
		End If

		Return TrampPixR

	End Function

	''' <summary>
	''' Darkens the trap colour ByRef according to the capture coordinate X, measured against
	''' NumeroColores. The three-argument FromArgb returns an opaque colour, so any alpha in the
	''' input is lost.
	''' </summary>
	Private Sub AplicaSombraTrampa(ByRef ForeGroundPxTrampa As Color, ByVal Trampa As Trampa, ByVal CoordenadaX As Single, ByVal NumeroColores As Integer)

		Dim Luz As Double = 1.0

		If Consultas.EsTrampaAnular(Trampa) Then
			' Ring traps use Luz = 1 - 2X/N and subtract |c·Luz| from each channel, so the colour
			' is brightest mid-ring and fades to black at both edges. With N=10: X=5 gives Luz=0
			' and leaves the colour unchanged, while X=0 or X=10 gives black.
			Luz = Luz - ((CoordenadaX / NumeroColores) * 2)
			ForeGroundPxTrampa = Color.FromArgb(CInt(ForeGroundPxTrampa.R - Math.Abs(ForeGroundPxTrampa.R * Luz)), CInt(ForeGroundPxTrampa.G - Math.Abs(ForeGroundPxTrampa.G * Luz)), CInt(ForeGroundPxTrampa.B - Math.Abs(ForeGroundPxTrampa.B * Luz)))
		Else
			If Trampa.AnguloReferencia = 0 Then
				' Straight linear falloff: X=0 keeps the full colour, and X=N gives black.
				Luz = Luz - (CoordenadaX / NumeroColores)
			Else
				' Angular traps use a base-(N+1) logarithm, so brightness falls slowly at first
				' and quickly near the end. With N=9 the base is 10: X=0 gives 1, X=5 gives
				' log10(5)≈0.70, and X=9 gives 0.
				NumeroColores += 1
				Luz = Math.Log(NumeroColores - CoordenadaX, NumeroColores)
			End If
			ForeGroundPxTrampa = Color.FromArgb(CInt(ForeGroundPxTrampa.R * Luz), CInt(ForeGroundPxTrampa.G * Luz), CInt(ForeGroundPxTrampa.B * Luz))
		End If

	End Sub

#End Region

End Class
