''' <summary>
''' Modal dialog that renames one saved parameter set in the main form's RegistroParametros and
''' edits its comment. The constructor finds the entry by name and fills both boxes, treating the
''' localized "General_Nombre" and "General_Comentario" strings as empty placeholders. It then calls
''' ShowDialog itself, so creating the dialog blocks until it closes; the caller afterwards reads
''' DialogResult, the two boxes and DameNumeroDeParametros. Renaming replaces invalid path
''' characters and, if another entry already has the new name, asks before deleting that entry,
''' which shifts the array and forces the stored index to be looked up again.
''' </summary>
Friend Class DLGRenombrarParametros
#Region "Declaraciones"
    ''' <summary>
    ''' Copied from Multiple; it only decides whether the cancel-all button is shown on Load.
    ''' </summary>
    Private CancelarTodo As Boolean
    ''' <summary>
    ''' Position of the entry being renamed in RegistroParametros, matched case-insensitively and
    ''' refreshed after a clashing entry is deleted.
    ''' </summary>
    Private Indice As Integer
    Private Identificador As String
#End Region

#Region "Funciones"
    ''' <summary>
    ''' Array.FindIndex passes only the element to its predicate, so the name to match is read from
    ''' the box, and UCase makes the match case-insensitive.
    ''' </summary>
    Private Function EsIgualA_TXTNombreParametros_Text(p As ParametrosPortables) As Boolean
        Return UCase(p.Informacion.NombreParametros) = UCase(TXTNombreParametros.Text)
    End Function

    Private Function EsIgualA_Identificador(p As ParametrosPortables) As Boolean
        Return UCase(p.Informacion.NombreParametros) = UCase(Identificador)
    End Function
#End Region

    Friend Sub New(ByVal NombreOriginal As String, Optional ByVal ComentarioOriginal As String = "", Optional ByVal Multiple As Boolean = False)
        ' Replace with start 1 and count 1 drops only the first "? ", so "? Mandel" becomes
        ' "Mandel".
        Identificador = Replace(NombreOriginal, "? ", "", 1, 1)
        Indice = Array.FindIndex(Comun.MainFormInstance.RegistroParametros, AddressOf EsIgualA_Identificador)
        CancelarTodo = Multiple

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        If UCase(Identificador) <> UCase(Comun.Recursos.GetString("General_Nombre", Comun.CIRecursos)) And Identificador <> "" Then
            ' A real name is shown in black with the caret after its last character and renaming
            ' enabled; a placeholder or empty name leaves the box empty and the button disabled
            ' until TextChanged sees valid text.
            TXTNombreParametros.ForeColor = Color.Black
            TXTNombreParametros.Text = Identificador
            TXTNombreParametros.Select(Identificador.Length, 0)
            BTNRenombrar.Enabled = True
        Else
            TXTNombreParametros.Clear()
            BTNRenombrar.Enabled = False
        End If

        If UCase(ComentarioOriginal) <> UCase(Comun.Recursos.GetString("General_Comentario", Comun.CIRecursos)) And ComentarioOriginal <> "" Then
            TXTComentarioParametros.ForeColor = Color.Black
            TXTComentarioParametros.Text = ComentarioOriginal
            TXTComentarioParametros.Select(ComentarioOriginal.Length, 0)
        Else
            TXTComentarioParametros.Clear()
        End If

        ' Appends the name and, if given, the comment in parentheses, e.g. " Mandel (zoom)".
        Text &= " " & Identificador & If(ComentarioOriginal <> "", " (" & ComentarioOriginal & ")", "")

        PImagen.BackgroundImage = Imagenes.DameImagenB64(Comun.MainFormInstance.RegistroParametros(Indice).Informacion.MiniaturaFractalB64)

        ' Shown from the constructor, so New returns only after the dialog has closed.
        ShowDialog()
    End Sub

    Private Sub TXTNombreParametros_GotFocus(sender As Object, e As EventArgs) Handles TXTNombreParametros.GotFocus
        If UCase(TXTNombreParametros.Text) = UCase(Comun.Recursos.GetString("General_Nombre", Comun.CIRecursos)) Then
            TXTNombreParametros.Clear()
        End If
    End Sub

    Private Sub TXTNombreParametros_LostFocus(sender As Object, e As EventArgs) Handles TXTNombreParametros.LostFocus
        If UCase(TXTNombreParametros.Text) = UCase(Comun.Recursos.GetString("General_Nombre", Comun.CIRecursos)) Then
            TXTNombreParametros.Clear()
        End If
    End Sub

    Private Sub TXTNombreParametros_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTNombreParametros.KeyPress
        ' Enter acts as the rename button only while that button is enabled; the key is still
        ' checked against the invalid characters below.
        If e.KeyChar = ChrW(13) And BTNRenombrar.Enabled = True Then
            BTNRenombrar_Click(sender, e)
        End If

        For Each Caracter As Char In Comun.CaracteresNoValidosRuta
            If e.KeyChar = Caracter Then
                ' Handled drops the keystroke, so characters from CaracteresNoValidosRuta are not
                ' typed; pasted text skips KeyPress, and the rename button replaces such
                ' characters with '_' in any case.
                e.Handled = True
                Exit For
            End If
        Next
    End Sub

    Private Sub TXTNombreParametros_TextChanged(sender As Object, e As EventArgs) Handles TXTNombreParametros.TextChanged
        ' While TraspasandoEstado is set, text changes leave the colour and button state as they
        ' were.
        If Not Comun.TraspasandoEstado Then
            If UCase(TXTNombreParametros.Text) <> UCase(Comun.Recursos.GetString("General_Nombre", Comun.CIRecursos)) And TXTNombreParametros.Text <> "" Then
                TXTNombreParametros.ForeColor = Color.Black
                BTNRenombrar.Enabled = True
            ElseIf UCase(TXTNombreParametros.Text) = UCase(Comun.Recursos.GetString("General_Nombre", Comun.CIRecursos)) Or TXTNombreParametros.Text = "" Then
                ' Empty or placeholder text turns grey and blocks renaming.
                TXTNombreParametros.ForeColor = Color.FromArgb(128, 128, 128)
                BTNRenombrar.Enabled = False
            End If
        End If
    End Sub

    Private Sub TXTComentarioParametros_GotFocus(sender As Object, e As EventArgs) Handles TXTComentarioParametros.GotFocus
        If UCase(TXTComentarioParametros.Text) = UCase(Comun.Recursos.GetString("General_Comentario", Comun.CIRecursos)) Then
            TXTComentarioParametros.Clear()
        End If
    End Sub

    Private Sub TXTComentarioParametros_LostFocus(sender As Object, e As EventArgs) Handles TXTComentarioParametros.LostFocus
        If UCase(TXTComentarioParametros.Text) = UCase(Comun.Recursos.GetString("General_Comentario", Comun.CIRecursos)) Then
            TXTComentarioParametros.Clear()
        End If
    End Sub

    Private Sub TXTComentarioParametros_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTComentarioParametros.KeyPress
        If e.KeyChar = ChrW(13) And BTNRenombrar.Enabled = True Then
            BTNRenombrar_Click(sender, e)
        End If
    End Sub

    Private Sub TXTComentarioParametros_TextChanged(sender As Object, e As EventArgs) Handles TXTComentarioParametros.TextChanged
        If Not Comun.TraspasandoEstado Then
            If UCase(TXTComentarioParametros.Text) <> UCase(Comun.Recursos.GetString("General_Comentario", Comun.CIRecursos)) And TXTComentarioParametros.Text <> "" Then
                TXTComentarioParametros.ForeColor = Color.Black
            ElseIf UCase(TXTComentarioParametros.Text) = UCase(Comun.Recursos.GetString("General_Comentario", Comun.CIRecursos)) Or TXTComentarioParametros.Text = "" Then
                TXTComentarioParametros.ForeColor = Color.FromArgb(128, 128, 128)
            End If
        End If
    End Sub

    Private Sub BTNCancelarTodo_Click(sender As Object, e As EventArgs) Handles BTNCancelarTodo.Click
        ' Abort differs from the Cancel result of the other button, so a caller can tell
        ' cancel-all from a single cancel.
        DialogResult = Windows.Forms.DialogResult.Abort

        Close()
    End Sub
    Private Sub BTNCancelar_Click(sender As Object, e As EventArgs) Handles BTNCancelar.Click
        DialogResult = Windows.Forms.DialogResult.Cancel

        Close()
    End Sub
    Private Sub BTNRenombrar_Click(sender As Object, e As EventArgs) Handles BTNRenombrar.Click
        ' E.g. an invalid character becomes '_' and surrounding spaces are trimmed before the name
        ' is compared or returned.
        TXTNombreParametros.Text = Trim(Comun.SustituyeCaracteresNoValidosRuta(TXTNombreParametros.Text, "_"c))
        ' A name unchanged apart from case closes with OK without searching for clashes.
        If UCase(TXTNombreParametros.Text) <> UCase(Identificador) Then
            ' This local Indice shadows the field: it holds the clashing entry, while Me.Indice
            ' stays the entry being renamed.
            Dim Indice As Integer = Array.FindIndex(Comun.MainFormInstance.RegistroParametros, AddressOf EsIgualA_TXTNombreParametros_Text)
            If Indice > -1 Then
                Dim BMP As New Bitmap(54, 54)
                Dim G As Graphics = Graphics.FromImage(BMP)
                ' On the 54x54 preview RectangEx spans pixels 5 to 28 and RectangNew 25 to 48 on
                ' both axes, so the two 24-pixel thumbnails overlap in a 4-pixel corner, the
                ' renamed one drawn on top.
                Dim RectangEx As New Rectangle(New Point(CInt(BMP.Width / 2 - 22), CInt(BMP.Height / 2 - 22)), New Size(24, 24))
                Dim RectangNew As New Rectangle(New Point(CInt(BMP.Width / 2 - 2), CInt(BMP.Height / 2 - 2)), New Size(24, 24))
                G.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                G.DrawImage(Imagenes.DameImagenB64(Comun.MainFormInstance.RegistroParametros(Indice).Informacion.MiniaturaFractalB64), RectangEx)
                G.DrawRectangle(Pens.Red, RectangEx)
                G.DrawImage(Imagenes.DameImagenB64(Comun.MainFormInstance.RegistroParametros(Me.Indice).Informacion.MiniaturaFractalB64), RectangNew)
                G.DrawRectangle(Pens.LimeGreen, RectangNew)

                ' The message gets the new name in upper case in place of "###"; DialogResult is
                ' read straight after New, so the message dialog is treated as modal.
                Select Case New DLGMensajes(Enumeraciones.TipoDialogo.SI_NO, Replace(Comun.Recursos.GetString("FRMArchivo_Mensaje03", Comun.CIRecursos), "###", UCase(TXTNombreParametros.Text)), BMP, "", 0, False).DialogResult
                    Case Windows.Forms.DialogResult.Yes
                        FRMArchivo.BorrarParametros(Indice, True)
                        FRMArchivo.ReorganizarImagenesParametros()
                        ' Deleting the clashing entry can move the renamed one to a lower
                        ' position, so its index is found again by the original name.
                        Me.Indice = Array.FindIndex(Comun.MainFormInstance.RegistroParametros, AddressOf EsIgualA_Identificador)
                        DialogResult = Windows.Forms.DialogResult.OK

                        Close()
                    Case Windows.Forms.DialogResult.Cancel, Windows.Forms.DialogResult.No
                        ' No or Cancel keeps this dialog open with the name selected for retyping.
                        TXTNombreParametros.SelectAll()
                        TXTNombreParametros.Focus()
                End Select
            Else
                DialogResult = Windows.Forms.DialogResult.OK

                Close()
            End If
        Else
            DialogResult = Windows.Forms.DialogResult.OK

            Close()
        End If
    End Sub

    Private Sub DLGRenombrarParametros_Load(sender As Object, e As EventArgs) Handles Me.Load
        Icon = My.Resources.Formularios

        BTNCancelarTodo.Visible = CancelarTodo
    End Sub

    Friend Function DameNumeroDeParametros() As Integer
        ' After a confirmed overwrite this is the recomputed position, not the one found in New.
        Return Indice
    End Function

    Private Sub DLGRenombrarParametros_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' Escape closes without setting DialogResult, so a modal form reports Cancel.
            Close()
        End If
    End Sub
End Class
