' Shows information about the main form's active fractal canvas: how wide the whole set and the
' visible area would be in physical units, with size comparisons, the image and print size, the
' bounding box and centre of the rotated view, the pointer coordinates, the title and timing, and
' how close the pixel step is to the available decimal precision. ConfiguraFormulario is the
' single entry point. Its mode chooses between a full refresh, a pointer-only refresh and a
' cleared, disabled state, and any mode that finds no usable canvas falls back to the disabled
' one. Every value is read through MainFormInstance.FRMActivo and its _Parametros on each call, so
' the form keeps nothing between calls except what its controls show. The window event handlers
' keep the main form's information menu item checked, indeterminate or unchecked to match whether
' this window is shown and focused.
Option Explicit On
Option Strict On
Option Infer Off
Imports System.Numerics
Friend Class FRMInformacion

    ''' <summary>
    ''' Configuramos el formulario según el modo de configuración facilitado
    ''' </summary>
    ''' <param name="Modo">Modo de configuración de los controles del formulario</param>
    Friend Sub ConfiguraFormulario(ByVal Modo As ModoConfiguracionFormularios)
        With MainFormInstance
            Select Case Modo
                ' These three modes share one path; the only difference is that CALCULANDO skips
                ' the zoom-precision bar further down.
                Case ModoConfiguracionFormularios.PROCESANDO, ModoConfiguracionFormularios.CALCULANDO, ModoConfiguracionFormularios.ACTUALIZADO
                    ' Every read of FRMActivo and MBLienzo happens behind this check. When it
                    ' fails, the form switches itself to DESHABILITADO, and that recursion stops
                    ' because the DESHABILITADO branch makes no further calls.
                    If .FRMLienzoDisponible(.FRMActivo) Then
                        ' If no branch of the unit chains below matches, the divisor and factor
                        ' keep their default of zero and the unit texts stay empty. Because each
                        ' chain ends with a catch-all comparison, this can only happen for a NaN
                        ' width.
                        Dim DivisorConjunto As Double
                        Dim FactorArea As Double
                        Dim UnidadConjunto As String = ""
                        Dim UnidadArea As String = ""
                        'Calculamos el ancho del conjunto (en Km) y el ancho del área visible (en mm)
                        Dim AnchoConjunto As Double = Math.Min(.FRMActivo._Parametros.XMax - .FRMActivo._Parametros.XMin, .FRMActivo._Parametros.YMax - .FRMActivo._Parametros.YMin) * (Math.Min(.FRMActivo.MBLienzo.Width, .FRMActivo.MBLienzo.Height) / PPP.Width * 2.54 / 100 / 1000) / Math.Min(.FRMActivo._Parametros.FXmax - .FRMActivo._Parametros.FXmin, .FRMActivo._Parametros.FYmax - .FRMActivo._Parametros.FYmin)
                        ' This inverts the same ratio and uses the canvas side in mm. With the
                        ' numbers above, 0.004 / 4 × 254 mm = 0.254 mm, which is how large the
                        ' visible area would be if the whole set filled the canvas.
                        Dim AnchoArea As Double = Math.Min(.FRMActivo._Parametros.FXmax - .FRMActivo._Parametros.FXmin, .FRMActivo._Parametros.FYmax - .FRMActivo._Parametros.FYmin) * (Math.Min(.FRMActivo.MBLienzo.Width, .FRMActivo.MBLienzo.Height) / PPP.Width * 2.54 * 10) / Math.Min(.FRMActivo._Parametros.XMax - .FRMActivo._Parametros.XMin, .FRMActivo._Parametros.YMax - .FRMActivo._Parametros.YMin)
                        'Elegimos la unidad más adecuada para el ancho del conjunto
                        If AnchoConjunto > 9.4608E+12 Then
                            ' The thresholds are in km and are tested from largest down, so the
                            ' first match picks the biggest unit the width exceeds.
                            ' DivisorConjunto converts km into that unit. Example: 0.254 km fails
                            ' > 1 and passes > 0.001, giving divisor 0.001 and a display of 254 m.
                            DivisorConjunto = 9.4608E+12
                            UnidadConjunto = " " & Recursos.GetString("FRMInformacion_AñoLuz", CIRecursos)
                        ElseIf AnchoConjunto > 149597870 Then
                            DivisorConjunto = 149597870
                            UnidadConjunto = " " & Recursos.GetString("FRMInformacion_UnidadAstronomica", CIRecursos)
                        ElseIf AnchoConjunto > 1 Then
                            DivisorConjunto = 1
                            UnidadConjunto = " Km"
                        ElseIf AnchoConjunto > 0.001 Then
                            DivisorConjunto = 0.001
                            UnidadConjunto = " m"
                        ElseIf AnchoConjunto > 0.00001 Then
                            DivisorConjunto = 0.00001
                            UnidadConjunto = " cm"
                        ElseIf AnchoConjunto > 0.000001 Then
                            DivisorConjunto = 0.000001
                            UnidadConjunto = " mm"
                        ElseIf AnchoConjunto > 1.0E-09 Then
                            DivisorConjunto = 1.0E-09
                            UnidadConjunto = " um"
                        ElseIf AnchoConjunto > 1.0E-12 Then
                            DivisorConjunto = 1.0E-12
                            UnidadConjunto = " nm"
                        ElseIf AnchoConjunto > 1.0E-15 Then
                            DivisorConjunto = 1.0E-15
                            UnidadConjunto = " pm"
                        ElseIf AnchoConjunto <= 1.0E-15 Then
                            ' Everything at or below the picometre threshold, zero included, is
                            ' shown in femtometres with divisor 1E-18.
                            DivisorConjunto = 1.0E-18
                            UnidadConjunto = " fm"
                        End If
                        'Elegimos la unidad más adecuada para el ancho del área visible
                        If AnchoArea < 1.0E-09 Then
                            ' The area chain runs from smallest up, and FactorArea multiplies
                            ' millimetres into the chosen unit. Example: 0.254 mm is below 1 but
                            ' not below 0.001, so it takes factor 1000 and shows as 254 um.
                            FactorArea = 1.0E+12
                            UnidadArea = " fm"
                        ElseIf AnchoArea < 0.000001 Then
                            FactorArea = 1.0E+09
                            UnidadArea = " pm"
                        ElseIf AnchoArea < 0.001 Then
                            FactorArea = 1000000
                            UnidadArea = " nm"
                        ElseIf AnchoArea < 1 Then
                            FactorArea = 1000
                            UnidadArea = " um"
                        ElseIf AnchoArea < 10 Then
                            FactorArea = 1
                            UnidadArea = " mm"
                        ElseIf AnchoArea < 1000 Then
                            FactorArea = 0.1
                            UnidadArea = " cm"
                        ElseIf AnchoArea < 1000000 Then
                            FactorArea = 0.001
                            UnidadArea = " m"
                        ElseIf AnchoArea < 1.4959787E+14 Then
                            FactorArea = 0.000001
                            UnidadArea = " Km"
                        ElseIf AnchoArea >= 1.4959787E+14 Then
                            ' This factor is the reciprocal of the 1.4959787E+14 mm threshold, so
                            ' the width is expressed as a multiple of that threshold under the
                            ' astronomical-unit label.
                            FactorArea = 6.6845871535470394E-15
                            UnidadArea = " " & Recursos.GetString("FRMInformacion_UnidadAstronomica", CIRecursos)
                        End If
                        'Comparamos el ancho del conjunto con objetos astronómicos
                        Dim ComparacionConjunto As String = ""
                        ' The reference sizes are in km, like AnchoConjunto, and are tested from
                        ' the top down. The first one reached names the object, and the ratio says
                        ' how many of it span the width. Example: 25512.56 km reaches 12756.28 and
                        ' gives the Earth label with x2. Widths under 2390 km get no comparison.
                        If AnchoConjunto >= 9.4608E+17 Then
                            ComparacionConjunto = Recursos.GetString("FRMInformacion_ViaLactea", CIRecursos) & " x" & FormateaNumero(AnchoConjunto / 9.4608E+17, 2, False)
                        ElseIf AnchoConjunto >= 11818231730 Then
                            ComparacionConjunto = Recursos.GetString("FRMInformacion_SistemaSolar", CIRecursos) & " x" & FormateaNumero(AnchoConjunto / 11818231730, 2, False)
                        ElseIf AnchoConjunto >= 1392000 Then
                            ComparacionConjunto = Recursos.GetString("FRMInformacion_Sol", CIRecursos) & " x" & FormateaNumero(AnchoConjunto / 1392000, 2, False)
                        ElseIf AnchoConjunto >= 142984 Then
                            ComparacionConjunto = Recursos.GetString("FRMInformacion_Jupiter", CIRecursos) & " x" & FormateaNumero(AnchoConjunto / 142984, 2, False)
                        ElseIf AnchoConjunto >= 120536 Then
                            ComparacionConjunto = Recursos.GetString("FRMInformacion_Saturno", CIRecursos) & " x" & FormateaNumero(AnchoConjunto / 120536, 2, False)
                        ElseIf AnchoConjunto >= 51118 Then
                            ComparacionConjunto = Recursos.GetString("FRMInformacion_Urano", CIRecursos) & " x" & FormateaNumero(AnchoConjunto / 51118, 2, False)
                        ElseIf AnchoConjunto >= 49572 Then
                            ComparacionConjunto = Recursos.GetString("FRMInformacion_Neptuno", CIRecursos) & " x" & FormateaNumero(AnchoConjunto / 49572, 2, False)
                        ElseIf AnchoConjunto >= 12756.28 Then
                            ComparacionConjunto = Recursos.GetString("FRMInformacion_LaTierra", CIRecursos) & " x" & FormateaNumero(AnchoConjunto / 12756.28, 2, False)
                        ElseIf AnchoConjunto >= 12103.6 Then
                            ' The Venus label is a literal string rather than a resource, so it
                            ' reads the same in every language.
                            ComparacionConjunto = "Venus x" & FormateaNumero(AnchoConjunto / 12103.6, 2, False)
                        ElseIf AnchoConjunto >= 6804.9 Then
                            ComparacionConjunto = Recursos.GetString("FRMInformacion_Marte", CIRecursos) & " x" & FormateaNumero(AnchoConjunto / 6804.9, 2, False)
                        ElseIf AnchoConjunto >= 4879.4 Then
                            ComparacionConjunto = Recursos.GetString("FRMInformacion_Mercurio", CIRecursos) & " x" & FormateaNumero(AnchoConjunto / 4879.4, 2, False)
                        ElseIf AnchoConjunto >= 3474.8 Then
                            ComparacionConjunto = Recursos.GetString("FRMInformacion_LaLuna", CIRecursos) & " x" & FormateaNumero(AnchoConjunto / 3474.8, 2, False)
                        ElseIf AnchoConjunto >= 2390 Then
                            ComparacionConjunto = Recursos.GetString("FRMInformacion_Pluton", CIRecursos) & " x" & FormateaNumero(AnchoConjunto / 2390, 2, False)
                        ElseIf AnchoConjunto < 2390 Then
                            ComparacionConjunto = ""
                        End If
                        'Comparamos el ancho del área visible con objetos microscópicos
                        Dim ComparacionArea As String = ""
                        ' The reference sizes are in mm, like AnchoArea, and are tested from
                        ' smallest up, so the first bound the width does not exceed names the
                        ' object. Example: 0.254 mm passes 0.13 and stops at 0.5, giving the salt
                        ' label with a ratio of about 0.51. Widths above 0.5 mm get no comparison.
                        If AnchoArea <= 4.3E-13 Then
                            ComparacionArea = Recursos.GetString("FRMInformacion_Quark", CIRecursos) & " x" & FormateaNumero(AnchoArea / 4.3E-13, 2, False)
                        ElseIf AnchoArea <= 1.0E-12 Then
                            ComparacionArea = Recursos.GetString("FRMInformacion_Neutrino", CIRecursos) & " x" & FormateaNumero(AnchoArea / 1.0E-12, 2, False)
                        ElseIf AnchoArea <= 1.5E-12 Then
                            ComparacionArea = Recursos.GetString("FRMInformacion_Electron", CIRecursos) & " x" & FormateaNumero(AnchoArea / 1.5E-12, 2, False)
                        ElseIf AnchoArea <= 2.5E-12 Then
                            ComparacionArea = Recursos.GetString("FRMInformacion_ProtonNeutron", CIRecursos) & " x" & FormateaNumero(AnchoArea / 2.5E-12, 2, False)
                        ElseIf AnchoArea <= 3.4E-12 Then
                            ComparacionArea = Recursos.GetString("FRMInformacion_NucleoHelio", CIRecursos) & " x" & FormateaNumero(AnchoArea / 3.4E-12, 2, False)
                        ElseIf AnchoArea <= 2.4E-07 Then
                            ComparacionArea = Recursos.GetString("FRMInformacion_Hidrogeno", CIRecursos) & " x" & FormateaNumero(AnchoArea / 2.4E-07, 2, False)
                        ElseIf AnchoArea <= 3.04E-07 Then
                            ComparacionArea = Recursos.GetString("FRMInformacion_Oxigeno", CIRecursos) & " x" & FormateaNumero(AnchoArea / 3.04E-07, 2, False)
                        ElseIf AnchoArea <= 3.4E-07 Then
                            ComparacionArea = Recursos.GetString("FRMInformacion_Carbono", CIRecursos) & " x" & FormateaNumero(AnchoArea / 3.4E-07, 2, False)
                        ElseIf AnchoArea <= 3.6E-07 Then
                            ComparacionArea = Recursos.GetString("FRMInformacion_Fosforo", CIRecursos) & " x" & FormateaNumero(AnchoArea / 3.6E-07, 2, False)
                        ElseIf AnchoArea <= 9.0E-07 Then
                            ComparacionArea = Recursos.GetString("FRMInformacion_Glucosa", CIRecursos) & " x" & FormateaNumero(AnchoArea / 9.0E-07, 2, False)
                        ElseIf AnchoArea <= 6.5E-06 Then
                            ComparacionArea = Recursos.GetString("FRMInformacion_Hemoglobina", CIRecursos) & " x" & FormateaNumero(AnchoArea / 6.5E-06, 2, False)
                        ElseIf AnchoArea <= 1.2E-05 Then
                            ComparacionArea = Recursos.GetString("FRMInformacion_Anticuerpo", CIRecursos) & " x" & FormateaNumero(AnchoArea / 1.2E-05, 2, False)
                        ElseIf AnchoArea <= 3.0E-05 Then
                            ComparacionArea = Recursos.GetString("FRMInformacion_Ribosoma", CIRecursos) & " x" & FormateaNumero(AnchoArea / 3.0E-05, 2, False)
                        ElseIf AnchoArea <= 0.00013 Then
                            ComparacionArea = Recursos.GetString("FRMInformacion_Gripe", CIRecursos) & " x" & FormateaNumero(AnchoArea / 0.00013, 2, False)
                        ElseIf AnchoArea <= 0.00022 Then
                            ComparacionArea = Recursos.GetString("FRMInformacion_Sarampion", CIRecursos) & " x" & FormateaNumero(AnchoArea / 0.00022, 2, False)
                        ElseIf AnchoArea <= 0.0005 Then
                            ' Like Venus above, this label is a literal rather than a resource.
                            ComparacionArea = "SARS-CoV-2 x" & FormateaNumero(AnchoArea / 0.0005, 2, False)
                        ElseIf AnchoArea <= 0.001 Then
                            ComparacionArea = Recursos.GetString("FRMInformacion_Lisosoma", CIRecursos) & " x" & FormateaNumero(AnchoArea / 0.001, 2, False)
                        ElseIf AnchoArea <= 0.007 Then
                            ComparacionArea = Recursos.GetString("FRMInformacion_CromosomaX", CIRecursos) & " x" & FormateaNumero(AnchoArea / 0.007, 2, False)
                        ElseIf AnchoArea <= 0.008 Then
                            ComparacionArea = Recursos.GetString("FRMInformacion_GlobuloRojo", CIRecursos) & " x" & FormateaNumero(AnchoArea / 0.008, 2, False)
                        ElseIf AnchoArea <= 0.03 Then
                            ComparacionArea = Recursos.GetString("FRMInformacion_CelulaPiel", CIRecursos) & " x" & FormateaNumero(AnchoArea / 0.03, 2, False)
                        ElseIf AnchoArea <= 0.13 Then
                            ComparacionArea = Recursos.GetString("FRMInformacion_Ovulo", CIRecursos) & " x" & FormateaNumero(AnchoArea / 0.13, 2, False)
                        ElseIf AnchoArea <= 0.5 Then
                            ComparacionArea = Recursos.GetString("FRMInformacion_Sal", CIRecursos) & " x" & FormateaNumero(AnchoArea / 0.5, 2, False)
                        ElseIf AnchoArea > 0.5 Then
                            ComparacionArea = ""
                        End If
                        'Mostramos las dimensiones
                        TXTAnchoConjunto.Text = FormateaNumero(AnchoConjunto / DivisorConjunto, 2, False) & UnidadConjunto
                        TXTComparacionAnchoConjunto.Text = ComparacionConjunto
                        TXTAnchoArea.Text = FormateaNumero(AnchoArea * FactorArea, 2, False) & UnidadArea
                        TXTComparacionAnchoArea.Text = ComparacionArea
                        'Calculamos la proporción de la imagen
                        Dim Proporcion As String = FormateaNumero(.FRMActivo.MBLienzo.Width / .FRMActivo.MBLienzo.Height, 3, False)
                        Proporcion = Replace(Proporcion, ".", CStr(SeparadorDecimal))
                        ' If the separator is not found, InStr returns 0 and Left keeps only the
                        ' first two characters.
                        Proporcion = Strings.Left(Proporcion, InStr(Proporcion, CStr(SeparadorDecimal)) + 2)
                        TXTDimensiones.Text = .FRMActivo.MBLienzo.Width.ToString(Globalization.CultureInfo.CurrentCulture) & " x " & .FRMActivo.MBLienzo.Height.ToString(Globalization.CultureInfo.CurrentCulture) & " px (" & Proporcion & ":1)"
                        ' Each side in pixels is divided by its own PPP axis and multiplied by
                        ' 2.54 to give cm; for example, 1000 px at 100 ppp gives 25.4 cm. The dpi
                        ' shown in brackets comes from MBLienzo's own resolution, and the vertical
                        ' value is added only when it differs from the horizontal one.
                        TXTTamañoImpresion.Text = FormateaNumero(.FRMActivo.MBLienzo.Width / PPP.Width * 2.54, 2, False).ToString(Globalization.CultureInfo.CurrentCulture) & " x " & FormateaNumero(.FRMActivo.MBLienzo.Height / PPP.Height * 2.54, 2, False).ToString(Globalization.CultureInfo.CurrentCulture) & " cm (" & CStr(.FRMActivo.MBLienzo.HorizontalResolution) & If(.FRMActivo.MBLienzo.HorizontalResolution <> .FRMActivo.MBLienzo.VerticalResolution, " x " & CStr(.FRMActivo.MBLienzo.VerticalResolution), "") & " " & Recursos.GetString("FRMInformacion_PuntosPorPulgada", CIRecursos) & ")"
                        'Calculamos las esquinas del área rotada
                        Dim AnchoFractal As Double = .FRMActivo._Parametros.FXmax - .FRMActivo._Parametros.FXmin
                        Dim AltoFractal As Double = .FRMActivo._Parametros.FYmax - .FRMActivo._Parametros.FYmin
                        ' The four corners of the unrotated visible rectangle are each rotated by
                        ' Rotacion. The bounds shown below are the min and max over these corners,
                        ' so they form the axis-aligned box that encloses the rotated view, not
                        ' the raw FXmin..FYmax values.
                        Dim EsquinaSuperiorIzquierda As Complex = ComplexPlugin.Rotar(New Complex(.FRMActivo._Parametros.FXmin, .FRMActivo._Parametros.FYmax), .FRMActivo._Parametros.Rotacion)
                        Dim EsquinaSuperiorDerecha As Complex = ComplexPlugin.Rotar(New Complex(.FRMActivo._Parametros.FXmin + AnchoFractal, .FRMActivo._Parametros.FYmax), .FRMActivo._Parametros.Rotacion)
                        Dim EsquinaInferiorIzquierda As Complex = ComplexPlugin.Rotar(New Complex(.FRMActivo._Parametros.FXmin, .FRMActivo._Parametros.FYmax - AltoFractal), .FRMActivo._Parametros.Rotacion)
                        Dim EsquinaInferiorDerecha As Complex = ComplexPlugin.Rotar(New Complex(.FRMActivo._Parametros.FXmin + AnchoFractal, .FRMActivo._Parametros.FYmax - AltoFractal), .FRMActivo._Parametros.Rotacion)
                        TXTXMin.Text = FormateaNumero(Math.Min(EsquinaSuperiorIzquierda.Real, Math.Min(EsquinaSuperiorDerecha.Real, Math.Min(EsquinaInferiorIzquierda.Real, EsquinaInferiorDerecha.Real))), 17, False)
                        TXTXMax.Text = FormateaNumero(Math.Max(EsquinaSuperiorIzquierda.Real, Math.Max(EsquinaSuperiorDerecha.Real, Math.Max(EsquinaInferiorIzquierda.Real, EsquinaInferiorDerecha.Real))), 17, False)
                        TXTYMin.Text = FormateaNumero(Math.Min(EsquinaSuperiorIzquierda.Imaginary, Math.Min(EsquinaSuperiorDerecha.Imaginary, Math.Min(EsquinaInferiorIzquierda.Imaginary, EsquinaInferiorDerecha.Imaginary))), 17, False)
                        TXTYMax.Text = FormateaNumero(Math.Max(EsquinaSuperiorIzquierda.Imaginary, Math.Max(EsquinaSuperiorDerecha.Imaginary, Math.Max(EsquinaInferiorIzquierda.Imaginary, EsquinaInferiorDerecha.Imaginary))), 17, False)
                        'Calculamos el punto central
                        Dim PuntoCentral As Complex = ComplexPlugin.Rotar(New Complex(.FRMActivo._Parametros.FXmax - (.FRMActivo._Parametros.FXmax - .FRMActivo._Parametros.FXmin) / 2, .FRMActivo._Parametros.FYmax - (.FRMActivo._Parametros.FYmax - .FRMActivo._Parametros.FYmin) / 2), .FRMActivo._Parametros.Rotacion)
                        TXTCoordenadaCentralX.Text = FormateaNumero(PuntoCentral.Real, 17, True)
                        TXTCoordenadaCentralY.Text = FormateaNumero(PuntoCentral.Imaginary, 17, True)
                        If Not IsNothing(.FRMActivo.CoordenadasRaton) Then 'Si las coordenadas del puntero están definidas, las mostramos.
                            ' The "≈ " prefix is added when the canvas width is odd (the height
                            ' for Y). When the dimension is even, the coordinate is shown without
                            ' it.
                            TXTCoordenadaXPuntero.Text = If(.FRMActivo.MBLienzo.Width Mod 2 = 0, "", "≈ ") & FormateaNumero(.FRMActivo.CoordenadasRaton.Real, 17, False)
                            TXTCoordenadaYPuntero.Text = If(.FRMActivo.MBLienzo.Height Mod 2 = 0, "", "≈ ") & FormateaNumero(.FRMActivo.CoordenadasRaton.Imaginary, 17, False)
                        Else 'En caso contrario, no mostramos nada.
                            TXTCoordenadaXPuntero.Text = ""
                            TXTCoordenadaYPuntero.Text = ""
                        End If
                        'Mostramos la información general
                        If .FRMActivo.CalculandoFractal Then
                            TXTTipoFractal.Text = .FRMActivo.TituloDescriptivo(1)
                        ElseIf .FRMActivo.Interrupcion <> 0 Then
                            TXTTipoFractal.Text = .FRMActivo.TituloDescriptivo(0) & " " & .FRMActivo.TituloDescriptivo(1)
                        Else
                            ' The time shown is the stored InicializadorCronometro offset plus the
                            ' stopwatch's current elapsed milliseconds, so the displayed time
                            ' includes that offset as well as the stopwatch reading.
                            TXTTipoFractal.Text = .FRMActivo.TituloDescriptivo(1) & " " & DameCadenaTiempo(.FRMActivo.InicializadorCronometro + .FRMActivo.Cronometro.ElapsedMilliseconds, Nothing)
                        End If
                        TXTIdentificador.Text = .FRMActivo.IdentificadorFRM
                        TXTComentario.Text = .FRMActivo._Parametros.Comentario
                        'Situamos el cursor al final de los cuadros de texto
                        TXTAnchoConjunto.Select(TXTAnchoConjunto.Text.Length, 0)
                        TXTAnchoArea.Select(TXTAnchoArea.Text.Length, 0)
                        TXTXMin.Select(TXTXMin.Text.Length, 0)
                        TXTXMax.Select(TXTXMax.Text.Length, 0)
                        TXTYMin.Select(TXTYMin.Text.Length, 0)
                        TXTYMax.Select(TXTYMax.Text.Length, 0)
                        TXTCoordenadaCentralX.Select(TXTCoordenadaCentralX.Text.Length, 0)
                        TXTCoordenadaCentralY.Select(TXTCoordenadaCentralY.Text.Length, 0)
                        'Si el texto no cabe en el cuadro, mostramos su inicio
                        For Each Contenedor As Control In TPDimensiones.Controls
                            If Contenedor.GetType.Name = GetType(GroupBox).Name Then
                                For Each Elemento As Object In Contenedor.Controls
                                    If TypeOf Elemento Is TextBox Then
                                        Dim Cuadro As TextBox = CType(Elemento, TextBox)
                                        If TextRenderer.MeasureText(Cuadro.Text, Cuadro.Font).Width > Cuadro.ClientSize.Width Then Cuadro.Select(0, 0)
                                    End If
                                Next
                            End If
                        Next
                        ' The same overflow rule is applied to the coordinates page.
                        For Each Contenedor As Control In TPCoordenadas.Controls
                            If Contenedor.GetType.Name = GetType(GroupBox).Name Then
                                For Each Elemento As Object In Contenedor.Controls
                                    If TypeOf Elemento Is TextBox Then
                                        Dim Cuadro As TextBox = CType(Elemento, TextBox)
                                        If TextRenderer.MeasureText(Cuadro.Text, Cuadro.Font).Width > Cuadro.ClientSize.Width Then Cuadro.Select(0, 0)
                                    End If
                                Next
                            End If
                        Next
                        'Calculamos la proximidad al límite de precisión del zoom
                        If Modo <> ModoConfiguracionFormularios.CALCULANDO Then
                            ' 17 minus the number of digits in the integer part of |FXmin| gives
                            ' the decimals left for the fraction. Example: -2.5 gives the integer
                            ' part "2" and 16 decimals. When |FXmin| < 1, the "0" is trimmed to an
                            ' empty string, giving 17.
                            Dim DecimalesX As Byte = CByte(Math.Max(0, 17 - Int(Math.Abs(.FRMActivo._Parametros.FXmin)).ToString().TrimStart("0"c).Length))
                            Dim DecimalesY As Byte = CByte(Math.Max(0, 17 - Int(Math.Abs(.FRMActivo._Parametros.FYmin)).ToString().TrimStart("0"c).Length))
                            ' The pixel step (range divided by pixels minus one) is rounded to the
                            ' available decimals through a format-and-parse round trip under
                            ' CIMostrar, then scaled by 10^decimals. The result is the step
                            ' measured in units of the last usable decimal. The smaller of the X
                            ' and Y results is kept.
                            Dim LimiteZoom As Double = Math.Min(StringToDouble(FormateaNumero(.FRMActivo._Parametros.FXmin - .FRMActivo._Parametros.FXmin + (.FRMActivo._Parametros.FXmax - .FRMActivo._Parametros.FXmin) / (.FRMActivo.MBLienzo.Width - 1), DecimalesX, False), CIMostrar) * Math.Pow(10, DecimalesX), StringToDouble(FormateaNumero(.FRMActivo._Parametros.FYmin - .FRMActivo._Parametros.FYmin + (.FRMActivo._Parametros.FYmax - .FRMActivo._Parametros.FYmin) / (.FRMActivo.MBLienzo.Height - 1), DecimalesY, False), CIMostrar) * Math.Pow(10, DecimalesY))
                            ' The bands are chosen by the size of the scaled step, and the bar
                            ' value is Maximum minus the step, so the bar fills as the step
                            ' shrinks towards one unit. Example: a step of 1000 falls in the red
                            ' band with value 2147 − 1000 = 1147.
                            If LimiteZoom <= 2147 Then
                                PFondo.BackColor = Color.FromArgb(255, 128, 128)
                                PBLimiteZoom.Maximum = 2147
                                PBLimiteZoom.Value = CInt(PBLimiteZoom.Maximum - LimiteZoom)
                            ElseIf LimiteZoom <= 2147483 Then
                                PFondo.BackColor = Color.FromArgb(255, 192, 128)
                                PBLimiteZoom.Maximum = 2147483
                                PBLimiteZoom.Value = CInt(PBLimiteZoom.Maximum - LimiteZoom)
                            ElseIf LimiteZoom <= 2147483647 Then
                                PFondo.BackColor = Color.FromArgb(128, 255, 128)
                                PBLimiteZoom.Maximum = Integer.MaxValue
                                PBLimiteZoom.Value = CInt(PBLimiteZoom.Maximum - LimiteZoom)
                            Else
                                PFondo.BackColor = Color.FromArgb(222, 222, 222)
                                PBLimiteZoom.Maximum = 0
                                PBLimiteZoom.Value = 0
                            End If
                        End If
                        'Habilitamos el formulario
                        GBDimensionesConjunto.Enabled = True
                        GBDimensionesArea.Enabled = True
                        GBImagen.Enabled = True
                        GBCoordenadasArea.Enabled = True
                        GBCoordenadasPunto.Enabled = True
                        GBCoordenadasPuntero.Enabled = True
                        GBGeneral.Enabled = True
                        GBLimiteZoom.Enabled = True
                        'Mostramos el zoom actual
                        Dim ValorZoom As Double = My.Forms.FRMParametros.DameZoom(.FRMActivo)
                        Dim Aproximacion As String
                        ' A "≈" mark is shown whenever the zoom has a fractional part; a
                        ' whole-number zoom is shown without it.
                        If ValorZoom - Math.Truncate(ValorZoom) = 0 Then
                            Aproximacion = " "
                        Else
                            Aproximacion = " ≈ "
                        End If
                        ' Very large or very small zooms use scientific notation with up to six
                        ' significant decimals. Smaller zooms get more decimals: 0.004 falls under
                        ' 0.01 and is shown with 3 decimals.
                        If ValorZoom >= 1000000 OrElse ValorZoom <= 0.000001 Then
                            GBLimiteZoom.Text = "Zoom:" & Aproximacion & "x" & ValorZoom.ToString("0.######E0", CIMostrar)
                        ElseIf ValorZoom < 0.00001 Then
                            GBLimiteZoom.Text = "Zoom:" & Aproximacion & "x" & FormateaNumero(ValorZoom, 6, False)
                        ElseIf ValorZoom < 0.0001 Then
                            GBLimiteZoom.Text = "Zoom:" & Aproximacion & "x" & FormateaNumero(ValorZoom, 5, False)
                        ElseIf ValorZoom < 0.001 Then
                            GBLimiteZoom.Text = "Zoom:" & Aproximacion & "x" & FormateaNumero(ValorZoom, 4, False)
                        ElseIf ValorZoom < 0.01 Then
                            GBLimiteZoom.Text = "Zoom:" & Aproximacion & "x" & FormateaNumero(ValorZoom, 3, False)
                        ElseIf ValorZoom < 1 Then
                            ' Zooms from 0.01 up to 1,000,000 all use two decimals. A NaN zoom
                            ' matches no branch, and the group title keeps its previous text.
                            GBLimiteZoom.Text = "Zoom:" & Aproximacion & "x" & FormateaNumero(ValorZoom, 2, False)
                        ElseIf ValorZoom < 1000000 Then
                            GBLimiteZoom.Text = "Zoom:" & Aproximacion & "x" & FormateaNumero(ValorZoom, 2, False)
                        End If
                    Else
                        ' There is no usable canvas, so clear everything through the disabled
                        ' branch.
                        ConfiguraFormulario(ModoConfiguracionFormularios.DESHABILITADO)
                    End If
                ' LIGERO refreshes only the pointer coordinates, with the same odd-dimension "≈"
                ' rule as the full refresh. It skips every other computation and leaves the other
                ' boxes as they were.
                Case ModoConfiguracionFormularios.LIGERO
                    If .FRMLienzoDisponible(.FRMActivo) Then
                        'Sólo actualizamos las coordenadas del puntero
                        If Not IsNothing(.FRMActivo.CoordenadasRaton) Then 'Si las coordenadas del puntero están definidas, las mostramos.
                            TXTCoordenadaXPuntero.Text = If(.FRMActivo.MBLienzo.Width Mod 2 = 0, "", "≈ ") & FormateaNumero(.FRMActivo.CoordenadasRaton.Real, 17, False)
                            TXTCoordenadaYPuntero.Text = If(.FRMActivo.MBLienzo.Height Mod 2 = 0, "", "≈ ") & FormateaNumero(.FRMActivo.CoordenadasRaton.Imaginary, 17, False)
                        Else 'En caso contrario, no mostramos nada.
                            TXTCoordenadaXPuntero.Text = ""
                            TXTCoordenadaYPuntero.Text = ""
                        End If
                    Else
                        ' As in the full refresh, a missing canvas falls back to the disabled
                        ' state.
                        ConfiguraFormulario(ModoConfiguracionFormularios.DESHABILITADO)
                    End If
                ' This mode is reached directly and also from the fallbacks above. It leaves
                ' nothing from the previous canvas visible.
                Case ModoConfiguracionFormularios.DESHABILITADO
                    'Desabilitamos el formulario
                    GBGeneral.Enabled = False
                    GBCoordenadasPuntero.Enabled = False
                    GBCoordenadasPunto.Enabled = False
                    GBCoordenadasArea.Enabled = False
                    GBImagen.Enabled = False
                    GBDimensionesArea.Enabled = False
                    GBDimensionesConjunto.Enabled = False
                    GBLimiteZoom.Enabled = False
                    'Eliminamos el texto de los cuadros de texto
                    TXTAnchoConjunto.Clear()
                    TXTAnchoArea.Clear()
                    TXTComparacionAnchoConjunto.Clear()
                    TXTComparacionAnchoArea.Clear()
                    TXTCoordenadaCentralX.Clear()
                    TXTCoordenadaCentralY.Clear()
                    TXTDimensiones.Clear()
                    TXTTamañoImpresion.Clear()
                    TXTTipoFractal.Clear()
                    TXTIdentificador.Clear()
                    TXTComentario.Clear()
                    TXTXMax.Clear()
                    TXTXMin.Clear()
                    TXTYMax.Clear()
                    TXTYMin.Clear()
                    TXTCoordenadaXPuntero.Clear()
                    TXTCoordenadaYPuntero.Clear()
                    'Y desabilitamos la barra de progreso
                    PFondo.BackColor = Color.FromArgb(222, 222, 222)
                    PBLimiteZoom.Maximum = 0
                    PBLimiteZoom.Value = 0
                    GBLimiteZoom.Text = "Zoom"
            End Select
        End With
    End Sub

    '***************************************************************************************************************************************************************************************************************
    'Sección del código que responde a los eventos
    '***************************************************************************************************************************************************************************************************************
    Private Sub FRMInformacion_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'Ocultamos el formulario
        Enabled = False
        ' The form is disabled and hidden, then the main form's menu item is unchecked so it shows
        ' that the window is no longer visible.
        Hide()
        'Actualizamos la información en el menú de formularios
        MainFormInstance.SubmenuVerInformacion.Checked = False
    End Sub

    ''' <summary>
    ''' An indeterminate check marks the window as shown but not focused. The Checked test keeps a
    ''' window that is not shown from being marked this way.
    ''' </summary>
    Private Sub FRMInformacion_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        If MainFormInstance.SubmenuVerInformacion.Checked = True Then MainFormInstance.SubmenuVerInformacion.CheckState = CheckState.Indeterminate
    End Sub

    ''' <summary>
    ''' Gaining focus restores the full check, undoing the indeterminate state set on deactivation.
    ''' </summary>
    Private Sub FRMInformacion_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        'Marcamos la información en el menú de formularios
        MainFormInstance.SubmenuVerInformacion.CheckState = CheckState.Checked
    End Sub

    ''' <summary>
    ''' The title-bar icon is assigned from the application resources when the form loads.
    ''' </summary>
    Private Sub FRMInformacion_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Asignamos el icono en la barra de títulos
        Me.Icon = My.Resources.Herramientas
    End Sub

    ''' <summary>
    ''' Manejador del evento "ResizeEnd" que verifica si el formulario actual se encuentra "pegado" a otro formulario y lo desplaza si es el caso
    ''' </summary>
    Private Sub FRMInformacion_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        'Movemos el formulario, si necesitamos pegarlo a otro.
        MainFormInstance.CompruebaCampoMagnetico(New Form() {Me}, 35, 35)
    End Sub
End Class
