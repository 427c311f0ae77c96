' Removes saved hibernations and formula files for the file-management form, and sends Delete and
' Enter key presses in its lists to the matching buttons. DescartarHibernacion removes the same
' index from MainFormInstance.Hibernaciones, from LVHibernaciones, from its thumbnail image list
' and from two main-menu submenus, so all of these must share one order. BTNBorrarFormulas_Click
' locks the formula controls and freezes related lists on other forms. It splits the selection
' into names containing an asterisk, which are only reported, and deletable names. It confirms
' each deletion with a thumbnail dialog until apply-to-all is chosen, then rescans the formula
' files and restores the controls.
Imports System.IO

Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Partial Friend Class FRMArchivo
    Inherits System.Windows.Forms.Form

#Region " Designer "

#End Region

    ' Procedimiento para descartar la hibernacion indicada
    Friend Sub DescartarHibernacion(ByVal Indice As Integer)
        ' Any error raised while discarding lands in the Catch and is shown as a warning box;
        ' nothing already removed is put back.
        Try
            ' An index outside the array, which includes any index when the array is empty, is
            ' ignored without a message.
            If Indice >= 0 AndAlso Indice <= MainFormInstance.Hibernaciones.Length - 1 Then

                ' Each stored entry is a set of CRLF-separated lines and only the second one,
                ' index 1, is deserialized, so an entry with a single line throws into the Catch.
                Dim Hibernacion As HibernacionPortable = Serializador.DeserializaHibernacion(Split(MainFormInstance.Hibernaciones(Indice), vbCrLf)(1))

                ' A hibernation made as a render backup also has a backup, which is removed by its
                ' identifier before the hibernation file is deleted.
                If Hibernacion.Evento = Enumeraciones.TipoExportacion.BACKUP_RENDER Then FRMRenderizador.BorrarBackup(Hibernacion.Identificador)
                ' The file name and the thumbnail key are read from the list item's Name, so both
                ' removals must run before the item itself is removed two lines below.
                File.Delete(Rutas.CarpetaHibernacionesFF & "\" & LVHibernaciones.Items(Indice).Name)
                Array.Clear(MainFormInstance.Hibernaciones, Indice, 1)
                ILMiniaturasHibernaciones.Images.RemoveByKey(LVHibernaciones.Items(Indice).Name)
                LVHibernaciones.Items.Remove(LVHibernaciones.Items(Indice))
                ' Both submenus are addressed by the same position as the list view, so their
                ' order must match Hibernaciones.
                MainFormInstance.SubmenuReanudarHibernacion.DropDown.Items.Remove(MainFormInstance.SubmenuReanudarHibernacion.DropDown.Items(Indice))
                MainFormInstance.SubmenuBorrarHibernacion.DropDown.Items.Remove(MainFormInstance.SubmenuBorrarHibernacion.DropDown.Items(Indice))

                ' Closes the gap. With 3 entries and Indice 0, elements 1 and 2 move to slots 0
                ' and 1 (count 3 - 1 - 0 = 2); when Indice is the last slot nothing moves. The
                ' ReDim then drops the final slot, so a one-entry array becomes empty.
                If Indice < MainFormInstance.Hibernaciones.Length - 1 Then Array.Copy(MainFormInstance.Hibernaciones, Indice + 1, MainFormInstance.Hibernaciones, Indice, MainFormInstance.Hibernaciones.Length - 1 - Indice)
                ReDim Preserve MainFormInstance.Hibernaciones(MainFormInstance.Hibernaciones.Length - 2)

            End If
        Catch When Err.Number <> 0
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
        End Try
    End Sub

    Private Sub CHKSeleccionarTodosLosCalculos_MouseHover(sender As Object, e As System.EventArgs) Handles CHKSeleccionarTodosLosCalculos.MouseHover

        Dim ToolTip As String = Replace(Recursos.GetString("General_SeleccionarTodo", CIRecursos), "###", LVHibernaciones.Items.Count.ToString)

        ' With exactly one item, every occurrence of the localized General_Elementos word is
        ' replaced by that word minus its last character, which gives the singular form.
        If LVHibernaciones.Items.Count = 1 Then ToolTip = Replace(ToolTip, Recursos.GetString("General_Elementos", CIRecursos), Strings.Left(Recursos.GetString("General_Elementos", CIRecursos), Recursos.GetString("General_Elementos", CIRecursos).Length - 1))

        TTSeleccionaTodo.SetToolTip(CHKSeleccionarTodosLosCalculos, ToolTip)

    End Sub

    ' Procedimiento para borrar la formula seleccionada
    Private Sub BTNBorrarFormulas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNBorrarFormulas.Click

        ' AplicarATodas turns off the per-formula prompt once it is set. Both lists start empty
        ' and grow by one slot per selected item.
        Dim AplicarATodas As Boolean = False, ListaDeleteFormulas() As String = {}, ListaNoDeleteFormulas() As String = {}

        TPFormulas.Cursor = Cursors.WaitCursor
        LVFormulas.Enabled = False
        BTNBorrarFormulas.Enabled = False
        BTNImportarFormulas.Enabled = False
        CHKSeleccionarTodasLasFormulas.Enabled = False
        MainFormInstance.SubmenuBorrarFormula.Enabled = False
        MainFormInstance.SubmenuImportarFormulas.Enabled = False
        MainFormInstance.SubmenuTipoFormula.Enabled = False

        ' Items whose text contains an asterisk are only listed in a message and never deleted;
        ' all the others are queued in selection order.
        For Each Indice As Integer In LVFormulas.SelectedIndices
            If LVFormulas.Items(Indice).Text.Contains("*") Then
                ReDim Preserve ListaNoDeleteFormulas(ListaNoDeleteFormulas.Length)
                ListaNoDeleteFormulas(ListaNoDeleteFormulas.Length - 1) = LVFormulas.Items(Indice).Text
            Else
                ReDim Preserve ListaDeleteFormulas(ListaDeleteFormulas.Length)
                ListaDeleteFormulas(ListaDeleteFormulas.Length - 1) = LVFormulas.Items(Indice).Text
            End If
        Next

        If ListaNoDeleteFormulas.Length > 0 Then

            ' With more than one name, the list starts on its own paragraph after two line breaks.
            Dim ListaFormulas As String = If(ListaNoDeleteFormulas.Length > 1, vbCrLf & vbCrLf, Nothing) & Join(ListaNoDeleteFormulas, ", ")
            ' Splits the text at its last comma. Left keeps everything before that comma, and
            ' Replace with a start position returns only the tail from there, with its one
            ' separator swapped for the localized word for and. For example, A*, B*, C* becomes
            ' A*, B* plus the localized and, plus C*.
            If InStr(ListaFormulas, ", ") Then ListaFormulas = Strings.Left(ListaFormulas, InStrRev(ListaFormulas, ", ") - 1) & Replace(ListaFormulas, ", ", " " & Recursos.GetString("General_Y", CIRecursos) & " ", InStrRev(ListaFormulas, ", "), 1)

            MsgBox(Replace(Recursos.GetString("General_MensajeZ", CIRecursos), "###", ListaFormulas), MsgBoxStyle.Information, Recursos.GetString("General_Atencion", CIRecursos))

        End If

        ' Redraws of this list, the selector dialog list and the editor list are frozen here,
        ' together with both dropdown layouts, and resumed after the loop.
        LVFormulas.BeginUpdate()
        DLGSelector.LVElementos.BeginUpdate()
        FRMEdicion.LBFormulas.BeginUpdate()

        MainFormInstance.SubmenuBorrarFormula.DropDown.SuspendLayout()
        MainFormInstance.SubmenuTipoFormula.DropDown.SuspendLayout()

        Dim DialogoProceso As New DLGMensajes(Enumeraciones.TipoDialogo.ACTIVIDAD, Recursos.GetString("FRMArchivo_Mensaje01", CIRecursos), My.Resources.FFExplorer.ToBitmap, "", 0, False)
        Dim CuentaBorrados As Integer = 0

        ' The queue is consumed from the front. Each pass handles element 0 and siguiente removes
        ' it, so the loop ends when the queue is empty or when Abort clears it.
        Do Until ListaDeleteFormulas.Length = 0

            Application.DoEvents()

            If Not AplicarATodas Then

                ' Builds a 54x54 prompt image. The formula thumbnail sits in a white 24x24 square
                ' at (21, 21), from 54/2 - 6. A 32x32 question icon sits at (1, 1), from 54/2 -
                ' 26, and is drawn afterwards so it overlaps the thumbnail's corner.
                Dim MiniaturaFormula As New Bitmap(54, 54)
                Dim GraphFormula As Graphics = Graphics.FromImage(MiniaturaFormula)
                Dim ImageAreaFormula As New Rectangle(New Point(MiniaturaFormula.Width / 2 - 6, MiniaturaFormula.Height / 2 - 6), New Size(24, 24))
                Dim IconAreaFormula As New Rectangle(New Point(MiniaturaFormula.Width / 2 - 26, MiniaturaFormula.Height / 2 - 26), New Size(32, 32))

                GraphFormula.InterpolationMode = InterpolationMode.HighQualityBicubic
                GraphFormula.FillRectangle(Brushes.White, ImageAreaFormula)

                ' The formula code is the item text with the length of the localized
                ' General_Formula prefix cut off, then trimmed. The same code is the thumbnail key
                ' and the argument to BorrarFormula.
                Dim CodigoFormula As String = Trim(Mid(ListaDeleteFormulas(0), Recursos.GetString("General_Formula", CIRecursos).Length + 1))
                GraphFormula.DrawImage(ILMiniaturasFormulas.Images(CodigoFormula), ImageAreaFormula)
                GraphFormula.DrawImage(SystemIcons.Question.ToBitmap, IconAreaFormula)

                ' Only the last remaining formula gets a plain yes/no dialog; earlier ones also
                ' get apply-to-all and cancel choices.
                Select Case New DLGMensajes(If(ListaDeleteFormulas.Length = 1, Enumeraciones.TipoDialogo.SI_NO, Enumeraciones.TipoDialogo.SI_NO_SITODO_CANCELAR), Replace(Recursos.GetString("General_MensajeY", CIRecursos), "###", UCase(ListaDeleteFormulas(0))), MiniaturaFormula, "", 0, False).DialogResult

                    ' Cancel and No both skip only the current formula, and the loop moves on to
                    ' the next queued entry.
                    Case DialogResult.Cancel
                        GoTo siguiente

                    Case DialogResult.No
                        GoTo siguiente

                    Case DialogResult.Yes
                        BorrarFormula(CodigoFormula, False)
                        CuentaBorrados += 1
                        GoTo siguiente

                    ' Retry is handled as apply-to-all: the current formula is deleted and
                    ' AplicarATodas sends every later entry straight to the deletion below, with
                    ' no prompt.
                    Case DialogResult.Retry
                        BorrarFormula(CodigoFormula, False)
                        CuentaBorrados += 1
                        AplicarATodas = True
                        GoTo siguiente

                    ' Abort empties the queue and jumps out of the loop, bypassing siguiente,
                    ' whose copy and ReDim would fail on an empty array.
                    Case DialogResult.Abort
                        ListaDeleteFormulas = {}
                        Exit Do

                    Case Else
                        GoTo siguiente

                End Select

            End If

            Dim Formula As String = Trim(Mid(ListaDeleteFormulas(0), Recursos.GetString("General_Formula", CIRecursos).Length + 1))

            BorrarFormula(Formula, False)
            CuentaBorrados += 1

siguiente:

            ' Drops element 0. With one entry left, the copy moves nothing and the ReDim to -1
            ' leaves an empty array, which ends the loop.
            Array.Copy(ListaDeleteFormulas, 1, ListaDeleteFormulas, 0, ListaDeleteFormulas.Length - 1)
            ReDim Preserve ListaDeleteFormulas(ListaDeleteFormulas.Length - 2)

        Loop

        ' The formula files are rescanned only if at least one deletion happened.
        If CuentaBorrados > 0 Then BuscarArchivosFormula()

        Call DialogoProceso.Close()

        LVFormulas.EndUpdate()
        DLGSelector.LVElementos.EndUpdate()
        FRMEdicion.LBFormulas.EndUpdate()

        MainFormInstance.SubmenuBorrarFormula.DropDown.ResumeLayout()
        MainFormInstance.SubmenuTipoFormula.DropDown.ResumeLayout()

        LVFormulas.SelectedItems.Clear()
        CHKSeleccionarTodasLasFormulas.Checked = False

        LVFormulas.Enabled = True
        TPFormulas.Cursor = Cursors.Default
        BTNImportarFormulas.Enabled = True
        CHKSeleccionarTodasLasFormulas.Enabled = True
        MainFormInstance.SubmenuBorrarFormula.Enabled = True
        MainFormInstance.SubmenuImportarFormulas.Enabled = True
        MainFormInstance.SubmenuTipoFormula.Enabled = True

    End Sub

    Private Sub LVFormulas_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LVFormulas.KeyDown

        ' The Delete key takes effect only while the delete button is enabled, so it follows the
        ' same rules as a click; the handlers below repeat this pattern for their own lists.
        If e.KeyCode = Keys.Delete AndAlso BTNBorrarFormulas.Enabled Then
            BTNBorrarFormulas_Click(Nothing, Nothing)
            LVFormulas.Focus()
        End If

    End Sub

    Private Sub LVSuperFormulas_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LVSuperFormulas.KeyDown

        If e.KeyCode = Keys.Delete AndAlso BTNBorrarSuperFormulas.Enabled Then
            BTNBorrarSuperFormulas_Click(Nothing, Nothing)
            LVSuperFormulas.Focus()
        End If

    End Sub

    Private Sub LVPatrones_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LVPatrones.KeyDown

        If e.KeyCode = Keys.Delete AndAlso BTNBorrarPatrones.Enabled Then
            BTNBorrarPatrones_Click(Nothing, Nothing)
            LVPatrones.Focus()
        End If

    End Sub

    Private Sub LVPaletas_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LVPaletas.KeyDown

        If e.KeyCode = Keys.Delete AndAlso BTNBorrarPaletas.Enabled Then
            BTNBorrarPaletas_Click(Nothing, Nothing)
            LVPaletas.Focus()
        End If

    End Sub

    Private Sub LVHibernaciones_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LVHibernaciones.KeyDown

        If e.KeyCode = Keys.Delete AndAlso BTNDescartarHibernaciones.Enabled Then
            BTNDescartarHibernaciones_Click(Nothing, Nothing)
            LVHibernaciones.Focus()
            Exit Sub
        End If

        ' Enter is sent to the continue button under the same enabled check; the Exit Sub above
        ' keeps a Delete press from reaching this test.
        If e.KeyCode = Keys.Enter AndAlso BTNContinuarHibernaciones.Enabled Then
            BTNContinuarHibernaciones_Click(sender, e)
            LVHibernaciones.Focus()
        End If

    End Sub

    Private Sub LVParametrosRegistrados_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LVParametrosRegistrados.KeyDown

        If e.KeyCode = Keys.Delete AndAlso BTNBorrarParametros.Enabled Then
            BTNBorrarParametros_Click(sender, e)
            LVParametrosRegistrados.Focus()
            Exit Sub
        End If

        If e.KeyCode = Keys.Enter AndAlso BTNCargarParametros.Enabled Then
            BTNCargarParametros_Click(sender, e)
            LVParametrosRegistrados.Focus()
        End If

    End Sub

End Class
