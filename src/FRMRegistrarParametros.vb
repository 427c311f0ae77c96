''' <summary>
''' A dialog that takes a name and a comment for registering the parameters of the active canvas,
''' and mirrors both into the matching boxes on FRMArchivo. It hands the registration itself to
''' FRMArchivo.BTNRegistrarParametros_Click. ConfiguraFormulario loads values from FRMArchivo and
''' from the active form's _Parametros while TraspasandoEstado is True, so the TextChanged and KeyUp
''' handlers neither recolour nor echo that loaded text back. After that, every key release copies
''' the typed text to FRMArchivo, substituting the localized placeholder when a box is empty. The
''' publish check box is kept in step with FRMArchivo's, and the dialog closes after registering
''' only when FRMArchivo leaves ResultadoBusquedaRegistrar at -1.
''' </summary>
Friend Class FRMRegistrarParametros

#Region "Declaraciones"

    Private Sub LNKPublicar_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LNKPublicar.LinkClicked
        FRMArchivo.LNKPublicar_LinkClicked(sender, e)
    End Sub

    Private Sub PInfo_Click(sender As Object, e As EventArgs) Handles PInfo.Click
        ' The info picture triggers the same FRMArchivo handler as the link, but passes Nothing
        ' for both sender and e.
        FRMArchivo.LNKPublicar_LinkClicked(Nothing, Nothing)
    End Sub

#End Region

#Region "Configuraciones"

    ''' <summary>
    ''' Does nothing when GBRegistrar is disabled. ACTUALIZADO falls back to a single DESHABILITADO
    ''' call when the active form has no canvas available.
    ''' </summary>
    Friend Sub ConfiguraFormulario(Modo As Enumeraciones.ModoConfiguracionFormularios)

        If GBRegistrar.Enabled = True Then
            Select Case Modo
                Case Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO
                    If MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) = True Then
                        ' While this flag is set, TextChanged skips its colour and button logic
                        ' and KeyUp skips writing back to FRMArchivo, which is why this block sets
                        ' the colours and BTNRegistrar itself.
                        TraspasandoEstado = True

                        TXTNombreParametros.Enabled = True
                        TXTComentarioParametros.Enabled = True

                        ' The name is copied only when FRMArchivo's box holds real text, not empty
                        ' and not the placeholder in any letter case. Otherwise the box is cleared
                        ' and registering is disabled.
                        If Not UCase(FRMArchivo.TXTNombreParametros.Text) = UCase(Recursos.GetString("General_Nombre", CIRecursos)) And Not FRMArchivo.TXTNombreParametros.Text = "" Then
                            TXTNombreParametros.ForeColor = Color.Black
                            TXTNombreParametros.Text = FRMArchivo.TXTNombreParametros.Text

                            ' Puts the caret after the last character instead of selecting the
                            ' whole text.
                            TXTNombreParametros.Select(TXTNombreParametros.Text.Length, 0)
                            BTNRegistrar.Enabled = True
                        Else
                            TXTNombreParametros.Clear()
                            BTNRegistrar.Enabled = False
                        End If

                        ' The comment comes from the active form's _Parametros, not from
                        ' FRMArchivo's comment box.
                        If Not UCase(MainFormInstance.FRMActivo._Parametros.Comentario) = UCase(Recursos.GetString("General_Comentario", CIRecursos)) And Not MainFormInstance.FRMActivo._Parametros.Comentario = "" Then
                            TXTComentarioParametros.ForeColor = Color.Black

                            Dim FechaHora As String = MainFormInstance.FRMActivo._Parametros.Comentario
                            ' A comment that parses as a date is redisplayed in FormatoMostrarHora
                            ' under the invariant culture. Any other text is shown unchanged.
                            If IsDate(FechaHora) Then FechaHora = CDate(FechaHora).ToString(FormatoMostrarHora, Globalization.CultureInfo.InvariantCulture)

                            TXTComentarioParametros.Text = FechaHora
                            TXTComentarioParametros.Select(TXTComentarioParametros.Text.Length, 0)
                        Else
                            TXTComentarioParametros.Clear()
                        End If

                        PBVistaPrevia.Image = MainFormInstance.FRMActivo.MBLienzo
                        PBVistaPrevia.Refresh()

                        ' This assignment can raise CHKPublicar_CheckedChanged, which writes back
                        ' to FRMArchivo only when the states differ, so copying a state that
                        ' already matches writes nothing back.
                        CHKPublicar.CheckState = FRMArchivo.CHKPublicar.CheckState

                        TraspasandoEstado = False
                    Else
                        ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO)
                    End If
                ' Because TraspasandoEstado is False here, blanking a name that had text raises
                ' TextChanged, which greys the box and disables BTNRegistrar. CHKPublicar is left
                ' untouched.
                Case Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO
                    PBVistaPrevia.Image = Nothing
                    TXTNombreParametros.Text = ""
                    TXTComentarioParametros.Text = ""
                    TXTNombreParametros.Enabled = False
                    TXTComentarioParametros.Enabled = False
            End Select
        End If

    End Sub

#End Region

#Region "Controles"

    Private Sub CHKPublicar_CheckedChanged(sender As Object, e As EventArgs) Handles CHKPublicar.CheckedChanged
        ' FRMArchivo's check box is assigned only when its state differs from this one.
        If Not CHKPublicar.CheckState = FRMArchivo.CHKPublicar.CheckState Then FRMArchivo.CHKPublicar.CheckState = CHKPublicar.CheckState

        ' Unchecked shows a bold blue link and the info picture. Checked and Indeterminate both
        ' give a regular black link with the picture hidden.
        Select Case CHKPublicar.CheckState
            Case CheckState.Unchecked
                LNKPublicar.Font = New Font(LNKPublicar.Font, FontStyle.Bold)
                Dim TextColor As Color = Color.FromArgb(0, 102, 204)
                LNKPublicar.LinkColor = TextColor
                LNKPublicar.VisitedLinkColor = TextColor
                LNKPublicar.ActiveLinkColor = TextColor
                PInfo.Visible = True
            Case Else
                LNKPublicar.Font = New Font(LNKPublicar.Font, FontStyle.Regular)
                LNKPublicar.LinkColor = Color.Black
                LNKPublicar.VisitedLinkColor = Color.Black
                LNKPublicar.ActiveLinkColor = Color.Black
                PInfo.Visible = False
        End Select
    End Sub

    Private Sub BTNRegistrar_Click(sender As Object, e As EventArgs) Handles BTNRegistrar.Click
        ' Both fields must reach FRMArchivo before its handler runs, because the registration
        ' works from FRMArchivo's boxes.
        FRMArchivo.TXTNombreParametros.Text = TXTNombreParametros.Text
        FRMArchivo.TXTComentarioParametros.Text = TXTComentarioParametros.Text
        FRMArchivo.BTNRegistrarParametros_Click(sender, e)
        ' -1 means nothing conflicting was found, so the fields are cleared and the dialog
        ' closes.
        If FRMArchivo.ResultadoBusquedaRegistrar = -1 Then
            TXTNombreParametros.Clear()
            TXTComentarioParametros.Clear()

            Close()
        Else
            ' The result is reset to -1 so the next attempt starts clean. The name is then
            ' selected so it can be corrected.
            FRMArchivo.ResultadoBusquedaRegistrar = -1
            TXTNombreParametros.Focus()
            TXTNombreParametros.SelectAll()
        End If
    End Sub

    Private Sub TXTNombreParametros_GotFocus(sender As Object, e As EventArgs) Handles TXTNombreParametros.GotFocus
        ' Clears the placeholder text if it ever appears, both when focus arrives and when it
        ' leaves.
        If UCase(TXTNombreParametros.Text) = UCase(Recursos.GetString("General_Nombre", CIRecursos)) Then TXTNombreParametros.Clear()
    End Sub

    Private Sub TXTNombreParametros_LostFocus(sender As Object, e As EventArgs) Handles TXTNombreParametros.LostFocus
        If UCase(TXTNombreParametros.Text) = UCase(Recursos.GetString("General_Nombre", CIRecursos)) Then TXTNombreParametros.Clear()
    End Sub

    Private Sub TXTNombreParametros_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TXTNombreParametros.KeyPress
        ' Enter submits only while registering is enabled. The key then still goes through the
        ' character filter below.
        If e.KeyChar = Chr(Keys.Enter) And BTNRegistrar.Enabled Then BTNRegistrar_Click(sender, e)

        ' Any character listed in CaracteresNoValidosRuta is swallowed by setting Handled, so
        ' typing one adds nothing to the name.
        For Each Caracter As Char In CaracteresNoValidosRuta
            If e.KeyChar = Caracter Then
                e.Handled = True
                Exit Sub
            End If
        Next
    End Sub

    Private Sub TXTNombreParametros_KeyUp(sender As Object, e As KeyEventArgs) Handles TXTNombreParametros.KeyUp
        ' Keeps FRMArchivo's name box in step on each key release, writing the localized
        ' placeholder there when this box is empty.
        If Not TraspasandoEstado Then FRMArchivo.TXTNombreParametros.Text = If(TXTNombreParametros.Text = "", Recursos.GetString("General_Nombre", CIRecursos), TXTNombreParametros.Text)
    End Sub

    Private Sub TXTNombreParametros_TextChanged(sender As Object, e As EventArgs) Handles TXTNombreParametros.TextChanged
        ' Caps the name at 64 characters and restores the caret. For example, pasting 70
        ' characters keeps the first 64. Setting Text re-raises this handler, which then finds 64
        ' or fewer and skips the cut.
        If Me.TXTNombreParametros.Text.Length > 64 Then
            Dim StartPoint As Integer = Me.TXTNombreParametros.SelectionStart
            Me.TXTNombreParametros.Text = Strings.Left(Me.TXTNombreParametros.Text, 64)
            Me.TXTNombreParametros.SelectionStart = StartPoint
        End If

        If TraspasandoEstado = False Then
            ' Real text makes the box black and enables BTNRegistrar. Empty or placeholder text
            ' turns it grey (128,128,128) and disables the button.
            If Not UCase(TXTNombreParametros.Text) = UCase(Recursos.GetString("General_Nombre", CIRecursos)) And Not TXTNombreParametros.Text = "" Then
                TXTNombreParametros.ForeColor = Color.Black
                BTNRegistrar.Enabled = True
            ElseIf UCase(TXTNombreParametros.Text) = UCase(Recursos.GetString("General_Nombre", CIRecursos)) Or TXTNombreParametros.Text = "" Then
                TXTNombreParametros.ForeColor = Color.FromArgb(128, 128, 128)
                BTNRegistrar.Enabled = False
            End If
        End If
    End Sub

    Private Sub TXTComentarioParametros_GotFocus(sender As Object, e As EventArgs) Handles TXTComentarioParametros.GotFocus
        If UCase(TXTComentarioParametros.Text) = UCase(Recursos.GetString("General_Comentario", CIRecursos)) Then TXTComentarioParametros.Clear()
    End Sub

    Private Sub TXTComentarioParametros_LostFocus(sender As Object, e As EventArgs) Handles TXTComentarioParametros.LostFocus
        If UCase(TXTComentarioParametros.Text) = UCase(Recursos.GetString("General_Comentario", CIRecursos)) Then TXTComentarioParametros.Clear()
    End Sub

    Private Sub TXTComentarioParametros_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TXTComentarioParametros.KeyPress
        ' Enter in the comment also submits, but the comment has no character filter.
        If e.KeyChar = Chr(Keys.Enter) And BTNRegistrar.Enabled Then BTNRegistrar_Click(sender, e)
    End Sub

    Private Sub TXTComentarioParametros_KeyUp(sender As Object, e As KeyEventArgs) Handles TXTComentarioParametros.KeyUp
        ' Mirrors the comment to FRMArchivo the same way the name is mirrored, falling back to the
        ' comment placeholder when empty.
        If Not TraspasandoEstado Then FRMArchivo.TXTComentarioParametros.Text = If(TXTComentarioParametros.Text = "", Recursos.GetString("General_Comentario", CIRecursos), TXTComentarioParametros.Text)
    End Sub

    Private Sub TXTComentarioParametros_TextChanged(sender As Object, e As EventArgs) Handles TXTComentarioParametros.TextChanged
        ' Same truncate-and-restore-caret rule as the name, with a 256-character cap.
        If Me.TXTComentarioParametros.Text.Length > 256 Then
            Dim StartPoint As Integer = Me.TXTComentarioParametros.SelectionStart
            Me.TXTComentarioParametros.Text = Strings.Left(Me.TXTComentarioParametros.Text, 256)
            Me.TXTComentarioParametros.SelectionStart = StartPoint
        End If

        If TraspasandoEstado = False Then
            ' The comment only changes colour. Unlike the name, it never enables or disables
            ' BTNRegistrar.
            If Not UCase(TXTComentarioParametros.Text) = UCase(Recursos.GetString("General_Comentario", CIRecursos)) And Not TXTComentarioParametros.Text = "" Then
                TXTComentarioParametros.ForeColor = Color.Black
            ElseIf UCase(TXTComentarioParametros.Text) = UCase(Recursos.GetString("General_Comentario", CIRecursos)) Or TXTComentarioParametros.Text = "" Then
                TXTComentarioParametros.ForeColor = Color.FromArgb(128, 128, 128)
            End If
        End If
    End Sub

#End Region

#Region "Formulario"

    Private Sub FRMRegistrarParametros_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' Escape closes the dialog without registering.
        If e.KeyCode = Keys.Escape Then Close()
    End Sub

    Private Sub FRMRegistrarParametros_ResizeEnd(sender As Object, e As EventArgs) Handles MyBase.ResizeEnd
        MainFormInstance.CompruebaCampoMagnetico({Me}, 35, 35)
    End Sub

    Private Sub FRMRegistrarParametros_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Icon = My.Resources.Formularios

        ' These controls are hidden on every load. CHKPublicar_CheckedChanged can still set PInfo
        ' visible again when the box becomes unchecked.
        CHKPublicar.Visible = False
        LNKPublicar.Visible = False
        PInfo.Visible = False
    End Sub

#End Region

End Class
