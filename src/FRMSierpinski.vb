Imports System.Drawing.Drawing2D
Imports System.IO

''' <summary>
''' This tool window draws a Sierpinski triangle or carpet into a full-size bitmap and shows scaled
''' copies here and, optionally, in the main window. Every setting change restarts
''' TemporizadorSierpinski, and drawing happens only on its Tick.
''' </summary>
Friend Class FRMSierpinski

#Region "Variables locales privadas."
    ''' <summary>
    ''' This is the full-size image used for saving and the main preview. It is replaced on every
    ''' redraw and disposed with the form.
    ''' </summary>
    Private MBSierpinski As Bitmap = Nothing
    ''' <summary>
    ''' Every Dibuja method draws through this, so it must be created on the current MBSierpinski
    ''' first.
    ''' </summary>
    Private GRSierpinski As Graphics = Nothing
    Private ColorExterior As Color = Color.Transparent
    Private ColorInterior As Color = ColorAzulMuyOscuro
    Private UltimoColorExteriorSeleccionado As Color = ColorAzulClaro
    ''' <summary>
    ''' With LargeChange = 1 the scroll bar can reach Maximum itself, so these are the deepest
    ''' pickable levels. The carpet fills up to 8^n squares, which is 16,777,216 at 8.
    ''' </summary>
    Private IteracionesTrianguloMax As Integer = 12
    Private IteracionesAlfombraMax As Integer = 8
#End Region

#Region "Variables locales internas."
    Friend Deteniendo As Boolean
#End Region

#Region "Procedimientos y funciones locales internos."
    ''' <summary>
    ''' The list is chosen by licence state, and the timer indexes Resoluciones100 or
    ''' ResolucionesSoportadas100 with SelectedIndex under the same test. The two must match, so the
    ''' list needs reloading whenever that state changes.
    ''' </summary>
    Friend Sub CargaTamaños()
        ' The selection is saved before Clear resets it. Afterwards it is kept, clamped when the
        ' new list is shorter.
        Dim OldSelected As Integer = CBTamaños.SelectedIndex
        CBTamaños.Items.Clear()
        If DLGAcercaDe.EstadoFirma = Enumeraciones.EstadoFirma.INDETERMINADO Then
            For Each Tamaño As Size In FRMTamaño.Resoluciones100
                CBTamaños.Items.Add(Tamaño.Width.ToString & " x " & Tamaño.Height.ToString)
            Next
        Else
            For Each Tamaño As Size In FRMTamaño.ResolucionesSoportadas100
                CBTamaños.Items.Add(Tamaño.Width.ToString & " x " & Tamaño.Height.ToString)
            Next
        End If
        If OldSelected = -1 Then
            ' "/" is floating division, and the result is rounded to Integer (ties to even) on
            ' assignment. Ten items give index 10/2 − 1 = 4, and twelve trial items give 12/4 − 1
            ' = 2. An empty list gives −1, meaning no selection.
            CBTamaños.SelectedIndex = CBTamaños.Items.Count / If(DLGAcercaDe.EstadoFirma = Enumeraciones.EstadoFirma.INDETERMINADO, 4, 2) - 1
        Else
            CBTamaños.SelectedIndex = Math.Min(OldSelected, CBTamaños.Items.Count - 1)
        End If
    End Sub
#End Region

#Region "Eventos funcionales controlados."
    Private Sub FRMSierpinski_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Icon = My.Resources.CuadradoSi
        HSBIteraciones.Value = 5
        PColorExterior.BackColor = ColorExterior
        PColorInterior.BackColor = ColorInterior
        RBTriangulo.Checked = True
        ' This runs last because selecting a size raises SelectedValueChanged, which starts the
        ' timer. The first draw then reads the colours and figure set above.
        CargaTamaños()
    End Sub
    Private Sub FRMSierpinski_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        MainFormInstance.SubmenuVerDiseñadorSierpinski.CheckState = CheckState.Checked
    End Sub
    ''' <summary>
    ''' A user close only hides the window, keeping its settings and bitmap. Other close reasons,
    ''' such as application exit, go through.
    ''' </summary>
    Private Sub FRMSierpinski_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            ' The item is cleared before Hide, because Deactivate sets Indeterminate only while it
            ' is Checked; this way the item ends unchecked.
            MainFormInstance.SubmenuVerDiseñadorSierpinski.Checked = False
            Me.Hide()
            e.Cancel = True
            ' Fuerza "actualizar" la vista previa:
            CHKPrevisualizarSierpinski_CheckStateChanged(Nothing, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Indeterminate marks the window as open but not active; Activated sets it back to Checked.
    ''' </summary>
    Private Sub FRMSierpinski_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        If MainFormInstance.SubmenuVerDiseñadorSierpinski.Checked Then MainFormInstance.SubmenuVerDiseñadorSierpinski.CheckState = CheckState.Indeterminate
    End Sub
    Friend Sub BTNGuardarImagen_Click(sender As Object, e As EventArgs) Handles BTNGuardarImagen.Click
        SFDGuardarSierpinski.CheckPathExists = True
        SFDGuardarSierpinski.AddExtension = True
        SFDGuardarSierpinski.FilterIndex = 1
        SFDGuardarSierpinski.Filter = Recursos.GetString("General_Filtro02", CIRecursos) & "|" _
                                    & Recursos.GetString("General_Filtro03", CIRecursos)
        ' Ticks plus depth give a distinct default name for each save.
        SFDGuardarSierpinski.FileName = "FFE-" & Date.Now.Ticks & "-S - " & HSBIteraciones.Value & "i"
        If SFDGuardarSierpinski.ShowDialog() = DialogResult.OK Then
            ' This saves the full-size bitmap, not the scaled preview.
            FRMArchivo.GuardaImagenEnArchivo(MBSierpinski, SFDGuardarSierpinski.FileName, Nothing)
            SFDGuardarSierpinski.InitialDirectory = Path.GetDirectoryName(SFDGuardarSierpinski.FileName)
        End If
    End Sub
    Private Sub FRMSierpinski_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        MainFormInstance.CompruebaCampoMagnetico(New Form() {Me}, 35, 35)
    End Sub
    Private Sub CHKColorExterior_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKColorExterior.CheckStateChanged
        If CHKColorExterior.Checked Then
            CDColor.Color = UltimoColorExteriorSeleccionado
            PColorExterior.BackColor = CDColor.Color
            ' Icono predeterminado.
            PColorExterior.BackgroundImage = Nothing
            PColorExterior.Enabled = True
            ColorExterior = CDColor.Color
        Else
            PColorExterior.BackColor = SystemColors.Control
            PColorExterior.BackgroundImage = My.Resources.Transparencia
            PColorExterior.Enabled = False
            ' The colour is saved before ColorExterior becomes Transparent, so rechecking restores
            ' the last real colour.
            UltimoColorExteriorSeleccionado = ColorExterior
            ColorExterior = Color.Transparent
        End If
        ' The designer sets CheckState, so this handler already runs inside InitializeComponent. No
        ' timer is started before the handle exists.
        If Me.IsHandleCreated Then
            TemporizadorSierpinski.Stop()
            TemporizadorSierpinski.Start()
        End If
    End Sub
    Private Sub HSBIteraciones_ValueChanged(sender As Object, e As EventArgs) Handles HSBIteraciones.ValueChanged
        LBLValorIteraciones.Text = HSBIteraciones.Value.ToString
        LBLValorIteraciones.Left = HSBIteraciones.Location.X - LBLValorIteraciones.Width - 6
        If Me.Visible Then
            ' Stop then Start restarts the 200 ms interval, so a burst of changes yields a single
            ' redraw 200 ms after the last one. The Tick handler stops the timer once it has
            ' drawn.
            TemporizadorSierpinski.Stop()
            TemporizadorSierpinski.Start()
        End If
    End Sub
    Private Sub TemporizadorSierpinski_Tick(sender As Object, e As EventArgs) Handles TemporizadorSierpinski.Tick
        ' Focus goes back to this control once drawing and the preview refresh are done.
        Dim SelectedControl As Control = Me.ActiveControl
        If DLGAcercaDe.EstadoFirma = Enumeraciones.EstadoFirma.INDETERMINADO Then
            MBSierpinski = New Bitmap(FRMTamaño.Resoluciones100(CBTamaños.SelectedIndex).Width, FRMTamaño.Resoluciones100(CBTamaños.SelectedIndex).Height)
        Else
            MBSierpinski = New Bitmap(FRMTamaño.ResolucionesSoportadas100(CBTamaños.SelectedIndex).Width, FRMTamaño.ResolucionesSoportadas100(CBTamaños.SelectedIndex).Height)
        End If
        GRSierpinski = Graphics.FromImage(MBSierpinski)
        ' With the outer colour off, this clears to Transparent and the background stays at alpha
        ' 0.
        GRSierpinski.Clear(ColorExterior)
        If RBTriangulo.Checked Then
            ' TRIÁNGULO INTERIOR.
            Dim Lado As Double = MBSierpinski.Width
            Dim Altura As Double = Lado * (Math.Sqrt(3) / 2)
            ' The base spans the full width along the bottom edge, and the apex sits at Height −
            ' Width·√3/2. For a 1000 px wide image that is Height − 866.0.
            Dim TrianguloExterior() As PointF = {New PointF(MBSierpinski.Width / 2, MBSierpinski.Height - Altura),
                                                 New PointF(MBSierpinski.Width / 2 + Lado / 2, MBSierpinski.Height),
                                                 New PointF(MBSierpinski.Width / 2 - Lado / 2, MBSierpinski.Height)}
            GRSierpinski.SmoothingMode = SmoothingMode.HighQuality
            Me.Cursor = Cursors.WaitCursor
            DibujaTrianguloSierpinski(TrianguloExterior)
            Me.Cursor = Cursors.Default
        Else
            ' ALFOMBRA INTERIOR.
            Dim Lado As Double = MBSierpinski.Height
            ' Configuro el tamaño del rectángulo del borde.
            Dim CuadradoExterior As RectangleF = New RectangleF(New PointF(MBSierpinski.Width / 2 - Lado / 2, 0), New SizeF(Lado, Lado))
            ' The carpet square's side is the image height, centred horizontally: 1920 x 1080
            ' gives x = 420 and side 1080.
            Me.Cursor = Cursors.WaitCursor
            If CHKColorExterior.Checked Then
                GRSierpinski.SmoothingMode = SmoothingMode.HighQuality
                ' Rellena todo el rectángulo interno con el color de relleno.
                GRSierpinski.FillRectangle(New SolidBrush(ColorInterior), CuadradoExterior)
                ' Dibuja el rectángulo interno con la transparencia.
                DibujaAlfombraSierpinski(CuadradoExterior)
            Else
                GRSierpinski.SmoothingMode = SmoothingMode.None
                DibujaAlfombraSierpinski_Transparente(CuadradoExterior)
            End If
            Me.Cursor = Cursors.Default
        End If
        ' Mostrar la imagen en el marco de vista previa.
        PBVistaPrevia.Image = Imagenes.DameVistaPrevia(MBSierpinski, PBVistaPrevia.ClientSize)
        PBVistaPrevia.Refresh()
        ' Passing this checkbox as sender takes the own-caller path, so a checked preview box gets
        ' the new bitmap at once.
        CHKPrevisualizarSierpinski_CheckStateChanged(CHKPrevisualizarSierpinski, Nothing)
        TemporizadorSierpinski.Stop()
        SelectedControl.Focus()
    End Sub
    ''' <summary>
    ''' Vertices must come apex, bottom-right, bottom-left: half the height is taken from Y1 − Y0,
    ''' and the children are built from X1 and X2. Only triangles at the chosen depth are filled.
    ''' The inverted middle ones keep the Clear colour, whether or not it is transparent. Depth n
    ''' fills 3^n triangles, which is 531,441 at 12.
    ''' </summary>
    Private Sub DibujaTrianguloSierpinski(ByRef Triangulo() As PointF, Optional Iteracion As Integer = 0)
        ' Dibuja un triángulo de Sierpinski triangulando interiormente en el mapa de bits.
        Dim LadoInterno As Double = (Triangulo(1).Y - Triangulo(0).Y) / 2
        ' Only an exact zero stops the recursion here, so sub-pixel triangles are still drawn: a
        ' 1920 px side at depth 12 gives 1920 / 2^12 ≈ 0.47 px.
        If LadoInterno = 0 Then Exit Sub
        If Iteracion = HSBIteraciones.Value Then
            ' Triángulo interior.
            GRSierpinski.FillPolygon(New SolidBrush(ColorInterior), Triangulo)
        Else
            ' LadoInterno is half the height, not a side. The child side is LadoInterno / (√3/2):
            ' a side of 800 gives height 692.8, LadoInterno 346.4 and a child side of 400.
            Iteracion += 1
            '                      \     /
            '                       \   /
            '                        \ /
            '                         A
            '                        / \
            '                       /   \
            '                      / Ext \
            '                     /-------\
            '                    A    A    A
            '                   / \  / \  / \
            '                  /   \/   \/   \
            ' La altura de los tres triángulos blancos es cómo sigue,
            '      Integral de sqrt(3) * x dx desde 1 hasta 3
            '      sqrt(3) * [x^2 / 2] desde 1 hasta 3
            '      sqrt(3) * [9 / 2 - 1/ 2] = sqrt(3) * 4 Asumiendo el lado del triángulo 4...
            ' La altura del triángulo inicial es,
            '      sqrt(3) * 2
            ' Entonces, la altura de los tres triángulos blancos internos es la altura del triángulo grande dividido por 2 menos la altura del triángulo grande.
            ' Dado que:
            '      Altura =       Lado * Sqrt(3) / 2
            '      Lado = 2 * Altura / sqrt (3)
            Dim LadoTrianguloInterior As Double = LadoInterno / (Math.Sqrt(3) / 2)
            ' PRIMER TRIÁNGULO
            Dim TrianguloSupIzq() As PointF = {Triangulo(0),
                                               New PointF(Triangulo(1).X - LadoTrianguloInterior / 2, Triangulo(0).Y + LadoInterno),
                                               New PointF(Triangulo(2).X + LadoTrianguloInterior / 2, Triangulo(0).Y + LadoInterno)
                                               }
            ' The three children are the top, bottom-right and bottom-left corner triangles. Each
            ' is listed apex, bottom-right, bottom-left, as the next level expects. X2 +
            ' LadoTrianguloInterior is the midpoint of the base.
            DibujaTrianguloSierpinski(TrianguloSupIzq, Iteracion)
            ' SEGUNDO TRIÁNGULO
            Dim TrianguloIzqAbajo() As PointF = {New PointF(Triangulo(1).X - LadoTrianguloInterior / 2, Triangulo(0).Y + LadoInterno),
                                                 Triangulo(1),
                                                 New PointF(Triangulo(2).X + LadoTrianguloInterior, Triangulo(1).Y)
                                                 }
            DibujaTrianguloSierpinski(TrianguloIzqAbajo, Iteracion)
            ' TERCER TRIÁNGULO
            Dim TrianguloSupDer() As PointF = {New PointF(Triangulo(2).X + LadoTrianguloInterior / 2, Triangulo(0).Y + LadoInterno),
                                               New PointF(Triangulo(2).X + LadoTrianguloInterior, Triangulo(1).Y),
                                               Triangulo(2)
                                               }
            DibujaTrianguloSierpinski(TrianguloSupDer, Iteracion)
        End If
    End Sub
    ''' <summary>
    ''' Carpet for a transparent outer colour. Under GDI+'s default SourceOver compositing a fully
    ''' transparent brush paints nothing, so holes cannot be punched. Instead only the leaf squares
    ''' at the chosen depth are filled with ColorInterior, and everything else keeps the cleared
    ''' background.
    ''' </summary>
    Private Sub DibujaAlfombraSierpinski_Transparente(ByRef Cuadrado As RectangleF, Optional Iteracion As Integer = 0)
        ' Dibuja una Alfombra de Sierpinski triangulando interiormente en el mapa de bits.
        ' Como los triángulos internos, los cuadrados interiores se acaban suprimiendo en el interior porque acaban siendo del color de fondo del exterior.
        Dim LadoInterno As Double = Cuadrado.Width / 3
        ' A square narrower than 1.5 px returns before any fill, even at the target depth, because
        ' its third is under 0.5 and CInt rounds that to 0. With a 729 px side the thirds run 243,
        ' 81, 27, 9, 3, 1, and the level after that returns at once.
        If CInt(LadoInterno) = 0 Then Exit Sub
        ' Iteracion indica el índice de iteraciones actuales y el propósito del valor es indicar cuándo se ha profundizado el máximo o no.
        If Iteracion = HSBIteraciones.Value Then
            ' Cuadrado interior
            GRSierpinski.FillRectangle(New SolidBrush(ColorInterior), Cuadrado)
        Else
            Iteracion += 1
            '  ______________________________
            ' |  A    |      |   A   |      |
            ' |_______A      A       A      A
            ' |   A   |  A   |   A   |  A   |
            ' A_______|______A_______|______A
            ' |       |  A   |       |  A   |
            ' A       A______A       A______A
            ' |   A   |      |   A   |      |
            ' |_______|      |_______|      |
            '
            ' Como se observa, el cuadrado interior, cuando se divide en nueve cuadrados es del mismo tamaño, como se deriva de lo que sigue:
            '      El cuadrado del lado de un cuarto es significativamente menos de la mitada que el del lado de la mitad.
            '      El área de la tercera parte es siempre inferior (Tercera parte de un lado dividido por 2), de modo que el total es:
            '      (Tercera parte de un lado al cuadrado) * 9 = Área de un cuadrado
            ' Dado que la división en tres partes, del doble que en anchura que en altura, es la derivada en cuatro triángulos (cuadrados) de la mitad.
            ' y la triangulación, el doble que en anchura que en altura, la derivada en cuatro triángulos (cuadrados) de la mitad, es simétrica.
            ' La derivada en cuatro triángulos (cuadrados) de la mitad queda sustituida por nueve de la tercera parte.
            Dim LadoSuperiorInternos As SizeF = New SizeF(LadoInterno, LadoInterno)
            ' Primer cuadrado
            Dim CuadradoSuperiorIzquierdo As RectangleF = New RectangleF(Cuadrado.Location, LadoSuperiorInternos)
            DibujaAlfombraSierpinski_Transparente(CuadradoSuperiorIzquierdo, Iteracion)
            ' Segundo cuadrado
            Dim CuadradoSuperiorCentral As RectangleF = New RectangleF(New PointF(Cuadrado.Location.X + LadoInterno, Cuadrado.Location.Y), LadoSuperiorInternos)
            DibujaAlfombraSierpinski_Transparente(CuadradoSuperiorCentral, Iteracion)
            ' Tercer cuadrado
            Dim CuadradoSuperiorDerecho As RectangleF = New RectangleF(New PointF(Cuadrado.Location.X + LadoInterno * 2, Cuadrado.Location.Y), LadoSuperiorInternos)
            DibujaAlfombraSierpinski_Transparente(CuadradoSuperiorDerecho, Iteracion)
            ' Cuarto cuadrado
            Dim CuadradoMedioDerecho As RectangleF = New RectangleF(New PointF(Cuadrado.Location.X + LadoInterno * 2, Cuadrado.Location.Y + LadoInterno), LadoSuperiorInternos)
            DibujaAlfombraSierpinski_Transparente(CuadradoMedioDerecho, Iteracion)
            ' Quinto cuadrado
            Dim CuadradoInferiorDerecho As RectangleF = New RectangleF(New PointF(Cuadrado.Location.X + LadoInterno * 2, Cuadrado.Location.Y + LadoInterno * 2), LadoSuperiorInternos)
            DibujaAlfombraSierpinski_Transparente(CuadradoInferiorDerecho, Iteracion)
            ' Sexto cuadrado
            Dim CuadradoInferiorCentral As RectangleF = New RectangleF(New PointF(Cuadrado.Location.X + LadoInterno, Cuadrado.Location.Y + LadoInterno * 2), LadoSuperiorInternos)
            DibujaAlfombraSierpinski_Transparente(CuadradoInferiorCentral, Iteracion)
            ' Séptimo cuadrado
            Dim CuadradoInferiorIzquierdo As RectangleF = New RectangleF(New PointF(Cuadrado.Location.X, Cuadrado.Location.Y + LadoInterno * 2), LadoSuperiorInternos)
            DibujaAlfombraSierpinski_Transparente(CuadradoInferiorIzquierdo, Iteracion)
            ' Octavo cuadrado
            Dim CuadradoMedioIzquierdo As RectangleF = New RectangleF(New PointF(Cuadrado.Location.X, Cuadrado.Location.Y + LadoInterno), LadoSuperiorInternos)
            DibujaAlfombraSierpinski_Transparente(CuadradoMedioIzquierdo, Iteracion)
        End If
    End Sub
    ''' <summary>
    ''' Opaque carpet. The caller has already filled the whole square with ColorInterior, so each
    ''' level only punches the centre ninth with ColorExterior and recurses into the eight squares
    ''' around it. At depth 0 the square stays solid.
    ''' </summary>
    Private Sub DibujaAlfombraSierpinski(ByRef Cuadrado As RectangleF, Optional Iteracion As Integer = 0)
        ' Dibuja una Alfombra de Sierpinski triangulando interiormente en el mapa de bits.
        ' Como los triángulos internos, los cuadrados interiores se acaban suprimiendo en el interior porque acaban siendo del color de fondo del exterior.
        Dim LadoInterno As Double = Cuadrado.Width / 3
        If CInt(LadoInterno) = 0 Then Exit Sub
        Dim CuadradoCentral As RectangleF = New RectangleF(New PointF(Cuadrado.X + LadoInterno, Cuadrado.Y + LadoInterno), New SizeF(LadoInterno, LadoInterno))
        ' Iteracion indica el índice de iteraciones actuales y el propósito del valor es indicar cuándo se ha profundizado el máximo o no.
        If Iteracion < HSBIteraciones.Value Then
            ' Cuadrado interior
            GRSierpinski.FillRectangle(New SolidBrush(ColorExterior), CuadradoCentral)
            Iteracion += 1
            '  ______________________________
            ' |  A    |      |   A   |      |
            ' |_______A      A       A      A
            ' |   A   |      |   A   |      |
            ' A_______|______A_______|______A
            ' |       |      |       |      |
            ' A       A______A       A______A
            ' |   A   |      |   A   |      |
            ' |_______|      |_______|      |
            '
            ' Como se observa, el cuadrado interior, cuando se divide en nueve cuadrados es del mismo tamaño, como se deriva de lo que sigue:
            '      El cuadrado del lado de un cuarto es significativamente menos de la mitada que el del lado de la mitad.
            '      El área de la tercera parte es siempre inferior (Tercera parte de un lado dividido por 2), de modo que el total es:
            '      (Tercera parte de un lado al cuadrado) * 9 = Área de un cuadrado
            ' Dado que la división en tres partes, del doble que en anchura que en altura, es la derivada en cuatro triángulos (cuadrados) de la mitad.
            ' y la triangulación, el doble que en anchura que en altura, la derivada en cuatro triángulos (cuadrados) de la mitad, es simétrica.
            ' La derivada en cuatro triángulos (cuadrados) de la mitad queda sustituida por nueve de la tercera parte.
            Dim LadoSuperiorInternos As SizeF = New SizeF(LadoInterno, LadoInterno)
            ' Primer cuadrado
            Dim CuadradoSuperiorIzquierdo As RectangleF = New RectangleF(Cuadrado.Location, LadoSuperiorInternos)
            DibujaAlfombraSierpinski(CuadradoSuperiorIzquierdo, Iteracion)
            ' Segundo cuadrado
            Dim CuadradoSuperiorCentral As RectangleF = New RectangleF(New PointF(Cuadrado.Location.X + LadoInterno, Cuadrado.Location.Y), LadoSuperiorInternos)
            DibujaAlfombraSierpinski(CuadradoSuperiorCentral, Iteracion)
            ' Tercer cuadrado
            Dim CuadradoSuperiorDerecho As RectangleF = New RectangleF(New PointF(Cuadrado.Location.X + LadoInterno * 2, Cuadrado.Location.Y), LadoSuperiorInternos)
            DibujaAlfombraSierpinski(CuadradoSuperiorDerecho, Iteracion)
            ' Cuarto cuadrado
            Dim CuadradoMedioDerecho As RectangleF = New RectangleF(New PointF(Cuadrado.Location.X + LadoInterno * 2, Cuadrado.Location.Y + LadoInterno), LadoSuperiorInternos)
            DibujaAlfombraSierpinski(CuadradoMedioDerecho, Iteracion)
            ' Quinto cuadrado
            Dim CuadradoInferiorDerecho As RectangleF = New RectangleF(New PointF(Cuadrado.Location.X + LadoInterno * 2, Cuadrado.Location.Y + LadoInterno * 2), LadoSuperiorInternos)
            DibujaAlfombraSierpinski(CuadradoInferiorDerecho, Iteracion)
            ' Sexto cuadrado
            Dim CuadradoInferiorCentral As RectangleF = New RectangleF(New PointF(Cuadrado.Location.X + LadoInterno, Cuadrado.Location.Y + LadoInterno * 2), LadoSuperiorInternos)
            DibujaAlfombraSierpinski(CuadradoInferiorCentral, Iteracion)
            ' Séptimo cuadrado
            Dim CuadradoInferiorIzquierdo As RectangleF = New RectangleF(New PointF(Cuadrado.Location.X, Cuadrado.Location.Y + LadoInterno * 2), LadoSuperiorInternos)
            DibujaAlfombraSierpinski(CuadradoInferiorIzquierdo, Iteracion)
            ' Octavo cuadrado
            Dim CuadradoMedioIzquierdo As RectangleF = New RectangleF(New PointF(Cuadrado.Location.X, Cuadrado.Location.Y + LadoInterno), LadoSuperiorInternos)
            DibujaAlfombraSierpinski(CuadradoMedioIzquierdo, Iteracion)
        End If
    End Sub
    Private Sub PColorExterior_Click(sender As Object, e As EventArgs) Handles PColorExterior.Click
        CDColor.Color = ColorExterior
        If CDColor.ShowDialog() = DialogResult.OK Then
            PColorExterior.BackColor = CDColor.Color
            ColorExterior = CDColor.Color
            TemporizadorSierpinski.Stop()
            TemporizadorSierpinski.Start()
        End If
    End Sub
    Private Sub PColorInterior_Click(sender As Object, e As EventArgs) Handles PColorInterior.Click
        CDColor.Color = ColorInterior
        If CDColor.ShowDialog() = DialogResult.OK Then
            PColorInterior.BackColor = CDColor.Color
            ColorInterior = CDColor.Color
            TemporizadorSierpinski.Stop()
            TemporizadorSierpinski.Start()
        End If
    End Sub
    Private Sub CBTamaños_SelectedValueChanged(sender As Object, e As EventArgs) Handles CBTamaños.SelectedValueChanged
        TemporizadorSierpinski.Stop()
        TemporizadorSierpinski.Start()
    End Sub
    ''' <summary>
    ''' There are three ways in. With this checkbox as sender, from the user or a redraw, the bitmap
    ''' is shown in the main window. With another window's checkbox as sender, this box is
    ''' unchecked. With Nothing as sender, the main background is restored only when no preview box
    ''' anywhere is checked. Any other sender type makes DirectCast throw.
    ''' </summary>
    Friend Sub CHKPrevisualizarSierpinski_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKPrevisualizarSierpinski.CheckStateChanged
        Dim QuienInvoca As CheckBox = Nothing
        If Not IsNothing(sender) Then
            QuienInvoca = DirectCast(sender, CheckBox)
        End If
        ' In VB, And and AndAlso share precedence and evaluate left to right, so the IsNothing
        ' test must stay left of AndAlso; otherwise Name would be read on Nothing. Callers are
        ' told apart by Name, so every preview checkbox needs a distinct Name.
        If CHKPrevisualizarSierpinski.Checked And Not IsNothing(QuienInvoca) AndAlso QuienInvoca.Name = CHKPrevisualizarSierpinski.Name Then
            ' Es llamado desde este elemento.
            FRMAgregado.CHKPrevisualizarAgregado_CheckStateChanged(CHKPrevisualizarSierpinski, Nothing)
            FRMCaleidoscopio.CHKPrevisualizarCaleidoscopio_CheckStateChanged(CHKPrevisualizarSierpinski, Nothing)
            FRMRenderizador.CHKPrevisualizarResolucion_CheckStateChanged(CHKPrevisualizarSierpinski, Nothing)
            FRMPitagoras.CHKPrevisualizarPitagoras_CheckStateChanged(CHKPrevisualizarSierpinski, Nothing)
            FRMCopos.CHKPrevisualizarCopos_CheckStateChanged(CHKPrevisualizarSierpinski, Nothing)
            FRMRuido.CHKPrevisualizarRuido_CheckStateChanged(CHKPrevisualizarSierpinski, Nothing)
            FRMDiagrama.CHKPrevisualizarDiagrama_CheckStateChanged(CHKPrevisualizarSierpinski, Nothing)
            FRMMapaJulias.CHKPrevisualizarMapa_CheckStateChanged(CHKPrevisualizarSierpinski, Nothing)
            FRMRiemann.CHKPrevisualizarEsfera_CheckStateChanged(CHKPrevisualizarSierpinski, Nothing)
            FRMDescriptorLagrangiano.CHKPrevisualizarDLD_CheckStateChanged(CHKPrevisualizarSierpinski, Nothing)
            ' Before the first draw MBSierpinski is Nothing, and execution falls through to
            ' restore ImagenFondo. Exit Sub skips that restore, including when the main window is
            ' minimized and nothing was changed.
            If Not IsNothing(MBSierpinski) Then
                If Not MainFormInstance.WindowState = FormWindowState.Minimized Then
                    ' The image is scaled to the client area minus the menu strip height. The
                    ' close-preview button stays hidden while the active form or any listed window
                    ' is maximized.
                    MainFormInstance.Espacio.BackgroundImage = Imagenes.DameVistaPrevia(MBSierpinski, New Size(MainFormInstance.ClientSize.Width, MainFormInstance.ClientSize.Height - MainFormInstance.MSPrincipal.Height))
                    MainFormInstance.BTNCerrarVistaPrevia.Visible = If(MainFormInstance.FRMActivo.WindowState = FormWindowState.Maximized _
                                                                     OrElse (FRMFractalesLineales.Visible AndAlso FRMFractalesLineales.WindowState = FormWindowState.Maximized) _
                                                                     OrElse (FRMAutomataCelular.Visible AndAlso FRMAutomataCelular.WindowState = FormWindowState.Maximized) _
                                                                     OrElse (FRMLaberintos.Visible AndAlso FRMLaberintos.WindowState = FormWindowState.Maximized),
                                                                        False,
                                                                        True)
                End If
                Exit Sub
            End If
        Else
            If CHKPrevisualizarSierpinski.Checked And Not IsNothing(QuienInvoca) AndAlso QuienInvoca.Name <> CHKPrevisualizarSierpinski.Name Then
                ' No es llamado desde este elemento, refleja que este estado es verdadero cuando en realidad se encuentra desplegado por el FRMActivo.
                CHKPrevisualizarSierpinski.Checked = False
            Else
                ' The non-short-circuit And evaluates every checkbox. The background is restored
                ' only when none is checked and the close button still shows.
                If Not FRMAgregado.CHKPrevisualizarAgregado.Checked And Not FRMCaleidoscopio.CHKPrevisualizarCaleidoscopio.Checked And Not FRMRenderizador.CHKPrevisualizarResolucion.Checked _
                And Not CHKPrevisualizarSierpinski.Checked And Not FRMPitagoras.CHKPrevisualizarPitagoras.Checked And Not FRMCopos.CHKPrevisualizarCopos.Checked _
                And Not FRMRuido.CHKPrevisualizarRuido.Checked And Not FRMDiagrama.CHKPrevisualizarDiagrama.Checked And Not FRMMapaJulias.CHKPrevisualizarMapa.Checked _
                And Not FRMRiemann.CHKPrevisualizarEsfera.Checked And Not FRMDescriptorLagrangiano.CHKPrevisualizarDLD.Checked And MainFormInstance.BTNCerrarVistaPrevia.Visible Then
                    MainFormInstance.BTNCerrarVistaPrevia.Visible = False
                Else
                    Exit Sub
                End If
            End If
        End If
        MainFormInstance.Espacio.BackgroundImage = ImagenFondo
    End Sub
    Private Sub RBTriangulo_CheckedChanged(sender As Object, e As EventArgs) Handles RBTriangulo.CheckedChanged
        If RBTriangulo.Checked Then
            ' Lowering Maximum below Value clamps Value and raises ValueChanged, which redraws.
            ' Otherwise Value is unchanged, so the handler is called directly to redraw the new
            ' figure.
            If HSBIteraciones.Value > IteracionesTrianguloMax Then
                HSBIteraciones.Maximum = IteracionesTrianguloMax
            Else
                HSBIteraciones.Maximum = IteracionesTrianguloMax
                HSBIteraciones_ValueChanged(Nothing, Nothing)
            End If
        End If
    End Sub
    Private Sub RBAlfombra_CheckedChanged(sender As Object, e As EventArgs) Handles RBAlfombra.CheckedChanged
        If RBAlfombra.Checked Then
            ' This works as in the triangle case, with Maximum 8.
            If HSBIteraciones.Value > IteracionesAlfombraMax Then
                HSBIteraciones.Maximum = IteracionesAlfombraMax
            Else
                HSBIteraciones.Maximum = IteracionesAlfombraMax
                HSBIteraciones_ValueChanged(Nothing, Nothing)
            End If
        End If
    End Sub
#End Region

End Class
