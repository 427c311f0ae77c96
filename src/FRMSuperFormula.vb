' Runs an editor window for superformula parameters that turns typed and scrolled values into a
' live preview bitmap and saves the result as a portable file. Text boxes and scroll bars write
' into the shared Formula value, then either redraw at once or arm
' TemporizadorParametrosPendientes to redraw later. DibujaSuperFormula turns Formula into a text
' signature and only re-renders when that signature changes. Each pixel is sampled through a
' one-trap AlgoritmoDibujo, with an optional first pass that fills the interior. MuestraLimites
' and the save button work on whichever bitmap the last render produced.
Option Explicit On
Option Strict On
Option Infer Off
Imports System.Windows.Forms
Imports System.Numerics

Public Class FRMSuperFormula

#Region "Declaraciones"

    'Dibujo de la superformula
    Private MBSuperFormula As Bitmap = Nothing
    ''' <summary>
    ''' Holds the preview shown with the limits overlay. It is created once in Load at the preview's
    ''' client size and drawn on through GRMBEscala.
    ''' </summary>
    Private MBEscala As Bitmap = Nothing
    ''' <summary>
    ''' Holds the composite when the interior option is on: the filled interior pass with the normal
    ''' shape drawn over it. It is Nothing when the option is off.
    ''' </summary>
    Private MBInterior As Bitmap = Nothing
    'Para la escala de la vista previa
    Private GRMBEscala As Graphics = Nothing
    Private LapizVerdeDiscontinuo As New Pen(Color.Green, 2)
    'Valores maximos y minimos de la funcion para dibujarla
    Private Const XMin As Double = -2, XMax As Double = 2
    Private Const YMin As Double = -2, YMax As Double = 2
    'La formula a dibujar (por defecto la de SFPortableDef)
    Friend Formula As Trampa.SuperFormula = Trampa.SFPortableDef.Parametros
    ''' <summary>
    ''' Signature of the parameters behind the bitmap now shown. Comparing it with NuevosDatos lets
    ''' repeated timer ticks and events skip identical redraws.
    ''' </summary>
    Private Datos As String = ""
    Private NuevosDatos As String = ""
    ''' <summary>
    ''' Only its digit count is used: "100".Length - 1 gives the 2 decimals shown on the scale
    ''' label.
    ''' </summary>
    Private Const PosicionadorEscala As Integer = 100
    Private Const PosicionadorAnular As Integer = 100

    'DLG de informacion
    Private Mensaje01 As New DLGInformacionEnlace

    Private TTSelectorSuperformula As New ToolTip

#End Region

#Region "Form"

    Private Sub FRMSuperFormula_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Icon = My.Resources.CuadradoSi
        'Fondo transparente
        PBVistaPrevia.BackgroundImage = My.Resources.Transparencia
        'ToolTip de ayuda
        With TTSelectorSuperformula
            ' The tooltip waits 1.5 s before appearing and hides itself after 3 s.
            .ShowAlways = False
            .UseFading = True
            .InitialDelay = 1500
            .AutoPopDelay = 3000
            .SetToolTip(PBVistaPrevia, Recursos.GetString("FRMSuperFormula_ToolTipTexto", CIRecursos))
        End With
        'Creamos el bitmap de la escala de vista previa
        MBEscala = New Bitmap(PBVistaPrevia.ClientSize.Width, PBVistaPrevia.ClientSize.Height)
        ' This Graphics stays alive for the form's lifetime so MuestraLimites can redraw into
        ' MBEscala without recreating it.
        GRMBEscala = Graphics.FromImage(MBEscala)
        'Lapiz discontinuo para los limites
        LapizVerdeDiscontinuo.DashStyle = Drawing2D.DashStyle.Dash
        'Par eliminar el LargeChange
        With HSBEscalaForma
            .LargeChange = 10
            ' A WinForms scroll bar can only reach Maximum - LargeChange + 1. Adding LargeChange -
            ' 1 makes 1000 (scale x10) the largest reachable value.
            .Maximum = 1000 + (.LargeChange - 1)
            .SmallChange = 1
        End With
        With HSBFormaAnular
            .LargeChange = 10
            ' The same adjustment makes 9999 the largest reachable value. That corresponds to
            ' Anular = 0.0001 in HSBFormaAnular_ValueChanged.
            .Maximum = 9999 + (.LargeChange - 1)
            .SmallChange = 1
        End With
        ' Datos is still empty only if nothing has been rendered yet. A caller that already ran
        ' CargarSuperFormula before the form loaded is not overwritten.
        If String.IsNullOrEmpty(Datos) Then CargarSuperFormula()
        TXTNombre.Focus()
    End Sub

    ''' <summary>
    ''' Pushes Formula into every control, then renders immediately. Setting the scroll bars fires
    ''' their ValueChanged handlers, which write Escala and Anular back from the integer positions
    ''' and arm the timer. The stop below cancels that deferred redraw, because DibujaSuperFormula
    ''' runs directly.
    ''' </summary>
    Friend Sub CargarSuperFormula(Optional Nombre As String = "")
        'Valores
        TXTValorA.Text = FormateaNumero(Formula.A, 17, True)
        TXTValorB.Text = FormateaNumero(Formula.B, 17, True)
        TXTValorM1.Text = FormateaNumero(Formula.M1, 17, True)
        TXTValorM2.Text = FormateaNumero(Formula.M2, 17, True)
        TXTValorN1.Text = FormateaNumero(Formula.N1, 17, True)
        TXTValorN2.Text = FormateaNumero(Formula.N2, 17, True)
        TXTValorN3.Text = FormateaNumero(Formula.N3, 17, True)
        'Escala de la formula en la vista previa
        HSBEscalaForma.Value = CInt(Formula.Escala * 100.0R)
        'Reverse Anulation (x/100)
        HSBFormaAnular.Value = CInt((10000 - (Formula.Anular * 100 * 100)))
        'Nombre
        TXTNombre.Text = Nombre
        TemporizadorParametrosPendientes.Stop()
        DibujaSuperFormula()
    End Sub

    ''' <summary>
    ''' Along with Deactivate, this keeps the menu item three-state. It is checked while the editor
    ''' is active and indeterminate while it is visible but inactive.
    ''' </summary>
    Private Sub FRMSuperFormula_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        MainFormInstance.SubmenuVerEditorSuperFormula.CheckState = CheckState.Checked
    End Sub

    ''' <summary>
    ''' When the user closes the window it is only hidden, so the parameters and bitmaps survive for
    ''' the next time it is shown. Closes for any other reason go ahead normally.
    ''' </summary>
    Private Sub FRMSuperFormula_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        'Descargamos o no el formulario
        If e.CloseReason = CloseReason.UserClosing Then
            'No se descarga pero se oculta
            MainFormInstance.SubmenuVerEditorSuperFormula.Checked = False
            Hide()
            'Se cancela la descarga
            e.Cancel = True
        End If
    End Sub

    Private Sub FRMSuperFormula_Deactivate(sender As Object, e As EventArgs) Handles MyBase.Deactivate
        If MainFormInstance.SubmenuVerEditorSuperFormula.Checked Then
            MainFormInstance.SubmenuVerEditorSuperFormula.CheckState = CheckState.Indeterminate
        End If
    End Sub

    Private Sub FRMSuperFormula_ResizeEnd(sender As Object, e As EventArgs) Handles MyBase.ResizeEnd
        ' After a manual resize, this form is passed with two 35 values to the main form's
        ' CompruebaCampoMagnetico.
        MainFormInstance.CompruebaCampoMagnetico({Me}, 35, 35)
    End Sub

#End Region

#Region "Generación superformula"

    ''' <summary>
    ''' Renders Formula into MBSuperFormula by testing each pixel's point against a single
    ''' superformula trap. With the interior option on, the body runs twice through the labels
    ''' below. The first pass forces Anular = 1 and uses a black palette to produce the filled
    ''' interior. The jump back to EjecutaSin then renders the real shape, which is composited over
    ''' the saved interior.
    ''' </summary>
    Friend Sub DibujaSuperFormula()
        ObtenerDatos()
        ' If the signature is unchanged, nothing is rendered and the displayed image stays as it
        ' is.
        If Datos <> NuevosDatos Then
            Datos = NuevosDatos
            ' A fresh 32-bit ARGB bitmap is used so that pixels outside the shape can keep alpha 0
            ' and show the transparency background.
            MBSuperFormula = New Bitmap(PBVistaPrevia.ClientSize.Width, PBVistaPrevia.ClientSize.Height, Imaging.PixelFormat.Format32bppArgb)
            MBInterior = Nothing
            'Creamos el objeto trampa en el que guardamos la info de la forma a dibujar
            Dim TMPFormula As Trampa.SuperFormula
            Dim PMTMP As PaletaColor.Paleta
            Dim V0 As Byte
            Dim Interior As Boolean = CHKInterior.Checked
            If Interior Then
                'Primera pasada: la forma interior
                TMPFormula = Formula
                ' Anular = 1 is forced only on this temporary copy. The visible shape keeps the
                ' user's value on the second pass.
                TMPFormula.Anular = 1
                PMTMP = New PaletaColor.Paleta("temporal", {Color.Black}, 0, Nothing, 1)
                ' The interior pass passes 128 as the second Trampa constructor argument, while
                ' the normal pass passes 255.
                V0 = 128
                GoTo Calcula
            End If
EjecutaSin:
            'Si venimos de calcular el interior, lo guardamos
            If Interior Then MBInterior = CType(MBSuperFormula.Clone, Bitmap)
            PMTMP = PaletaColor.DamePaleta(Recursos.GetString("General_STRPorDefecto", CIGuardar), Enumeraciones.AlgoritmoFractal.MANDELBROT, False, 0, Nothing)
            TMPFormula = Formula
            ' Clearing the flag makes the jump at the end of the loops happen once only. The
            ' second pass then falls through to compositing.
            Interior = False
            V0 = 255
Calcula:
            Dim TrampaSF As New Trampa(Enumeraciones.AlgoritmoTrampaOrbital.SUPERFORMULA, V0, Complex.Zero, 1, Color.Transparent, Recursos.GetString("General_STRPorDefecto", CIGuardar), PMTMP, Enumeraciones.ModoColoracionTrampa.PALETACOMPLETA, 0, Recursos.GetString("General_STRPorDefecto", CIGuardar), 0) With {.FormulaSF = TMPFormula}

            'Creamos los valores X e Y que rodean la formula
            Dim ValorXMin As Double = XMin, ValorXMax As Double = XMax
            Dim ValorYMin As Double = YMin, ValorYMax As Double = YMax
            'Movimiento sobre calculo
            Dim PasoX As Double = (ValorXMax - ValorXMin) / (MBSuperFormula.Width - 1)
            Dim PasoY As Double = (ValorYMax - ValorYMin) / (MBSuperFormula.Height - 1)
            'Tamaño de recuadro 1x1 para antiAlias
            Dim TamañoRejillaAntiAlias As Enumeraciones.TamañoRejillaAntiAlias = Enumeraciones.TamañoRejillaAntiAlias.x1

            'Valor de inicio
            Dim ValorRejillaActual As New Complex(ValorXMin, ValorYMax)

            'Variables para el dibujado (tipos para ejecucion mas rapida)
            Dim ValorRejillaAntiAlias As New Complex(0, 0)
            ' Sub-sample steps split one pixel step into as many parts as the anti-alias grid
            ' size, so each pixel takes size² samples.
            Dim MovimientoRejillaX As Double = (PasoX / CDbl(TamañoRejillaAntiAlias))
            Dim MovimientoRejillaY As Double = (PasoY / CDbl(TamañoRejillaAntiAlias))
            Dim OpacidadMedia As Double = 0
            Dim PromedioR As Double = 0, PromedioG As Double = 0, PromedioB As Double = 0

            'AlgoritmoDibujo
            Dim p As New ParametrosAlgoritmo(Nothing) With {
            .PaletaPrincipal = New PaletaColor.Paleta("tmp", {Color.Transparent}, 0, Nothing, -1),
            .ColorUltimaIteracion = Color.Transparent,
            .Iteraciones = 1,
            .TrampaOrbital = New TrampaOrbital({TrampaSF}, Enumeraciones.TipoTrampa.SIMPLE)
            }

            ' Separate-colour mode is switched to the full palette, and the colour distribution is
            ' re-initialised to match.
            If TrampaSF.ModoColoracion = Enumeraciones.ModoColoracionTrampa.SEPARARCOLORES Then
                p.TrampaOrbital.Trampas(0).ModoColoracion = Enumeraciones.ModoColoracionTrampa.PALETACOMPLETA
                p.TrampaOrbital.InicializaRepartosColor()
            End If

            Dim AlgDibujo As New AlgoritmoDibujo(p)

            For i As Integer = 0 To MBSuperFormula.Width - 1
                For j As Integer = 0 To MBSuperFormula.Height - 1
                    ' Each pixel restarts its sub-samples from the pixel's own top-left grid
                    ' point.
                    ValorRejillaAntiAlias = ValorRejillaActual
                    OpacidadMedia = 0
                    PromedioR = 0 : PromedioG = 0 : PromedioB = 0
                    'Hacemos el anti-aliasing y dependiendo de el acumulamos los colores por separado.
                    For i2 As Integer = 0 To CInt(TamañoRejillaAntiAlias) - 1
                        For j2 As Integer = 0 To CInt(TamañoRejillaAntiAlias) - 1
                            'Calculamos el color para esa coordenada
                            Dim ColorMarco As Color = Color.FromArgb(0, 0, 0, 0)
                            'Comprobamos si cae dentro de la trampa
                            Dim PosicionDentro As PointF = AlgDibujo.CompruebaTrampaMonocapa(ValorRejillaAntiAlias, Enumeraciones.UsoTrampa.NORMAL)
                            'Calculos diferentes para trampas que rodean y los que estan dentro
                            If PosicionDentro.X <> -1 Then
                                'Color cuando haya trampa
                                ColorMarco = AlgDibujo.DameColorTrampaMonocapa(PosicionDentro, 1, 0, Nothing, Nothing, 0, ValorRejillaAntiAlias, p.Iteraciones, p.Coloracion, p.ColorUltimaIteracion)
                                'Sumamos el canal alpha y los rgb
                                If p.TrampaOrbital.Trampas(0).ColorExterior.A = 0 Then
                                    ' With a transparent exterior colour, the trap's Opacidad
                                    ' drives the inside alpha. Otherwise inside samples count as
                                    ' fully opaque.
                                    OpacidadMedia += (p.TrampaOrbital.Trampas(0).Opacidad / 255) ^ 2.2R
                                Else
                                    OpacidadMedia += 1
                                End If
                                ' Channels are converted to linear light (exponent 2.2) before
                                ' summing, so averaging sub-samples does not darken edges.
                                PromedioR += (ColorMarco.R / 255) ^ 2.2R
                                PromedioG += (ColorMarco.G / 255) ^ 2.2R
                                PromedioB += (ColorMarco.B / 255) ^ 2.2R
                            Else
                                ' Samples outside the trap take the trap's exterior colour,
                                ' including its alpha.
                                OpacidadMedia += (p.TrampaOrbital.Trampas(0).ColorExterior.A / 255) ^ 2.2R
                                PromedioR += (p.TrampaOrbital.Trampas(0).ColorExterior.R / 255) ^ 2.2R
                                PromedioG += (p.TrampaOrbital.Trampas(0).ColorExterior.G / 255) ^ 2.2R
                                PromedioB += (p.TrampaOrbital.Trampas(0).ColorExterior.B / 255) ^ 2.2R
                            End If
                            'Aumentamos el valor Y para el siguiente pixel antiAlias
                            ValorRejillaAntiAlias = New Complex(ValorRejillaAntiAlias.Real, ValorRejillaAntiAlias.Imaginary - MovimientoRejillaY)
                        Next
                        'Aumentamos el valor X para el siguiente pixel antiAlias
                        ValorRejillaAntiAlias = New Complex(ValorRejillaAntiAlias.Real + MovimientoRejillaX, ValorRejillaActual.Imaginary)
                    Next
                    'Hacemos la media de lo acumulado en el antiAlias
                    OpacidadMedia /= CInt(TamañoRejillaAntiAlias) ^ 2
                    PromedioR /= CInt(TamañoRejillaAntiAlias) ^ 2
                    PromedioG /= CInt(TamañoRejillaAntiAlias) ^ 2
                    PromedioB /= CInt(TamañoRejillaAntiAlias) ^ 2
                    'Corregimiento del Gamma
                    OpacidadMedia = OpacidadMedia ^ (1 / 2.2) * 255
                    PromedioR = PromedioR ^ (1 / 2.2) * 255
                    PromedioG = PromedioG ^ (1 / 2.2) * 255
                    PromedioB = PromedioB ^ (1 / 2.2) * 255
                    'Introducimos pixel
                    MBSuperFormula.SetPixel(i, j, Color.FromArgb(CInt(OpacidadMedia), CInt(PromedioR), CInt(PromedioG), CInt(PromedioB)))
                    'Aumentamos el valor Y para el siguiente pixel
                    ValorRejillaActual = New Complex(ValorRejillaActual.Real, ValorRejillaActual.Imaginary - PasoY)
                Next
                'Aumentamos el valor X para el siguiente pixel
                ValorRejillaActual = New Complex(ValorRejillaActual.Real + PasoX, ValorYMax)
            Next
            'Si se ha calculado el interior, calculamos ahora la forma normal
            If Interior Then GoTo EjecutaSin
            'Superponemos la forma sobre el interior
            If Not IsNothing(MBInterior) Then
                ' The normal shape is drawn over the interior copy. Its transparent areas let the
                ' black interior show through.
                Dim bmpAux As Bitmap = CType(MBSuperFormula.Clone, Bitmap)
                Dim gTMP As Graphics = Graphics.FromImage(MBInterior)
                gTMP.DrawImage(bmpAux, New Rectangle(New Point(0, 0), MBInterior.Size))
                gTMP.Dispose() : bmpAux.Dispose()
            End If
            ' The image shown depends on both check boxes: the limits overlay if requested,
            ' otherwise the composite or the plain shape.
            If CHKMostrarLimites.Checked Then
                MuestraLimites()
            Else
                If CHKInterior.Checked Then
                    PBVistaPrevia.Image = MBInterior
                Else
                    PBVistaPrevia.Image = MBSuperFormula
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the change signature from every Formula parameter that affects rendering. Any change
    ''' in M1, M2, A, B, N1, N2, N3, Escala or Anular produces a different string and so a redraw.
    ''' </summary>
    Private Sub ObtenerDatos()
        NuevosDatos = Formula.M1 & ";" & Formula.M2 &
                      ";" & Formula.A & ";" & Formula.B &
                      ";" & Formula.N1 &
                      ";" & Formula.N2 &
                      ";" & Formula.N3 &
                      ";" & Formula.Escala & ";" & Formula.Anular.ToString
    End Sub

#End Region

#Region "Manejo teclas valores"

    ''' <summary>
    ''' Filters each key typed into a parameter box. Only digits, one decimal separator and control
    ''' keys get through, so a minus sign is rejected and values cannot be typed negative. Enter
    ''' commits the box at once through TXTParametroLostFocus with the same minimum.
    ''' </summary>
    Private Sub TXTParametroKeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs, Minimo As Double)
        Dim TXT As TextBox = Nothing
        If Not IsNothing(sender) Then TXT = CType(sender, TextBox)
        Dim ValorActual As String = TXT.Text & e.KeyChar
        Dim Limite As Integer = Len(ValorActual)
        Dim MAXIMOS_DECIMALES As Integer = 17
        'Comprobamos si pulsado intro
        If e.KeyChar = ChrW(13) Then
            'Aplicamos cambios
            TXTParametroLostFocus(TXT, Minimo)
            Exit Sub
        End If
        'Chequear caracteres admitidos
        If e.KeyChar = "," Or e.KeyChar = "." Then e.KeyChar = SeparadorDecimal
        If Char.IsDigit(e.KeyChar) Or e.KeyChar = SeparadorDecimal Or Char.IsControl(e.KeyChar) Then
            e.Handled = False
        Else
            e.Handled = True : Exit Sub
        End If
        'No admitir más de un separador decimal y limitar decimales
        If e.KeyChar = SeparadorDecimal Then
            ' Limite is the length after the key is added. A length of 1 means the box was empty,
            ' so a leading separator is refused.
            If Limite = 1 And e.KeyChar = SeparadorDecimal Then
                e.Handled = True : Exit Sub
            End If
            If TXT.SelectedText <> "" Then
                If e.KeyChar = SeparadorDecimal Then e.Handled = True : Exit Sub
            Else
                'Comprobamos q el valor resultante de insertar lo pulsado es valido para conversiones
                If InStr(TXT.Text, SeparadorDecimal) <> 0 Then
                    e.Handled = True : Exit Sub
                Else
                    ' A separator placed more than 17 characters before the end would leave more
                    ' than 17 decimals, so it is refused. For example, with
                    ' "123456789012345678901" and the caret at 2, 2 < 21 - 17 is false and the key
                    ' is allowed.
                    If TXT.SelectionStart < (Len(TXT.Text) - MAXIMOS_DECIMALES) Then e.Handled = True : Exit Sub
                    e.Handled = False : Exit Sub
                End If
            End If
        ElseIf Char.IsNumber(e.KeyChar) Then
            'En habiendo seleccionado
            If TXT.SelectedText = TXT.Text Then
                e.Handled = False : Exit Sub
            End If
            ' InStr is 1-based, so SelectionStart >= the separator's position means the caret sits
            ' after the separator, in the decimal part.
            If InStr(TXT.Text, SeparadorDecimal) > 0 And TXT.SelectionStart >= InStr(TXT.Text, SeparadorDecimal) Then
                'No permitir decimales superiores a MAXIMOS_DECIMALES
                If Len(Mid(TXT.Text, InStr(TXT.Text, SeparadorDecimal) + 1)) = MAXIMOS_DECIMALES And TXT.SelectedText = "" Then
                    e.Handled = True : Exit Sub
                Else
                    e.Handled = False
                End If
            Else
                e.Handled = False : Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Normalises and validates a parameter box, stores the value in the matching Formula field and
    ''' redraws. It is called on focus loss, on Enter and from the timer.
    ''' </summary>
    Private Sub TXTParametroLostFocus(sender As Object, Minimo As Double)
        Dim TXT As TextBox = Nothing
        If Not IsNothing(sender) Then TXT = CType(sender, TextBox)
        TXT.Text = Replace(TXT.Text, ",", SeparadorDecimal)
        TXT.Text = Replace(TXT.Text, ".", SeparadorDecimal)
        If TXT.Text <> "" Then
            If TXT.Text = SeparadorDecimal Then
                ' A lone separator becomes 0. A leading separator gets a 0 in front (",5" becomes
                ' "0,5"), and a trailing one is dropped ("5," becomes "5").
                TXT.Text = "0"
            ElseIf InStr(TXT.Text, SeparadorDecimal) = 1 Then
                TXT.Text = Replace(TXT.Text, SeparadorDecimal, "0" & SeparadorDecimal)
            ElseIf InStr(TXT.Text, SeparadorDecimal) = Len(TXT.Text) Then
                TXT.Text = Microsoft.VisualBasic.Left(TXT.Text, Len(TXT.Text) - 1)
            End If
            ' Text that does not parse, or that parses to zero without being exactly "0" (such as
            ' "0,0"), is replaced by the minimum. For A and B that is 1E-17.
            If Not ConvertibleADouble(TXT.Text, CIMostrar) OrElse (StringToDouble(TXT.Text, CIMostrar) = 0 AndAlso TXT.Text <> "0") Then
                TXT.Text = FormateaNumero(Minimo, 17, False)
            ElseIf StringToDouble(TXT.Text, CIMostrar) > 2.147483647E+09 Then
                TXT.Text = Integer.MaxValue.ToString
            Else
                TXT.Text = FormateaNumero(Math.Max(StringToDouble(TXT.Text, CIMostrar), Minimo), 17, True)
            End If
        Else
            ' An empty box becomes 0 for every parameter, including A and B.
            TXT.Text = FormateaNumero(0, 17, True)
        End If
        ' The box is matched by control name to decide which Formula field receives the parsed
        ' value.
        Select Case TXT.Name
            Case TXTValorM1.Name
                Formula.M1 = StringToDouble(TXT.Text, CIMostrar)
            Case TXTValorM2.Name
                Formula.M2 = StringToDouble(TXT.Text, CIMostrar)
            Case TXTValorN1.Name
                Formula.N1 = StringToDouble(TXT.Text, CIMostrar)
            Case TXTValorN2.Name
                Formula.N2 = StringToDouble(TXT.Text, CIMostrar)
            Case TXTValorN3.Name
                Formula.N3 = StringToDouble(TXT.Text, CIMostrar)
            Case TXTValorA.Name
                Formula.A = StringToDouble(TXT.Text, CIMostrar)
            Case TXTValorB.Name
                Formula.B = StringToDouble(TXT.Text, CIMostrar)
        End Select
        Dim TXTSize As Size = TextRenderer.MeasureText(TXT.Text, TXT.Font)
        ' When the formatted number is wider than the box, the caret moves to the start so the
        ' leading digits stay visible.
        If TXTSize.Width > TXT.ClientSize.Width Then TXT.Select(0, 0)
        'Reseteamos el temporizador de dibujar
        TemporizadorParametrosPendientes.Stop()
        'Dibujamos la nueva Superformula
        DibujaSuperFormula()
    End Sub

    Private Sub TXTValorM1_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TXTValorM1.KeyPress
        TXTParametroKeyPress(sender, e, 0)
    End Sub

    Private Sub TXTValorM2_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TXTValorM2.KeyPress
        TXTParametroKeyPress(sender, e, 0)
    End Sub

    Private Sub TXTValorN1_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TXTValorN1.KeyPress
        TXTParametroKeyPress(sender, e, 0)
    End Sub

    Private Sub TXTValorN2_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TXTValorN2.KeyPress
        TXTParametroKeyPress(sender, e, 0)
    End Sub

    Private Sub TXTValorN3_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TXTValorN3.KeyPress
        TXTParametroKeyPress(sender, e, 0)
    End Sub

    Private Sub TXTValorA_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TXTValorA.KeyPress
        ' A and B use 1E-17 as their floor instead of 0 in both keypress and focus handling.
        TXTParametroKeyPress(sender, e, 0.00000000000000001)
    End Sub

    Private Sub TXTValorB_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TXTValorB.KeyPress
        TXTParametroKeyPress(sender, e, 0.00000000000000001)
    End Sub

    Private Sub TXTValorM1_LostFocus(sender As Object, e As System.EventArgs) Handles TXTValorM1.LostFocus
        TXTParametroLostFocus(sender, 0)
    End Sub

    Private Sub TXTValorM2_LostFocus(sender As Object, e As System.EventArgs) Handles TXTValorM2.LostFocus
        TXTParametroLostFocus(sender, 0)
    End Sub

    Private Sub TXTValorN1_LostFocus(sender As Object, e As System.EventArgs) Handles TXTValorN1.LostFocus
        TXTParametroLostFocus(sender, 0)
    End Sub

    Private Sub TXTValorN2_LostFocus(sender As Object, e As System.EventArgs) Handles TXTValorN2.LostFocus
        TXTParametroLostFocus(sender, 0)
    End Sub

    Private Sub TXTValorN3_LostFocus(sender As Object, e As System.EventArgs) Handles TXTValorN3.LostFocus
        TXTParametroLostFocus(sender, 0)
    End Sub

    Private Sub TXTValorA_LostFocus(sender As Object, e As System.EventArgs) Handles TXTValorA.LostFocus
        TXTParametroLostFocus(sender, 0.00000000000000001)
    End Sub

    Private Sub TXTValorB_LostFocus(sender As Object, e As System.EventArgs) Handles TXTValorB.LostFocus
        TXTParametroLostFocus(sender, 0.00000000000000001)
    End Sub

    ''' <summary>
    ''' KeyDown does not validate directly. It only records the box and minimum and restarts the
    ''' timer, which later runs the focus-loss logic.
    ''' </summary>
    Private Sub TXTValorM1_KeyDown(sender As Object, e As System.EventArgs) Handles TXTValorM1.KeyDown
        AuxTXTParametroLostFocus(sender, 0)
    End Sub

    Private Sub TXTValorM2_KeyDown(sender As Object, e As System.EventArgs) Handles TXTValorM2.KeyDown
        AuxTXTParametroLostFocus(sender, 0)
    End Sub

    Private Sub TXTValorN1_KeyDown(sender As Object, e As System.EventArgs) Handles TXTValorN1.KeyDown
        AuxTXTParametroLostFocus(sender, 0)
    End Sub

    Private Sub TXTValorN2_KeyDown(sender As Object, e As System.EventArgs) Handles TXTValorN2.KeyDown
        AuxTXTParametroLostFocus(sender, 0)
    End Sub

    Private Sub TXTValorN3_KeyDown(sender As Object, e As System.EventArgs) Handles TXTValorN3.KeyDown
        AuxTXTParametroLostFocus(sender, 0)
    End Sub

    Private Sub TXTValorA_KeyDown(sender As Object, e As System.EventArgs) Handles TXTValorA.KeyDown
        AuxTXTParametroLostFocus(sender, 0.00000000000000001)
    End Sub

    Private Sub TXTValorB_KeyDown(sender As Object, e As System.EventArgs) Handles TXTValorB.KeyDown
        AuxTXTParametroLostFocus(sender, 0.00000000000000001)
    End Sub

    'Esta subrutina se usa para llamar a "TXTParametroLostFocus" con retardo
    'evitando que se cuelgue al entrar en un evento LostFocus dentro de otro 
    'KeyDown. Esta función interna se debe usar solo desde KeyDown
    Private auxSender As Object
    Private auxMinimo As Double
    ''' <summary>
    ''' Every key press restarts the timer, so typing continuously postpones validation. Only the
    ''' last box and minimum recorded are applied when the timer fires.
    ''' </summary>
    Private Sub AuxTXTParametroLostFocus(ByVal sender As Object, ByVal Minimo As Double)
        auxSender = sender
        auxMinimo = Minimo
        TemporizadorParametrosPendientes.Stop()
        TemporizadorParametrosPendientes.Start()
    End Sub

    ''' <summary>
    ''' A pending text box takes priority. Otherwise the tick comes from a scroll bar and just
    ''' redraws. The timer is not stopped here, so it keeps ticking, but later ticks redraw only if
    ''' the signature has changed.
    ''' </summary>
    Private Sub TemporizadorParametrosPendientes_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TemporizadorParametrosPendientes.Tick
        If Not IsNothing(auxSender) Then
            TXTParametroLostFocus(auxSender, auxMinimo)
            auxSender = Nothing
        Else
            DibujaSuperFormula()
        End If
        ' After any tick the interval returns to 3 s. Typing-triggered restarts then wait 3 s,
        ' while scroll bars set 500 ms themselves before starting.
        TemporizadorParametrosPendientes.Interval = 3000
    End Sub

    Private Sub HSBEscalaForma_ValueChanged(sender As Object, e As System.EventArgs) Handles HSBEscalaForma.ValueChanged
        Formula.Escala = HSBEscalaForma.Value / 100.0R
        ' Whole scales show with no decimals ("x2"). Others use two decimals, so position 150
        ' shows as "x1.5" formatted to 2 places.
        If CInt(Formula.Escala) - Formula.Escala = 0 Then
            LBLValorEscalaForma.Text = "x" & CInt(Formula.Escala).ToString
        Else
            LBLValorEscalaForma.Text = "x" & FormateaNumero(Formula.Escala, CByte(PosicionadorEscala.ToString.Length - 1), True)
        End If
        ' The label is right-aligned with TXTValorB's right edge, so its width change does not
        ' shift that edge.
        LBLValorEscalaForma.Left = TXTValorB.Left + TXTValorB.Width - LBLValorEscalaForma.Width
        TemporizadorParametrosPendientes.Stop()
        ' Scroll bar changes redraw after 500 ms of quiet, which avoids re-rendering on every step
        ' of a drag.
        TemporizadorParametrosPendientes.Interval = 500
        TemporizadorParametrosPendientes.Start()
    End Sub

    Private Sub HSBFormaAnular_ValueChanged(sender As Object, e As System.EventArgs) Handles HSBFormaAnular.ValueChanged
        ' The position is a percentage in hundredths, inverted. Position 7500 gives (100 - 75) /
        ' 100 = Anular 0.25, and position 0 gives Anular 1.
        Formula.Anular = (100 - HSBFormaAnular.Value / 100.0R) / 100
        If CInt(Formula.Anular) - Formula.Anular = 0 Then
            ' The label shows position / 100 as a percent, which is 100 - Anular × 100. Anular
            ' 0.25 is therefore shown as 75 %.
            LBLValorFormaAnular.Text = CInt(HSBFormaAnular.Value / 100.0R).ToString & " %"
        Else
            LBLValorFormaAnular.Text = FormateaNumero(HSBFormaAnular.Value / 100.0R, 2, False) & " %"
        End If
        LBLValorFormaAnular.Left = TXTValorB.Left + TXTValorB.Width - LBLValorFormaAnular.Width
        TemporizadorParametrosPendientes.Stop()
        TemporizadorParametrosPendientes.Interval = 500
        TemporizadorParametrosPendientes.Start()
    End Sub

#End Region

#Region "SuperFormula Portable"

    ''' <summary>
    ''' Saves the current shape as a portable superformula file and imports it. The name is
    ''' sanitised and upper-cased, and a 64×64 thumbnail is cut from the rendered bitmap. The
    ''' serialized record is encrypted to Base64, made URL-style and given a hash, then written as
    ''' NAME.F2S in the temporary superformula folder.
    ''' </summary>
    Private Sub BTNGuardar_Click(sender As System.Object, e As System.EventArgs) Handles BTNGuardar.Click
        TXTNombre.Text = Trim(SustituyeCaracteresNoValidosRuta(TXTNombre.Text, "_"c))
        Dim B64Foto As String
        Dim BMPAUX As Bitmap
        If CHKInterior.Checked Then
            ' The thumbnail comes from the bitmap currently displayed, so it matches what the
            ' preview shows.
            BMPAUX = CType(MBInterior.Clone, Bitmap)
        Else
            BMPAUX = CType(MBSuperFormula.Clone, Bitmap)
        End If
        ' Empty borders are trimmed before the image is fitted into 64×64 on a transparent
        ' background. The small shape then fills the thumbnail.
        B64Foto = Imagenes.DameB64Imagen(Imagenes.DameImagenEncajada(Imagenes.RecortaBordesImagen(BMPAUX), New Size(64, 64), Color.Transparent), False, FFExplorer.Enumeraciones.TamañosDeMiniatura.x24)
        Dim SFEstructuraNueva As New SuperFormulaPortable() With {.Nombre = TXTNombre.Text.ToUpper, .Parametros = Formula, .MiniaturaB64 = B64Foto}
        Dim CadenaSerializada As String = Serializador.SerializaSuperFormula(SFEstructuraNueva)
        'Codificamos la cadena serializada.
        Dim CadenaSFCodificada As String
        CadenaSFCodificada = Criptografia.Cifrado(True, CadenaSerializada, Nothing, Nothing, Criptografia.Codificacion.B64)
        'Si la codificación ha dado un error salimos de la función
        If CadenaSFCodificada = "error" Then Exit Sub
        'Si se ha realizado la codificación, cambiamos los + y / por - y _. Los = está bien.
        CadenaSFCodificada = Criptografia.CambiaTerminacionB64(CadenaSFCodificada, True)
        'Concatenamos hash de seguridad
        CadenaSFCodificada &= Criptografia.ObtieneHashDeCadena(CadenaSFCodificada, Criptografia.Codificacion.B64)
        'Escribimos la cadena codificada en un archivo de texto
        Dim DIRProfiles As New System.IO.DirectoryInfo(Rutas.CarpetaTemporalSuperFormulasFF)
        If Not DIRProfiles.Exists Then DIRProfiles.Create()
        ' The path uses the upper-cased name, so saving again under the same name replaces the
        ' earlier file.
        Dim RutaCompletaArch As String = Rutas.CarpetaTemporalSuperFormulasFF & "\" & SFEstructuraNueva.Nombre & ".F2S"
        Using fArchTXT As New System.IO.StreamWriter(RutaCompletaArch)
            fArchTXT.WriteLine(CadenaSFCodificada)
            fArchTXT.Flush() : fArchTXT.Close()
        End Using
        ' The written file is handed to the import routine together with its bare file name.
        FRMArchivo.ImportarSuperFormulas({RutaCompletaArch}, System.IO.Path.GetFileName(RutaCompletaArch))
    End Sub

#End Region

#Region "Dibujo tipo de Limites de la Superformula  "

    ''' <summary>
    ''' Builds the limits view in MBEscala from the current render. The whole image is drawn under a
    ''' white veil with alpha 160, and a dashed green frame marks the central half. The central half
    ''' is then redrawn without the veil. For a 200×200 preview the clear area is (50,50) with size
    ''' 100×100, roughly the -1..1 square of function space, and the frame is (49,49) with size
    ''' 102×102 so its dashes sit just outside.
    ''' </summary>
    Private Sub MuestraLimites()
        'Imagen sobre la que se muestran los limites
        Dim AuxSF As Bitmap
        If CHKInterior.Checked Then
            AuxSF = MBInterior
        Else
            AuxSF = MBSuperFormula
        End If
        'Reseteamos el grafico
        GRMBEscala.ResetClip()
        GRMBEscala.Clear(Color.Transparent)
        'Dibujamos
        GRMBEscala.DrawImage(AuxSF, New Rectangle(New Point(0, 0), AuxSF.Size))
        'Fondo semitransparente
        Using BrochaFondo As New SolidBrush(Color.FromArgb(160, 255, 255, 255))
            GRMBEscala.FillRectangle(BrochaFondo, New Rectangle(New Point(0, 0), AuxSF.Size))
        End Using
        'Dibujamos las referencias de los limites
        Dim Area As New Rectangle(New Point(CInt(AuxSF.Width / 2.0R - AuxSF.Width / 4.0R - 1), CInt(AuxSF.Height / 2.0R - AuxSF.Height / 4.0R - 1)), New Size(CInt((AuxSF.Width / 2.0R) + 2.0R), CInt((AuxSF.Height / 2.0R) + 2.0R)))
        GRMBEscala.DrawRectangle(LapizVerdeDiscontinuo, Area)
        'Zona central
        Dim AreaCentral As New Rectangle(New Point(CInt(AuxSF.Width / 2.0R - AuxSF.Width / 4.0R), CInt(AuxSF.Height / 2.0R - AuxSF.Height / 4.0R)), New Size(CInt(AuxSF.Width / 2.0R), CInt(AuxSF.Height / 2.0R)))
        Dim GPCentral As New Drawing2D.GraphicsPath()
        GPCentral.AddRectangle(AreaCentral)
        'Limitamos el dibujo a la zona central
        Dim RegionCentral As New Region(GPCentral)
        ' After clipping to the central rectangle, Clear and DrawImage affect only that area. The
        ' veil is removed there and the original pixels are restored.
        GRMBEscala.SetClip(RegionCentral, Drawing2D.CombineMode.Replace)
        'Dibujamos la imagen original (sin fondo blanco semitransparente)
        GRMBEscala.Clear(Color.Transparent)
        GRMBEscala.DrawImage(AuxSF, New Rectangle(New Point(0, 0), AuxSF.Size))
        RegionCentral.Dispose() : GPCentral.Dispose()
        'Mostramos la imagen
        PBVistaPrevia.Image = MBEscala
    End Sub

    ''' <summary>
    ''' Toggling limits only switches which existing bitmap is shown and never re-renders.
    ''' </summary>
    Private Sub CHKMostrarLimites_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHKMostrarLimites.CheckedChanged
        If CHKMostrarLimites.Checked Then
            MuestraLimites()
        Else
            If CHKInterior.Checked Then
                PBVistaPrevia.Image = MBInterior
            Else
                PBVistaPrevia.Image = MBSuperFormula
            End If
        End If
    End Sub

    Private Sub CHKInterior_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHKInterior.CheckedChanged
        TemporizadorParametrosPendientes.Stop()
        ' Clearing the stored signature forces DibujaSuperFormula to render again even though the
        ' parameters are unchanged. The interior option is not part of the signature.
        Datos = Nothing
        DibujaSuperFormula()
    End Sub

    Private Sub TXTNombre_TextChanged(sender As Object, e As EventArgs) Handles TXTNombre.TextChanged
        ' Names are cut to 64 characters while keeping the caret where it was.
        If TXTNombre.Text.Length > 64 Then
            Dim CPos As Integer = TXTNombre.SelectionStart
            TXTNombre.Text = Microsoft.VisualBasic.Left(TXTNombre.Text, 64)
            TXTNombre.SelectionStart = CPos
        End If
        ' Saving is allowed only if something remains after sanitising and trimming, so a name of
        ' only spaces keeps the button disabled.
        BTNGuardar.Enabled = Trim(SustituyeCaracteresNoValidosRuta(TXTNombre.Text, "_"c)).Length > 0
    End Sub

    Private Sub TXTNombre_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTNombre.KeyPress
        ' Characters that are invalid in paths are blocked while typing. BTNGuardar still
        ' sanitises the name again on save.
        For Each Caracter As Char In CaracteresNoValidosRuta
            If e.KeyChar = Caracter Then e.Handled = True : Exit Sub
        Next
    End Sub

    Private Sub PInfo_Click(sender As Object, e As EventArgs) Handles PInfoSuperFormula.Click
        ' A new information dialog is built only when the previous one is not visible. Otherwise
        ' the open one is brought to the front.
        If Not Mensaje01.Visible Then
            Mensaje01 = New DLGInformacionEnlace(Recursos.GetString("FRMSuperFormula_Mensaje01_Titulo", CIRecursos), Recursos.GetString("FRMSuperFormula_Mensaje01_Texto", CIRecursos),
                                            Nothing, Nothing, Drawing.SystemIcons.Information, False)
        Else
            Mensaje01.Activate()
        End If
    End Sub

    Private Sub BTNResetearValores_Click(sender As Object, e As EventArgs) Handles BTNResetearValores.Click
        ' Restores the default parameters and reloads every control with an empty name, which
        ' renders immediately.
        Formula = Trampa.SFPortableDef.Parametros
        CargarSuperFormula()
    End Sub

    Private Sub PBVistaPrevia_DoubleClick(sender As Object, e As EventArgs) Handles PBVistaPrevia.DoubleClick
        DLGSelector.TipoElemento = Enumeraciones.TipoElementosSelector.SUPERFORMULA
        Cursor = Cursors.WaitCursor
        ' The selector opens modally for superformula items, with a wait cursor shown while it
        ' opens and runs.
        DLGSelector.ShowDialog()
        Cursor = Cursors.Default
    End Sub

#End Region

End Class
