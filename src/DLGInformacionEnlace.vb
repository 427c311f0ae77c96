Friend Class DLGInformacionEnlace
    ' Tipo del enlace
    Private DatosEnlace As Object
    ' Texto a mostrar del enlace
    Private TextoEnlace As String = ""

    Friend Sub New()
        ' Esta llamada es exigida por el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        ' Predeterminamos el enlace a la página inicial
        DatosEnlace = Enumeraciones.DocumentoWeb.INICIAL

    End Sub

    ''' <summary>
    ''' Shows the form itself. With Esperar set, ShowDialog blocks, so the constructor returns only
    ''' after the dialog closes. DatosDelEnlace must not be Nothing, or a click on the link fails on
    ''' GetType.
    ''' </summary>
    Friend Sub New(Titulo As String, Mensaje As String, TextoDelEnlace As String, DatosDelEnlace As Object, Icono As Icon, Esperar As Boolean)
        ' Esta llamada es exigida por el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        TextoEnlace = TextoDelEnlace
        Me.Text = Titulo
        LBLMensaje.Text = Mensaje
        LNKEnlace.Text = TextoEnlace
        DatosEnlace = DatosDelEnlace
        ' Mostramos el icono
        Dim bmMiniaturaIcono As Bitmap = New Bitmap(PBIcono.Width, PBIcono.Height)
        Dim GraficoMiniaturaIcono As Graphics = Graphics.FromImage(bmMiniaturaIcono)
        ' Centres the icon in the box: a 48-wide box and a 32-wide icon give an offset of 8.
        GraficoMiniaturaIcono.DrawIcon(Icono, CInt((PBIcono.Width - Icono.Width) / 2), CInt((PBIcono.Height - Icono.Height) / 2))
        GraficoMiniaturaIcono.Dispose()
        PBIcono.Image = bmMiniaturaIcono
        ' Situamos los botones en la parte inferior del formulario
        TLPBotones.Location = New Point(TLPBotones.Location.X, ClientSize.Height - TLPBotones.Height - 10)
        ' Mostramos el formulario
        If Esperar Then
            Me.ShowDialog()
        Else
            Me.Show()
        End If
    End Sub

    Private Sub BTNCerrar_Click(sender As Object, e As EventArgs) Handles BTNCerrar.Click
        ' Cerramos el formulario
        Me.Close()
    End Sub

    ''' <summary>
    ''' KeyPreview lets Escape reach the form even when a child control has focus.
    ''' </summary>
    Private Sub DLGInformacionEnlace_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' Si se ha pulsado la tecla Escape...
        If e.KeyCode = Keys.Escape Then
            ' Cerramos el formulario
            Me.Close()
        End If
    End Sub

    Private Sub LNKEnlace_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LNKEnlace.LinkClicked
        ' Hidden first so this always-on-top dialog does not cover the window or message box
        ' opened below.
        Me.Hide()
        ' Comprobamos el tipo de documento
        If DatosEnlace.GetType().Name = GetType(Enumeraciones.DocumentoWeb).Name Then
            ' Abrimos el documento web
            Internet.AbrirDocumentoWeb(DatosEnlace)
        ElseIf DatosEnlace.GetType().Name = GetType(String).Name Then
            MsgBox(DatosEnlace, MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, TextoEnlace)
        ElseIf DatosEnlace.GetType().Name = GetType(FRMEdicion).Name Then
            ' Only a hidden edit window is repositioned; a visible one stays where the user left
            ' it.
            If FRMEdicion.Visible = False Then
                FRMEdicion.StartPosition = FormStartPosition.Manual
                ' Puts the edit window beside FRMTrampa on the side with more room. For a
                ' 1000-wide area with the trap window at X=100 and width 300: 100 < 600, so Left =
                ' 400.
                If FRMTrampa.Location.X < Comun.MainFormInstance.Espacio.ClientSize.Width - (FRMTrampa.Location.X + FRMTrampa.Width) Then
                    FRMEdicion.Left = FRMTrampa.Location.X + FRMTrampa.Size.Width
                Else
                    FRMEdicion.Left = FRMTrampa.Location.X - FRMEdicion.Width
                End If
                ' Keeps the top edge from going above the area.
                FRMEdicion.Top = Math.Max(0, FRMTrampa.Location.Y)
                Comun.MainFormInstance.SubmenuVerEdicion_Click(Comun.MainFormInstance.SubmenuVerEdicion, Nothing)
            Else
                ' Comprobamos si el formulario de edición está minimizado
                If FRMEdicion.WindowState = FormWindowState.Minimized Then
                    ' Restauramos el estado del formulario
                    FRMEdicion.WindowState = FormWindowState.Normal
                    ' Ponemos el formulario el primer plano
                    FRMEdicion.Focus()
                End If
            End If
            ' Seleccionamos la pestaña de trampas
            FRMEdicion.TCEdicion.SelectedTab = FRMEdicion.TPTrampa
            ' Centramos el foco en el formulario
            FRMEdicion.CHKMultiple.Focus()
            ' Marcamos la opción múltiple
            FRMEdicion.CHKMultiple.Checked = True
        End If
        ' Cerramos el formulario
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs when the form is shown, after the constructor has set the link text.
    ''' </summary>
    Private Sub DLGInformacionEnlace_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Comprobamos si existe el texto del enlace
        If LNKEnlace.Text = "" Then
            ' Ocultamos el control
            TLPTexto.Controls.RemoveAt(TLPTexto.GetRow(LNKEnlace))
            TLPTexto.RowStyles.RemoveAt(TLPTexto.GetRow(LNKEnlace))
            TLPTexto.RowCount -= 1
            ' Ajustamos el control
            TLPTexto.Dock = DockStyle.Fill
        End If
    End Sub

End Class
