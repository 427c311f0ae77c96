' Turns scrollbar positions into signed label texts for a set of increment controls, and for the
' zoom scrollbar it also draws a preview frame over a copy of the active canvas. Most handlers
' divide the raw scrollbar value by one of the divisors PosicionadorTrampa, PosicionadorComunes or
' PosicionadorResto. Whole results are printed as integers, and other results go through
' Comun.FormateaNumero with TBDecimal.Maximum decimals. The zoom handler shares state with the
' active child form through Comun.MainFormInstance.FRMActivo: it reads MBLienzo, replaces
' MBOperaciones and GRMBOperaciones, and points PBLienzo at the new overlay. Two helpers derive a
' horizontal and a vertical trap radius from the radius of the first trap and an aspect ratio.
Partial Friend Class FRMTareas
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the horizontal half-axis of the trap. Whatever NumeroDeTrampa is, the radius is
    ''' always read from Trampas(0); the parameter only selects the case. For the PATRON case, a
    ''' ratio below 1 shrinks this axis: radius 2 with ratio 0.5 gives 1. Every other case returns
    ''' the radius unchanged.
    ''' </summary>
    Private Function DameRadioHorizontalDeTrampa(ByVal NumeroDeTrampa As Byte, ByVal RelacionDeAspecto As Double) As Double
        Select Case NumeroDeTrampa
            Case Enumeraciones.AlgoritmoTrampaOrbital.PATRON
                ' A ratio of 1 or more means the width is at least the height, so the horizontal
                ' axis keeps the full radius and DameRadioVerticalDeTrampa shortens the other one.
                If RelacionDeAspecto >= 1 Then
                    Return Comun.MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Radio
                Else
                    Return Comun.MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Radio * RelacionDeAspecto
                End If
            Case Else
                Return Comun.MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Radio
        End Select
    End Function

    ''' <summary>
    ''' Returns the vertical half-axis, the counterpart of DameRadioHorizontalDeTrampa, so the
    ''' longer side always keeps the full radius. For example, radius 2 with ratio 2 gives 1 here
    ''' and 2 horizontally. The division only runs when the ratio is at least 1, so a zero ratio
    ''' never divides by zero.
    ''' </summary>
    Private Function DameRadioVerticalDeTrampa(ByVal NumeroDeTrampa As Byte, ByVal RelacionDeAspecto As Double) As Double
        Select Case NumeroDeTrampa
            Case Enumeraciones.AlgoritmoTrampaOrbital.PATRON
                If RelacionDeAspecto >= 1 Then
                    Return Comun.MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Radio / RelacionDeAspecto
                Else
                    Return Comun.MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Radio
                End If
            Case Else
                ' Outside PATRON the horizontal helper returns the plain radius, so both axes come
                ' out equal.
                Return DameRadioHorizontalDeTrampa(NumeroDeTrampa, RelacionDeAspecto)
        End Select
    End Function

    ''' <summary>
    ''' Builds the label from a localized caption, an explicit sign and the magnitude of Value /
    ''' PosicionadorTrampa, a floating-point division. CInt(x) - x = 0 holds only when the quotient
    ''' is whole, so whole quotients print without decimals. For example, if the divisor were 100, a
    ''' Value of 300 prints "+3" and a Value of 250 goes to FormateaNumero as 2.5. Zero falls in the
    ''' first branch and shows "+0". A value outside Minimum..Maximum leaves the label text
    ''' unchanged.
    ''' </summary>
    Private Sub HSBIncrementoTX_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HSBIncrementoTX.ValueChanged
        If HSBIncrementoTX.Value >= 0 And HSBIncrementoTX.Value <= HSBIncrementoTX.Maximum Then
            LBLIncrementoTX.Text = Comun.Recursos.GetString("FRMTareas_DesplazamientoTX", Comun.CIRecursos) & ": " & "+" & If(CInt(HSBIncrementoTX.Value / PosicionadorTrampa) - (HSBIncrementoTX.Value / PosicionadorTrampa) = 0, CInt(HSBIncrementoTX.Value / PosicionadorTrampa).ToString, Comun.FormateaNumero(HSBIncrementoTX.Value / PosicionadorTrampa, TBDecimal.Maximum, False))
        ElseIf HSBIncrementoTX.Value < 0 And HSBIncrementoTX.Value >= HSBIncrementoTX.Minimum Then
            ' The sign is written by hand and Math.Abs supplies the magnitude, so a Value of -300
            ' with a divisor of 100 prints "-3" and not "--3".
            LBLIncrementoTX.Text = Comun.Recursos.GetString("FRMTareas_DesplazamientoTX", Comun.CIRecursos) & ": " & "-" & If(CInt(HSBIncrementoTX.Value / PosicionadorTrampa) - (HSBIncrementoTX.Value / PosicionadorTrampa) = 0, CInt(Math.Abs(HSBIncrementoTX.Value / PosicionadorTrampa)).ToString, Comun.FormateaNumero(Math.Abs(HSBIncrementoTX.Value / PosicionadorTrampa), TBDecimal.Maximum, False))
        End If
    End Sub

    ''' <summary>
    ''' Vertical counterpart of HSBIncrementoTX_ValueChanged, with the same divisor and rules but
    ''' its own resource key for the caption.
    ''' </summary>
    Private Sub HSBIncrementoTY_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HSBIncrementoTY.ValueChanged
        If HSBIncrementoTY.Value >= 0 And HSBIncrementoTY.Value <= HSBIncrementoTY.Maximum Then
            LBLIncrementoTY.Text = Comun.Recursos.GetString("FRMTareas_DesplazamientoTY", Comun.CIRecursos) & ": " & "+" & If(CInt(HSBIncrementoTY.Value / PosicionadorTrampa) - (HSBIncrementoTY.Value / PosicionadorTrampa) = 0, CInt(HSBIncrementoTY.Value / PosicionadorTrampa).ToString, Comun.FormateaNumero(HSBIncrementoTY.Value / PosicionadorTrampa, TBDecimal.Maximum, False))
        ElseIf HSBIncrementoTY.Value < 0 And HSBIncrementoTY.Value >= HSBIncrementoTY.Minimum Then
            LBLIncrementoTY.Text = Comun.Recursos.GetString("FRMTareas_DesplazamientoTY", Comun.CIRecursos) & ": " & "-" & If(CInt(HSBIncrementoTY.Value / PosicionadorTrampa) - (HSBIncrementoTY.Value / PosicionadorTrampa) = 0, CInt(Math.Abs(HSBIncrementoTY.Value / PosicionadorTrampa)).ToString, Comun.FormateaNumero(Math.Abs(HSBIncrementoTY.Value / PosicionadorTrampa), TBDecimal.Maximum, False))
        End If
    End Sub

    ''' <summary>
    ''' Same formatting as the trap offsets, but scaled by PosicionadorComunes and followed by a
    ''' degree sign.
    ''' </summary>
    Private Sub HSBIncrementarRotacion_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HSBIncrementarRotacion.ValueChanged
        If HSBIncrementarRotacion.Value >= 0 And HSBIncrementarRotacion.Value <= HSBIncrementarRotacion.Maximum Then
            LBLIncrementarRotacion.Text = Comun.Recursos.GetString("FRMTareas_Rotar", Comun.CIRecursos) & ": " & "+" & If(CInt(HSBIncrementarRotacion.Value / PosicionadorComunes) - (HSBIncrementarRotacion.Value / PosicionadorComunes) = 0, CInt(HSBIncrementarRotacion.Value / PosicionadorComunes).ToString, Comun.FormateaNumero(HSBIncrementarRotacion.Value / PosicionadorComunes, TBDecimal.Maximum, False)) & " º"
        ElseIf HSBIncrementarRotacion.Value < 0 And HSBIncrementarRotacion.Value >= HSBIncrementarRotacion.Minimum Then
            LBLIncrementarRotacion.Text = Comun.Recursos.GetString("FRMTareas_Rotar", Comun.CIRecursos) & ": " & "-" & If(CInt(HSBIncrementarRotacion.Value / PosicionadorComunes) - (HSBIncrementarRotacion.Value / PosicionadorComunes) = 0, CInt(Math.Abs(HSBIncrementarRotacion.Value / PosicionadorComunes)).ToString, Comun.FormateaNumero(Math.Abs(HSBIncrementarRotacion.Value / PosicionadorComunes), TBDecimal.Maximum, False)) & " º"
        End If
    End Sub

    ''' <summary>
    ''' The iteration count is shown unscaled as a plain integer with a sign prefix, formatted for
    ''' the current culture. There is no range check, so every value updates the label.
    ''' </summary>
    Private Sub HSBIterar_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HSBIterar.ValueChanged
        If HSBIterar.Value >= 0 Then
            LBLIterar.Text = Comun.Recursos.GetString("FRMTareas_Iterar", Comun.CIRecursos) & ": " & "+" & HSBIterar.Value.ToString(System.Globalization.CultureInfo.CurrentCulture)
        ElseIf HSBIterar.Value < 0 Then
            LBLIterar.Text = Comun.Recursos.GetString("FRMTareas_Iterar", Comun.CIRecursos) & ": " & "-" & Math.Abs(HSBIterar.Value).ToString(System.Globalization.CultureInfo.CurrentCulture)
        End If
    End Sub

    ''' <summary>
    ''' Same sign handling as HSBIterar_ValueChanged, but the caption is a fixed literal and not
    ''' read from Comun.Recursos.
    ''' </summary>
    Private Sub HSBIncrementoJuliter_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HSBIncrementoJuliter.ValueChanged
        If HSBIncrementoJuliter.Value >= 0 Then
            LBLIncrementoJuliter.Text = "Inc. Iter: " & "+" & HSBIncrementoJuliter.Value.ToString(System.Globalization.CultureInfo.CurrentCulture)
        ElseIf HSBIncrementoJuliter.Value < 0 Then
            LBLIncrementoJuliter.Text = "Inc. Iter: " & "-" & Math.Abs(HSBIncrementoJuliter.Value).ToString(System.Globalization.CultureInfo.CurrentCulture)
        End If
    End Sub

    ''' <summary>
    ''' The palette shift is also shown unscaled, with its caption taken from the resources.
    ''' </summary>
    Private Sub HSBDesplazarPaleta_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HSBDesplazarPaleta.ValueChanged
        If HSBDesplazarPaleta.Value >= 0 Then
            LBLDesplazarPaleta.Text = Comun.Recursos.GetString("FRMTareas_DesplazamientoP", Comun.CIRecursos) & ": " & "+" & HSBDesplazarPaleta.Value.ToString(System.Globalization.CultureInfo.CurrentCulture)
        ElseIf HSBDesplazarPaleta.Value < 0 Then
            LBLDesplazarPaleta.Text = Comun.Recursos.GetString("FRMTareas_DesplazamientoP", Comun.CIRecursos) & ": " & "-" & Math.Abs(HSBDesplazarPaleta.Value).ToString(System.Globalization.CultureInfo.CurrentCulture)
        End If
    End Sub

    ''' <summary>
    ''' Updates the zoom percentage and draws a frame showing how much of the canvas the zoom step
    ''' keeps. The size check avoids division by zero, both in the aspect ratio and in the
    ''' percentage. If the canvas has no area, nothing is updated.
    ''' </summary>
    Private Sub HSBZoom_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HSBZoom.ValueChanged
        If Comun.MainFormInstance.FRMActivo.MBLienzo.Width <> 0 And Comun.MainFormInstance.FRMActivo.MBLienzo.Height <> 0 Then
            ' These four points make a small cross with 2-pixel arms at the canvas centre. It is
            ' drawn in place of the frame once the frame would be 2 pixels wide or less.
            Dim PTOLienzoCentroX1 As New Point(CInt(Comun.MainFormInstance.FRMActivo.MBLienzo.Width / 2 - 2), CInt(Comun.MainFormInstance.FRMActivo.MBLienzo.Height / 2))
            Dim PTOLienzoCentroX2 As New Point(CInt(Comun.MainFormInstance.FRMActivo.MBLienzo.Width / 2 + 2), CInt(Comun.MainFormInstance.FRMActivo.MBLienzo.Height / 2))
            Dim PTOLienzoCentroY1 As New Point(CInt(Comun.MainFormInstance.FRMActivo.MBLienzo.Width / 2), CInt(Comun.MainFormInstance.FRMActivo.MBLienzo.Height / 2 - 2))
            Dim PTOLienzoCentroY2 As New Point(CInt(Comun.MainFormInstance.FRMActivo.MBLienzo.Width / 2), CInt(Comun.MainFormInstance.FRMActivo.MBLienzo.Height / 2 + 2))
            Dim ValorActual As Int32 = HSBZoom.Value
            ' Width / height ratio. It scales the vertical shrink so the frame keeps the canvas
            ' proportions.
            Dim Relacion As Double = Comun.MainFormInstance.FRMActivo.MBLienzo.Width / Comun.MainFormInstance.FRMActivo.MBLienzo.Height
            Dim RectSel As New Rectangle
            ' The width shrinks by |Value|, rounded up to an odd number, which keeps canvas width
            ' - 1 - frame width even so the frame centres exactly. For example, width 400 and
            ' Value 50 subtract 51, giving width 349 and X = (399 - 349) / 2 = 25. At Value 0, 1
            ' is subtracted, so the frame spans pixels 0 to 399.
            RectSel.Width = Comun.MainFormInstance.FRMActivo.MBLienzo.Width - If(Math.Abs(ValorActual) Mod 2 = 0, Math.Abs(ValorActual) + 1, Math.Abs(ValorActual))
            RectSel.X = CInt((Comun.MainFormInstance.FRMActivo.MBLienzo.Width - 1 - RectSel.Width) / 2)
            ' The same odd-shrink rule is applied to |Value| / Relacion, which is a Double. It
            ' only counts as even when it is an exact even number. For example, 400×200 with Value
            ' 50 gives a shrink of 25, height 175 and Y = CInt(24 / 2) = 12.
            RectSel.Height = CInt(Comun.MainFormInstance.FRMActivo.MBLienzo.Height - If(Math.Abs(ValorActual / Relacion) Mod 2 = 0, Math.Abs(ValorActual / Relacion) + 1, Math.Abs(ValorActual / Relacion)))
            RectSel.Y = CInt((Comun.MainFormInstance.FRMActivo.MBLienzo.Height - 1 - RectSel.Height) / 2)

            ' The previous overlay is kept so it can be disposed only after PBLienzo points at the
            ' new one. Its Graphics is released first because a new one is created below.
            Dim Anterior As Image = Comun.MainFormInstance.FRMActivo.MBOperaciones
            Comun.MainFormInstance.FRMActivo.GRMBOperaciones?.Dispose()
            If ValorActual >= 0 Then
                ' The percentage is Value * 100 / canvas width. For example, Value 40 on a
                ' 400-pixel canvas shows "+10 %", while Value 30 gives 7.5, which is formatted
                ' with 2 decimals.
                LBLZoom.Text = "Zoom: " & "+" & If(CInt(HSBZoom.Value * 100 / Comun.MainFormInstance.FRMActivo.MBLienzo.Width) - (HSBZoom.Value * 100 / Comun.MainFormInstance.FRMActivo.MBLienzo.Width) = 0, CInt(HSBZoom.Value * 100 / Comun.MainFormInstance.FRMActivo.MBLienzo.Width).ToString, Comun.FormateaNumero(HSBZoom.Value * 100 / Comun.MainFormInstance.FRMActivo.MBLienzo.Width, 2, False)) & " %"
                Dim LapizVerdeRect As New Pen(Color.Green) With {.DashStyle = Drawing2D.DashStyle.Dash}
                ' Each change starts from a fresh copy of the canvas, so frames from earlier
                ' positions never pile up.
                Comun.MainFormInstance.FRMActivo.MBOperaciones = New Bitmap(Comun.MainFormInstance.FRMActivo.MBLienzo)
                Comun.MainFormInstance.FRMActivo.GRMBOperaciones = Graphics.FromImage(Comun.MainFormInstance.FRMActivo.MBOperaciones)
                ' At exactly zero the copy is shown with no frame.
                If HSBZoom.Value > 0 Then
                    If RectSel.Width > 2 Then
                        ' A solid white rectangle is drawn under the green dashed one, so the gaps
                        ' between dashes show white and not the picture.
                        Comun.MainFormInstance.FRMActivo.GRMBOperaciones.DrawRectangle(Pens.White, RectSel)
                        Comun.MainFormInstance.FRMActivo.GRMBOperaciones.DrawRectangle(LapizVerdeRect, RectSel)
                    Else
                        Comun.MainFormInstance.FRMActivo.GRMBOperaciones.DrawLine(Pens.LimeGreen, PTOLienzoCentroX1, PTOLienzoCentroX2)
                        Comun.MainFormInstance.FRMActivo.GRMBOperaciones.DrawLine(Pens.LimeGreen, PTOLienzoCentroY1, PTOLienzoCentroY2)
                    End If
                End If
                LapizVerdeRect.Dispose()
                Comun.MainFormInstance.FRMActivo.PBLienzo.Image = Comun.MainFormInstance.FRMActivo.MBOperaciones
            ElseIf ValorActual < 0 Then
                ' Negative values take the same percentage formula, with the sign added by hand
                ' and the magnitude from Math.Abs.
                LBLZoom.Text = "Zoom: " & "-" & If(CInt(HSBZoom.Value * 100 / Comun.MainFormInstance.FRMActivo.MBLienzo.Width) - (HSBZoom.Value * 100 / Comun.MainFormInstance.FRMActivo.MBLienzo.Width) = 0, Math.Abs(CInt(HSBZoom.Value * 100 / Comun.MainFormInstance.FRMActivo.MBLienzo.Width)).ToString, Comun.FormateaNumero(Math.Abs(HSBZoom.Value * 100 / Comun.MainFormInstance.FRMActivo.MBLienzo.Width), 2, False)) & " %"
                Dim LapizRojoRect As New Pen(Color.Red) With {.DashStyle = Drawing2D.DashStyle.Dash}
                Comun.MainFormInstance.FRMActivo.MBOperaciones = New Bitmap(Comun.MainFormInstance.FRMActivo.MBLienzo)
                Comun.MainFormInstance.FRMActivo.GRMBOperaciones = Graphics.FromImage(Comun.MainFormInstance.FRMActivo.MBOperaciones)
                ' No zero check is needed here because this branch only runs for negative values.
                ' When the frame collapses, only the horizontal bar of the cross is drawn.
                If RectSel.Width > 2 Then
                    Comun.MainFormInstance.FRMActivo.GRMBOperaciones.DrawRectangle(Pens.White, RectSel)
                    Comun.MainFormInstance.FRMActivo.GRMBOperaciones.DrawRectangle(LapizRojoRect, RectSel)
                Else
                    Comun.MainFormInstance.FRMActivo.GRMBOperaciones.DrawLine(Pens.Red, PTOLienzoCentroX1, PTOLienzoCentroX2)
                End If
                LapizRojoRect.Dispose()
                Comun.MainFormInstance.FRMActivo.PBLienzo.Image = Comun.MainFormInstance.FRMActivo.MBOperaciones
            End If
            ' MBOperaciones may be the canvas bitmap itself, and disposing it would destroy the
            ' canvas, so in that case it is not disposed.
            If Anterior IsNot Nothing AndAlso Anterior IsNot Comun.MainFormInstance.FRMActivo.MBLienzo Then Anterior.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Exponent increment: the value is scaled by PosicionadorComunes and shown with the fixed
    ''' caption "E: ", using the same integer-or-decimal rule as the other scaled labels.
    ''' </summary>
    Private Sub HSBIncrementoExponente_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HSBIncrementoExponente.ValueChanged
        If HSBIncrementoExponente.Value >= 0 And HSBIncrementoExponente.Value <= HSBIncrementoExponente.Maximum Then
            LBLIncrementoExponente.Text = "E: " & "+" & If(CInt(HSBIncrementoExponente.Value / PosicionadorComunes) - (HSBIncrementoExponente.Value / PosicionadorComunes) = 0, CInt(HSBIncrementoExponente.Value / PosicionadorComunes).ToString, Comun.FormateaNumero(HSBIncrementoExponente.Value / PosicionadorComunes, TBDecimal.Maximum, False))
        ElseIf HSBIncrementoExponente.Value < 0 And HSBIncrementoExponente.Value >= HSBIncrementoExponente.Minimum Then
            LBLIncrementoExponente.Text = "E: " & "-" & If(CInt(HSBIncrementoExponente.Value / PosicionadorComunes) - (HSBIncrementoExponente.Value / PosicionadorComunes) = 0, CInt(Math.Abs(HSBIncrementoExponente.Value / PosicionadorComunes)).ToString, Comun.FormateaNumero(Math.Abs(HSBIncrementoExponente.Value / PosicionadorComunes), TBDecimal.Maximum, False))
        End If
    End Sub

    ''' <summary>
    ''' Scaled by PosicionadorResto, like the handlers that follow. If that divisor were 1000, a
    ''' Value of -1500 would give "-" followed by FormateaNumero(1.5, ...), and a Value of 2000
    ''' would give "+2".
    ''' </summary>
    Private Sub HSBIncrementoIZ_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HSBIncrementoIZ.ValueChanged
        If HSBIncrementoIZ.Value >= 0 And HSBIncrementoIZ.Value <= HSBIncrementoIZ.Maximum Then
            LBLIncrementoIZ.Text = "Inc. I: " & "+" & If(CInt(HSBIncrementoIZ.Value / PosicionadorResto) - (HSBIncrementoIZ.Value / PosicionadorResto) = 0, CInt(HSBIncrementoIZ.Value / PosicionadorResto).ToString, Comun.FormateaNumero(HSBIncrementoIZ.Value / PosicionadorResto, TBDecimal.Maximum, False))
        ElseIf HSBIncrementoIZ.Value < 0 And HSBIncrementoIZ.Value >= HSBIncrementoIZ.Minimum Then
            LBLIncrementoIZ.Text = "Inc. I: " & "-" & If(CInt(HSBIncrementoIZ.Value / PosicionadorResto) - (HSBIncrementoIZ.Value / PosicionadorResto) = 0, CInt(Math.Abs(HSBIncrementoIZ.Value / PosicionadorResto)).ToString, Comun.FormateaNumero(Math.Abs(HSBIncrementoIZ.Value / PosicionadorResto), TBDecimal.Maximum, False))
        End If
    End Sub

    ''' <summary>
    ''' Real-part counterpart of HSBIncrementoIZ_ValueChanged, with the same divisor and range
    ''' checks and the fixed caption "Inc. R: ".
    ''' </summary>
    Private Sub HSBIncrementoRZ_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HSBIncrementoRZ.ValueChanged
        If HSBIncrementoRZ.Value >= 0 And HSBIncrementoRZ.Value <= HSBIncrementoRZ.Maximum Then
            LBLIncrementoRZ.Text = "Inc. R: " & "+" & If(CInt(HSBIncrementoRZ.Value / PosicionadorResto) - (HSBIncrementoRZ.Value / PosicionadorResto) = 0, CInt(HSBIncrementoRZ.Value / PosicionadorResto).ToString, Comun.FormateaNumero(HSBIncrementoRZ.Value / PosicionadorResto, TBDecimal.Maximum, False))
        ElseIf HSBIncrementoRZ.Value < 0 And HSBIncrementoRZ.Value >= HSBIncrementoRZ.Minimum Then
            LBLIncrementoRZ.Text = "Inc. R: " & "-" & If(CInt(HSBIncrementoRZ.Value / PosicionadorResto) - (HSBIncrementoRZ.Value / PosicionadorResto) = 0, CInt(Math.Abs(HSBIncrementoRZ.Value / PosicionadorResto)).ToString, Comun.FormateaNumero(Math.Abs(HSBIncrementoRZ.Value / PosicionadorResto), TBDecimal.Maximum, False))
        End If
    End Sub

    ''' <summary>
    ''' Y increment, scaled by PosicionadorResto. Values outside Minimum..Maximum leave the label
    ''' text unchanged.
    ''' </summary>
    Private Sub HSBIncrementoY_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HSBIncrementoY.ValueChanged
        If HSBIncrementoY.Value >= 0 And HSBIncrementoY.Value <= HSBIncrementoY.Maximum Then
            LBLIncrementoY.Text = "Inc. Y: " & "+" & If(CInt(HSBIncrementoY.Value / PosicionadorResto) - (HSBIncrementoY.Value / PosicionadorResto) = 0, CInt(HSBIncrementoY.Value / PosicionadorResto).ToString, Comun.FormateaNumero(HSBIncrementoY.Value / PosicionadorResto, TBDecimal.Maximum, False))
        ElseIf HSBIncrementoY.Value < 0 And HSBIncrementoY.Value >= HSBIncrementoY.Minimum Then
            LBLIncrementoY.Text = "Inc. Y: " & "-" & If(CInt(HSBIncrementoY.Value / PosicionadorResto) - (HSBIncrementoY.Value / PosicionadorResto) = 0, CInt(Math.Abs(HSBIncrementoY.Value / PosicionadorResto)).ToString, Comun.FormateaNumero(Math.Abs(HSBIncrementoY.Value / PosicionadorResto), TBDecimal.Maximum, False))
        End If
    End Sub

    ''' <summary>
    ''' X increment, using the same PosicionadorResto scaling and sign handling as
    ''' HSBIncrementoY_ValueChanged.
    ''' </summary>
    Private Sub HSBIncrementoX_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HSBIncrementoX.ValueChanged
        If HSBIncrementoX.Value >= 0 And HSBIncrementoX.Value <= HSBIncrementoX.Maximum Then
            LBLIncrementoX.Text = "Inc. X: " & "+" & If(CInt(HSBIncrementoX.Value / PosicionadorResto) - (HSBIncrementoX.Value / PosicionadorResto) = 0, CInt(HSBIncrementoX.Value / PosicionadorResto).ToString, Comun.FormateaNumero(HSBIncrementoX.Value / PosicionadorResto, TBDecimal.Maximum, False))
        ElseIf HSBIncrementoX.Value < 0 And HSBIncrementoX.Value >= HSBIncrementoX.Minimum Then
            LBLIncrementoX.Text = "Inc. X: " & "-" & If(CInt(HSBIncrementoX.Value / PosicionadorResto) - (HSBIncrementoX.Value / PosicionadorResto) = 0, CInt(Math.Abs(HSBIncrementoX.Value / PosicionadorResto)).ToString, Comun.FormateaNumero(Math.Abs(HSBIncrementoX.Value / PosicionadorResto), TBDecimal.Maximum, False))
        End If
    End Sub

    ''' <summary>
    ''' Same "Inc. I: " caption and PosicionadorResto scaling as HSBIncrementoIZ_ValueChanged, but
    ''' it writes to its own label, LBLIncrementoIC.
    ''' </summary>
    Private Sub HSBIncrementoIC_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HSBIncrementoIC.ValueChanged
        If HSBIncrementoIC.Value >= 0 And HSBIncrementoIC.Value <= HSBIncrementoIC.Maximum Then
            LBLIncrementoIC.Text = "Inc. I: " & "+" & If(CInt(HSBIncrementoIC.Value / PosicionadorResto) - (HSBIncrementoIC.Value / PosicionadorResto) = 0, CInt(HSBIncrementoIC.Value / PosicionadorResto).ToString, Comun.FormateaNumero(HSBIncrementoIC.Value / PosicionadorResto, TBDecimal.Maximum, False))
        ElseIf HSBIncrementoIC.Value < 0 And HSBIncrementoIC.Value >= HSBIncrementoIC.Minimum Then
            LBLIncrementoIC.Text = "Inc. I: " & "-" & If(CInt(HSBIncrementoIC.Value / PosicionadorResto) - (HSBIncrementoIC.Value / PosicionadorResto) = 0, CInt(Math.Abs(HSBIncrementoIC.Value / PosicionadorResto)).ToString, Comun.FormateaNumero(Math.Abs(HSBIncrementoIC.Value / PosicionadorResto), TBDecimal.Maximum, False))
        End If
    End Sub

    ''' <summary>
    ''' Pairs with HSBIncrementoIC_ValueChanged for the "Inc. R: " label. A Value of 0 prints "+0".
    ''' </summary>
    Private Sub HSBIncrementoRC_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HSBIncrementoRC.ValueChanged
        If HSBIncrementoRC.Value >= 0 And HSBIncrementoRC.Value <= HSBIncrementoRC.Maximum Then
            LBLIncrementoRC.Text = "Inc. R: " & "+" & If(CInt(HSBIncrementoRC.Value / PosicionadorResto) - (HSBIncrementoRC.Value / PosicionadorResto) = 0, CInt(HSBIncrementoRC.Value / PosicionadorResto).ToString, Comun.FormateaNumero(HSBIncrementoRC.Value / PosicionadorResto, TBDecimal.Maximum, False))
        ElseIf HSBIncrementoRC.Value < 0 And HSBIncrementoRC.Value >= HSBIncrementoRC.Minimum Then
            LBLIncrementoRC.Text = "Inc. R: " & "-" & If(CInt(HSBIncrementoRC.Value / PosicionadorResto) - (HSBIncrementoRC.Value / PosicionadorResto) = 0, CInt(Math.Abs(HSBIncrementoRC.Value / PosicionadorResto)).ToString, Comun.FormateaNumero(Math.Abs(HSBIncrementoRC.Value / PosicionadorResto), TBDecimal.Maximum, False))
        End If
    End Sub

    ''' <summary>
    ''' Another "Inc. I: " label with the PosicionadorResto scaling. Whole quotients print through
    ''' CInt without decimals.
    ''' </summary>
    Private Sub HSBIncrementoID_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HSBIncrementoID.ValueChanged
        If HSBIncrementoID.Value >= 0 And HSBIncrementoID.Value <= HSBIncrementoID.Maximum Then
            LBLIncrementoID.Text = "Inc. I: " & "+" & If(CInt(HSBIncrementoID.Value / PosicionadorResto) - (HSBIncrementoID.Value / PosicionadorResto) = 0, CInt(HSBIncrementoID.Value / PosicionadorResto).ToString, Comun.FormateaNumero(HSBIncrementoID.Value / PosicionadorResto, TBDecimal.Maximum, False))
        ElseIf HSBIncrementoID.Value < 0 And HSBIncrementoID.Value >= HSBIncrementoID.Minimum Then
            LBLIncrementoID.Text = "Inc. I: " & "-" & If(CInt(HSBIncrementoID.Value / PosicionadorResto) - (HSBIncrementoID.Value / PosicionadorResto) = 0, CInt(Math.Abs(HSBIncrementoID.Value / PosicionadorResto)).ToString, Comun.FormateaNumero(Math.Abs(HSBIncrementoID.Value / PosicionadorResto), TBDecimal.Maximum, False))
        End If
    End Sub

    ''' <summary>
    ''' "Inc. R: " partner of HSBIncrementoID_ValueChanged. Fractional quotients are formatted with
    ''' TBDecimal.Maximum decimals.
    ''' </summary>
    Private Sub HSBIncrementoRD_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HSBIncrementoRD.ValueChanged
        If HSBIncrementoRD.Value >= 0 And HSBIncrementoRD.Value <= HSBIncrementoRD.Maximum Then
            LBLIncrementoRD.Text = "Inc. R: " & "+" & If(CInt(HSBIncrementoRD.Value / PosicionadorResto) - (HSBIncrementoRD.Value / PosicionadorResto) = 0, CInt(HSBIncrementoRD.Value / PosicionadorResto).ToString, Comun.FormateaNumero(HSBIncrementoRD.Value / PosicionadorResto, TBDecimal.Maximum, False))
        ElseIf HSBIncrementoRD.Value < 0 And HSBIncrementoRD.Value >= HSBIncrementoRD.Minimum Then
            LBLIncrementoRD.Text = "Inc. R: " & "-" & If(CInt(HSBIncrementoRD.Value / PosicionadorResto) - (HSBIncrementoRD.Value / PosicionadorResto) = 0, CInt(Math.Abs(HSBIncrementoRD.Value / PosicionadorResto)).ToString, Comun.FormateaNumero(Math.Abs(HSBIncrementoRD.Value / PosicionadorResto), TBDecimal.Maximum, False))
        End If
    End Sub

    ''' <summary>
    ''' "Inc. I: " label with the same scaling. In the negative branch, Math.Abs is applied before
    ''' formatting so the hand-written "-" is the only sign.
    ''' </summary>
    Private Sub HSBIncrementoIR_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HSBIncrementoIR.ValueChanged
        If HSBIncrementoIR.Value >= 0 And HSBIncrementoIR.Value <= HSBIncrementoIR.Maximum Then
            LBLIncrementoIR.Text = "Inc. I: " & "+" & If(CInt(HSBIncrementoIR.Value / PosicionadorResto) - (HSBIncrementoIR.Value / PosicionadorResto) = 0, CInt(HSBIncrementoIR.Value / PosicionadorResto).ToString, Comun.FormateaNumero(HSBIncrementoIR.Value / PosicionadorResto, TBDecimal.Maximum, False))
        ElseIf HSBIncrementoIR.Value < 0 And HSBIncrementoIR.Value >= HSBIncrementoIR.Minimum Then
            LBLIncrementoIR.Text = "Inc. I: " & "-" & If(CInt(HSBIncrementoIR.Value / PosicionadorResto) - (HSBIncrementoIR.Value / PosicionadorResto) = 0, CInt(Math.Abs(HSBIncrementoIR.Value / PosicionadorResto)).ToString, Comun.FormateaNumero(Math.Abs(HSBIncrementoIR.Value / PosicionadorResto), TBDecimal.Maximum, False))
        End If
    End Sub

    ''' <summary>
    ''' "Inc. R: " partner of HSBIncrementoIR_ValueChanged, with identical divisor, range checks and
    ''' formatting rules.
    ''' </summary>
    Private Sub HSBIncrementoRR_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HSBIncrementoRR.ValueChanged
        If HSBIncrementoRR.Value >= 0 And HSBIncrementoRR.Value <= HSBIncrementoRR.Maximum Then
            LBLIncrementoRR.Text = "Inc. R: " & "+" & If(CInt(HSBIncrementoRR.Value / PosicionadorResto) - (HSBIncrementoRR.Value / PosicionadorResto) = 0, CInt(HSBIncrementoRR.Value / PosicionadorResto).ToString, Comun.FormateaNumero(HSBIncrementoRR.Value / PosicionadorResto, TBDecimal.Maximum, False))
        ElseIf HSBIncrementoRR.Value < 0 And HSBIncrementoRR.Value >= HSBIncrementoRR.Minimum Then
            LBLIncrementoRR.Text = "Inc. R: " & "-" & If(CInt(HSBIncrementoRR.Value / PosicionadorResto) - (HSBIncrementoRR.Value / PosicionadorResto) = 0, CInt(Math.Abs(HSBIncrementoRR.Value / PosicionadorResto)).ToString, Comun.FormateaNumero(Math.Abs(HSBIncrementoRR.Value / PosicionadorResto), TBDecimal.Maximum, False))
        End If
    End Sub

End Class
