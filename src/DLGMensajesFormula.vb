' A modal message dialog shows a message, an image and a formatted rich-text explanation, and
' returns the user's choice through DialogResult: Yes, Retry for yes to all, No, Ignore for no to
' all, and Abort for cancel. The constructor stores the explanation text and then opens the dialog
' itself, so the caller reads DialogResult once the constructor returns. When the form loads, it
' strips the <Bullet>, <Indent>, </Indent> and <Green> line tags from the explanation and records
' which lines carried them. It then applies bullets, indents, green color and bold section names
' to those lines.
Imports System.ComponentModel
Imports System.Resources

Friend Class DLGMensajesFormula
    Private Informacion As String
    Private Avisar As Boolean

    Friend Sub New(
        Imagen As Bitmap,
        Mensaje As String,
        Informacion As String,
        Titulo As String,
        Optional Avisar As Boolean = True)

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        If String.IsNullOrEmpty(Titulo) Then
            Text = My.Application.Info.ProductName
        Else
            Text = Titulo
        End If
        ' Both fields must be set before ShowDialog below, because the Load handler reads
        ' Informacion and the yes-to-all button reads Avisar.
        Me.Informacion = Informacion
        Me.Avisar = Avisar

        LBLMensaje.Text = Mensaje
        PBImagen.SizeMode = PictureBoxSizeMode.CenterImage
        PBImagen.Image = Imagen
        StartPosition = FormStartPosition.CenterScreen
        ' ShowDialog blocks until the dialog closes, so the caller's New expression does not
        ' finish until the user has chosen.
        ShowDialog()
    End Sub

    Private Sub DLGMensajesFormula_KeyDown(
        sender As Object,
        e As KeyEventArgs) _
        Handles Me.KeyDown

        ' Escape closes the dialog without setting a result; a modal form closed this way reports
        ' DialogResult.Cancel.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub BTNSi_Click(
        sender As Object,
        e As EventArgs) _
        Handles BTNSi.Click

        DialogResult = DialogResult.Yes
        Close()
    End Sub

    Private Sub BTNSiATodo_Click(
        sender As Object,
        e As EventArgs) _
        Handles BTNSiATodo.Click

        ' When Avisar is True (the default), yes to all must be confirmed. If the user answers No,
        ' the dialog stays open with no result set.
        If Avisar Then
            Dim Respuesta As MsgBoxResult
            Respuesta = MsgBox(Recursos.GetString("General_MensajeZA", CIRecursos), MsgBoxStyle.Question + MsgBoxStyle.YesNo, Recursos.GetString("General_Atencion", CIRecursos))
            If Respuesta = MsgBoxResult.Yes Then
                DialogResult = DialogResult.Retry
                Close()
            End If
        Else
            DialogResult = DialogResult.Retry
            Close()
        End If
    End Sub

    Private Sub BTNNo_Click(
        sender As Object,
        e As EventArgs) _
        Handles BTNNo.Click

        DialogResult = DialogResult.No
        Close()
    End Sub

    Private Sub BTNNoATodo_Click(
        sender As Object,
        e As EventArgs) _
        Handles BTNNoATodo.Click

        DialogResult = DialogResult.Ignore
        Close()
    End Sub

    Private Sub BTNCancelar_Click(
        sender As Object,
        e As EventArgs) _
        Handles BTNCancelar.Click

        DialogResult = DialogResult.Abort
        Close()
    End Sub

    Private Sub DLGMensajesFormula_Load(
        sender As Object,
        e As EventArgs) _
        Handles MyBase.Load

        Dim FF As FontFamily 'Font Family
        Dim FS As Single 'Font Size

        ' The original font is captured before the text is replaced, so the bold fonts applied
        ' later keep the same family and size.
        FF = RTBInformacion.SelectionFont.FontFamily
        FS = RTBInformacion.SelectionFont.Size
        RTBInformacion.Text = Informacion
        Dim Lineas() As String
        Dim LineasConBullet() As Integer = {}
        Dim LineasConIndent() As Integer = {}
        Dim LineasConVerde() As Integer = {}
        Lineas = RTBInformacion.Lines

        Dim Texto As String
        Dim TextoEncontrado As String
        Dim Posicion As Integer

        ' Only <Bullet> and <Indent> must open the line to be recognized, while <Green> may appear
        ' anywhere. A line whose text is blank once its tag is removed becomes a single space and
        ' is not recorded.
        For n = 0 To Lineas.Length - 1
            If Not String.IsNullOrEmpty(Lineas(n)) Then
                If Lineas(n).StartsWith("<Bullet>") Then
                    Texto = Replace(Lineas(n), "<Bullet>", Nothing)
                    If Not String.IsNullOrEmpty(Texto.Trim) Then
                        ' ReDim Preserve grows the array by one slot, and the new last slot
                        ' receives the line index. For example, length 0 becomes length 1, and
                        ' index 0 gets n.
                        ReDim Preserve LineasConBullet(LineasConBullet.Length)
                        LineasConBullet(LineasConBullet.Length - 1) = n
                        Lineas(n) = Texto
                    Else
                        Lineas(n) = " "
                    End If
                ElseIf Lineas(n).StartsWith("<Indent>") AndAlso Lineas(n).EndsWith("</Indent>") Then
                    Texto = Replace(Replace(Lineas(n), "<Indent>", Nothing), "</Indent>", Nothing)
                    If Not String.IsNullOrEmpty(Texto.Trim) Then
                        ReDim Preserve LineasConIndent(LineasConIndent.Length)
                        LineasConIndent(LineasConIndent.Length - 1) = n
                        Lineas(n) = Texto
                    Else
                        Lineas(n) = " "
                    End If
                ElseIf Lineas(n).StartsWith("<Indent>") Then
                    Dim Linea As Integer
                    Linea = n
                    Texto = Replace(Lineas(n), "<Indent>", Nothing)
                    If Not String.IsNullOrEmpty(Texto.Trim) Then
                        ReDim Preserve LineasConIndent(LineasConIndent.Length)
                        LineasConIndent(LineasConIndent.Length - 1) = Linea
                        Lineas(n) = Texto
                    Else
                        Lineas(n) = " "
                    End If
                    Do
                        Linea = Linea + 1
                        If Linea <= Lineas.Length - 1 Then
                            Texto = Lineas(Linea)
                            If Not String.IsNullOrEmpty(Texto) Then
                                ReDim Preserve LineasConIndent(LineasConIndent.Length)
                                If Not Texto.EndsWith("</Indent>") Then
                                    LineasConIndent(LineasConIndent.Length - 1) = Linea
                                Else
                                    LineasConIndent(LineasConIndent.Length - 1) = Linea
                                    Lineas(Linea) = Replace(Texto, "</Indent>", Nothing)
                                    Exit Do
                                End If
                            Else
                                Lineas(Linea) = " "
                            End If
                        Else
                            Exit Do
                        End If
                    Loop
                End If
                ' This check runs after the bullet and indent handling, so one line can be both
                ' bulleted or indented and green.
                If Lineas(n).Contains("<Green>") Then
                    Texto = Replace(Lineas(n), "<Green>", Nothing)
                    If Not String.IsNullOrEmpty(Texto.Trim) Then
                        ReDim Preserve LineasConVerde(LineasConVerde.Length)
                        LineasConVerde(LineasConVerde.Length - 1) = n
                        Lineas(n) = Texto
                    Else
                        Lineas(n) = " "
                    End If
                End If
            End If
        Next

        ' The cleaned lines are written back before any formatting, so character positions found
        ' below refer to the final text.
        RTBInformacion.Lines = Lineas

        For Each n In LineasConBullet
            ' Find searches from the first character of line n, so it selects that line's own text
            ' rather than an identical earlier line. If the text "abc" is on a line starting at
            ' character 10, characters 10 to 12 are selected.
            RTBInformacion.Select(RTBInformacion.Find(RTBInformacion.Lines(n), RTBInformacion.GetFirstCharIndexFromLine(n), RichTextBoxFinds.None), RTBInformacion.Lines(n).Length)
            RTBInformacion.SelectionBullet = True
            RTBInformacion.SelectionIndent = 10
            RTBInformacion.SelectionHangingIndent = 20
            RTBInformacion.SelectionRightIndent = 10
        Next

        For Each n In LineasConVerde
            ' InStr is 1-based and Mid runs from that position to the end, so only the text from
            ' the first apostrophe onward turns green. In "x = 1 ' sum", InStr gives 7 and "' sum"
            ' is colored. A tagged line without an apostrophe gets no color.
            Posicion = InStr(RTBInformacion.Lines(n), "'")
            If Posicion > 0 Then
                TextoEncontrado = Mid(RTBInformacion.Lines(n), Posicion)
                RTBInformacion.Select(RTBInformacion.Find(TextoEncontrado, RTBInformacion.GetFirstCharIndexFromLine(n), RichTextBoxFinds.None), TextoEncontrado.Length)
                RTBInformacion.SelectionColor = Drawing.Color.Green
            End If
        Next

        For Each n In LineasConIndent
            If Not String.IsNullOrEmpty(RTBInformacion.Lines(n)) Then
                RTBInformacion.Select(RTBInformacion.Find(RTBInformacion.Lines(n), RTBInformacion.GetFirstCharIndexFromLine(n), RichTextBoxFinds.None), RTBInformacion.Lines(n).Length)
                RTBInformacion.SelectionIndent = 10
            End If
        Next

        ' Mid from position 5 with length Length - 5 drops the label's first four characters and
        ' its last one. A 20-character label yields characters 5 to 19. Find without a start index
        ' searches the whole box, so only the first occurrence of that text is bolded.
        Texto = Mid(FRMFormula.LBLVariables.Text, 5, FRMFormula.LBLVariables.Text.Length - 5)
        RTBInformacion.Select(RTBInformacion.Find(Texto), Texto.Length)
        RTBInformacion.SelectionFont = New Font(FF, FS, FontStyle.Bold)

        Texto = Mid(FRMFormula.LBLOperacionesPrevias.Text, 5, FRMFormula.LBLOperacionesPrevias.Text.Length - 5)
        RTBInformacion.Select(RTBInformacion.Find(Texto), Texto.Length)
        RTBInformacion.SelectionFont = New Font(FF, FS, FontStyle.Bold)

        Texto = Mid(FRMFormula.LBLCondicionesEscape.Text, 5, FRMFormula.LBLCondicionesEscape.Text.Length - 5)
        RTBInformacion.Select(RTBInformacion.Find(Texto), Texto.Length)
        RTBInformacion.SelectionFont = New Font(FF, FS, FontStyle.Bold)

        Texto = Mid(FRMFormula.LBLOperacionesBucle.Text, 5, FRMFormula.LBLOperacionesBucle.Text.Length - 5)
        RTBInformacion.Select(RTBInformacion.Find(Texto), Texto.Length)
        RTBInformacion.SelectionFont = New Font(FF, FS, FontStyle.Bold)

        Texto = Mid(FRMFormula.LBLOperacionesPosteriores.Text, 5, FRMFormula.LBLOperacionesPosteriores.Text.Length - 5)
        RTBInformacion.Select(RTBInformacion.Find(Texto), Texto.Length)
        RTBInformacion.SelectionFont = New Font(FF, FS, FontStyle.Bold)

        Texto = Mid(FRMFormula.LBLObservaciones.Text, 5, FRMFormula.LBLObservaciones.Text.Length - 5)
        RTBInformacion.Select(RTBInformacion.Find(Texto), Texto.Length)
        RTBInformacion.SelectionFont = New Font(FF, FS, FontStyle.Bold)

        ' Clearing the selection leaves the caret at the start, and focus goes to the Yes button.
        RTBInformacion.Select(0, 0)
        BTNSi.Focus()
    End Sub

    Private Sub RTBInformacion_LinkClicked(
        sender As Object,
        e As LinkClickedEventArgs) _
        Handles RTBInformacion.LinkClicked

        Try
            Dim Proceso As New ProcessStartInfo
            Proceso.FileName = e.LinkText
            Proceso.UseShellExecute = True
            ' UseShellExecute lets the shell open the link text with whatever handler is
            ' registered for it.
            Process.Start(Proceso)
        Catch ex As Exception When Err.Number <> 0
            MsgBox(Err.Description, vbExclamation, Recursos.GetString("General_Atencion", CIRecursos))
        End Try

    End Sub
End Class
