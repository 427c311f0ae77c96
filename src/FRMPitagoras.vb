' Draws a Pythagoras tree into an off-screen bitmap and shows it scaled in a preview box, or in
' the main window's background, or saves it to disk. Control handlers only recompute the shared
' geometry fields (through CalculaParametrosIniciales) and restart TemporizadorPitagoras. The
' timer's Tick then rebuilds MBPitagoras at the size picked in LBTamaños, draws the black trunk
' squares and the first triangle, and hands that triangle to the recursive DibujaArbolPitagoras.
' Hipotenusa, M, N, the legs, Altura and both angles must be set before any tick, which Load
' ensures. The preview checkbox handler passes this form's box to the matching handlers of the
' other generator forms, and unchecks its own box when one of theirs is passed in.
Imports System.Math
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Diagnostics.Debug
Imports System.Text
Imports System.Numerics

Friend Class FRMPitagoras
    ''' <summary>
    ''' MBPitagoras holds the full-resolution tree between ticks, for saving and for the main-window
    ''' preview; GRPitagoras draws into it, and both are disposed and recreated on every tick.
    ''' </summary>
    Private MBPitagoras As Bitmap = Nothing, GRPitagoras As Graphics = Nothing
    ''' <summary>
    ''' World window of the drawing: x spans 6 units and y spans 4, a 1.5 aspect ratio that
    ''' DameVistaPreviaPitagoras also assumes; world y grows upward, so screen y is computed as YMax
    ''' minus the world y.
    ''' </summary>
    Const XMin As Double = -3, XMax As Double = 3, YMin As Double = 0, YMax As Double = 4
    ''' <summary>
    ''' Number of trunk squares stacked above the bottom one; the trunk loop draws LongitudTronco +
    ''' 1 squares, and only HSBTronco_ValueChanged sets it.
    ''' </summary>
    Dim LongitudTronco As Integer = 0
    ''' <summary>
    ''' Clears the bitmap before drawing; Transparent leaves the background see-through.
    ''' </summary>
    Dim ColorExterior As Color = Color.Transparent
    ''' <summary>
    ''' Colour reached by the deepest level of the tree; shallower levels get darker fractions of
    ''' it.
    ''' </summary>
    Dim ColorInterior As Color = Color.FromArgb(0, 255, 0)
    ''' <summary>
    ''' Keeps the last exterior colour while CHKColorExterior is unchecked; it is white until a
    ''' colour has been remembered.
    ''' </summary>
    Dim UltimoColorExteriorSeleccionado As Color = Color.White
    ''' <summary>
    ''' The pixel factors are set on each tick from the bitmap size; Hipotenusa is the base of the
    ''' first triangle in world units.
    ''' </summary>
    Dim PixelesPorPuntoX As Double = 0, PixelesPorPuntoY As Double = 0, Hipotenusa As Double = 0
    ''' <summary>
    ''' M and N split the hypotenuse at the foot of the altitude, so M + N = Hipotenusa; CatetoA and
    ''' CatetoB are the legs standing over M and N.
    ''' </summary>
    Dim M As Double = 0, N As Double = 0, CatetoA As Double = 0, CatetoB As Double = 0
    ''' <summary>
    ''' The two angles are opposite each leg and add up to π/2.
    ''' </summary>
    Dim Altura As Double = 0, AnguloOpuestoA As Double = 0, AnguloOpuestoB As Double = 0

    ''' <summary>
    ''' Builds the first triangle from the leg theorem: each leg squared equals the hypotenuse times
    ''' its projection. With the defaults 100 and 50: Hipotenusa 1, M = N = 0.5, both legs √0.5 ≈
    ''' 0.707, Altura 0.5 and both angles π/4. With a split of 25: M 0.25, CatetoA 0.5, CatetoB ≈
    ''' 0.866, AnguloOpuestoA = asin 0.5 = π/6.
    ''' </summary>
    Private Sub CalculaParametrosIniciales(Optional ByVal TamañoArbol As Integer = 100, Optional ByVal DesplazamientoDeM As Integer = 50)
        ' TamañoArbol is a percentage; 100 gives a hypotenuse one world unit wide, a sixth of the
        ' image width.
        Hipotenusa = 1 * TamañoArbol / 100
        M = Hipotenusa * DesplazamientoDeM / 100
        N = Hipotenusa - M
        CatetoA = Sqrt(Hipotenusa * M)
        CatetoB = Sqrt(Hipotenusa * N)
        ' Twice the triangle's area is both a·b and c·h, so the height is a·b/c.
        Altura = CatetoA * CatetoB / Hipotenusa
        AnguloOpuestoA = Math.Asin(CatetoA / Hipotenusa)
        AnguloOpuestoB = Math.Asin(CatetoB / Hipotenusa)
        ' 4/H squares of side H fill the 4-unit height, and one of them is the base square, so the
        ' extra count tops out at 4/H − 1 (3 at 100%, 7 at 50%). The zero branch avoids dividing
        ' by zero when the size bar is at 0.
        If Hipotenusa > 0 Then
            HSBTronco.Maximum = CInt(4 / Hipotenusa - 1)
        Else
            HSBTronco.Maximum = 0
        End If
        ' Re-reads HSBTronco so LongitudTronco follows the bar after its Maximum changes; the
        ' Nothing sender stops that handler from queuing a redraw, leaving that to the caller.
        HSBTronco_ValueChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Fills LBTamaños from one of two size lists, chosen by DLGAcercaDe.EstadoFirma;
    ''' TemporizadorPitagoras_Tick indexes the same list with SelectedIndex, so both must test the
    ''' same condition.
    ''' </summary>
    Friend Sub CargaTamaños()
        'Cargamos las resoluciones para ese monitor
        'Recordamos el tamaño seleccionado
        Dim TAMSeleccionado As Integer = LBTamaños.SelectedIndex
        ' Clearing drops the selection, which is why the index was saved first.
        LBTamaños.Items.Clear()

        ' After filling, a first load selects Count/4 − 1 (or Count/2 − 1 in the other case), so 8
        ' entries give index 1; a later reload clamps the old index to the new last entry.
        If DLGAcercaDe.EstadoFirma = Enumeraciones.EstadoFirma.INDETERMINADO Then
            For Each Res As Drawing.Size In FRMTamaño.Resoluciones150
                LBTamaños.Items.Add(Res.Width.ToString & " x " & Res.Height.ToString)
            Next
        Else
            For Each Res As Drawing.Size In FRMTamaño.ResolucionesSoportadas150
                LBTamaños.Items.Add(Res.Width.ToString & " x " & Res.Height.ToString)
            Next
        End If

        'Y si es posible elegimos la que habíamos seleccionado
        If TAMSeleccionado = -1 Then
            'Si es la primera vez la inicializamos con 2x2
            LBTamaños.SelectedIndex = LBTamaños.Items.Count / If(DLGAcercaDe.EstadoFirma = Enumeraciones.EstadoFirma.INDETERMINADO, 4, 2) - 1
        Else
            'Si partimos de una anterior nos aseguramos que el índice exista
            LBTamaños.SelectedIndex = Min(TAMSeleccionado, LBTamaños.Items.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Sets defaults and the list, then computes geometry from the parameter defaults 100 and 50,
    ''' not from the bar positions.
    ''' </summary>
    Private Sub FRMPitagoras_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Icon = My.Resources.CuadradoSi
        HSBIteraciones.Value = 5
        CargaTamaños()
        ' A scroll bar's user-reachable value is Maximum − LargeChange + 1, so 100 + 10 − 1 makes
        ' the top of the size bar exactly 100%.
        HSBTamañoArbol.LargeChange = 10
        HSBTamañoArbol.Maximum = 100 + HSBTamañoArbol.LargeChange - 1
        HSBTamañoArbol.SmallChange = 1
        ' Must run before the first tick, since the drawing reads every geometry field; the bar
        ' handlers that would compute them skip that work while no handle exists.
        CalculaParametrosIniciales()
        PColorExterior.BackColor = ColorExterior
        PColorInterior.BackColor = ColorInterior
        ' Sits behind the preview image so that transparent areas of the tree bitmap show it.
        PBVistaPrevia.BackgroundImage = My.Resources.Transparencia
    End Sub

    ''' <summary>
    ''' Activated marks the main menu entry as checked; Deactivate turns it indeterminate while the
    ''' entry is checked, and a user close clears it.
    ''' </summary>
    Private Sub FRMPitagoras_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        MainFormInstance.SubmenuVerDiseñadorPitagoras.CheckState = CheckState.Checked
    End Sub

    Private Sub FRMPitagoras_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' A user close only hides the form and cancels the close, so the instance and its bitmap
        ' survive for reopening. The preview handler is then called with no sender, which skips
        ' the coordination branch and only restores the main background when no preview box is
        ' checked.
        If e.CloseReason = CloseReason.UserClosing Then
            MainFormInstance.SubmenuVerDiseñadorPitagoras.Checked = False
            Me.Hide()
            e.Cancel = True
            CHKPrevisualizarPitagoras_CheckStateChanged(Nothing, Nothing)
        End If
    End Sub

    Private Sub FRMPitagoras_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        If MainFormInstance.SubmenuVerDiseñadorPitagoras.Checked Then MainFormInstance.SubmenuVerDiseñadorPitagoras.CheckState = CheckState.Indeterminate
    End Sub

    Friend Sub BTNGuardarImagen_Click(sender As Object, e As EventArgs) Handles BTNGuardarImagen.Click
        'Salvamos la imagen en el disco.
        SFDGuardarPitagoras.CheckPathExists = True
        SFDGuardarPitagoras.AddExtension = True
        SFDGuardarPitagoras.FilterIndex = 1
        SFDGuardarPitagoras.Filter = Recursos.GetString("General_Filtro02", CIRecursos) + "|" + Recursos.GetString("General_Filtro03", CIRecursos)
        ' The default name holds the current Ticks (different on each save), the iteration count,
        ' a "z" when zigzag is on, and the two angle figures shown on LBLValorAngulo.
        SFDGuardarPitagoras.FileName = "FFE-" & CStr(Now.Ticks) & "-P - " & CStr(HSBIteraciones.Value) & "i" & If(CHKZigZag.Checked, "z ", " ") & FormateaNumero(90 - HSBAngulos.Value * 90 / 100, 2, False) & " " & FormateaNumero(HSBAngulos.Value * 90 / 100, 2, False)
        If SFDGuardarPitagoras.ShowDialog() = DialogResult.OK Then
            ' Saves the full-resolution MBPitagoras, not the preview copy.
            FRMArchivo.GuardaImagenEnArchivo(MBPitagoras, SFDGuardarPitagoras.FileName, Nothing)
            ' The next dialog opens in the folder just used.
            SFDGuardarPitagoras.InitialDirectory = IO.Path.GetDirectoryName(SFDGuardarPitagoras.FileName)
        End If
    End Sub

    Private Sub FRMPitagoras_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        MainFormInstance.CompruebaCampoMagnetico(New Form() {Me}, 35, 35)
    End Sub


    ''' <summary>
    ''' Builds the whole image in one pass; every handler restarts this timer and the timer stops
    ''' itself at the end, so it acts as a one-shot delayed redraw.
    ''' </summary>
    Private Sub TemporizadorPitagoras_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TemporizadorPitagoras.Tick
        'Reservamos memoria para la imagen y obtenemos el graphics asociado.
        Dim ControlActivo As Control = ActiveControl
        ' The Graphics is disposed before the bitmap it draws into; both come from the previous
        ' tick.
        If GRPitagoras IsNot Nothing Then GRPitagoras.Dispose()
        If MBPitagoras IsNot Nothing Then MBPitagoras.Dispose()
        ' Same list choice as CargaTamaños, so SelectedIndex points at the entry the user sees.
        If DLGAcercaDe.EstadoFirma = Enumeraciones.EstadoFirma.INDETERMINADO Then
            MBPitagoras = New Bitmap(FRMTamaño.Resoluciones150(LBTamaños.SelectedIndex).Width, FRMTamaño.Resoluciones150(LBTamaños.SelectedIndex).Height)
        Else
            MBPitagoras = New Bitmap(FRMTamaño.ResolucionesSoportadas150(LBTamaños.SelectedIndex).Width, FRMTamaño.ResolucionesSoportadas150(LBTamaños.SelectedIndex).Height)
        End If

        ' A 1500 × 1000 bitmap gives 250 pixels per unit on both axes; the trunk and first
        ' triangle mix the X factor into vertical offsets, so they rely on the two factors being
        ' equal.
        PixelesPorPuntoX = MBPitagoras.Width / (XMax - XMin)
        PixelesPorPuntoY = MBPitagoras.Height / (YMax - YMin)
        GRPitagoras = Graphics.FromImage(MBPitagoras)
        GRPitagoras.SmoothingMode = SmoothingMode.HighQuality 'Para mejorar la calidad del dibujo
        GRPitagoras.Clear(ColorExterior)

        ' The list is disabled while drawing and re-enabled afterwards; ControlActivo brings focus
        ' back at the end.
        LBTamaños.Enabled = False
        Dim TrianguloInferiorRectangulo(3) As PointF
        ' Square i has side Hipotenusa, is centred on x = 0 and sits i sides above the bottom
        ' edge; with 1500 × 1000 and Hipotenusa 1 it spans x 625–875 and y 750 − 250i to 1000 −
        ' 250i.
        For i As Integer = 0 To LongitudTronco
            TrianguloInferiorRectangulo = {New PointF(
                                           CSng((-Hipotenusa / 2 - XMin) * PixelesPorPuntoX),
                                           CSng((YMax - Hipotenusa) * PixelesPorPuntoY - PixelesPorPuntoX * Hipotenusa * i)),
                                       New PointF(
                                           CSng((-Hipotenusa / 2 - XMin) * PixelesPorPuntoX + PixelesPorPuntoX * Hipotenusa),
                                           CSng((YMax - Hipotenusa) * PixelesPorPuntoY - PixelesPorPuntoX * Hipotenusa * i)),
                                       New PointF(
                                           CSng((-Hipotenusa / 2 - XMin) * PixelesPorPuntoX + PixelesPorPuntoX * Hipotenusa),
                                           CSng((YMax - Hipotenusa) * PixelesPorPuntoY - PixelesPorPuntoX * Hipotenusa * i + PixelesPorPuntoY * Hipotenusa)),
                                       New PointF(
                                           CSng((-Hipotenusa / 2 - XMin) * PixelesPorPuntoX),
                                           CSng((YMax - Hipotenusa) * PixelesPorPuntoY - PixelesPorPuntoX * Hipotenusa * i + PixelesPorPuntoY * Hipotenusa))}
            GRPitagoras.FillPolygon(Brushes.Black, TrianguloInferiorRectangulo)
            GRPitagoras.DrawPolygon(Pens.Black, TrianguloInferiorRectangulo)
        Next
        ' The first triangle stands on the top trunk square, with its points in this order: left
        ' base, then the right-angle apex M units to the right and Altura above the base, then
        ' right base. With the example numbers and no extra trunk this gives (625, 750), (750,
        ' 625) and (875, 750). DibujaArbolPitagoras relies on index 1 being the apex.
        Dim TrianguloSuperiorRectangulo() = {New PointF(
                                              CSng((-Hipotenusa / 2 - XMin) * PixelesPorPuntoX),
                                              CSng((YMax - Hipotenusa) * PixelesPorPuntoY - PixelesPorPuntoX * Hipotenusa * LongitudTronco)),
                                          New PointF(
                                              CSng((-Hipotenusa / 2 + M - XMin) * PixelesPorPuntoX),
                                              CSng((YMax - (Hipotenusa + Altura)) * PixelesPorPuntoY - PixelesPorPuntoX * Hipotenusa * LongitudTronco)),
                                          New PointF(
                                              CSng((Hipotenusa / 2 - XMin) * PixelesPorPuntoX),
                                              CSng((YMax - Hipotenusa) * PixelesPorPuntoY - PixelesPorPuntoX * Hipotenusa * LongitudTronco))}

        Cursor = Cursors.WaitCursor
        ' Depth equals HSBIteraciones.Value, so n iterations draw 2^n − 1 triangles (31 at the
        ' default 5).
        DibujaArbolPitagoras(TrianguloSuperiorRectangulo)
        Cursor = Cursors.Default
        LBTamaños.Enabled = True

        'Realizamos la vista previa de la imagen.
        Dim VistaAnterior As Image = PBVistaPrevia.Image
        ' Detaching the old preview before disposing it keeps the PictureBox from painting a
        ' disposed image.
        PBVistaPrevia.Image = Nothing
        If VistaAnterior IsNot Nothing Then VistaAnterior.Dispose()
        PBVistaPrevia.Image = DameVistaPreviaPitagoras(MBPitagoras)
        PBVistaPrevia.Refresh()
        ' Passing the checkbox as sender takes the coordination path, so a checked preview
        ' refreshes the main window with the new bitmap.
        CHKPrevisualizarPitagoras_CheckStateChanged(CHKPrevisualizarPitagoras, Nothing)
        ' Stopping here makes each restart produce a single redraw.
        TemporizadorPitagoras.Stop()
        ControlActivo.Focus()
    End Sub

    ''' <summary>
    ''' Fills the current triangle and builds a square outward on each leg (sides 0–1 and 1–2). On
    ''' each square's outer side it derives a child triangle with the first triangle's angles, then
    ''' recurses on both children with Iteracion + 1. Triangulo must be ordered base point,
    ''' right-angle apex, base point. Calls stop once Iteracion reaches HSBIteraciones.Value.
    ''' </summary>
    Private Sub DibujaArbolPitagoras(ByVal Triangulo() As PointF, Optional ByVal Iteracion As Integer = 0)
        Dim TrianguloDerecho() As PointF = Nothing, TrianguloIzquierdo() As PointF = Nothing
        'Si hemos llegado al final paramos no quiero morir de un rayo.
        If Iteracion >= HSBIteraciones.Value Then Exit Sub

        Dim L As Double = 0, H As Double = 0, V As Complex = Nothing, A As Double = 0, P As Complex = Nothing,
            Lista() As PointF = Nothing, VectorBase As Complex = Nothing, VectorSuperior As Complex = Nothing,
            Alturaa As Complex = Nothing, VectorFinal As Complex = Nothing

        ' The shade rises linearly from black at level 0 to (n − 1)/n of ColorInterior at the
        ' deepest level: with n = 5 and pure green, G goes 0, 51, 102, 153, 204. The three-value
        ' FromArgb overload makes every shade opaque.
        Dim ColorDesvanecido As Color = Color.FromArgb(ColorInterior.R * Iteracion / HSBIteraciones.Value,
                                                   ColorInterior.G * Iteracion / HSBIteraciones.Value,
                                                   ColorInterior.B * Iteracion / HSBIteraciones.Value)
        ' Brush and pen are disposed before recursing, so none is held while the subtrees draw.
        Dim Pincel As New SolidBrush(ColorDesvanecido), Lapiz As New Pen(ColorDesvanecido, 1.0F)
        GRPitagoras.FillPolygon(Pincel, Triangulo)
        GRPitagoras.DrawPolygon(Lapiz, Triangulo)

        ' Decides whether side 0–1 or side 1–2 gets its square, child and subtree first; later
        ' drawing covers earlier pixels where pieces overlap. On the first triangle, side 0–1 is
        ' the CatetoA leg, the longer one when M ≥ N.
        If M >= N Then 'OJO QUE M>=N
            ' Rotar receives each end of the side with a quarter-turn angle (−π/2 or +π/2) and the
            ' other end; Lista holds the side followed by the two new corners, so
            ' Lista(2)–Lista(3) is the square's outer side.
            VectorBase = Rotar(New Complex(Triangulo(0).X, Triangulo(0).Y), -PI / 2, New Complex(Triangulo(1).X, Triangulo(1).Y))
            VectorSuperior = Rotar(New Complex(Triangulo(1).X, Triangulo(1).Y), PI / 2, New Complex(Triangulo(0).X, Triangulo(0).Y))
            Lista = {Triangulo(0), Triangulo(1), New PointF(VectorBase.Real, VectorBase.Imaginary), New PointF(VectorSuperior.Real, VectorSuperior.Imaginary)}

            ' L is the side length, which becomes the hypotenuse of the child triangle standing on
            ' the outer side.
            L = Math.Sqrt(Math.Pow(Lista(1).X - Lista(0).X, 2) + Math.Pow(Lista(1).Y - Lista(0).Y, 2))

            GRPitagoras.FillPolygon(Pincel, Lista)
            GRPitagoras.DrawPolygon(Lapiz, Lista)
            H = L
            ' Without zigzag every level uses this branch; with zigzag, even levels (0, 2, …) take
            ' the Else branch, which swaps the two angles and mirrors the child. Mod binds before
            ' <>, and <> before Or.
            If (Not CHKZigZag.Checked) Or Iteracion Mod 2 <> 0 Then
                ' A leg of length H·sin α, laid at angle β = π/2 − α from the hypotenuse, ends at
                ' the right-angle vertex because H·cos β = H·sin α. P is that distance along
                ' Lista(3)→Lista(2), and Rotar receives it with AnguloOpuestoB and Lista(3). At
                ' 45°, A ≈ 0.707·L.
                A = Math.Sin(AnguloOpuestoA) * H
                V = New Complex(Lista(2).X - Lista(3).X, Lista(2).Y - Lista(3).Y)
                P = New Complex(A * Math.Cos(V.Phase), A * Math.Sin(V.Phase))
                P = New Complex(P.Real + Lista(3).X, P.Imaginary + Lista(3).Y)
                Alturaa = Rotar(P, AnguloOpuestoB, New Complex(Lista(3).X, Lista(3).Y))
            Else
                ' Mirrored level: lengths and angle swap, so the leg next to Lista(3) follows the
                ' CatetoB ratio.
                A = Math.Sin(AnguloOpuestoB) * H
                V = New Complex(Lista(2).X - Lista(3).X, Lista(2).Y - Lista(3).Y)
                P = New Complex(A * Math.Cos(V.Phase), A * Math.Sin(V.Phase))
                P = New Complex(P.Real + Lista(3).X, P.Imaginary + Lista(3).Y)
                Alturaa = Rotar(P, AnguloOpuestoA, New Complex(Lista(3).X, Lista(3).Y))
            End If

            ' The child keeps the base, apex, base order this method requires.
            TrianguloDerecho = New PointF() {Lista(3), New PointF(Alturaa.Real, Alturaa.Imaginary), Lista(2)}

            ' Same construction on side 1–2; in this branch its child becomes TrianguloIzquierdo.
            VectorBase = Rotar(New Complex(Triangulo(1).X, Triangulo(1).Y), -PI / 2, New Complex(Triangulo(2).X, Triangulo(2).Y))
            VectorSuperior = Rotar(New Complex(Triangulo(2).X, Triangulo(2).Y), PI / 2, New Complex(Triangulo(1).X, Triangulo(1).Y))
            Lista = {Triangulo(1), Triangulo(2), New PointF(VectorBase.Real, VectorBase.Imaginary), New PointF(VectorSuperior.Real, VectorSuperior.Imaginary)}

            L = Math.Sqrt(Math.Pow(Lista(1).X - Lista(0).X, 2) + Math.Pow(Lista(1).Y - Lista(0).Y, 2))

            GRPitagoras.FillPolygon(Pincel, Lista)
            GRPitagoras.DrawPolygon(Lapiz, Lista)
            H = L
            If (Not CHKZigZag.Checked) Or Iteracion Mod 2 <> 0 Then
                A = Math.Sin(AnguloOpuestoA) * H
                V = New Complex(Lista(2).X - Lista(3).X, Lista(2).Y - Lista(3).Y)
                P = New Complex(A * Math.Cos(V.Phase), A * Math.Sin(V.Phase))
                P = New Complex(P.Real + Lista(3).X, P.Imaginary + Lista(3).Y)
                Alturaa = Rotar(P, AnguloOpuestoB, New Complex(Lista(3).X, Lista(3).Y))
            Else
                A = Math.Sin(AnguloOpuestoB) * H
                V = New Complex(Lista(2).X - Lista(3).X, Lista(2).Y - Lista(3).Y)
                P = New Complex(A * Math.Cos(V.Phase), A * Math.Sin(V.Phase))
                P = New Complex(P.Real + Lista(3).X, P.Imaginary + Lista(3).Y)
                Alturaa = Rotar(P, AnguloOpuestoA, New Complex(Lista(3).X, Lista(3).Y))
            End If

            TrianguloIzquierdo = New PointF() {Lista(3), New PointF(Alturaa.Real, Alturaa.Imaginary), Lista(2)}
        Else
            ' Side 1–2 is built first here, the reverse of the branch above.
            VectorBase = Rotar(New Complex(Triangulo(1).X, Triangulo(1).Y), -PI / 2, New Complex(Triangulo(2).X, Triangulo(2).Y))
            VectorSuperior = Rotar(New Complex(Triangulo(2).X, Triangulo(2).Y), PI / 2, New Complex(Triangulo(1).X, Triangulo(1).Y))
            Lista = {Triangulo(1), Triangulo(2), New PointF(VectorBase.Real, VectorBase.Imaginary), New PointF(VectorSuperior.Real, VectorSuperior.Imaginary)}

            L = Math.Sqrt(Math.Pow(Lista(1).X - Lista(0).X, 2) + Math.Pow(Lista(1).Y - Lista(0).Y, 2))

            GRPitagoras.FillPolygon(Pincel, Lista)
            GRPitagoras.DrawPolygon(Lapiz, Lista)
            H = L
            If (Not CHKZigZag.Checked) Or Iteracion Mod 2 <> 0 Then 'M esta abajo se usa angulo A
                A = Math.Sin(AnguloOpuestoA) * H
                V = New Complex(Lista(2).X - Lista(3).X, Lista(2).Y - Lista(3).Y)
                P = New Complex(A * Math.Cos(V.Phase), A * Math.Sin(V.Phase))
                P = New Complex(P.Real + Lista(3).X, P.Imaginary + Lista(3).Y)
                Alturaa = Rotar(P, AnguloOpuestoB, New Complex(Lista(3).X, Lista(3).Y))
            Else
                A = Math.Sin(AnguloOpuestoB) * H
                V = New Complex(Lista(2).X - Lista(3).X, Lista(2).Y - Lista(3).Y)
                P = New Complex(A * Math.Cos(V.Phase), A * Math.Sin(V.Phase))
                P = New Complex(P.Real + Lista(3).X, P.Imaginary + Lista(3).Y)
                Alturaa = Rotar(P, AnguloOpuestoA, New Complex(Lista(3).X, Lista(3).Y))
            End If

            TrianguloIzquierdo = New PointF() {Lista(3), New PointF(Alturaa.Real, Alturaa.Imaginary), Lista(2)}

            ' Side 0–1 is built second; its child is TrianguloDerecho, as in the first branch.
            VectorBase = Rotar(New Complex(Triangulo(0).X, Triangulo(0).Y), -PI / 2, New Complex(Triangulo(1).X, Triangulo(1).Y))
            VectorSuperior = Rotar(New Complex(Triangulo(1).X, Triangulo(1).Y), PI / 2, New Complex(Triangulo(0).X, Triangulo(0).Y))
            Lista = {Triangulo(0), Triangulo(1), New PointF(VectorBase.Real, VectorBase.Imaginary), New PointF(VectorSuperior.Real, VectorSuperior.Imaginary)}

            L = Math.Sqrt(Math.Pow(Lista(1).X - Lista(0).X, 2) + Math.Pow(Lista(1).Y - Lista(0).Y, 2))

            GRPitagoras.FillPolygon(Pincel, Lista)
            GRPitagoras.DrawPolygon(Lapiz, Lista)
            H = L
            If (Not CHKZigZag.Checked) Or Iteracion Mod 2 <> 0 Then
                A = Math.Sin(AnguloOpuestoA) * H
                V = New Complex(Lista(2).X - Lista(3).X, Lista(2).Y - Lista(3).Y)
                P = New Complex(A * Math.Cos(V.Phase), A * Math.Sin(V.Phase))
                P = New Complex(P.Real + Lista(3).X, P.Imaginary + Lista(3).Y)
                Alturaa = Rotar(P, AnguloOpuestoB, New Complex(Lista(3).X, Lista(3).Y))
            Else
                A = Math.Sin(AnguloOpuestoB) * H
                V = New Complex(Lista(2).X - Lista(3).X, Lista(2).Y - Lista(3).Y)
                P = New Complex(A * Math.Cos(V.Phase), A * Math.Sin(V.Phase))
                P = New Complex(P.Real + Lista(3).X, P.Imaginary + Lista(3).Y)
                Alturaa = Rotar(P, AnguloOpuestoA, New Complex(Lista(3).X, Lista(3).Y))
            End If

            TrianguloDerecho = New PointF() {Lista(3), New PointF(Alturaa.Real, Alturaa.Imaginary), Lista(2)}
        End If


        Pincel.Dispose()
        Lapiz.Dispose()
        ' Iteracion is ByVal, so incrementing it only changes the depth passed to the children.
        Iteracion += 1
        ' Recursion follows the build order above, so the subtree of the side built first is drawn
        ' first and can be covered by the other.
        If M >= N Then
            DibujaArbolPitagoras(TrianguloDerecho, Iteracion)
            DibujaArbolPitagoras(TrianguloIzquierdo, Iteracion)
        Else
            DibujaArbolPitagoras(TrianguloIzquierdo, Iteracion)
            DibujaArbolPitagoras(TrianguloDerecho, Iteracion)
        End If
    End Sub

    ''' <summary>
    ''' Reachable only while PColorExterior is enabled, that is, with CHKColorExterior checked.
    ''' </summary>
    Private Sub PColorExterior_Click(sender As Object, e As EventArgs) Handles PColorExterior.Click
        'Seleccionamos el color de fondo exterior
        CDColor.Color = ColorExterior
        If CDColor.ShowDialog() = DialogResult.OK Then
            PColorExterior.BackColor = CDColor.Color
            ColorExterior = CDColor.Color
            ' Stop then Start restarts the timer's countdown, so a burst of changes leads to one
            ' redraw when it finally ticks; the handlers below use the same pair.
            TemporizadorPitagoras.Stop()
            TemporizadorPitagoras.Start()
        End If
    End Sub

    Private Sub PColorInterior_Click(sender As Object, e As EventArgs) Handles PColorInterior.Click
        'Seleccionamos el color de fondo interior
        CDColor.Color = ColorInterior
        If CDColor.ShowDialog() = DialogResult.OK Then
            PColorInterior.BackColor = CDColor.Color
            ColorInterior = CDColor.Color
            TemporizadorPitagoras.Stop()
            TemporizadorPitagoras.Start()
        End If
    End Sub

    ''' <summary>
    ''' The next tick allocates a bitmap of the newly selected entry.
    ''' </summary>
    Private Sub LBTamaños_SelectedValueChanged(sender As Object, e As EventArgs) Handles LBTamaños.SelectedValueChanged
        TemporizadorPitagoras.Stop()
        TemporizadorPitagoras.Start()
    End Sub

    ''' <summary>
    ''' Three kinds of call reach here: this box as sender (a user change or a finished redraw),
    ''' another form's box as sender, or no sender (closing).
    ''' </summary>
    Friend Sub CHKPrevisualizarPitagoras_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKPrevisualizarPitagoras.CheckStateChanged
        Dim CheckSender As CheckBox = Nothing
        If Not IsNothing(sender) Then CheckSender = CType(sender, CheckBox)

        ' And and AndAlso share precedence and run left to right, so a Nothing sender makes the
        ' test false before CheckSender.Name is read.
        If CHKPrevisualizarPitagoras.Checked And Not IsNothing(CheckSender) AndAlso
            CheckSender.Name = CHKPrevisualizarPitagoras.Name Then
            ' Each other form's handler gets this box as sender; when another form passes its own
            ' box to this handler, the branch below unchecks this one.
            FRMAgregado.CHKPrevisualizarAgregado_CheckStateChanged(CHKPrevisualizarPitagoras, Nothing)
            FRMCaleidoscopio.CHKPrevisualizarCaleidoscopio_CheckStateChanged(CHKPrevisualizarPitagoras, Nothing)
            FRMRenderizador.CHKPrevisualizarResolucion_CheckStateChanged(CHKPrevisualizarPitagoras, Nothing)
            FRMSierpinski.CHKPrevisualizarSierpinski_CheckStateChanged(CHKPrevisualizarPitagoras, Nothing)
            FRMCopos.CHKPrevisualizarCopos_CheckStateChanged(CHKPrevisualizarPitagoras, Nothing)
            FRMRuido.CHKPrevisualizarRuido_CheckStateChanged(CHKPrevisualizarPitagoras, Nothing)
            FRMDiagrama.CHKPrevisualizarDiagrama_CheckStateChanged(CHKPrevisualizarPitagoras, Nothing)
            FRMMapaJulias.CHKPrevisualizarMapa_CheckStateChanged(CHKPrevisualizarPitagoras, Nothing)
            FRMRiemann.CHKPrevisualizarEsfera_CheckStateChanged(CHKPrevisualizarPitagoras, Nothing)
            FRMDescriptorLagrangiano.CHKPrevisualizarDLD_CheckStateChanged(CHKPrevisualizarPitagoras, Nothing)
            ' With no bitmap yet, control falls through to restoring ImagenFondo at the end.
            If Not IsNothing(MBPitagoras) Then
                ' Nothing is drawn into the main window while it is minimized.
                If MainFormInstance.WindowState = FormWindowState.Minimized Then Exit Sub
                ' The preview fills the main window's client area below the MSPrincipal menu
                ' strip.
                MainFormInstance.Espacio.BackgroundImage = DameVistaPrevia(MBPitagoras, New Size(MainFormInstance.ClientSize.Width, MainFormInstance.ClientSize.Height - MainFormInstance.MSPrincipal.Height))
                ' The preview close button shows only when neither FRMActivo nor any of the three
                ' named forms is maximized.
                MainFormInstance.BTNCerrarVistaPrevia.Visible = (Not (MainFormInstance.FRMActivo.WindowState = FormWindowState.Maximized)) AndAlso
                                (Not (FRMFractalesLineales.Visible AndAlso FRMFractalesLineales.WindowState = FormWindowState.Maximized)) AndAlso
                                (Not (FRMAutomataCelular.Visible AndAlso FRMAutomataCelular.WindowState = FormWindowState.Maximized)) AndAlso
                                (Not (FRMLaberintos.Visible AndAlso FRMLaberintos.WindowState = FormWindowState.Maximized))
                ' Leaving here keeps the preview from being replaced by ImagenFondo below.
                Exit Sub
            End If
        Else
            If CHKPrevisualizarPitagoras.Checked And Not IsNothing(CheckSender) AndAlso
            CheckSender.Name <> CHKPrevisualizarPitagoras.Name Then
                ' Unchecking raises this handler again with this box as sender, and that call
                ' reaches the all-unchecked test below.
                CHKPrevisualizarPitagoras.Checked = False
                Exit Sub
            Else
                ' The background goes back to ImagenFondo only when none of the listed preview
                ' boxes is checked and the close button is still showing; otherwise the current
                ' background is left alone.
                If Not FRMAgregado.CHKPrevisualizarAgregado.Checked And
                    Not FRMCaleidoscopio.CHKPrevisualizarCaleidoscopio.Checked And
                    Not FRMRenderizador.CHKPrevisualizarResolucion.Checked And
                    Not FRMSierpinski.CHKPrevisualizarSierpinski.Checked And
                    Not CHKPrevisualizarPitagoras.Checked And
                    Not FRMCopos.CHKPrevisualizarCopos.Checked And
                    Not FRMRuido.CHKPrevisualizarRuido.Checked And
                    Not FRMDiagrama.CHKPrevisualizarDiagrama.Checked And
                    Not FRMMapaJulias.CHKPrevisualizarMapa.Checked And
                    Not FRMRiemann.CHKPrevisualizarEsfera.Checked And
                    Not FRMDescriptorLagrangiano.CHKPrevisualizarDLD.Checked And
                    MainFormInstance.BTNCerrarVistaPrevia.Visible = True Then
                    MainFormInstance.BTNCerrarVistaPrevia.Visible = False
                Else
                    Exit Sub
                End If
            End If
        End If
        'La única manera de actualizar al cerrar el form es con este código, simplemente copiadlo en el form que toque

        'Comprobamos que estén cerradas las vistas previas de los demás forms.
        MainFormInstance.Espacio.BackgroundImage = ImagenFondo
    End Sub

    ''' <summary>
    ''' Builds the picture-box preview: the image is fitted at 1.5:1 and centred, the margins get a
    ''' translucent white wash, and the fitted area is cleared to transparent first so see-through
    ''' parts of the image show PBVistaPrevia's background.
    ''' </summary>
    Private Function DameVistaPreviaPitagoras(Optional ByVal Imagen As Bitmap = Nothing) As Bitmap
        Dim RelacionAspecto As Double = 1.5, NuevoTamañoA As Size = Nothing
        Dim RISinZoom As Double = 0
        ' A 300 × 250 box (ratio 1.2) takes the first branch and gets a 300 × 200 area; a 400 ×
        ' 200 box (ratio 2.0) takes the second and gets 200 × 1.5 = 300 wide by 200 high.
        RISinZoom = PBVistaPrevia.ClientSize.Width / PBVistaPrevia.ClientSize.Height

        'Calculamos el tamaño del rectángulo que contiene la Imagen pero adaptado al tamaño de la vista previa.
        'Esto solo lo dejo definido de momento para generadores, pero para fondos, el cálculo correcto es el que hay
        'en la vista previa de final.
        If RelacionAspecto >= RISinZoom Then
            'La imagen sin zoom es demasiado alta.            
            NuevoTamañoA = New Size(PBVistaPrevia.ClientSize.Width, CInt(PBVistaPrevia.ClientSize.Width / RelacionAspecto))
        ElseIf RelacionAspecto < RISinZoom Then
            'La imagen sin zoom es demasiado ancha.
            NuevoTamañoA = New Size(CInt(PBVistaPrevia.ClientSize.Height * RelacionAspecto), PBVistaPrevia.ClientSize.Height)
        End If

        ' With no image passed in, a blank white one of the fitted size is used.
        If IsNothing(Imagen) Then
            Imagen = New Bitmap(NuevoTamañoA.Width, NuevoTamañoA.Height)
            Dim grf As Graphics = Graphics.FromImage(Imagen)
            grf.Clear(Color.White)
        End If

        'Vamos a realizar la vista previa de la imagen. 
        'Para ello empleamos un bitmap intermedio
        Dim BMTemporal As New Bitmap(PBVistaPrevia.ClientSize.Width, PBVistaPrevia.ClientSize.Height)
        ' BMTemporal is returned to the caller, which owns it; the Tick disposes the previous one
        ' when it replaces it.
        Dim grfTemp As Graphics = Graphics.FromImage(BMTemporal)

        'Reducimos el brillo de la imagen de la vista previa.
        grfTemp.Clear(Color.FromArgb(&HA0, &HFF, &HFF, &HFF))
        'Definimos el rango.
        Dim Rect = New Rectangle(New Point(BMTemporal.Width / 2 - NuevoTamañoA.Width / 2, BMTemporal.Height / 2 - NuevoTamañoA.Height / 2), NuevoTamañoA)
        ' The rectangle is centred in the box; for 300 × 250 it starts at (0, 25).
        Dim RG1 = New Region(Rect)
        'Eliminamos el efecto de menguar el brillo.
        grfTemp.SetClip(RG1, CombineMode.Replace)
        ' The clip limits the transparent clear to the rectangle, so the A0-alpha white wash stays
        ' only in the margins.
        grfTemp.Clear(Color.Transparent)
        ' Scales the whole bitmap into the centred rectangle.
        grfTemp.DrawImage(Imagen, Rect)
        grfTemp.Dispose()
        RG1.Dispose()
        Return BMTemporal

    End Function

    Private Sub CHKColorExterior_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKColorExterior.CheckStateChanged
        'Mostramos atenuadas las opciones para elegir el color de fondo exterior
        If CHKColorExterior.Checked Then
            ' Checking restores the colour remembered when the box was unchecked.
            CDColor.Color = UltimoColorExteriorSeleccionado
            PColorExterior.BackColor = CDColor.Color
            PColorExterior.BackgroundImage = Nothing
            PColorExterior.Enabled = True
            ColorExterior = CDColor.Color
        Else
            ' The disabled swatch shows the transparency pattern; the current colour is saved
            ' before ColorExterior becomes Transparent.
            PColorExterior.BackColor = SystemColors.Control
            PColorExterior.BackgroundImage = My.Resources.Transparencia
            PColorExterior.Enabled = False
            UltimoColorExteriorSeleccionado = ColorExterior
            ColorExterior = Color.Transparent
        End If
        If IsHandleCreated Then
            'llamamos al temporizador si no es la carga inicial del formulario.
            TemporizadorPitagoras.Stop()
            TemporizadorPitagoras.Start()
        End If
    End Sub

    Private Sub HSBIteraciones_ValueChanged(sender As Object, e As EventArgs) Handles HSBIteraciones.ValueChanged
        'No actualizamos nada sobre la imagen salvo el label.
        LBLValorIteraciones.Text = HSBIteraciones.Value.ToString
        ' The label is placed using its current width, so it ends 6 pixels left of the bar.
        LBLValorIteraciones.Left = HSBIteraciones.Location.X - LBLValorIteraciones.Width - 6
        ' Changes made while the form is hidden queue no redraw.
        If Me.Visible Then
            TemporizadorPitagoras.Stop()
            TemporizadorPitagoras.Start()
        End If
    End Sub

    Private Sub HSBAngulos_ValueChanged(sender As Object, e As EventArgs) Handles HSBAngulos.ValueChanged
        'No actualizamos nada sobre la imagen salvo el label.
        If IsHandleCreated Then CalculaParametrosIniciales(HSBTamañoArbol.Value, HSBAngulos.Value)
        ' The two figures, 90 − 0.9v and 0.9v, always sum to 90; at v = 50 both read 45, matching
        ' the π/4 angles computed then.
        LBLValorAngulo.Text = FormateaNumero(90 - HSBAngulos.Value * 90 / 100, 2, False) & " º" & ", " & FormateaNumero(HSBAngulos.Value * 90 / 100, 2, False) & " º"
        LBLValorAngulo.Left = HSBAngulos.Location.X - LBLValorAngulo.Width - 6
        If Me.Visible Then
            TemporizadorPitagoras.Stop()
            TemporizadorPitagoras.Start()
        End If
    End Sub

    Private Sub HSBTronco_ValueChanged(sender As Object, e As EventArgs) Handles HSBTronco.ValueChanged
        ' The next tick reads this field for the trunk height.
        LongitudTronco = HSBTronco.Value
        LBLValorTronco.Text = LongitudTronco.ToString
        LBLValorTronco.Left = HSBIteraciones.Location.X - LBLValorTronco.Width - 6
        ' A Nothing sender comes from CalculaParametrosIniciales, whose caller queues the redraw
        ' itself.
        If Me.Visible And Not IsNothing(sender) Then
            TemporizadorPitagoras.Stop()
            TemporizadorPitagoras.Start()
        End If
    End Sub

    Private Sub HSBTamañoArbol_ValueChanged(sender As Object, e As EventArgs) Handles HSBTamañoArbol.ValueChanged
        'No actualizamos nada sobre la imagen salvo el label.
        If IsHandleCreated Then CalculaParametrosIniciales(HSBTamañoArbol.Value, HSBAngulos.Value)
        LBLValorTamañoArbol.Text = CStr(HSBTamañoArbol.Value) & " %"
        LBLValorTamañoArbol.Left = HSBTamañoArbol.Location.X - LBLValorTamañoArbol.Width - 6
        If Me.Visible Then
            TemporizadorPitagoras.Stop()
            TemporizadorPitagoras.Start()
        End If
    End Sub

    ''' <summary>
    ''' Zigzag only changes the orientation test inside DibujaArbolPitagoras, so no geometry needs
    ''' recomputing.
    ''' </summary>
    Private Sub CHKZigZag_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKZigZag.CheckStateChanged
        TemporizadorPitagoras.Stop()
        TemporizadorPitagoras.Start()
    End Sub

End Class
