''' <summary>
''' Shows a message box with an image and one of six button panels (TLPTipo1 to TLPTipo6), chosen by
''' the dialog type passed to the constructor, which also fixes the window size and places that
''' panel at the bottom. The constructor displays the form itself: INFORMACION and ACTIVIDAD open
''' modeless unless ForzarModal is set, and every other type opens with ShowDialog, so the
''' constructor returns only after the window closes. Each button handler stores a DialogResult and
''' closes the form, which is how the caller learns the answer. The Shown handler runs an optional
''' countdown for the informational types, using the Tiempo field the constructor fills.
''' </summary>
Friend Class DLGMensajes
    Private Tiempo As Byte
    Private Tipo As Enumeraciones.TipoDialogo
    Friend Sub New(ByVal TipoDeDialogo As Enumeraciones.TipoDialogo, ByVal Mensaje As String, ByVal Imagen As Bitmap, Optional ByVal Titulo As String = "", Optional ByVal Segundos As Byte = 0, Optional ByVal ForzarModal As Boolean = False)

        InitializeComponent()

        Tipo = TipoDeDialogo

        Select Case Tipo
            Case Enumeraciones.TipoDialogo.SI_NO, Enumeraciones.TipoDialogo.SI_NO_GRANDE
                ' Setting the minimum, maximum and current size to the same value pins the window
                ' so the user cannot resize it; SI_NO_GRANDE only widens it from 360 to 456.
                MinimumSize = If(Tipo = Enumeraciones.TipoDialogo.SI_NO, New Size(360, 164), New Size(456, 164))
                MaximumSize = MinimumSize
                Size = MaximumSize

                TLPTipo2.Hide()
                TLPTipo3.Hide()
                TLPTipo4.Hide()
                TLPTipo5.Hide()
                TLPTipo6.Hide()

                ' SI_NO centers the panel, for example client width 344 and panel width 200 give x
                ' = 172 - 100 = 72, while SI_NO_GRANDE aligns the panel's right edge with
                ' TLPMensaje's right edge; both sit 10 px above the bottom.
                TLPTipo1.Location = New Point(If(Tipo = Enumeraciones.TipoDialogo.SI_NO, CInt(Me.ClientSize.Width / 2 - TLPTipo1.Width / 2), TLPMensaje.Left + TLPMensaje.Width - TLPTipo1.Width), Me.ClientSize.Height - TLPTipo1.Height - 10)

            Case Enumeraciones.TipoDialogo.SIEMPRE_SI_NO
                MinimumSize = New Size(456, 164)
                MaximumSize = MinimumSize
                Size = MaximumSize

                TLPTipo1.Hide()
                TLPTipo3.Hide()
                TLPTipo4.Hide()
                TLPTipo5.Hide()
                TLPTipo6.Hide()

                ' Only the vertical position changes here, so this panel keeps its designer X and
                ' drops to 10 px above the bottom.
                TLPTipo2.Location = New Point(TLPTipo2.Left, Me.ClientSize.Height - TLPTipo2.Height - 10)

            Case Enumeraciones.TipoDialogo.SI_NO_DESCARTAR
                MinimumSize = New Size(360, 164)
                MaximumSize = MinimumSize
                Size = MaximumSize

                TLPTipo2.Hide()
                TLPTipo1.Hide()
                TLPTipo4.Hide()
                TLPTipo5.Hide()
                TLPTipo6.Hide()

                TLPTipo3.Location = New Point(CInt(Me.ClientSize.Width / 2 - TLPTipo3.Width / 2), Me.ClientSize.Height - TLPTipo3.Height - 10)

            Case Enumeraciones.TipoDialogo.SI_NO_SITODO_CANCELAR
                MinimumSize = New Size(456, 164)
                MaximumSize = MinimumSize
                Size = MaximumSize

                TLPTipo2.Hide()
                TLPTipo1.Hide()
                TLPTipo3.Hide()
                TLPTipo5.Hide()
                TLPTipo6.Hide()

                TLPTipo4.Location = New Point(CInt(Me.ClientSize.Width / 2 - TLPTipo4.Width / 2), Me.ClientSize.Height - TLPTipo4.Height - 10)

            Case Enumeraciones.TipoDialogo.SI_NO_SITODO_NOTODO_CANCELAR
                MinimumSize = New Size(456, 164)
                MaximumSize = MinimumSize
                Size = MaximumSize

                TLPTipo2.Hide()
                TLPTipo1.Hide()
                TLPTipo3.Hide()
                TLPTipo4.Hide()
                TLPTipo6.Hide()

                TLPTipo5.Location = New Point(CInt(Me.ClientSize.Width / 2 - TLPTipo5.Width / 2), Me.ClientSize.Height - TLPTipo5.Height - 10)

            Case Enumeraciones.TipoDialogo.ACTIVIDAD
                MinimumSize = New Size(310, 156)
                MaximumSize = MinimumSize
                Size = MaximumSize

                TLPTipo2.Hide()
                TLPTipo1.Hide()
                TLPTipo3.Hide()
                TLPTipo4.Hide()
                TLPTipo5.Hide()

                TLPTipo6.Location = New Point(CInt(Me.ClientSize.Width / 2 - TLPTipo6.Width / 2), Me.ClientSize.Height - TLPTipo6.Height - 10)

                ' The countdown length is stored only when no title is given; with a
                ' caller-supplied title Tiempo stays 0 and the Shown handler skips the countdown.
                If String.IsNullOrEmpty(Titulo) Then
                    Titulo = My.Application.Info.ProductName

                    Tiempo = Segundos
                End If

            ' All six button panels are hidden, so this window can close only through Escape, the
            ' window's own close, or the countdown.
            Case Enumeraciones.TipoDialogo.INFORMACION
                MinimumSize = New Size(310, 140)
                MaximumSize = MinimumSize
                Size = MaximumSize

                TLPTipo2.Hide()
                TLPTipo1.Hide()
                TLPTipo3.Hide()
                TLPTipo4.Hide()
                TLPTipo5.Hide()
                TLPTipo6.Hide()

                ' Any title passed in is replaced by the product name, and the Shown handler
                ' overwrites it again once the countdown starts.
                Titulo = My.Application.Info.ProductName

                Tiempo = Segundos

            Case Enumeraciones.TipoDialogo.INFORMACION_SI_NO
                MinimumSize = New Size(310, 140)
                MaximumSize = MinimumSize
                Size = MaximumSize

                TLPTipo2.Hide()
                TLPTipo3.Hide()
                TLPTipo4.Hide()
                TLPTipo5.Hide()
                TLPTipo6.Hide()

                TLPTipo1.Location = New Point(CInt(Me.ClientSize.Width / 2 - TLPTipo1.Width / 2), Me.ClientSize.Height - TLPTipo1.Height - 10)

                Titulo = My.Application.Info.ProductName

                Tiempo = Segundos

        End Select

        ' An empty title leaves whatever caption the form already has.
        If Titulo <> "" Then Me.Text = Titulo

        LBLMensaje.Text = Mensaje
        PBImagen.SizeMode = PictureBoxSizeMode.CenterImage
        PBImagen.Image = Imagen
        Me.StartPosition = FormStartPosition.CenterScreen

        ' Modeless display returns at once, leaving the countdown to run inside the Shown handler.
        ' The modal path blocks here until a button, Escape or the timer closes the form.
        If (Tipo = Enumeraciones.TipoDialogo.INFORMACION Or Tipo = Enumeraciones.TipoDialogo.ACTIVIDAD) And Not ForzarModal Then
            Show()
        Else
            ShowDialog()
        End If

    End Sub

    Private Sub DLGMensajes_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        ' Escape closes without setting DialogResult; for a modal dialog WinForms then reports
        ' Cancel, which no button here produces.
        If e.KeyCode = Keys.Escape Then Close()
    End Sub

    Private Sub DLGMensajes_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If Tipo = Enumeraciones.TipoDialogo.INFORMACION Or Tipo = Enumeraciones.TipoDialogo.INFORMACION_SI_NO Or Tipo = Enumeraciones.TipoDialogo.ACTIVIDAD Then

            ' Focus is set before the loop takes over the UI thread.
            Me.Focus()

            If Tiempo > 0 Then
                ' Counts 100 ms ticks. For example, 5 gives 50, so the loop runs 51 ticks, about 5.1 s.
                Dim MilisegundosTranscurridos As Integer = CInt(Tiempo) * 10

                ' The loop runs on the UI thread, so Application.DoEvents is what lets clicks,
                ' Escape and repainting be processed between the 100 ms sleeps.
                For i As Integer = 0 To MilisegundosTranscurridos

                    Application.DoEvents()

                    System.Threading.Thread.Sleep(100)

                    ' The caption counts down whole seconds: with Tiempo 5, ticks 0 to 9 show 5s
                    ' and the last tick, 50, shows 0s. ACTIVIDAD keeps its title.
                    If Tipo = Enumeraciones.TipoDialogo.INFORMACION Or Tipo = Enumeraciones.TipoDialogo.INFORMACION_SI_NO Then _
                       Me.Text = My.Application.Info.ProductName & " (" & CStr(Tiempo - Int(i / 10)) & "s)"

                    ' The loop ends early once the form is hidden by closing or a button has set a
                    ' DialogResult, so it does not outlive the user's answer.
                    If Me.Visible = False Or Me.DialogResult <> Windows.Forms.DialogResult.None Then Exit For
                Next

                ' Reached on timeout or early exit; closing a form that is already closing is
                ' harmless here.
                Me.Close()
            End If
        End If
    End Sub

#Region "Botones Si/NO"
    Private Sub BTNSi1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNSi1.Click
        ' Only panel 1 has the check box: when it is ticked, Yes becomes Retry and No becomes
        ' Abort, so the caller can tell four outcomes apart from two buttons. Panel 1 serves
        ' SI_NO, SI_NO_GRANDE and INFORMACION_SI_NO.
        If CHKRealizarSiempre.Checked Then
            Me.DialogResult = Windows.Forms.DialogResult.Retry
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Yes
        End If
        Close()
    End Sub

    Private Sub BTNNo1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNNo1.Click
        If CHKRealizarSiempre.Checked Then
            Me.DialogResult = Windows.Forms.DialogResult.Abort
        Else
            Me.DialogResult = Windows.Forms.DialogResult.No
        End If
        Close()
    End Sub

    ''' <summary>
    ''' Panel 2 (SIEMPRE_SI_NO) returns plain Yes or No.
    ''' </summary>
    Private Sub BTNSi2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNSi2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Close()
    End Sub

    Private Sub BTNNo2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNNo2.Click
        Me.DialogResult = Windows.Forms.DialogResult.No
        Close()
    End Sub

    Private Sub BTNSi3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNSi3.Click
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Close()
    End Sub

    Private Sub BTNNo3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNNo3.Click
        Me.DialogResult = Windows.Forms.DialogResult.No
        Close()
    End Sub

    ''' <summary>
    ''' In panel 3 (SI_NO_DESCARTAR) the discard choice is reported as Abort.
    ''' </summary>
    Private Sub BTNDescartar3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNDescartar3.Click
        Me.DialogResult = Windows.Forms.DialogResult.Abort
        Close()
    End Sub

    Private Sub BTNSi4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNSi4.Click
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Close()
    End Sub

    ''' <summary>
    ''' Panels 4 and 5 share one mapping: "yes to all" returns Retry and cancel returns Abort, so
    ''' callers check the same values for both dialog types.
    ''' </summary>
    Private Sub BTNSiATodo4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNSiATodo4.Click
        Me.DialogResult = Windows.Forms.DialogResult.Retry
        Close()
    End Sub

    Private Sub BTNNo4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNNo4.Click
        Me.DialogResult = Windows.Forms.DialogResult.No
        Close()
    End Sub

    Private Sub BTNCancelar4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNCancelar4.Click
        Me.DialogResult = Windows.Forms.DialogResult.Abort
        Close()
    End Sub

    Private Sub BTNSi5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNSi5.Click
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Close()
    End Sub

    Private Sub BTNSiATodo5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNSiATodo5.Click
        Me.DialogResult = Windows.Forms.DialogResult.Retry
        Close()
    End Sub

    Private Sub BTNNo5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNNo5.Click
        Me.DialogResult = Windows.Forms.DialogResult.No
        Close()
    End Sub

    ''' <summary>
    ''' Only panel 5 has "no to all", reported as Ignore, the one place that value is produced.
    ''' </summary>
    Private Sub BTNNoATodo5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNNoATodo5.Click
        Me.DialogResult = Windows.Forms.DialogResult.Ignore
        Close()
    End Sub

    Private Sub BTNCancelar5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNCancelar5.Click
        Me.DialogResult = Windows.Forms.DialogResult.Abort
        Close()
    End Sub
#End Region

End Class
