Imports System.Drawing.Drawing2D

''' <summary>
''' This tool window grows an aggregate around a seed drawn on a transparent canvas and saves it as
''' an image. A pixel is occupied when its alpha is non-zero.
''' </summary>
Friend Class FRMAgregado

    ''' <summary>
    ''' This is the type-ahead buffer for CBPaletas. TemporizadorBusqueda clears it 400 ms after the
    ''' last key.
    ''' </summary>
    Private TextoTecleado As String = ""
    ''' <summary>
    ''' This holds the last seed image path confirmed in the file dialog. It is Nothing until then
    ''' and is checked with File.Exists before reuse.
    ''' </summary>
    Private RutaImagen As String
    ''' <summary>
    ''' Only a confirmed stop sets this. It is read after the growth loop and by ConfiguraControles.
    ''' </summary>
    Private Deteniendo As Boolean
    Private ColorFondo As Color = Color.Black


    '==========================================================


    'Imagen que se usa para pintar la semilla en el bitmap que contendrá el Agregado
    Private MBLienzoSemilla As Bitmap
    'Imagen que se usa como agregador elemental
    Private MBSemilla As Bitmap = My.Resources.FFE
    'Imagen en la que se va pintar el agregado
    Private MBAgregado As Bitmap = Nothing
    'Margen existente entre el borde del PictureBox donde se está mostrando la semilla con respecto a la imagen
    Private MargenVistaPrevia As New Point
    'Porcentaje de tamaño de la semilla respecto al lienzo de la misma
    Private Porcentaje As Byte = 50
    'Altura y anchura máximas de la semilla con respecto al lienzo que la contiene
    Private AlturaMaxima As Double
    Private AnchuraMaxima As Double
    'Posición actual de la semilla dentro del lienzo que la contiene
    Private DesplazamientoX As Integer = -1
    ''' <summary>
    ''' A value of -1 in either coordinate makes the next CalculaDimensionesYUbicacion centre the
    ''' seed. Otherwise these are the seed centre in seed-canvas pixels.
    ''' </summary>
    Private DesplazamientoY As Integer = -1
    'Nueva posición de la semilla dentro del lienzo que la contiene al desplazarla en la vista previa de la imagen del agregado
    Private NuevoDesplazamientoX As Integer
    ''' <summary>
    ''' This is the drag delta since MouseDown. It is added to the offset only on MouseUp.
    ''' </summary>
    Private NuevoDesplazamientoY As Integer
    'Determina si se ha interrumpido el traslado de la semilla para no apartarla del punto de partida
    Private Interrumpir As Boolean
    'Va a contener una instancia del último tamaño establecido a la imagen del agregado
    Private TamañoActual As Size
    'Mapa de bits que va a contener la vista previa del proceso de traslado de la semilla
    Private MBVistaPreviaDesplazamiento As Bitmap
    'Semilla adecuada al tamaño de trabajo que se va a pintar para trasladarla en la vista previa
    Private MBSemillaDesplazamiento As Bitmap
    'Superficie en píxeles existente en la vista previa para dibujar la semilla
    Private EspacioUtilVistaPrevia As Size
    'Gráficos que contendrá la vista previa del proceso de trasladar la semilla
    Private GRMBVistaPreviaDesplazamiento As Graphics
    'Valores (X,Y) del primer clic de ratón
    Private X1 As Integer
    Private Y1 As Integer
    'Valores (X,Y) del segundo clic de ratón
    Private X2 As Integer
    Private Y2 As Integer
    ''' <summary>
    ''' The instance exists from the start so PInfo_Click can read Visible before the dialog is
    ''' first shown.
    ''' </summary>
    Private Mensaje01 As New DLGInformacionEnlace


    '==========================================================


    'Determina si la última configuración hecha a la imagen del agregado ha sido modificada
    Private UltimaConfiguracionModificada As Boolean = True
    'Determina el estado de salida de las partículas
    Private CerradoIzquierda As Boolean = False
    ''' <summary>
    ''' Together with CerradoIzquierda these flags mark edges whose every pixel is occupied. The run
    ''' ends when all four are True.
    ''' </summary>
    Private CerradoDerecha As Boolean = False
    Private CerradoArriba As Boolean = False
    Private CerradoAbajo As Boolean = False



    ''' <summary>
    ''' This is the edge a particle enters from, and it decides which neighbours count as ahead of
    ''' it.
    ''' </summary>
    Friend Enum Origen
        IZQUIERDA
        DERECHA
        ARRIBA
        ABAJO
    End Enum



    'Evento que comunica que este formulario ha pasado a ser el activo
    Private Sub FRMAgregado_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated

        MainFormInstance.SubmenuVerDiseñadorAgregados.CheckState = CheckState.Checked

    End Sub


    '===========================================================================================================================


    'Evento que comunica que este formulario ha perdido el foco
    Private Sub FRMAgregado_Deactivate(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Deactivate

        ' Indeterminate marks the window as open but not active. It is set only when the menu item
        ' is already checked.
        If MainFormInstance.SubmenuVerDiseñadorAgregados.Checked Then MainFormInstance.SubmenuVerDiseñadorAgregados.CheckState = CheckState.Indeterminate

    End Sub


    '===========================================================================================================================


    'Evento que carga el formulario
    Private Sub FRMAgregado_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        'Asocia al formulario el icono con el que se ha creado
        Me.Icon = My.Resources.CuadradoSi

        'Configura los controles del formulario antes de empezar
        RBSemilla.Checked = True
        ' The default palette is selected by its localized name, which must match the item text.
        CBPaletas.SelectedItem = Recursos.GetString("General_STRPorDefecto", CIRecursos)
        LBMetodosColoracion.SelectedIndex = 0
        HSBTamaño.LargeChange = 10
        ' A user can only move a scrollbar up to Maximum - LargeChange + 1. Setting 100 + 10 - 1 =
        ' 109 makes 100 the top, so the range is 10 to 100 percent.
        HSBTamaño.Maximum = 100 + HSBTamaño.LargeChange - 1
        ' El valor se fija antes que el mínimo: Mono lanza ValueChanged cuando Minimum mueve el valor
        ' (Windows no), y el manejador dejaría Porcentaje en 10.
        HSBTamaño.Value = Porcentaje
        HSBTamaño.Minimum = 10
        HSBTamaño.SmallChange = 1
        PColorFondo.BackgroundImage = My.Resources.Transparencia
        PBVistaPreviaAgregado.BackgroundImage = My.Resources.Transparencia

    End Sub


    '===========================================================================================================================


    'Evento que dimensiona el formulario
    Private Sub FRMAgregado_ResizeEnd(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ResizeEnd

        MainFormInstance.CompruebaCampoMagnetico(New Form() {Me}, 35, 35)

    End Sub


    '===========================================================================================================================


    'Evento que informa que se ha modificado la configuración de las paletas de colores
    Private Sub CBPaletas_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CBPaletas.SelectedIndexChanged

        UltimaConfiguracionModificada = True

    End Sub


    '===========================================================================================================================


    'Evento que borra el agregado creado por el usuario
    Private Sub BTNDescartar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNDescartar.Click

        'Pide confirmación al usuario para borrar el agregado
        If Not IsNothing(sender) Then
            ' A Nothing sender means a call from code and skips the confirmation. From the button,
            ' only Yes discards.
            Select Case New DLGMensajes(Enumeraciones.TipoDialogo.SI_NO, Recursos.GetString("General_ProcesoMensaje03", CIRecursos), Imagenes.DameImagenMSG(MBAgregado, New Size(54, 54), CDColorFondo.Color), "", 0, False).DialogResult
                Case Windows.Forms.DialogResult.Cancel
                    Exit Sub
                Case Windows.Forms.DialogResult.Yes
                    'Continúa con el descarte
                Case Else
                    Exit Sub
            End Select
        End If

        'Descarta el agregado
        If Not IsNothing(MBAgregado) Then
            ' The bitmap is disposed before the reference is dropped.
            MBAgregado.Dispose()
            MBAgregado = Nothing
        End If
        'Dibuja la semilla
        DibujaSemilla()
        'Desactiva los controles que no son necesarios
        BTNGuardarAgregado.Enabled = False
        BTNDescartar.Enabled = False
        ' The workspace background is restored only while this window's preview is on.
        If CHKPrevisualizarAgregado.Checked Then MainFormInstance.Espacio.BackgroundImage = ImagenFondo

    End Sub


    '===========================================================================================================================


    'Configura los controles del formulario
    Private Sub ConfiguraControles()

        'Comprueba el estado de los controles
        If Deteniendo Then
            ' After a stop the options and discard button come back. During a run only the
            ' start/stop button stays enabled.
            GBAgregado.Enabled = True
            BTNDescartar.Enabled = True
            BTNIniciar.Enabled = True
        Else
            GBAgregado.Enabled = False
            BTNIniciar.Enabled = True
        End If

    End Sub


    '===========================================================================================================================


    'Devuelve una imagen a la imagen que se la pasa
    Private Function PonFondoAImagen(ByVal ColorDeFondo As Color, ByVal ImagenOriginal As Bitmap) As Image

        'Crea la imagen intermedia
        Dim ImagenTransitoria As New Bitmap(ImagenOriginal.Width, ImagenOriginal.Height)
        ' The new bitmap is cleared to CDColorFondo's colour before the original is drawn, so
        ' transparent pixels take that colour. With alpha 0 they stay transparent. The caller owns
        ' the result.
        Dim Lienzo As Graphics = Graphics.FromImage(ImagenTransitoria)
        Lienzo.Clear(CDColorFondo.Color)
        Lienzo.DrawImage(ImagenOriginal, New Point(0, 0))
        Lienzo.Dispose()

        'Devuelve la imagen intermedia
        Return ImagenTransitoria

    End Function


    '===========================================================================================================================


    'Evento que guarda el agregado en formato de imagen
    Friend Sub BTNGuardarAgregado_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNGuardarAgregado.Click

        'Configura los controles del diálogo
        SFDGuardarAgregado.CheckPathExists = True                                                                                      'Comprobar ruta
        SFDGuardarAgregado.AddExtension = True                                                                                         'Agregar extensión
        SFDGuardarAgregado.FilterIndex = 1                                                                                             'Filtro de búsqueda (imagenes)
        ' The second filter is offered only when the background box is checked.
        SFDGuardarAgregado.Filter = Recursos.GetString("General_Filtro02", CIRecursos) & If(CHKFondo.Checked, "|" & Recursos.GetString("General_Filtro03", CIRecursos), "") 'PNG con transparencias
        ' Tick counts differ on every save, so default names do not repeat.
        SFDGuardarAgregado.FileName = "FFE" & "-" & CStr(DateTime.Now.Ticks) & "-A"                                                     'Nombre del archivo

        'Muestra el diálogo que guarda el agregado
        If SFDGuardarAgregado.ShowDialog() = Windows.Forms.DialogResult.OK Then

            'Dibuja la imagen final
            Dim ImagenAgregado As Bitmap = CType(PonFondoAImagen(CDColorFondo.Color, MBAgregado), Bitmap)

            'Guarda la imagen
            FRMArchivo.GuardaImagenEnArchivo(ImagenAgregado, SFDGuardarAgregado.FileName, Nothing)

            'Guarda el último directorio visitado y la ruta de trabajo actual
            SFDGuardarAgregado.InitialDirectory = IO.Path.GetDirectoryName(SFDGuardarAgregado.FileName)

            'Crea una nueva iteración si la llamada se ha hecho a través del botón correspondiente
            If IsNothing(sender) Then BTNIniciar_Click(Nothing, Nothing)

        End If

    End Sub


    '===========================================================================================================================


    'Configura el formulario de trabajo
    Friend Sub ConfiguraFormulario()

        'Actualiza la imagen que se muestra en la vista previa
        CHKPrevisualizarAgregado_CheckStateChanged(Nothing, Nothing)

        'Comprueba si ya hay un agregado
        If IsNothing(MBAgregado) Then
            ' With no aggregate there is nothing to save or discard.
            BTNGuardarAgregado.Enabled = False
            BTNDescartar.Enabled = False
        Else
            'Activa los botones que procedan
            If UCase(BTNIniciar.Text) = UCase(Recursos.GetString("General_Iniciar", CIRecursos)) Then
                ' These buttons are enabled only when idle, which is judged by the button text.
                BTNGuardarAgregado.Enabled = True
                BTNDescartar.Enabled = True
            End If
        End If

        'Configura la relación de aspecto por defecto para compararla con la escogida por el usuario
        If CBRelacionesDeAspecto.SelectedIndex = -1 Then CBRelacionesDeAspecto.SelectedIndex = CBRelacionesDeAspecto.Items.Count - 2

    End Sub


    '===========================================================================================================================


    'Evento que se produce cuando se pulsa el CheckButton del color de fondo
    Private Sub CHKFondo_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CHKFondo.CheckStateChanged

        'Comprueba si la cuadrícula está activada
        If CHKFondo.Checked Then

            'Selecciona el valor del color traduciéndolo a opaco
            CDColorFondo.Color = Color.FromArgb(255, CDColorFondo.Color.R, CDColorFondo.Color.G, CDColorFondo.Color.B)
            'Activa el panel que muestra el color de fondo
            PColorFondo.BackColor = CDColorFondo.Color
            PColorFondo.BackgroundImage = Nothing
            PColorFondo.Enabled = True
            'Pasa el nuevo color a la variable de mi ámbito
            ColorFondo = CDColorFondo.Color

        Else

            'Selecciona el valor del color traduciéndolo a transparencia
            CDColorFondo.Color = Color.FromArgb(0, CDColorFondo.Color.R, CDColorFondo.Color.G, CDColorFondo.Color.B)
            'Desactiva el panel que muestra el color de fondo y le pasa como valor la variable del sistema
            PColorFondo.BackColor = SystemColors.Control
            ' Only alpha changes between the two branches, so rechecking restores the same RGB.
            ' The disabled panel cannot open the colour dialog while unchecked.
            PColorFondo.BackgroundImage = My.Resources.Transparencia
            PColorFondo.Enabled = False
            'Pasa el nuevo color a la variable de mi ámbito
            ColorFondo = CDColorFondo.Color

        End If

        ' When idle with changed settings, the seed canvas is rebuilt. Otherwise the preview is
        ' only redrawn from MBAgregado, and when that is Nothing the seed is drawn instead.
        If BTNIniciar.Text = Recursos.GetString("General_Iniciar", CIRecursos) And UltimaConfiguracionModificada Then
            'Crea una nueva iteración
            LBTamaños_SelectedIndexChanged(Nothing, Nothing)
        Else
            'Se limita a actualizar la imagen del renderizado
            PBVistaPreviaAgregado.Image = DameVistaPreviaAgregado(MBAgregado)
        End If

        'Actualiza la imagen que va a previsualizar la imagen final en el formulario de trabajo
        If CHKPrevisualizarAgregado.Checked Then CHKPrevisualizarAgregado_CheckStateChanged(CHKPrevisualizarAgregado, Nothing)

    End Sub


    '===========================================================================================================================


    'Evento que se produce cuando se pulsa el botón que cambia el color de fondo de la imagen final
    Private Sub PColorFondo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PColorFondo.Click

        'Muestra el cuadro de diálogo de los color
        If CDColorFondo.ShowDialog() = Windows.Forms.DialogResult.OK Then

            'Asigna el color al control si es opaco; en caso contrario, le pasa el color del sistema
            PColorFondo.BackColor = If(CDColorFondo.Color.A = 255, CDColorFondo.Color, SystemColors.Control)
            'Pasa el nuevo color a la variable de mi ámbito
            ColorFondo = CDColorFondo.Color
            ' The panel shows the colour only when it is opaque, but the preview box always takes
            ' it.
            PBVistaPreviaAgregado.BackColor = ColorFondo


            If BTNIniciar.Text = Recursos.GetString("General_Iniciar", CIRecursos) And UltimaConfiguracionModificada Then
                'Crea una nueva iteración
                LBTamaños_SelectedIndexChanged(Nothing, Nothing)
            Else
                'Se limita a actualizar la imagen del renderizado
                PBVistaPreviaAgregado.Image = DameVistaPreviaAgregado(MBAgregado)
            End If

            'Actualiza la imagen que va a previsualizar la imagen final en el formulario de trabajo
            If CHKPrevisualizarAgregado.Checked Then CHKPrevisualizarAgregado_CheckStateChanged(CHKPrevisualizarAgregado, Nothing)

        End If

    End Sub


    '===========================================================================================================================


    'Evento que se produce cuando se cambia la relación de aspecto
    Friend Sub CBRelacionesDeAspecto_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CBRelacionesDeAspecto.SelectedIndexChanged

        ' SelectedIndex is -1 before the first choice.
        If CBRelacionesDeAspecto.SelectedIndex > -1 Then

            'Indica que la última configuración ha sido modificada
            UltimaConfiguracionModificada = True
            'Determina el estado de la localización de la semilla en el espacio de trabajo
            DesplazamientoX = -1
            ' The old position may not fit the new canvas, so the seed returns to the centre.
            DesplazamientoY = -1
            'Localiza el tamaño escogido por el usuario antes de modificarlo
            Dim MiTamaño As Integer = LBTamaños.SelectedIndex
            'Borra los elementos de la lista
            LBTamaños.Items.Clear()
            'Almacena las resoluciones que se pueden mostrar en ListBox
            Dim MisTamaños() As Size = {}
            'Obtiene un array con la resoluciones para la relación de aspecto seleccionada
            If DLGAcercaDe.EstadoFirma = Enumeraciones.EstadoFirma.VALIDADA Then
                ' The size list depends on the signature state. LBTamaños_SelectedIndexChanged
                ' must read the same list, because it indexes it by SelectedIndex.
                MisTamaños = FRMTamaño.DameResoluciones(CBRelacionesDeAspecto.SelectedItem.ToString())
            Else
                MisTamaños = FRMTamaño.DameResolucionesSoportadas(CBRelacionesDeAspecto.SelectedItem.ToString())
            End If

            'Transforma las resoluciones devueltas por la función en cadenas de texto y las almacena en 'LBTamaños'
            For Each Tamaño As Size In MisTamaños
                ' The Clear above sets SelectedIndex to -1, and the size handler ignores that.
                LBTamaños.Items.Add(FRMTamaño.TamañoToString(Tamaño))
            Next

            'Escoge, si es posible, el mismo tamaño para todas
            If MiTamaño = -1 Then
                ' The index is a Double, rounded half to even. With a valid key, 12 items give 12
                ' / 4 - 1 = 2 and 10 items give 1.5, rounded to 2. An empty list gives -1 and no
                ' selection.
                LBTamaños.SelectedIndex = (LBTamaños.Items.Count / If(DLGAcercaDe.EstadoFirma = Enumeraciones.EstadoFirma.VALIDADA, 4, 2)) - 1
            Else
                ' The previous choice is kept, clamped to the new list length.
                LBTamaños.SelectedIndex = Math.Min(MiTamaño, LBTamaños.Items.Count - 1)
            End If

        End If

    End Sub


    '===========================================================================================================================


    'Evento que se produce cuando se hace un doble click sobre el control
    Private Sub LBTamaños_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles LBTamaños.DoubleClick

        'Llama al proceso iterativo
        If BTNIniciar.Enabled AndAlso UCase(BTNIniciar.Text) = UCase(Recursos.GetString("General_Iniciar", CIRecursos)) Then BTNIniciar_Click(Nothing, Nothing)

    End Sub


    '===========================================================================================================================


    'Evento que se produce cuando se pulsa sobre el control
    Private Sub LBTamaños_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles LBTamaños.KeyDown

        'Comprueba si se ha pulsado la tecla ENTER
        If e.KeyCode = Keys.Enter AndAlso BTNIniciar.Enabled AndAlso UCase(BTNIniciar.Text) = UCase(Recursos.GetString("General_Iniciar", CIRecursos)) Then BTNIniciar_Click(Nothing, Nothing)

    End Sub


    '===========================================================================================================================


    'Evento que se produce cuando cambia el tipo de tamaño
    Private Sub LBTamaños_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LBTamaños.SelectedIndexChanged

        ' Both selections are needed, because the sizes are looked up from the aspect text.
        If LBTamaños.SelectedIndex > -1 AndAlso CBRelacionesDeAspecto.SelectedIndex > -1 Then

            'Indica que la última configuración ha sido modificada
            UltimaConfiguracionModificada = True

            'Establece la configuración de salida
            Dim Tamaños() As Size = {}
            If DLGAcercaDe.EstadoFirma = Enumeraciones.EstadoFirma.VALIDADA Then
                Tamaños = FRMTamaño.DameResoluciones(CBRelacionesDeAspecto.SelectedItem.ToString())
                ' The canvas size is the output size, because the aggregate is cloned from this
                ' canvas.
                MBLienzoSemilla = New Bitmap(Tamaños(LBTamaños.SelectedIndex).Width, Tamaños(LBTamaños.SelectedIndex).Height)
            Else
                Tamaños = FRMTamaño.DameResolucionesSoportadas(CBRelacionesDeAspecto.SelectedItem.ToString())
                MBLienzoSemilla = New Bitmap(Tamaños(LBTamaños.SelectedIndex).Width, Tamaños(LBTamaños.SelectedIndex).Height)
            End If

            'Determina la nueva ubicación de la semilla
            If TamañoActual.Width = 0 Then
                'Indica que se va a centrar la semilla
                DesplazamientoX = -1
                ' TamañoActual.Width is 0 only before the first canvas exists.
                DesplazamientoY = -1
            ElseIf DesplazamientoX > -1 Then
                'Redimensiona la ubicación del centro de la semilla
                DesplazamientoX = (MBLienzoSemilla.Width * DesplazamientoX) / TamañoActual.Width
                ' The position is scaled in proportion to the new size and rounded to Integer. For
                ' example, X 960 on a 1920-wide canvas becomes 640 on a 1280-wide one.
                DesplazamientoY = (MBLienzoSemilla.Height * DesplazamientoY) / TamañoActual.Height
            End If
            ' The size is recorded after the rescale, which uses the old size.
            TamañoActual = MBLienzoSemilla.Size

            'Dibuja la semilla
            DibujaSemilla()

        End If

    End Sub


    '===========================================================================================================================


    'Calcula las dimensiones máximas de la semilla con respecto al tamaño del lienzo y el centro del mismo
    Private Sub CalculaDimensionesYUbicacion()

        'Determina la relación de aspecto y calcula la anchura y altura máximas de la semilla con respecto al lienzo
        AlturaMaxima = MBLienzoSemilla.Height
        AnchuraMaxima = MBLienzoSemilla.Width
        ' The seed keeps its own aspect inside the canvas. A 500x500 seed on 1920x1080 gets
        ' 1080x1080. A 1000x250 seed (ratio 4.0) is wider than 1.78, so it gets 1920x480.
        If MBLienzoSemilla.Width / MBLienzoSemilla.Height < MBSemilla.Width / MBSemilla.Height Then
            AnchuraMaxima = MBLienzoSemilla.Width
            AlturaMaxima = AnchuraMaxima / (MBSemilla.Width / MBSemilla.Height)
        Else
            AlturaMaxima = MBLienzoSemilla.Height
            AnchuraMaxima = AlturaMaxima * (MBSemilla.Width / MBSemilla.Height)
        End If

        'Comprueba si el MBSemilla se ha situado en una posición determinada por el usuario; en caso afirmativo la redimensiona
        If DesplazamientoX = -1 Or DesplazamientoY = -1 Then
            'El MBSemilla se va a situar en el centro del lienzo
            DesplazamientoX = MBLienzoSemilla.Width / 2
            ' On 1920x1080 the centre is (960, 540).
            DesplazamientoY = MBLienzoSemilla.Height / 2
        Else
            'El MBSemilla se ha pintado en otra posición; comprueba que continúa en rango y la redimensiona
            If Not IsNothing(MBLienzoSemilla) Then

                'Comprueba las X
                If DesplazamientoX <= CInt(AnchuraMaxima * (Porcentaje / 100) / 2) Then
                    ' This keeps half the seed width inside the canvas. With width 1080 at 50
                    ' percent the half is 270, so X below 270 becomes 270.
                    DesplazamientoX = (AnchuraMaxima * (Porcentaje / 100) / 2)
                ElseIf DesplazamientoX >= MBLienzoSemilla.Width - (AnchuraMaxima * (Porcentaje / 100) / 2) Then
                    DesplazamientoX = MBLienzoSemilla.Width - (AnchuraMaxima * (Porcentaje / 100) / 2)
                End If

                'Comprueba las Y
                If DesplazamientoY <= (AlturaMaxima * (Porcentaje / 100) / 2) Then
                    ' Y follows the same rule using the seed height.
                    DesplazamientoY = (AlturaMaxima * (Porcentaje / 100) / 2)
                ElseIf DesplazamientoY >= CInt(MBLienzoSemilla.Height - (AlturaMaxima * (Porcentaje / 100) / 2)) Then
                    DesplazamientoY = MBLienzoSemilla.Height - (AlturaMaxima * (Porcentaje / 100) / 2)
                End If

            End If
        End If

    End Sub


    '===========================================================================================================================


    'Evento que se produce cuando se cambia el tamaño de la semilla
    Private Sub HSBTamaño_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles HSBTamaño.ValueChanged

        'Indica que la última configuración ha sido modificada
        UltimaConfiguracionModificada = True

        'Actualiza el valor del porcentaje
        Porcentaje = HSBTamaño.Value

        'Reinicia el temporizador que redibuja la semilla
        TemporizadorAgregado.Stop()
        ' Stopping and starting the timer restarts its 400 ms interval. A burst of scroll changes
        ' redraws once, after the user pauses.
        TemporizadorAgregado.Start()

    End Sub


    '===========================================================================================================================


    'Evento que se produce cuando ha pasado el tiempo asignado la último cambio en la semilla
    Private Sub TemporizadorAgregado_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TemporizadorAgregado.Tick

        ' The timer stops itself after one redraw.
        DibujaSemilla()
        TemporizadorAgregado.Stop()

    End Sub


    '===========================================================================================================================


    'Dibuja la semilla en el lienzo
    Private Sub DibujaSemilla()

        ' Sizes and offset are computed first, because drawing uses them. MBLienzoSemilla must
        ' already exist.
        CalculaDimensionesYUbicacion()

        ' For example, 1080 at 50 percent gives 540.
        Dim AnchuraFinal As Integer = AnchuraMaxima * (Porcentaje / 100)
        Dim AlturaFinal As Integer = AlturaMaxima * (Porcentaje / 100)
        Dim Lienzo As Graphics = Graphics.FromImage(MBLienzoSemilla)
        ' Clearing to transparent matters because growth treats any non-zero alpha as occupied.
        Lienzo.Clear(Color.Transparent)
        ' The top-left corner is the centre minus half the size, so the offset is the seed centre.
        Lienzo.DrawImage(MBSemilla, New Rectangle(New Point(DesplazamientoX - AnchuraFinal / 2, DesplazamientoY - AlturaFinal / 2), New Size(AnchuraFinal, AlturaFinal)))

        PBVistaPreviaAgregado.Image = DameVistaPreviaAgregado()

    End Sub


    '===========================================================================================================================


    'Evento que informa de si se ha cambiado el estado de la semilla como agregador
    Private Sub RBSemilla_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RBSemilla.CheckedChanged

        ' IsHandleCreated skips events raised before the handle exists, such as Load setting
        ' RBSemilla.Checked. Only becoming checked reacts.
        If Me.IsHandleCreated AndAlso RBSemilla.Checked Then

            'Indica que la última configuración ha sido modificada
            UltimaConfiguracionModificada = True

            'Establece el MBSemilla como agregado elemental
            MBSemilla = My.Resources.FFE

            'Arranca el temporizador que se dispara cuando pasa un tiempo determinado sin modificar la semilla
            If Not TraspasandoEstado Then
                TemporizadorAgregado.Stop()
                TemporizadorAgregado.Start()
            End If

        End If

    End Sub


    '===========================================================================================================================


    'Evento que informa de si se ha cambiado el estado de la semilla como agregador
    Private Sub RBImagen_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RBImagen.CheckedChanged

        If Me.IsHandleCreated Then

            ' Checking this option with no valid stored path opens the file dialog directly.
            ' Cancelling it then switches back to the built-in seed.
            If RBImagen.Checked Then

                'Indica que la última configuración ha sido modificada
                UltimaConfiguracionModificada = True

                'Establece una imagen personalizada como agregador elemental
                If Not IsNothing(RutaImagen) AndAlso IO.File.Exists(RutaImagen) Then

                    'Genera el MBSemilla a partir de la ruta del archivo de imagen
                    Using MapaDeBits As New Bitmap(IO.Path.GetFullPath(RutaImagen))
                        ' The clone survives when Using disposes the bitmap read from the file.
                        MBSemilla = CType(MapaDeBits.Clone(), Bitmap)
                    End Using

                    'Arranca el temporizador que se dispara cuando pasa un tiempo determinado sin modificar la semilla
                    If Not TraspasandoEstado Then
                        TemporizadorAgregado.Stop()
                        TemporizadorAgregado.Start()
                    End If

                    'Activa el botón de examinación
                    BTNExaminar.Enabled = True

                Else

                    'Desactiva el botón de examinación
                    BTNExaminar.Enabled = False

                    'Visualiza el examinador de archivos
                    BTNExaminar_Click(sender, e)

                End If

            Else

                'Desactiva el botón de examinación
                BTNExaminar.Enabled = False

            End If

        End If

    End Sub


    '===========================================================================================================================


    'Evento que carga la ruta de una nueva imagen a utilizar como agregador
    Private Sub BTNExaminar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNExaminar.Click

        'Configuración del Examinador de Archivos
        OFDImagen.FileName = Nothing                                                                                   'Nombre del archivo
        ' The name is cleared so the dialog does not prefill the previous file.
        OFDImagen.FilterIndex = 1                                                                                      'Filtro de búsqueda (mapas de bits)
        OFDImagen.Filter = Recursos.GetString("FRMArchivo_Filtro02", CIRecursos)                                       'Imágenes compatibles
        OFDImagen.Multiselect = False                                                                                  'Bloquea selecciones múltiples

        'Lanza el Examinador de Archivos
        If OFDImagen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            RutaImagen = OFDImagen.FileName                                                                            'Obtiene el archivo seleccionado

            'Actualiza la ruta de trabajo
            OFDImagen.InitialDirectory = IO.Path.GetDirectoryName(OFDImagen.FileName)

            'Obtiene la semilla como un nuevo objeto
            Try
                ' Upper-casing makes the extension test ignore case. WebP and SVG go through their
                ' decoders and anything else through the Bitmap constructor.
                If (RutaImagen.ToUpper().EndsWith(".WEBP")) Then
                    Using lBitmap As New Bitmap(WebPDecoder.DecodeWebPToBitmap(RutaImagen))
                        MBSemilla = CType(lBitmap.Clone(), Bitmap)
                    End Using
                ElseIf (RutaImagen.ToUpper().EndsWith(".SVG")) Then
                    Using lBitmap As New Bitmap(SvgDecoder.DecodeSvgToBitmap(RutaImagen, TamañoSVG))
                        MBSemilla = CType(lBitmap.Clone(), Bitmap)
                    End Using
                Else
                    Using lBitmap As New Bitmap(IO.Path.GetFullPath(RutaImagen))
                        MBSemilla = CType(lBitmap.Clone(), Bitmap)
                    End Using
                End If
            Catch ex As Exception
                ' Any load or decode failure silently falls back to the built-in seed, and
                ' RutaImagen keeps the chosen path.
                MBSemilla = My.Resources.FFE
            End Try

            'Arranca el temporizador que se dispara cuando pasa un tiempo determinado sin modificar la semilla
            If Not TraspasandoEstado Then
                TemporizadorAgregado.Stop()
                TemporizadorAgregado.Start()
            End If

            'Activa el botón de examinación
            BTNExaminar.Enabled = True

        Else

            ' This runs only without a valid earlier file. Setting Checked raises
            ' RBSemilla_CheckedChanged, which restores the built-in seed.
            If IsNothing(RutaImagen) OrElse Not IO.File.Exists(RutaImagen) Then RBSemilla.Focus() : RBSemilla.Checked = True : BTNExaminar.Enabled = False

        End If

    End Sub


    '===========================================================================================================================


    'Busca el borde existente entre un punto contenido en el agregado con respecto a otro perteneciente a la semilla
    Private Function BuscaBorde(ByVal PuntoContacto As PointF, ByVal Centro As Point, ByVal MapaDeBits As Bitmap, ByVal TipoColoracion As Enumeraciones.TiposColoracionAgregado, ByVal PuntoOrigen As PointF) As Point

        'Calcula el vector de incremento
        Dim mXTotal As Double = Centro.X - PuntoContacto.X
        ' The step vector points from the contact point toward the centre, and subtracting it
        ' moves the point outward, away from the centre.
        Dim mYTotal As Double = Centro.Y - PuntoContacto.Y
        Dim mLongitudTotal As Double = Math.Sqrt(mXTotal ^ 2 + mYTotal ^ 2)
        ' A contact on the centre itself has no direction of its own, so the walk goes back along
        ' the ray by which the particle at PuntoOrigen reached it.
        If mLongitudTotal = 0 Then mXTotal = Centro.X - PuntoOrigen.X : mYTotal = Centro.Y - PuntoOrigen.Y
        Dim mLongitudPaso As Double = Math.Sqrt(mXTotal ^ 2 + mYTotal ^ 2)
        Dim mDX As Double = mXTotal / mLongitudPaso
        Dim mDY As Double = mYTotal / mLongitudPaso

        'Busca el primer píxel vacío
        Dim mPunto As New PointF(PuntoContacto.X, PuntoContacto.Y)
        ' The selected index of LBMetodosColoracion is passed as TiposColoracionAgregado, so the
        ' list order is treated as the enum order.
        Select Case TipoColoracion
            Case Enumeraciones.TiposColoracionAgregado.BORDE
                ' BORDE walks outward until the point leaves the bitmap, so the end point lies
                ' on the canvas border along the ray.
                Do
                    mPunto.X -= mDX
                    mPunto.Y -= mDY
                Loop Until Math.Floor(mPunto.X) < 0 _
                    Or Math.Floor(mPunto.X) > MapaDeBits.Width _
                    Or Math.Floor(mPunto.Y) < 0 _
                    Or Math.Floor(mPunto.Y) > MapaDeBits.Height
            Case Enumeraciones.TiposColoracionAgregado.SEMILLA
                ' This is the mean of the width and height ratios of the aggregate to the seed
                ' image. For example, 1920x1080 over 500x500 gives (3.84 + 2.16) / 2 = 3.0.
                Dim mFactorRescaleo As Double = ((MBAgregado.Width / MBSemilla.Width) + (MBAgregado.Height / MBSemilla.Height)) / 2
                ' SEMILLA stops once the point is farther from the contact than its distance to
                ' the centre times the factor. A contact 100 px from the centre with factor 3 ends
                ' about 300 px outward.
                Do
                    mPunto.X -= mDX
                    mPunto.Y -= mDY
                Loop Until Math.Sqrt((mPunto.X - PuntoContacto.X) ^ 2 + (mPunto.Y - PuntoContacto.Y) ^ 2) > mLongitudTotal * mFactorRescaleo
            Case Enumeraciones.TiposColoracionAgregado.MIXTO
                'Calcula la distancia más lejana desde el centro a las esquinas del lienzo
                Dim mLongitudMaxima As Double = Math.Sqrt((0 - Centro.X) ^ 2 + (0 - Centro.Y) ^ 2)
                ' This is the distance to the farthest canvas corner. On a 1920x1080 canvas
                ' centred at (960, 540) every corner is about 1101.5 away.
                mLongitudMaxima = Math.Max(mLongitudMaxima, Math.Sqrt((MapaDeBits.Width - Centro.X) ^ 2 + (0 - Centro.Y) ^ 2))
                mLongitudMaxima = Math.Max(mLongitudMaxima, Math.Sqrt((0 - Centro.X) ^ 2 + (MapaDeBits.Height - Centro.Y) ^ 2))
                mLongitudMaxima = Math.Max(mLongitudMaxima, Math.Sqrt((MapaDeBits.Width - Centro.X) ^ 2 + (MapaDeBits.Height - Centro.Y) ^ 2))
                'Obtiene el último píxel cuya longitud aún permita formar una coloración
                Do
                    ' MIXTO stops after walking the farthest-corner distance minus the contact's
                    ' distance to the centre, e.g. 1101.5 - 100 = 1001.5.
                    mPunto.X -= mDX
                    mPunto.Y -= mDY
                Loop Until Math.Sqrt((mPunto.X - PuntoContacto.X) ^ 2 + (mPunto.Y - PuntoContacto.Y) ^ 2) > mLongitudMaxima - mLongitudTotal
        End Select

        'Devuelve el centro de parada de la partícula
        Return New Point(Math.Floor(mPunto.X), Math.Floor(mPunto.Y))

    End Function


    '===========================================================================================================================


    'Comprueba el perímetro de la partícula con contacto en el cualquiera de sus extremos
    Private Function CompruebaPerimetroDeLaParticula(ByVal Origen As Origen, ByVal Punto As Point) As Boolean

        ' Neighbours are read from the aggregate. The > 0 tests keep row 0 and column 0 from ever
        ' counting, and any pixel with non-zero alpha counts as occupied.
        Select Case Origen
            Case FRMAgregado.Origen.IZQUIERDA
                ' A particle entering from the left checks up, right, down, up-right and
                ' down-right, but never the pixel behind it.
                For Each mPoint In {New Point(Punto.X, Punto.Y - 1), New Point(Punto.X + 1, Punto.Y), New Point(Punto.X, Punto.Y + 1), New Point(Punto.X + 1, Punto.Y - 1), New Point(Punto.X + 1, Punto.Y + 1)}
                    'Comprueba si las coordenadas descritas existen en el MBAgregado
                    If (mPoint.X > 0 And mPoint.X < MBAgregado.Width) And (mPoint.Y > 0 And mPoint.Y < MBAgregado.Height) Then
                        'Comprueba si la coordenada descrita contiene una partícula
                        If MBAgregado.GetPixel(mPoint.X, mPoint.Y).A <> 0 Then Return True
                    End If
                Next
            Case FRMAgregado.Origen.DERECHA
                ' This mirrors the left case, checking the three pixels toward the left and the
                ' two vertical neighbours.
                For Each mPoint In {New Point(Punto.X, Punto.Y - 1), New Point(Punto.X - 1, Punto.Y), New Point(Punto.X, Punto.Y + 1), New Point(Punto.X - 1, Punto.Y - 1), New Point(Punto.X - 1, Punto.Y + 1)}
                    'Comprueba si las coordenadas descritas existen en el MBAgregado
                    If (mPoint.X > 0 And mPoint.X < MBAgregado.Width) And (mPoint.Y > 0 And mPoint.Y < MBAgregado.Height) Then
                        'Comprueba si la coordenada descrita contiene una partícula
                        If MBAgregado.GetPixel(mPoint.X, mPoint.Y).A <> 0 Then Return True
                    End If
                Next
            Case FRMAgregado.Origen.ARRIBA
                ' A particle entering from the top checks left, right, below and both lower
                ' diagonals.
                For Each mPoint In {New Point(Punto.X - 1, Punto.Y), New Point(Punto.X, Punto.Y + 1), New Point(Punto.X + 1, Punto.Y), New Point(Punto.X - 1, Punto.Y + 1), New Point(Punto.X + 1, Punto.Y + 1)}
                    'Comprueba si las coordenadas descritas existen en el MBAgregado
                    If (mPoint.X > 0 And mPoint.X < MBAgregado.Width) And (mPoint.Y > 0 And mPoint.Y < MBAgregado.Height) Then
                        'Comprueba si la coordenada descrita contiene una partícula
                        If MBAgregado.GetPixel(mPoint.X, mPoint.Y).A <> 0 Then Return True
                    End If
                Next
            Case FRMAgregado.Origen.ABAJO
                ' A particle entering from the bottom checks left, right, above and both upper
                ' diagonals.
                For Each mPoint In {New Point(Punto.X - 1, Punto.Y), New Point(Punto.X, Punto.Y - 1), New Point(Punto.X + 1, Punto.Y), New Point(Punto.X - 1, Punto.Y - 1), New Point(Punto.X + 1, Punto.Y - 1)}
                    'Comprueba si las coordenadas descritas existen en el MBAgregado
                    If (mPoint.X > 0 And mPoint.X < MBAgregado.Width) And (mPoint.Y > 0 And mPoint.Y < MBAgregado.Height) Then
                        'Comprueba si la coordenada descrita contiene una partícula
                        If MBAgregado.GetPixel(mPoint.X, mPoint.Y).A <> 0 Then Return True
                    End If
                Next
        End Select


        ' The result is False when every checked neighbour is empty or off the canvas.
        Return False

    End Function


    '===========================================================================================================================


    'Actualiza el estado de salida de las partículas con respecto a la misma
    Private Sub ActualizaEstadoLimites(ByVal Origen As Origen)

        ' An edge counts as closed only when every pixel on it has non-zero alpha. The scan stops
        ' at the first empty pixel, so a full check costs one GetPixel per edge pixel.
        Select Case Origen
            Case FRMAgregado.Origen.IZQUIERDA
                CerradoIzquierda = True
                For i As Integer = 0 To MBAgregado.Height - 1
                    If MBAgregado.GetPixel(0, i).A = 0 Then
                        CerradoIzquierda = False
                        Exit Sub
                    End If
                Next
            Case FRMAgregado.Origen.DERECHA
                CerradoDerecha = True
                For i As Integer = 0 To MBAgregado.Height - 1
                    If MBAgregado.GetPixel(MBAgregado.Width - 1, i).A = 0 Then
                        CerradoDerecha = False
                        Exit Sub
                    End If
                Next
            Case FRMAgregado.Origen.ARRIBA
                CerradoArriba = True
                For i As Integer = 0 To MBAgregado.Width - 1
                    If MBAgregado.GetPixel(i, 0).A = 0 Then
                        CerradoArriba = False
                        Exit Sub
                    End If
                Next
            Case FRMAgregado.Origen.ABAJO
                CerradoAbajo = True
                For i As Integer = 0 To MBAgregado.Width - 1
                    If MBAgregado.GetPixel(i, MBAgregado.Height - 1).A = 0 Then
                        CerradoAbajo = False
                        Exit Sub
                    End If
                Next
        End Select

    End Sub


    '===========================================================================================================================


    'Busca el punto de contacto de un avance geométrico con el lienzo ocupado por la semilla
    Private Function DamePuntoDeContacto(ByVal PuntoOrigen As PointF, ByVal PuntoDestino As Point, ByVal MapaDeBits As Bitmap) As PointF

        'Calculo el vector de movimiento
        Dim mLongitudTotal As Double = Math.Sqrt((PuntoDestino.X - PuntoOrigen.X) ^ 2 + (PuntoDestino.Y - PuntoOrigen.Y) ^ 2)
        ' The step is a unit vector, so each iteration advances about one pixel.
        Dim mXTotal As Double = PuntoDestino.X - PuntoOrigen.X
        Dim mYTotal As Double = PuntoDestino.Y - PuntoOrigen.Y
        Dim mDX As Double = mXTotal / mLongitudTotal
        Dim mDY As Double = mYTotal / mLongitudTotal

        'Busca el punto de contacto con el lienzo del agregado
        Dim mPuntoTransito As New PointF(PuntoOrigen.X, PuntoOrigen.Y)
        ' Coordinates are Single and are rounded when passed to GetPixel. The range test against 0
        ' and Width - 1 keeps the rounded values inside the bitmap.
        Do
            'Actualiza el punto
            mPuntoTransito.X += mDX
            mPuntoTransito.Y += mDY

            'Comprueba que el nuevo punto se sale del lienzo de la semilla; en caso de no entrar en el mismo, sale del bucle y
            'devuelve como coordenadas de intersección el punto de origen
            If mPuntoTransito.X > MapaDeBits.Width - 1 Or mPuntoTransito.X < 0 Or mPuntoTransito.Y > MapaDeBits.Height - 1 Or mPuntoTransito.Y < 0 _
            Then
                ' A ray that never reaches an opaque seed pixel returns the origin itself. The
                ' contact distance is then 0, and the particle gets the first colour.
                Return PuntoOrigen
            End If

        Loop Until MapaDeBits.GetPixel(mPuntoTransito.X, mPuntoTransito.Y).A <> 0

        Return mPuntoTransito

    End Function


    '===========================================================================================================================


    'Busca un nuevo Agregado
    Private Sub BTNIniciar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNIniciar.Click

        'Desactiva el botón de iniciar
        BTNIniciar.Enabled = False

        ' The button text holds the run state. Iniciar starts a run and Detener means a run is in
        ' progress, so the click asks to stop it. The comparison ignores case.
        If UCase(BTNIniciar.Text) = UCase(Recursos.GetString("General_Iniciar", CIRecursos)) Then

            'Determina el estado de exportación
            Dim Denegar As Boolean = False

            'Comprueba si ya se ha creado un agregado
            If Not IsNothing(MBAgregado) Then

                'Actúa en función de lo que diga el cuadro de diálogo
                Select Case New DLGMensajes(Enumeraciones.TipoDialogo.SI_NO, Recursos.GetString("General_ProcesoMensaje03", CIRecursos), Imagenes.DameImagenMSG(MBAgregado, New Size(54, 54), CDColorFondo.Color), "", 0, False).DialogResult
                    ' Yes discards the previous aggregate through BTNDescartar_Click with a
                    ' Nothing sender, which skips that handler's own confirmation.
                    Case Windows.Forms.DialogResult.Yes 'Descartar el agregado anterior

                        'Llama al evento que descarta el agregador
                        BTNDescartar_Click(Nothing, Nothing)

                    ' No or Cancel keeps the previous aggregate, restores the start state and
                    ' leaves without running.
                    Case Windows.Forms.DialogResult.Cancel, Windows.Forms.DialogResult.No 'Cancelar la iteración

                        'Niega el proceso y sale del evento
                        Denegar = True

                        'Cambia la imagen del botón
                        BTNIniciar.Text = Recursos.GetString("General_Iniciar", CIRecursos)

                        'Activa el botón de iniciar
                        BTNIniciar.Enabled = True

                        Exit Sub

                End Select

            Else

                'Descarta el agregador
                BTNDescartar_Click(Nothing, Nothing)

            End If

            'Desactiva los controles
            GBAgregado.Enabled = False

            'Activa el botón de iniciar mostrando el mensaje de detener el archivo
            BTNIniciar.Text = Recursos.GetString("General_Detener", CIRecursos)

            'Oculta los controles si se está deteniendo el renderizado
            Deteniendo = False

            'Configura los controles antes de arrancar
            ConfiguraControles()

            'Clonamos la imagen que actuará como lienzo
            MBAgregado = CType(
            MBLienzoSemilla.Clone(),
            Bitmap
        )

            'Actualiza la vista previa si la hubiera
            CHKPrevisualizarAgregado_CheckStateChanged(CHKPrevisualizarAgregado, Nothing)

            'Activas los botones para la salida de datos
            BTNGuardarAgregado.Enabled = True

            'Inicializa los controles de estado para la salida de las partículas
            CerradoIzquierda = False
            ' The edge flags describe the current canvas, so they start open for each run.
            CerradoDerecha = False
            CerradoArriba = False
            CerradoAbajo = False

            'Declara las variables
            Dim DPuntoFinal As New Point(0, 0)
            Dim ArrayColores() As Color = {}

            'Establece la paleta de colores antes de empezar a colorear
            Dim NombrePaleta As String = Comun.TraduceCadena(If(CBPaletas.SelectedIndex > -1, CBPaletas.SelectedItem.ToString, Recursos.GetString("General_STRPorDefecto", CIGuardar)))
            ' The default and continuous palettes use 128 colours and the banded palette uses 8.
            ' Any other name loads that palette. Names are compared against strings from
            ' CIGuardar.
            If NombrePaleta = Recursos.GetString("General_STRPorDefecto", CIGuardar) OrElse NombrePaleta = Recursos.GetString("General_PaletaContinua", CIGuardar) Then
                ArrayColores = PaletaColor.DameColoresPaleta(128, Nothing)
            ElseIf NombrePaleta = Recursos.GetString("General_PaletaBandeada", CIGuardar) Then
                ArrayColores = PaletaColor.DameColoresPaleta(8, Nothing)
            Else
                ArrayColores = PaletaColor.DamePaleta(NombrePaleta, Enumeraciones.AlgoritmoFractal.NINGUNO, True, -1, Nothing).Colores
            End If

            'Inicia la cuenta de las partículas
            Dim NumeroParticulas As Integer = 0

            'Busca los parámetros del lienzo
            Dim mAnchura As Integer = MBAgregado.Width
            ' The canvas size does not change during a run, so it is read once.
            Dim mAltura As Integer = MBAgregado.Height

            'Bucle principal que crea el Agregado
            Do

                ' In DLA mode each pass sends one particle from every edge still open, in the
                ' order left, right, top, bottom. In Eden mode each pass tests one random pixel.
                If RBDLA.Checked Then

                    'Busca las particulas en la parte izquierda del eje
                    If Not CerradoIzquierda Then
                        'Las partículas salen desde el perímetro de la imagen mientras el borde no esté cerrado
                        Dim mPoint As New Point(0, (mAltura - 1) * Rnd())
                        ' A particle walks until it touches an occupied pixel or leaves the
                        ' canvas. One that leaves adds nothing, and the next pass of the outer
                        ' loop sends a new one.
                        Do While mPoint.X >= 0 And mPoint.X < mAnchura And mPoint.Y >= 0 And mPoint.Y < mAltura

                            ' DoEvents keeps the window responsive during the walk. It also lets a
                            ' click on the stop button run BTNIniciar_Click again inside this
                            ' loop. That nested call resets the button text, and the outer loop
                            ' reads the text to decide when to stop.
                            System.Windows.Forms.Application.DoEvents()

                            'Halla el punto de contacto
                            If CompruebaPerimetroDeLaParticula(FRMAgregado.Origen.IZQUIERDA, mPoint) Then

                                'Obtiene los datos del contacto
                                Dim DPuntoDeContacto As PointF = DamePuntoDeContacto(mPoint, New Point(DesplazamientoX, DesplazamientoY), MBLienzoSemilla)
                                ' Contact and end points are searched on the seed canvas, not on
                                ' the growing aggregate, so the colour depends only on the
                                ' particle's position relative to the seed. Both bitmaps share
                                ' coordinates because MBAgregado is a clone of MBLienzoSemilla.
                                ' Distances are rounded to Integer.
                                Dim DLongitudAlPuntoDeContacto As Integer = Math.Sqrt((mPoint.X - DPuntoDeContacto.X) ^ 2 + (mPoint.Y - DPuntoDeContacto.Y) ^ 2)

                                'Busca el punto final de la partícula
                                Dim mPuntoFinal As Point = BuscaBorde(DPuntoDeContacto, New Point(DesplazamientoX, DesplazamientoY), MBLienzoSemilla, LBMetodosColoracion.SelectedIndex, mPoint)
                                ' The total is the distance to the end point plus the distance to
                                ' the contact point, so it is never below the contact distance.
                                ' Worked example: 128 colours, contact 30 and total 90 give index
                                ' 30 * 127 / 90 = 42.3, rounded to 42. When the total is above
                                ' zero the index stays between 0 and the last colour.
                                Dim DLongitudTotal As Integer = Math.Sqrt((mPoint.X - mPuntoFinal.X) ^ 2 + (mPoint.Y - mPuntoFinal.Y) ^ 2) + DLongitudAlPuntoDeContacto

                                'Colorea el píxel de contacto
                                'Formula: ((Longitud al punto de contacto [Vacío 1º - Lleno 2º] * Rango de colores) / Longitud Total de la Molécula [Vacío 1º - Vacío 2º])
                                MBAgregado.SetPixel(mPoint.X, mPoint.Y, ArrayColores((DLongitudAlPuntoDeContacto * (ArrayColores.Length - 1)) / DLongitudTotal))

                                'Incementa el número de partículas
                                NumeroParticulas += 1

                                ' Each particle sets one pixel, and its walk ends as soon as it
                                ' sticks.
                                Exit Do

                            End If

                            'Genera el vector de movimiento
                            DPuntoFinal = New Point(1, 1 * Rnd() + -1 * Rnd())
                            ' Rnd() - Rnd() lies between -1 and 1 and is rounded to an Integer by
                            ' the Point constructor. The vertical step is therefore -1, 0 or +1,
                            ' with odds of about 1 in 8, 6 in 8 and 1 in 8. The particle always
                            ' moves one column to the right.
                            mPoint = New Point(mPoint.X + DPuntoFinal.X, mPoint.Y + DPuntoFinal.Y)

                        Loop

                        'Actualiza los estados de la partícula
                        ActualizaEstadoLimites(FRMAgregado.Origen.IZQUIERDA)
                    End If

                    'Busca las particulas en la parte derecha del eje
                    If Not CerradoDerecha Then
                        ' The right edge starts in column mAnchura - 1 and steps one column left
                        ' each move.
                        Dim mPoint As New Point(mAnchura - 1, (mAltura - 1) * Rnd())
                        Do While mPoint.X >= 0 And mPoint.X < mAnchura And mPoint.Y >= 0 And mPoint.Y < mAltura

                            System.Windows.Forms.Application.DoEvents()

                            'Halla el punto de contacto
                            If CompruebaPerimetroDeLaParticula(FRMAgregado.Origen.DERECHA, mPoint) Then

                                'Obtiene los datos del contacto
                                Dim DPuntoDeContacto As PointF = DamePuntoDeContacto(mPoint, New Point(DesplazamientoX, DesplazamientoY), MBLienzoSemilla)
                                Dim DLongitudAlPuntoDeContacto As Integer = Math.Sqrt((mPoint.X - DPuntoDeContacto.X) ^ 2 + (mPoint.Y - DPuntoDeContacto.Y) ^ 2)

                                'Busca el punto final de la partícula
                                Dim mPuntoFinal As Point = BuscaBorde(DPuntoDeContacto, New Point(DesplazamientoX, DesplazamientoY), MBLienzoSemilla, LBMetodosColoracion.SelectedIndex, mPoint)
                                Dim DLongitudTotal As Integer = Math.Sqrt((mPoint.X - mPuntoFinal.X) ^ 2 + (mPoint.Y - mPuntoFinal.Y) ^ 2) + DLongitudAlPuntoDeContacto

                                'Colorea el píxel de contacto
                                'Formula: ((Longitud al punto de contacto [Vacío 1º - Lleno 2º] * Rango de colores) / Longitud Total de la Molécula [Vacío 1º - Vacío 2º])
                                MBAgregado.SetPixel(mPoint.X, mPoint.Y, ArrayColores((DLongitudAlPuntoDeContacto * (ArrayColores.Length - 1)) / DLongitudTotal))

                                'Incementa el número de partículas
                                NumeroParticulas += 1

                                Exit Do

                            End If

                            'Genera el vector de movimiento
                            DPuntoFinal = New Point(-1, 1 * Rnd() + -1 * Rnd())
                            mPoint = New Point(mPoint.X + DPuntoFinal.X, mPoint.Y + DPuntoFinal.Y)

                        Loop

                        'Actualiza los estados de la partícula
                        ActualizaEstadoLimites(FRMAgregado.Origen.DERECHA)
                    End If

                    'Busca las particulas en la parte superior del eje
                    If Not CerradoArriba Then
                        ' The top edge starts in row 0 and steps one row down each move, with the
                        ' same sideways odds as the left edge.
                        Dim mPoint As New Point((mAnchura - 1) * Rnd(), 0)
                        Do While mPoint.X >= 0 And mPoint.X < mAnchura And mPoint.Y >= 0 And mPoint.Y < mAltura

                            System.Windows.Forms.Application.DoEvents()

                            'Halla el punto de contacto
                            If CompruebaPerimetroDeLaParticula(FRMAgregado.Origen.ARRIBA, mPoint) Then

                                'Obtiene los datos del contacto
                                Dim DPuntoDeContacto As PointF = DamePuntoDeContacto(mPoint, New Point(DesplazamientoX, DesplazamientoY), MBLienzoSemilla)
                                Dim DLongitudAlPuntoDeContacto As Integer = Math.Sqrt((mPoint.X - DPuntoDeContacto.X) ^ 2 + (mPoint.Y - DPuntoDeContacto.Y) ^ 2)

                                'Busca el punto final de la partícula
                                Dim mPuntoFinal As Point = BuscaBorde(DPuntoDeContacto, New Point(DesplazamientoX, DesplazamientoY), MBLienzoSemilla, LBMetodosColoracion.SelectedIndex, mPoint)
                                Dim DLongitudTotal As Integer = Math.Sqrt((mPoint.X - mPuntoFinal.X) ^ 2 + (mPoint.Y - mPuntoFinal.Y) ^ 2) + DLongitudAlPuntoDeContacto

                                'Colorea el píxel de contacto
                                'Formula: ((Longitud al punto de contacto [Vacío 1º - Lleno 2º] * Rango de colores) / Longitud Total de la Molécula [Vacío 1º - Vacío 2º])
                                MBAgregado.SetPixel(mPoint.X, mPoint.Y, ArrayColores((DLongitudAlPuntoDeContacto * (ArrayColores.Length - 1)) / DLongitudTotal))

                                'Incementa el número de partículas
                                NumeroParticulas += 1

                                Exit Do

                            End If

                            'Genera el vector de movimiento
                            DPuntoFinal = New Point(1 * Rnd() + -1 * Rnd(), 1)
                            mPoint = New Point(mPoint.X + DPuntoFinal.X, mPoint.Y + DPuntoFinal.Y)

                        Loop

                        'Actualiza los estados de la partícula
                        ActualizaEstadoLimites(FRMAgregado.Origen.ARRIBA)
                    End If

                    'Busca las particulas en la parte inferior del eje
                    If Not CerradoAbajo Then
                        ' The bottom edge starts in row mAltura - 1 and steps one row up each
                        ' move.
                        Dim mPoint As New Point((mAnchura - 1) * Rnd(), mAltura - 1)
                        Do While mPoint.X >= 0 And mPoint.X < mAnchura And mPoint.Y >= 0 And mPoint.Y < mAltura

                            System.Windows.Forms.Application.DoEvents()

                            'Halla el punto de contacto
                            If CompruebaPerimetroDeLaParticula(FRMAgregado.Origen.ABAJO, mPoint) Then

                                'Obtiene los datos del contacto
                                Dim DPuntoDeContacto As PointF = DamePuntoDeContacto(mPoint, New Point(DesplazamientoX, DesplazamientoY), MBLienzoSemilla)
                                Dim DLongitudAlPuntoDeContacto As Integer = Math.Sqrt((mPoint.X - DPuntoDeContacto.X) ^ 2 + (mPoint.Y - DPuntoDeContacto.Y) ^ 2)

                                'Busca el punto final de la partícula
                                Dim mPuntoFinal As Point = BuscaBorde(DPuntoDeContacto, New Point(DesplazamientoX, DesplazamientoY), MBLienzoSemilla, LBMetodosColoracion.SelectedIndex, mPoint)
                                Dim DLongitudTotal As Integer = Math.Sqrt((mPoint.X - mPuntoFinal.X) ^ 2 + (mPoint.Y - mPuntoFinal.Y) ^ 2) + DLongitudAlPuntoDeContacto

                                'Colorea el píxel de contacto
                                'Formula: ((Longitud al punto de contacto [Vacío 1º - Lleno 2º] * Rango de colores) / Longitud Total de la Molécula [Vacío 1º - Vacío 2º])
                                MBAgregado.SetPixel(mPoint.X, mPoint.Y, ArrayColores((DLongitudAlPuntoDeContacto * (ArrayColores.Length - 1)) / DLongitudTotal))

                                'Incementa el número de partículas
                                NumeroParticulas += 1

                                Exit Do

                            End If

                            'Genera el vector de movimiento
                            DPuntoFinal = New Point(1 * Rnd() + -1 * Rnd(), -1)
                            mPoint = New Point(mPoint.X + DPuntoFinal.X, mPoint.Y + DPuntoFinal.Y)

                        Loop

                        'Actualiza los estados de la partícula
                        ActualizaEstadoLimites(FRMAgregado.Origen.ABAJO)
                    End If

                Else

                    'Busca una partícula en toda el área donde se está creando el Agregado
                    Dim mPuntoX As Integer = Rnd() * (mAnchura - 1)
                    ' The pixel is picked uniformly with rounding, so border rows and columns are
                    ' half as likely.
                    Dim mPuntoY As Integer = Rnd() * (mAltura - 1)

                    'Comprueba si en la coordenada de salida hay un píxel vacío
                    If MBAgregado.GetPixel(mPuntoX, mPuntoY).A = 0 Then

                        'Si se encuentra una partícula sin agregar, comprueba los pixeles que la rodean
                        For i As Integer = mPuntoX - 1 To mPuntoX + 1
                            ' This covers the 3x3 block around the pixel. The centre pixel is
                            ' already known to be empty, so it never matches.
                            For j As Integer = mPuntoY - 1 To mPuntoY + 1

                                'Evita que se desborde el espacio de trabajo
                                If i > 0 And i < mAnchura - 1 And j > 0 And j < mAltura - 1 Then

                                    ' Only interior cells count as neighbours, because the test
                                    ' above leaves out the first and last rows and columns.
                                    If MBAgregado.GetPixel(i, j).A <> 0 Then

                                        'Contacto 1: Comprueba la pared más cercana
                                        Dim DPuntoDeContacto As PointF = DamePuntoDeContacto(New PointF(mPuntoX, mPuntoY), New Point(DesplazamientoX, DesplazamientoY), MBLienzoSemilla)
                                        ' Contact, end point and colour follow the same rule as
                                        ' the DLA branch, measured from the chosen pixel.
                                        Dim DLongitudAlPuntoDeContacto As Integer = Math.Sqrt((mPuntoX - DPuntoDeContacto.X) ^ 2 + (mPuntoY - DPuntoDeContacto.Y) ^ 2)

                                        'Busca el punto final de la partícula
                                        Dim mPuntoFinal As Point = BuscaBorde(DPuntoDeContacto, New Point(DesplazamientoX, DesplazamientoY), MBLienzoSemilla, LBMetodosColoracion.SelectedIndex, New PointF(mPuntoX, mPuntoY))
                                        Dim DLongitudTotal As Integer = Math.Sqrt((mPuntoX - mPuntoFinal.X) ^ 2 + (mPuntoY - mPuntoFinal.Y) ^ 2) + DLongitudAlPuntoDeContacto

                                        'Colorea el píxel de contacto
                                        'Formula: (Longitud al punto de contacto [Vacío 1º - Lleno 2º] * Rango de colores) / Longitud Total de la Molécula [Vacío 1º - Vacío 2º])
                                        Dim mColor As Color = ArrayColores((DLongitudAlPuntoDeContacto * (ArrayColores.Length - 1)) / DLongitudTotal)
                                        'Rellena la partícula con el color seleccionado
                                        MBAgregado.SetPixel(mPuntoX, mPuntoY, mColor)

                                        'Incementa el número de partículas
                                        NumeroParticulas += 1

                                        'Contacto Final
                                        GoTo SiguienteNucleo

                                    End If

                                End If

                            Next
                        Next
                    End If

                    'Actualiza los estados de la partícula
                    If Not CerradoIzquierda Then ActualizaEstadoLimites(FRMAgregado.Origen.IZQUIERDA)
                    ' After a hit, the GoTo skips these edge checks and this DoEvents. Edges are
                    ' re-examined and messages pumped only on passes that add nothing.
                    If Not CerradoDerecha Then ActualizaEstadoLimites(FRMAgregado.Origen.DERECHA)
                    If Not CerradoArriba Then ActualizaEstadoLimites(FRMAgregado.Origen.ARRIBA)
                    If Not CerradoAbajo Then ActualizaEstadoLimites(FRMAgregado.Origen.ABAJO)

                    System.Windows.Forms.Application.DoEvents()

                End If

SiguienteNucleo:

                'Comprueba los límites del Agregado
                If (CerradoIzquierda And CerradoDerecha And CerradoArriba And CerradoAbajo) _
                    Or UCase(BTNIniciar.Text) = UCase(Recursos.GetString("General_Iniciar", CIRecursos)) _
                    Then Exit Do

                'Muestra la iteración en la vista previa y comprueba las coordenadas para salir del proceso
                If NumeroParticulas > 500 Then

                    ' The preview refreshes once the count exceeds 500, that is every 501
                    ' particles. The counter serves only this refresh.
                    NumeroParticulas = 0
                    PBVistaPreviaAgregado.Image = DameVistaPreviaAgregado(MBAgregado)
                    ' The workspace preview is not redrawn while the main window is minimized.
                    If MainFormInstance.WindowState <> FormWindowState.Minimized Then CHKPrevisualizarAgregado_CheckStateChanged(CHKPrevisualizarAgregado, Nothing)

                End If

            Loop

            'Actualiza la iteración en la vista previa
            PBVistaPreviaAgregado.Image = DameVistaPreviaAgregado(MBAgregado)

            'Activa los controles
            ConfiguraControles()

            ' Deteniendo is True only after the user confirmed a stop. A run that closes all four
            ' edges skips this dialog.
            If Deteniendo Then

                'Solicita el estado de las partículas ante la interrupción del proceso
SonoRatnik:     Select Case New DLGMensajes(Enumeraciones.TipoDialogo.SI_NO_DESCARTAR, String.Concat(If(Not Denegar, Recursos.GetString("General_ProcesoMensaje01A", CIRecursos) & vbCr + vbLf, ""), Recursos.GetString("General_ProcesoMensaje01B", CIRecursos)), Imagenes.DameImagenMSG(MBAgregado, New Size(54, 54), CDColorFondo.Color), "", 0, False).DialogResult
                    ' Yes saves the aggregate. The save handler starts a new run only when the
                    ' sender it receives is Nothing.
                    Case Windows.Forms.DialogResult.Yes 'Guardar el Agregado

                        'Guardamos el Agregado
                        BTNGuardarAgregado_Click(If(Denegar, Nothing, sender), Nothing)

                    ' Abort discards the aggregate and starts another run at once through a nested
                    ' call.
                    Case Windows.Forms.DialogResult.Abort 'Descartar el Agregado

                        'Descartamos el Agregado
                        BTNDescartar_Click(Nothing, Nothing)

                        'Inicia una nueva iteración y lo guarda
                        If Not Denegar Then BTNIniciar_Click(sender, e)

                    ' No or Cancel keeps the aggregate and continues to the save prompt below.
                    Case Windows.Forms.DialogResult.Cancel, Windows.Forms.DialogResult.No 'Volver al proceso

                End Select
            End If

            ' MBAgregado is Nothing here after a discard, in which case the windows are left as
            ' they are.
            If Not IsNothing(MBAgregado) Then

                'Visualiza la imagen final si se ha minimizado
                If MainFormInstance.FRMActivo.WindowState = FormWindowState.Maximized Then
                    ' Maximized windows are minimized so they do not cover the finished image
                    ' shown in the main workspace.
                    MainFormInstance.FRMActivo.WindowState = FormWindowState.Minimized
                End If

                If FRMFractalesLineales.Visible AndAlso FRMFractalesLineales.WindowState = FormWindowState.Maximized Then
                    FRMFractalesLineales.WindowState = FormWindowState.Minimized
                End If

                If FRMAutomataCelular.Visible AndAlso FRMAutomataCelular.WindowState = FormWindowState.Maximized Then
                    FRMAutomataCelular.WindowState = FormWindowState.Minimized
                End If

                If FRMLaberintos.Visible AndAlso FRMLaberintos.WindowState = FormWindowState.Maximized Then
                    FRMLaberintos.WindowState = FormWindowState.Minimized
                End If

                'Comprueba el estado del formulario
                If Not Me.Visible Then
                    ' The window is shown, restored or brought forward, depending on its current
                    ' state.
                    Me.Visible = True
                ElseIf WindowState = FormWindowState.Minimized Then
                    WindowState = FormWindowState.Normal
                Else
                    BringToFront()
                End If

                'Restaura el formulario principal
                If MainFormInstance.WindowState = FormWindowState.Minimized Then
                    MainFormInstance.WindowState = MainFormInstance.AnteriorEstadoVentana
                End If

                'Pide el guardado del agregado final
                Select Case MsgBox(Recursos.GetString("General_ProcesoMensaje02", CIRecursos), vbOKCancel + vbInformation, Me.Text & " - " & Recursos.GetString("General_Atencion", CIRecursos))

                    ' OK saves the aggregate. Cancel keeps it unsaved and leaves the form ready
                    ' for another run.
                    Case vbOK
                        'Guarda la imagen
                        BTNGuardarAgregado_Click(BTNGuardarAgregado, Nothing)

                    Case vbCancel
                        'Continúa hasta la siguiente iteración
                        Exit Select

                End Select

                'Activa los controles
                GBAgregado.Enabled = True

                'Cambia la posición del botón a iniciar y lo deja preparado
                BTNIniciar.Text = Recursos.GetString("General_Iniciar", CIRecursos)
                BTNIniciar.Enabled = True

            End If

            ' Buttons and the workspace preview are refreshed according to whether an aggregate
            ' now exists.
            ConfiguraFormulario()

        ElseIf UCase(BTNIniciar.Text) = UCase(Recursos.GetString("General_Detener", CIRecursos)) Then

            ' This is the stop path, reached only while a run is active further down the call
            ' stack. Yes sets Deteniendo and puts the button text back to Iniciar, and the running
            ' loop sees that text and leaves. No re-enables the button and the run carries on.
            If MsgBox(Recursos.GetString("General_ProcesoMensaje04", CIRecursos), vbYesNo + vbQuestion, Me.Text & " - " & Recursos.GetString("General_Atencion", CIRecursos)) = vbYes Then

                'Detiene el procesamiento
                Deteniendo = True

                'Paraliza el botón
                BTNIniciar.Enabled = False

                'Cambia el texto del botón para evitar el proceso iterativo normal
                BTNIniciar.Text = Recursos.GetString("General_Iniciar", CIRecursos)

            Else

                'Activa el botón
                BTNIniciar.Enabled = True

            End If

        End If

        'Indica que la última configuración ha sido modificada
        UltimaConfiguracionModificada = False

    End Sub


    '===========================================================================================================================


    'Dibuja el MBSemilla en la vista previa
    Private Function DameVistaPreviaAgregado(Optional ByVal Imagen As Bitmap = Nothing) As Bitmap

        'Dibuja la vista previa de la imagen
        Dim mAnchuraSalida As Double = 1

        ' Indices must follow the item order of CBRelacionesDeAspecto, and the same table is
        ' repeated in the MouseDown handler. Index 0 uses the screen ratio, e.g. 1920x1080 gives
        ' 1.78.
        Select Case CBRelacionesDeAspecto.SelectedIndex
            Case 0 'Pantalla actual
                mAnchuraSalida = My.Computer.Screen.Bounds.Size.Width / My.Computer.Screen.Bounds.Size.Height
            Case 1 'Superficie cuadrada (1,0)
                mAnchuraSalida = 1.0
            Case 2 'Relación de aspecto clásica (1,33)
                mAnchuraSalida = 1.33
            Case 3 'Relación de aspecto extendida (1,5)
                mAnchuraSalida = 1.5
            Case 4 'Relación de aspecto WideScreen (1,6)
                mAnchuraSalida = 1.6
            Case 5 'Relación de aspecto extrema (1,77)
                mAnchuraSalida = 1.77
            Case 6 'Relación de aspecto máxima (2,39)
                mAnchuraSalida = 2.39
        End Select

        'Determina el ratio del PictureBox
        Dim mAnchuraOriginal As Double = 0
        mAnchuraOriginal = PBVistaPreviaAgregado.ClientSize.Width / PBVistaPreviaAgregado.ClientSize.Height

        'Define las dimensiones de salida, centrándolas en la superficie de trabajo
        Dim mAnchuraFinal As Size

        ' A target wider than the box fills the width. A 300x200 box (1.5) with target 1.77 gives
        ' 300x169.
        If mAnchuraSalida >= mAnchuraOriginal Then
            mAnchuraFinal = New Size(PBVistaPreviaAgregado.ClientSize.Width, PBVistaPreviaAgregado.ClientSize.Width / mAnchuraSalida)
        ElseIf mAnchuraSalida < mAnchuraOriginal Then
            ' A narrower target fills the height, so target 1.0 in the same box gives 200x200.
            mAnchuraFinal = New Size(PBVistaPreviaAgregado.ClientSize.Height * mAnchuraSalida, PBVistaPreviaAgregado.ClientSize.Height)
        End If

        'Crea la imagen de salida
        Dim MBVistaPrevia As New Bitmap(PBVistaPreviaAgregado.ClientSize.Width, PBVistaPreviaAgregado.ClientSize.Height)
        ' The whole box is first filled white at alpha 160, which dims the area outside the output
        ' frame.
        Dim Pluma As Graphics = Graphics.FromImage(MBVistaPrevia)
        'Limpia la imagen previa
        Pluma.Clear(Color.FromArgb(160, 255, 255, 255))
        'Define el rectángulo de salida que soporte la función que lo determina
        Dim mRectanguloSalida As New Rectangle(New Point(MBVistaPrevia.Width / 2 - mAnchuraFinal.Width / 2, MBVistaPrevia.Height / 2 - mAnchuraFinal.Height / 2), mAnchuraFinal)
        'Establece el margen donde se va a dibujo la semilla
        MargenVistaPrevia = mRectanguloSalida.Location
        'Define el área de trabajo
        Dim mMargenTrabajo As New Region(mRectanguloSalida)
        ' The clip limits the background colour to the centred frame.
        Pluma.SetClip(mMargenTrabajo, CombineMode.Replace)
        'Crea el contenedor con el color de fondo seleccionado
        Pluma.Clear(CDColorFondo.Color)

        'Construye el MBSemilla a partir de su tamaño original, sus gráficos sobre la imagen genérica, y su visualización en la imagen de salida
        'Posiciona el MBSemilla sobre el eje de coordenadas (x,y) actual del usuario, y lo centra respecto a las coordenadas descritas
        If IsNothing(Imagen) Then
            ' The seed is scaled from canvas to frame. A 540 px seed on a 1920 canvas shown 300 px
            ' wide becomes about 84 px.
            MBSemillaDesplazamiento = New Bitmap(MBSemilla, New Size(mAnchuraFinal.Width * (AnchuraMaxima * Porcentaje / 100) / MBLienzoSemilla.Width, mAnchuraFinal.Height * (AlturaMaxima * Porcentaje / 100) / MBLienzoSemilla.Height))
            ' The offset is scaled to the frame, and half the seed size is subtracted so the
            ' offset stays the seed centre.
            Pluma.DrawImage(MBSemillaDesplazamiento, New Point((mRectanguloSalida.Location.X + mAnchuraFinal.Width * DesplazamientoX / MBLienzoSemilla.Width) - MBSemillaDesplazamiento.Width / 2, (mRectanguloSalida.Location.Y + mAnchuraFinal.Height * DesplazamientoY / MBLienzoSemilla.Height) - MBSemillaDesplazamiento.Height / 2))
        Else
            'Muestra la imagen final
            Pluma.DrawImage(Imagen, mRectanguloSalida)
        End If

        ' A new bitmap is made on every call.
        Return MBVistaPrevia

    End Function


    '===========================================================================================================================


    'Prepara el traslado de la semilla cuando se hace click con el ratón en la vista previa
    Private Sub PBVistaPreviaAgregado_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PBVistaPreviaAgregado.MouseDown

        ' Only the left button starts a drag.
        If e.Button = Windows.Forms.MouseButtons.Left Then

            'Borra el indicador de interrupción de traslado
            Interrumpir = False

            'Determina la relación de aspecto de salida
            Dim mAnchuraSalida As Double = 1

            Select Case CBRelacionesDeAspecto.SelectedIndex
                Case 0 'Pantalla actual
                    mAnchuraSalida = My.Computer.Screen.Bounds.Size.Width / My.Computer.Screen.Bounds.Size.Height
                Case 1 'Superficie cuadrada (1,0)
                    mAnchuraSalida = 1.0
                Case 2 'Relación de aspecto clásica (1,33)
                    mAnchuraSalida = 1.33
                Case 3 'Relación de aspecto extendida (1,5)
                    mAnchuraSalida = 1.5
                Case 4 'Relación de aspecto WideScreen (1,6)
                    mAnchuraSalida = 1.6
                Case 5 'Relación de aspecto extrema (1,77)
                    mAnchuraSalida = 1.77
                Case 6 'Relación de aspecto máxima (2,39)
                    mAnchuraSalida = 2.39
            End Select

            'Determina el ratio del PictureBox
            Dim mAnchuraOriginal As Double = 0
            mAnchuraOriginal = PBVistaPreviaAgregado.ClientSize.Width / PBVistaPreviaAgregado.ClientSize.Height

            'Define las dimensiones de salida, centrándolas en la superficie de trabajo
            If mAnchuraSalida >= mAnchuraOriginal Then
                EspacioUtilVistaPrevia = New Size(PBVistaPreviaAgregado.ClientSize.Width, PBVistaPreviaAgregado.ClientSize.Width / mAnchuraSalida)
            ElseIf mAnchuraSalida < mAnchuraOriginal Then
                EspacioUtilVistaPrevia = New Size(PBVistaPreviaAgregado.ClientSize.Height * mAnchuraSalida, PBVistaPreviaAgregado.ClientSize.Height)
            End If

            'Crea la imagen de salida
            MBVistaPreviaDesplazamiento = New Bitmap(PBVistaPreviaAgregado.ClientSize.Width, PBVistaPreviaAgregado.ClientSize.Height)
            ' The Graphics stays in the field until MouseUp disposes it, and MouseMove draws
            ' through it.
            GRMBVistaPreviaDesplazamiento = Graphics.FromImage(MBVistaPreviaDesplazamiento)

            'Construye el MBSemilla a partir de su tamaño original, sus gráficos sobre la imagen genérica, y su visualización en la imagen de salida
            MBSemillaDesplazamiento = New Bitmap(MBSemilla, New Size(EspacioUtilVistaPrevia.Width * (AnchuraMaxima * Porcentaje / 100) / MBLienzoSemilla.Width, EspacioUtilVistaPrevia.Height * (AlturaMaxima * Porcentaje / 100) / MBLienzoSemilla.Height))

            'Registra la entrada
            X1 = e.X
            Y1 = e.Y
            X2 = e.X
            Y2 = e.Y

        End If

    End Sub


    '===========================================================================================================================


    'Determina el trayecto que sigue la semilla mientras el ratón se mueve con el botón izquiero pulsado sobre ella
    Private Sub PBVistaPreviaAgregado_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PBVistaPreviaAgregado.MouseMove

        ' Moves are ignored after Escape or when no drag began here, which leaves the Graphics
        ' Nothing.
        If Not (Interrumpir Or IsNothing(GRMBVistaPreviaDesplazamiento)) AndAlso e.Button = Windows.Forms.MouseButtons.Left Then

            'Registra la salida
            X2 = e.X
            Y2 = e.Y

            'Actualiza el nuevo desplazamiento
            NuevoDesplazamientoX = X2 - X1
            ' The delta is measured from the press, not the last move, so each frame is drawn from
            ' the original position.
            NuevoDesplazamientoY = Y2 - Y1

            'Limita el desplazamiento del MBSemilla dentro de su lienzo
            If DesplazamientoX + NuevoDesplazamientoX <= (AnchuraMaxima * (Porcentaje / 100) / 2) Then
                ' This applies the same half-size limit as CalculaDimensionesYUbicacion, so the
                ' seed never leaves the canvas.
                NuevoDesplazamientoX = (AnchuraMaxima * (Porcentaje / 100) / 2 - DesplazamientoX)
            ElseIf DesplazamientoX + NuevoDesplazamientoX >= MBLienzoSemilla.Width - (AnchuraMaxima * (Porcentaje / 100) / 2) Then
                NuevoDesplazamientoX = MBLienzoSemilla.Width - (AnchuraMaxima * (Porcentaje / 100) / 2) - DesplazamientoX
            End If

            If DesplazamientoY + NuevoDesplazamientoY <= (AlturaMaxima * (Porcentaje / 100) / 2) Then
                NuevoDesplazamientoY = (AlturaMaxima * (Porcentaje / 100) / 2 - DesplazamientoY)
            ElseIf DesplazamientoY + NuevoDesplazamientoY >= MBLienzoSemilla.Height - (AlturaMaxima * (Porcentaje / 100) / 2) Then
                NuevoDesplazamientoY = MBLienzoSemilla.Height - (AlturaMaxima * (Porcentaje / 100) / 2) - DesplazamientoY
            End If

            'Limpia la imagen previa
            GRMBVistaPreviaDesplazamiento.Clear(Color.FromArgb(160, 255, 255, 255))
            'Define el rectángulo de salida que soporte la función que lo determina
            Dim mRectanguloSalida As New Rectangle(New Point(MBVistaPreviaDesplazamiento.Width / 2 - EspacioUtilVistaPrevia.Width / 2, MBVistaPreviaDesplazamiento.Height / 2 - EspacioUtilVistaPrevia.Height / 2), EspacioUtilVistaPrevia)
            'Define el área de trabajo
            Dim mMargenTrabajo As New Region(mRectanguloSalida)
            GRMBVistaPreviaDesplazamiento.SetClip(mMargenTrabajo, CombineMode.Replace)
            'Crea el contenedor con el color de fondo seleccionado
            GRMBVistaPreviaDesplazamiento.Clear(CDColorFondo.Color)
            'Dibuja la semilla
            GRMBVistaPreviaDesplazamiento.DrawImage(MBSemillaDesplazamiento, New Point((EspacioUtilVistaPrevia.Width * (DesplazamientoX + NuevoDesplazamientoX) / MBLienzoSemilla.Width) - MBSemillaDesplazamiento.Width / 2 + MargenVistaPrevia.X, EspacioUtilVistaPrevia.Height * (DesplazamientoY + NuevoDesplazamientoY) / MBLienzoSemilla.Height - MBSemillaDesplazamiento.Height / 2 + MargenVistaPrevia.Y))
            'Muestra la vista previa del desplazamiento
            PBVistaPreviaAgregado.Image = MBVistaPreviaDesplazamiento

        End If

    End Sub


    '===========================================================================================================================


    'Determina la nueva posición de la semilla
    Private Sub PBVistaPreviaAgregado_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PBVistaPreviaAgregado.MouseUp

        'Libera la imagen asignada al desplazadmiento de la semilla en la vista previa
        If Not IsNothing(GRMBVistaPreviaDesplazamiento) Then
            ' The Graphics is disposed on every release, even after a cancelled drag.
            GRMBVistaPreviaDesplazamiento.Dispose()
            GRMBVistaPreviaDesplazamiento = Nothing
        End If

        'Comprueba si el proceso se ha cancelado por acción del usuario
        If Interrumpir Then
            'Borra el indicador de interrupción de traslado
            Interrumpir = False
        Else
            'Indica que la última configuración ha sido modificada
            UltimaConfiguracionModificada = True
            'Cambia el icono del ratón
            Me.Cursor = Cursors.WaitCursor
            'Actualiza el desplazamiento
            DesplazamientoX += NuevoDesplazamientoX
            ' DibujaSemilla then clamps the new offset and redraws.
            DesplazamientoY += NuevoDesplazamientoY
            'Redibuja la semilla
            DibujaSemilla()
            'Cambia el icono del ratón
            Me.Cursor = Cursors.Default
        End If

    End Sub


    '===========================================================================================================================


    'Cancela la traslación de la semilla
    Private Sub FRMAgregado_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown

        ' KeyPreview lets the form see Escape while the picture box has focus. It acts only while
        ' the left button is held.
        If e.KeyCode = Keys.Escape And Control.MouseButtons = Windows.Forms.MouseButtons.Left Then
            'Indica la interrupción de la traslación
            Interrumpir = True
            'Manda repintar la semilla sin modificar el punto de traslación y, con ello, detiene el traslado
            DibujaSemilla()
        End If

    End Sub


    '===========================================================================================================================


    'Evento que se produce cuando se selecciona el control que determina el estado de la previsualización de la imagen del agregado
    Friend Sub CHKPrevisualizarAgregado_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CHKPrevisualizarAgregado.CheckStateChanged

        'Declara la instancia que va a recibir el evento
        Dim mCHK As CheckBox = Nothing

        'Comprueba el estado del control que accede al evento
        If Not IsNothing(sender) Then mCHK = CType(sender, CheckBox)

        'Comprueba si el control que ha recibido el evento es el mismo que lo ha desencadenado
        If CHKPrevisualizarAgregado.Checked And Not IsNothing(mCHK) AndAlso mCHK.Name = CHKPrevisualizarAgregado.Name Then

            'Actualiza el estado de los demás componentes pertenecientes al menú 'Herramientas'
            FRMCaleidoscopio.CHKPrevisualizarCaleidoscopio_CheckStateChanged(CHKPrevisualizarAgregado, Nothing)
            ' Each other tool window is notified with this checkbox as sender.
            FRMRenderizador.CHKPrevisualizarResolucion_CheckStateChanged(CHKPrevisualizarAgregado, Nothing)
            FRMSierpinski.CHKPrevisualizarSierpinski_CheckStateChanged(CHKPrevisualizarAgregado, Nothing)
            FRMPitagoras.CHKPrevisualizarPitagoras_CheckStateChanged(CHKPrevisualizarAgregado, Nothing)
            FRMCopos.CHKPrevisualizarCopos_CheckStateChanged(CHKPrevisualizarAgregado, Nothing)
            FRMRuido.CHKPrevisualizarRuido_CheckStateChanged(CHKPrevisualizarAgregado, Nothing)
            FRMDiagrama.CHKPrevisualizarDiagrama_CheckStateChanged(CHKPrevisualizarAgregado, Nothing)
            FRMMapaJulias.CHKPrevisualizarMapa_CheckStateChanged(CHKPrevisualizarAgregado, Nothing)
            FRMRiemann.CHKPrevisualizarEsfera_CheckStateChanged(CHKPrevisualizarAgregado, Nothing)
            FRMDescriptorLagrangiano.CHKPrevisualizarDLD_CheckStateChanged(CHKPrevisualizarAgregado, Nothing)

            If Not IsNothing(MBAgregado) Then

                ' Nothing is drawn while the main window is minimized.
                If MainFormInstance.WindowState = FormWindowState.Minimized Then Exit Sub

                'Actualiza la imagen degradada de vista previa del fondo de la pantalla
                MainFormInstance.Espacio.BackgroundImage = Imagenes.DameVistaPrevia(CType(PonFondoAImagen(CDColorFondo.Color, MBAgregado), Bitmap), New Size(MainFormInstance.ClientSize.Width, MainFormInstance.ClientSize.Height - MainFormInstance.MSPrincipal.Height))
                ' The close-preview button is shown only when none of the listed windows is
                ' maximized.
                MainFormInstance.BTNCerrarVistaPrevia.Visible = If(MainFormInstance.FRMActivo.WindowState <> FormWindowState.Maximized AndAlso Not (FRMFractalesLineales.Visible AndAlso FRMFractalesLineales.WindowState = FormWindowState.Maximized) AndAlso Not (FRMAutomataCelular.Visible AndAlso FRMAutomataCelular.WindowState = FormWindowState.Maximized) AndAlso If(FRMLaberintos.Visible, FRMLaberintos.WindowState <> FormWindowState.Maximized, True), True, False)
                Exit Sub

            End If

        ElseIf CHKPrevisualizarAgregado.Checked And Not IsNothing(mCHK) AndAlso mCHK.Name <> CHKPrevisualizarAgregado.Name Then

            'Desactiva el control que determina el estado de la previsualización de la imagen del agregado
            CHKPrevisualizarAgregado.Checked = False
            ' A call from another window's checkbox turns this preview off.
            Exit Sub

        ElseIf Not CHKPrevisualizarAgregado.Checked And Not FRMCaleidoscopio.CHKPrevisualizarCaleidoscopio.Checked And Not FRMRenderizador.CHKPrevisualizarResolucion.Checked _
            And Not FRMSierpinski.CHKPrevisualizarSierpinski.Checked And Not FRMPitagoras.CHKPrevisualizarPitagoras.Checked And Not FRMCopos.CHKPrevisualizarCopos.Checked _
            And Not FRMRuido.CHKPrevisualizarRuido.Checked And Not FRMDiagrama.CHKPrevisualizarDiagrama.Checked And Not FRMMapaJulias.CHKPrevisualizarMapa.Checked _
            And Not FRMRiemann.CHKPrevisualizarEsfera.Checked And Not FRMDescriptorLagrangiano.CHKPrevisualizarDLD.Checked _
            And MainFormInstance.BTNCerrarVistaPrevia.Visible Then

            'Oculta el botón que cierra la vista previa del espacio de trabajo
            MainFormInstance.BTNCerrarVistaPrevia.Visible = False

        Else

            ' Any other case leaves the workspace background untouched.
            Exit Sub

        End If

        'Establece el espacio de trabajo de la aplicación con el fondo metálico generado con el logotipo del programa
        MainFormInstance.Espacio.BackgroundImage = ImagenFondo

    End Sub


    '===========================================================================================================================


    'Evento que se produce cuando se selecciona el método de coloración del agregado
    Private Sub LBMetodosColoracion_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LBMetodosColoracion.SelectedIndexChanged

        'Indica que la última configuración ha sido modificada
        UltimaConfiguracionModificada = True

        'Modifica en tiempo real el MBSemilla en la imagen de vista previa
        TemporizadorAgregado.Stop()
        ' This restarts the debounce timer, as the scrollbar does.
        TemporizadorAgregado.Start()

    End Sub


    '===========================================================================================================================


    'Evento que se produce cuando se pulsa una tecla en el control contenedor de los métodos de coloración
    Private Sub LBMetodosColoracion_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles LBMetodosColoracion.KeyDown

        'Comprueba si se ha pulsado la tecla ENTER
        If e.KeyCode = Keys.Enter And BTNIniciar.Enabled Then
            ' Enter starts a run only while the button is enabled.
            BTNIniciar_Click(sender, e)
        End If

        'Establece el foco nuevamente en el control
        LBMetodosColoracion.Focus()

    End Sub


    '===========================================================================================================================


    'Evento que se produce cuando se oprime una tecla sobre el control
    Private Sub CBPaletas_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CBPaletas.KeyDown

        'Comprueba si se ha pulsado la tecla ENTER
        If e.KeyCode = Keys.Enter And BTNIniciar.Enabled Then BTNIniciar_Click(sender, e)

        'Establece el foco nuevamente en el control
        CBPaletas.Focus()

    End Sub


    '===========================================================================================================================


    'Traduce las pulsaciones realizadas en el control y actúa en consecuencia para seleccionar la paleta
    Private Sub CBPaletas_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles CBPaletas.KeyPress

        ' Handled stops the ComboBox's own single-letter search. A space is swallowed and never
        ' added to the buffer.
        e.Handled = True
        If e.KeyChar <> " "c Then

            'Detiene el temporizador
            TemporizadorBusqueda.Stop()
            'Crea la cadena de búsqueda
            TextoTecleado = TextoTecleado & e.KeyChar
            'Empieza un nuevo proceso de búsqueda
            Dim mPrefijoTipoPaleta As String = ""
            Select Case CBTipoPaleta.SelectedIndex
                Case 0
                    ' The prefix is put in front of the typed text, "* " for list 0 and a double
                    ' quote for list 2.
                    mPrefijoTipoPaleta = "* "
                Case 2
                    mPrefijoTipoPaleta = """"
            End Select

            ' FindString matches a prefix and ignores case. No match leaves the selection as it
            ' is.
            If CBPaletas.FindString(mPrefijoTipoPaleta & TextoTecleado) <> Windows.Forms.ListBox.NoMatches Then
                'Selecciónalo si es el que has encontrado
                CBPaletas.SelectedIndex = CBPaletas.FindString(mPrefijoTipoPaleta & TextoTecleado)
            End If

            'Empieza el temporizador
            TemporizadorBusqueda.Start()

        End If

    End Sub


    '===========================================================================================================================


    'Evento que vuelve a mostrar el mensaje de las opciones seleccionadas
    Private Sub PInfo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PInfo.Click

        If Not Mensaje01.Visible Then
            ' A new dialog is created whenever the previous one is not visible.
            Mensaje01 = New DLGInformacionEnlace(Recursos.GetString("FRMAgregado_Mensaje01_Titulo", CIRecursos), Recursos.GetString("FRMAgregado_Mensaje01_Texto", CIRecursos), Recursos.GetString("FRMAgregado_Mensaje01_TextoEnlace", CIRecursos), Recursos.GetString("FRMAgregado_Mensaje01_DatosEnlace", CIRecursos), SystemIcons.Information, True)
        Else
            Mensaje01.Activate()
        End If

    End Sub


    '===========================================================================================================================


    'Evento que controla el temporizador que borra la cadena de búsqueda en el control de las paletas
    Private Sub TemporizadorBusqueda_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TemporizadorBusqueda.Tick

        'Borra el texto tecleado y detiene el temporizador
        TextoTecleado = ""
        TemporizadorBusqueda.Stop()

    End Sub


    '===========================================================================================================================


    'Evento que se produce al cerrar el objeto
    Private Sub FRMAgregado_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        ' A user close hides the window, keeping its settings and aggregate. Other close reasons
        ' let it close.
        If e.CloseReason = CloseReason.UserClosing Then

            'Oculta el formulario en lugar de cerrarlo
            MainFormInstance.SubmenuVerDiseñadorAgregados.Checked = False
            Me.Hide()
            e.Cancel = True
            ' With a Nothing sender only the last branch of the handler can act.
            CHKPrevisualizarAgregado_CheckStateChanged(Nothing, Nothing)

        End If

    End Sub


    '===========================================================================================================================


    'Evento que se dispara cuando cambia el tipo de paleta de colores
    Private Sub CBTipoPaleta_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CBTipoPaleta.SelectedIndexChanged

        'Suspende el diseño del control
        CBPaletas.SuspendLayout()

        'Actualiza la lista de paletas si el formulario se está mostrando
        If Me.Visible Then

            ' The list is rebuilt only while the window is visible.
            Select Case CBTipoPaleta.SelectedIndex

                Case 0  'Paletas de colores integradas

                    CBPaletas.Items.Clear()
                    For i As Integer = 0 To MainFormInstance.PaletasIntegradas.Length - 1
                        If CBTipoPaleta.SelectedIndex = 0 Then CBPaletas.Items.Add(MainFormInstance.PaletasIntegradas(i))
                    Next

                Case 1  'Paletas de colores externas

                    CBPaletas.Items.Clear()
                    For i As Integer = 0 To MainFormInstance.PaletasExternas.Length - 1
                        If CBTipoPaleta.SelectedIndex = 1 Then CBPaletas.Items.Add(MainFormInstance.PaletasExternas(i))
                    Next

                Case 2  'Paletas de colores personalizadas

                    CBPaletas.Items.Clear()
                    For i As Integer = 0 To MainFormInstance.PaletasPersonalizadas.Length - 1
                        If CBTipoPaleta.SelectedIndex = 2 Then CBPaletas.Items.Add(MainFormInstance.PaletasPersonalizadas(i))
                    Next

            End Select

            If CBPaletas.Items.Count > 0 Then
                ' The built-in list selects the default name and the other lists select their
                ' first item. IndexOf gives -1 when the name is absent, which leaves no selection.
                CBPaletas.SelectedIndex = If(CBTipoPaleta.SelectedIndex = 0, CBPaletas.Items.IndexOf(Recursos.GetString("General_STRPorDefecto", CIRecursos)), 0)
                CBPaletas.Enabled = True
                BTNIniciar.Enabled = True
            Else
                CBPaletas.Enabled = False
                ' An empty list disables starting.
                BTNIniciar.Enabled = False
            End If

            CBPaletas.ResumeLayout()

        End If

    End Sub


    '===========================================================================================================================


    'Dibuja los elementos del control 'CBPaletas'
    Private Sub CBPaletas_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs) _
    Handles CBPaletas.DrawItem

        Const PaddingIconX As Byte = 2
        Const ItemIconSize As Byte = 12

        e.DrawBackground()

        'Procesa el elemento que esté visible
        If e.Index >= 0 Then
            'Traza los elementos
            e.Graphics.SmoothingMode = SmoothingMode.HighQuality
            ' A white square is painted behind the 12 px thumbnail.
            e.Graphics.FillRectangle(Brushes.White, New Rectangle(New Point(e.Bounds.Left - 1, e.Bounds.Top - 1), New Size(ItemIconSize + PaddingIconX + 1, CBPaletas.ItemHeight + 1)))

            Select Case CBTipoPaleta.SelectedIndex
                Case 0  'Paletas de colores integradas

                    ' Items without a thumbnail are not drawn.
                    If e.Index < FRMArchivo.ILMiniaturasPaletasIntegradas.Images.Count Then

                        Dim PictureImagen As Image = New Bitmap(FRMArchivo.ILMiniaturasPaletasIntegradas.Images(e.Index), New Size(ItemIconSize, ItemIconSize))
                        e.Graphics.DrawImage(PictureImagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                        e.Graphics.DrawString(FRMArchivo.ILMiniaturasPaletasIntegradas.Images.Keys(e.Index), e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + ItemIconSize + PaddingIconX, e.Bounds.Top)

                    End If

                Case 1  'Paletas de colores externas

                    If e.Index < FRMArchivo.ILMiniaturasPaletasExternas.Images.Count Then

                        Dim PictureImagen As Image = New Bitmap(FRMArchivo.ILMiniaturasPaletasExternas.Images(e.Index), New Size(ItemIconSize, ItemIconSize))
                        e.Graphics.DrawImage(PictureImagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                        e.Graphics.DrawString(FRMArchivo.ILMiniaturasPaletasExternas.Images.Keys(e.Index), e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + ItemIconSize + PaddingIconX, e.Bounds.Top)

                    End If

                Case 2  'Paletas de colores personalizadas

                    If e.Index < FRMArchivo.ILMiniaturasPaletasPersonalizadas.Images.Count Then

                        Dim PictureImagen As Image = New Bitmap(FRMArchivo.ILMiniaturasPaletasPersonalizadas.Images(e.Index), New Size(ItemIconSize, ItemIconSize))
                        e.Graphics.DrawImage(PictureImagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                        e.Graphics.DrawString(FRMArchivo.ILMiniaturasPaletasPersonalizadas.Images.Keys(e.Index), e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + ItemIconSize + PaddingIconX, e.Bounds.Top)

                    End If

            End Select

            'Calcula el ancho máximo
            Dim ScrollBarWidth As Integer = If(CBPaletas.Items.Count > CBPaletas.MaxDropDownItems, SystemInformation.VerticalScrollBarWidth, 0)
            Dim NewWidth As Integer = CBPaletas.Width
            For Each S As String In CBPaletas.Items
                NewWidth = Math.Max(CInt(e.Graphics.MeasureString(S, e.Font).Width) + ScrollBarWidth + ItemIconSize + PaddingIconX, NewWidth)
            Next

            'Ajusta el ancho de la lista desplegable
            CBPaletas.DropDownWidth = NewWidth
        End If

    End Sub


    '===========================================================================================================================


    'Dibuja la línea que separa las paletas
    Private Sub PLineaPaleta_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles PLineaPaleta.Paint

        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        ' A 2 px grey line is drawn across the vertical middle.
        e.Graphics.DrawLine(New Pen(Brushes.Gray, 2), New Point(0, PLineaPaleta.ClientSize.Height / 2), New Point(PLineaPaleta.ClientSize.Width - 1, PLineaPaleta.ClientSize.Height / 2))

    End Sub


    '===========================================================================================================================


    'Dibuja la línea que separa los tamaños
    Private Sub PLineaTamaño_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles PLineaTamaño.Paint

        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        ' A 2 px grey line is drawn down the horizontal middle.
        e.Graphics.DrawLine(New Pen(Brushes.Gray, 2), New Point((PLineaTamaño.ClientSize.Width - 1) / 2, 0), New Point((PLineaTamaño.ClientSize.Width - 1) / 2, PLineaTamaño.ClientSize.Height - 1))

    End Sub


End Class
