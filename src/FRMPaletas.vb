' Edits a colour gradient as a list of stops (positions from 0 to 1, each with a colour). It
' renders the gradient into a 512 x 50 raster and samples it into a palette of 2^n colours. That
' palette can be tried on the active fractal canvas or saved as a .F2CC file. MezcladorColor is
' the shared state: mouse handlers on the gradient strip, the marks strip and the colour panels
' change its parallel Positions and Colors arrays in place, then call DibujaDegradado, which
' repaints the strip, rebuilds the marks and panels through DibujaMarcas and resamples through
' HSBLongitud_ValueChanged. Themes are loaded once into Temas by BuscaArchivosTema, and
' CargarPaleta loads saved or canvas palettes. TraspasandoEstado is set around programmatic loads
' so the resample does not flag the view checkboxes as edited.
Imports System.IO
Imports System.Text

Partial Friend Class FRMPaletas

#Region " VARIABLES "

    ''' <summary>
    ''' Characters typed into CBTemas or CBPaletas since the last TemporizadorBusqueda tick. Both
    ''' combos share this buffer for incremental prefix search, and the timer tick empties it.
    ''' </summary>
    Private TextoTecleado As String = ""

    'Editor
    Private DimensionesEditor As New Size(512, 50)
    ''' <summary>
    ''' Horizontal brush (angle 0) covering the whole editor raster of DimensionesEditor, 512 x 50
    ''' pixels. Its two black end colours are overridden, because DibujaDegradado assigns
    ''' InterpolationColors from MezcladorColor before every fill.
    ''' </summary>
    Private BrochaDegradado As New Drawing2D.LinearGradientBrush(New Rectangle(New Point(0, 0), DimensionesEditor), Color.Black, Color.Black, 0, False)
    ''' <summary>
    ''' Gradients of the loaded themes, kept index for index with the CBTemas items and the
    ''' ILMiniaturasTemas images. BuscaArchivosTema fills slots 0 to 3 with the built-in themes and
    ''' appends one slot per valid theme file. CBTemas_SelectedIndexChanged reads this array by the
    ''' combo index.
    ''' </summary>
    Friend Temas() As Drawing2D.ColorBlend = {}
    ''' <summary>
    ''' The gradient being edited. Positions and Colors are parallel arrays of equal length, kept
    ''' sorted, with the first position at 0 and the last at 1. The handlers resize and overwrite
    ''' these arrays in place, which is why themes and canvas palettes are cloned before being
    ''' assigned here.
    ''' </summary>
    Friend MezcladorColor As Drawing2D.ColorBlend = Nothing
    ''' <summary>
    ''' Raster of the rendered gradient at editor resolution. The mouse handlers read colours from
    ''' its row 0 with GetPixel, so a colour that is shown or picked comes from this bitmap, not
    ''' from the stretched PictureBox image.
    ''' </summary>
    Private MBEditor As Bitmap = New Bitmap(DimensionesEditor.Width, DimensionesEditor.Height, Imaging.PixelFormat.Format24bppRgb)
    'Marcas
    Private MBMarcas As Bitmap = New Bitmap(DimensionesEditor.Width, DimensionesEditor.Height)
    ''' <summary>
    ''' Graphics bound to MBMarcas, the transparent layer that holds one vertical line per stop.
    ''' Load creates a new bitmap, so it rebuilds this Graphics at the same time to keep the two
    ''' paired.
    ''' </summary>
    Private GRMBMarcas As Graphics = Graphics.FromImage(MBMarcas)
    ''' <summary>
    ''' Transparent overlay holding the cursor line over the gradient strip.
    ''' PBEdicionDegradado_MouseMove replaces it on every drawn move, and
    ''' PBEdicionDegradado_MouseLeave detaches it by clearing the PictureBox image.
    ''' </summary>
    Private MBLinea As Bitmap = Nothing
    ''' <summary>
    ''' Graphics for the current MBLinea. It is disposed and recreated with each new overlay bitmap.
    ''' </summary>
    Private GRLinea As Graphics = Nothing
    'Muestra
    Friend ColoresMuestra() As Color = {}
    'Marcas
    Private PosicionMarcasPx() As Integer = {}
    ''' <summary>
    ''' Index of the stop grabbed on the marks strip. PBMarcas_MouseDown finds it in
    ''' PosicionMarcasPx, which holds the pixel x of each stop, runs parallel to
    ''' MezcladorColor.Positions and is rebuilt by DibujaMarcas. The cursor becomes NoMoveHoriz only
    ''' when this index lies between 1 and Length - 2, so the handlers that read the neighbours at
    ''' index - 1 and index + 1 under that cursor always find both.
    ''' </summary>
    Private IndiceSeleccionado As Integer = -1
    ''' <summary>
    ''' Index of the stop last highlighted under the mouse, or -1. It is kept so that DibujaMarcas
    ''' is called only when the highlighted stop changes.
    ''' </summary>
    Private IndiceResaltado As Integer = -1
    'Colores
    Private NumeroMaximoColores As Byte = 16
    ''' <summary>
    ''' This white pen gets a 3-on, 3-off dash pattern in Load. It is always drawn over a solid
    ''' black line with the same end points, which gives a black-and-white dashed line that stays
    ''' visible on any gradient colour.
    ''' </summary>
    Private LapizBlancoDiscontinuo As New Pen(Brushes.White, 1)
    'Trampas
    Private NumerosDeTrampasPersonalizadas() As Integer = {}
    ''' <summary>
    ''' Count of the active canvas's traps that are not PATRON. NumerosDeTrampasPersonalizadas holds
    ''' the subset of those whose palette is editable. ConfiguraFormulario recomputes both, and a
    ''' count of zero disables trying the palette on a trap.
    ''' </summary>
    Private NumeroDeTrampas As Integer = 0
    ''' <summary>
    ''' Tooltip for the palette preview strip, configured in Load with a 1.5 s delay and a 3 s
    ''' display time.
    ''' </summary>
    Private TTSelectorTema As New ToolTip

#End Region

#Region " TRASPASO DEL FOCO "

    ''' <summary>
    ''' The main window's menu item for this editor shows Checked while the form is active.
    ''' Deactivate lowers it to Indeterminate, and FormClosing clears it, so the three states mean
    ''' active, shown but inactive, and hidden.
    ''' </summary>
    Private Sub FRMPaletas_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        Comun.MainFormInstance.SubmenuVerEditorPaletasPersonalizadas.CheckState = CheckState.Checked
    End Sub

    Private Sub FRMPaletas_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        ' Only a checked item is lowered. An item already unchecked by FormClosing therefore stays
        ' unchecked when the hidden form deactivates.
        If Comun.MainFormInstance.SubmenuVerEditorPaletasPersonalizadas.Checked Then
            Comun.MainFormInstance.SubmenuVerEditorPaletasPersonalizadas.CheckState = CheckState.Indeterminate
        End If
    End Sub

#End Region

#Region " FORMULARIO "

    Private Sub FRMPaletas_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' When the user closes the form, it is hidden and the close is cancelled, so its loaded
        ' themes and editor state remain for the next time it is shown. Any other close reason
        ' lets the form close normally.
        If e.CloseReason = CloseReason.UserClosing Then
            Comun.MainFormInstance.SubmenuVerEditorPaletasPersonalizadas.Checked = False
            Me.Hide()
            e.Cancel = True
        End If
    End Sub

    Private Sub FRMPaletas_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        Comun.MainFormInstance.CompruebaCampoMagnetico({Me}, 35, 35)
    End Sub

#End Region

#Region " INICIALIZACIÓN "

    ''' <summary>
    ''' Fills Temas, CBTemas and both thumbnail lists in one shared order, so that one index means
    ''' the same theme everywhere. The four built-in themes come first, then every .F2CS file in the
    ''' user theme folder that parses into at least one colour. Progress is reported to the splash
    ''' screen while it is still open.
    ''' </summary>
    Friend Sub BuscaArchivosTema()

        'Buscamos el archivo de tema predeterminado
        Dim arrFiles() As IO.FileInfo
        ' Upper-cased file name without extension. It serves as the combo text, as the image key,
        ' and as the name that InicializaTema turns back into a file path.
        Dim NombreTema As String
        'Dimensionamos el array de temas
        Temas = New Drawing2D.ColorBlend(3) {} ' Número inicial de elementos

        'Cargamos los temas predeterminados----------------------------
        'Creamos dos miniaturas que vamos a necesitar para crear las miniaturas de los temas predeterminados
        Dim MiniaturaColorGrande As New Bitmap(64, 64)
        ' The 64 px and 12 px thumbnails are reused for the Black and White themes. For user
        ' themes they are replaced by icons from DameIconoSecuenciaColor.
        Dim GRMiniaturaColorGrande As Graphics = Graphics.FromImage(MiniaturaColorGrande)
        Dim MiniaturaColorPequeña As New Bitmap(12, 12)
        Dim GRMiniaturaColorPequeña As Graphics = Graphics.FromImage(MiniaturaColorPequeña)
        'Vamos a insertar uno por uno los elementos, empezando con el tema predeterminado.
        'Comenzamos a insertar los elementos
        CBTemas.BeginUpdate()
        ' BeginUpdate batches the combo and selector-list changes. The matching EndUpdate calls at
        ' the end of the method are only reached if nothing in between exits early.
        DLGSelector.LVElementos.BeginUpdate()

        'Aquí vamos a insertar las paletas predeterminadas
        'Tema predeterminado FFE
        InicializaTema(Temas(0), Comun.Recursos.GetString("General_PaletaFFE", Comun.CIGuardar))
        'Insertamos el recurso gráfico
        DLGSelector.ILMiniaturasTemas.Images.Add(Comun.Recursos.GetString("General_PaletaFFE", Comun.CIGuardar), My.Resources.PaletaPorDefecto)
        ' Both image lists use the same key. The selector dialog gets the large image and this
        ' form's combo gets the small one.
        ILMiniaturasTemas.Images.Add(Comun.Recursos.GetString("General_PaletaFFE", Comun.CIGuardar), My.Resources.PaletaPorDefecto)
        CBTemas.Items.Add(Comun.Recursos.GetString("General_PaletaFFE", Comun.CIGuardar))
        'Tema predeterminado Básico
        InicializaTema(Temas(1), Comun.Recursos.GetString("FRMPaletas_Basica", Comun.CIGuardar))
        'Insertamos el recurso gráfico
        DLGSelector.ILMiniaturasTemas.Images.Add(Comun.Recursos.GetString("FRMPaletas_Basica", Comun.CIRecursos), My.Resources.PaletaBasica)
        ILMiniaturasTemas.Images.Add(Comun.Recursos.GetString("FRMPaletas_Basica", Comun.CIRecursos), My.Resources.PaletaBasica)
        CBTemas.Items.Add(Comun.Recursos.GetString("FRMPaletas_Basica", Comun.CIRecursos))

        'Tema predeterminado Negro
        GRMiniaturaColorGrande.Clear(Color.Black)
        ' Both thumbnails are cleared to solid black. They are cloned when added, so drawing for
        ' the next theme cannot alter the images already in the lists.
        GRMiniaturaColorPequeña.Clear(Color.Black)
        InicializaTema(Temas(2), Comun.Recursos.GetString("FRMPaletas_Negro", Comun.CIGuardar))
        'Insertamos el recurso gráfico
        DLGSelector.ILMiniaturasTemas.Images.Add(Comun.Recursos.GetString("FRMPaletas_Negro", Comun.CIRecursos), MiniaturaColorGrande.Clone)
        ILMiniaturasTemas.Images.Add(Comun.Recursos.GetString("FRMPaletas_Negro", Comun.CIRecursos), MiniaturaColorPequeña.Clone)
        CBTemas.Items.Add(Comun.Recursos.GetString("FRMPaletas_Negro", Comun.CIRecursos))

        'Tema predeterminado Blanco
        GRMiniaturaColorGrande.FillRectangle(Brushes.White, New Rectangle(New Point(1, 1), New Size(62, 62)))
        ' The White thumbnails reuse the black ones. Filling a white square inset by one pixel (62
        ' x 62 at 1,1 on the 64 px image, 10 x 10 on the 12 px image) leaves a one-pixel black
        ' frame around the white.
        GRMiniaturaColorPequeña.FillRectangle(Brushes.White, New Rectangle(New Point(1, 1), New Size(10, 10)))
        InicializaTema(Temas(3), Comun.Recursos.GetString("FRMPaletas_Blanco", Comun.CIGuardar))
        'Insertamos el recurso gráfico
        DLGSelector.ILMiniaturasTemas.Images.Add(Comun.Recursos.GetString("FRMPaletas_Blanco", Comun.CIRecursos), MiniaturaColorGrande.Clone)
        ILMiniaturasTemas.Images.Add(Comun.Recursos.GetString("FRMPaletas_Blanco", Comun.CIRecursos), MiniaturaColorPequeña.Clone)
        CBTemas.Items.Add(Comun.Recursos.GetString("FRMPaletas_Blanco", Comun.CIRecursos))

        'Ahora vamos a insertar todas las paletas del usuario-------

        'Si no existe el directorio donde deben ubicarse las paletas del usuario, lo creamos
        Dim DirInfo As New DirectoryInfo(Rutas.CarpetaTemasFF)
        ' The user theme folder is created when absent, so GetFiles below always has a directory
        ' to read; a folder created here yields no files.
        If Not DirInfo.Exists Then
            DirInfo.Create()
        End If

        'Buscamos los archivos de tema del usuario
        DirInfo = New DirectoryInfo(Rutas.CarpetaTemasFF)
        ' Only files with the .F2CS extension are considered, in the order GetFiles returns them.
        arrFiles = DirInfo.GetFiles("*.F2CS")

        'Definimos el mezclador que va a contener cada tema
        Dim Mezclador As Drawing2D.ColorBlend = Nothing
        ' InicializaTema sets Mezclador to Nothing when a file cannot be parsed. Only blends with
        ' at least one colour are appended, so a bad file leaves no gap between Temas and CBTemas.
        For Each Archivo As FileInfo In arrFiles
            ' DoEvents lets the splash screen repaint between files.
            Application.DoEvents()
            'Las cargamos
            NombreTema = UCase(Path.GetFileNameWithoutExtension(Archivo.Name))
            ' Mezclador is passed ByRef and InicializaTema replaces it on every call, so colours
            ' from a previous file cannot carry over to the next one.
            InicializaTema(Mezclador, NombreTema)
            'Si el tema se ha cargado correctamente lo incorporamos a la lista de temas disponibles
            If Not IsNothing(Mezclador) AndAlso Not IsNothing(Mezclador.Colors) AndAlso Mezclador.Colors.Length > 0 Then
                'Ampliamos el tamaño del array de temas
                ReDim Preserve Temas(Temas.Length)
                'Colocamos en la nueva posición creada el nuevo tema.
                Temas(Temas.Length - 1) = New Drawing2D.ColorBlend() With {.Colors = DirectCast(Mezclador.Colors.Clone(), Color()), .Positions = DirectCast(Mezclador.Positions.Clone(), Single())}
                'Generamos la imagen miniatura
                MiniaturaColorGrande = FFExplorer.PaletaColor.DameIconoSecuenciaColor(Temas(Temas.Length - 1).Colors, 64)
                ' The thumbnails are built from the stored copy of the colours: 64 px for the
                ' selector dialog and 12 px for this form's combo.
                MiniaturaColorPequeña = FFExplorer.PaletaColor.DameIconoSecuenciaColor(Temas(Temas.Length - 1).Colors, 12)
                'Y la añadimos al imagelist de las miniaturas. La de 64 a la lista del selector y la de 12 a la lista del combo.
                DLGSelector.ILMiniaturasTemas.Images.Add(NombreTema, MiniaturaColorGrande)
                ILMiniaturasTemas.Images.Add(NombreTema, MiniaturaColorPequeña)
                'Y el item al combo
                CBTemas.Items.Add(NombreTema)
                ' Progress is combo items over file count plus the four built-ins. For example,
                ' with 6 files, after the second user theme the combo holds 6 items and the bar
                ' shows 100 * 6 / 10 = 60.
                If Not My.SplashScreenProperties.SplashClosing Then
                    SplashScreenInstance.Texto = Comun.Recursos.GetString("FRMPaletas_Estado01", Comun.CIRecursos) & ": " & NombreTema
                    SplashScreenInstance.Porcentaje = CInt(100 * CBTemas.Items.Count / (arrFiles.Length + 4))
                End If
            End If
        Next

        CBTemas.EndUpdate()
        DLGSelector.LVElementos.EndUpdate()
    End Sub

    ''' <summary>
    ''' Prepares the editor strips before first display. Mouse X values are reused as raster columns
    ''' elsewhere, so the three strips must line up and be at least as wide as the 512-column
    ''' raster.
    ''' </summary>
    Private Sub FRMPaletas_Load(sender As Object, e As EventArgs) Handles Me.Load

        Me.Icon = My.Resources.CuadradoSi

        'Alineamos los controles para que queden perfectamente alineados en el editor
        PBMarcas.Left = PBEdicionDegradado.Left
        ' The marks strip and the preview strip share the gradient strip's left edge and, below,
        ' its width, so one X coordinate means the same horizontal place in all three.
        PBVistaPreviaPaleta.Left = PBMarcas.Left

        'Aumentamos el ancho del PBEditorDegradado para que ser igual al PBEditor
        While DimensionesEditor.Width > PBEdicionDegradado.ClientSize.Width
            ' Width includes the borders while ClientSize does not, so the strip grows one pixel
            ' at a time until its client area reaches 512. The mouse-to-column mapping then stays
            ' close to 1:1.
            PBEdicionDegradado.Width += 1
        End While

        PBMarcas.Width = PBEdicionDegradado.Width
        PBVistaPreviaPaleta.Width = PBEdicionDegradado.Width

        'Establecemos el patron de lapiz blanco Discontinuo
        Me.LapizBlancoDiscontinuo.DashPattern = {3, 3}

        'Definimos el lienzo donde van a ir las marcas
        MBMarcas = New Bitmap(DimensionesEditor.Width, DimensionesEditor.Height)
        ' The marks bitmap and its Graphics are recreated together, so GRMBMarcas draws on the
        ' bitmap that DibujaMarcas later assigns to PBMarcas.
        GRMBMarcas = Graphics.FromImage(MBMarcas)

        'Configuramos el tooltip
        Me.TTSelectorTema.ShowAlways = False
        Me.TTSelectorTema.UseFading = True
        Me.TTSelectorTema.InitialDelay = 1500
        Me.TTSelectorTema.AutoPopDelay = 3000
        ' The tooltip sits on the preview strip, whose double-click opens the theme selector.
        Me.TTSelectorTema.SetToolTip(Me.PBVistaPreviaPaleta, Comun.Recursos.GetString("FRMPaletas_ToolTipTextoTemas", Comun.CIRecursos))

        'Cuando finalizamos la carga del formulario siempre se situa el foco principal en el editor.
        Me.CHKVerPaletaActualPrincipal.Focus()

    End Sub

#End Region

#Region " EDITOR "

#Region " DEGRADADO "

#Region " RATÓN "

    ''' <summary>
    ''' Leaving the strip removes the cursor overlay and resets the colour readout. DibujaMarcas(-1,
    ''' False) removes any highlighted stop without rebuilding the colour panels.
    ''' </summary>
    Private Sub PBEdicionDegradado_MouseLeave(sender As Object, e As EventArgs) Handles PBEdicionDegradado.MouseLeave
        Me.PBEdicionDegradado.Image = Nothing
        Me.PColorSeleccionado.BackColor = Color.Transparent
        Me.LBLNumeroColor.Text = "..."
        ' The label is centred under PColorSeleccionado: its left edge is the panel centre minus
        ' half the label width, recomputed after the text changes.
        Me.LBLNumeroColor.Left = Me.PColorSeleccionado.Left + Me.PColorSeleccionado.Width / 2 - Me.LBLNumeroColor.Width / 2
        DibujaMarcas(-1, False)
    End Sub

    ''' <summary>
    ''' A left click adds or recolours a stop at the clicked column. This only happens while the
    ''' cursor is Hand, which PBEdicionDegradado_MouseEnter sets only when fewer than
    ''' NumeroMaximoColores (16) stops exist.
    ''' </summary>
    Private Sub PBEdicionDegradado_MouseUp(sender As Object, e As MouseEventArgs) Handles PBEdicionDegradado.MouseUp

        If e.Button = Windows.Forms.MouseButtons.Left And Me.PBEdicionDegradado.Cursor = Cursors.Hand Then

            'Dibujamos el color
            Dim PosicionCursor As Integer = (e.X * Me.DimensionesEditor.Width) / Me.PBEdicionDegradado.ClientRectangle.Width
            ' Mouse X is scaled to the 512-wide editor and clamped to columns 1 to 512, and column
            ' - 1 is used as the 0-based pixel. For example, on a 512-wide client, X 100 gives
            ' column 100 and pixel 99.
            PosicionCursor = Clamp(PosicionCursor, 1, Me.DimensionesEditor.Width)
            ' The colour dialog opens preset to the gradient's current colour at that pixel.
            Me.CDColor.Color = Me.MBEditor.GetPixel(PosicionCursor - 1, 0)
            If Me.CDColor.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The normalised position is pixel / 511, so pixel 0 gives 0 and pixel 511 gives
                ' 1. FormatNumber rounds the value before it is converted back to Single, so
                ' neighbouring pixels can give the same stored position.
                Dim PosicionNormalizada As Single = FormatNumber((PosicionCursor - 1) / (Me.DimensionesEditor.Width - 1))
                ' When a stop already sits at exactly this position, only its colour is replaced
                ' and the stop count stays the same.
                If Array.IndexOf(Me.MezcladorColor.Positions, PosicionNormalizada) <> -1 Then
                    Me.MezcladorColor.Colors(Array.IndexOf(Me.MezcladorColor.Positions, PosicionNormalizada)) = Me.CDColor.Color
                Else
                    ' Insertion keeps both arrays parallel. For Positions {0, 0.5, 1} and Colors
                    ' {A, B, C}, inserting 0.25 with colour N grows and sorts the positions to {0,
                    ' 0.25, 0.5, 1}, giving Indice 1. Colors grows to {A, B, C, empty}, the copy
                    ' shifts it to {A, B, B, C}, and the assignment gives {A, N, B, C}.
                    ReDim Preserve Me.MezcladorColor.Positions(Me.MezcladorColor.Positions.Length)
                    Me.MezcladorColor.Positions(Me.MezcladorColor.Positions.Length - 1) = PosicionNormalizada
                    Array.Sort(Me.MezcladorColor.Positions)
                    Dim Indice As Integer = Array.IndexOf(Me.MezcladorColor.Positions, PosicionNormalizada)
                    ReDim Preserve Me.MezcladorColor.Colors(Me.MezcladorColor.Colors.Length)
                    ' The copy moves the colours from Indice onward one slot right. Its length,
                    ' Length - 1 - Indice, stops before the new last slot.
                    Array.Copy(Me.MezcladorColor.Colors, Indice, Me.MezcladorColor.Colors, Indice + 1, Me.MezcladorColor.Colors.Length - 1 - Indice)
                    Me.MezcladorColor.Colors(Indice) = Me.CDColor.Color
                End If
                ' DibujaDegradado(True) repaints the strip, rebuilds the marks and panels, and
                ' resamples. Calling MouseEnter afterwards recomputes the cursor, so the Hand
                ' cursor disappears once the sixteenth stop exists.
                DibujaDegradado(True)
                PBEdicionDegradado_MouseEnter(Nothing, Nothing)
            End If
        End If

    End Sub

#End Region

#End Region

#Region " MARCAS "

    ''' <summary>
    ''' Renders MezcladorColor into MBEditor and shows it as the strip's background. GDI+ rejects
    ''' InterpolationColors whose positions do not start at 0 and end at 1, or whose colour count
    ''' differs from the position count, so every handler that changes the stops must keep those
    ''' rules before calling this.
    ''' </summary>
    Private Sub DibujaDegradado(ByVal DibujarMarcas As Boolean)
        Me.BrochaDegradado.InterpolationColors = Me.MezcladorColor
        Using GR As Graphics = Graphics.FromImage(Me.MBEditor)
            GR.FillRectangle(Me.BrochaDegradado, New Rectangle(New Point(0, 0), DimensionesEditor))
        End Using
        'Dibujamos el degradado directamente en el Picturebox.
        Me.PBEdicionDegradado.BackgroundImageLayout = ImageLayout.Stretch
        ' Stretch scales the 512-column raster to the strip's client width, which Load made at
        ' least 512.
        Me.PBEdicionDegradado.BackgroundImage = Me.MBEditor
        Me.PBEdicionDegradado.Refresh()
        ' Callers that only recolour a stop pass False, because the positions and therefore the
        ' marks are unchanged, and they update their own panel. In both cases
        ' HSBLongitud_ValueChanged is then called directly, to resample ColoresMuestra from the
        ' new gradient even though the scroll value is unchanged.
        If DibujarMarcas Then
            DibujaMarcas()
        End If
        'Llamamos al evento de modificación de los parámetros que lanza la generación de la paleta de muestra y el propio redibujado del microdegradado.
        Me.HSBLongitud_ValueChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Redraws the marks layer. With ActualizarPaneles it also hides all sixteen colour panels,
    ''' then shows one panel per stop in stop order. A stop index beyond 15 gets no panel, and
    ''' LBLSeparador appears only when a sixteenth stop exists. The IndiceSeleccionado parameter
    ''' shadows the field and only chooses which line is drawn 2 px wide.
    ''' </summary>
    Private Sub DibujaMarcas(Optional ByVal IndiceSeleccionado As Integer = -1, Optional ByVal ActualizarPaneles As Boolean = True)
        If ActualizarPaneles Then
            Me.PColor00.BackColor = Color.Transparent
            Me.PColor00.Visible = False
            Me.PColor01.BackColor = Color.Transparent
            Me.PColor01.Visible = False
            Me.PColor02.BackColor = Color.Transparent
            Me.PColor02.Visible = False
            Me.PColor03.BackColor = Color.Transparent
            Me.PColor03.Visible = False
            Me.PColor04.BackColor = Color.Transparent
            Me.PColor04.Visible = False
            Me.PColor05.BackColor = Color.Transparent
            Me.PColor05.Visible = False
            Me.PColor06.BackColor = Color.Transparent
            Me.PColor06.Visible = False
            Me.PColor07.BackColor = Color.Transparent
            Me.PColor07.Visible = False
            Me.PColor08.BackColor = Color.Transparent
            Me.PColor08.Visible = False
            Me.PColor09.BackColor = Color.Transparent
            Me.PColor09.Visible = False
            Me.PColor10.BackColor = Color.Transparent
            Me.PColor10.Visible = False
            Me.PColor11.BackColor = Color.Transparent
            Me.PColor11.Visible = False
            Me.PColor12.BackColor = Color.Transparent
            Me.PColor12.Visible = False
            Me.PColor13.BackColor = Color.Transparent
            Me.PColor13.Visible = False
            Me.PColor14.BackColor = Color.Transparent
            Me.PColor14.Visible = False
            Me.PColor15.BackColor = Color.Transparent
            Me.PColor15.Visible = False
            Me.LBLSeparador.Visible = False
        End If
        Me.GRMBMarcas.Clear(Color.Transparent)
        Me.GRMBMarcas.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        ' PosicionMarcasPx is resized to the current stop count on every redraw, so it stays
        ' parallel to Positions after stops are added or removed.
        ReDim Me.PosicionMarcasPx(Me.MezcladorColor.Positions.Length - 1)
        For I As Integer = 0 To Me.MezcladorColor.Positions.Length - 1
            ' The mark x is the position times 511 (bitmap width - 1). For example, position 0.25
            ' gives 127.75. The highlighted stop gets a 2 px line and the others get 1 px.
            Me.GRMBMarcas.DrawLine(New Pen(Brushes.Black, If(I = IndiceSeleccionado, 2, 1)), New PointF(Me.MezcladorColor.Positions(I) * (Me.MBMarcas.Width - 1), 0), New PointF(Me.MezcladorColor.Positions(I) * (Me.MBMarcas.Width - 1), Me.MBMarcas.Height - 1))
            ' Only interior stops get the small white handle at the top. This matches
            ' PBMarcas_MouseDown, which grabs only interior stops, so the stops at 0 and 1 cannot
            ' be dragged.
            If I > 0 And I < Me.MezcladorColor.Positions.Length - 1 Then
                Me.GRMBMarcas.FillEllipse(Brushes.White, New RectangleF(New PointF(Me.MezcladorColor.Positions(I) * (Me.MBMarcas.Width - 1) - 2, 0), New SizeF(4, 4)))
                Me.GRMBMarcas.DrawEllipse(Pens.Black, New RectangleF(New PointF(Me.MezcladorColor.Positions(I) * (Me.MBMarcas.Width - 1) - 2, 0), New SizeF(4, 4)))
            End If
            'Actualizamos el backcolor de los paneles
            If ActualizarPaneles Then
                Select Case I
                    Case 0
                        PColor00.BackColor = Me.MezcladorColor.Colors(I)
                        PColor00.Visible = True
                    Case 1
                        PColor01.BackColor = Me.MezcladorColor.Colors(I)
                        PColor01.Visible = True
                    Case 2
                        PColor02.BackColor = Me.MezcladorColor.Colors(I)
                        PColor02.Visible = True
                    Case 3
                        PColor03.BackColor = Me.MezcladorColor.Colors(I)
                        PColor03.Visible = True
                    Case 4
                        PColor04.BackColor = Me.MezcladorColor.Colors(I)
                        PColor04.Visible = True
                    Case 5
                        PColor05.BackColor = Me.MezcladorColor.Colors(I)
                        PColor05.Visible = True
                    Case 6
                        PColor06.BackColor = Me.MezcladorColor.Colors(I)
                        PColor06.Visible = True
                    Case 7
                        PColor07.BackColor = Me.MezcladorColor.Colors(I)
                        PColor07.Visible = True
                    Case 8
                        PColor08.BackColor = Me.MezcladorColor.Colors(I)
                        PColor08.Visible = True
                    Case 9
                        PColor09.BackColor = Me.MezcladorColor.Colors(I)
                        PColor09.Visible = True
                    Case 10
                        PColor10.BackColor = Me.MezcladorColor.Colors(I)
                        PColor10.Visible = True
                    Case 11
                        PColor11.BackColor = Me.MezcladorColor.Colors(I)
                        PColor11.Visible = True
                    Case 12
                        PColor12.BackColor = Me.MezcladorColor.Colors(I)
                        PColor12.Visible = True
                    Case 13
                        PColor13.BackColor = Me.MezcladorColor.Colors(I)
                        PColor13.Visible = True
                    Case 14
                        PColor14.BackColor = Me.MezcladorColor.Colors(I)
                        PColor14.Visible = True
                    Case 15
                        PColor15.BackColor = Me.MezcladorColor.Colors(I)
                        PColor15.Visible = True
                        LBLSeparador.Visible = True
                End Select
            End If
            ' The value is stored as an Integer, so 127.75 becomes 128. The mouse handlers compare
            ' exact pixel numbers against these values.
            Me.PosicionMarcasPx(I) = Me.MezcladorColor.Positions(I) * (Me.MBMarcas.Width - 1)
        Next
        ' Reassigning MBMarcas also replaces any temporary drag image that PBMarcas_MouseMove put
        ' in the background.
        Me.PBMarcas.BackgroundImage = Me.MBMarcas
        Me.PBMarcas.Refresh()
    End Sub

    ''' <summary>
    ''' Resamples the gradient into ColoresMuestra and redraws the preview. It runs both on
    ''' scroll-bar changes and on direct calls with Nothing arguments from DibujaDegradado.
    ''' </summary>
    Private Sub HSBLongitud_ValueChanged(sender As Object, e As EventArgs) Handles HSBLongitud.ValueChanged
        'Creamos una nueva muestra
        If Me.Visible AndAlso Not TraspasandoEstado Then
            ' When the form is visible and the change is not programmatic, a checked view box is
            ' lowered to Indeterminate, which PonerBackColorChk shows in light blue.
            ' ConfiguraFormulario later turns Indeterminate back into Checked and reloads the
            ' canvas palette.
            If CHKVerPaletaActualPrincipal.Checked Then
                CHKVerPaletaActualPrincipal.CheckState = CheckState.Indeterminate
            ElseIf CHKVerPaletaActualTrampa.Checked Then
                CHKVerPaletaActualTrampa.CheckState = CheckState.Indeterminate
            End If
        End If
        ' The scroll value is an exponent: value 4 gives 16 colours and value 8 gives 256.
        Dim NumeroElementos As Integer = 2 ^ HSBLongitud.Value
        Me.ColoresMuestra = PaletaColor.DameColoresPaleta(NumeroElementos, Me.MezcladorColor)
        'Actualizamos la etiqueta que indica la longitud
        LBLValorNumeroClores.Text = (2 ^ HSBLongitud.Value).ToString
        'Creamos el bitmap correspondiente a la paleta inferior
        Dim MBVPP As New Bitmap(Me.PBVistaPreviaPaleta.ClientSize.Width, Me.PBVistaPreviaPaleta.ClientSize.Height)
        ' Each sampled colour fills a slice of width client width / N. For example, 16 colours on
        ' a 512-wide strip give 32 px slices, each 49 px high (raster height - 1).
        Dim GRMBVPP As Graphics = Graphics.FromImage(MBVPP)
        ' The loop covers every entry DameColoresPaleta returned, while the slice width is based
        ' on the requested count N.
        For I As Integer = 0 To Me.ColoresMuestra.Length - 1
            GRMBVPP.FillRectangle(New SolidBrush(Me.ColoresMuestra(I)), New RectangleF(New PointF(I * (MBVPP.Width / NumeroElementos), 0), New SizeF(MBVPP.Width / NumeroElementos, Me.MBEditor.Height - 1)))
        Next
        Me.PBVistaPreviaPaleta.Image = MBVPP
        'Refrescamos la muestra de la paleta en el formulario FRMEdicion.
        If FRMEdicion.LBPaletas.SelectedIndex > -1 Then
            ' If FRMEdicion's list or combo currently shows the editor palette, its selection
            ' handler is run again so that it picks up the new sample.
            If FRMEdicion.LBPaletas.SelectedItem.ToString = Comun.Recursos.GetString("General_PaletaEditor", Comun.CIRecursos) Then
                FRMEdicion.LBPaletas_SelectedIndexChanged(Nothing, Nothing)
            End If
        End If
        If FRMEdicion.CBPaletas.SelectedIndex > -1 Then
            If FRMEdicion.CBPaletas.SelectedItem.ToString = Comun.Recursos.GetString("General_PaletaEditor", Comun.CIRecursos) Then
                FRMEdicion.CBPaletas_SelectedIndexChanged(Nothing, Nothing)
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' The Hand cursor means a click may add a stop: fewer stops than NumeroMaximoColores (16),
    ''' which is also the number of colour panels. PosicionMarcasPx holds one entry per stop as of
    ''' the last DibujaMarcas.
    ''' </summary>
    Private Sub PBEdicionDegradado_MouseEnter(sender As Object, e As EventArgs) Handles PBEdicionDegradado.MouseEnter
        If Me.PosicionMarcasPx.Length < Me.NumeroMaximoColores Then
            Me.PBEdicionDegradado.Cursor = Cursors.Hand
        Else
            Me.PBEdicionDegradado.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Draws the cursor line, shows the colour under the cursor and highlights a stop whose mark is
    ''' exactly under the mouse. The marks-strip handlers also call it, with sender PBMarcas while
    ''' dragging, or with Nothing.
    ''' </summary>
    Private Sub PBEdicionDegradado_MouseMove(sender As Object, e As MouseEventArgs) Handles PBEdicionDegradado.MouseMove

        'Pintamos la línea vertical donde está el cursor--------------------------------------------
        'La posición sobre el editor
        Dim PosicionCursor As Integer = (e.X * Me.DimensionesEditor.Width) / Me.PBEdicionDegradado.ClientRectangle.Width
        ' The column is clamped to 1 to 511 here, not 512 as on click, so that
        ' GetPixel(PosicionCursor, 0) stays inside the 0 to 511 raster.
        PosicionCursor = Clamp(PosicionCursor, 1, Me.DimensionesEditor.Width - 1)
        ' The line is drawn for every caller except PBMarcas when it is not dragging. The reset
        ' call from PBMarcas_MouseDown passes PBMarcas with the Default cursor, so it draws no
        ' line.
        If Not Equals(sender, Me.PBMarcas) Or (Equals(sender, Me.PBMarcas) And Me.PBMarcas.Cursor = Cursors.NoMoveHoriz) Then
            'Eliminamos el resto de marcas
            If Not IsNothing(Me.GRLinea) Then Me.GRLinea.Dispose()
            ' The previous overlay is kept until the new one is assigned and only then disposed,
            ' so the PictureBox never displays a disposed bitmap.
            Dim LineaAnterior As Bitmap = Me.MBLinea
            Me.MBLinea = New Bitmap(Me.PBEdicionDegradado.ClientRectangle.Width, Me.PBEdicionDegradado.ClientRectangle.Height)
            Me.GRLinea = Graphics.FromImage(Me.MBLinea)
            Me.GRLinea.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            Me.GRLinea.Clear(Color.Transparent)
            'Dibujamos la línea sobre el píxel para que se note también en los extremos.
            Me.GRLinea.DrawLine(New Pen(Brushes.Black, 1), New PointF(Clamp(e.X - 1, 0, Me.MBLinea.Width - 1), 0), New PointF(Clamp(e.X - 1, 0, Me.MBLinea.Width - 1), Me.MBLinea.Height))
            ' Both lines sit at e.X - 1, clamped to the overlay bitmap, so the line stays visible
            ' at the strip's left and right edges.
            Me.GRLinea.DrawLine(Me.LapizBlancoDiscontinuo, New PointF(Clamp(e.X - 1, 0, Me.MBLinea.Width - 1), 0), New PointF(Clamp(e.X - 1, 0, Me.MBLinea.Width - 1), Me.MBLinea.Height))
            Me.PBEdicionDegradado.Image = Me.MBLinea
            If Not IsNothing(LineaAnterior) Then LineaAnterior.Dispose()
            Me.PBEdicionDegradado.Refresh()
        End If
        ' The colour readout changes only for real movement over the gradient strip, or for calls
        ' with a Nothing sender. Drag updates from PBMarcas leave it alone.
        If Not Equals(sender, Me.PBMarcas) Then
            'Mostramos el color y la posición
            Me.PColorSeleccionado.BackColor = Me.MBEditor.GetPixel(PosicionCursor, 0)
            Me.LBLNumeroColor.Text = PosicionCursor.ToString
            Me.LBLNumeroColor.Left = Me.PColorSeleccionado.Left + Me.PColorSeleccionado.Width / 2 - Me.LBLNumeroColor.Width / 2
        End If

        'Si el cursor está sobre algunas de las marcas de color, las resaltamos
        Dim IndiceResaltado As Integer = Array.IndexOf(Me.PosicionMarcasPx, e.X)
        ' A stop is highlighted only when e.X equals its stored pixel exactly. Moving off it
        ' returns -1, which redraws the marks without a highlight.
        If IndiceResaltado <> Me.IndiceResaltado Then
            Me.IndiceResaltado = IndiceResaltado
            Me.DibujaMarcas(Me.IndiceResaltado, False)
        End If

    End Sub

#Region " MARCAS "

#Region " RATÓN "

    ''' <summary>
    ''' A double-click on a grabbed interior stop deletes it by shifting both arrays left over its
    ''' index and dropping the last slot. For example, Positions {0, 0.3, 0.6, 1} with index 1
    ''' becomes {0, 0.6, 1}.
    ''' </summary>
    Private Sub PBMarcas_DoubleClick(sender As Object, e As EventArgs) Handles PBMarcas.DoubleClick
        'Borramos la marca seleccionada
        If Me.PBMarcas.Cursor = Cursors.NoMoveHoriz Then
            Array.Copy(Me.MezcladorColor.Colors, Me.IndiceSeleccionado + 1, Me.MezcladorColor.Colors, Me.IndiceSeleccionado, Me.MezcladorColor.Colors.Length - 1 - Me.IndiceSeleccionado)
            ReDim Preserve Me.MezcladorColor.Colors(Me.MezcladorColor.Colors.Length - 2)
            Array.Copy(Me.MezcladorColor.Positions, Me.IndiceSeleccionado + 1, Me.MezcladorColor.Positions, Me.IndiceSeleccionado, Me.MezcladorColor.Positions.Length - 1 - Me.IndiceSeleccionado)
            ReDim Preserve Me.MezcladorColor.Positions(Me.MezcladorColor.Positions.Length - 2)
            DibujaDegradado(True)
        End If
    End Sub

    ''' <summary>
    ''' Hit-tests the marks strip and sets the cursor. A grab needs Y strictly inside the strip and
    ''' a stored mark pixel at e.X - 1, e.X or e.X + 1, tried in that order, which gives a
    ''' three-pixel target. Only interior indices qualify. PBMarcas_MouseMove also calls this on
    ''' hover, so the cursor tracks grabbable marks.
    ''' </summary>
    Private Sub PBMarcas_MouseDown(sender As Object, e As MouseEventArgs) Handles PBMarcas.MouseDown
        'Tenemos que comprobar si el color marca alguno de las marcas no fijas.
        'Comprobamos si se está haciendo sobre el borde izquierdo o derecho
        If e.Y > 0 And e.Y < Me.PBMarcas.ClientSize.Height - 1 Then
            'Comprobamos si se ha agarrado el borde izquierdo de una marca o del derecho de otra marca.
            Me.IndiceSeleccionado = Array.IndexOf(Me.PosicionMarcasPx, e.X - 1)
            If Me.IndiceSeleccionado > 0 And Me.IndiceSeleccionado < Me.PosicionMarcasPx.Length - 1 Then
                Me.PBMarcas.Cursor = Cursors.NoMoveHoriz
                ' The call with the real event arguments draws the cursor line at the mark and
                ' highlights it as soon as it is grabbed.
                PBEdicionDegradado_MouseMove(Nothing, e)
                Exit Sub
            End If
            'Comprobamos si se ha alineado exactamente con otra marca
            Me.IndiceSeleccionado = Array.IndexOf(Me.PosicionMarcasPx, e.X)
            If Me.IndiceSeleccionado > 0 And Me.IndiceSeleccionado < Me.PosicionMarcasPx.Length - 1 Then
                Me.PBMarcas.Cursor = Cursors.NoMoveHoriz
                PBEdicionDegradado_MouseMove(Nothing, e)
                Exit Sub
            End If
            ' This is the last of the three tolerance checks; the first match wins.
            Me.IndiceSeleccionado = Array.IndexOf(Me.PosicionMarcasPx, e.X + 1)
            If Me.IndiceSeleccionado > 0 And Me.IndiceSeleccionado < Me.PosicionMarcasPx.Length - 1 Then
                Me.PBMarcas.Cursor = Cursors.NoMoveHoriz
                PBEdicionDegradado_MouseMove(Nothing, e)
                Exit Sub
            End If
        End If
        'No se agarra a nada, no hace nada.
        Me.PBMarcas.Cursor = Cursors.Default
        ' When nothing is grabbed, MouseMove is called with X = -1, which matches no mark pixel,
        ' so any highlight is removed. MouseLeave then clears the overlay and the readout.
        PBEdicionDegradado_MouseMove(Me.PBMarcas, New MouseEventArgs(MouseButtons.None, 0, -1, -1, 0))
        PBEdicionDegradado_MouseLeave(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' While dragging with the left button, shows a preview of the grabbed stop at the new X;
    ''' otherwise it re-runs the hit test so the cursor follows the marks.
    ''' </summary>
    Private Sub PBMarcas_MouseMove(sender As Object, e As MouseEventArgs) Handles PBMarcas.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left And Me.PBMarcas.Cursor = Cursors.NoMoveHoriz Then
            ' The preview moves only strictly between the neighbouring marks. With neighbours at
            ' 128 and 383, X values 129 to 382 are drawn. Outside that range the last preview
            ' stays on screen.
            If Me.PosicionMarcasPx(Me.IndiceSeleccionado - 1) < e.X And Me.PosicionMarcasPx(Me.IndiceSeleccionado + 1) > e.X Then
                PBEdicionDegradado_MouseMove(Me.PBMarcas, e)   'Activamos el movimiento de la marca
                'Hacemos que no mueva la marca seleccionada
                Dim Bmp As Bitmap = DirectCast(Me.MBMarcas.Clone, Bitmap)
                Dim Gr As Graphics = Graphics.FromImage(Bmp)
                Gr.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                Gr.DrawLine(Pens.Black, New PointF(e.X, 0), New PointF(e.X, Bmp.Height))
                Gr.DrawLine(Me.LapizBlancoDiscontinuo, New PointF(Me.PosicionMarcasPx(Me.IndiceSeleccionado), 0), New PointF(Me.PosicionMarcasPx(Me.IndiceSeleccionado), Bmp.Height))
                Gr.FillEllipse(Brushes.Black, New RectangleF(New PointF(e.X - 2, 0), New SizeF(4, 4)))
                Gr.DrawEllipse(Pens.Black, New RectangleF(New PointF(e.X - 2, 0), New SizeF(4, 4)))
                Gr.FillEllipse(Brushes.White, New RectangleF(New PointF(Me.PosicionMarcasPx(Me.IndiceSeleccionado) - 2, 0), New SizeF(4, 4)))
                Gr.DrawEllipse(Pens.Black, New RectangleF(New PointF(Me.PosicionMarcasPx(Me.IndiceSeleccionado) - 2, 0), New SizeF(4, 4)))
                Gr.Dispose()
                Dim Anterior As Image = Me.PBMarcas.BackgroundImage
                Me.PBMarcas.BackgroundImage = Bmp
                ' Each replaced preview is disposed, but MBMarcas is never disposed, because
                ' DibujaMarcas keeps drawing on it.
                If Anterior IsNot Nothing AndAlso Anterior IsNot Me.MBMarcas Then
                    Anterior.Dispose()
                End If
            End If
        Else
            PBMarcas_MouseDown(Nothing, e)
        End If
    End Sub

    ''' <summary>
    ''' Commits a drag. The X is clamped to the neighbouring mark pixels, so the stop can land on a
    ''' neighbour, and landing on the start or end mark merges the stop into it.
    ''' </summary>
    Private Sub PBMarcas_MouseClick(sender As Object, e As MouseEventArgs) Handles PBMarcas.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left And Me.PBMarcas.Cursor = Cursors.NoMoveHoriz Then
            Dim PosicionCursorX As Integer = Clamp(e.X, Me.PosicionMarcasPx(Me.IndiceSeleccionado - 1), Me.PosicionMarcasPx(Me.IndiceSeleccionado + 1))
            'La posición sobre el editor real
            Dim PosicionCursor As Integer = (PosicionCursorX * Me.DimensionesEditor.Width) / Me.PBEdicionDegradado.ClientRectangle.Width
            ' The clamped pixel is mapped to an editor column from 1 to 512, as in
            ' PBEdicionDegradado_MouseUp.
            PosicionCursor = Clamp(PosicionCursor, 1, Me.DimensionesEditor.Width)

            ' X can be 0 only when the left neighbour is the start stop, that is, for index 1.
            ' Then Colors {A, B, C, D} becomes {B, C, D}, and Positions {0, p, q, 1} becomes {0,
            ' 0, q, 1} and then {0, q, 1}. The dragged stop takes over position 0.
            If PosicionCursorX = 0 Then
                Array.Copy(Me.MezcladorColor.Colors, 1, Me.MezcladorColor.Colors, 0, Me.MezcladorColor.Colors.Length - 1)
                ReDim Preserve Me.MezcladorColor.Colors(Me.MezcladorColor.Colors.Length - 2)
                Me.MezcladorColor.Positions(Me.IndiceSeleccionado) = 0
                Array.Copy(Me.MezcladorColor.Positions, 1, Me.MezcladorColor.Positions, 0, Me.MezcladorColor.Positions.Length - 1)
                ReDim Preserve Me.MezcladorColor.Positions(Me.MezcladorColor.Positions.Length - 2)
            ElseIf PosicionCursorX = Me.MBMarcas.Width - 1 Then 'Última posición
                ' X can be 511 only when the right neighbour is the end stop, that is, for index
                ' Length - 2. Dropping the last colour and the last position leaves the dragged
                ' stop's colour at position 1.
                ReDim Preserve Me.MezcladorColor.Colors(Me.MezcladorColor.Colors.Length - 2)
                Me.MezcladorColor.Positions(Me.IndiceSeleccionado) = 1
                ReDim Preserve Me.MezcladorColor.Positions(Me.MezcladorColor.Positions.Length - 2)
            Else
                ' Otherwise the stop keeps its index, because it cannot pass a neighbour, so the
                ' arrays stay sorted. Its position becomes (column - 1) / 511, rounded by
                ' FormatNumber.
                Me.PosicionMarcasPx(Me.IndiceSeleccionado) = PosicionCursorX
                Me.MezcladorColor.Positions(Me.IndiceSeleccionado) = FormatNumber((PosicionCursor - 1) / (Me.DimensionesEditor.Width - 1))
            End If
            ' DibujaDegradado rebuilds PosicionMarcasPx from the new positions, replacing the
            ' pixel stored just above.
            DibujaDegradado(True)
        End If
    End Sub

    ''' <summary>
    ''' A release outside the strip raises no MouseClick. Passing such a release, or one on the
    ''' border, to PBMarcas_MouseClick still commits the drag there. That handler then clamps X to
    ''' the neighbours, so dropping past an end stop merges the dragged stop into that end.
    ''' </summary>
    Private Sub PBMarcas_MouseUp(sender As Object, e As MouseEventArgs) Handles PBMarcas.MouseUp
        'Al soltar el botón del ratón comprobamos que el cursor está fuera del editor. En ese caso borramos la marca seleccionada.
        If e.X <= Me.PBMarcas.ClientRectangle.X OrElse (e.X >= Me.PBMarcas.ClientRectangle.X + Me.PBMarcas.ClientRectangle.Width - 1 OrElse (e.Y <= Me.PBMarcas.ClientRectangle.Y Or e.Y >= Me.PBMarcas.ClientRectangle.Y + Me.PBMarcas.ClientRectangle.Height - 1)) Then
            Me.PBMarcas_MouseClick(sender, e)
        End If
    End Sub

#End Region

#End Region

#End Region

#Region " GUARDAR PALETA "

    ''' <summary>
    ''' Saves the sampled palette and its stops as a .F2CC file named after the text box. Canvases
    ''' whose main or trap palette is still the unsaved editor palette, with the same length and
    ''' stops, are then switched to the named palette, and their history entry is updated to match.
    ''' </summary>
    Private Sub BTNGuardar_Click(sender As Object, e As EventArgs) Handles BTNGuardar.Click

        ' The button stays disabled during the save. It is re-enabled here only on a No answer;
        ' otherwise TXTNombrePaleta_TextChanged re-enables it when the name is edited.
        Me.BTNGuardar.Enabled = False

        ' Characters not valid in a path are replaced by "_", and the cleaned, trimmed name is
        ' written back to the box before it is used as the file name.
        Me.TXTNombrePaleta.Text = Trim(SustituyeCaracteresNoValidosRuta(Me.TXTNombrePaleta.Text, "_"c))

        'Comprobamos si el nombre de la paleta ya existe. En el caso de que ya exista alguna, comprobaremos aquellas
        'que tengan el mismo nombre y listaremos los nombres de parámetros.
        Dim NombreParámetros As String = ""
        Dim FileInfo As New FileInfo(Rutas.CarpetaPaletasFF & "\" & Me.TXTNombrePaleta.Text & ".F2CC")

        ' For an existing file, every parameter set in RegistroParametros whose palette name
        ' equals the quote-prefixed name (compared in upper case) is listed, comma-separated, in
        ' the confirmation message.
        If FileInfo.Exists Then
            NombreParámetros = ""
            For Each Param As ParametrosPortables In Comun.MainFormInstance.RegistroParametros
                If UCase(Param.Coloracion.Base.Paleta.Nombre) = UCase("""" & Me.TXTNombrePaleta.Text) Then
                    NombreParámetros &= Param.Informacion.NombreParametros & ","
                End If
            Next
            If NombreParámetros.Length > 0 Then
                NombreParámetros = Strings.Left(NombreParámetros, NombreParámetros.Length - 1)
            End If

            ' With no users, the general overwrite message is shown. Otherwise the first "###" is
            ' replaced by the name (start 1, count 1) and the remaining one by the list of
            ' parameter-set names.
            Select Case MsgBox(If(NombreParámetros = "", Replace(Comun.Recursos.GetString("General_MensajeO", Comun.CIRecursos), "###", UCase(Me.TXTNombrePaleta.Text)), Replace(Replace(Comun.Recursos.GetString("FRMPaletas_Mensaje01", Comun.CIRecursos), "###", UCase(Me.TXTNombrePaleta.Text), 1, 1), "###", NombreParámetros)), MsgBoxStyle.YesNo Or MsgBoxStyle.Information, My.Application.Info.ProductName)
                Case MsgBoxResult.Yes
                    'No hacemos nada y continuamos
                Case MsgBoxResult.No
                    ' No keeps the editor open for another name: the button is re-enabled and the
                    ' text is focused and selected.
                    Me.BTNGuardar.Enabled = True
                    Me.TXTNombrePaleta.Focus()
                    Me.TXTNombrePaleta.SelectAll()
                    Exit Sub
                Case Else
                    Exit Sub
            End Select
        End If

        'Si todo va bien, continuamos.
        Try
            ' FileMode.Create truncates an existing file, and FileShare.None blocks other access
            ' while it is being written.
            Using Writer As New IO.FileStream(FileInfo.FullName, FileMode.Create, IO.FileAccess.Write, IO.FileShare.None)

                'Escribe el nombre el tema, la tabla de colores, la tabla de marcas de color y la tabla de posiciones de color.
                Dim LN As String = "#"
                ' Layout: one line of "#" followed by the sampled colours as hex "RR,GG,BB"
                ' separated by ";", then a line of stop positions separated by ";", a tab, and the
                ' stop colours in the same hex form. For example, a two-colour sample of black and
                ' white starts "#00,00,00;FF,FF,FF".
                Dim Bytes() As Byte = {}

                'Colores

                For I As Integer = 0 To Me.ColoresMuestra.Length - 1
                    Dim C As Color = Me.ColoresMuestra(I)
                    LN &= C.R.ToString("X2", System.Globalization.CultureInfo.InvariantCulture) & "," & C.G.ToString("X2", System.Globalization.CultureInfo.InvariantCulture) & "," & C.B.ToString("X2", System.Globalization.CultureInfo.InvariantCulture) & ";"
                Next
                ' The trailing ";" is cut before each separator. The sample always has at least
                ' one colour because its length is a power of two.
                LN = Strings.Left(LN, LN.Length - 1) & vbNewLine
                For I As Integer = 0 To Me.MezcladorColor.Positions.Length - 1
                    ' Positions are written with ToString in the current culture.
                    LN &= Me.MezcladorColor.Positions(I).ToString & ";"
                Next
                LN = Strings.Left(LN, LN.Length - 1) & vbTab
                For I As Integer = 0 To Me.MezcladorColor.Colors.Length - 1
                    LN &= Me.MezcladorColor.Colors(I).R.ToString("X2", System.Globalization.CultureInfo.InvariantCulture) & "," & Me.MezcladorColor.Colors(I).G.ToString("X2", System.Globalization.CultureInfo.InvariantCulture) & "," & Me.MezcladorColor.Colors(I).B.ToString("X2", System.Globalization.CultureInfo.InvariantCulture) & ";"
                Next
                LN = Strings.Left(LN, LN.Length - 1)

                ' The text is encoded as UTF-8 bytes and written in one call.
                Bytes = New UTF8Encoding(True).GetBytes(LN)
                Writer.Write(Bytes, 0, Bytes.Length)
                Writer.Flush()
                Writer.Close()
            End Using
            'Actualizamos las listas de paleta de colores del usuario en el FRMArchivo.
            Me.CBPaletas.SelectedIndex = -1
            ' The selection is cleared before FRMArchivo.BuscarArchivosPaleta runs. Afterwards the
            ' quote-prefixed name is looked up and selected, which loads the saved palette back
            ' into the editor through CBPaletas_SelectedIndexChanged.
            FRMArchivo.BuscarArchivosPaleta()
            Me.CBPaletas.SelectedIndex = Me.CBPaletas.Items.IndexOf("""" & Me.TXTNombrePaleta.Text)
            Me.CBPaletas.Focus()

            'Comprobamos si las paletas editadas están en uso en alguno de los lienzos.
            For Each F As Form In Comun.MainFormInstance.MdiChildren
                'Sólo los lienzos
                If Comun.MainFormInstance.FRMEsLienzo(F) Then
                    'Sustituimos la paleta por la actual en caso de estar siendo utilizada como paleta principal
                    Dim FRM As FRMLienzo = DirectCast(F, FRMLienzo)
                    Dim NumTrampa() As Integer = {}
                    ' A canvas whose main palette is still the editor palette, with the same
                    ' length and equal stops, is switched to the saved name. -1 is recorded to
                    ' mark the main palette.
                    If FRM._Parametros.PaletaPrincipal.Nombre = Comun.Recursos.GetString("General_PaletaEditor", Comun.CIGuardar) AndAlso FRM._Parametros.PaletaPrincipal.Longitud = 2 ^ Me.HSBLongitud.Value AndAlso Colores.Equals(FRM._Parametros.PaletaPrincipal.MatrizEditor, Me.MezcladorColor) Then
                        SustituirPaletaPrincipal(FRM, """" & Me.TXTNombrePaleta.Text)
                        'Registramos que la paleta principal se ha modificado
                        ReDim Preserve NumTrampa(NumTrampa.Length)
                        NumTrampa(NumTrampa.Length - 1) = -1
                    End If
                    'Sustituimos la paleta por las trampas que la están utilizando.
                    For I As Integer = 0 To FRM._Parametros.TrampaOrbital.Trampas.Length - 1
                        ' Traps are checked the same way, and each replaced trap records its own
                        ' index.
                        If FRM._Parametros.TrampaOrbital.Trampas(I).Paleta.Nombre = Comun.Recursos.GetString("General_PaletaEditor", Comun.CIGuardar) AndAlso FRM._Parametros.TrampaOrbital.Trampas(I).Paleta.Longitud = 2 ^ Me.HSBLongitud.Value Then
                            If Colores.Equals(FRM._Parametros.TrampaOrbital.Trampas(I).Paleta.MatrizEditor, Me.MezcladorColor) Then
                                SustituirPaletaTrampa(FRM, """" & Me.TXTNombrePaleta.Text, I)
                                'Registramos que la trampa número [i] se ha modificado
                                ReDim Preserve NumTrampa(NumTrampa.Length)
                                NumTrampa(NumTrampa.Length - 1) = I
                            End If
                        End If
                    Next

                    'si se ha cambiado algo, actualizamos el historial para que se tengan en cuenta las paletas que 
                    'han cambiado de nombre.
                    If NumTrampa.Length > 0 Then

                        'creamos los parámetros
                        Dim Historial As HistorialCambiosJSON = FRM.DameHistorialActivo()
                        ' Takes the history object stored at the current undo position of the
                        ' canvas's active history.
                        Dim ObjetosHistorial As HistorialCambiosJSON.Objetos = Historial.ObjetosHistorial(Historial.PosicionDeshacer)

                        'Quitamos las paletas volátiles correspondientes a las paletas que se han modificado.
                        Dim PaletasVolatiles() As PaletaColor.Paleta = {}
                        For I As Integer = 0 To ObjetosHistorial.PaletasVolatiles.Length - 1
                            ' Volatile palettes whose Posicion is among the recorded numbers are
                            ' dropped. These are the same numbers passed as the last argument of
                            ' the Paleta constructor: -1 for the main palette, the trap index for
                            ' traps.
                            If Array.IndexOf(NumTrampa, ObjetosHistorial.PaletasVolatiles(I).Posicion) = -1 Then
                                'Creamos la nueva
                                ReDim Preserve PaletasVolatiles(PaletasVolatiles.Length)
                                PaletasVolatiles(PaletasVolatiles.Length - 1) = ObjetosHistorial.PaletasVolatiles(I)
                            End If
                        Next
                        ObjetosHistorial.PaletasVolatiles = PaletasVolatiles
                        'Actualizamos el último valor de los parámetros aplicados en el formulario actual
                        'ya que al modificar el nombre de la paleta se asigna a cero el objeto correspondiente
                        'de parámetros en el historial.
                        FRM.UltimosParametrosAplicadosJSON = FRMExportarParametros.DameParametrosJSON(Enumeraciones.TipoParametros.CONFIGURADOS, FRM, False, "", FRM._Parametros.Comentario, "")
                        ' The current parameters are serialised again and written, together with
                        ' the filtered objects, into the current history position.
                        FRM.DameHistorialActivo.ActualizarDatosPosicionActual(FRM.UltimosParametrosAplicadosJSON)
                        FRM.DameHistorialActivo.ActualizarObjetosPosicionActual(ObjetosHistorial)

                        'Si el lienzo es el activo, ponemos el foco en su botón asociado en la barra de iconos
                        'y actualizamos el historial.
                        If Equals(Comun.MainFormInstance.FRMActivo, FRM) Then
                            ' Only the active canvas reports its state through ComunicaEstado.
                            FRM.ComunicaEstado(False)
                        End If
                    End If
                End If
            Next
            'Reiniciamos el nombre del tema
            Me.TXTNombrePaleta.Clear()
        Catch ex As Exception When Err.Number <> 0
            ' Any exception during the write or the canvas update is shown as a message. The text
            ' box is left as it was, and the save button stays disabled.
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, Comun.Recursos.GetString("General_Atencion", Comun.CIRecursos))
        End Try

    End Sub

    ''' <summary>
    ''' Gives the canvas its own copy of the stops. The editor changes MezcladorColor's arrays in
    ''' place, and a shared copy would change the canvas palette with later edits.
    ''' </summary>
    Private Sub SustituirPaletaPrincipal(FRM As FRMLienzo, NombrePaleta As String)
        'Actualizamos la paleta Principal.
        Dim Mezclador As New Drawing2D.ColorBlend() With {.Colors = DirectCast(Me.MezcladorColor.Colors.Clone(), Color()), .Positions = DirectCast(Me.MezcladorColor.Positions.Clone(), Single())}

        ' The old offset is read before the palette is replaced, then clamped to the new length.
        ' For example, an offset of -300 with a new length of 256 becomes -256.
        Dim Desplazamiento As Integer = FRM._Parametros.PaletaPrincipal.Desplazamiento
        FRM._Parametros.PaletaPrincipal = New PaletaColor.Paleta(NombrePaleta, Me.ColoresMuestra, FRM._Parametros.PaletaPrincipal.Desplazamiento, Mezclador, -1)
        If Math.Abs(Desplazamiento) > FRM._Parametros.PaletaPrincipal.Longitud Then
            FRM._Parametros.PaletaPrincipal.Desplazamiento = If(Desplazamiento < 0, -FRM._Parametros.PaletaPrincipal.Longitud, +FRM._Parametros.PaletaPrincipal.Longitud)
        End If

    End Sub

    Private Sub SustituirPaletaTrampa(FRM As FRMLienzo, NombrePaleta As String, NumeroTrampa As Integer)
        'Actualizamos la paleta de la trampa.
        Dim Mezclador As New Drawing2D.ColorBlend() With {.Colors = DirectCast(Me.MezcladorColor.Colors.Clone(), Color()), .Positions = DirectCast(Me.MezcladorColor.Positions.Clone(), Single())}
        ' Trap palettes get a fresh copy of the stops and an offset of 0, whereas the main palette
        ' keeps its previous offset.
        FRM._Parametros.TrampaOrbital.Trampas(NumeroTrampa).Paleta = New PaletaColor.Paleta(NombrePaleta, Me.ColoresMuestra, 0, Mezclador, NumeroTrampa)

    End Sub

#End Region

#Region " VISTA PREVIA "

    ''' <summary>
    ''' Loads the active canvas's main palette into the editor when the box becomes Checked, and
    ''' unchecks the trap box so only one source is shown. TraspasandoEstado is saved and set so
    ''' that the resample caused by loading does not lower the box to Indeterminate, then restored,
    ''' which lets the handler nest inside ConfiguraFormulario.
    ''' </summary>
    Friend Sub CHKVerPaletaActualPrincipal_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKVerPaletaActualPrincipal.CheckStateChanged
        PonerBackColorChk(CHKVerPaletaActualPrincipal)
        Dim TS As Boolean = TraspasandoEstado
        TraspasandoEstado = True
        If Me.CHKVerPaletaActualPrincipal.CheckState = CheckState.Checked Then
            If Me.CHKVerPaletaActualTrampa.Checked Then
                Me.CHKVerPaletaActualTrampa.Checked = False
            End If
            'Cargamos la paleta actual del formulario actual.
            If Consultas.EsPaletaEditable(Comun.MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Nombre) Then
                ' An editable palette is loaded, and both combos are cleared so that no theme or
                ' saved palette appears selected.
                CargarPaleta(Comun.MainFormInstance.FRMActivo._Parametros.PaletaPrincipal, Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo)
                Me.CBTemas.SelectedIndex = -1
                Me.CBPaletas.SelectedIndex = -1
            Else
                ' A palette that cannot be edited selects theme 0. CBTemas_SelectedIndexChanged
                ' then unchecks this box, so checking it has no lasting effect for such a palette.
                If Not IsNothing(Comun.MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Nombre) Then
                    Me.CBTemas.SelectedIndex = 0
                End If
            End If
        End If
        TraspasandoEstado = TS
    End Sub

    ''' <summary>
    ''' Loads the palette of a chosen trap of the active canvas, or clears the trap choice when the
    ''' box is unchecked. Checking it unchecks the main box, and both combos are cleared after
    ''' loading, as for the main palette.
    ''' </summary>
    Private Sub CHKVerPaletaActualTrampa_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKVerPaletaActualTrampa.CheckStateChanged
        PonerBackColorChk(CHKVerPaletaActualTrampa)
        Dim TS As Boolean = TraspasandoEstado
        TraspasandoEstado = True
        If Me.CHKVerPaletaActualTrampa.CheckState = CheckState.Checked Then
            If Me.CHKVerPaletaActualPrincipal.Checked Then
                Me.CHKVerPaletaActualPrincipal.Checked = False
            End If
            ' The trap combo is enabled only when traps with editable palettes exist, and the
            ' first one is selected when nothing is selected.
            Me.CBNumerosDeTrampaVER.Enabled = (Me.NumerosDeTrampasPersonalizadas.Length > 0)
            If Me.CBNumerosDeTrampaVER.Items.Count > 0 And Me.CBNumerosDeTrampaVER.SelectedIndex = -1 Then
                Me.CBNumerosDeTrampaVER.SelectedIndex = 0
            End If
            If Not Me.CBNumerosDeTrampaVER.Enabled Then
                ' With the combo disabled, the first editable trap's palette is loaded.
                CargarPaleta(Comun.MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(Me.NumerosDeTrampasPersonalizadas(0)).Paleta, Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo)
            Else
                ' The combo text is the trap index, so it is parsed back to index
                ' TrampaOrbital.Trampas.
                CargarPaleta(Comun.MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(CInt(Me.CBNumerosDeTrampaVER.SelectedItem.ToString)).Paleta, Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo)
            End If
            Me.CBTemas.SelectedIndex = -1
            Me.CBPaletas.SelectedIndex = -1
        Else
            Me.CBNumerosDeTrampaVER.Enabled = False
            Me.CBNumerosDeTrampaVER.SelectedIndex = -1
        End If
        TraspasandoEstado = TS
    End Sub

    ''' <summary>
    ''' Loads a palette into the editor, choosing the source by name. Names starting with a double
    ''' quote are saved user files. The editor palette uses its stored stops. The banded, continuous
    ''' and default palettes, and any other name, use the built-in FFE stops with a sample length
    ''' chosen per case. The length is set after DibujaDegradado, so a changed scroll value
    ''' resamples at the new length.
    ''' </summary>
    Private Sub CargarPaleta(Paleta As PaletaColor.Paleta, Algoritmo As Enumeraciones.AlgoritmoFractal)

        ' The leading quote marks a user palette. It is removed to build the .F2CC path in the
        ' user palette folder.
        If Paleta.Nombre.StartsWith("""") Then
            If File.Exists(Rutas.CarpetaPaletasFF & "\" & Replace(Paleta.Nombre, """", "") & ".F2CC") Then
                Using Reader As StreamReader = (New FileInfo(Rutas.CarpetaPaletasFF & "\" & Replace(Paleta.Nombre, """", "") & ".F2CC").OpenText)
                    ' The sample length comes from the number of ";"-separated entries on the
                    ' first line. For example, 256 entries give UBound 255 and log2(256) = 8.
                    Dim Longitud As Integer = CInt(Math.Log(UBound(Split(Reader.ReadLine, ";")) + 1, 2))
                    Me.MezcladorColor = FRMArchivo.DameMezcladorDeArchivo_F2CC(Rutas.CarpetaPaletasFF & "\" & Replace(Paleta.Nombre, """", "") & ".F2CC")
                    ' When the file yields no stops, the editor and the scroll value are left
                    ' unchanged.
                    If Not IsNothing(Me.MezcladorColor) Then
                        DibujaDegradado(True)
                        Me.HSBLongitud.Value = Longitud
                    End If
                    Reader.Close()
                End Using
            Else
                'paleta no encontrada
                Me.CHKVerPaletaActualPrincipal.Checked = False
                ' A missing file unchecks both view boxes and leaves the editor as it was.
                Me.CHKVerPaletaActualTrampa.Checked = False
                Exit Sub
            End If
        Else
            ' The editor palette loads a copy of its stored stops, and its length gives the
            ' exponent. For example, a length of 64 gives a scroll value of 6.
            If Paleta.Nombre = Comun.Recursos.GetString("General_PaletaEditor", Comun.CIGuardar) AndAlso Not IsNothing(Paleta.MatrizEditor) Then
                'Cargamos la matriz del editor
                Me.MezcladorColor = New Drawing2D.ColorBlend() With {.Colors = DirectCast(Paleta.MatrizEditor.Colors.Clone(), Color()), .Positions = DirectCast(Paleta.MatrizEditor.Positions.Clone(), Single())}
                DibujaDegradado(True)
                Me.HSBLongitud.Value = Math.Log(Paleta.Longitud, 2)
            ElseIf Paleta.Nombre = Comun.Recursos.GetString("General_PaletaBandeada", Comun.CIGuardar) Then
                ' The banded palette uses the FFE stops sampled at 16 colours (scroll value 4).
                Me.MezcladorColor = New Drawing2D.ColorBlend() With {.Colors = DirectCast(PaletaColor.MezcladorPaletaFFE.Colors.Clone(), Color()), .Positions = DirectCast(PaletaColor.MezcladorPaletaFFE.Positions.Clone(), Single())}
                DibujaDegradado(True)
                Me.HSBLongitud.Value = Math.Log(16, 2)
            ElseIf Paleta.Nombre = Comun.Recursos.GetString("General_PaletaContinua", Comun.CIGuardar) Then
                ' The continuous palette uses the FFE stops sampled at 256 colours (scroll value
                ' 8).
                Me.MezcladorColor = New Drawing2D.ColorBlend() With {.Colors = DirectCast(PaletaColor.MezcladorPaletaFFE.Colors.Clone(), Color()), .Positions = DirectCast(PaletaColor.MezcladorPaletaFFE.Positions.Clone(), Single())}
                DibujaDegradado(True)
                Me.HSBLongitud.Value = Math.Log(256, 2)
            ElseIf Paleta.Nombre = Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIGuardar) Then
                Me.MezcladorColor = New Drawing2D.ColorBlend() With {.Colors = DirectCast(PaletaColor.MezcladorPaletaFFE.Colors.Clone(), Color()), .Positions = DirectCast(PaletaColor.MezcladorPaletaFFE.Positions.Clone(), Single())}
                DibujaDegradado(True)
                ' Select Case True takes the first case whose condition is true. AndAlso binds
                ' tighter than OrElse, so the first term is Julia mode and not Phoenix, and the
                ' last term is Mandelbox2D without integrated colouring. These families get 16
                ' colours.
                Select Case True
                    Case Consultas.EsModoJulia(Algoritmo) AndAlso Not Consultas.EsFamiliaPhoenix(Algoritmo) OrElse Consultas.EsFamiliaMagnet(Algoritmo) OrElse Consultas.EsFamiliaIRF(Algoritmo) OrElse Consultas.EsFamiliaFatou(Algoritmo) OrElse Consultas.EsFamiliaCollatz(Algoritmo) OrElse Consultas.EsFamiliaSpider(Algoritmo) OrElse Consultas.EsFamiliaManowar(Algoritmo) OrElse Consultas.EsFamiliaLambda(Algoritmo) OrElse Consultas.EsFamiliaMandelbox2D(Algoritmo) AndAlso Not Consultas.TieneColoracionIntegrada(Algoritmo)
                        Me.HSBLongitud.Value = Math.Log(16, 2)
                    Case Consultas.EsFamiliaMandelbrot(Algoritmo) OrElse Consultas.EsFamiliaPhoenix(Algoritmo) OrElse Consultas.EsFamiliaNova(Algoritmo) OrElse Consultas.EsFamiliaBurningShip(Algoritmo)
                        ' The local TraspasandoEstado shadows the shared flag, so the shared flag
                        ' is set through Comun for this assignment. That keeps
                        ' HSBLongitud_ValueChanged from marking a view box as edited while these
                        ' families are set to 256 colours.
                        Dim TraspasandoEstado As Boolean = Comun.TraspasandoEstado
                        Comun.TraspasandoEstado = True
                        Me.HSBLongitud.Value = Math.Log(256, 2)
                        Comun.TraspasandoEstado = TraspasandoEstado
                    Case Else
                        Me.HSBLongitud.Value = Math.Log(256, 2)
                End Select
            Else
                ' Any other name falls back to the FFE stops with 256 colours.
                Me.MezcladorColor = New Drawing2D.ColorBlend() With {.Colors = DirectCast(PaletaColor.MezcladorPaletaFFE.Colors.Clone(), Color()), .Positions = DirectCast(PaletaColor.MezcladorPaletaFFE.Positions.Clone(), Single())}
                DibujaDegradado(True)
                Me.HSBLongitud.Value = Math.Log(256, 2)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hovering a colour panel highlights its stop's mark without rebuilding the panels. Each of
    ''' the sixteen MouseEnter handlers passes its own panel index.
    ''' </summary>
    Private Sub PColor00_MouseEnter(sender As Object, e As EventArgs) Handles PColor00.MouseEnter
        DibujaMarcas(0, False)
    End Sub

    Private Sub PColor01_MouseEnter(sender As Object, e As EventArgs) Handles PColor01.MouseEnter
        DibujaMarcas(1, False)
    End Sub

    Private Sub PColor02_MouseEnter(sender As Object, e As EventArgs) Handles PColor02.MouseEnter
        DibujaMarcas(2, False)
    End Sub

    Private Sub PColor03_MouseEnter(sender As Object, e As EventArgs) Handles PColor03.MouseEnter
        DibujaMarcas(3, False)
    End Sub

    Private Sub PColor04_MouseEnter(sender As Object, e As EventArgs) Handles PColor04.MouseEnter
        DibujaMarcas(4, False)
    End Sub

    Private Sub PColor05_MouseEnter(sender As Object, e As EventArgs) Handles PColor05.MouseEnter
        DibujaMarcas(5, False)
    End Sub

    Private Sub PColor06_MouseEnter(sender As Object, e As EventArgs) Handles PColor06.MouseEnter
        DibujaMarcas(6, False)
    End Sub

    Private Sub PColor07_MouseEnter(sender As Object, e As EventArgs) Handles PColor07.MouseEnter
        DibujaMarcas(7, False)
    End Sub

    Private Sub PColor08_MouseEnter(sender As Object, e As EventArgs) Handles PColor08.MouseEnter
        DibujaMarcas(8, False)
    End Sub

    Private Sub PColor09_MouseEnter(sender As Object, e As EventArgs) Handles PColor09.MouseEnter
        DibujaMarcas(9, False)
    End Sub

    Private Sub PColor10_MouseEnter(sender As Object, e As EventArgs) Handles PColor10.MouseEnter
        DibujaMarcas(10, False)
    End Sub

    Private Sub PColor11_MouseEnter(sender As Object, e As EventArgs) Handles PColor11.MouseEnter
        DibujaMarcas(11, False)
    End Sub

    Private Sub PColor12_MouseEnter(sender As Object, e As EventArgs) Handles PColor12.MouseEnter
        DibujaMarcas(12, False)
    End Sub

    Private Sub PColor13_MouseEnter(sender As Object, e As EventArgs) Handles PColor13.MouseEnter
        DibujaMarcas(13, False)
    End Sub

    Private Sub PColor14_MouseEnter(sender As Object, e As EventArgs) Handles PColor14.MouseEnter
        DibujaMarcas(14, False)
    End Sub

    Private Sub PColor15_MouseEnter(sender As Object, e As EventArgs) Handles PColor15.MouseEnter
        DibujaMarcas(15, False)
    End Sub

    ''' <summary>
    ''' Leaving a panel redraws the marks without a highlight and rebuilds the panels. The other
    ''' fifteen MouseLeave handlers do the same.
    ''' </summary>
    Private Sub PColor00_MouseLeave(sender As Object, e As EventArgs) Handles PColor00.MouseLeave
        DibujaMarcas()
    End Sub

    Private Sub PColor01_MouseLeave(sender As Object, e As EventArgs) Handles PColor01.MouseLeave
        DibujaMarcas()
    End Sub

    Private Sub PColor02_MouseLeave(sender As Object, e As EventArgs) Handles PColor02.MouseLeave
        DibujaMarcas()
    End Sub

    Private Sub PColor03_MouseLeave(sender As Object, e As EventArgs) Handles PColor03.MouseLeave
        DibujaMarcas()
    End Sub

    Private Sub PColor04_MouseLeave(sender As Object, e As EventArgs) Handles PColor04.MouseLeave
        DibujaMarcas()
    End Sub

    Private Sub PColor05_MouseLeave(sender As Object, e As EventArgs) Handles PColor05.MouseLeave
        DibujaMarcas()
    End Sub

    Private Sub PColor06_MouseLeave(sender As Object, e As EventArgs) Handles PColor06.MouseLeave
        DibujaMarcas()
    End Sub

    Private Sub PColor07_MouseLeave(sender As Object, e As EventArgs) Handles PColor07.MouseLeave
        DibujaMarcas()
    End Sub

    Private Sub PColor08_MouseLeave(sender As Object, e As EventArgs) Handles PColor08.MouseLeave
        DibujaMarcas()
    End Sub

    Private Sub PColor09_MouseLeave(sender As Object, e As EventArgs) Handles PColor09.MouseLeave
        DibujaMarcas()
    End Sub

    Private Sub PColor10_MouseLeave(sender As Object, e As EventArgs) Handles PColor10.MouseLeave
        DibujaMarcas()
    End Sub

    Private Sub PColor11_MouseLeave(sender As Object, e As EventArgs) Handles PColor11.MouseLeave
        DibujaMarcas()
    End Sub

    Private Sub PColor12_MouseLeave(sender As Object, e As EventArgs) Handles PColor12.MouseLeave
        DibujaMarcas()
    End Sub

    Private Sub PColor13_MouseLeave(sender As Object, e As EventArgs) Handles PColor13.MouseLeave
        DibujaMarcas()
    End Sub

    Private Sub PColor14_MouseLeave(sender As Object, e As EventArgs) Handles PColor14.MouseLeave
        DibujaMarcas()
    End Sub

    Private Sub PColor15_MouseLeave(sender As Object, e As EventArgs) Handles PColor15.MouseLeave
        DibujaMarcas()
    End Sub

    ''' <summary>
    ''' Clicking a panel edits that stop's colour in place. DibujaDegradado(False) skips the marks
    ''' redraw because no position changed, and the panel is updated directly.
    ''' </summary>
    Private Sub PColor00_MouseClick(sender As Object, e As EventArgs) Handles PColor00.MouseClick
        Me.CDColor.Color = Me.PColor00.BackColor
        If Me.CDColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.MezcladorColor.Colors(0) = Me.CDColor.Color
            Me.PColor00.BackColor = Me.CDColor.Color
            DibujaDegradado(False)
        End If
    End Sub

    Private Sub PColor01_MouseClick(sender As Object, e As EventArgs) Handles PColor01.MouseClick
        Me.CDColor.Color = Me.PColor01.BackColor
        If Me.CDColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.MezcladorColor.Colors(1) = Me.CDColor.Color
            Me.PColor01.BackColor = Me.CDColor.Color
            DibujaDegradado(False)
        End If
    End Sub

    Private Sub PColor02_MouseClick(sender As Object, e As EventArgs) Handles PColor02.MouseClick
        Me.CDColor.Color = Me.PColor02.BackColor
        If Me.CDColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.MezcladorColor.Colors(2) = Me.CDColor.Color
            Me.PColor02.BackColor = Me.CDColor.Color
            DibujaDegradado(False)
        End If
    End Sub

    Private Sub PColor03_MouseClick(sender As Object, e As EventArgs) Handles PColor03.MouseClick
        Me.CDColor.Color = Me.PColor03.BackColor
        If Me.CDColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.MezcladorColor.Colors(3) = Me.CDColor.Color
            Me.PColor03.BackColor = Me.CDColor.Color
            DibujaDegradado(False)
        End If
    End Sub

    Private Sub PColor04_MouseClick(sender As Object, e As EventArgs) Handles PColor04.MouseClick
        Me.CDColor.Color = Me.PColor04.BackColor
        If Me.CDColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.MezcladorColor.Colors(4) = Me.CDColor.Color
            Me.PColor04.BackColor = Me.CDColor.Color
            DibujaDegradado(False)
        End If
    End Sub

    Private Sub PColor05_MouseClick(sender As Object, e As EventArgs) Handles PColor05.MouseClick
        Me.CDColor.Color = Me.PColor05.BackColor
        If Me.CDColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.MezcladorColor.Colors(5) = Me.CDColor.Color
            Me.PColor05.BackColor = Me.CDColor.Color
            DibujaDegradado(False)
        End If
    End Sub

    Private Sub PColor06_MouseClick(sender As Object, e As EventArgs) Handles PColor06.MouseClick
        Me.CDColor.Color = Me.PColor06.BackColor
        If Me.CDColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.MezcladorColor.Colors(6) = Me.CDColor.Color
            Me.PColor06.BackColor = Me.CDColor.Color
            DibujaDegradado(False)
        End If
    End Sub

    Private Sub PColor07_MouseClick(sender As Object, e As EventArgs) Handles PColor07.MouseClick
        Me.CDColor.Color = Me.PColor07.BackColor
        If Me.CDColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.MezcladorColor.Colors(7) = Me.CDColor.Color
            Me.PColor07.BackColor = Me.CDColor.Color
            DibujaDegradado(False)
        End If
    End Sub

    Private Sub PColor08_MouseClick(sender As Object, e As EventArgs) Handles PColor08.MouseClick
        Me.CDColor.Color = Me.PColor08.BackColor
        If Me.CDColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.MezcladorColor.Colors(8) = Me.CDColor.Color
            Me.PColor08.BackColor = Me.CDColor.Color
            DibujaDegradado(False)
        End If
    End Sub

    Private Sub PColor09_MouseClick(sender As Object, e As EventArgs) Handles PColor09.MouseClick
        Me.CDColor.Color = Me.PColor09.BackColor
        If Me.CDColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.MezcladorColor.Colors(9) = Me.CDColor.Color
            Me.PColor09.BackColor = Me.CDColor.Color
            DibujaDegradado(False)
        End If
    End Sub

    Private Sub PColor10_MouseClick(sender As Object, e As EventArgs) Handles PColor10.MouseClick
        Me.CDColor.Color = Me.PColor10.BackColor
        If Me.CDColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.MezcladorColor.Colors(10) = Me.CDColor.Color
            Me.PColor10.BackColor = Me.CDColor.Color
            DibujaDegradado(False)
        End If
    End Sub

    Private Sub PColor11_MouseClick(sender As Object, e As EventArgs) Handles PColor11.MouseClick
        Me.CDColor.Color = Me.PColor11.BackColor
        If Me.CDColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.MezcladorColor.Colors(11) = Me.CDColor.Color
            Me.PColor11.BackColor = Me.CDColor.Color
            DibujaDegradado(False)
        End If
    End Sub

    Private Sub PColor12_MouseClick(sender As Object, e As EventArgs) Handles PColor12.MouseClick
        Me.CDColor.Color = Me.PColor12.BackColor
        If Me.CDColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.MezcladorColor.Colors(12) = Me.CDColor.Color
            Me.PColor12.BackColor = Me.CDColor.Color
            DibujaDegradado(False)
        End If
    End Sub

    Private Sub PColor13_MouseClick(sender As Object, e As EventArgs) Handles PColor13.MouseClick
        Me.CDColor.Color = Me.PColor13.BackColor
        If Me.CDColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.MezcladorColor.Colors(13) = Me.CDColor.Color
            Me.PColor13.BackColor = Me.CDColor.Color
            DibujaDegradado(False)
        End If
    End Sub

    Private Sub PColor14_MouseClick(sender As Object, e As EventArgs) Handles PColor14.MouseClick
        Me.CDColor.Color = Me.PColor14.BackColor
        If Me.CDColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.MezcladorColor.Colors(14) = Me.CDColor.Color
            Me.PColor14.BackColor = Me.CDColor.Color
            DibujaDegradado(False)
        End If
    End Sub

    ''' <summary>
    ''' PColor15 is visible only when sixteen stops exist, so index 15 is valid whenever it can be
    ''' clicked.
    ''' </summary>
    Private Sub PColor15_MouseClick(sender As Object, e As EventArgs) Handles PColor15.MouseClick
        Me.CDColor.Color = Me.PColor15.BackColor
        If Me.CDColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.MezcladorColor.Colors(15) = Me.CDColor.Color
            Me.PColor15.BackColor = Me.CDColor.Color
            DibujaDegradado(False)
        End If
    End Sub

#End Region

#Region " PALETAS "

    ''' <summary>
    ''' Enter in the theme combo tries the palette on the canvas when BTNProbar is enabled.
    ''' </summary>
    Private Sub CBTemas_KeyDown(sender As Object, e As KeyEventArgs) Handles CBTemas.KeyDown
        If Not IsNothing(e) AndAlso e.KeyCode = Keys.Enter AndAlso Me.BTNProbar.Enabled Then
            BTNProbar_Click(sender, e)
        End If
        Me.CBTemas.Focus()
    End Sub

    ''' <summary>
    ''' Selecting a theme loads a copy of Temas at the same index, which relies on Temas and CBTemas
    ''' staying aligned. The copy keeps in-place edits from changing the stored theme. This handler
    ''' also runs for CBJuegosDeColores but always reads CBTemas.
    ''' </summary>
    Friend Sub CBTemas_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBTemas.SelectedIndexChanged, CBJuegosDeColores.SelectedIndexChanged
        If Me.CBTemas.SelectedIndex > -1 Then
            ' The view boxes and the saved-palette combo are cleared first, so the resample inside
            ' DibujaDegradado finds neither view box checked and leaves their state alone.
            Me.CHKVerPaletaActualPrincipal.Checked = False
            Me.CHKVerPaletaActualTrampa.Checked = False
            Me.CBPaletas.SelectedIndex = -1
            Me.MezcladorColor = New Drawing2D.ColorBlend() With {.Colors = DirectCast(Me.Temas(Me.CBTemas.SelectedIndex).Colors.Clone(), Color()), .Positions = DirectCast(Me.Temas(Me.CBTemas.SelectedIndex).Positions.Clone(), Single())}
            If Not IsNothing(Me.MezcladorColor) Then
                Me.CBPaletas.SelectedIndex = -1
                Me.CBTemas.Focus()
                DibujaDegradado(True)
            Else
                Me.CBTemas.SelectedIndex = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets Mezclador from a name. The four built-in theme names are matched against their resource
    ''' strings. Any other non-empty name is read as a .F2CS file from the user theme folder, and
    ''' the result is Nothing when that read fails. An empty name leaves a freshly created blend.
    ''' </summary>
    Private Sub InicializaTema(ByRef Mezclador As Drawing2D.ColorBlend, ByVal Nombre As String)
        Mezclador = New Drawing2D.ColorBlend()
        If Nombre = Comun.Recursos.GetString("General_PaletaFFE", Comun.CIGuardar) Then
            Mezclador.Positions = DirectCast(PaletaColor.MezcladorPaletaFFE.Positions.Clone(), Single())
            Mezclador.Colors = DirectCast(PaletaColor.MezcladorPaletaFFE.Colors.Clone(), Color())
        ElseIf Nombre = Comun.Recursos.GetString("FRMPaletas_Basica", Comun.CIGuardar) Then
            ' Basic theme: nine stops at eighths from 0 to 1, rounded by FormatNumber, running
            ' black, red, orange, yellow, green, blue, indigo, violet and back to black.
            Mezclador.Positions = {0, FormatNumber(0.125, 2), FormatNumber(0.25, 2), FormatNumber(0.375, 2), FormatNumber(0.5, 2), FormatNumber(0.625, 2), FormatNumber(0.75, 2), FormatNumber(0.875, 2), 1}
            Mezclador.Colors = {Color.Black, Color.FromArgb(255, 0, 0), Color.FromArgb(255, 127, 0), Color.FromArgb(255, 255, 0), Color.FromArgb(0, 255, 0), Color.FromArgb(0, 0, 255), Color.FromArgb(75, 0, 130), Color.FromArgb(143, 0, 255), Color.Black}
        ElseIf Nombre = Comun.Recursos.GetString("FRMPaletas_Negro", Comun.CIGuardar) Then
            ' Black and White are flat two-stop gradients at 0 and 1.
            Mezclador.Positions = {0, 1}
            Mezclador.Colors = {Color.Black, Color.Black}
        ElseIf Nombre = Comun.Recursos.GetString("FRMPaletas_Blanco", Comun.CIGuardar) Then
            Mezclador.Positions = {0, 1}
            Mezclador.Colors = {Color.White, Color.White}
        ElseIf Not String.IsNullOrEmpty(Nombre) Then
            Mezclador = DameTemaDeArchivo_F2CS(Rutas.CarpetaTemasFF & "\" & Nombre & ".F2CS")
        End If
    End Sub

    ''' <summary>
    ''' Reads the first line of a theme file into evenly spaced stops. Commas are removed and every
    ''' ";" becomes ";#" before splitting, so "#FF,00,00;00,FF,00" gives "#FF0000" and "#00FF00" for
    ''' ColorTranslator.FromHtml. The first entry receives no added "#" and is parsed as written.
    ''' </summary>
    Private Function DameTemaDeArchivo_F2CS(RutaArchivo As String) As Drawing2D.ColorBlend
        'El formato es el siguiente:
        'Posiciones de la 1 a la N separadas por ";"
        'Valores Bytes en hexadecimal en formato HTML  R1,G1,B1;R2;G2;B2....;RN,GN,BN. El símbolo de separación es ; 
        'No puede faltar ninguno de los 3 elementos
        Dim Mezclador As New Drawing2D.ColorBlend
        Try
            Using FS As StreamReader = (New FileInfo(RutaArchivo)).OpenText()
                Dim tc() As String = Split(Replace(Replace(FS.ReadLine(), ",", ""), ";", ";#"), ";")
                ' Fewer than two entries returns Nothing, because stops are needed at both 0 and
                ' 1.
                If UBound(tc) < 1 Then Return Nothing
                ReDim Mezclador.Colors(UBound(tc) + 1 - 1)
                ReDim Mezclador.Positions(UBound(tc) + 1 - 1)
                ' Spacing is 1 / (N - 1). For example, five colours sit at 0, 0.25, 0.5, 0.75 and
                ' 1.
                Dim IncrementoValores As Double = 1 / (UBound(tc) + 1 - 1)
                ' The counter is a Byte, so a line with more than 256 entries overflows. The catch
                ' below then returns Nothing.
                For I As Byte = 0 To UBound(tc)
                    Mezclador.Colors(I) = ColorTranslator.FromHtml(tc(I))
                    Mezclador.Positions(I) = I * IncrementoValores
                Next
                FS.Close()
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
        Return Mezclador
    End Function

    ''' <summary>
    ''' Names are limited to 64 characters. The caret position is restored because replacing Text
    ''' moves it.
    ''' </summary>
    Private Sub TXTNombrePaleta_TextChanged(sender As Object, e As EventArgs) Handles TXTNombrePaleta.TextChanged
        If Me.TXTNombrePaleta.Text.Length > 64 Then
            Dim SelStart As Integer = Me.TXTNombrePaleta.SelectionStart
            Me.TXTNombrePaleta.Text = Strings.Left(Me.TXTNombrePaleta.Text, 64)
            Me.TXTNombrePaleta.SelectionStart = SelStart
        End If
        ' Outside programmatic updates, the save button is enabled only for non-empty text that
        ' differs from the placeholder (compared in upper case). Otherwise the text is shown in
        ' grey.
        If Not TraspasandoEstado Then
            If UCase(Me.TXTNombrePaleta.Text) <> UCase(Comun.Recursos.GetString("General_Nombre", Comun.CIRecursos)) And Me.TXTNombrePaleta.Text <> "" Then
                Me.TXTNombrePaleta.ForeColor = Color.Black
                Me.BTNGuardar.Enabled = True
            ElseIf UCase(Me.TXTNombrePaleta.Text) = UCase(Comun.Recursos.GetString("General_Nombre", Comun.CIRecursos)) Or Me.TXTNombrePaleta.Text = "" Then
                Me.TXTNombrePaleta.ForeColor = Color.FromArgb(128, 128, 128)
                Me.BTNGuardar.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' The placeholder text is removed when focus leaves, so it is never left in the box as a name.
    ''' </summary>
    Private Sub TXTNombrePaleta_LostFocus(sender As Object, e As EventArgs) Handles TXTNombrePaleta.LostFocus
        If UCase(Me.TXTNombrePaleta.Text) = UCase(Comun.Recursos.GetString("General_Nombre", Comun.CIRecursos)) Then
            Me.TXTNombrePaleta.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Enter saves when allowed. Characters not valid in a path are swallowed as they are typed;
    ''' pasted text is cleaned by BTNGuardar_Click instead.
    ''' </summary>
    Private Sub TXTNombrePaleta_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTNombrePaleta.KeyPress
        If e.KeyChar = Chr(Keys.Enter) And Me.BTNGuardar.Enabled Then
            BTNGuardar_Click(sender, e)
        End If
        For Each CharOff As Char In CaracteresNoValidosRuta
            If e.KeyChar = CharOff Then
                e.Handled = True
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' The placeholder text is removed when the box gains focus, so typing starts empty.
    ''' </summary>
    Private Sub TXTNombrePaleta_GotFocus(sender As Object, e As EventArgs) Handles TXTNombrePaleta.GotFocus
        If UCase(Me.TXTNombrePaleta.Text) = UCase(Comun.Recursos.GetString("General_Nombre", Comun.CIRecursos)) Then
            Me.TXTNombrePaleta.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Selections made before the window handle exists are ignored. Later ones reuse the key
    ''' handler with no key to load the palette.
    ''' </summary>
    Private Sub CBPaletas_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBPaletas.SelectedIndexChanged
        If IsHandleCreated Then
            CBPaletas_KeyDown(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Loads the selected saved palette by name. The algorithm is NINGUNO because a quote-prefixed
    ''' name takes the file path in CargarPaleta, which gets its length from the file. Enter also
    ''' tries the palette when BTNProbar is enabled.
    ''' </summary>
    Private Sub CBPaletas_KeyDown(sender As Object, e As KeyEventArgs) Handles CBPaletas.KeyDown
        If Me.CBPaletas.SelectedIndex > -1 Then
            Me.CHKVerPaletaActualPrincipal.Checked = False
            Me.CHKVerPaletaActualTrampa.Checked = False
            CargarPaleta(New PaletaColor.Paleta() With {.Nombre = Me.CBPaletas.SelectedItem.ToString}, Enumeraciones.AlgoritmoFractal.NINGUNO)
            Me.CBTemas.SelectedIndex = -1
        End If
        If Not IsNothing(e) AndAlso e.KeyCode = Keys.Enter AndAlso Me.BTNProbar.Enabled Then
            BTNProbar_Click(sender, e)
        End If
        Me.CBPaletas.Focus()
    End Sub

    ''' <summary>
    ''' Opening the list with nothing selected selects the first entry, which loads it into the
    ''' editor.
    ''' </summary>
    Private Sub CBPaletas_DropDown(sender As Object, e As EventArgs) Handles CBPaletas.DropDown
        If Me.CBPaletas.SelectedIndex = -1 Then
            Me.CBPaletas.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Owner-draws each theme entry as a 12 px thumbnail on a white backing, followed by the image
    ''' key as text, offset by 12 + 2 px.
    ''' </summary>
    Private Sub CBTemas_DrawItem(sender As Object, e As DrawItemEventArgs) Handles CBTemas.DrawItem
        Dim Offset As Byte = 2
        Dim Miniatura As Byte = 12
        e.DrawBackground()
        ' Only indices that have a thumbnail are drawn; any other index gets just the background.
        If e.Index >= 0 And e.Index < Me.ILMiniaturasTemas.Images.Count Then
            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            e.Graphics.FillRectangle(Brushes.White, New Rectangle(New Point(e.Bounds.Left - 1, e.Bounds.Top - 1), New Size(Miniatura + Offset + 1, CBTemas.ItemHeight + 1)))
            Dim I As Image = New Bitmap(ILMiniaturasTemas.Images(e.Index), New Size(Miniatura, Miniatura))
            e.Graphics.DrawImage(I, New PointF(e.Bounds.Left, e.Bounds.Top))
            e.Graphics.DrawString(ILMiniaturasTemas.Images.Keys(e.Index), e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + Miniatura + Offset, e.Bounds.Top))
        End If
    End Sub

    ''' <summary>
    ''' Widens the drop-down to the longest theme name plus the thumbnail, the gap, and a scroll bar
    ''' when needed. It never becomes narrower than the combo.
    ''' </summary>
    Private Sub CBTemas_DropDown(sender As Object, e As EventArgs) Handles CBTemas.DropDown
        Dim Offset As Byte = 2
        Dim Miniatura As Byte = 12

        'Calculamos el ancho automático del cuadro de la lista desplegable
        Dim g As Graphics = Me.CBTemas.CreateGraphics()
        Dim NewWidth As Integer
        Dim font As Font = Me.CBTemas.Font
        ' A scroll bar is counted only when there are more items than MaxDropDownItems.
        Dim vertScrollBarWidth As Integer = If(Me.CBTemas.Items.Count > Me.CBTemas.MaxDropDownItems, SystemInformation.VerticalScrollBarWidth, 0)
        NewWidth = Me.CBTemas.Width
        For Each s As String In Me.CBTemas.Items
            NewWidth = Math.Max(CInt(g.MeasureString(s, font).Width) + vertScrollBarWidth + Miniatura + Offset, NewWidth)
        Next
        g.Dispose()
        Me.CBTemas.DropDownWidth = NewWidth

    End Sub

    ''' <summary>
    ''' Draws saved palettes from FRMArchivo's thumbnail list, which must be index-aligned with this
    ''' combo. The drop-down width is recomputed on every item draw, using the same rule as
    ''' CBTemas_DropDown.
    ''' </summary>
    Private Sub CBPaletas_DrawItem(sender As Object, e As DrawItemEventArgs) Handles CBPaletas.DrawItem
        Dim Offset As Byte = 2
        Dim Miniatura As Byte = 12
        e.DrawBackground()
        If e.Index >= 0 And e.Index < FRMArchivo.ILMiniaturasPaletasPersonalizadas.Images.Count Then
            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            e.Graphics.FillRectangle(Brushes.White, New Rectangle(New Point(e.Bounds.Left - 1, e.Bounds.Top - 1), New Size(Miniatura + Offset + 1, CBPaletas.ItemHeight + 1)))
            Dim ImagenPaleta As Image = New Bitmap(FRMArchivo.ILMiniaturasPaletasPersonalizadas.Images(e.Index), New Size(Miniatura, Miniatura))
            e.Graphics.DrawImage(ImagenPaleta, New PointF(e.Bounds.Left, e.Bounds.Top))
            e.Graphics.DrawString(FRMArchivo.ILMiniaturasPaletasPersonalizadas.Images.Keys(e.Index), e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + Miniatura + Offset, e.Bounds.Top))

            'Calculamos el ancho automático del cuadro de la lista desplegable
            Dim VertScrollBarWidth As Integer = If(Me.CBPaletas.Items.Count > Me.CBPaletas.MaxDropDownItems, SystemInformation.VerticalScrollBarWidth, 0)
            Dim NewWidth As Integer = Me.CBPaletas.Width
            For Each s As String In Me.CBPaletas.Items
                NewWidth = Math.Max(CInt(e.Graphics.MeasureString(s, e.Font).Width) + VertScrollBarWidth + Miniatura + Offset, NewWidth)
            Next
            Me.CBPaletas.DropDownWidth = NewWidth
        End If
    End Sub

#End Region

#Region " TRAMPAS "

    ''' <summary>
    ''' Enables and fills the view and try controls for the active canvas. For the ACTUALIZADO,
    ''' CALCULANDO and PROCESANDO modes with an available canvas, it reloads the main view and
    ''' rebuilds both trap lists, restoring their previous selections by text. Otherwise it disables
    ''' everything. TraspasandoEstado is held True throughout, so the loads it triggers do not mark
    ''' the view boxes as edited.
    ''' </summary>
    Friend Sub ConfiguraFormulario(ByVal Modo As Enumeraciones.ModoConfiguracionFormularios)

        Dim TS As Boolean = TraspasandoEstado
        TraspasandoEstado = True

        'Corrección de opciones desabilitadas en el caso de tener el foco
        'Opción de deshacer trampas si está deshabilitada o está seleccionada la opción de preservar.
        If Me.CHKVerPaletaActualPrincipal.CheckState = CheckState.Indeterminate Then
            ' A view box left Indeterminate by an edit is set back to Checked, which reloads the
            ' canvas palette and discards the unapplied edit from the view.
            Me.CHKVerPaletaActualPrincipal.CheckState = CheckState.Checked
        ElseIf Me.CHKVerPaletaActualTrampa.CheckState = CheckState.Indeterminate Then
            Me.CHKVerPaletaActualTrampa.CheckState = CheckState.Checked
        End If

        Select Case Modo
            Case Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO, Enumeraciones.ModoConfiguracionFormularios.CALCULANDO, Enumeraciones.ModoConfiguracionFormularios.PROCESANDO
                If Comun.MainFormInstance.FRMLienzoDisponible(Comun.MainFormInstance.FRMActivo) Then
                    ' Runs the main view handler first, so an already checked main box shows the
                    ' canvas's current main palette.
                    CHKVerPaletaActualPrincipal_CheckStateChanged(Nothing, Nothing)
                    'Configuramos las trampas.
                    Dim Algoritmo As Enumeraciones.AlgoritmoFractal = Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo
                    ' The previous trap selections are kept as text, because both lists are
                    ' cleared and rebuilt below.
                    Dim NumeroTrampaVerSeleccionada As String = If(Me.CBNumerosDeTrampaVER.SelectedIndex > -1, Me.CBNumerosDeTrampaVER.SelectedItem.ToString, Nothing)
                    Dim NumeroTrampaProbarSeleccionada As String = If(Me.CBNumerosDeTrampaPROBAR.SelectedIndex > -1, Me.CBNumerosDeTrampaPROBAR.SelectedItem.ToString, Nothing)
                    Me.CBNumerosDeTrampaVER.Items.Clear()
                    Me.CBNumerosDeTrampaPROBAR.Items.Clear()
                    Me.NumerosDeTrampasPersonalizadas = {}
                    Me.NumeroDeTrampas = 0
                    ' Palettes cannot be tried on algorithms with integrated colouring or special
                    ' algorithms. In that case the else branch disables every control.
                    If Not Consultas.TieneColoracionIntegrada(Algoritmo) AndAlso Not Consultas.EsAlgoritmoEspecial(Algoritmo) Then
                        'Permitimos probar la paleta en caso de no ser la activa
                        Me.CHKProbarComoPaletaPrincipal.Enabled = True
                        'Sólo permitimos visualizar la paleta en el caso de que sea editable.
                        Me.CHKVerPaletaActualPrincipal.Enabled = Consultas.EsPaletaEditable(Comun.MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Nombre)
                        If Not Me.CHKVerPaletaActualPrincipal.Enabled Then
                            Me.CHKVerPaletaActualPrincipal.Checked = False
                        End If
                        PonerBackColorChk(CHKVerPaletaActualPrincipal)

                        If Comun.MainFormInstance.FRMActivo._Parametros.TrampaOrbital.TipoDeTrampa <> Enumeraciones.TipoTrampa.SIN_TRAMPA Then
                            'Hay trampas activadas.
                            For I As Integer = 0 To Comun.MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas.Length - 1
                                ' PATRON traps are left out of both lists. The others are counted
                                ' and offered for trying.
                                If Comun.MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(I).Tipo <> Enumeraciones.AlgoritmoTrampaOrbital.PATRON Then
                                    NumeroDeTrampas += 1
                                    'Este algoritmo genera paletas
                                    Me.CBNumerosDeTrampaPROBAR.Items.Add(I.ToString)
                                End If

                                'Introducimos las trampas personalizadas.
                                If Comun.MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(I).Tipo <> Enumeraciones.AlgoritmoTrampaOrbital.PATRON Then
                                    ' Only traps whose palette is editable are offered for
                                    ' viewing.
                                    If Consultas.EsPaletaEditable(Comun.MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(I).Paleta.Nombre) Then
                                        ReDim Preserve Me.NumerosDeTrampasPersonalizadas(Me.NumerosDeTrampasPersonalizadas.Length)
                                        Me.NumerosDeTrampasPersonalizadas(Me.NumerosDeTrampasPersonalizadas.Length - 1) = I
                                        Me.CBNumerosDeTrampaVER.Items.Add(I.ToString)
                                    End If
                                End If
                            Next
                            Me.CHKVerPaletaActualTrampa.Enabled = (Me.CBNumerosDeTrampaVER.Items.Count > 0)
                            If Not Me.CHKVerPaletaActualTrampa.Enabled Then
                                Me.CHKVerPaletaActualTrampa.Checked = False
                            End If
                            PonerBackColorChk(CHKVerPaletaActualTrampa)
                        Else
                            Me.CHKVerPaletaActualTrampa.Enabled = False
                            Me.CHKVerPaletaActualTrampa.Checked = False
                            Me.CHKVerPaletaActualTrampa.BackColor = Color.Transparent
                        End If
                    Else
                        Me.CHKProbarComoPaletaPrincipal.Enabled = False
                        Me.CHKProbarComoPaletaPrincipal.Checked = False
                        Me.CHKProbarComoPaletaDeTrampa.Enabled = False
                        Me.CHKProbarComoPaletaDeTrampa.Checked = False
                        Me.CBNumerosDeTrampaPROBAR.Enabled = False
                        Me.CHKVerPaletaActualPrincipal.Enabled = False
                        Me.CHKVerPaletaActualPrincipal.Checked = False
                        Me.CHKVerPaletaActualPrincipal.BackColor = Color.Transparent
                        Me.CHKVerPaletaActualTrampa.Enabled = False
                        Me.CHKVerPaletaActualTrampa.Checked = False
                        Me.CHKVerPaletaActualTrampa.BackColor = Color.Transparent
                        Me.CBNumerosDeTrampaVER.Enabled = False
                    End If
                    ' The view combo is usable only when editable traps exist and the trap view
                    ' box is checked.
                    Me.CBNumerosDeTrampaVER.Enabled = (Me.NumerosDeTrampasPersonalizadas.Length > 0) And Me.CHKVerPaletaActualTrampa.Checked
                    If Me.CBNumerosDeTrampaVER.Items.Count > 0 Then
                        If NumeroTrampaVerSeleccionada <> "" Then
                            Me.CBNumerosDeTrampaVER.SelectedItem = NumeroTrampaVerSeleccionada
                        End If
                        If Me.CBNumerosDeTrampaVER.SelectedIndex = -1 Then
                            Me.CBNumerosDeTrampaVER.SelectedIndex = 0
                        End If
                    End If
                    ' A checked trap box reloads the selected trap's palette into the editor.
                    If Me.CHKVerPaletaActualTrampa.Checked Then
                        CHKVerPaletaActualTrampa_CheckStateChanged(Nothing, Nothing)
                    End If

                    ' Trying is allowed except while calculating, while the canvas is processing,
                    ' or for integrated-colouring or special algorithms.
                    Me.BTNProbar.Enabled = Modo <> Enumeraciones.ModoConfiguracionFormularios.CALCULANDO AndAlso Not Consultas.TieneColoracionIntegrada(Algoritmo) AndAlso Not Comun.MainFormInstance.FRMLienzoProcesandose AndAlso Not Consultas.EsAlgoritmoEspecial(Algoritmo)
                    Me.CHKProbarComoPaletaDeTrampa.Enabled = Me.BTNProbar.Enabled AndAlso Me.NumeroDeTrampas > 0
                    ' AndAlso binds tighter than OrElse. The main try box stays checked if it was
                    ' checked; otherwise it becomes checked when trying is allowed and the trap
                    ' box is unchecked or checked but disabled. Unless trying is disabled, at
                    ' least one try target is then checked.
                    Me.CHKProbarComoPaletaPrincipal.Checked = Me.BTNProbar.Enabled AndAlso (Not Me.CHKProbarComoPaletaPrincipal.Checked AndAlso (Not Me.CHKProbarComoPaletaDeTrampa.Checked OrElse (Me.CHKProbarComoPaletaDeTrampa.Checked And Not Me.CHKProbarComoPaletaDeTrampa.Enabled))) OrElse Me.CHKProbarComoPaletaPrincipal.Checked
                    ' The main try box can be toggled only when the trap alternative is available,
                    ' so it cannot be unchecked with nothing to switch to.
                    Me.CHKProbarComoPaletaPrincipal.Enabled = Me.CHKProbarComoPaletaDeTrampa.Enabled
                    Me.CBNumerosDeTrampaPROBAR.Enabled = ((Me.NumeroDeTrampas > 0) AndAlso (Me.CHKProbarComoPaletaDeTrampa.Checked)) And Me.BTNProbar.Enabled
                    If Me.CBNumerosDeTrampaPROBAR.Items.Count > 0 Then
                        If NumeroTrampaProbarSeleccionada <> "" Then
                            Me.CBNumerosDeTrampaPROBAR.SelectedItem = NumeroTrampaProbarSeleccionada
                        End If
                        If Me.CBNumerosDeTrampaPROBAR.SelectedIndex = -1 And Me.CHKProbarComoPaletaDeTrampa.Checked Then
                            Me.CBNumerosDeTrampaPROBAR.SelectedIndex = 0
                        End If
                    End If
                Else
                    ' With no available canvas, the method calls itself in DESHABILITADO mode. The
                    ' inner call saves and restores True, and the outer call restores the original
                    ' flag.
                    ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO)
                End If

            ' Disables every control that acts on a canvas and empties the list of traps to try.
            Case Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO
                Me.CHKVerPaletaActualPrincipal.Enabled = False
                Me.CHKVerPaletaActualPrincipal.Checked = False
                Me.CHKVerPaletaActualPrincipal.BackColor = Color.Transparent
                Me.CHKVerPaletaActualTrampa.Enabled = False
                Me.CHKVerPaletaActualTrampa.Checked = False
                Me.CHKVerPaletaActualTrampa.BackColor = Color.Transparent
                Me.CBNumerosDeTrampaVER.Enabled = False
                Me.BTNProbar.Enabled = False
                Me.CHKProbarComoPaletaPrincipal.Checked = False
                Me.CHKProbarComoPaletaPrincipal.Enabled = False
                Me.CHKProbarComoPaletaDeTrampa.Checked = False
                Me.CHKProbarComoPaletaDeTrampa.Enabled = False
                Me.CBNumerosDeTrampaPROBAR.Items.Clear()
                Me.CBNumerosDeTrampaPROBAR.Enabled = False
                ' The editor keeps showing something by selecting theme 0 when no theme is
                ' selected.
                If Me.CBTemas.SelectedIndex = -1 Then
                    Me.CBTemas.SelectedIndex = 0
                End If
        End Select
        TraspasandoEstado = TS
    End Sub

    ''' <summary>
    ''' Incremental search for the theme combo. Handled suppresses the default single-letter jump, a
    ''' space is ignored, and each key restarts the timer. The first item whose text starts with the
    ''' accumulated characters is selected, using ComboBox.FindString.
    ''' </summary>
    Private Sub CBJuegosDeColores_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CBTemas.KeyPress, CBJuegosDeColores.KeyPress
        e.Handled = True
        If e.KeyChar = " " Then
            Exit Sub
        End If
        TemporizadorBusqueda.Stop()
        TextoTecleado &= e.KeyChar
        'veamos si el texto buscado existe en el ComboBox
        If CBTemas.FindString(TextoTecleado) <> -1 Then
            CBTemas.SelectedIndex = CBTemas.FindString(TextoTecleado)
        End If
        TemporizadorBusqueda.Start()
    End Sub

    ''' <summary>
    ''' Clears the search buffer after a pause in typing, so the next key starts a new search.
    ''' </summary>
    Private Sub TemporizadorBusqueda_Tick(sender As Object, e As EventArgs) Handles TemporizadorBusqueda.Tick
        TextoTecleado = ""
        TemporizadorBusqueda.Stop()
    End Sub

    ''' <summary>
    ''' Changing the trap to view reloads that trap's palette.
    ''' </summary>
    Private Sub CBNumerosDeTrampaVER_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBNumerosDeTrampaVER.SelectedIndexChanged
        CHKVerPaletaActualTrampa_CheckStateChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Applies the editor palette to the active canvas, as its main palette or as the palette of
    ''' the trap chosen for trying, and redraws only when it differs from the current one. The stops
    ''' are cloned so that later edits do not change the applied palette.
    ''' </summary>
    Private Sub BTNProbar_Click(sender As Object, e As EventArgs) Handles BTNProbar.Click
        Dim Mezclador As New Drawing2D.ColorBlend() With {.Colors = DirectCast(Me.MezcladorColor.Colors.Clone(), Color()), .Positions = DirectCast(Me.MezcladorColor.Positions.Clone(), Single())}
        If Me.CHKProbarComoPaletaPrincipal.Checked Then
            Dim Desplazamiento As Integer = Comun.MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Desplazamiento
            Dim PaletaPrincipal As New PaletaColor.Paleta(Comun.Recursos.GetString("General_PaletaEditor", Comun.CIGuardar), Me.ColoresMuestra, Desplazamiento, Mezclador, -1)
            ' Equal palettes skip the assignment and the redraw.
            If Not PaletaColor.Equals(PaletaPrincipal, Comun.MainFormInstance.FRMActivo._Parametros.PaletaPrincipal) Then
                Dim LongitudAnterior As Integer = Comun.MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Longitud
                Comun.MainFormInstance.FRMActivo._Parametros.PaletaPrincipal = PaletaPrincipal
                'Actualizamos el desplazamiento.
                If Math.Abs(Desplazamiento) > Comun.MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Longitud Then
                    ' The offset is clamped to the new length. For example, 300 with a new length
                    ' of 16 becomes 16.
                    Comun.MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Desplazamiento = If(Desplazamiento < 0, -Comun.MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Longitud, +Comun.MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Longitud)
                End If

                'Hay que reinicializar en el caso de que el módo estéctico sea de distancia.
                If Comun.MainFormInstance.FRMActivo._Parametros.Coloracion = Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMA OrElse Comun.MainFormInstance.FRMActivo._Parametros.Coloracion = Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMULA Then
                    ' For the DISTANCIA_FORMA and DISTANCIA_FORMULA colourings, the distance shape
                    ' is reinitialised only when the palette length changed.
                    If LongitudAnterior <> Comun.MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Longitud Then
                        Comun.MainFormInstance.FRMActivo._Parametros.InicializaFormaDistancia()
                    End If
                End If

                'Redibujamos el fractal con la nueva paleta
                Comun.MainFormInstance.FRMActivo.DibujaFractal(False, True, True, False)
            End If

        ElseIf Me.CHKProbarComoPaletaDeTrampa.Checked Then
            ' The trap index is the combo text, parsed again at each use below.
            Dim Desplazamiento As Integer = Comun.MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(CInt(Me.CBNumerosDeTrampaPROBAR.SelectedItem)).Paleta.Desplazamiento
            Dim PaletaTrampa As New PaletaColor.Paleta(Comun.Recursos.GetString("General_PaletaEditor", Comun.CIGuardar), Me.ColoresMuestra, Desplazamiento, Mezclador, CInt(Me.CBNumerosDeTrampaPROBAR.SelectedItem))
            If Not PaletaColor.Equals(PaletaTrampa, Comun.MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(CInt(Me.CBNumerosDeTrampaPROBAR.SelectedItem)).Paleta) Then
                Dim LongitudAnterior As Integer = Comun.MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(CInt(Me.CBNumerosDeTrampaPROBAR.SelectedItem)).Paleta.Longitud
                Comun.MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(CInt(Me.CBNumerosDeTrampaPROBAR.SelectedItem)).Paleta = PaletaTrampa
                'Actualizamos el desplazamiento.
                If Math.Abs(Desplazamiento) > Comun.MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(CInt(Me.CBNumerosDeTrampaPROBAR.SelectedItem)).Paleta.Longitud Then
                    ' The stored trap palette is read back, its offset is changed, and it is
                    ' assigned back to the trap.
                    PaletaTrampa = Comun.MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(CInt(Me.CBNumerosDeTrampaPROBAR.SelectedItem)).Paleta
                    PaletaTrampa.Desplazamiento = If(Desplazamiento < 0, -Comun.MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(CInt(Me.CBNumerosDeTrampaPROBAR.SelectedItem)).Paleta.Longitud, +Comun.MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(CInt(Me.CBNumerosDeTrampaPROBAR.SelectedItem)).Paleta.Longitud)
                    Comun.MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(CInt(Me.CBNumerosDeTrampaPROBAR.SelectedItem)).Paleta = PaletaTrampa
                End If

                ' The trap's colour distribution is reinitialised only when the palette length
                ' changed.
                If LongitudAnterior <> Comun.MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(CInt(Me.CBNumerosDeTrampaPROBAR.SelectedItem)).Paleta.Longitud Then
                    'Hay que reinicializar en el caso de que el módo estéctico sea de trampa de Orbita y se cambie el número de elementos de la paleta.
                    Comun.MainFormInstance.FRMActivo._Parametros.TrampaOrbital.InicializaRepartosColor()
                End If

                'Redibujamos el fractal con la nueva paleta
                Comun.MainFormInstance.FRMActivo.DibujaFractal(False, True, True, False)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Keeps exactly one try target checked. Checking main unchecks trap. Unchecking main checks
    ''' trap when it is enabled; otherwise main is re-checked while trying is allowed.
    ''' </summary>
    Private Sub CHKProbarComoPaletaPrincipal_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKProbarComoPaletaPrincipal.CheckStateChanged
        If Me.CHKProbarComoPaletaPrincipal.Checked Then
            If Me.CHKProbarComoPaletaDeTrampa.Checked Then
                Me.CHKProbarComoPaletaDeTrampa.Checked = False
            End If
        Else
            If Me.CHKProbarComoPaletaDeTrampa.Enabled Then
                Me.CHKProbarComoPaletaDeTrampa.Checked = True
            Else
                If Me.BTNProbar.Enabled Then
                    Me.CHKProbarComoPaletaPrincipal.Checked = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unchecking the trap target checks main, and clears and disables the trap index combo.
    ''' Checking it unchecks main, enables the combo when traps exist, and selects the first index
    ''' if none is selected.
    ''' </summary>
    Private Sub CHKProbarComoPaletaDeTrampa_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKProbarComoPaletaDeTrampa.CheckStateChanged
        If Me.CHKProbarComoPaletaDeTrampa.Checked Then
            If Me.CHKProbarComoPaletaPrincipal.Checked Then
                Me.CHKProbarComoPaletaPrincipal.Checked = False
            End If
            Me.CBNumerosDeTrampaPROBAR.Enabled = (Me.NumeroDeTrampas > 0)
            If Me.CBNumerosDeTrampaPROBAR.Items.Count > 0 And Me.CBNumerosDeTrampaPROBAR.SelectedIndex = -1 Then
                Me.CBNumerosDeTrampaPROBAR.SelectedIndex = 0
            End If
        Else
            If Not Me.CHKProbarComoPaletaPrincipal.Checked Then
                Me.CHKProbarComoPaletaPrincipal.Checked = True
            End If
            Me.CBNumerosDeTrampaPROBAR.Enabled = False
            Me.CBNumerosDeTrampaPROBAR.SelectedIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' Incremental search for saved palettes, the same as for themes. The items are stored with a
    ''' leading double quote, so the quote is prepended before matching.
    ''' </summary>
    Private Sub CBPaletas_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CBPaletas.KeyPress
        e.Handled = True
        If e.KeyChar = " " Then
            Exit Sub
        End If
        TemporizadorBusqueda.Stop()
        TextoTecleado &= e.KeyChar
        'veamos si el texto buscado existe en el ComboBox
        Dim CarácterInicio As String = """"
        If CBPaletas.FindString(CarácterInicio & TextoTecleado) <> -1 Then
            CBPaletas.SelectedIndex = CBPaletas.FindString(CarácterInicio & TextoTecleado)
        End If
        TemporizadorBusqueda.Start()
    End Sub

#End Region

#Region " TEMAS "

    ''' <summary>
    ''' A double-click on the preview opens the selector dialog in theme mode, with a wait cursor
    ''' shown until the dialog closes.
    ''' </summary>
    Private Sub PBVistaPreviaPaleta_DoubleClick(sender As Object, e As EventArgs) Handles PBVistaPreviaPaleta.DoubleClick
        DLGSelector.TipoElemento = Enumeraciones.TipoElementosSelector.TEMA
        Me.Cursor = Cursors.WaitCursor
        DLGSelector.ShowDialog()
        Me.Cursor = Cursors.Default
    End Sub

#End Region

#Region " UTILIDADES "

    ''' <summary>
    ''' The background is transparent when the box is disabled or unchecked, dark blue when checked,
    ''' and light blue when indeterminate (edited since loading).
    ''' </summary>
    Private Sub PonerBackColorChk(Chk As CheckBox)
        Chk.BackColor = If(Not Chk.Enabled Or Chk.CheckState = CheckState.Unchecked, Color.Transparent, If(Chk.CheckState = CheckState.Checked, ColorAzulOscuro, ColorAzulClaro))
    End Sub

#End Region


End Class
