' Saves the generated sphere face images, plus a cross-shaped composite of them, and keeps this
' form's checkboxes, background option and scroll-bar labels in step with their controls. The save
' handler takes one file name from the user and derives a name for each face that is present. It
' warns when face files already exist, then writes each face and the composite built by
' DameVistaConjunto. Faces are held in the shared MBCarasEsfera array, where index 0 is the
' central face and 1 to 4 are top, right, bottom and left. The same indexes choose both the file
' names and the composite positions.
Partial Friend Class FRMRiemann
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Writes nothing until the loop ends, so cancelling the dialog on any pass leaves the disk
	''' untouched. Files are written only after the user accepts a name that either overwrites no
	''' face file or has been confirmed.
	''' </summary>
	Friend Sub BTNGuardar_Click(sender As Object, e As EventArgs) Handles BTNGuardar.Click
        Dim DestinoImagenCara() As String
        Dim ImagenesVistaConjuntaGuardadas As String
        Dim ArchivosNoExistentes As String
        Dim ArchivosNoSobrescritos() As String
        Dim Respuesta As MsgBoxResult

        SFDGuardar.CheckPathExists = True
        SFDGuardar.AddExtension = True
        SFDGuardar.FilterIndex = 1
        SFDGuardar.Filter = Recursos.GetString("General_Filtro02", CIRecursos) & "|" & Recursos.GetString("General_Filtro03", CIRecursos)
        SFDGuardar.FileName = NombrePropuestoImagenes

        Do
            If SFDGuardar.ShowDialog <> DialogResult.OK Then Exit Sub

            ' Reset on each pass so existing files found for a name the user rejected don't carry
            ' over to the next choice.
            ReDim ArchivosNoSobrescritos(-1)

            ' Slots 0 to 4 mirror MBCarasEsfera and stay Nothing for faces that weren't generated.
            ' Slot 5 is the composite and always gets the chosen path unchanged. Example: choosing
            ' out\esfera.png gives faces such as "out\esfera - <view> <face>.png" beside
            ' "out\esfera.png".
            ReDim DestinoImagenCara(5)
            If Not IsNothing(MBCarasEsfera(0)) Then
                ' The central face's label follows the view radio button: front face for the front
                ' view, back face otherwise.
                DestinoImagenCara(0) = IO.Path.GetDirectoryName(SFDGuardar.FileName) & "\" & IO.Path.GetFileNameWithoutExtension(SFDGuardar.FileName) & " - " & If(RBVistaDelantera.Checked, Recursos.GetString("FRMRiemann_VistaDelantera", CIRecursos), Recursos.GetString("FRMRiemann_VistaTrasera", CIRecursos)) & " " & If(RBVistaDelantera.Checked, LCase(Recursos.GetString("FRMRiemann_CaraDelantera", CIRecursos)), LCase(Recursos.GetString("FRMRiemann_CaraTrasera", CIRecursos))) & IO.Path.GetExtension(SFDGuardar.FileName)
            End If
            If Not IsNothing(MBCarasEsfera(1)) Then
                DestinoImagenCara(1) = IO.Path.GetDirectoryName(SFDGuardar.FileName) & "\" & IO.Path.GetFileNameWithoutExtension(SFDGuardar.FileName) & " - " & If(RBVistaDelantera.Checked, Recursos.GetString("FRMRiemann_VistaDelantera", CIRecursos), Recursos.GetString("FRMRiemann_VistaTrasera", CIRecursos)) & " " & LCase(Recursos.GetString("FRMRiemann_CaraSuperior", CIRecursos)) & IO.Path.GetExtension(SFDGuardar.FileName)
            End If
            If Not IsNothing(MBCarasEsfera(2)) Then
                DestinoImagenCara(2) = IO.Path.GetDirectoryName(SFDGuardar.FileName) & "\" & IO.Path.GetFileNameWithoutExtension(SFDGuardar.FileName) & " - " & If(RBVistaDelantera.Checked, Recursos.GetString("FRMRiemann_VistaDelantera", CIRecursos), Recursos.GetString("FRMRiemann_VistaTrasera", CIRecursos)) & " " & LCase(Recursos.GetString("FRMRiemann_CaraDerecha", CIRecursos)) & IO.Path.GetExtension(SFDGuardar.FileName)
            End If
            If Not IsNothing(MBCarasEsfera(3)) Then
                DestinoImagenCara(3) = IO.Path.GetDirectoryName(SFDGuardar.FileName) & "\" & IO.Path.GetFileNameWithoutExtension(SFDGuardar.FileName) & " - " & If(RBVistaDelantera.Checked, Recursos.GetString("FRMRiemann_VistaDelantera", CIRecursos), Recursos.GetString("FRMRiemann_VistaTrasera", CIRecursos)) & " " & LCase(Recursos.GetString("FRMRiemann_CaraInferior", CIRecursos)) & IO.Path.GetExtension(SFDGuardar.FileName)
            End If
            If Not IsNothing(MBCarasEsfera(4)) Then
                DestinoImagenCara(4) = IO.Path.GetDirectoryName(SFDGuardar.FileName) & "\" & IO.Path.GetFileNameWithoutExtension(SFDGuardar.FileName) & " - " & If(RBVistaDelantera.Checked, Recursos.GetString("FRMRiemann_VistaDelantera", CIRecursos), Recursos.GetString("FRMRiemann_VistaTrasera", CIRecursos)) & " " & LCase(Recursos.GetString("FRMRiemann_CaraIzquierda", CIRecursos)) & IO.Path.GetExtension(SFDGuardar.FileName)
            End If
            DestinoImagenCara(5) = IO.Path.GetDirectoryName(SFDGuardar.FileName) & "\" & IO.Path.GetFileNameWithoutExtension(SFDGuardar.FileName) & IO.Path.GetExtension(SFDGuardar.FileName)

            ImagenesVistaConjuntaGuardadas = Nothing
            ' Every present destination adds one slot to ArchivosNoSobrescritos, but only an
            ' existing face file fills it; the others stay Nothing. The composite, at the last
            ' index, is never checked for existence. It appears in the list of files to save but
            ' never in the overwrite warning.
            For I As Integer = 0 To DestinoImagenCara.Length - 1
                If Not IsNothing(DestinoImagenCara(I)) Then
                    ReDim Preserve ArchivosNoSobrescritos(ArchivosNoSobrescritos.Length)
                    If I < DestinoImagenCara.Length - 1 AndAlso New IO.FileInfo(DestinoImagenCara(I)).Exists Then ArchivosNoSobrescritos(ArchivosNoSobrescritos.Length - 1) = DestinoImagenCara(I)
                    ImagenesVistaConjuntaGuardadas &= IO.Path.GetFileName(DestinoImagenCara(I)) & vbNewLine
                End If
            Next

            ' Shows every file about to be written, the composite included, before any overwrite
            ' question.
            MsgBox(Recursos.GetString("FRMRiemann_Mensaje01", CIRecursos) & vbNewLine & vbNewLine & ImagenesVistaConjuntaGuardadas, MsgBoxStyle.Information, Recursos.GetString("General_Atencion", CIRecursos))

            If ArchivosNoSobrescritos.Length > 0 Then
                ArchivosNoExistentes = ""
                ' Slots left Nothing belong to files that don't exist yet, so only real clashes
                ' are listed.
                For Each ArchivoExistente As String In ArchivosNoSobrescritos
                    If Not IsNothing(ArchivoExistente) Then
                        ArchivosNoExistentes &= IO.Path.GetFileName(ArchivoExistente) & vbNewLine
                    End If
                Next
            Else
                Exit Do
            End If
            ' No face file would be overwritten, so the save goes ahead without asking.
            If ArchivosNoExistentes = "" Then
                Exit Do
            End If

            ' Yes leaves the loop and overwrites; No shows the save dialog again so a different
            ' name can be chosen.
            Respuesta = MsgBox(Recursos.GetString("FRMRiemann_Mensaje02", CIRecursos) & vbNewLine & vbNewLine & ArchivosNoExistentes, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, Recursos.GetString("General_Atencion", CIRecursos))
        Loop While Respuesta = MsgBoxResult.Cancel OrElse Respuesta = MsgBoxResult.No

        ' Each face goes to the destination with the same index. PNG targets get Parametros, and
        ' other formats get an empty string.
        For I As Byte = 0 To MBCarasEsfera.Length - 1
            If Not IsNothing(MBCarasEsfera(I)) Then FRMArchivo.GuardaImagenEnArchivo(MBCarasEsfera(I), DestinoImagenCara(I), If(UCase(IO.Path.GetExtension(DestinoImagenCara(I))) = ".PNG", Parametros, ""))
        Next

        ' The composite is built fresh for this save and disposed as soon as it is written.
        Using VistaConjunto As Bitmap = DameVistaConjunto()
            FRMArchivo.GuardaImagenEnArchivo(VistaConjunto, SFDGuardar.FileName, If(UCase(IO.Path.GetExtension(SFDGuardar.FileName)) = ".PNG", Parametros, ""))
        End Using

        ' The next save dialog opens in the folder just used.
        SFDGuardar.InitialDirectory = IO.Path.GetDirectoryName(SFDGuardar.FileName)

        ' When called from code with no sender, image generation is started again once the files
        ' are saved.
        If IsNothing(sender) Then BTNIniciarGeneracionDeImagenes_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Builds a square canvas three cells wide, each cell one face plus a margin on both sides. It
    ''' places the central face in the middle cell and the other four in the top, right, bottom and
    ''' left cells. Each face sits against the outer margin of its cell. The caller owns and must
    ''' dispose the returned bitmap.
    ''' </summary>
    Private Function DameVistaConjunto() As Bitmap
        Dim TamanoImagenFinal As Integer
        Dim TamanoOriVistaPreviaEsfera As Integer
        Dim ResolucionVP As Integer
        Dim VistaPreviaEsfera As Bitmap
        Dim ThisGrafico As Graphics
        Dim Fondo As Color
        Dim Linea As Color

        TamanoImagenFinal = 0
        ' The face size comes from the entry selected in CBTamaños. Which resolution table is read
        ' depends on DLGAcercaDe.EstadoFirma.
        If DLGAcercaDe.EstadoFirma = Enumeraciones.EstadoFirma.INDETERMINADO Then
            TamanoImagenFinal = FRMTamaño.Resoluciones100(CBTamaños.SelectedIndex).Width
        Else
            TamanoImagenFinal = FRMTamaño.ResolucionesSoportadas100(CBTamaños.SelectedIndex).Width
        End If

        ' Example: a 960 px face gives 960 * 12 / 96 = 120 px of margin on each side.
        TamanoOriVistaPreviaEsfera = CInt(TamanoImagenFinal * 12 / 96) 'Los espacios laterales equivalen a 12 px (12 px = 0,125 in)

        ' Continuing the example, (960 + 2 * 120) * 3 = 3600, so the canvas is 3600 x 3600 and
        ' each cell is 1200 px.
        ResolucionVP = (TamanoImagenFinal + TamanoOriVistaPreviaEsfera * 2) * 3

        VistaPreviaEsfera = New Bitmap(ResolucionVP, ResolucionVP)
        ThisGrafico = Graphics.FromImage(VistaPreviaEsfera)

        ' Takes the top-left pixel of the first face present as the fill colour. With no faces the
        ' canvas stays transparent.
        Fondo = Color.Transparent
        For Each MB As Bitmap In MBCarasEsfera
            If Not IsNothing(MB) Then
                Fondo = MB.GetPixel(0, 0)
                Exit For
            End If
        Next
        ThisGrafico.Clear(Fondo)

        ' Outlines are black unless the background is fully opaque, in which case they use its RGB
        ' inverse. Example: a background of (0, 0, 255) gives yellow (255, 255, 0).
        Linea = Color.Black
        If Fondo.A = 255 Then
            Linea = Color.FromArgb(255 - Fondo.R, 255 - Fondo.G, 255 - Fondo.B)
        End If

        ' Outline rectangles are one pixel smaller than the face so the drawn edge stays inside
        ' the face's area. With the 3600 px example, the centre is at 1320, the top face at y =
        ' 120, the right face at x = 3600 - 120 - 960 = 2520, and the left face at x = 120.
        Using Lapiz As New Pen(Linea, 1)
            ThisGrafico.DrawEllipse(Lapiz, New Rectangle(New Point(CInt(VistaPreviaEsfera.Width / 2 - TamanoImagenFinal / 2), CInt(VistaPreviaEsfera.Height / 2 - TamanoImagenFinal / 2)), New Size(TamanoImagenFinal - 1, TamanoImagenFinal - 1)))
            ThisGrafico.DrawEllipse(Lapiz, New Rectangle(New Point(CInt(VistaPreviaEsfera.Width / 2 - TamanoImagenFinal / 2), TamanoOriVistaPreviaEsfera), New Size(TamanoImagenFinal - 1, TamanoImagenFinal - 1)))
            ThisGrafico.DrawEllipse(Lapiz, New Rectangle(New Point(VistaPreviaEsfera.Width - TamanoOriVistaPreviaEsfera - TamanoImagenFinal, CInt(VistaPreviaEsfera.Height / 2 - TamanoImagenFinal / 2)), New Size(TamanoImagenFinal - 1, TamanoImagenFinal - 1)))
            ThisGrafico.DrawEllipse(Lapiz, New Rectangle(New Point(CInt(VistaPreviaEsfera.Width / 2 - TamanoImagenFinal / 2), VistaPreviaEsfera.Height - TamanoOriVistaPreviaEsfera - TamanoImagenFinal), New Size(TamanoImagenFinal - 1, TamanoImagenFinal - 1)))
            ThisGrafico.DrawEllipse(Lapiz, New Rectangle(New Point(TamanoOriVistaPreviaEsfera, CInt(VistaPreviaEsfera.Height / 2 - TamanoImagenFinal / 2)), New Size(TamanoImagenFinal - 1, TamanoImagenFinal - 1)))
        End Using

        ' Faces are drawn after the outlines, at full size over the same rectangles. The index to
        ' position mapping must match the outline order above and the file name labels in
        ' BTNGuardar_Click.
        For I As Integer = 0 To MBCarasEsfera.Length - 1
            If Not IsNothing(MBCarasEsfera(I)) Then
                Select Case I
                    Case 0 : ThisGrafico.DrawImage(MBCarasEsfera(I), New Rectangle(New Point(CInt(VistaPreviaEsfera.Width / 2 - TamanoImagenFinal / 2), CInt(VistaPreviaEsfera.Height / 2 - TamanoImagenFinal / 2)), New Size(TamanoImagenFinal, TamanoImagenFinal)))
                    Case 1 : ThisGrafico.DrawImage(MBCarasEsfera(I), New Rectangle(New Point(CInt(VistaPreviaEsfera.Width / 2 - TamanoImagenFinal / 2), TamanoOriVistaPreviaEsfera), New Size(TamanoImagenFinal, TamanoImagenFinal)))
                    Case 2 : ThisGrafico.DrawImage(MBCarasEsfera(I), New Rectangle(New Point(VistaPreviaEsfera.Width - TamanoOriVistaPreviaEsfera - TamanoImagenFinal, CInt(VistaPreviaEsfera.Height / 2 - TamanoImagenFinal / 2)), New Size(TamanoImagenFinal, TamanoImagenFinal)))
                    Case 3 : ThisGrafico.DrawImage(MBCarasEsfera(I), New Rectangle(New Point(CInt(VistaPreviaEsfera.Width / 2 - TamanoImagenFinal / 2), VistaPreviaEsfera.Height - TamanoOriVistaPreviaEsfera - TamanoImagenFinal), New Size(TamanoImagenFinal, TamanoImagenFinal)))
                    Case 4 : ThisGrafico.DrawImage(MBCarasEsfera(I), New Rectangle(New Point(TamanoOriVistaPreviaEsfera, CInt(VistaPreviaEsfera.Height / 2 - TamanoImagenFinal / 2)), New Size(TamanoImagenFinal, TamanoImagenFinal)))
                End Select
            End If
        Next
        ' Only the Graphics object is released here; the bitmap goes back to the caller.
        ThisGrafico.Dispose()
        Return VistaPreviaEsfera
    End Function

	''' <summary>
	''' The generation button stays enabled while any of the five face boxes is checked. Unchecking
	''' a box while "select all" is fully checked moves "select all" to Indeterminate. The four
	''' handlers below repeat this for their own box.
	''' </summary>
	Private Sub CHKCentral_CheckedChanged(sender As Object, e As EventArgs) Handles CHKCentral.CheckedChanged
        BTNIniciarGeneracionDeImagenes.Enabled = CHKCentral.Checked Or CHKSuperior.Checked Or CHKDerecha.Checked Or CHKInferior.Checked Or CHKIzquierda.Checked
        If CHKCentral.Checked = False And CHKSeleccionarTodo.CheckState = CheckState.Checked Then CHKSeleccionarTodo.CheckState = CheckState.Indeterminate
    End Sub
    Private Sub CHKSuperior_CheckedChanged(sender As Object, e As EventArgs) Handles CHKSuperior.CheckedChanged
        BTNIniciarGeneracionDeImagenes.Enabled = CHKCentral.Checked Or CHKSuperior.Checked Or CHKDerecha.Checked Or CHKInferior.Checked Or CHKIzquierda.Checked
        If CHKSuperior.Checked = False And CHKSeleccionarTodo.CheckState = CheckState.Checked Then CHKSeleccionarTodo.CheckState = CheckState.Indeterminate
    End Sub
    Private Sub CHKDerecha_CheckedChanged(sender As Object, e As EventArgs) Handles CHKDerecha.CheckedChanged
        BTNIniciarGeneracionDeImagenes.Enabled = CHKCentral.Checked Or CHKSuperior.Checked Or CHKDerecha.Checked Or CHKInferior.Checked Or CHKIzquierda.Checked
        If CHKDerecha.Checked = False And CHKSeleccionarTodo.CheckState = CheckState.Checked Then CHKSeleccionarTodo.CheckState = CheckState.Indeterminate
    End Sub
    Private Sub CHKInferior_CheckedChanged(sender As Object, e As EventArgs) Handles CHKInferior.CheckedChanged
        BTNIniciarGeneracionDeImagenes.Enabled = CHKCentral.Checked Or CHKSuperior.Checked Or CHKDerecha.Checked Or CHKInferior.Checked Or CHKIzquierda.Checked
        If CHKInferior.Checked = False And CHKSeleccionarTodo.CheckState = CheckState.Checked Then CHKSeleccionarTodo.CheckState = CheckState.Indeterminate
    End Sub
    Private Sub CHKIzquierda_CheckedChanged(sender As Object, e As EventArgs) Handles CHKIzquierda.CheckedChanged
        BTNIniciarGeneracionDeImagenes.Enabled = CHKCentral.Checked Or CHKSuperior.Checked Or CHKDerecha.Checked Or CHKInferior.Checked Or CHKIzquierda.Checked
        If CHKIzquierda.Checked = False And CHKSeleccionarTodo.CheckState = CheckState.Checked Then CHKSeleccionarTodo.CheckState = CheckState.Indeterminate
	End Sub

    ''' <summary>
    ''' Switches the preview area between a solid exterior colour, with inverse-coloured frames and
    ''' labels, and the Transparencia background, with black frames and gray labels. Both branches
    ''' clear the five viewers' images before calling ObtenerDatos and starting Temporizador.
    ''' </summary>
    Private Sub CHKFondo_CheckedChanged(sender As Object, e As EventArgs) Handles CHKFondo.CheckedChanged
        Dim ColorInverso As Color

        ' Changes made while the form is hidden skip the whole restyle, including the closing
        ' ObtenerDatos call and the timer start.
        If Not Me.Visible Then Exit Sub

        If CHKFondo.Checked Then
            ' FromArgb with three arguments gives an opaque colour. Example: an exterior colour of
            ' (30, 144, 255) gives text and frames in (225, 111, 0).
            ColorInverso = Color.FromArgb(255 - CDColorExterior.Color.R, 255 - CDColorExterior.Color.G, 255 - CDColorExterior.Color.B)
            MuestraMarcos(ColorInverso)

            PVistaPreviaSecuencia.BackgroundImage = My.Resources.Transparencia

            PBVisorCentral.Image = Nothing
            PBVisorSuperior.Image = Nothing
            PBVisorInferior.Image = Nothing
            PBVisorIzquierda.Image = Nothing
            PBVisorDerecha.Image = Nothing

            PFondoGeneral.BackColor = CDColorExterior.Color
            PFondoGeneral.BackgroundImage = Nothing
            ' The hand cursor is set only while the solid background is shown; the else branch
            ' restores the default cursor.
            PFondoGeneral.Cursor = Cursors.Hand

            LBLCentral.BackColor = CDColorExterior.Color
            LBLCentral.ForeColor = ColorInverso
            LBLSuperior.BackColor = CDColorExterior.Color
            LBLSuperior.ForeColor = ColorInverso
            LBLDerecha.BackColor = CDColorExterior.Color
            LBLDerecha.ForeColor = ColorInverso
            LBLInferior.BackColor = CDColorExterior.Color
            LBLInferior.ForeColor = ColorInverso
            LBLIzquierda.BackColor = CDColorExterior.Color
            LBLIzquierda.ForeColor = ColorInverso
            CHKFondo.BackColor = CDColorExterior.Color
            CHKFondo.ForeColor = ColorInverso

            LBLPorcentajeCentral.BackColor = CDColorExterior.Color
            LBLPorcentajeCentral.ForeColor = ColorInverso
            LBLPorcentajeSuperior.BackColor = CDColorExterior.Color
            LBLPorcentajeSuperior.ForeColor = ColorInverso
            LBLPorcentajeDerecha.BackColor = CDColorExterior.Color
            LBLPorcentajeDerecha.ForeColor = ColorInverso
            LBLPorcentajeInferior.BackColor = CDColorExterior.Color
            LBLPorcentajeInferior.ForeColor = ColorInverso
            LBLPorcentajeIzquierda.BackColor = CDColorExterior.Color
            LBLPorcentajeIzquierda.ForeColor = ColorInverso
        Else
            ' Without a solid background the frames are always black, whatever the exterior
            ' colour.
            MuestraMarcos(Color.Black)

            PVistaPreviaSecuencia.BackgroundImage = My.Resources.Transparencia

            PBVisorCentral.Image = Nothing
            PBVisorSuperior.Image = Nothing
            PBVisorInferior.Image = Nothing
            PBVisorIzquierda.Image = Nothing
            PBVisorDerecha.Image = Nothing

            PFondoGeneral.BackgroundImage = My.Resources.Transparencia
            PFondoGeneral.Cursor = Cursors.Default

            LBLCentral.BackColor = Color.Gray
            LBLCentral.ForeColor = Color.Black
            LBLSuperior.BackColor = Color.Gray
            LBLSuperior.ForeColor = Color.Black
            LBLDerecha.BackColor = Color.Gray
            LBLDerecha.ForeColor = Color.Black
            LBLInferior.BackColor = Color.Gray
            LBLInferior.ForeColor = Color.Black
            LBLIzquierda.BackColor = Color.Gray
            LBLIzquierda.ForeColor = Color.Black
            CHKFondo.BackColor = Color.Gray
            CHKFondo.ForeColor = Color.Black

            LBLPorcentajeCentral.BackColor = Color.Gray
            LBLPorcentajeCentral.ForeColor = Color.Black
            LBLPorcentajeSuperior.BackColor = Color.Gray
            LBLPorcentajeSuperior.ForeColor = Color.Black
            LBLPorcentajeDerecha.BackColor = Color.Gray
            LBLPorcentajeDerecha.ForeColor = Color.Black
            LBLPorcentajeInferior.BackColor = Color.Gray
            LBLPorcentajeInferior.ForeColor = Color.Black
            LBLPorcentajeIzquierda.BackColor = Color.Gray
            LBLPorcentajeIzquierda.ForeColor = Color.Black
        End If


        ' Runs only after the viewers have been cleared and restyled above, so it follows the new
        ' background setting.
        ObtenerDatos()
        Temporizador.Start()
    End Sub

	''' <summary>
	''' The value label sits 3 px to the left of the scroll bar. Its text is set first so the
	''' position uses the label's width for the new value.
	''' </summary>
	Private Sub HSBVueltasFoco_Scroll(sender As Object, e As ScrollEventArgs) Handles HSBVueltasFoco.Scroll
        LBLValorVueltasFoco.Text = HSBVueltasFoco.Value.ToString
        LBLValorVueltasFoco.Left = HSBVueltasFoco.Location.X - LBLValorVueltasFoco.Width - 3
        ' A sequence needs at least one non-zero turn count. Example: focus 0 and sphere 2 enables
        ' the button, while 0 and 0 disables it.
        BTNIniciarGeneracionDeSecuencia.Enabled = HSBVueltasFoco.Value <> 0 Or HSBVueltasEsfera.Value <> 0
	End Sub
    Private Sub HSBVueltasEsfera_Scroll(sender As Object, e As ScrollEventArgs) Handles HSBVueltasEsfera.Scroll
        LBLValorVueltasEsfera.Text = HSBVueltasEsfera.Value.ToString
        LBLValorVueltasEsfera.Left = HSBVueltasEsfera.Location.X - LBLValorVueltasEsfera.Width - 3
        BTNIniciarGeneracionDeSecuencia.Enabled = HSBVueltasFoco.Value <> 0 Or HSBVueltasEsfera.Value <> 0
	End Sub
	Private Sub HSBDuracion_Scroll(sender As Object, e As ScrollEventArgs) Handles HSBDuracion.Scroll
        ' Only the label changes here; the duration setting doesn't enable or disable any button.
        LBLValorDuracion.Text = HSBDuracion.Value & " s"
        LBLValorDuracion.Left = HSBDuracion.Location.X - LBLValorDuracion.Width - 3
    End Sub
End Class
