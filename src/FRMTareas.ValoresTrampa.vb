' Turns the tasks form's trap scroll-bar values into signed, localized label and tooltip text,
' loads the trap's pattern image, and reshapes the form when the decimal panel is toggled. The
' scroll-bar handlers divide raw integer positions by scale factors (PosicionadorTrampa,
' PosicionadorRotacionTrampa) and format the result with FormateaNumero. The pattern loader reads
' only the first trap in the canvas parameters and falls back to a built-in image. The checkbox
' handler pins minimum and maximum size to the same value, so the form cannot be resized by hand.
Imports FFExplorer.Comun
Partial Friend Class FRMTareas
    Inherits System.Windows.Forms.Form

    Private Sub HSBOpacidadTrampa_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSBOpacidadTrampa.ValueChanged
        If HSBOpacidadTrampa.Value >= 0 And HSBOpacidadTrampa.Value <= HSBOpacidadTrampa.Maximum Then
            ' Opacity is shown as a share of 255 with two decimals, so a value of 128 reads
            ' 128*100/255 ≈ 50.20 %. The tooltip sits just right of CHKOpacidadTrampa, positioned
            ' relative to the scroll bar, for 2000 ms.
            LBLOpacidadTrampa.Text = Recursos.GetString("FRMTareas_Opacidad", CIRecursos) & ": +" & FormateaNumero(((HSBOpacidadTrampa.Value * 100) / 255), 2, True) & " %"
            TTAlpha.Show("Alpha: +" & HSBOpacidadTrampa.Value.ToString, HSBOpacidadTrampa, New Point(CHKOpacidadTrampa.Left - HSBOpacidadTrampa.Left + CHKOpacidadTrampa.Width + 1, -2), 2000)
        ElseIf HSBOpacidadTrampa.Value < 0 And HSBOpacidadTrampa.Value >= HSBOpacidadTrampa.Minimum Then
            ' The minus sign is written as literal text, so only the magnitude is formatted.
            LBLOpacidadTrampa.Text = Recursos.GetString("FRMTareas_Opacidad", CIRecursos) & ": -" & FormateaNumero((Math.Abs((HSBOpacidadTrampa.Value * 100) / 255)), 2, True) & " %"
            TTAlpha.Show("Alpha: -" & (Math.Abs(HSBOpacidadTrampa.Value)).ToString, HSBOpacidadTrampa, New Point(CHKOpacidadTrampa.Left - HSBOpacidadTrampa.Left + CHKOpacidadTrampa.Width + 1, -2), 2000)
        End If
    End Sub
    Private Sub HSBTamañoTrampa_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSBTamañoTrampa.ValueChanged
        If HSBTamañoTrampa.Value >= 0 And HSBTamañoTrampa.Value <= HSBTamañoTrampa.Maximum Then
            ' CInt rounds, so a zero difference means the scaled value is whole and is printed
            ' without decimals; otherwise it uses TBDecimal.Maximum decimals.
            LBLTamañoTrampa.Text = Recursos.GetString("FRMTareas_Tamaño", CIRecursos) & ": +" & (If((((HSBTamañoTrampa.Value / PosicionadorTrampa) - CInt(HSBTamañoTrampa.Value / PosicionadorTrampa)) = 0), (CInt(HSBTamañoTrampa.Value / PosicionadorTrampa).ToString), FormateaNumero((HSBTamañoTrampa.Value / PosicionadorTrampa), TBDecimal.Maximum, False)))
        ElseIf HSBTamañoTrampa.Value < 0 And HSBTamañoTrampa.Value >= HSBTamañoTrampa.Minimum Then
            LBLTamañoTrampa.Text = Recursos.GetString("FRMTareas_Tamaño", CIRecursos) & ": -" & (If((((HSBTamañoTrampa.Value / PosicionadorTrampa) - CInt(HSBTamañoTrampa.Value / PosicionadorTrampa)) = 0), (CInt((Math.Abs(HSBTamañoTrampa.Value / PosicionadorTrampa))).ToString), FormateaNumero((Math.Abs(HSBTamañoTrampa.Value / PosicionadorTrampa)), TBDecimal.Maximum, False)))
        End If
    End Sub
    Private Sub HSBRotacionTrampa_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSBRotacionTrampa.ValueChanged
        ' A scroll bar can only reach Maximum - LargeChange + 1 by user input, so that end is
        ' handled apart and shown as +360; zero falls through to the final +0 branch.
        If HSBRotacionTrampa.Value > 0 And HSBRotacionTrampa.Value < (HSBRotacionTrampa.Maximum - (HSBRotacionTrampa.LargeChange - 1)) Then
            ' The decimal count is the digit count of PosicionadorRotacionTrampa minus one, so a
            ' factor of 100 would give two decimals.
            LBLRotacionTrampa.Text = Recursos.GetString("FRMTareas_Rotar", CIRecursos) & " +" & FormateaNumero(HSBRotacionTrampa.Value / PosicionadorRotacionTrampa, PosicionadorRotacionTrampa.ToString.Length - 1, False) & " º"
        ElseIf HSBRotacionTrampa.Value < 0 And HSBRotacionTrampa.Value > HSBRotacionTrampa.Minimum Then
            LBLRotacionTrampa.Text = Recursos.GetString("FRMTareas_Rotar", CIRecursos) & " -" & FormateaNumero(Math.Abs(HSBRotacionTrampa.Value / PosicionadorRotacionTrampa), PosicionadorRotacionTrampa.ToString.Length - 1, False) & " º"
        ElseIf HSBRotacionTrampa.Value = (HSBRotacionTrampa.Maximum - (HSBRotacionTrampa.LargeChange - 1)) Then
            LBLRotacionTrampa.Text = Recursos.GetString("FRMTareas_Rotar", CIRecursos) & " +360 º"
        ElseIf HSBRotacionTrampa.Value = HSBRotacionTrampa.Minimum Then
            LBLRotacionTrampa.Text = Recursos.GetString("FRMTareas_Rotar", CIRecursos) & " -360 º"
        Else
            LBLRotacionTrampa.Text = Recursos.GetString("FRMTareas_Rotar", CIRecursos) & " +0 º"
        End If
    End Sub

    Private Function DameMBPatronDeTrampa() As System.Drawing.Bitmap
        ' A pattern equal to the localized default name means the built-in image is used.
        If MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Patron <> Recursos.GetString("General_STRPorDefecto", CIGuardar) Then
            Dim _PatronDeTrampa As String = MainFormInstance.FRMLienzoTarea._Parametros.TrampaOrbital.Trampas(0).Patron
            If New IO.FileInfo(Rutas.CarpetaPatronesFF & "\" & _PatronDeTrampa).Exists Then
                Return New System.Drawing.Bitmap(Rutas.CarpetaPatronesFF & "\" & _PatronDeTrampa)
            Else
                ' A missing pattern file shows a warning with its name put in place of "###", then
                ' returns the built-in image instead of failing.
                MsgBox(Replace(Recursos.GetString("General_MensajeN", CIRecursos), "###", _PatronDeTrampa), MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
                Return My.Resources.FFE
            End If
        Else
            Return My.Resources.FFE
        End If
    End Function

    Private Sub FRMTareas_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        MainFormInstance.CompruebaCampoMagnetico({Me}, 35, 35)
    End Sub
    Private Sub CHKDecimal_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHKDecimal.CheckedChanged
        If CHKDecimal.Checked Then
            ' Collapsed layout: the height ends 47 pixels below the checkbox, and the start button
            ' moves up to the checkbox row.
            Me.MinimumSize = New Size(Me.Width, CHKDecimal.Location.Y + CHKDecimal.Size.Height + 47)
            CHKDecimal.Text = ">>"
            BTNIniciar.Location = New Point(BTNIniciar.Location.X, CHKDecimal.Location.Y)
        Else
            Me.MinimumSize = New Size(Me.Width, GBDecimal.Location.Y + GBDecimal.Size.Height + 47)
            ' Expanded layout: the start button's bottom lines up with the group box's bottom.
            BTNIniciar.Location = New Point(BTNIniciar.Location.X, GBDecimal.Location.Y + GBDecimal.Size.Height - BTNIniciar.Height)
            CHKDecimal.Text = "<<"
        End If
        ' Equal minimum and maximum sizes lock the form at the size just computed.
        Me.MaximumSize = Me.MinimumSize
        Me.Size = Me.MaximumSize
        GBDecimal.Visible = Not CHKDecimal.Checked
        LBLControlDecimal.Visible = CHKDecimal.Checked
        TXTAclaracion.Visible = Not CHKDecimal.Checked
        ' This runs after BTNIniciar has moved, so both controls are centred on its new vertical
        ' midpoint.
        CHKSeleccionarTodo.Location = New Point(CHKSeleccionarTodo.Location.X, BTNIniciar.Location.Y + (BTNIniciar.Height / 2) - (CHKSeleccionarTodo.Height / 2))
        PInfo.Location = New Point(PInfo.Location.X, BTNIniciar.Location.Y + (BTNIniciar.Height / 2) - (PInfo.Height / 2))
    End Sub
End Class
