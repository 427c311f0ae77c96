' Lets the user place an open polyline of control points on a grid and draws a self-similar line
' fractal from it, where each segment is replaced, level after level, by a scaled and turned copy
' of the polyline. The points are kept twice: PuntosPantalla holds bitmap pixel positions and
' PuntosPlano holds the same vertices as complex numbers in the plane bounded by XMin..XMax and
' YMin..YMax. Mouse edits rebuild PuntosPlano from PuntosPantalla, while loaded patterns go the
' other way. Three same-sized bitmaps (grid, fractal, pattern) are layered onto PBLineal by
' DameVistaPrevia after each change. Releasing the left button starts a countdown in
' TemporizadorDibujo whose end, like a right click, runs Dibuja, which picks a recursion depth and
' calls DibujaLinear. FRMFractalesLineales_Shown must run before the rest, because it sizes the
' bitmaps, creates their Graphics objects and sets the plane bounds and scale that every other
' method reads.
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Numerics
Imports FFExplorer.Serializador

Partial Friend Class FRMFractalesLineales

    'Patrones de Curvas
    Dim Patron_Curvas_00 As Complex() = New Complex() {New Complex(-1.125, 0), New Complex(-0.375, 0),
        New Complex(0, 3.0 / 4.0), New Complex(3.0 / 8.0, 0), New Complex(1.125, 0)}
    ''' <summary>
    ''' Like its neighbours, this pattern lists open-polyline vertices in plane units, with Real as
    ''' x and Imaginary as y, measured from the plane centre. The vector from its first vertex to
    ''' its last is the reference vector that DibujaLinear scales each copy against.
    ''' </summary>
    Dim Patron_Curvas_01 As Complex() = New Complex() {New Complex(-1.125, 0), New Complex(-3.0 / 8.0, 0),
        New Complex(-1.0 / 4.0, 0.75), New Complex(-1.0 / 8.0, 0), New Complex(1.125, 0)}
    Dim Patron_Curvas_02 As Complex() = New Complex() {New Complex(-1.125, 0), New Complex(0, 0),
        New Complex(0, 0.875), New Complex(0, 0), New Complex(1.125, 0)}
    Dim Patron_Curvas_03 As Complex() = New Complex() {New Complex(-1.0 / 2.0, -1.0 / 4.0), New Complex(0, 1.0 / 4.0),
        New Complex(1.0 / 2.0, -1.0 / 4.0)}
    Dim Patron_Curvas_04 As Complex() = New Complex() {New Complex(-7.0 / 8.0, 0), New Complex(-1.0 / 8.0, 0),
        New Complex(5.0 / 8.0, 23.0 / 40.0), New Complex(3.0 / 4.0, 17.0 / 40.0)}
    Dim Patron_Curvas_05 As Complex() = New Complex() {New Complex(-0.441176470588235, 0), New Complex(-0.441176470588235, 0.294117647058824),
        New Complex(0.441176470588236, 0), New Complex(0.735294117647059, 0)}

    ''' <summary>
    ''' Table order must match the item order in both the load and the new submenus, because
    ''' CargaPatronIntegrado picks a pattern by the clicked item's index in its parent menu.
    ''' </summary>
    Dim Patrones_Curvas As Complex()() = New Complex()() {Patron_Curvas_00, Patron_Curvas_01, Patron_Curvas_02,
        Patron_Curvas_03, Patron_Curvas_04, Patron_Curvas_05}

    'Patrones de Espirales
    Dim Patron_Espirales_00 As Complex() = New Complex() {New Complex(-1.0 / 2.0, -1.0 / 2.0), New Complex(-1.0 / 2.0, 0), New Complex(1.0 / 2.0, 0), New Complex(1.0 / 2.0, 1.0 / 2.0)}
    Dim Patron_Espirales_01 As Complex() = New Complex() {New Complex(-1.0 / 4.0, -1.0 / 8.0), New Complex(1.0 / 8.0, 1.0 / 4.0), New Complex(3.0 / 8.0, 0)}

    Dim Patrones_Espirales As Complex()() = New Complex()() {Patron_Espirales_00, Patron_Espirales_01}

    'Patrones de Triángulos
    Dim Patron_Triangulos_00 As Complex() = New Complex() {New Complex(-1.0 / 2, 0), New Complex(0, 0), New Complex(-1.0 / 4, 0.4325),
        New Complex(1.0 / 4, 0.4325), New Complex(0, 0), New Complex(1.0 / 2, 0)}
    Dim Patron_Triangulos_01 As Complex() = New Complex() {New Complex(-1, 0), New Complex(0, 0), New Complex(1, 0),
        New Complex(1.0 / 2.0, 0.865), New Complex(0, 0), New Complex(1, 0)}
    ''' <summary>
    ''' In Visual Basic, / always divides in floating point, so -3 / 8 here is -0.375, the same as
    ''' the 3.0 / 8.0 terms beside it.
    ''' </summary>
    Dim Patron_Triangulos_02 As Complex() = New Complex() {New Complex(-1.125, -3.0 / 8.0), New Complex(-3.0 / 8.0, -3.0 / 8.0),
        New Complex(-3 / 8, 3.0 / 8.0), New Complex(3.0 / 8.0, 3.0 / 8.0), New Complex(3.0 / 8.0, -3.0 / 8.0), New Complex(1.125, -3.0 / 8.0)}

    Dim Patrones_Triangulos As Complex()() = New Complex()() {Patron_Triangulos_00, Patron_Triangulos_01, Patron_Triangulos_02}

    'Patrones de Cuadrados
    Dim Patron_Cuadrados_00 As Complex() = New Complex() {New Complex(-1.125, 0), New Complex(-3.0 / 8.0, 0), New Complex(3.0 / 8.0, 0),
        New Complex(3.0 / 8.0, 0.75), New Complex(-3.0 / 8.0, 0.75), New Complex(-3.0 / 8.0, 0), New Complex(3.0 / 8.0, 0),
        New Complex(1.125, 0)}
    Dim Patron_Cuadrados_01 As Complex() = New Complex() {New Complex(-1.0 / 2.0, -1.0 / 8.0), New Complex(1.0 / 8.0, -1.0 / 8.0),
        New Complex(1.0 / 8.0, 1.0 / 8.0), New Complex(-1.0 / 8.0, 1.0 / 8.0), New Complex(-1.0 / 8.0, -1.0 / 8.0),
        New Complex(1.0 / 8.0, -1.0 / 8.0)}
    Dim Patron_Cuadrados_02 As Complex() = New Complex() {New Complex(1.0 / 8.0, 0.395833333333333), New Complex(1.0 / 8.0, -1.0 / 8.0),
        New Complex(1.0 / 8.0, 1.0 / 8.0), New Complex(-1.0 / 8.0, 1.0 / 8.0), New Complex(-1.0 / 8.0, -1.0 / 8.0), New Complex(1.0 / 8.0, -1.0 / 8.0)}
    Dim Patron_Cuadrados_03 As Complex() = New Complex() {New Complex(-1.225, 0), New Complex(0, 0), New Complex(3.0 / 4.0, 0),
        New Complex(3.0 / 4.0, 3.0 / 4.0), New Complex(0, 3.0 / 4.0), New Complex(0, 0), New Complex(3.0 / 4.0, 0)}
    ''' <summary>
    ''' The expressions evaluate to 1/2 + 1/24 ≈ 0.5417 and 1/8 - 1/48 ≈ 0.1042. The first and last
    ''' vertices mirror each other through the origin.
    ''' </summary>
    Dim Patron_Cuadrados_04 As Complex() = New Complex() {New Complex(1.0 / 2.0 + 1.0 / 24.0, -(1.0 / 2.0 + 1.0 / 24.0)), New Complex(-(1.0 / 8.0 - 1.0 / 48.0), 1.0 / 8.0 - 1.0 / 48.0),
        New Complex(-(1.0 / 8.0 - 1.0 / 48.0), 5.0 / 16.0), New Complex(-5.0 / 16.0, 5.0 / 16.0),
        New Complex(-5.0 / 16.0, 1.0 / 8.0 - 1.0 / 48.0), New Complex(-(1.0 / 8.0 - 1.0 / 48.0), 1.0 / 8.0 - 1.0 / 48.0),
        New Complex(-(1.0 / 2.0 + 1.0 / 24), 1.0 / 2.0 + 1.0 / 24)}
    Dim Patron_Cuadrados_05 As Complex() = New Complex() {New Complex(-0.25, 0), New Complex(-0.125, 0.25),
        New Complex(0, 0), New Complex(0, -0.25), New Complex(0.25, -0.25), New Complex(0.25, 0)}
    Dim Patron_Cuadrados_06 As Complex() = New Complex() {New Complex(-0.75, 0.75), New Complex(0.25, -0.25),
        New Complex(0.25, 0.25), New Complex(-0.25, 0.25), New Complex(-0.25, -0.25), New Complex(0.25, -0.25)}
    Dim Patron_Cuadrados_07 As Complex() = New Complex() {New Complex(-1.2, -0.25), New Complex(0.375, -0.25),
        New Complex(0.375, 0.25), New Complex(-0.375, 0.25), New Complex(-0.375, -0.25), New Complex(0.375, -0.25)}
    Dim Patrones_Cuadrados As Complex()() = New Complex()() {Patron_Cuadrados_00, Patron_Cuadrados_01, Patron_Cuadrados_02,
        Patron_Cuadrados_03, Patron_Cuadrados_04, Patron_Cuadrados_05, Patron_Cuadrados_06, Patron_Cuadrados_07}

    'Patrones de Biomorfos
    Dim Patron_Biomorfos_00 As Complex() = New Complex() {New Complex(-5.0 / 8.0, -1.0 / 8.0), New Complex(-1.0 / 8.0, 1.0 / 8.0),
        New Complex(1.0 / 8.0, -1.0 / 8.0), New Complex(-1.0 / 8.0, 1.0 / 8.0)}
    Dim Patron_Biomorfos_01 As Complex() = New Complex() {New Complex(-3.0 / 4.0, 0), New Complex(-3.0 / 8.0, -0.075),
        New Complex(1.0 / 8.0, 0.125), New Complex(-0.075, 0.175)}
    Dim Patron_Biomorfos_02 As Complex() = New Complex() {New Complex(-5.0 / 8.0, -0.375), New Complex(0, 0),
        New Complex(0, 1.0 / 2.0), New Complex(0, 0), New Complex(5.0 / 8.0, -0.375)}
    Dim Patron_Biomorfos_03 As Complex() = New Complex() {New Complex(-0.75, -0.25), New Complex(-0.75, 0.25), New Complex(0, -0.25),
        New Complex(0.75, 0.25), New Complex(0.75, -0.25)}
    ''' <summary>
    ''' As above, -3 / 8 is floating-point division, giving -0.375.
    ''' </summary>
    Dim Patron_Biomorfos_04 As Complex() = New Complex() {New Complex(-1.0 / 4.0, -1.0 / 12.0), New Complex(-3 / 8, 1.0 / 24.0),
        New Complex(0, 7.0 / 48.0), New Complex(3.0 / 8.0, 1.0 / 24.0), New Complex(1.0 / 4.0, -1.0 / 12.0)}
    Dim Patron_Biomorfos_05 As Complex() = New Complex() {New Complex(-0.441176470588235, -0.294117647058824), New Complex(-0.323529411764706, 0), New Complex(0.323529411764706, 0), New Complex(0.441176470588235, -0.294117647058824)}
    Dim Patron_Biomorfos_06 As Complex() = New Complex() {New Complex(-0.441176470588235, 0.147058823529412), New Complex(-0.441176470588235, 0.441176470588235), New Complex(-0.147058823529412, 0.441176470588235), New Complex(0.147058823529412, -0.441176470588235), New Complex(0.441176470588236, -0.441176470588235),
        New Complex(0.441176470588236, -0.147058823529412)}

    Dim Patrones_Biomorfos As Complex()() = New Complex()() {Patron_Biomorfos_00, Patron_Biomorfos_01, Patron_Biomorfos_02,
        Patron_Biomorfos_03, Patron_Biomorfos_04, Patron_Biomorfos_05, Patron_Biomorfos_06}

    'Patrones de Tapices
    Dim Patron_Tapices_00 As Complex() = New Complex() {New Complex(-1.0 / 2.0, -1.0 / 8.0), New Complex(0, -3.0 / 8.0),
        New Complex(0, 1.0 / 8.0), New Complex(0, 5.0 / 8.0), New Complex(-1.0 / 4.0, 5.0 / 8.0), New Complex(0, 1.0 / 8.0),
        New Complex(-1.0 / 2.0, 1.0 / 8.0)}

    ''' <summary>
    ''' A single-entry table: only the first item of the matching submenus resolves to a pattern.
    ''' </summary>
    Dim Patrones_Tapices As Complex()() = New Complex()() {Patron_Tapices_00}

    'Variables Públicas
    Dim Iteraciones As Integer = 0
    ''' <summary>
    ''' When True, DibujaLinear takes each level's pen colour from ColoresPaleta. CambiarColorLinea
    ''' switches it off in favour of ColorLinea.
    ''' </summary>
    Friend UtilizarPaleta As Boolean = True
    ''' <summary>
    ''' When False, only the deepest level (Iteracion = Iteraciones) is drawn into the fractal
    ''' bitmap.
    ''' </summary>
    Friend DibujarTodasLasIteraciones As Boolean = True
    ''' <summary>
    ''' Flips the rotation formula, but only for the first recursion level. CargaPatron sets it from
    ''' its Inverso argument, and GuardarImagenFinal stores it with the points.
    ''' </summary>
    Friend Invertir As Boolean = False
    ''' <summary>
    ''' Snaps new and dragged points to the nearest multiple of DivisionesCuadricula pixels.
    ''' </summary>
    Friend AjustarACuadricula As Boolean = True
    ''' <summary>
    ''' Read only by DameVistaPrevia; saved images use GuardarImagenFinal's own IncluirCuadricula
    ''' flag.
    ''' </summary>
    Friend MostrarCuadricula As Boolean = True
    Friend ColorFondo As Color = Color.Transparent
    Friend ColorLinea As Color = Color.Blue
    ''' <summary>
    ''' A 256-entry palette; DibujaLinear spreads the recursion levels across its whole index range.
    ''' </summary>
    Friend ColoresPaleta As Color() = PaletaColor.DameColoresPaleta(256, Nothing)
    Friend NombrePaleta As String = Recursos.GetString("General_STRPorDefecto", CIGuardar)
    ''' <summary>
    ''' True only while Dibuja is running DibujaLinear.
    ''' </summary>
    Friend Calculando As Boolean = False
    ''' <summary>
    ''' Checked on entry to every DibujaLinear call, so setting it stops all remaining recursion.
    ''' DibujaLinear sets it on any exception, and Dibuja clears it afterwards.
    ''' </summary>
    Friend Interrumpir As Boolean = False
    ''' <summary>
    ''' Index of the point last hit by a MouseDown, which MouseDoubleClick deletes. A click that
    ''' hits no point leaves it unchanged.
    ''' </summary>
    Friend UltimoPuntoTocado As Integer = 0
    ''' <summary>
    ''' Vertices in bitmap pixels, already corrected for padding, in drawing order. New Point(-1) {}
    ''' is an empty array.
    ''' </summary>
    Friend PuntosPantalla As Point() = New Point(-1) {}
    ''' <summary>
    ''' Size shared by all three bitmaps. Shown makes it a multiple of twice DivisionesCuadricula,
    ''' so the centre pixel lies on a grid line.
    ''' </summary>
    Friend Tamaño As Size
    ''' <summary>
    ''' Caps the points a left click can add and the count shown in the add-point menu text.
    ''' </summary>
    Dim LimiteDePuntos As Byte = 8
    ''' <summary>
    ''' The same vertices in plane coordinates. This is what DibujaLinear receives and what
    ''' GuardarImagenFinal embeds in PNG files.
    ''' </summary>
    Dim PuntosPlano As Complex() = New Complex(-1) {}
    ''' <summary>
    ''' Grid, fractal and pattern layers; each Graphics object is created once in Shown and reused
    ''' for its bitmap's whole life.
    ''' </summary>
    Friend MBCuadricula As Bitmap
    Dim GRCuadricula As Graphics
    Friend MBFractal As Bitmap
    Dim GRFractal As Graphics
    Dim MBPatron As Bitmap
    Dim GRPatron As Graphics
    ''' <summary>
    ''' Plane bounds: x is fixed to -2..2 and the y range follows the bitmap's aspect ratio.
    ''' </summary>
    Dim XMin As Double
    Dim XMax As Double
    Dim YMin As Double
    Dim YMax As Double
    ''' <summary>
    ''' Pixels per plane unit. Shown makes both equal, e.g. 340 for a 1360-pixel width.
    ''' </summary>
    Dim PixelesPorPuntoX As Double
    Dim PixelesPorPuntoY As Double
    Dim LapizGris As New Pen(Color.Gray, 1)
    ''' <summary>
    ''' The solid white line is drawn first and the dashed red pen (dash pattern set in Load) over
    ''' it, so the pattern shows as alternating red and white.
    ''' </summary>
    Dim LapizPatronContinuo As New Pen(Color.White, 1)
    Dim LapizPatronDiscontinuoPersonalizado As New Pen(Color.Red, 1)
    ''' <summary>
    ''' Grid spacing in pixels, also used as the snapping step.
    ''' </summary>
    Dim DivisionesCuadricula As Integer = 10
    ''' <summary>
    ''' Countdown in milliseconds. Each tick subtracts the timer interval, MouseUp resets it to
    ''' 5000, and dragging or Dibuja(True) sets it to 0.
    ''' </summary>
    Friend DuracionTemporizador As Integer = 5000
    ''' <summary>
    ''' Offset of the bitmap inside PBLineal; the mouse handlers subtract it to get bitmap
    ''' coordinates.
    ''' </summary>
    Friend PaddingH As Double
    Friend PaddingV As Double

    Sub New()

        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Converts a plane-coordinate pattern to pixels, draws it with point markers, then starts a
    ''' calculation through a simulated right click. Empty patterns are ignored.
    ''' </summary>
    Friend Sub CargaPatron(ByVal Patron As Complex(), ByVal LimpiarAnterior As Boolean, ByVal Inverso As Boolean)

        If Patron.Length > 0 Then

            If LimpiarAnterior Then

                ' A simulated middle click goes through the MouseDown clearing branch, which wipes
                ' both layers and the point list (only while PBLineal is enabled).
                PBLineal_MouseDown(Nothing, New MouseEventArgs(MouseButtons.Middle, Nothing, Nothing, Nothing, Nothing))

            End If

            ' Plane units per pixel, the inverse of PixelesPorPuntoX. With 4/1360, a Real of
            ' -1.125 maps to 680 - 382.5 = 297.5, which Point stores as 298 because the
            ' Double-to-Integer conversion rounds halves to even.
            Dim ProporciónX As Double = (XMax - XMin) / Tamaño.Width
            Dim ProporciónY As Double = (YMax - YMin) / Tamaño.Height

            ' PuntosPlano now refers to the caller's array. The shown handlers always replace
            ' PuntosPlano with new arrays instead of writing into it, so the built-in pattern
            ' tables stay unchanged.
            PuntosPlano = Patron
            PuntosPantalla = New Point() {}

            For Each Valor As Complex In PuntosPlano

                ' Using the current Length as the new upper bound grows the array by exactly one
                ' slot while keeping its contents.
                ReDim Preserve PuntosPantalla(PuntosPantalla.Length)

                ' The y term is subtracted because pixel rows grow downward while the imaginary
                ' axis grows upward.
                PuntosPantalla(PuntosPantalla.Length - 1) = New Point(Tamaño.Width / 2 + Valor.Real / ProporciónX, Tamaño.Height / 2 - Valor.Imaginary / ProporciónY)

            Next

            GRPatron.DrawLines(LapizPatronContinuo, PuntosPantalla)
            GRPatron.DrawLines(LapizPatronDiscontinuoPersonalizado, PuntosPantalla)

            For Each Punto As Point In PuntosPantalla

                ' An 8×8 circle is centred on each point. Array.LastIndexOf fills the final point
                ' dark gray, and so also any earlier point with the same coordinates; the rest are
                ' white.
                GRPatron.FillEllipse(If(Array.LastIndexOf(PuntosPantalla, Punto) = PuntosPantalla.Length - 1, Brushes.DarkGray, Brushes.White), New Rectangle(New Point(Punto.X - 4, Punto.Y - 4), New Size(8, 8)))
                GRPatron.DrawEllipse(New Pen(LapizPatronDiscontinuoPersonalizado.Color), New Rectangle(New Point(Punto.X - 4, Punto.Y - 4), New Size(8, 8)))

            Next

            ' Invertir must be set before the simulated right click, because that click runs
            ' Dibuja(True) at once.
            Invertir = Inverso

            PBLineal_MouseDown(Nothing, New MouseEventArgs(MouseButtons.Right, Nothing, Nothing, Nothing, Nothing))

        End If

    End Sub

    ''' <summary>
    ''' Loads a built-in or random pattern chosen from a menu, clears the current design, draws the
    ''' pattern and starts a calculation. Invertir keeps its previous value.
    ''' </summary>
    Friend Sub CargaPatronIntegrado(Sender As ToolStripMenuItem)

        Dim PatronACargar As Complex()

        PatronACargar = New Complex() {}

        ' The clicked item's owner is a drop-down; that drop-down's OwnerItem is the submenu whose
        ' name selects the table.
        Dim SubmenúPadre As ToolStripMenuItem = CType(CType(Sender.Owner, ToolStripDropDown).OwnerItem, ToolStripMenuItem)

        ' The load and the new submenu of each family map to the same table. If no name matches,
        ' PatronACargar stays empty and nothing happens.
        Select Case SubmenúPadre.Name
            Case MainFormInstance.SubmenuLinealesCargarPatronCurvas.Name, MainFormInstance.SubmenuLinealesNuevoCurvas.Name
                PatronACargar = Patrones_Curvas(SubmenúPadre.DropDownItems.IndexOf(Sender))
            Case MainFormInstance.SubmenuLinealesCargarPatronEspirales.Name, MainFormInstance.SubmenuLinealesNuevoEspirales.Name
                PatronACargar = Patrones_Espirales(SubmenúPadre.DropDownItems.IndexOf(Sender))
            Case MainFormInstance.SubmenuLinealesCargarPatronTriangulos.Name, MainFormInstance.SubmenuLinealesNuevoTriangulos.Name
                PatronACargar = Patrones_Triangulos(SubmenúPadre.DropDownItems.IndexOf(Sender))
            Case MainFormInstance.SubmenuLinealesCargarPatronCuadrados.Name, MainFormInstance.SubmenuLinealesNuevoCuadrados.Name
                PatronACargar = Patrones_Cuadrados(SubmenúPadre.DropDownItems.IndexOf(Sender))
            Case MainFormInstance.SubmenuLinealesCargarPatronBiomorfos.Name, MainFormInstance.SubmenuLinealesNuevoBiomorfos.Name
                PatronACargar = Patrones_Biomorfos(SubmenúPadre.DropDownItems.IndexOf(Sender))
            Case MainFormInstance.SubmenuLinealesCargarPatronTapices.Name, MainFormInstance.SubmenuLinealesNuevoTapices.Name
                PatronACargar = Patrones_Tapices(SubmenúPadre.DropDownItems.IndexOf(Sender))
            Case MainFormInstance.SubmenuLinealesCargarPatronAleatorios.Name, MainFormInstance.SubmenuLinealesNuevoAleatorios.Name
                ' The item index sets the point count: the first item gives 3 points, the second
                ' 4, and so on.
                Dim NumeroDePuntos As Byte = SubmenúPadre.DropDownItems.IndexOf(Sender) + 3
                PatronACargar = DamePatronAleatorio(NumeroDePuntos)
        End Select


        If PatronACargar.Length > 0 Then

            ' Unlike CargaPatron, this always clears the previous design first.
            PBLineal_MouseDown(Nothing, New MouseEventArgs(MouseButtons.Middle, Nothing, Nothing, Nothing, Nothing))

            Dim ProporciónX As Double = (XMax - XMin) / Tamaño.Width
            Dim ProporciónY As Double = (YMax - YMin) / Tamaño.Height

            PuntosPlano = PatronACargar

            PuntosPantalla = New Point() {}

            For Each Valor As Complex In PuntosPlano
                ReDim Preserve PuntosPantalla(PuntosPantalla.Length)
                PuntosPantalla(PuntosPantalla.Length - 1) = New Point(Tamaño.Width / 2 + Valor.Real / ProporciónX, Tamaño.Height / 2 - Valor.Imaginary / ProporciónY)
            Next

            GRPatron.DrawLines(LapizPatronContinuo, PuntosPantalla)
            GRPatron.DrawLines(LapizPatronDiscontinuoPersonalizado, PuntosPantalla)

            For Each Punto As Point In PuntosPantalla

                GRPatron.FillEllipse(If(Array.LastIndexOf(PuntosPantalla, Punto) = PuntosPantalla.Length - 1, Brushes.DarkGray, Brushes.White), New Rectangle(New Point(Punto.X - 4, Punto.Y - 4), New Size(8, 8)))
                GRPatron.DrawEllipse(New Pen(LapizPatronDiscontinuoPersonalizado.Color), New Rectangle(New Point(Punto.X - 4, Punto.Y - 4), New Size(8, 8)))

            Next

            PBLineal_MouseDown(Nothing, New MouseEventArgs(MouseButtons.Right, Nothing, Nothing, Nothing, Nothing))

        End If

    End Sub


    ''' <summary>
    ''' Fills PuntosPlano with random vertices and returns that same array. Each coordinate is the
    ''' difference of two scaled random terms; with XMin = -2 and XMax = 2, x = 1.6·r1 - 1.6·r2 lies
    ''' strictly between -1.6 and 1.6.
    ''' </summary>
    Friend Function DamePatronAleatorio(ByRef NumeroDePuntos As Byte) As Complex()

        Dim ProporciónX As Double = (XMax - XMin) / Tamaño.Width
        Dim ProporciónY As Double = (YMax - YMin) / Tamaño.Height

        PuntosPlano = New Complex() {}

        For i As Byte = 0 To NumeroDePuntos - 1

            ReDim Preserve PuntosPlano(PuntosPlano.Length)
            ' Rnd returns values in [0, 1). The y range scales the same way from YMin and YMax,
            ' e.g. about ±0.89 when YMax is 1.12.
            PuntosPlano(PuntosPlano.Length - 1) = New Complex(XMax * 0.8 * Rnd() + XMin * 0.8 * Rnd(), YMax * 0.8 * Rnd() + YMin * 0.8 * Rnd())

        Next

        Return PuntosPlano

    End Function


    ''' <summary>
    ''' Shows the designer's menu and checks its view entry while this form is active.
    ''' </summary>
    Private Sub FRMFractalesLineales_Activated(sender As Object, e As EventArgs) Handles Me.Activated

        MainFormInstance.SubmenuVerDiseñadorFractalesLineales.CheckState = CheckState.Checked
        MainFormInstance.MenuDiseñadorLineales.Visible = True

    End Sub
    ''' <summary>
    ''' On losing focus the view entry turns Indeterminate instead of unchecked, and the designer
    ''' menu is hidden.
    ''' </summary>
    Private Sub FRMFractalesLineales_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate

        If MainFormInstance.SubmenuVerDiseñadorFractalesLineales.Checked Then
            MainFormInstance.SubmenuVerDiseñadorFractalesLineales.CheckState = CheckState.Indeterminate
        End If

        MainFormInstance.MenuDiseñadorLineales.Visible = False

    End Sub

    ''' <summary>
    ''' Shows the window-control items in the designer menu only when maximized, and keeps the
    ''' screen-sized PBLineal centred in the client area.
    ''' </summary>
    Private Sub FRMFractalesLineales_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        If Me.IsHandleCreated Then
            If Me.WindowState = FormWindowState.Maximized Then
                'Al maximizar el formulario desaparece el último menú
                MainFormInstance.SubmenuLinealesMinimizar.Visible = True
                MainFormInstance.SubmenuLinealesRestaurar.Visible = True
                MainFormInstance.SubmenuLinealesCerrar.Visible = True
                MainFormInstance.BTNCerrarVistaPrevia.Visible = False
            Else
                MainFormInstance.SubmenuLinealesMinimizar.Visible = False
                MainFormInstance.SubmenuLinealesRestaurar.Visible = False
                MainFormInstance.SubmenuLinealesCerrar.Visible = False
                ' Stop followed by Start restarts the timer's full interval, so it only fires
                ' after resizing pauses.
                MainFormInstance.TemporizadorResize.Stop()
                MainFormInstance.TemporizadorResize.Start()
            End If
        End If

        If Me.Visible Then
            PBLineal.Dock = DockStyle.None
            ' PBLineal is larger than the client area, so this negative offset keeps its centre,
            ' the plane origin, in view.
            PBLineal.Location = New Point(Me.ClientSize.Width / 2 - PBLineal.Width / 2, Me.ClientSize.Height / 2 - PBLineal.Height / 2)
        End If

    End Sub

    ''' <summary>
    ''' Sizes the canvas and bitmaps, sets up the plane mapping, draws the grid and shows the first
    ''' preview. The other methods depend on the state set here.
    ''' </summary>
    Private Sub FRMFractalesLineales_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        ' Lets pending window messages be processed before the sizes are read.
        Application.DoEvents()

        PBLineal.Dock = DockStyle.None
        ' The PictureBox is made as large as the primary screen, so the bitmaps do not depend on
        ' the form's current size.
        PBLineal.Width = Screen.PrimaryScreen.Bounds.Width
        PBLineal.Height = Screen.PrimaryScreen.Bounds.Height

        PBLineal.Location = New Point(Me.ClientSize.Width / 2 - PBLineal.Width / 2, Me.ClientSize.Height / 2 - PBLineal.Height / 2)

        ' Worked example for a 1366×768 client area: the width gives 683 - 1 = 682, then 682 - 2 =
        ' 680, then 1360; the height gives 384, then 380, then 760. Both results are multiples of
        ' 20, so half of each falls on a grid line.
        Tamaño = New Size(CInt(PBLineal.ClientSize.Width / 2 - PBLineal.ClientSize.Width / 2 Mod 2), CInt(PBLineal.ClientSize.Height / 2 - PBLineal.ClientSize.Height / 2 Mod 2))
            Tamaño = New Size(Tamaño.Width - Tamaño.Width Mod DivisionesCuadricula, Tamaño.Height - Tamaño.Height Mod DivisionesCuadricula)
            Tamaño = New Size(Tamaño.Width * 2, Tamaño.Height * 2)

            ' Centres the bitmap in the box; for the example above this gives 3 and 4 pixels.
            PaddingH = ((PBLineal.ClientSize.Width - Tamaño.Width) / 2)
            PaddingV = ((PBLineal.ClientSize.Height - Tamaño.Height) / 2)

            PBLineal.Padding = New Padding(PaddingH, PaddingV, 0, 0)

            MBCuadricula = New Bitmap(Tamaño.Width, Tamaño.Height)
            GRCuadricula = Graphics.FromImage(MBCuadricula)
            MBFractal = New Bitmap(Tamaño.Width, Tamaño.Height)
            GRFractal = Graphics.FromImage(MBFractal)
            MBPatron = New Bitmap(Tamaño.Width, Tamaño.Height)
            GRPatron = Graphics.FromImage(MBPatron)

            XMin = -2 : XMax = 2
            ' Choosing y from the aspect ratio keeps the scale equal on both axes: 1360×760 gives
            ' YMax ≈ 1.1176, and both PixelesPorPunto values are 340.
            YMin = XMin / (Tamaño.Width / Tamaño.Height) : YMax = -XMin / (Tamaño.Width / Tamaño.Height)

            PixelesPorPuntoX = Tamaño.Width / (XMax - XMin)
            PixelesPorPuntoY = Tamaño.Height / (YMax - YMin)

        Me.SetClientSizeCore(Tamaño.Width, Tamaño.Height)

        ' The grid is drawn before smoothing is switched on, so its one-pixel lines stay crisp;
        ' only later drawing is antialiased.
        DibujaCuadricula()

        GRCuadricula.SmoothingMode = SmoothingMode.HighQuality
        GRFractal.SmoothingMode = SmoothingMode.HighQuality
        GRPatron.SmoothingMode = SmoothingMode.HighQuality

        DameVistaPrevia()

    End Sub

    ''' <summary>
    ''' Restores the normal window state before closing and unchecks the designer's view entry.
    ''' </summary>
    Private Sub FRMFractalesLineales_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        WindowState = FormWindowState.Normal
        MainFormInstance.SubmenuVerDiseñadorFractalesLineales.Checked = False

    End Sub


    ''' <summary>
    ''' Paints the grid layer. Lines every DivisionesCuadricula pixels start from the centre and go
    ''' outward so that one always passes through the origin; ticks and dots mark every 50 pixels
    ''' from the centre, and the axes are drawn last.
    ''' </summary>
    Private Sub DibujaCuadricula()

        GRCuadricula.Clear(Color.White)

        ' Rightward pass; every fifth line (50 px from centre) gets a 20-pixel gray tick across
        ' the horizontal axis.
        For i As Integer = Tamaño.Width / 2 To Tamaño.Width - 1 Step DivisionesCuadricula
            GRCuadricula.DrawLine(Pens.LightGray, i, 0, i, Tamaño.Height - 1)
            If (i - Tamaño.Width / 2) Mod 50 = 0 Then
                GRCuadricula.DrawLine(Pens.Gray, i, Tamaño.Height \ 2 - 10, i, Tamaño.Height \ 2 + 10)
            End If
        Next

        ' Leftward pass with a negative step; the centre column is drawn again, which does no
        ' harm.
        For i As Integer = Tamaño.Width / 2 To 0 Step 0 - DivisionesCuadricula
            GRCuadricula.DrawLine(Pens.LightGray, i, 0, i, Tamaño.Height - 1)
            If -(i - Tamaño.Width / 2) Mod 50 = 0 Then
                GRCuadricula.DrawLine(Pens.Gray, i, Tamaño.Height \ 2 - 10, i, Tamaño.Height \ 2 + 10)
            End If
        Next

        ' Downward pass over rows. On rows 50 pixels apart it adds a tick on the vertical axis and
        ' 3-pixel dots at each 50-pixel crossing.
        For j As Integer = Tamaño.Height / 2 To Tamaño.Height - 1 Step DivisionesCuadricula

            GRCuadricula.DrawLine(Pens.LightGray, 0, j, Tamaño.Width - 1, j)

            If (j - Tamaño.Height / 2) Mod 50 = 0 Then
                GRCuadricula.DrawLine(Pens.Gray, Tamaño.Width \ 2 - 10, j, Tamaño.Width \ 2 + 10, j)
                For i As Integer = Tamaño.Width / 2 To 0 Step 0 - DivisionesCuadricula
                    If (i - Tamaño.Width / 2) Mod 50 = 0 Then
                        GRCuadricula.FillEllipse(Brushes.DarkGray, New RectangleF(New PointF(i - 1.5, j - 1.5), New SizeF(3, 3)))
                    End If
                Next
                For i As Integer = Tamaño.Width / 2 To Tamaño.Width - 1 Step DivisionesCuadricula
                    If (i - Tamaño.Width / 2) Mod 50 = 0 Then
                        GRCuadricula.FillEllipse(Brushes.DarkGray, New RectangleF(New PointF(i - 1.5, j - 1.5), New SizeF(3, 3)))
                    End If
                Next
            End If

        Next

        ' Upward pass, mirroring the downward one.
        For j As Integer = Tamaño.Height / 2 To 0 Step 0 - DivisionesCuadricula

            GRCuadricula.DrawLine(Pens.LightGray, 0, j, Tamaño.Width - 1, j)

            If -(j - Tamaño.Height / 2) Mod 50 = 0 Then
                GRCuadricula.DrawLine(Pens.Gray, Tamaño.Width \ 2 - 10, j, Tamaño.Width \ 2 + 10, j)
                For i As Integer = Tamaño.Width / 2 To 0 Step 0 - DivisionesCuadricula
                    If (i - Tamaño.Width / 2) Mod 50 = 0 Then
                        GRCuadricula.FillEllipse(Brushes.DarkGray, New RectangleF(New PointF(i - 1.5, j - 1.5), New SizeF(3, 3)))
                    End If
                Next
                For i As Integer = Tamaño.Width / 2 To Tamaño.Width - 1 Step DivisionesCuadricula
                    If (i - Tamaño.Width / 2) Mod 50 = 0 Then
                        GRCuadricula.FillEllipse(Brushes.DarkGray, New RectangleF(New PointF(i - 1.5, j - 1.5), New SizeF(3, 3)))
                    End If
                Next
            End If

        Next

        ' The axes are drawn after the grid lines so that they stay on top.
        GRCuadricula.DrawLine(Pens.Black, New Point(0, Tamaño.Height / 2), New Point(Tamaño.Width, Tamaño.Height / 2))
        GRCuadricula.DrawLine(Pens.Black, New Point(Tamaño.Width / 2, 0), New Point(Tamaño.Width / 2, Tamaño.Height))

    End Sub

    ''' <summary>
    ''' A left release with at least 3 points restarts the 5-second countdown to an automatic
    ''' calculation; any other release only shows the edit-mode title. It also ends any drag.
    ''' </summary>
    Private Sub PBLineal_MouseUp(sender As Object, e As MouseEventArgs) Handles PBLineal.MouseUp

        If e.Button = MouseButtons.Left AndAlso PuntosPantalla.Length >= 3 Then
            DuracionTemporizador = 5000
            TemporizadorDibujo.Enabled = True
        Else
            Text = Recursos.GetString("FRMFractalesLineales_ModoEdicion", CIRecursos)
        End If

        Dentro = False
        Indice = -1

    End Sub
    ''' <summary>
    ''' Deletes the point at UltimoPuntoTocado, redraws the pattern layer, rebuilds PuntosPlano and
    ''' stops the countdown if fewer than 3 points remain.
    ''' </summary>
    Friend Sub PBLineal_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles PBLineal.MouseDoubleClick

        If e.Button = MouseButtons.Left Then

            ' The array is cloned and then copied back element by element, skipping the deleted
            ' index.
            Dim PuntosPantallaTemporales As Point() = CType(PuntosPantalla.Clone(), Point())

            PuntosPantalla = New Point() {}

            For i As Integer = 0 To PuntosPantallaTemporales.Length - 1
                If Not i = UltimoPuntoTocado Then 'Ignora este punto
                    ReDim Preserve PuntosPantalla(PuntosPantalla.Length)
                    PuntosPantalla(PuntosPantalla.Length - 1) = PuntosPantallaTemporales(i)
                End If
            Next

            GRPatron.Clear(Color.Transparent)
            ' The fractal layer is cleared because it no longer matches the points.
            GRFractal.Clear(Color.Transparent)

            ' DrawLines is called only when there are at least two points.
            If PuntosPantalla.Length >= 2 Then
                GRPatron.DrawLines(LapizPatronContinuo, PuntosPantalla)
                GRPatron.DrawLines(LapizPatronDiscontinuoPersonalizado, PuntosPantalla)
            End If


            PuntosPlano = New Complex() {}

            For Each Punto As Point In PuntosPantalla

                GRPatron.FillEllipse(If(Array.LastIndexOf(PuntosPantalla, Punto) = PuntosPantalla.Length - 1, Brushes.DarkGray, Brushes.White), New Rectangle(New Point(Punto.X - 4, Punto.Y - 4), New Size(8, 8)))
                GRPatron.DrawEllipse(New Pen(LapizPatronDiscontinuoPersonalizado.Color), New Rectangle(New Point(Punto.X - 4, Punto.Y - 4), New Size(8, 8)))

                ReDim Preserve PuntosPlano(PuntosPlano.Length)
                ' Pixel-to-plane mapping: with 340 pixels per unit, pixel (680, 380) becomes (0,
                ' 0) and pixel (1020, 210) becomes (1, 0.5).
                PuntosPlano(PuntosPlano.Length - 1) = New Complex(XMin + Punto.X / PixelesPorPuntoX, YMax - Punto.Y / PixelesPorPuntoY)

            Next

            DameVistaPrevia()

            ' Below 3 points no fractal can be computed, so any pending countdown is cancelled.
            If PuntosPantalla.Length < 3 Then
                TemporizadorDibujo.Enabled = False
                Text = Recursos.GetString("FRMFractalesLineales_ModoEdicion", CIRecursos)
            End If

        End If

    End Sub


    'Booleana empleada para detectar el ratón dentro de una zona
    Dim Dentro As Boolean = False
    'Variable que contiene el índice del punto arrastrado
    Dim Indice As Integer = -1
    ''' <summary>
    ''' Hover and drag handling: it shows a hand cursor over a point, and while the left button is
    ''' held it moves the grabbed point and redraws.
    ''' </summary>
    Private Sub PBLineal_MouseMove(sender As Object, e As MouseEventArgs) Handles PBLineal.MouseMove

        Dim Actual = e.Location
        ' Converts the control position to bitmap coordinates, matching PBLineal.Padding.
        Actual.X -= PaddingH
        Actual.Y -= PaddingV

        'Detecta si está dentro de algún punto
        Dentro = False

        ' Searching from the end lets later points, which are drawn on top, win where markers
        ' overlap.
        For i = PuntosPantalla.Length - 1 To 0 Step -1
            If Actual.X >= PuntosPantalla(i).X - 4 AndAlso Actual.X <= PuntosPantalla(i).X + 4 AndAlso Actual.Y >= PuntosPantalla(i).Y - 4 AndAlso Actual.Y <= PuntosPantalla(i).Y + 4 Then
                Dentro = True
                ' Indice is latched only once per drag, so the grabbed point stays the same even
                ' when the cursor passes over other points.
                If Indice = -1 And e.Button = MouseButtons.Left Then
                    Indice = i
                End If
                Exit For
            End If
        Next

        If Dentro Then
            Cursor = Cursors.Hand
        Else
            ' While the left button is held, the hand cursor is kept even if the cursor outruns
            ' the point.
            If Not e.Button = MouseButtons.Left Then
                Cursor = Cursors.Default
            End If
        End If

        ' Any drag cancels the automatic calculation and clears the fractal, since the pattern is
        ' changing.
        If e.Button = MouseButtons.Left And Not Indice = -1 Then

            TemporizadorDibujo.Enabled = False
            DuracionTemporizador = 0
            Text = Recursos.GetString("FRMFractalesLineales_ModoEdicion", CIRecursos)

            If AjustarACuadricula Then
                ' CInt rounds halves to even: x = 347 gives 34.7, then 35, then 350, while x = 25
                ' gives 2.5, then 2, then 20.
                PuntosPantalla(Indice) = New Point(CInt(Actual.X / DivisionesCuadricula) * DivisionesCuadricula, CInt(Actual.Y / DivisionesCuadricula) * DivisionesCuadricula)
            Else
                PuntosPantalla(Indice) = New Point(Actual.X, Actual.Y)
            End If

            GRPatron.Clear(Color.Transparent)
            GRFractal.Clear(Color.Transparent)

            If PuntosPantalla.Length >= 2 Then
                GRPatron.DrawLines(LapizPatronContinuo, PuntosPantalla)
                GRPatron.DrawLines(LapizPatronDiscontinuoPersonalizado, PuntosPantalla)
            End If

            PuntosPlano = New Complex() {}

            For Each Punto As Point In PuntosPantalla
                GRPatron.FillEllipse(If(Array.LastIndexOf(PuntosPantalla, Punto) = PuntosPantalla.Length - 1, Brushes.DarkGray, Brushes.White), New Rectangle(New Point(Punto.X - 4, Punto.Y - 4), New Size(8, 8)))
                GRPatron.DrawEllipse(New Pen(LapizPatronDiscontinuoPersonalizado.Color), New Rectangle(New Point(Punto.X - 4, Punto.Y - 4), New Size(8, 8)))

                ReDim Preserve PuntosPlano(PuntosPlano.Length)
                ' PuntosPlano is rebuilt from scratch on each move so that it stays index-aligned
                ' with PuntosPantalla.
                PuntosPlano(PuntosPlano.Length - 1) = New Complex(XMin + Punto.X / PixelesPorPuntoX, YMax - Punto.Y / PixelesPorPuntoY)
            Next

            DameVistaPrevia()

        End If

    End Sub

    ''' <summary>
    ''' Hit-tests the click, then clears all points (middle button), adds a point (left button away
    ''' from existing points) or computes at once (right button). Other methods also call it with
    ''' synthetic events.
    ''' </summary>
    Friend Sub PBLineal_MouseDown(sender As Object, e As MouseEventArgs) Handles PBLineal.MouseDown

        Dim Actual = e.Location
        Actual.X -= PaddingH
        Actual.Y -= PaddingV

        ' Array.IndexOf returns the first point with equal coordinates, so stacked duplicates
        ' resolve to the earliest one.
        For Each Punto As Point In PuntosPantalla
            If Actual.X >= Punto.X - 4 AndAlso Actual.X <= Punto.X + 4 AndAlso Actual.Y >= Punto.Y - 4 AndAlso Actual.Y <= Punto.Y + 4 Then
                UltimoPuntoTocado = Array.IndexOf(PuntosPantalla, Punto)
                Exit For
            End If
        Next

        ' Clears the fractal, the pattern layer and the point list, and cancels the countdown.
        If e.Button = MouseButtons.Middle And PBLineal.Enabled Then

            TemporizadorDibujo.Enabled = False
            DuracionTemporizador = 0
            GRFractal.Clear(Color.Transparent)

            GRPatron.Clear(Color.Transparent)
            ' ReDim Preserve to upper bound -1 leaves an empty array.
            ReDim Preserve PuntosPantalla(-1)
            Text = Recursos.GetString("FRMFractalesLineales_ModoEdicion", CIRecursos)
            DameVistaPrevia()

            MainFormInstance.SubmenuLinealesLimpiar.Enabled = False

        ElseIf e.Button = MouseButtons.Left And PBLineal.Enabled And Cursor = Cursors.Default Then ' Crea un nuevo punto

            ' New points are added only while under LimiteDePuntos (8), and only when MouseMove
            ' has left the default cursor, meaning the click missed every existing point.
            If PuntosPantalla.Length < LimiteDePuntos Then
                ReDim Preserve PuntosPantalla(PuntosPantalla.Length)
                GRFractal.Clear(Color.Transparent)
                GRPatron.Clear(Color.Transparent)

                If AjustarACuadricula Then
                    PuntosPantalla(PuntosPantalla.Length - 1) = New Point(CInt(Actual.X / DivisionesCuadricula) * DivisionesCuadricula, CInt(Actual.Y / DivisionesCuadricula) * DivisionesCuadricula)
                Else
                    PuntosPantalla(PuntosPantalla.Length - 1) = New Point(Actual.X, Actual.Y)
                End If

                If PuntosPantalla.Length >= 2 Then
                    GRPatron.DrawLines(LapizPatronContinuo, PuntosPantalla)
                    GRPatron.DrawLines(LapizPatronDiscontinuoPersonalizado, PuntosPantalla)
                End If

                PuntosPlano = New Complex() {}

                For Each Punto As Point In PuntosPantalla

                    GRPatron.FillEllipse(If(Array.LastIndexOf(PuntosPantalla, Punto) = PuntosPantalla.Length - 1, Brushes.DarkGray, Brushes.White), New Rectangle(New Point(Punto.X - 4, Punto.Y - 4), New Size(8, 8)))
                    GRPatron.DrawEllipse(New Pen(LapizPatronDiscontinuoPersonalizado.Color), New Rectangle(New Point(Punto.X - 4, Punto.Y - 4), New Size(8, 8)))

                    ReDim Preserve PuntosPlano(PuntosPlano.Length)
                    PuntosPlano(PuntosPlano.Length - 1) = New Complex(XMin + Punto.X / PixelesPorPuntoX, YMax - Punto.Y / PixelesPorPuntoY)

                Next

            End If

            DameVistaPrevia()

            ' The clear item is enabled whenever a left click is handled, even if the limit
            ' blocked the new point.
            MainFormInstance.SubmenuLinealesLimpiar.Enabled = True

        ElseIf e.Button = MouseButtons.Right Then

            ' Passing True stops any running countdown before computing.
            Dibuja(True)

        End If

    End Sub

    ''' <summary>
    ''' Runs one full fractal calculation on the UI thread. It locks the designer menu and canvas,
    ''' sets the depth, recurses through DibujaLinear and then restores the controls. With fewer
    ''' than 3 points it does nothing.
    ''' </summary>
    Friend Sub Dibuja(Optional PararTemporizador As Boolean = False)

        If PararTemporizador Then
            TemporizadorDibujo.Enabled = False
            DuracionTemporizador = 0
        End If

        ' Three points give at least two segments, so the logarithm base below is at least 2.
        If PuntosPantalla.Length >= 3 Then

            Text = Recursos.GetString("FRMFractalesLineales_Calculando", CIRecursos)
            Calculando = True
            MainFormInstance.SubmenuLinealesCargarPatron.Enabled = False
            MainFormInstance.SubmenuLinealesInterrumpirCalculo.Enabled = True
            MainFormInstance.SubmenuLinealesLimpiar.Enabled = False
            MainFormInstance.SubmenuLinealesCalcular.Enabled = False
            MainFormInstance.SubmenuLinealesDibujarIteraciones.Enabled = False
            MainFormInstance.SubmenuLinealesColorearLineasDeColor.Enabled = False
            MainFormInstance.SubmenuLinealesColorearLineaDePaleta.Enabled = False
            MainFormInstance.SubmenuLinealesGuardarImagen.Enabled = False
            MainFormInstance.SubmenuLinealesAñadirPunto.Enabled = False
            MainFormInstance.SubmenuLinealesEliminarPunto.Enabled = False

            GRFractal.Clear(Color.Transparent)
            PBLineal.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' Depth is log base (segments) of 65536, rounded on assignment: 3 points give 16, 5
            ' points give 8, and 8 points give log7 65536 ≈ 5.70, which becomes 6.
            Iteraciones = Math.Log(65536, PuntosPantalla.Length - 1)

            ' DibujaLinear returns only after the whole recursion finishes or is interrupted.
            DibujaLinear(PuntosPlano)

            ' The flag is reset so that the next calculation is not cut short.
            If Interrumpir Then
                Interrumpir = False
            End If

            Me.Cursor = Cursors.Default
            PBLineal.Enabled = True
            DameVistaPrevia()

            Calculando = False

            MainFormInstance.SubmenuLinealesCargarPatron.Enabled = True
            MainFormInstance.SubmenuLinealesInterrumpirCalculo.Enabled = False
            MainFormInstance.SubmenuLinealesLimpiar.Enabled = True
            MainFormInstance.SubmenuLinealesCalcular.Enabled = True
            MainFormInstance.SubmenuLinealesDibujarIteraciones.Enabled = True
            MainFormInstance.SubmenuLinealesColorearLineasDeColor.Enabled = True
            ' Palette colouring is offered only when all levels are drawn, the mode in which
            ' levels get distinct colours.
            MainFormInstance.SubmenuLinealesColorearLineaDePaleta.Enabled = Me.DibujarTodasLasIteraciones
            MainFormInstance.SubmenuLinealesGuardarImagen.Enabled = True
            MainFormInstance.SubmenuLinealesAñadirPunto.Enabled = Me.PuntosPantalla.Length < Me.LimiteDePuntos
            MainFormInstance.SubmenuLinealesEliminarPunto.Enabled = True

            Text = Recursos.GetString("FRMFractalesLineales_Listo", CIRecursos)

        End If

    End Sub

    ''' <summary>
    ''' Builds a new composite of background, optional grid, fractal and pattern, shows it in
    ''' PBLineal and refreshes the point-related menu items.
    ''' </summary>
    Friend Sub DameVistaPrevia()

        Dim VistaPrevia As New Bitmap(Tamaño.Width, Tamaño.Height)
        Dim GraphicsVistaPrevia As Graphics = Graphics.FromImage(VistaPrevia)

        GraphicsVistaPrevia.SmoothingMode = SmoothingMode.HighQuality

        GraphicsVistaPrevia.Clear(ColorFondo)
        If MostrarCuadricula Then
            GraphicsVistaPrevia.DrawImage(MBCuadricula, New Rectangle(New Point(0, 0), Tamaño))
        End If
        GraphicsVistaPrevia.DrawImage(MBFractal, New Rectangle(New Point(0, 0), Tamaño))
        GraphicsVistaPrevia.DrawImage(MBPatron, New Rectangle(New Point(0, 0), Tamaño))

        GraphicsVistaPrevia.Dispose()
        ' The new image is assigned before the old one is disposed, so PBLineal never displays a
        ' disposed bitmap.
        Dim ImagenAnterior As Image = PBLineal.Image
        PBLineal.Image = VistaPrevia
        If ImagenAnterior IsNot Nothing Then ImagenAnterior.Dispose()
        PBLineal.Refresh()

        ' "###" in the resource text is replaced with the current point count.
        MainFormInstance.SubmenuLinealesEliminarPunto.Text = Replace(Recursos.GetString("MDIPrincipal_SumbenuLinealesEliminarPunto", CIRecursos), "###", PuntosPantalla.Length.ToString)
        MainFormInstance.SubmenuLinealesEliminarPunto.Enabled = PuntosPantalla.Length > 0
        ' The add-point label shows the next point number, capped at LimiteDePuntos; at most 9
        ' fits in a Byte.
        MainFormInstance.SubmenuLinealesAñadirPunto.Text = Replace(Recursos.GetString("MDIPrincipal_SumbenuLinealesAñadirPunto", CIRecursos), "###", Math.Min(CByte(PuntosPantalla.Length + 1), LimiteDePuntos).ToString)
        MainFormInstance.SubmenuLinealesAñadirPunto.Enabled = PuntosPantalla.Length < LimiteDePuntos
        MainFormInstance.SubmenuLinealesCalcular.Enabled = PuntosPantalla.Length >= 3

    End Sub

    ''' <summary>
    ''' Asks for a file name, composes the chosen layers on the given background and saves the
    ''' result. For PNG files with at least 3 points, it also passes an encoded copy of the points
    ''' and the inverse flag to the saver.
    ''' </summary>
    Friend Sub GuardarImagenFinal(ColorDeFondo As Color, IncluirCuadricula As Boolean, IncluirFractal As Boolean, IncluirPatron As Boolean)

        SFDGuardarLineal.CheckPathExists = True
        SFDGuardarLineal.AddExtension = True
        SFDGuardarLineal.FilterIndex = 1
        SFDGuardarLineal.Filter = Recursos.GetString("General_Filtro02", CIRecursos) + "|" + Recursos.GetString("General_Filtro03", CIRecursos)
        ' The default name is made unique by the current tick count.
        SFDGuardarLineal.FileName = "FFE-" + CStr(Date.Now.Ticks) + "-L"

        If SFDGuardarLineal.ShowDialog() = Windows.Forms.DialogResult.OK Then

            Dim VistaPrevia As New Bitmap(Tamaño.Width, Tamaño.Height)
            Dim GraphicsVistaPrevia As Graphics = Graphics.FromImage(VistaPrevia)

            GraphicsVistaPrevia.SmoothingMode = SmoothingMode.HighQuality

            GraphicsVistaPrevia.Clear(ColorDeFondo)
            If IncluirCuadricula Then
                GraphicsVistaPrevia.DrawImage(MBCuadricula, New Rectangle(New Point(0, 0), Tamaño))
            End If
            If IncluirFractal Then
                GraphicsVistaPrevia.DrawImage(MBFractal, New Rectangle(New Point(0, 0), Tamaño))
            End If
            If IncluirPatron Then
                GraphicsVistaPrevia.DrawImage(MBPatron, New Rectangle(New Point(0, 0), Tamaño))
            End If

            Dim Parámetros As String = ""

            ' The comparison upper-cases the extension, so ".png" also matches.
            If Me.PuntosPlano.Length >= 3 AndAlso UCase(Path.GetExtension(SFDGuardarLineal.FileName)) = ".PNG" Then
                ' The points and Invertir are serialized and passed through Cifrado as Base64. The
                ' "error" result means no parameters are stored.
                Dim Recuperación As String = Cifrado(True, SerializaParametrosLineal(New ParametrosLinealesPortables With {.Puntos = Me.PuntosPlano, .Inverso = Me.Invertir}), Nothing, Nothing, Codificacion.B64)
                If Not Recuperación = "error" Then
                    Recuperación = CambiaTerminacionB64(Recuperación, True)
                    ' A hash of the adjusted string is appended to it, and the combined text
                    ' becomes the parameters passed to the saver.
                    Recuperación += ObtieneHashDeCadena(Recuperación, Codificacion.B64)
                    Parámetros = Recuperación
                End If
            End If

            ' Guardamos el fractal
            FRMArchivo.GuardaImagenEnArchivo(VistaPrevia, SFDGuardarLineal.FileName, Parámetros)
            ' The temporary graphics and bitmap are released only after the file has been written.
            GraphicsVistaPrevia.Dispose()
            VistaPrevia.Dispose()

            ' The next save dialog opens in the folder just used.
            SFDGuardarLineal.InitialDirectory = Path.GetDirectoryName(SFDGuardarLineal.FileName)

        End If

    End Sub

    ''' <summary>
    ''' Euclidean distance between two plane points, e.g. (0, 0) to (3, 4) gives 5.
    ''' </summary>
    Private Function DameModuloVector(ByVal Destino As Complex, ByVal Origen As Complex) As Double
        Return Math.Sqrt(Math.Pow(Destino.Real - Origen.Real, 2) + Math.Pow(Destino.Imaginary - Origen.Imaginary, 2))
    End Function
    ''' <summary>
    ''' Recursively expands a polyline. Each segment is replaced by a copy built from the polyline's
    ''' own steps, scaled so that the copy's reference length equals that segment's length. The
    ''' current level is drawn, and the copies are expanded depth-first until Iteracion passes
    ''' Iteraciones.
    ''' </summary>
    Private Sub DibujaLinear(ByRef Patron As Complex(), Optional Iteracion As Integer = 0)

        If Not Interrumpir Then

            Try

                'Define el array de retorno
                Dim ArrayRetorno As Complex()() = New Complex(Patron.Length - 2)() {}

                'Condición de salida
                If Iteracion <= Iteraciones Then

                    'Calcula el módulo del primer vector
                    Dim ModuloPrimerVector As Double = DameModuloVector(Patron(Patron.Length - 1), Patron(0))

                    'Calcula el ángulo del primer vector
                    Dim AnguloPrimerVector As Double = (New Complex(Patron(Patron.Length - 1).Real - Patron(0).Real, Patron(Patron.Length - 1).Imaginary - Patron(0).Imaginary)).Phase

                    'Define la variable que almacena el módulo del i-ésimo vector
                    Dim ModuloVectorI As Double

                    'Define un array con el módulo de los vectores correspondientes
                    Dim ModulosCorrespondientes As Double() = New Double(Patron.Length - 1) {}

                    'Define la variable que almacena el factor de escalado
                    Dim FactorDeEscalado As Double

                    'Define el array que almacena los ángulos del patrón objetivo
                    Dim Angulos As Double() = New Double(Patron.Length - 1) {}

                    'Define una variable que almacena los módulos de los vectores objetivo
                    Dim ModulosObjetivo As Double() = New Double(Patron.Length - 1) {}

                    'Guarda todos los módulos y ángulos del patrón objetivo
                    For i As Integer = 1 To Patron.Length - 1
                        ' Phase gives each segment's direction in radians within -π..π; a step
                        ' from (0, 0) to (0, 1) gives π/2.
                        Angulos(i - 1) = (New Complex(Patron(i).Real - Patron(i - 1).Real, Patron(i).Imaginary - Patron(i - 1).Imaginary)).Phase
                        ModulosObjetivo(i - 1) = DameModuloVector(Patron(i), Patron(i - 1))
                    Next


                    'Calcula todos los módulos de los vectores correspondientes
                    For i As Integer = 1 To Patron.Length - 1

                        ' Lets the UI repaint and react between segments, which is also how
                        ' Interrumpir can change during a calculation.
                        Application.DoEvents()

                        'Calcula el módulo del i-ésimo vector
                        ModuloVectorI = DameModuloVector(Patron(i), Patron(i - 1))

                        'Calcula el factor de escalado
                        FactorDeEscalado = ModuloPrimerVector / ModuloVectorI
                        ' Scaling example: with a reference length of 2 and a segment length of
                        ' 0.5, FactorDeEscalado is 4, so a step of 1 becomes 0.25. A zero-length
                        ' segment gives an infinite factor (double division), and all of that
                        ' copy's steps become 0.
                        Dim PuntosProvisionales As Complex() = New Complex() {Patron(i - 1)}

                        'Asigna la primera dimensión del array de retorno
                        ReDim Preserve ArrayRetorno(i - 1)(Patron.Length - 1)
                        ' Each copy starts at the start of its segment and holds Patron.Length
                        ' points.
                        ArrayRetorno(i - 1)(0) = Patron(i - 1)

                        'Itera a través de los vectores
                        For j As Integer = 1 To Patron.Length - 1

                            'Se escala el vector objetivo
                            ModulosCorrespondientes(j - 1) = ModulosObjetivo(j - 1) / FactorDeEscalado
                            'Recoloca el punto anterior
                            ReDim Preserve PuntosProvisionales(PuntosProvisionales.Length)

                            'Se rota el vector objetivo con el ángulo de destino, en sentido horario o antihorario
                            If Invertir AndAlso Iteracion = 0 Then

                                ' The candidate point lies the scaled step to the right of the
                                ' previous point and goes to Rotar with the previous point as the
                                ' third argument. The angle on this branch, used only at level 0
                                ' when Invertir is set, is Angulos(j-1) - Angulos(i-1) -
                                ' AnguloPrimerVector.
                                PuntosProvisionales(PuntosProvisionales.Length - 1) = Rotar(New Complex(PuntosProvisionales(PuntosProvisionales.Length - 2).Real + ModulosCorrespondientes(j - 1), PuntosProvisionales(PuntosProvisionales.Length - 2).Imaginary), Angulos(j - 1) - Angulos(i - 1) - AnguloPrimerVector, PuntosProvisionales(PuntosProvisionales.Length - 2))

                            Else

                                ' The default angle negates the step direction and adds the
                                ' reference direction: AnguloPrimerVector - Angulos(j-1) -
                                ' Angulos(i-1).
                                PuntosProvisionales(PuntosProvisionales.Length - 1) = Rotar(New Complex(PuntosProvisionales(PuntosProvisionales.Length - 2).Real + ModulosCorrespondientes(j - 1), PuntosProvisionales(PuntosProvisionales.Length - 2).Imaginary), -Angulos(j - 1) - Angulos(i - 1) + AnguloPrimerVector, PuntosProvisionales(PuntosProvisionales.Length - 2))

                            End If

                            'Asigna el valor al array de retorno
                            ArrayRetorno(i - 1)(j) = PuntosProvisionales(PuntosProvisionales.Length - 1)

                        Next

                    Next


                    ' Draws every level, or only the level equal to Iteraciones when
                    ' DibujarTodasLasIteraciones is False.
                    If (Not DibujarTodasLasIteraciones And Iteracion = Iteraciones) Or DibujarTodasLasIteraciones Then

                        'Se dibuja a partir de aquí
                        If Not UtilizarPaleta Then

                            ' A new pen is created and disposed for each polyline drawn.
                            Using LapizSegmento As New Pen(ColorLinea, 1)
                            For j As Integer = 1 To Patron.Length - 1

                                ' Plane-to-pixel mapping, the inverse of the one in the mouse
                                ' handlers: (0, 0) maps to the bitmap centre.
                                GRFractal.DrawLine(LapizSegmento, New PointF((Patron(j - 1).Real - XMin) * PixelesPorPuntoX, (YMax - Patron(j - 1).Imaginary) * PixelesPorPuntoY), New PointF((Patron(j).Real - XMin) * PixelesPorPuntoX, (YMax - Patron(j).Imaginary) * PixelesPorPuntoY))

                            Next
                            End Using

                        Else

                            ' Palette index example: 256 colours and Iteraciones = 8 give 255 / 8
                            ' × Iteracion, so level 3 gives 95.625, rounded to 96, and level 8
                            ' gives 255.
                            Using LapizSegmento As New Pen(ColoresPaleta(((ColoresPaleta.Length - 1) / Iteraciones) * Iteracion), 1)
                            For j As Integer = 1 To Patron.Length - 1

                                GRFractal.DrawLine(LapizSegmento, New PointF((Patron(j - 1).Real - XMin) * PixelesPorPuntoX, (YMax - Patron(j - 1).Imaginary) * PixelesPorPuntoY), New PointF((Patron(j).Real - XMin) * PixelesPorPuntoX, (YMax - Patron(j).Imaginary) * PixelesPorPuntoY))

                            Next
                            End Using

                        End If

                    End If
                    ' Incremented after drawing so that the copies below are expanded as the next
                    ' level.
                    Iteracion += 1

                Else
                    ' Calls deeper than Iteraciones return here, so the copies built at the
                    ' deepest level are never drawn.
                    Exit Sub
                End If

                ' Depth-first: the copy of the first segment is fully expanded before the second
                ' one starts.
                For Each SubPatron As Complex() In ArrayRetorno
                    DibujaLinear(SubPatron, Iteracion)
                Next

            Catch ExbeptonActual As Exception
                ' Any exception stops the entire calculation, because every pending call checks
                ' Interrumpir on entry.
                Me.Interrumpir = True
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Counts down the automatic calculation, showing the remaining seconds in the title and in the
    ''' calculate item's shortcut text. At zero it runs Dibuja and redraws the point markers.
    ''' </summary>
    Private Sub TemporizadorDibujo_Tick(sender As Object, e As EventArgs) Handles TemporizadorDibujo.Tick

        DuracionTemporizador -= TemporizadorDibujo.Interval
        ' CInt rounds halves to even, so 4500 ms shows as 4 and 3500 ms as 4.
        Text = Replace(Recursos.GetString("FRMFractalesLineales_ModoEdicionTiempo", CIRecursos), "###", CInt(DuracionTemporizador / 1000).ToString)
        MainFormInstance.SubmenuLinealesCalcular.ShortcutKeyDisplayString = Replace(Recursos.GetString("MDIPrincipal_SubmenuLinealesCalcular_ShortcutKeyDisplayString", CIRecursos), "###", CInt(DuracionTemporizador / 1000).ToString)

        ' Reaching exactly zero ends the countdown; the value is reset to 5000 for the next run.
        If DuracionTemporizador = 0 Then

            TemporizadorDibujo.Enabled = False
            DuracionTemporizador = 5000
            Dibuja()

            MainFormInstance.SubmenuLinealesCalcular.ShortcutKeyDisplayString = Replace(Recursos.GetString("MDIPrincipal_SubmenuLinealesCalcular_ShortcutKeyDisplayString", CIRecursos), "###", "5")

            ' PuntosPlano is rebuilt from the screen points, keeping the two arrays aligned after
            ' the calculation.
            PuntosPlano = New Complex() {}

            For Each Punto As Point In PuntosPantalla
                GRPatron.FillEllipse(If(Array.LastIndexOf(PuntosPantalla, Punto) = PuntosPantalla.Length - 1, Brushes.DarkGray, Brushes.White), New Rectangle(New Point(Punto.X - 4, Punto.Y - 4), New Size(8, 8)))
                GRPatron.DrawEllipse(New Pen(LapizPatronDiscontinuoPersonalizado.Color), New Rectangle(New Point(Punto.X - 4, Punto.Y - 4), New Size(8, 8)))

                ReDim Preserve PuntosPlano(PuntosPlano.Length)
                PuntosPlano(PuntosPlano.Length - 1) = New Complex(XMin + Punto.X / PixelesPorPuntoX, YMax - Punto.Y / PixelesPorPuntoY)
            Next

            Dim Resultado As String = ""

            For Each ValorComplejo As Complex In PuntosPlano
                Resultado &= "New Complex(" & Replace(ValorComplejo.Real.ToString, ",", ".") & "," & Replace(ValorComplejo.Imaginary.ToString, ",", ".") & "),"
            Next

            Resultado = Strings.Left(Resultado, Resultado.Length - 1)

        End If

    End Sub

    ''' <summary>
    ''' Sets the icon, turns the red pattern pen into a 7-on, 7-off dash, and shows the
    ''' window-control menu items.
    ''' </summary>
    Private Sub FRMFractalesLineales_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Icon = My.Resources.CuadradoSi

        LapizPatronDiscontinuoPersonalizado.DashPattern = {7, 7}

        MainFormInstance.SubmenuLinealesMinimizar.Visible = True
        MainFormInstance.SubmenuLinealesRestaurar.Visible = True
        MainFormInstance.SubmenuLinealesCerrar.Visible = True

    End Sub

    ''' <summary>
    ''' Switches to a single line colour and recomputes. A Nothing argument, which equals
    ''' Color.Empty, asks for the colour through CDColor.
    ''' </summary>
    Friend Sub CambiarColorLinea(Color As Color)

        UtilizarPaleta = False

        If Color = Nothing Then
            If CDColor.ShowDialog = Windows.Forms.DialogResult.OK Then
                ColorLinea = CDColor.Color
            End If
        Else
            ColorLinea = Color
        End If

        ' The simulated right click recomputes even when the dialog is cancelled, since palette
        ' colouring was already turned off.
        PBLineal_MouseDown(Nothing, New MouseEventArgs(MouseButtons.Right, Nothing, Nothing, Nothing, Nothing))

    End Sub
    ''' <summary>
    ''' Sets the background colour, asking through CDColor when given Nothing. It does not redraw,
    ''' so the change appears at the next DameVistaPrevia.
    ''' </summary>
    Friend Sub CambiarColorFondo(Color As Color)

        If Color = Nothing Then
            If CDColor.ShowDialog = Windows.Forms.DialogResult.OK Then
                ColorFondo = CDColor.Color
            End If
        Else
            ColorFondo = Color
        End If

    End Sub

End Class
