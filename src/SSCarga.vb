''' <summary>
''' Splash form that shows the product name and version and sizes itself to its background image.
''' Once shown, it starts a timer whose ticks copy Texto and Porcentaje into the status label and
''' progress bar, so other code reports progress just by writing those fields. Flags in
''' My.SplashScreenProperties record when loading finished, when the form was shown and when it is
''' closing. PonVisible lets another thread change visibility, and clicking the validation picture
''' explains the Validado state.
''' </summary>
Friend NotInheritable Class SSCarga

    ''' <summary>
    ''' Written from outside; the form reads these only on timer ticks, so a change appears at the
    ''' next tick.
    ''' </summary>
    Friend Texto As String
    Friend Porcentaje As Integer
    Friend Validado As Enumeraciones.EstadoFirma

    Private CIRecursos As Globalization.CultureInfo

    Private MensajeMemoriaFlash As DLGMensajes
    Private MensajeDiscoSoloLectura As DLGMensajes

    Public Delegate Sub PonBooleanCallback(ByVal [Boolean] As Boolean)

    ''' <summary>
    ''' When called from another thread, it re-invokes itself through the delegate so Visible is set
    ''' on the form's own thread, waiting until that is done.
    ''' </summary>
    Friend Sub PonVisible(ByVal [Boolean] As Boolean)
        If Me.InvokeRequired Then
            Dim d As New PonBooleanCallback(AddressOf PonVisible)
            Me.Invoke(d, New Object() {[Boolean]})
        Else
            Me.Visible = [Boolean]
        End If
    End Sub

    Private Sub SSCarga_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        My.SplashScreenProperties.SplashClosing = True
    End Sub

    Private Sub SSCarga_HandleCreated(sender As Object, e As EventArgs) Handles MyBase.HandleCreated
        Me.Icon = My.Resources.FFExplorer
    End Sub

    Private Sub SSCarga_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CheckForIllegalCrossThreadCalls = False
        My.SplashScreenProperties.SplashLoadFinished = False

        LBLNombre.Text = My.Application.Info.ProductName & " " & String.Format(Globalization.CultureInfo.InvariantCulture, "v{0}.{1}.{2}", My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build)

        ' Makes the client area match the background image exactly, so BackgroundImage must
        ' already be set when the form loads.
        Me.SetClientSizeCore(Me.BackgroundImage.Width, Me.BackgroundImage.Height)

        My.SplashScreenProperties.SplashLoadFinished = True
    End Sub

    Private Sub SSCarga_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        My.SplashScreenProperties.SplashShown = False
        Temporizador.Start()
        My.SplashScreenProperties.SplashShown = True
    End Sub

    Private Sub PValidacion_MouseClick(sender As Object, e As MouseEventArgs) Handles PValidacion.MouseClick
        ' Any other Validado state shows nothing.
        Select Case Validado
            Case Enumeraciones.EstadoFirma.INDETERMINADO
                MsgBox(Comun.MainFormInstance.Firma(2) & ControlChars.NewLine & "" & ControlChars.NewLine & Comun.MainFormInstance.Firma(3), MsgBoxStyle.Exclamation, Comun.Recursos.GetString("General_Atencion", CIRecursos))
            Case Enumeraciones.EstadoFirma.PENDIENTEDEVALIDAR
                MsgBox(Comun.Recursos.GetString("FRMArchivo_Mensaje04", CIRecursos) & ControlChars.NewLine & Comun.Recursos.GetString("General_MensajeÑ", CIRecursos), MsgBoxStyle.Exclamation, Comun.Recursos.GetString("General_Atencion", CIRecursos))
        End Select
    End Sub

    ''' <summary>
    ''' ProgressBar.Value rejects values outside Minimum..Maximum, so Porcentaje must stay within
    ''' the bar's range.
    ''' </summary>
    Private Sub Temporizador_Tick(sender As Object, e As EventArgs) Handles Temporizador.Tick

        'Actualizamos la interface.
        CheckForIllegalCrossThreadCalls = False

        'Barra de progreso.
        PBPorcentajeCarga.Value = Porcentaje

        'Estado actual del formulario.
        LBLEstado.Text = Texto

    End Sub

End Class
