''' <summary>
''' Builds a kaleidoscope from a picture. The source is either the active fractal canvas or an image
''' file, scaled to cover at least 300 by 260 pixels. An equilateral triangle, sized by a percentage
''' scrollbar and placed by dragging, is cut from it, mirrored and rotated into a hexagonal cell,
''' and that cell tiles a texture. ConfiguraFormulario runs CalculaDimensionesYUbicacion,
''' RecortaPatron, DibujaCaleidoscopio and DibujaTriangulo in that order, each reading fields the
''' previous one filled. Scrollbar and drag changes recompute geometry at once but defer the cut and
''' kaleidoscope to a one-shot timer, and a drag's offset is committed only on mouse up. Results can
''' be saved, previewed or painted as the main window's background.
''' </summary>
Friend Class FRMCaleidoscopio
    'Común
    Private MBImagenOriginal As Bitmap  'Refleja la imagen origen
    ''' <summary>
    ''' Path chosen in the file dialog; in image mode it is also the cache key compared with Datos,
    ''' so a rebuild happens only when it differs from the last one built.
    ''' </summary>
    Private RutaImagen As String

    'Patrón
    Private MBTriangulo As Bitmap  'Refleja la imagen sin recortar, con la máscara sobrepuesta
    ''' <summary>
    ''' Copy of MBImagenOriginal made on each left mouse-down, with GRMBDesplazamiento drawing onto
    ''' it; that Graphics is disposed on mouse-up.
    ''' </summary>
    Private MBDesplazamiento As Bitmap
    Private GRMBDesplazamiento As Graphics
    ''' <summary>
    ''' Translucent white overlay with a clear triangular hole and a blue outline, rebuilt by each
    ''' DibujaTriangulo call and drawn over the source to form MBTriangulo.
    ''' </summary>
    Private MBMascara As Bitmap

    Private MBRecorte As Bitmap  'Refleja el triángulo recortado
    Private MBTextura As Bitmap  'Refleja la textura basada en 1 triángulo recortado
    ''' <summary>
    ''' Starts at the size of the last entry of FRMTamaño.ResolucionesSoportadas100 and is
    ''' reallocated whenever the LBTamaños selection changes; DibujaCaleidoscopio paints over it in
    ''' place.
    ''' </summary>
    Private MBCaleidoscopio As New Bitmap(FRMTamaño.ResolucionesSoportadas100(FRMTamaño.ResolucionesSoportadas100.Length - 1).Width, FRMTamaño.ResolucionesSoportadas100(FRMTamaño.ResolucionesSoportadas100.Length - 1).Height)  'Refleja el resultado final obtenido tras recortar la imagen alojada en textura triangular y disponerla en 3

    'https://mathbits.com/MathBits/CompSci/GameDieFun/Symmetry.htm
    '3 ejes con simetría radial           360 grados/3= 120 grados
    'r = bisectriz del hexágono          r ‖ azul y amarillo, 1 d = √3/2 d
    'PI = r√3                        Π = √3 d/2 * √3 = 3/2 d = 1.5 d
    Private GrosorLinea As Integer = 3
    ''' <summary>
    ''' Size of the scaled source at the last geometry pass; ConfiguraFormulario compares it with a
    ''' new source and recentres the triangle when they differ, because a stored position may fall
    ''' outside the new bounds.
    ''' </summary>
    Private EspacioDisponible As Size

    ''' <summary>
    ''' Circumradius of the triangle in source pixels. Lado is √3·Radio, Altura is 1.5·Radio and
    ''' Apotema is Altura − Radio, each rounded to a whole number in CalculaDimensionesYUbicacion.
    ''' </summary>
    Private Radio As Double
    ''' <summary>
    ''' Circumcentre of the triangle, from which its three vertices are placed.
    ''' </summary>
    Private Centro As PointF
    Private Lado As Double
    Private Altura As Double
    Private Apotema As Double

    ''' <summary>
    ''' Triangle vertices in source coordinates, used for the outline and the hole in
    ''' DibujaTriangulo.
    ''' </summary>
    Private PoligonoTriangularRecorte() As PointF
    ''' <summary>
    ''' The same triangle in MBRecorte's own coordinates, used as the clip when the cut is copied.
    ''' </summary>
    Private PoligonoTriangularPegado() As PointF
    ''' <summary>
    ''' Bounding box of the triangle in source coordinates, Lado wide and Altura tall; RecortaPatron
    ''' copies this area.
    ''' </summary>
    Private RectanguloRecorte As RectangleF
    ''' <summary>
    ''' Triangle size as a percentage of the largest triangle that fits the source; it follows the
    ''' scrollbar, from 10 to 100.
    ''' </summary>
    Private Porcentaje As Byte = 50

    ''' <summary>
    ''' Drag start (X1T, Y1T) and latest pointer (X2T, Y2T), in the picture box's own pixels.
    ''' </summary>
    Private X1T, Y1T, X2T, Y2T As Integer

    ''' <summary>
    ''' Centre of the triangle's bounding box in source pixels. A value of −1 in either is a
    ''' sentinel telling CalculaDimensionesYUbicacion to centre the triangle.
    ''' </summary>
    Private DesplazamientoX As Integer = -1, DesplazamientoY As Integer = -1
    ''' <summary>
    ''' Pending drag offset; DibujaTriangulo shows it during the drag, and it is added to
    ''' DesplazamientoX/Y only on mouse up.
    ''' </summary>
    Private NuevoDesplazamientoX, NuevoDesplazamientoY As Integer
    ''' <summary>
    ''' Set by Escape during a drag so that the next mouse-up discards the pending offset.
    ''' </summary>
    Private Interrumpir As Boolean
    ''' <summary>
    ''' True from a left mouse-down on the triangle preview until the drag is committed; MouseMove
    ''' ignores the pointer otherwise.
    ''' </summary>
    Private DesplazandoTriangulo As Boolean

    ''' <summary>
    ''' Cache key of the last completed build: canvas size plus last applied parameters in fractal
    ''' mode, file path in image mode.
    ''' </summary>
    Private Datos As String = "" 'Establecer propiedades
    ''' <summary>
    ''' Minimum size the source is scaled to cover; its ratio 300/260 ≈ 1.154 decides which side of
    ''' the source gets pinned.
    ''' </summary>
    Private MaximoRecorte As New Size(300, 260)
    Private RelacionAspectoRecorte As Double = MaximoRecorte.Width / MaximoRecorte.Height
    ''' <summary>
    ''' Kept so that a second click on PInfo reactivates the open dialog instead of creating
    ''' another.
    ''' </summary>
    Private Mensaje01 As New DLGInformacionEnlace

    ''' <summary>
    ''' Base name proposed when saving, renewed on every kaleidoscope redraw; while it is Nothing no
    ''' result exists, and the save buttons stay off in the non-updated modes.
    ''' </summary>
    Private NombrePropuesto As String = Nothing

    Private Sub PInfo_Click(sender As Object, e As EventArgs) Handles PInfo.Click
        ' A dialog that is not visible is replaced with a new one built from the localized title
        ' and text; a visible one is only brought forward.
        If Not Mensaje01.Visible Then
            Mensaje01 = New DLGInformacionEnlace(Recursos.GetString("FRMCaleidoscopio_Mensaje01_Titulo", CIRecursos), Recursos.GetString("FRMCaleidoscopio_Mensaje01_Texto", CIRecursos), Nothing, Nothing, SystemIcons.Information, False)
        Else
            Mensaje01.Activate()
        End If
    End Sub
    ''' <summary>
    ''' Other forms call this to refresh the designer. In fractal mode, Modo chooses between
    ''' rebuilding from the active canvas and disabling. In image mode Modo is not consulted, and
    ''' the file at RutaImagen is reloaded whenever it differs from Datos.
    ''' </summary>
    Friend Sub ConfiguraFormulario(Modo As Enumeraciones.ModoConfiguracionFormularios)
        ' A Nothing sender lets only the handler's last branch run, so the main window's
        ' background is restored only if no preview checkbox, this one included, is still checked.
        CHKPrevisualizarCaleidoscopio_CheckStateChanged(Nothing, Nothing)
        If RBFractal.Checked Then
            Select Case Modo
                Case Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO
                    If MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) Then
                        ' The key combines canvas size and last parameters, so an unchanged
                        ' fractal skips the whole rebuild through the TAMAÑO label and only
                        ' re-enables the save buttons.
                        Dim DatosActuales As String = MainFormInstance.FRMActivo.MBLienzo.Size.ToString + MainFormInstance.FRMActivo.UltimosParametrosAplicadosJSON
                        If Datos = DatosActuales Then GoTo TAMAÑO
                        MBImagenOriginal = MainFormInstance.FRMActivo.MBLienzo

                        Dim RelacionAspectoImagenOriginal As Double = MBImagenOriginal.Width / MBImagenOriginal.Height
                        Dim AltoNuevo As Integer = 0
                        Dim AnchoNuevo As Integer = 0
                        ' Scale so the source covers MaximoRecorte: a relatively wider source pins
                        ' the height at 260, a taller one pins the width at 300. For a 1920×1080
                        ' canvas, 1.778 ≥ 1.154, so AltoNuevo is 260 and AnchoNuevo is 260 × 1.778
                        ' ≈ 462.
                        If RelacionAspectoImagenOriginal >= RelacionAspectoRecorte Then
                            'ancho indica el tamaño mínimo
                            AltoNuevo = MaximoRecorte.Height
                            AnchoNuevo = AltoNuevo * RelacionAspectoImagenOriginal
                        ElseIf RelacionAspectoImagenOriginal < RelacionAspectoRecorte Then
                            'alto indica el tamaño mínimo
                            AnchoNuevo = MaximoRecorte.Width
                            AltoNuevo = AnchoNuevo / RelacionAspectoImagenOriginal
                        End If
                        ' AdaptaMB copies an image that already fits at its own size, so a canvas
                        ' smaller than the computed size is not enlarged and may stay under
                        ' 300×260.
                        MBImagenOriginal = AdaptaMB(MBImagenOriginal, New Size(AnchoNuevo, AltoNuevo))


                        Cursor = Cursors.WaitCursor
                        GBPatron.Enabled = False
                        GBImagen.Enabled = False

                        ' A new source size invalidates the stored position, so the sentinel
                        ' recentres the triangle; with the same size the old position is kept and
                        ' only clamped.
                        If EspacioDisponible <> MBImagenOriginal.Size Then
                            DesplazamientoX = -1
                            DesplazamientoY = -1
                        End If
                        ' Order matters: geometry first, then the cut that reads
                        ' RectanguloRecorte, then the drawings that read MBRecorte and the
                        ' polygons.
                        CalculaDimensionesYUbicacion()
                        RecortaPatron()
                        ' With no aspect ratio yet selected, setting index 0 fires
                        ' CBRelacionesDeAspecto_SelectedIndexChanged, which fills the size list,
                        ' allocates MBCaleidoscopio and draws both previews; otherwise they are
                        ' drawn here directly.
                        If CBRelacionesDeAspecto.SelectedIndex = -1 Then : CBRelacionesDeAspecto.SelectedIndex = 0
                        Else
                            DibujaCaleidoscopio()
                            DibujaTriangulo()
                        End If

                        GBPatron.Enabled = True
                        GBImagen.Enabled = True
                        Cursor = Cursors.Default
                        ' Stored only once the build completes, so an exception part-way leaves
                        ' the old key and the next update rebuilds.
                        Datos = DatosActuales
TAMAÑO:
                    Else
                        ' Without an available canvas the form falls back to the disabled state
                        ' through a recursive call, skipping the save-button lines below.
                        ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO)
                        Exit Sub
                    End If

                    ' Reached both after a rebuild and through the TAMAÑO skip.
                    BTNGuardarCaleidoscopio.Enabled = True
                    BTNGuardarTextura.Enabled = True
                Case Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO, Enumeraciones.ModoConfiguracionFormularios.PROCESANDO, Enumeraciones.ModoConfiguracionFormularios.CALCULANDO
                    ' Clearing Datos forces the next update to rebuild. Only DESHABILITADO and
                    ' PROCESANDO drop the previews and the position; CALCULANDO keeps them.
                    Datos = ""

                    GBPatron.Enabled = False
                    GBImagen.Enabled = False

                    If Modo = Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO Or Modo = Enumeraciones.ModoConfiguracionFormularios.PROCESANDO Then
                        PBVistaPreviaTriangulo.Image = Nothing
                        PBVistaPreviaCaleidoscopio.Image = Nothing
                        DesplazamientoX = -1
                        DesplazamientoY = -1

                        ' When this form's preview is checked in fractal mode, the main window's
                        ' background goes back to ImagenFondo, since the kaleidoscope it showed
                        ' has just been dropped.
                        If CHKPrevisualizarCaleidoscopio.Checked AndAlso RBFractal.Checked Then
                            MainFormInstance.Espacio.BackgroundImage = ImagenFondo
                        End If
                    End If

                    ' Results generated earlier stay saveable while disabled; before the first
                    ' draw NombrePropuesto is Nothing and both buttons stay off.
                    BTNGuardarCaleidoscopio.Enabled = Not String.IsNullOrEmpty(NombrePropuesto)
                    BTNGuardarTextura.Enabled = Not String.IsNullOrEmpty(NombrePropuesto)
            End Select
        Else
            ' In image mode the key is the path alone, so reselecting the same file does nothing;
            ' the fractal path replaces Datos, so returning to image mode reloads the file.
            Dim ConfiguracionActual As String = RutaImagen
            If Datos = ConfiguracionActual Then Exit Sub

            Dim RutaArchivo As New IO.FileInfo(ConfiguracionActual)
            If RutaArchivo.Exists Then
                Try
                    ' The extension is matched case-insensitively. WebP and SVG go through their
                    ' own decoders, anything else through the Bitmap constructor, and each decoded
                    ' bitmap is cloned inside Using so only the copy outlives the block.
                    If RutaImagen.ToUpper.EndsWith(".WEBP") Then
                        Using bmp As New Bitmap(WebPDecoder.DecodeWebPToBitmap(ConfiguracionActual))
                            MBImagenOriginal = bmp.Clone
                        End Using
                    ElseIf RutaImagen.ToUpper.EndsWith(".SVG") Then
                        Using bmp As New Bitmap(SvgDecoder.DecodeSvgToBitmap(ConfiguracionActual, TamañoSVG))
                            MBImagenOriginal = bmp.Clone
                        End Using
                    Else
                        Using bmp As New Bitmap(IO.Path.GetFullPath(ConfiguracionActual))
                            MBImagenOriginal = bmp.Clone
                        End Using
                    End If
                Catch ex As Exception
                    ' Any decoding error substitutes a bundled resource image instead of aborting,
                    ' so the steps below still have a source.
                    MBImagenOriginal = My.Resources.FFE
                End Try
            Else
                ' A missing file is reported with its path put in place of ### in the message. The
                ' form then returns to fractal mode, whose CheckedChanged handler rebuilds from
                ' the canvas.
                MsgBox(Replace(Recursos.GetString("General_MensajeN", CIRecursos), "###", ConfiguracionActual), MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
                RBFractal.Checked = True
                Exit Sub
            End If


            ' Same cover scaling as in fractal mode; for a 400×800 file the ratio 0.5 is below
            ' 1.154, so Ancho is 300 and Alto is 600.
            Dim RelacionAspectoSeleccion As Double = MBImagenOriginal.Width / MBImagenOriginal.Height
            Dim Alto As Integer = 0
            Dim Ancho As Integer = 0
            If RelacionAspectoSeleccion >= RelacionAspectoRecorte Then
                Alto = MaximoRecorte.Height
                Ancho = Alto * RelacionAspectoSeleccion
            ElseIf RelacionAspectoSeleccion < RelacionAspectoRecorte Then
                Ancho = MaximoRecorte.Width
                Alto = Ancho / RelacionAspectoSeleccion
            End If
            MBImagenOriginal = AdaptaMB(MBImagenOriginal, New Size(Ancho, Alto))

            Cursor = Cursors.WaitCursor
            GBPatron.Enabled = False
            GBImagen.Enabled = False

            If EspacioDisponible <> MBImagenOriginal.Size Then
                DesplazamientoX = -1
                DesplazamientoY = -1
            End If
            CalculaDimensionesYUbicacion()
            RecortaPatron()
            If CBRelacionesDeAspecto.SelectedIndex = -1 Then : CBRelacionesDeAspecto.SelectedIndex = 0
            Else
                DibujaCaleidoscopio()
                DibujaTriangulo()
            End If

            GBPatron.Enabled = True
            GBImagen.Enabled = True
            Cursor = Cursors.Default
            ' Saved last, so an exception above leaves Datos unchanged and the next call retries
            ' the file.
            Datos = ConfiguracionActual
        End If

    End Sub
    ''' <summary>
    ''' Returns a 24-bit RGB copy of Imagen scaled toward Espacio with its aspect ratio kept; the
    ''' pixel format drops any alpha, which is why the previews show no transparency.
    ''' </summary>
    Private Function AdaptaMB(Imagen As Bitmap, Espacio As Size) As Bitmap
        Dim relacionAspectoImagen As Double = Imagen.Width / Imagen.Height
        Dim relacionAspectoEspacio As Double = Espacio.Width / Espacio.Height

        Dim ImagenCambiada As Bitmap = Nothing
        ' An image that already fits in both dimensions is copied at its own size, not enlarged.
        If Imagen.Width <= Espacio.Width And Imagen.Height <= Espacio.Height Then
            ImagenCambiada = New Bitmap(Imagen.Width, Imagen.Height, Imaging.PixelFormat.Format24bppRgb)
            With Graphics.FromImage(ImagenCambiada)
                .SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                .DrawImage(Imagen, New Rectangle(New Point(0, 0), ImagenCambiada.Size))
            End With
        ElseIf relacionAspectoImagen >= 1 Then
            If relacionAspectoImagen >= relacionAspectoEspacio Then
                ImagenCambiada = New Bitmap(Espacio.Width, Espacio.Width / relacionAspectoImagen, Imaging.PixelFormat.Format24bppRgb)
            ElseIf relacionAspectoImagen < relacionAspectoEspacio Then
                ImagenCambiada = New Bitmap(Espacio.Height * relacionAspectoImagen, Espacio.Height, Imaging.PixelFormat.Format24bppRgb)
            End If
            With Graphics.FromImage(ImagenCambiada)
                .SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                .DrawImage(Imagen, New Rectangle(New Point(0, 0), ImagenCambiada.Size))
            End With
        Else
            ' Portrait images are fitted by height whatever Espacio.Width is: 400×800 into 300×260
            ' gives a width of 260 × 0.5 = 130, so 130×260.
            ImagenCambiada = New Bitmap(Espacio.Height * relacionAspectoImagen, Espacio.Height, Imaging.PixelFormat.Format24bppRgb)
            With Graphics.FromImage(ImagenCambiada)
                .SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                .DrawImage(Imagen, New Rectangle(New Point(0, 0), ImagenCambiada.Size))
            End With
        End If

        Return ImagenCambiada
    End Function
    Private Sub RBFractal_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RBFractal.CheckedChanged
        ' Acts only after the handle exists and only on the change to checked.
        If Me.IsHandleCreated AndAlso RBFractal.Checked Then
            ' A canvas still being calculated is treated like a missing one and disables the
            ' controls.
            If MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) AndAlso Not MainFormInstance.FRMActivo.CalculandoFractal Then
                GBPatron.Enabled = True
                GBImagen.Enabled = True
                ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
            Else
                ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO)
            End If
        End If
    End Sub
    Private Sub RBImagen_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RBImagen.CheckedChanged
        If Me.IsHandleCreated Then
            If RBImagen.Checked Then
                ' A previously chosen file that still exists is reloaded at once; otherwise the
                ' file dialog opens, and a cancel there falls back to fractal mode.
                If Not IsNothing(RutaImagen) Then
                    If IO.File.Exists(RutaImagen) Then
                        Using bmp As New Bitmap(IO.Path.GetFullPath(RutaImagen))
                            MBImagenOriginal = bmp.Clone
                        End Using
                        GBPatron.Enabled = True
                        GBImagen.Enabled = True
                        ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                        BTNExaminar.Enabled = True
                        Exit Sub
                    End If
                End If

                ' Disabled before the dialog opens; BTNExaminar_Click turns it back on only when a
                ' file is picked.
                BTNExaminar.Enabled = False
                BTNExaminar_Click(sender, e)
            Else
                BTNExaminar.Enabled = False
            End If
        End If
    End Sub
    Private Sub BTNExaminar_Click(sender As System.Object, e As System.EventArgs) Handles BTNExaminar.Click
        ' FileName is cleared and the filter index reset on every call, so the dialog never
        ' preselects the previous file.
        OFDImagen.FileName = Nothing
        OFDImagen.FilterIndex = 1
        OFDImagen.Filter = Recursos.GetString("FRMArchivo_Filtro02", CIRecursos)
        OFDImagen.Multiselect = False

        ' On OK the folder is remembered for next time and the form rebuilds from the new file.
        If OFDImagen.ShowDialog = Windows.Forms.DialogResult.OK Then
            RutaImagen = OFDImagen.FileName
            OFDImagen.InitialDirectory = IO.Path.GetDirectoryName(OFDImagen.FileName)
            GBPatron.Enabled = True
            GBImagen.Enabled = True
            ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
            BTNExaminar.Enabled = True
            BTNGuardarCaleidoscopio.Enabled = True
            BTNGuardarTextura.Enabled = True
        Else
            ' A cancel changes nothing unless there is no usable file left, in which case fractal
            ' mode is restored.
            If IsNothing(RutaImagen) OrElse Not IO.File.Exists(RutaImagen) Then
                RBFractal.Focus()
                ' Checking RBFractal unchecks RBImagen, whose handler disables the browse button,
                ' and triggers a rebuild from the canvas.
                RBFractal.Checked = True
                BTNExaminar.Enabled = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Derives the triangle geometry from EspacioDisponible and Porcentaje, clamps the stored
    ''' position, and builds both polygons and the cut rectangle. All later drawing reads these
    ''' fields, so this must run before RecortaPatron and DibujaTriangulo whenever the source, size
    ''' or position changes.
    ''' </summary>
    Private Sub CalculaDimensionesYUbicacion()
        EspacioDisponible = MBImagenOriginal.Size

        ' Anchura is the height of an equilateral triangle whose side is the usable width; Altitud
        ' is the side of one whose height is the usable height, with GrosorLinea kept as margin.
        ' If Anchura fits the height, Radio is two thirds of it; otherwise Anchura > H implies
        ' Altitud < W, so the second branch holds and Radio = side/√3.
        Dim Anchura As Double = Math.Sqrt(3) / 2 * (EspacioDisponible.Width - GrosorLinea)
        Dim Altitud As Double = (EspacioDisponible.Height - GrosorLinea) / (Math.Sqrt(3) / 2)

        If Anchura <= EspacioDisponible.Height - GrosorLinea Then
            Radio = Anchura * (2 / 3)
        ElseIf Altitud <= EspacioDisponible.Width - GrosorLinea Then
            Radio = Altitud / Math.Sqrt(3)
        End If
        ' Example: a 462×260 source gives Altitud = 257/0.866 ≈ 296.8 and Radio ≈ 171.3, which at
        ' 50 percent becomes about 85.7.
        Radio = Radio * Porcentaje / 100

        'Modificar el ancho de 7.5 a 7:           Floor(Radio) as oddnumber = 7
        If Math.Floor(Radio) Mod 2 = 0 Then
            ' Rounds to an odd integer unless the value already is an even integer: 85.7 floors to
            ' odd 85 and stays, while 84.3 floors to even 84 and is raised to 85.
            Radio = Math.Ceiling(Radio)
        Else
            Radio = Math.Floor(Radio)
        End If

        'modificar el lado de 18.15 a 18:         sqrt(3)*7= 12.12               Number as evenNumber = 18
        Lado = Math.Sqrt(3) * Radio
        ' Same rounding rule: √3 × 85 ≈ 147.2 gives Lado 147.
        If Math.Floor(Lado) Mod 2 = 0 Then
            Lado = Math.Ceiling(Lado)
        Else
            Lado = Math.Floor(Lado)
        End If

        'modificar la altura de 10.25 a 10:       7/.666666667=10.5
        Altura = Radio / (2 / 3)
        ' 1.5 × 85 = 127.5, whose floor 127 is odd, so Altura is 127.
        If Math.Floor(Altura) Mod 2 = 0 Then
            Altura = Math.Ceiling(Altura)
        Else
            Altura = Math.Floor(Altura)
        End If

        ' Distance from the circumcentre to the base; here 127 − 85 = 42, so Radio + Apotema
        ' equals Altura exactly despite the rounding.
        Apotema = Altura - Radio

        ' The sentinel centres the bounding box, giving (231, 130) for 462×260. A stored position
        ' is clamped so the box plus the outline width stays inside MBTriangulo; the clamp is
        ' skipped before the first triangle exists.
        If DesplazamientoX = -1 OrElse DesplazamientoY = -1 Then
            DesplazamientoX = EspacioDisponible.Width / 2
            DesplazamientoY = EspacioDisponible.Height / 2
        Else
            If Not IsNothing(MBTriangulo) Then
                If DesplazamientoX <= GrosorLinea + Lado / 2 Then
                    DesplazamientoX = GrosorLinea + Lado / 2
                ElseIf DesplazamientoX >= MBTriangulo.Width - GrosorLinea - Lado / 2 Then
                    DesplazamientoX = MBTriangulo.Width - GrosorLinea - Lado / 2
                End If

                If DesplazamientoY <= GrosorLinea + Altura / 2 Then
                    DesplazamientoY = GrosorLinea + Altura / 2
                ElseIf DesplazamientoY >= MBTriangulo.Height - GrosorLinea - Altura / 2 Then
                    DesplazamientoY = MBTriangulo.Height - GrosorLinea - Altura / 2
                End If
            End If
        End If

        ' The position is the box centre. The circumcentre lies Radio below the apex and the box
        ' centre Altura/2 below it, so Y moves down by Radio − Altura/2: 130 + 21.5 = 151.5,
        ' rounded to 152 because a Point is built.
        Centro = New Point(DesplazamientoX, DesplazamientoY + (Radio - Altura / 2))

        ReDim PoligonoTriangularRecorte(2)
        PoligonoTriangularRecorte(0) = New Point(Centro.X, Centro.Y - Radio)
        ' With Lado 147, (Lado − 1)/2 = 73, so the base runs from Centro.X − 74 to Centro.X + 73,
        ' 147 pixels. The apex at Centro.Y − 85 and the base at Centro.Y + 42 span Altura.
        PoligonoTriangularRecorte(1) = New Point(Centro.X - 1 - (Lado - 1) / 2, Centro.Y + Apotema)
        PoligonoTriangularRecorte(2) = New Point(Centro.X + (Lado - 1) / 2, Centro.Y + Apotema)
        ' Same left edge and top as the triangle, so the rectangle is exactly its bounding box.
        RectanguloRecorte = New Rectangle(New Point(Centro.X - 1 - (Lado - 1) / 2, Centro.Y - Radio),
                                          New Size(Lado, Altura))


        ReDim PoligonoTriangularPegado(2)
        ' Coordinates inside MBRecorte, which is Lado−2 by Altura−2 (145×125 here): apex (73, −1),
        ' base from (−1, 125) to (145, 125). The edges reach just past the bitmap, so the clip
        ' spans its full width and height.
        PoligonoTriangularPegado(0) = New Point((Lado - 1) / 2, -1)
        PoligonoTriangularPegado(1) = New Point(-1, Altura - 2)
        PoligonoTriangularPegado(2) = New Point(Lado - 2, Altura - 2)
    End Sub
    ''' <summary>
    ''' Copies RectanguloRecorte from the source into a bitmap two pixels smaller each way, a slight
    ''' downscale. Everything outside the triangle clip keeps the transparent clear colour.
    ''' </summary>
    Private Sub RecortaPatron()
        MBRecorte = New Bitmap(CInt(RectanguloRecorte.Width - 2), CInt(RectanguloRecorte.Height - 2))

        With Graphics.FromImage(MBRecorte)
            .Clear(Color.Transparent)

            Dim GP As New Drawing2D.GraphicsPath()
            GP.AddPolygon(PoligonoTriangularPegado)
            Dim RG As New Region(GP)
            .SetClip(RG, Drawing2D.CombineMode.Replace)
            .DrawImage(MBImagenOriginal, New Rectangle(New Point(0, 0), MBRecorte.Size), RectanguloRecorte, GraphicsUnit.Pixel)
        End With
    End Sub
    ''' <summary>
    ''' The optional parameters shadow the fields of the same name: here they are the pending drag
    ''' offset, not the stored position, and they default to 0 for a redraw at the committed place.
    ''' </summary>
    Private Sub DibujaTriangulo(Optional DesplazamientoX As Integer = 0, Optional DesplazamientoY As Integer = 0)
        MBMascara = New Bitmap(EspacioDisponible.Width, EspacioDisponible.Height, Imaging.PixelFormat.Format32bppArgb)

        With Graphics.FromImage(MBMascara)
            .SmoothingMode = Drawing2D.SmoothingMode.HighQuality

            ' The whole mask starts as translucent white (alpha 160), dimming the source outside
            ' the triangle.
            .Clear(Color.FromArgb(160, 255, 255, 255))

            Dim ListaPuntos(-1) As PointF
            For Each CoordenadaTriangulo As PointF In PoligonoTriangularRecorte
                ReDim Preserve ListaPuntos(ListaPuntos.Length)
                ListaPuntos(ListaPuntos.Length - 1) = New PointF(CoordenadaTriangulo.X + DesplazamientoX, CoordenadaTriangulo.Y + DesplazamientoY)
            Next

            Dim GP As New Drawing2D.GraphicsPath()
            GP.AddPolygon(ListaPuntos)

            ' The pen straddles the path; clearing inside the clip afterwards erases the inner
            ' half of the outline and leaves the interior fully transparent, so the source shows
            ' undimmed there.
            .DrawPath(New Pen(Brushes.Blue, GrosorLinea), GP)

            Dim RG As New Region(GP)
            .SetClip(RG, Drawing2D.CombineMode.Replace)

            .Clear(Color.FromArgb(0, 255, 255, 255))
        End With

        ' Source and mask are both stretched to EspacioDisponible, which equals the source size
        ' once CalculaDimensionesYUbicacion has run.
        MBTriangulo = New Bitmap(EspacioDisponible.Width, EspacioDisponible.Height, Imaging.PixelFormat.Format32bppArgb)

        With Graphics.FromImage(MBTriangulo)
            .DrawImage(MBImagenOriginal, New Rectangle(New Point(0, 0), New Size(EspacioDisponible.Width, EspacioDisponible.Height)))
            .DrawImage(MBMascara, New Rectangle(New Point(0, 0), New Size(EspacioDisponible.Width, EspacioDisponible.Height)))
        End With
        PBVistaPreviaTriangulo.Image = AdaptaMB(MBTriangulo, PBVistaPreviaTriangulo.ClientSize)
    End Sub
    ''' <summary>
    ''' Builds MBTextura from MBRecorte, tiles it over MBCaleidoscopio, then refreshes the previews
    ''' and NombrePropuesto; MBRecorte must already hold the current cut.
    ''' </summary>
    Private Sub DibujaCaleidoscopio()
        Dim MBPreCelda As New Bitmap(MBRecorte.Width * 2, MBRecorte.Height * 2) 'Hexagon

        With Graphics.FromImage(MBPreCelda)
            .SmoothingMode = Drawing2D.SmoothingMode.HighQuality

            ' The cut goes in the top-left quarter. A copy rotated 180° and flipped horizontally,
            ' which amounts to a vertical flip, goes in the quarter below, so the two triangles
            ' meet base to base.
            .DrawImage(MBRecorte, New RectangleF(New PointF(0, 0), MBRecorte.Size))

            Dim MBRecorteB As Bitmap = CType(MBRecorte.Clone, Bitmap)
            MBRecorteB.RotateFlip(RotateFlipType.Rotate180FlipX)
            .DrawImage(MBRecorteB, New RectangleF(New PointF(0, MBPreCelda.Height / 2), MBRecorteB.Size))

            ' Each rotated copy is taken from the cell as it stands, so the −120 copy already
            ' contains the +120 one; swapping the two steps changes the pattern.
            Dim MBPrecelda1 As New Bitmap(MBPreCelda)
            MBPrecelda1 = RotaImagen(MBPrecelda1, 120)
            .DrawImage(MBPrecelda1, New PointF(0, 0))
            Dim MBPrecelda2 As New Bitmap(MBPreCelda)
            MBPrecelda2 = RotaImagen(MBPrecelda2, -120)
            .DrawImage(MBPrecelda2, New PointF(0, 0))

            ' The texture is 1.5 cells wide: a 145×125 cut gives a 290×250 cell and a 435×250
            ' texture. Copies shifted by half the texture width and half its height fill the
            ' staggered neighbours so the tile can repeat in a TextureBrush.
            MBTextura = New Bitmap(CInt(MBPreCelda.Width * 1.5), MBPreCelda.Height) 'Hexagon

            With Graphics.FromImage(MBTextura)
                .DrawImage(MBPreCelda, New RectangleF(New PointF(0, 0), MBPreCelda.Size))

                .DrawImage(MBPreCelda, New RectangleF(New PointF(MBTextura.Width / 2, -MBTextura.Height / 2), MBPreCelda.Size))
                .DrawImage(MBPreCelda, New RectangleF(New PointF(MBTextura.Width / 2, +MBTextura.Height / 2), MBPreCelda.Size))

                .DrawImage(MBPreCelda, New RectangleF(New PointF(-MBTextura.Width / 2, -MBTextura.Height / 2), MBPreCelda.Size))
                .DrawImage(MBPreCelda, New RectangleF(New PointF(-MBTextura.Width / 2, +MBTextura.Height / 2), MBPreCelda.Size))

                ' Each pixel that is not fully opaque gets the mean colour of the up to 16 pixels
                ' in its 5×5 window that share neither its row nor its column; neighbour alpha is
                ' ignored. The scan goes column by column, so pixels already filled feed later
                ' averages. At (0,0) only 4 samples remain. Afterwards every texture pixel is
                ' opaque.
                For x1 As Integer = 0 To MBTextura.Width - 1
                    For y1 As Integer = 0 To MBTextura.Height - 1
                        Dim PixelActual As Color = MBTextura.GetPixel(x1, y1)

                        If PixelActual.A < 255 Then
                            Dim ColoresAPromediar(-1) As Color
                            For x2 As Integer = x1 - 2 To x1 + 2
                                For y2 As Integer = y1 - 2 To y1 + 2
                                    If x2 >= 0 And x2 < MBTextura.Width And y2 >= 0 And y2 < MBTextura.Height Then
                                        ' Excludes the whole row and the whole column through the
                                        ' pixel, not just the pixel itself.
                                        If x2 <> x1 And y2 <> y1 Then
                                            Dim PixelActual2 As Color = MBTextura.GetPixel(x2, y2)
                                            ReDim Preserve ColoresAPromediar(ColoresAPromediar.Length)
                                            ColoresAPromediar(ColoresAPromediar.Length - 1) = Color.FromArgb(PixelActual2.R, PixelActual2.G, PixelActual2.B)
                                        End If
                                    End If
                                Next
                            Next

                            Dim SumaR, SumaG, SumaB As Integer
                            SumaR = 0
                            SumaG = 0
                            SumaB = 0
                            For Each ColorAPromediar As Color In ColoresAPromediar
                                SumaR += ColorAPromediar.R
                                SumaG += ColorAPromediar.G
                                SumaB += ColorAPromediar.B
                            Next

                            ' Assigning the Double quotient to an Integer rounds it to the nearest
                            ' whole value.
                            SumaR = SumaR / ColoresAPromediar.Length
                            SumaG = SumaG / ColoresAPromediar.Length
                            SumaB = SumaB / ColoresAPromediar.Length
                            MBTextura.SetPixel(x1, y1, Color.FromArgb(255, SumaR, SumaG, SumaB))
                        End If
                    Next
                Next

                'https://mathbits.com/MathBits/CompSci/GameDieFun/Symmetry.htm
                If CHKDivisiones.Checked Then
                    .SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                    ' Division lines follow the triangle sides: each runs half a cut width left at
                    ' the top to half a cut width right at the bottom across two cut heights,
                    ' matching the side slope. Four lines per direction, each shifted one cut
                    ' width, cover the texture's three cut widths; two horizontal lines mark the
                    ' bases at 0 and at one cut height.
                    Dim YIni As Integer = 0
                    Dim YFin As Integer = MBTextura.Height - 1
                    Dim X1 As Integer = -MBRecorte.Width / 2
                    Dim X2 As Integer = MBRecorte.Width / 2

                    For I As Byte = 0 To 3
                        .DrawLine(New Pen(CDColorDivisiones.Color), New Point(X1, YIni), New Point(X2, YFin))
                        X1 += MBRecorte.Width
                        X2 += MBRecorte.Width
                    Next

                    X1 = MBRecorte.Width / 2
                    X2 = -MBRecorte.Width / 2

                    For I As Byte = 0 To 3
                        .DrawLine(New Pen(CDColorDivisiones.Color), New Point(X1, YIni), New Point(X2, YFin))
                        X1 += MBRecorte.Width
                        X2 += MBRecorte.Width
                    Next

                    .DrawLine(New Pen(CDColorDivisiones.Color), New Point(0, 0), New Point(MBTextura.Width, 0))
                    .DrawLine(New Pen(CDColorDivisiones.Color), New Point(0, MBRecorte.Height), New Point(MBTextura.Width, MBRecorte.Height))
                End If
            End With

            ' The texture is opaque after the gap pass, so this fill replaces the whole previous
            ' image, including an earlier tube overlay, before a new one is added.
            With Graphics.FromImage(MBCaleidoscopio)
                .SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                .FillRectangle(New TextureBrush(MBTextura), New Rectangle(New Point(0, 0), MBCaleidoscopio.Size))
            End With

            If CHKTubo.Checked Then
                DibujaTubo(MBCaleidoscopio)
            End If

            PBVistaPreviaCaleidoscopio.Image = AdaptaMB(MBCaleidoscopio, PBVistaPreviaCaleidoscopio.ClientSize)

            ' Passing the checkbox itself makes the main-window preview regenerate from the new
            ' texture when it is checked.
            CHKPrevisualizarCaleidoscopio_CheckStateChanged(CHKPrevisualizarCaleidoscopio, Nothing)
            ' The tick count gives each redraw a new proposed name, and the name's presence marks
            ' that a result exists.
            NombrePropuesto = "FFE-" & Date.Now.Ticks
        End With
    End Sub
    ''' <summary>
    ''' Overlays Imagen with a frame in the tube colour outside a centred circle, plus a gradient
    ''' running from that colour at the rim to transparent further in; Imagen is drawn on in place.
    ''' </summary>
    Private Sub DibujaTubo(ByRef Imagen As Bitmap)
        Dim capa As Bitmap
        capa = New Bitmap(Imagen.Width, Imagen.Height, Imaging.PixelFormat.Format32bppArgb)

        With Graphics.FromImage(capa)
            .SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

            .Clear(CDColorTubo.Color)

            'Crear objeto elíptico
            Dim circulo As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath()
            ' Example: on 1920×1080 the cleared circle is 1070 across and the gradient ellipse
            ' below is 1080.
            Dim diametro = Math.Min(capa.Width - 10, capa.Height - 10)
            'se resta 10 para que se pueda apreciar el borde

            'Agregar objeto elíptico
            circulo.AddEllipse(New Rectangle(New Point(capa.Width / 2 - diametro / 2, capa.Height / 2 - diametro / 2), New Size(diametro, diametro)))
            'Aplicar como clip al gráfico
            .SetClip(circulo)
            'Establecer color transparente
            .Clear(Color.Transparent)

            ' The gradient ellipse uses the full shorter side, five pixels more in radius than the
            ' cleared circle; the clip set above still limits painting to that circle.
            Dim Tamaño As Integer = Math.Min(capa.Width, capa.Height)
            Dim rectangulo As New Rectangle(New Point(capa.Width / 2 - Tamaño / 2, capa.Height / 2 - Tamaño / 2), New Size(Tamaño, Tamaño))

            Dim radial As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath()
            Dim brush As Drawing2D.PathGradientBrush
            radial.AddEllipse(rectangulo)

            brush = New Drawing2D.PathGradientBrush(radial)
            brush.CenterPoint = New Point(capa.Width / 2, capa.Height / 2)
            brush.CenterColor = CDColorTubo.Color
            brush.SurroundColors = {Color.Transparent}

            ' For a PathGradientBrush, blend position 0 is the path boundary and 1 the centre
            ' point, and each factor is the share of CenterColor. So the colour is full at the
            ' rim, 0.8 and 0.4 at 10 and 20 percent inward, and transparent from 40 percent to the
            ' centre.
            Dim posiciones() As Single = {0.0F, 0.1F, 0.2F, 0.4F, 0.6F, 0.8F, 1.0F}
            Dim colores() As Single = {1.0F, 0.8F, 0.4F, 0.0F, 0.0F, 0.0F, 0.0F}

            '  Creación del objeto "blend"
            Dim cintaNegraVacia As New Drawing2D.Blend()
            cintaNegraVacia.Factors = colores
            cintaNegraVacia.Positions = posiciones

            ' agregar "blend" al pincel:
            brush.Blend = cintaNegraVacia

            .FillEllipse(brush, rectangulo)


            With Graphics.FromImage(Imagen)
                .SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                .DrawImage(capa, New Rectangle(New Point(0, 0), Imagen.Size))
            End With
        End With

    End Sub
    Private Sub FRMCaleidoscopio_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' Escape cancels only while the left button is held. Redrawing with no offset puts the
        ' outline back at the committed position, and Interrumpir makes MouseMove and MouseUp
        ' ignore the rest of the drag.
        If e.KeyCode = Keys.Escape And Control.MouseButtons = Windows.Forms.MouseButtons.Left Then
            Interrumpir = True
            DibujaTriangulo()
        End If
    End Sub
    Private Sub FRMCaleidoscopio_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        MainFormInstance.CompruebaCampoMagnetico(New Form() {Me}, 35, 35)
    End Sub
    Private Sub FRMCaleidoscopio_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        ' Indeterminate marks the menu item as open but not in front; Activated sets it back to
        ' Checked.
        If MainFormInstance.SubmenuVerDiseñadorCaleidoscopios.Checked Then MainFormInstance.SubmenuVerDiseñadorCaleidoscopios.CheckState = CheckState.Indeterminate
    End Sub
    Private Sub FRMCaleidoscopio_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        MainFormInstance.SubmenuVerDiseñadorCaleidoscopios.CheckState = CheckState.Checked
    End Sub
    '----
    Friend Sub CBRelacionesDeAspecto_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CBRelacionesDeAspecto.SelectedIndexChanged
        ' Fills LBTamaños with the sizes for the chosen ratio: from DameResoluciones when
        ' EstadoFirma is VALIDADA, otherwise from DameResolucionesSoportadas.
        ' LBTamaños_SelectedIndexChanged uses the same rule, so list indexes match array indexes.
        If CBRelacionesDeAspecto.SelectedIndex > -1 Then
            LBTamaños.Items.Clear()

            Dim Resoluciones(-1) As Size
            If DLGAcercaDe.EstadoFirma = Enumeraciones.EstadoFirma.VALIDADA Then
                Resoluciones = FRMTamaño.DameResoluciones(CBRelacionesDeAspecto.SelectedItem.ToString)
            Else
                Resoluciones = FRMTamaño.DameResolucionesSoportadas(CBRelacionesDeAspecto.SelectedItem.ToString)
            End If
            For Each Resolucion As Size In Resoluciones
                LBTamaños.Items.Add(FRMTamaño.TamañoToString(Resolucion))
            Next

            ' Selecting the last size fires LBTamaños_SelectedIndexChanged, which reallocates
            ' MBCaleidoscopio and draws it before the calls below run.
            LBTamaños.SelectedIndex = LBTamaños.Items.Count - 1

            DibujaCaleidoscopio()
            DibujaTriangulo()
        End If
    End Sub
    Private Sub LBTamaños_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles LBTamaños.SelectedIndexChanged
        ' A new bitmap at the selected size is allocated on each change, so the kaleidoscope is
        ' painted at the listed resolution.
        If LBTamaños.SelectedIndex > -1 AndAlso CBRelacionesDeAspecto.SelectedIndex > -1 Then
            Dim Resoluciones(-1) As Size
            If DLGAcercaDe.EstadoFirma = Enumeraciones.EstadoFirma.VALIDADA Then
                Resoluciones = FRMTamaño.DameResoluciones(CBRelacionesDeAspecto.SelectedItem.ToString)
                MBCaleidoscopio = New Bitmap(Resoluciones(LBTamaños.SelectedIndex).Width, Resoluciones(LBTamaños.SelectedIndex).Height)
            Else
                Resoluciones = FRMTamaño.DameResolucionesSoportadas(CBRelacionesDeAspecto.SelectedItem.ToString)
                MBCaleidoscopio = New Bitmap(Resoluciones(LBTamaños.SelectedIndex).Width, Resoluciones(LBTamaños.SelectedIndex).Height)
            End If

            DibujaCaleidoscopio()
        End If
    End Sub
    Friend Sub BTNGuardarCaleidoscopio_Click(sender As System.Object, e As System.EventArgs) Handles BTNGuardarCaleidoscopio.Click
        SFDGuardarImagen.Title = Recursos.GetString("FRMCaleidoscopio_Guardar_Imagen_Caleidoscopio", CIRecursos)
        SFDGuardarImagen.CheckPathExists = True
        SFDGuardarImagen.AddExtension = True
        SFDGuardarImagen.FilterIndex = 1
        SFDGuardarImagen.Filter = Recursos.GetString("General_Filtro02", CIRecursos) + "|" + Recursos.GetString("General_Filtro03", CIRecursos)

        ' The -K suffix separates the kaleidoscope file from the texture file, which is saved with
        ' -T under the same proposed name.
        SFDGuardarImagen.FileName = NombrePropuesto & "-K"
        If SFDGuardarImagen.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                FRMArchivo.GuardaImagenEnArchivo(MBCaleidoscopio, SFDGuardarImagen.FileName, Nothing)
            Catch ex As Exception When Err.Number <> 0
                MsgBox(Err.Description, MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
                Exit Sub
            End Try
            SFDGuardarImagen.InitialDirectory = IO.Path.GetDirectoryName(SFDGuardarImagen.FileName)
        End If
    End Sub
    Private Sub BTNGuardarTextura_Click(sender As System.Object, e As System.EventArgs) Handles BTNGuardarTextura.Click
        SFDGuardarImagen.Title = Recursos.GetString("FRMCaleidoscopio_Guardar_Imagen_Textura", CIRecursos)
        SFDGuardarImagen.CheckPathExists = True
        SFDGuardarImagen.AddExtension = True
        SFDGuardarImagen.FilterIndex = 1
        SFDGuardarImagen.Filter = Recursos.GetString("General_Filtro02", CIRecursos) + "|" + Recursos.GetString("General_Filtro03", CIRecursos)

        SFDGuardarImagen.FileName = NombrePropuesto & "-T"
        If SFDGuardarImagen.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                ' Saves the single repeating tile, not the full-size kaleidoscope.
                FRMArchivo.GuardaImagenEnArchivo(MBTextura, SFDGuardarImagen.FileName, Nothing)
            Catch ex As Exception When Err.Number <> 0
                MsgBox(Err.Description, MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
                Exit Sub
            End Try
            SFDGuardarImagen.InitialDirectory = IO.Path.GetDirectoryName(SFDGuardarImagen.FileName)
        End If
    End Sub
    Private Sub FRMCaleidoscopio_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Icon = My.Resources.CuadradoSi
        RBFractal.Checked = True
        ' A scrollbar only reaches Maximum − LargeChange + 1, so 100 + 10 − 1 = 109 lets the user
        ' reach exactly 100.
        HSBTamañoTriangulo.LargeChange = 10
        HSBTamañoTriangulo.Maximum = 100 + HSBTamañoTriangulo.LargeChange - 1
        ' El valor se fija antes que el mínimo: Mono lanza ValueChanged cuando Minimum mueve el valor
        ' (Windows no), y el manejador dejaría Porcentaje en 10.
        HSBTamañoTriangulo.Value = Porcentaje
        HSBTamañoTriangulo.Minimum = 10
        HSBTamañoTriangulo.SmallChange = 1
        ' The checker image marks both colour swatches as having no colour until their checkboxes
        ' are ticked.
        PColorDivisiones.BackgroundImage = My.Resources.Transparencia
        PColorTubo.BackgroundImage = My.Resources.Transparencia
    End Sub
    Private Sub HSBTamañoTriangulo_ValueChanged(sender As System.Object, e As System.EventArgs) Handles HSBTamañoTriangulo.ValueChanged
        Porcentaje = HSBTamañoTriangulo.Value
        ' Works only with an image or an idle available canvas. Geometry is recomputed at once so
        ' the outline and clamping use the new size, while the cut and kaleidoscope wait for the
        ' timer; restarting it on every change makes them run once after the changes stop.
        If RBImagen.Checked OrElse (MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) AndAlso Not MainFormInstance.FRMActivo.CalculandoFractal) Then
            CalculaDimensionesYUbicacion()
            TemporizadorCaleidoscopio.Stop()
            TemporizadorCaleidoscopio.Start()
        End If
    End Sub
    Private Sub HSBTamañoTriangulo_Scroll(sender As Object, e As ScrollEventArgs) Handles HSBTamañoTriangulo.Scroll
        DibujaTriangulo()
    End Sub
    Private Sub PBVistaPreviaTriangulo_MouseDown(sender As Object, e As MouseEventArgs) Handles PBVistaPreviaTriangulo.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            DesplazandoTriangulo = True
            Interrumpir = False

            MBDesplazamiento = New Bitmap(MBImagenOriginal)
            GRMBDesplazamiento = Graphics.FromImage(MBDesplazamiento)

            ' Start and current points begin equal, so each move is measured from the press point.
            X1T = e.X
            Y1T = e.Y
            X2T = e.X
            Y2T = e.Y
            ' A click without a move must not commit the previous drag's delta again.
            NuevoDesplazamientoX = 0
            NuevoDesplazamientoY = 0
        End If
    End Sub
    Private Sub PBVistaPreviaTriangulo_MouseMove(sender As Object, e As MouseEventArgs) Handles PBVistaPreviaTriangulo.MouseMove
        If Not Interrumpir And DesplazandoTriangulo AndAlso e.Button = Windows.Forms.MouseButtons.Left Then
            X2T = e.X
            Y2T = e.Y
            ' Offsets are in picture-box pixels and are applied unscaled to source coordinates.
            NuevoDesplazamientoX = X2T - X1T
            NuevoDesplazamientoY = Y2T - Y1T

            ' The offset is limited so the committed position stays within the bounds
            ' CalculaDimensionesYUbicacion enforces. With Lado 147 and a position of 100, a move
            ' of −50 would reach 50, below 3 + 73.5 = 76.5, so the offset becomes −23.5, stored as
            ' −24.
            If DesplazamientoX + NuevoDesplazamientoX <= GrosorLinea + Lado / 2 Then
                NuevoDesplazamientoX = GrosorLinea + Lado / 2 - DesplazamientoX
            ElseIf DesplazamientoX + NuevoDesplazamientoX >= MBTriangulo.Width - GrosorLinea - Lado / 2 Then
                NuevoDesplazamientoX = MBTriangulo.Width - GrosorLinea - Lado / 2 - DesplazamientoX
            End If

            If DesplazamientoY + NuevoDesplazamientoY <= GrosorLinea + Altura / 2 Then
                NuevoDesplazamientoY = GrosorLinea + Altura / 2 - DesplazamientoY
            ElseIf DesplazamientoY + NuevoDesplazamientoY >= MBTriangulo.Height - GrosorLinea - Altura / 2 Then
                NuevoDesplazamientoY = MBTriangulo.Height - GrosorLinea - Altura / 2 - DesplazamientoY
            End If

            DibujaTriangulo(NuevoDesplazamientoX, NuevoDesplazamientoY)

            ' The timer redraw uses the last computed geometry, so the kaleidoscope reflects the
            ' committed position; the offset reaches it at mouse up.
            TemporizadorCaleidoscopio.Stop()
            TemporizadorCaleidoscopio.Start()
        End If

    End Sub
    Private Sub PBVistaPreviaTriangulo_MouseUp(sender As Object, e As MouseEventArgs) Handles PBVistaPreviaTriangulo.MouseUp
        ' The Graphics is released on every mouse-up, including cancelled drags and clicks that
        ' started no drag.
        If Not IsNothing(GRMBDesplazamiento) Then
            GRMBDesplazamiento.Dispose()
            GRMBDesplazamiento = Nothing
        End If

        ' A cancelled drag, or a release with no drag, commits nothing; the flag is reset so the
        ' next drag starts clean.
        If Interrumpir Or Not DesplazandoTriangulo Then
            Interrumpir = False
            Exit Sub
        End If
        DesplazandoTriangulo = False

        Cursor = Cursors.WaitCursor
        GBPatron.Enabled = False
        GBImagen.Enabled = False


        ' Commits the offset, then reruns the steps in order: geometry and clamping, outline at
        ' the new place, new cut, new kaleidoscope.
        DesplazamientoX += NuevoDesplazamientoX
        DesplazamientoY += NuevoDesplazamientoY

        CalculaDimensionesYUbicacion()
        DibujaTriangulo()
        RecortaPatron()
        DibujaCaleidoscopio()

        Cursor = Cursors.Default
        GBPatron.Enabled = True
        GBImagen.Enabled = True
    End Sub
    ''' <summary>
    ''' One-shot: it stops after a single redraw and is restarted by the scrollbar and drag handlers
    ''' each time they fire.
    ''' </summary>
    Private Sub TemporizadorCaleidoscopio_Tick(sender As Object, e As EventArgs) Handles TemporizadorCaleidoscopio.Tick
        RecortaPatron()
        DibujaCaleidoscopio()

        TemporizadorCaleidoscopio.Stop()
    End Sub
    Private Sub PColorDivisiones_Click(sender As Object, e As EventArgs) Handles PColorDivisiones.Click
        If CDColorDivisiones.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The swatch shows the chosen colour only when it is fully opaque; otherwise it falls
            ' back to the system control colour.
            PColorDivisiones.BackColor = If(CDColorDivisiones.Color.A = 255, CDColorDivisiones.Color, SystemColors.Control)
            DibujaCaleidoscopio()
        End If
    End Sub
    Private Sub PColorTubo_Click(sender As Object, e As EventArgs) Handles PColorTubo.Click
        If CDColorTubo.ShowDialog = Windows.Forms.DialogResult.OK Then
            PColorTubo.BackColor = If(CDColorTubo.Color.A = 255, CDColorTubo.Color, SystemColors.Control)
            DibujaCaleidoscopio()
        End If
    End Sub
    Private Sub CHKDivisiones_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKDivisiones.CheckStateChanged
        If CHKDivisiones.Checked Then
            ' Only the alpha is switched, 255 when on and 0 when off, so turning divisions back on
            ' restores the last chosen colour.
            CDColorDivisiones.Color = Color.FromArgb(255, CDColorDivisiones.Color.R, CDColorDivisiones.Color.G, CDColorDivisiones.Color.B)
            PColorDivisiones.BackColor = CDColorDivisiones.Color
            PColorDivisiones.BackgroundImage = Nothing
            PColorDivisiones.Enabled = True
        Else
            CDColorDivisiones.Color = Color.FromArgb(0, CDColorDivisiones.Color.R, CDColorDivisiones.Color.G, CDColorDivisiones.Color.B)
            PColorDivisiones.BackColor = SystemColors.Control
            PColorDivisiones.BackgroundImage = My.Resources.Transparencia
            PColorDivisiones.Enabled = False
        End If

        DibujaCaleidoscopio()
    End Sub
    Private Sub CHKTubo_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKTubo.CheckStateChanged
        If CHKTubo.Checked Then
            ' Same rule for the tube: alpha 0 keeps the colour for later, while the swatch shows
            ' the checker image and is disabled.
            CDColorTubo.Color = Color.FromArgb(255, CDColorTubo.Color.R, CDColorTubo.Color.G, CDColorTubo.Color.B)
            PColorTubo.BackColor = CDColorTubo.Color
            PColorTubo.BackgroundImage = Nothing
            PColorTubo.Enabled = True
        Else
            CDColorTubo.Color = Color.FromArgb(0, CDColorTubo.Color.R, CDColorTubo.Color.G, CDColorTubo.Color.B)
            PColorTubo.BackColor = SystemColors.Control
            PColorTubo.BackgroundImage = My.Resources.Transparencia
            PColorTubo.Enabled = False
        End If

        DibujaCaleidoscopio()
    End Sub
    ''' <summary>
    ''' Paints this form's kaleidoscope as the main window's background. The sender decides whether
    ''' this checkbox was toggled itself, was told to yield to another form's checkbox, or neither.
    ''' </summary>
    Friend Sub CHKPrevisualizarCaleidoscopio_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKPrevisualizarCaleidoscopio.CheckStateChanged
        Dim CheckBoxSender As CheckBox = Nothing
        If Not IsNothing(sender) Then CheckBoxSender = sender

        ' Checked here: each other form's preview handler receives this checkbox as sender. When
        ' those forms call this handler with their own checkbox, the second branch below unchecks
        ' this one.
        If CHKPrevisualizarCaleidoscopio.Checked And Not IsNothing(CheckBoxSender) AndAlso CheckBoxSender.Name = CHKPrevisualizarCaleidoscopio.Name Then
            FRMAgregado.CHKPrevisualizarAgregado_CheckStateChanged(CHKPrevisualizarCaleidoscopio, Nothing)
            FRMRenderizador.CHKPrevisualizarResolucion_CheckStateChanged(CHKPrevisualizarCaleidoscopio, Nothing)
            FRMSierpinski.CHKPrevisualizarSierpinski_CheckStateChanged(CHKPrevisualizarCaleidoscopio, Nothing)
            FRMPitagoras.CHKPrevisualizarPitagoras_CheckStateChanged(CHKPrevisualizarCaleidoscopio, Nothing)
            FRMCopos.CHKPrevisualizarCopos_CheckStateChanged(CHKPrevisualizarCaleidoscopio, Nothing)
            FRMRuido.CHKPrevisualizarRuido_CheckStateChanged(CHKPrevisualizarCaleidoscopio, Nothing)
            FRMDiagrama.CHKPrevisualizarDiagrama_CheckStateChanged(CHKPrevisualizarCaleidoscopio, Nothing)
            FRMMapaJulias.CHKPrevisualizarMapa_CheckStateChanged(CHKPrevisualizarCaleidoscopio, Nothing)
            FRMRiemann.CHKPrevisualizarEsfera_CheckStateChanged(CHKPrevisualizarCaleidoscopio, Nothing)
            FRMDescriptorLagrangiano.CHKPrevisualizarDLD_CheckStateChanged(CHKPrevisualizarCaleidoscopio, Nothing)

            If Not IsNothing(PBVistaPreviaCaleidoscopio.Image) Then
                If MainFormInstance.WindowState <> FormWindowState.Minimized Then
                    ' The texture is tiled over the main window's client area minus the menu
                    ' strip, with the tube added if enabled. It is then encoded as JPEG at quality
                    ' 100 into memory and loaded back as the background.
                    Using Imagen As New Bitmap(MainFormInstance.ClientSize.Width, MainFormInstance.ClientSize.Height - MainFormInstance.MSPrincipal.Height)
                        With Graphics.FromImage(Imagen)
                            .SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                            .FillRectangle(New TextureBrush(MBTextura), New Rectangle(New Point(0, 0), Imagen.Size))
                            If CHKTubo.Checked Then DibujaTubo(Imagen)
                        End With

                        Dim Codec As Imaging.ImageCodecInfo
                        Dim JPGEncoder As Imaging.Encoder
                        Dim Parametros As Imaging.EncoderParameters
                        Dim MSImage As IO.MemoryStream

                        Codec = FRMArchivo.DameCodec(Imaging.ImageFormat.Jpeg)
                        JPGEncoder = Imaging.Encoder.Quality
                        Parametros = New Imaging.EncoderParameters(1)
                        Parametros.Param(0) = New Imaging.EncoderParameter(JPGEncoder, 100L)
                        ' The stream is left open, because an image loaded from a stream needs
                        ' that stream for its whole lifetime.
                        MSImage = New IO.MemoryStream

                        Imagen.Save(MSImage, Codec, Parametros)

                        MainFormInstance.Espacio.BackgroundImage = Image.FromStream(MSImage)
                        ' The close-preview button shows only while neither FRMActivo nor a
                        ' visible FRMFractalesLineales, FRMAutomataCelular or FRMLaberintos window
                        ' is maximized.
                        MainFormInstance.BTNCerrarVistaPrevia.Visible = (MainFormInstance.FRMActivo.WindowState <> FormWindowState.Maximized AndAlso (Not FRMFractalesLineales.Visible OrElse FRMFractalesLineales.WindowState <> FormWindowState.Maximized) AndAlso (Not FRMAutomataCelular.Visible OrElse FRMAutomataCelular.WindowState <> FormWindowState.Maximized) AndAlso (Not FRMLaberintos.Visible OrElse FRMLaberintos.WindowState <> FormWindowState.Maximized))
                    End Using
                End If
            Else
                ' With no kaleidoscope yet, the jump restores the default background without
                ' touching the close button.
                GoTo RESTAURA
            End If
        ElseIf CHKPrevisualizarCaleidoscopio.Checked And Not IsNothing(CheckBoxSender) AndAlso CheckBoxSender.Name <> CHKPrevisualizarCaleidoscopio.Name Then
            ' Unchecking raises this handler again with this checkbox as sender, and that call
            ' takes the last branch.
            CHKPrevisualizarCaleidoscopio.Checked = False
        Else
            ' Reached when unchecked or with a Nothing sender. The background is restored and the
            ' close button hidden only if every listed preview checkbox is off and the button is
            ' showing.
            If Not FRMAgregado.CHKPrevisualizarAgregado.Checked And Not CHKPrevisualizarCaleidoscopio.Checked And Not FRMRenderizador.CHKPrevisualizarResolucion.Checked And Not FRMSierpinski.CHKPrevisualizarSierpinski.Checked And Not FRMPitagoras.CHKPrevisualizarPitagoras.Checked And Not FRMCopos.CHKPrevisualizarCopos.Checked And Not FRMRuido.CHKPrevisualizarRuido.Checked And Not FRMDiagrama.CHKPrevisualizarDiagrama.Checked And Not FRMMapaJulias.CHKPrevisualizarMapa.Checked And Not FRMRiemann.CHKPrevisualizarEsfera.Checked And Not FRMDescriptorLagrangiano.CHKPrevisualizarDLD.Checked And MainFormInstance.BTNCerrarVistaPrevia.Visible Then
                MainFormInstance.BTNCerrarVistaPrevia.Visible = False
RESTAURA:
                MainFormInstance.Espacio.BackgroundImage = ImagenFondo
            End If
        End If
    End Sub
    Private Sub FRMCaleidoscopio_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only a user close becomes a hide, keeping the instance and its bitmaps; other close
        ' reasons let the form close.
        If e.CloseReason = CloseReason.UserClosing Then
            MainFormInstance.SubmenuVerDiseñadorCaleidoscopios.Checked = False
            Me.Hide()
            e.Cancel = True
            ' With the form hidden, the background is restored only if no preview checkbox remains
            ' checked.
            CHKPrevisualizarCaleidoscopio_CheckStateChanged(Nothing, Nothing)
        End If
    End Sub
    Private Sub PLineaTamaño_Paint(sender As Object, e As PaintEventArgs) Handles PLineaTamaño.Paint
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        ' Draws a 2-pixel gray vertical line down the full height of the panel at its horizontal
        ' centre.
        e.Graphics.DrawLine(New Pen(Brushes.Gray, 2), New Point((PLineaTamaño.ClientSize.Width - 1) / 2, 0), New Point((PLineaTamaño.ClientSize.Width - 1) / 2, PLineaTamaño.ClientSize.Height - 1))
    End Sub
End Class
