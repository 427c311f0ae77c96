' Renders up to five sphere views (central, top, right, bottom, left) one after another, driven by
' the checked view boxes, and keeps each result in MBCarasEsfera slots 0 to 4. The start button's
' click handler also serves as the stop command: it picks its branch by comparing its caption with
' the localized start text. A second click during generation sets Deteniendo and restores the
' caption, and the generation loop checks for that after each view. Whenever results exist, a
' 54x54 cross-shaped thumbnail of them appears in the confirmation dialogs. ConfiguraControles
' enables saving and discarding only while MBCarasEsfera holds slots, and BTNDescartar_Click
' disposes of them and empties the array.
#Region "Imports directives"
Option Strict Off
Option Explicit On
Imports FFExplorer._3D
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Web
Imports System.Drawing.Drawing2D
#End Region

Partial Friend Class FRMRiemann
    Inherits System.Windows.Forms.Form

#Region "Variables a nivel de clase"
#End Region

#Region "Controles"
#End Region

#Region "Control de secuencias"
    ''' <summary>
    ''' Starts or stops the sequence depending on the caption. Both paths finish by rechecking
    ''' whether the active canvas allows this form to stay enabled and whether the current settings
    ''' differ from Datos.
    ''' </summary>
    Private Sub BTNIniciarGeneracionDeImagenes_Click(sender As System.Object, e As System.EventArgs) Handles BTNIniciarGeneracionDeImagenes.Click

        ' Disabled at once so that the dialogs below cannot be re-entered by a second click. Each
        ' path re-enables it explicitly before it leaves.
        BTNIniciarGeneracionDeImagenes.Enabled = False
        Dim auxDialogResult As DialogResult
        ' The caption comparison is case-insensitive. The stop path sets the caption back to the
        ' start text, which both exits the loop below and makes the next click a fresh start.
        If UCase(BTNIniciarGeneracionDeImagenes.Text) = UCase(Recursos.GetString("General_Iniciar", CIRecursos)) Then
            PBProgresoGeneral.Style = ProgressBarStyle.Marquee
            LBLDetener.Visible = False
            ' The ticks make each run's proposed file name differ from the previous run's.
            NombrePropuestoImagenes = "FFE-" & DateTime.Now.Ticks & "-R"
            ' The full-scale progress value is the number of checked views times the selected
            ' width minus one. For example, three views at width 1024 give 3 × 1023 = 3069.
            ValorDelCienPorCien = 0
            If CHKCentral.Checked Then ValorDelCienPorCien += 1
            If CHKSuperior.Checked Then ValorDelCienPorCien += 1
            If CHKDerecha.Checked Then ValorDelCienPorCien += 1
            If CHKInferior.Checked Then ValorDelCienPorCien += 1
            If CHKIzquierda.Checked Then ValorDelCienPorCien += 1
            ' Which resolution table is indexed depends on DLGAcercaDe.EstadoFirma. Both are
            ' indexed by the same combo-box position.
            If DLGAcercaDe.EstadoFirma = 0 Then
                ValorDelCienPorCien *= (FRMTamaño.Resoluciones100(CBTamaños.SelectedIndex).Width - 1)
            Else
                ValorDelCienPorCien *= (FRMTamaño.ResolucionesSoportadas100(CBTamaños.SelectedIndex).Width - 1)
            End If
            Dim CancelarTodo As Boolean = False
            ' Earlier results still exist. The user must agree to drop them before a new run can
            ' overwrite the slots.
            If MBCarasEsfera.Length > 0 Then
                ' Builds the same 54x54 thumbnail as the save and discard dialogs. It reads slots
                ' 0 to 4, so it expects the five-slot array that a run creates.
                Dim MBConjuntoMini As New Bitmap(54, 54)
                Dim ColorAux As New Color
                For Each MBAux As Bitmap In MBCarasEsfera
                    If Not IsNothing(MBAux) Then
                        ' The background comes from the top-left pixel of the first non-null face.
                        ' If every slot is null, ColorAux keeps its default alpha of 0 and the
                        ' texture branch is used.
                        ColorAux = MBAux.GetPixel(0, 0)
                        Exit For
                    End If
                Next
                Dim GRFX As Graphics = Graphics.FromImage(MBConjuntoMini)
                ' An opaque corner colour fills the thumbnail directly. Any transparency shows the
                ' tiled checkerboard instead.
                If ColorAux.A = 255 Then
                    GRFX.Clear(ColorAux)
                Else
                    GRFX.FillRectangle(New TextureBrush(My.Resources.TransparenciaMini), New Rectangle(New Point(0, 0), MBConjuntoMini.Size))
                End If
                Dim RECS As Rectangle
                If Not IsNothing(MBCarasEsfera(0)) Then
                    ' These are the cross positions for 16-pixel faces with a 2-pixel border and
                    ' 1-pixel gaps: 2 + 16 + 1 = 19 for the middle column or row, and 19 + 16 + 1
                    ' = 36 for the far one.
                    RECS = New Rectangle(New Point(19, 19), New Size(16, 16))
                    GRFX.DrawImage(MBCarasEsfera(0), RECS)
                End If
                If Not IsNothing(MBCarasEsfera(1)) Then
                    RECS = New Rectangle(New Point(19, 2), New Size(16, 16))
                    GRFX.DrawImage(MBCarasEsfera(1), RECS)
                End If
                If Not IsNothing(MBCarasEsfera(2)) Then
                    RECS = New Rectangle(New Point(36, 19), New Size(16, 16))
                    GRFX.DrawImage(MBCarasEsfera(2), RECS)
                End If
                If Not IsNothing(MBCarasEsfera(3)) Then
                    RECS = New Rectangle(New Point(19, 36), New Size(16, 16))
                    GRFX.DrawImage(MBCarasEsfera(3), RECS)
                End If
                If Not IsNothing(MBCarasEsfera(4)) Then
                    RECS = New Rectangle(New Point(2, 19), New Size(16, 16))
                    GRFX.DrawImage(MBCarasEsfera(4), RECS)
                End If
                auxDialogResult = (New DLGMensajes(TipoDialogo.SI_NO, Recursos.GetString("General_ProcesoMensaje03", CIRecursos), MBConjuntoMini, "", 0, False)).DialogResult
                Select Case auxDialogResult
                    Case Windows.Forms.DialogResult.Yes
                        ' Passing Nothing as the sender skips the discard confirmation, because
                        ' the user has just agreed in this dialog.
                        BTNDescartar_Click(Nothing, Nothing)
                    Case Windows.Forms.DialogResult.Cancel, Windows.Forms.DialogResult.No
                        ' Declining keeps the old images. CancelarTodo routes the flow into the
                        ' save dialog below without generating anything; the control restore code
                        ' after it still runs.
                        CancelarTodo = True
                        BTNIniciarGeneracionDeImagenes.Text = Recursos.GetString("General_Iniciar", CIRecursos)
                        BTNIniciarGeneracionDeImagenes.Enabled = True
                        GoTo MostrarDialogoGuardar
                End Select
                GRFX.Dispose()
                MBConjuntoMini = Nothing
            Else
                ' An empty array has nothing to dispose, so this only resets the preview and the
                ' buttons.
                BTNDescartar_Click(Nothing, Nothing)
            End If
            ' Re-enabled here so the same button, now captioned as stop, can interrupt the loop.
            BTNIniciarGeneracionDeImagenes.Enabled = True
            CHKFondo.Enabled = False
            GBSecuencia.Enabled = False
            GBEsfera.Enabled = False
            PFondoCHKVistas.Enabled = False
            CHKSeleccionarTodo.Enabled = False
            CHKCentral.Enabled = False
            CHKSuperior.Enabled = False
            CHKDerecha.Enabled = False
            CHKInferior.Enabled = False
            CHKIzquierda.Enabled = False
            PFondoGeneral.Cursor = Cursors.Default
            BTNIniciarGeneracionDeImagenes.Text = Recursos.GetString("General_Detener", CIRecursos)
            Deteniendo = False
            ConfiguraControles()
            ' The views are collected in a fixed order (central, top, right, bottom, left),
            ' growing the array by one element for each checked box.
            Dim ColeccionTipos() As TipoEsfera = {}
            If CHKCentral.Checked Then
                ReDim Preserve ColeccionTipos(ColeccionTipos.Length)
                ColeccionTipos(ColeccionTipos.Length - 1) = TipoEsfera.VISTAPREVIACENTRAL
            End If
            If CHKSuperior.Checked Then
                ReDim Preserve ColeccionTipos(ColeccionTipos.Length)
                ColeccionTipos(ColeccionTipos.Length - 1) = TipoEsfera.VISTAPREVIASUPERIOR
            End If
            If CHKDerecha.Checked Then
                ReDim Preserve ColeccionTipos(ColeccionTipos.Length)
                ColeccionTipos(ColeccionTipos.Length - 1) = TipoEsfera.VISTAPREVIADERECHA
            End If
            If CHKInferior.Checked Then
                ReDim Preserve ColeccionTipos(ColeccionTipos.Length)
                ColeccionTipos(ColeccionTipos.Length - 1) = TipoEsfera.VISTAPREVIAINFERIOR
            End If
            If CHKIzquierda.Checked Then
                ReDim Preserve ColeccionTipos(ColeccionTipos.Length)
                ColeccionTipos(ColeccionTipos.Length - 1) = TipoEsfera.VISTAPREVIAIZQUIERDA
            End If
            ' Five empty slots make ConfiguraControles enable save and discard even before any
            ' face is rendered.
            ReDim MBCarasEsfera(4)
            ' The composite preview is refreshed before the first view and again after each one.
            ' The form preview is skipped while the main window is minimized.
            auxMBVistaPrevia = DameVistaConjunto()
            If MainFormInstance.WindowState <> FormWindowState.Minimized Then CHKPrevisualizarEsfera_CheckStateChanged(CHKPrevisualizarEsfera, Nothing)
            ContadorPorcentajeGeneral = 0
            RotacionEsfera = New Rotacion3D
            PosicionSombra = New Rotacion3D
            RotacionSombra = New Rotacion3D
            ' Each view sets PosicionEsfera and calls IniciarCalculoAsincrono. Whatever MBEsfera
            ' holds after that call is stored in the view's slot.
            For Each TipoAux As TipoEsfera In ColeccionTipos
                Tipo = TipoEsfera.ARCHIVO
                Select Case TipoAux
                    Case TipoEsfera.VISTAPREVIACENTRAL
                        ' The rear option flips the third angle to 180 for the X-axis views.
                        If (RBVistaTrasera.Checked) Then
                            PosicionEsfera = New Rotacion3D(90, 0, 180, Eje.X)
                            IniciarCalculoAsincrono()
                            MBCarasEsfera(0) = MBEsfera
                        Else
                            PosicionEsfera = New Rotacion3D(90, 0, 0, Eje.X)
                            IniciarCalculoAsincrono()
                            MBCarasEsfera(0) = MBEsfera
                        End If
                    Case TipoEsfera.VISTAPREVIASUPERIOR
                        If (RBVistaTrasera.Checked) Then
                            PosicionEsfera = New Rotacion3D(0, 0, 180, Eje.X)
                            IniciarCalculoAsincrono()
                            MBCarasEsfera(1) = MBEsfera
                        Else
                            PosicionEsfera = New Rotacion3D(0, 0, 0, Eje.X)
                            IniciarCalculoAsincrono()
                            MBCarasEsfera(1) = MBEsfera
                        End If
                    Case TipoEsfera.VISTAPREVIADERECHA
                        If (RBVistaTrasera.Checked) Then
                            ' For the Y-axis views, the rear option swaps the sign of the Y angle.
                            ' The right rear view therefore uses the same rotation as the left
                            ' front view, and the reverse holds too.
                            PosicionEsfera = New Rotacion3D(90, -90, 0, Eje.Y)
                            IniciarCalculoAsincrono()
                            MBCarasEsfera(2) = MBEsfera
                        Else
                            PosicionEsfera = New Rotacion3D(90, 90, 0, Eje.Y)
                            IniciarCalculoAsincrono()
                            MBCarasEsfera(2) = MBEsfera
                        End If
                    Case TipoEsfera.VISTAPREVIAINFERIOR
                        If (RBVistaTrasera.Checked) Then
                            PosicionEsfera = New Rotacion3D(180, 0, 180, Eje.X)
                            IniciarCalculoAsincrono()
                            MBCarasEsfera(3) = MBEsfera
                        Else
                            PosicionEsfera = New Rotacion3D(180, 0, 0, Eje.X)
                            IniciarCalculoAsincrono()
                            MBCarasEsfera(3) = MBEsfera
                        End If
                    Case TipoEsfera.VISTAPREVIAIZQUIERDA
                        If (RBVistaTrasera.Checked) Then
                            PosicionEsfera = New Rotacion3D(90, 90, 0, Eje.Y)
                            IniciarCalculoAsincrono()
                            MBCarasEsfera(4) = MBEsfera
                        Else
                            PosicionEsfera = New Rotacion3D(90, -90, 0, Eje.Y)
                            IniciarCalculoAsincrono()
                            MBCarasEsfera(4) = MBEsfera
                        End If
                End Select
                auxMBVistaPrevia = DameVistaConjunto()
                If MainFormInstance.WindowState <> FormWindowState.Minimized Then CHKPrevisualizarEsfera_CheckStateChanged(CHKPrevisualizarEsfera, Nothing)
                ' The stop branch restores the start caption, so this is how an interruption ends
                ' the loop after the current view.
                If UCase(BTNIniciarGeneracionDeImagenes.Text) = UCase(Recursos.GetString("General_Iniciar", CIRecursos)) Then Exit For
            Next
            ' Clears the interrupt flag set by the stop branch so the next run's calculations are
            ' not cut short.
            Interrumpir = False
            ConfiguraControles()
            ' Deteniendo is true only after an accepted stop request or when the GoTo jumps in.
            ' Otherwise the sequence ran to the end.
            If Deteniendo Then
MostrarDialogoGuardar:
                Dim MBConjunto As New Bitmap(54, 54)
                Dim ColorAux As New Color
                For Each MBAux As Bitmap In MBCarasEsfera
                    If Not IsNothing(MBAux) Then
                        ColorAux = MBAux.GetPixel(0, 0)
                        Exit For
                    End If
                Next
                Dim GRFX As Graphics = Graphics.FromImage(MBConjunto)
                If ColorAux.A = 255 Then
                    GRFX.Clear(ColorAux)
                Else
                    GRFX.FillRectangle(New TextureBrush(My.Resources.TransparenciaMini), New Rectangle(New Point(0, 0), MBConjunto.Size))
                End If
                Dim RECS As New Rectangle
                If Not IsNothing(MBCarasEsfera(0)) Then
                    RECS = New Rectangle(New Point(19, 19), New Size(16, 16))
                    GRFX.DrawImage(MBCarasEsfera(0), RECS)
                End If
                If Not IsNothing(MBCarasEsfera(1)) Then
                    RECS = New Rectangle(New Point(19, 2), New Size(16, 16))
                    GRFX.DrawImage(MBCarasEsfera(1), RECS)
                End If
                If Not IsNothing(MBCarasEsfera(2)) Then
                    RECS = New Rectangle(New Point(36, 19), New Size(16, 16))
                    GRFX.DrawImage(MBCarasEsfera(2), RECS)
                End If
                If Not IsNothing(MBCarasEsfera(3)) Then
                    RECS = New Rectangle(New Point(19, 36), New Size(16, 16))
                    GRFX.DrawImage(MBCarasEsfera(3), RECS)
                End If
                If Not IsNothing(MBCarasEsfera(4)) Then
                    RECS = New Rectangle(New Point(2, 19), New Size(16, 16))
                    GRFX.DrawImage(MBCarasEsfera(4), RECS)
                End If
                ' The first message line appears only when this dialog follows a real run, not
                ' when the user just declined to discard old images.
                Select Case (New DLGMensajes(TipoDialogo.SI_NO_DESCARTAR, If(CancelarTodo = False, Recursos.GetString("General_ProcesoMensaje01A", CIRecursos) & vbNewLine, "") & Recursos.GetString("General_ProcesoMensaje01B", CIRecursos), MBConjunto, "", 0, False)).DialogResult
                    Case Windows.Forms.DialogResult.Yes
                        ' Passes Nothing as the sender when no new run took place, so the save
                        ' handler can tell the two cases apart.
                        BTNGuardar_Click(If(CancelarTodo = True, Nothing, sender), Nothing)
                    Case Windows.Forms.DialogResult.Abort
                        ' Discards silently. If the user had earlier refused to drop the old
                        ' images, this re-enters the handler with the start caption and an empty
                        ' array, so a new run begins immediately.
                        BTNDescartar_Click(Nothing, Nothing)
                        If CancelarTodo = True Then BTNIniciarGeneracionDeImagenes_Click(sender, e)
                    ' Cancel and No keep the faces in memory for later saving or discarding.
                    Case Windows.Forms.DialogResult.Cancel
                    Case Windows.Forms.DialogResult.No
                End Select
            Else
                ' Completed run: maximized sibling forms are minimized and this form is brought
                ' forward so the save prompt is visible.
                If MBCarasEsfera.Length > 0 Then
                    If MainFormInstance.FRMActivo.WindowState = FormWindowState.Maximized Then MainFormInstance.FRMActivo.WindowState =
                    FormWindowState.Minimized
                    If FRMFractalesLineales.Visible AndAlso FRMFractalesLineales.WindowState = FormWindowState.Maximized Then FRMFractalesLineales.WindowState =
                        FormWindowState.Minimized
                    If FRMAutomataCelular.Visible AndAlso FRMAutomataCelular.WindowState = FormWindowState.Maximized Then FRMAutomataCelular.WindowState =
                        FormWindowState.Minimized
                    If FRMLaberintos.Visible AndAlso FRMLaberintos.WindowState = FormWindowState.Maximized Then FRMLaberintos.WindowState =
                        FormWindowState.Minimized
                    If Not Me.Visible Then
                        Me.Visible = True
                    Else
                        If WindowState = FormWindowState.Minimized Then
                            WindowState = FormWindowState.Normal
                        Else
                            BringToFront()
                        End If
                    End If
                    ' Restores the main window to the state it had before it was minimized.
                    If MainFormInstance.WindowState = FormWindowState.Minimized Then MainFormInstance.WindowState =
                    MainFormInstance.AnteriorEstadoVentana
                    Select Case MsgBox(Recursos.GetString("General_ProcesoMensaje02", CIRecursos),
                                   MsgBoxStyle.Information + MsgBoxStyle.OkCancel,
                                   Me.Text & " - " & Recursos.GetString("General_Atencion", CIRecursos))
                        Case MsgBoxResult.Ok
                            BTNGuardar_Click(sender, Nothing)
                        Case MsgBoxResult.Cancel
                    End Select
                    ' Resets the caption, because a completed run never passes through the stop
                    ' branch that normally restores it.
                    BTNIniciarGeneracionDeImagenes.Text = Recursos.GetString("General_Iniciar", CIRecursos)
                End If
            End If
            ' A hand cursor is shown only while the background option is active.
            PFondoGeneral.Cursor = If(CHKFondo.Checked, Cursors.Hand, Cursors.Default)
            CHKFondo.Enabled = True
            GBSecuencia.Enabled = True
            GBEsfera.Enabled = True
            GBImagenes.Enabled = True
            GBSecuencia.Enabled = True
            PFondoCHKVistas.Enabled = True
            CHKSeleccionarTodo.Enabled = True
            CHKCentral.Enabled = True
            CHKSuperior.Enabled = True
            CHKDerecha.Enabled = True
            CHKInferior.Enabled = True
            CHKIzquierda.Enabled = True
            BTNIniciarGeneracionDeImagenes.Enabled = True
            ConfiguraControles()
            PBProgresoGeneral.Value = 0
            LBLPorcentaje.Text = "..."
            ' Right-aligns the percentage label within PFondoGeneral after its text changes width.
            LBLPorcentaje.Left = PFondoGeneral.Left + PFondoGeneral.Width - LBLPorcentaje.Width
        Else
            ' Stop path. This runs while the generation loop of an earlier click is still inside
            ' its calculation.
            Select Case MsgBox(Recursos.GetString("General_ProcesoMensaje04", CIRecursos),
                                   MsgBoxStyle.Question + MsgBoxStyle.YesNo,
                                   Me.Text & " - " & Recursos.GetString("General_Atencion", CIRecursos))
                Case MsgBoxResult.Yes
                    ' Halts the worker processes, then sets the flags and caption that the loop
                    ' and the post-loop code read to end the run and offer saving.
                    InterrumpeSubprocesos()
                    Interrumpir = True
                    Deteniendo = True
                    BTNIniciarGeneracionDeImagenes.Enabled = False
                    BTNIniciarGeneracionDeImagenes.Text = Recursos.GetString("General_Iniciar", CIRecursos)
                Case MsgBoxResult.No
                    ' The button was disabled on entry, so declining the stop must re-enable it.
                    BTNIniciarGeneracionDeImagenes.Enabled = True
            End Select
        End If
        ' If the active canvas is unavailable or still calculating a fractal, the whole form is
        ' disabled and the settings check is skipped.
        If Not MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) OrElse MainFormInstance.FRMActivo.CalculandoFractal Then
            ConfiguraFormulario(ModoConfiguracionFormularios.DESHABILITADO)
            Exit Sub
        End If
        ' The comparison string is the view side (T or F), the background colour (or transparent
        ' white when the background is off), a tab, and the automatic JSON parameters of the
        ' active form. Any difference from Datos marks the form as updated.
        If Datos <> (If(RBVistaTrasera.Checked, "T", "F") & " " & If(CHKFondo.Checked = False, Color.FromArgb(0, 255, 255, 255).ToString, CDColorExterior.Color.ToString) & vbTab & FRMExportarParametros.DameParametrosJSON(TipoParametros.AUTOMATICO, MainFormInstance.FRMActivo, False, "", "", "")) Then
            ConfiguraFormulario(ModoConfiguracionFormularios.ACTUALIZADO)
        End If
    End Sub

    ''' <summary>
    ''' Save and discard are enabled whenever the array has any slots, even if every slot is still
    ''' null.
    ''' </summary>
    Private Sub ConfiguraControles()
        If MBCarasEsfera.Length = 0 Then
            BTNGuardar.Enabled = False
            BTNDescartar.Enabled = False
        Else
            BTNGuardar.Enabled = True
            BTNDescartar.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' A real click (non-null sender) asks for confirmation first. Internal calls pass Nothing and
    ''' discard immediately.
    ''' </summary>
    Private Sub BTNDescartar_Click(sender As Object, e As EventArgs) Handles BTNDescartar.Click
        ' The confirmation path reads slots 0 to 4, so it relies on ConfiguraControles keeping
        ' this button disabled while the array is empty.
        If Not IsNothing(sender) Then
            Dim MBConjunto As New Bitmap(54, 54)
            Dim ColorAux As New Color
            For Each MBAux As Bitmap In MBCarasEsfera
                If Not IsNothing(MBAux) Then
                    ColorAux = MBAux.GetPixel(0, 0)
                    Exit For
                End If
            Next
            Dim GRFX As Graphics = Graphics.FromImage(MBConjunto)
            If ColorAux.A = 255 Then
                GRFX.Clear(ColorAux)
            Else
                GRFX.FillRectangle(New TextureBrush(My.Resources.TransparenciaMini), New Rectangle(New Point(0, 0), MBConjunto.Size))
            End If
            Dim RECS As New Rectangle
            If Not IsNothing(MBCarasEsfera(0)) Then
                RECS = New Rectangle(New Point(19, 19), New Size(16, 16))
                GRFX.DrawImage(MBCarasEsfera(0), RECS)
            End If
            If Not IsNothing(MBCarasEsfera(1)) Then
                RECS = New Rectangle(New Point(19, 2), New Size(16, 16))
                GRFX.DrawImage(MBCarasEsfera(1), RECS)
            End If
            If Not IsNothing(MBCarasEsfera(2)) Then
                RECS = New Rectangle(New Point(36, 19), New Size(16, 16))
                GRFX.DrawImage(MBCarasEsfera(2), RECS)
            End If
            If Not IsNothing(MBCarasEsfera(3)) Then
                RECS = New Rectangle(New Point(19, 36), New Size(16, 16))
                GRFX.DrawImage(MBCarasEsfera(3), RECS)
            End If
            If Not IsNothing(MBCarasEsfera(4)) Then
                RECS = New Rectangle(New Point(2, 19), New Size(16, 16))
                GRFX.DrawImage(MBCarasEsfera(4), RECS)
            End If
            ' Only Yes continues to the disposal below. Cancel, No and any other result leave the
            ' images untouched.
            Select Case (New DLGMensajes(TipoDialogo.SI_NO, Recursos.GetString("General_ProcesoMensaje03", CIRecursos), MBConjunto, "", 0, False)).DialogResult
                Case Windows.Forms.DialogResult.Cancel
                    Exit Sub
                Case Windows.Forms.DialogResult.Yes
                Case Else
                    Exit Sub
            End Select
        End If
        ' The composite preview bitmap is disposed along with the faces so that nothing keeps
        ' showing discarded renders.
        If Not IsNothing(auxMBVistaPrevia) Then
            auxMBVistaPrevia.Dispose()
            auxMBVistaPrevia = Nothing
        End If
        If MBCarasEsfera.Length > 0 Then
            For Each MBAux As Bitmap In MBCarasEsfera
                If Not IsNothing(MBAux) Then
                    MBAux.Dispose()
                    MBAux = Nothing
                End If
            Next
            ' A zero-length array is what ConfiguraControles and the start handler test to decide
            ' that no results exist.
            ReDim MBCarasEsfera(-1)
        End If
        ConfiguraControles()
        ' When the sphere preview is on, the workspace background goes back to ImagenFondo,
        ' replacing the discarded composite.
        If CHKPrevisualizarEsfera.Checked = True Then
            MainFormInstance.Espacio.BackgroundImage = ImagenFondo
        End If
    End Sub

#End Region

End Class
