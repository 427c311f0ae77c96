' Edits a six-fold symmetric flake pattern on a preview bitmap and renders the finished flake.
' Mouse handlers change the shared Copo object and the touched/active indices. MouseUp and the
' color and thickness settings rebuild MBCopo through DameCopoConZoom, which runs DamePatron and
' then DameCopo. The result can also be pushed to the main window as its background. MBPatron and
' GRPatron must exist before CargaPatron draws, which is why the reset handler creates them first.
' Saving as PNG also passes an encoded text copy of the pattern to the file writer.
Imports System.IO

Public Class FRMCopos
    ''' <summary>
    ''' Grid spacing in pixels, used for snapping and by DibujaCuadricula. Snapping rounds to the
    ''' nearest multiple, e.g. X=27 gives CInt(2.7)=3, so X becomes 30.
    ''' </summary>
    Dim DivisionesCuadricula As Integer = 10

    ''' <summary>
    ''' Editor bitmap and its Graphics. They are recreated together, so GRPatron always draws on the
    ''' current MBPatron.
    ''' </summary>
    Dim MBPatron As Bitmap
    Dim GRPatron As Graphics
    ''' <summary>
    ''' Rendered flake shown in PBVistaPreviaCopo. Each rebuild assigns the new bitmap to the
    ''' PictureBox before disposing the old one, so the box never holds a disposed image.
    ''' </summary>
    Dim MBCopo As Bitmap

    ''' <summary>
    ''' A strip this many pixels wide at the right edge of the editor. Clicks there add no points,
    ''' and drags there are only followed for an anchor.
    ''' </summary>
    Dim MargenEje As Integer = 12

    ''' <summary>
    ''' Pattern under edit, shared by editing, rendering and saving.
    ''' </summary>
    Dim Copo As ParametrosPatronCopoPortable

    ''' <summary>
    ''' What the last MouseDown hit, used by MouseMove to know what to drag. -1 means nothing; all
    ''' three are reset on every MouseDown.
    ''' </summary>
    Dim PrimarioTocado As Integer = -1
    Dim SecundarioTocado As Integer = -1
    Dim AnclajeTocado As Integer = -1

    ''' <summary>
    ''' Selection drawn in black. It persists between clicks and is the target of right-click
    ''' additions and double-click deletions.
    ''' </summary>
    Dim PrimarioActivo As Integer = -1
    Dim SecundarioActivo As Integer = -1

    ''' <summary>
    ''' Set by MouseDown only when a point was hit. MouseDoubleClick then deletes what the click
    ''' landed on and clears the flag, so empty-space double clicks delete nothing.
    ''' </summary>
    Dim EliminarPrimario As Boolean = False
    Dim EliminarSecundario As Boolean = False

    Dim AjustarACuadricula As Boolean = False
    Dim MostrarCuadricula As Boolean = False

    ''' <summary>
    ''' Alpha 255 makes DameCopo fill the background with this color. Alpha 0, set when its checkbox
    ''' is cleared, leaves the background transparent.
    ''' </summary>
    Dim ColorExterior As Color = Color.Black
    Dim ColorInterior As Color = Color.White
    ''' <summary>
    ''' Default pattern loaded on every reset.
    ''' </summary>
    Dim CopoDefectoJSON As String = My.Resources.JSON_COPO_POR_DEFECTO

#Region "------------------------INICIALES------------------------"
    Private Sub FRMCopos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Fills the size list before the reset runs, so preview code that reads
        ' CBTamaños.SelectedIndex finds a populated list.
        CargaTamaños()
        Me.Icon = My.Resources.CuadradoSi
        BTNResetearValores_Click(Nothing, Nothing)
    End Sub

    Private Sub BTNResetearValores_Click(sender As Object, e As EventArgs) Handles BTNResetearValores.Click
        ColorExterior = Color.Black
        ColorInterior = Color.White

        PColorExterior.BackColor = ColorExterior
        PColorInterior.BackColor = ColorInterior
        ' Raises CHKColorExterior_CheckStateChanged when the state actually changes, which
        ' restores full alpha and redraws.
        CHKColorExterior.Checked = True

        ' The editor bitmap takes the PictureBox size. The flake bitmap is 4W by 2H, e.g. 100x200
        ' gives 400x400.
        If GRPatron IsNot Nothing Then GRPatron.Dispose()
        ' The Graphics is disposed before the bitmap it draws on. Both are then rebuilt at the
        ' current PictureBox size.
        If MBPatron IsNot Nothing Then MBPatron.Dispose()
        MBPatron = New Bitmap(PBVistaPreviaPatron.Width, PBVistaPreviaPatron.Height)
        GRPatron = Graphics.FromImage(MBPatron)
        GRPatron.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        PBVistaPreviaPatron.Image = MBPatron

        MBCopo = New Bitmap(MBPatron.Width * 4, MBPatron.Height * 2)
        PBVistaPreviaCopo.Image = MBCopo

        ' Runs last because CargaPatron draws into the bitmaps created above.
        CargaPatron(Serializador.DeserializaPatronCopo(CopoDefectoJSON))
    End Sub

    Friend Sub CargaPatron(PatronCopo As ParametrosPatronCopoPortable)
        ' Old indices could point past the arrays of the new pattern, so every selection and hit
        ' is cleared.
        PrimarioActivo = -1
        SecundarioActivo = -1
        PrimarioTocado = -1
        SecundarioTocado = -1
        AnclajeTocado = -1
        Copo = PatronCopo

        DameVistaPreviaPatron()

        ' The slider holds the exponent of Grosor. Grosor 8 gives Log2 = 3, and TBGrosor_Scroll
        ' then sets 2^3 = 8 again. A value that is not a power of two is rounded by CByte, e.g. 6
        ' gives 2.585, then 3, so Grosor becomes 8.
        Dim Grosor As Byte = CByte(Math.Log(Copo.Grosor, 2))
        If TBGrosor.Value <> Grosor Then
            TBGrosor.Value = Grosor
        End If
        ' Setting Value in code does not raise Scroll, so the handler is called directly to
        ' rerender with the loaded thickness.
        TBGrosor_Scroll(Nothing, Nothing)
    End Sub
#End Region
#Region "------------------------COLORES------------------------"
    ''' <summary>
    ''' Only the alpha channel is toggled, so the RGB is kept and re-checking brings the previous
    ''' color back. While unchecked, the swatch shows the transparency image and cannot be clicked.
    ''' </summary>
    Private Sub CHKColorExterior_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKColorExterior.CheckStateChanged
        If CHKColorExterior.Checked Then
            ColorExterior = Color.FromArgb(255, ColorExterior.R, ColorExterior.G, ColorExterior.B)

            CDColor.Color = ColorExterior

            PColorExterior.BackColor = CDColor.Color
            PColorExterior.BackgroundImage = Nothing
            PColorExterior.Enabled = True
            PColorExterior.Cursor = Cursors.Hand
        Else
            ColorExterior = Color.FromArgb(0, ColorExterior.R, ColorExterior.G, ColorExterior.B)

            PColorExterior.BackColor = SystemColors.Control
            PColorExterior.BackgroundImage = My.Resources.Transparencia
            PColorExterior.Enabled = False
            PColorExterior.Cursor = Cursors.Default
        End If

        ' The event can fire during initialization before the handle exists; rendering is skipped
        ' then.
        If Me.IsHandleCreated Then
            Dim MBCopoAnterior As Bitmap = MBCopo
            ' DameCopo outputs four pattern widths, so this zoom makes the flake fill the
            ' PictureBox width. A 400 px box and a 100 px pattern give zoom 1.
            MBCopo = DameCopoConZoom(PBVistaPreviaCopo.Width / 4 / Copo.Dimensiones.Width)
            PBVistaPreviaCopo.Image = MBCopo
            If MBCopoAnterior IsNot Nothing Then MBCopoAnterior.Dispose()
            PBVistaPreviaCopo.Refresh()

            ' The own checkbox is passed as sender so the handler takes its rendering branch with
            ' the new color.
            If CHKPrevisualizarCopos.Checked Then
                CHKPrevisualizarCopos_CheckStateChanged(CHKPrevisualizarCopos, Nothing)
            End If
        End If
    End Sub

    Private Sub PColorInterior_Click(sender As Object, e As EventArgs) Handles PColorInterior.Click
        CDColor.Color = ColorInterior

        ' Cancelling the dialog leaves the color and every preview unchanged.
        If CDColor.ShowDialog = DialogResult.OK Then
            ColorInterior = CDColor.Color

            PColorInterior.BackColor = ColorInterior

            Dim MBCopoAnterior As Bitmap = MBCopo
            MBCopo = DameCopoConZoom(PBVistaPreviaCopo.Width / 4 / Copo.Dimensiones.Width)
            PBVistaPreviaCopo.Image = MBCopo
            If MBCopoAnterior IsNot Nothing Then MBCopoAnterior.Dispose()
            PBVistaPreviaCopo.Refresh()

            If CHKPrevisualizarCopos.Checked Then
                CHKPrevisualizarCopos_CheckStateChanged(CHKPrevisualizarCopos, Nothing)
            End If
        End If
    End Sub

    Private Sub PColorExterior_Click(sender As Object, e As EventArgs) Handles PColorExterior.Click
        CDColor.Color = ColorExterior

        If CDColor.ShowDialog = DialogResult.OK Then
            ColorExterior = CDColor.Color

            PColorExterior.BackColor = ColorExterior

            Dim MBCopoAnterior As Bitmap = MBCopo
            MBCopo = DameCopoConZoom(PBVistaPreviaCopo.Width / 4 / Copo.Dimensiones.Width)
            PBVistaPreviaCopo.Image = MBCopo
            If MBCopoAnterior IsNot Nothing Then MBCopoAnterior.Dispose()
            PBVistaPreviaCopo.Refresh()

            If CHKPrevisualizarCopos.Checked Then
                CHKPrevisualizarCopos_CheckStateChanged(CHKPrevisualizarCopos, Nothing)
            End If
        End If
    End Sub
#End Region
#Region "------------------------ACTIVACION------------------------"
    Private Sub FRMCopos_ResizeEnd(sender As Object, e As EventArgs) Handles MyBase.ResizeEnd
        MainFormInstance.CompruebaCampoMagnetico({Me}, 35, 35)
    End Sub

    Private Sub FRMCopos_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        ' The menu item mirrors the form: Checked while it is active, and Indeterminate while it
        ' is shown but unfocused, as below.
        MainFormInstance.SubmenuVerDiseñadorCopos.CheckState = CheckState.Checked
    End Sub

    Private Sub FRMCopos_Deactivate(sender As Object, e As EventArgs) Handles MyBase.Deactivate
        If MainFormInstance.SubmenuVerDiseñadorCopos.Checked Then
            MainFormInstance.SubmenuVerDiseñadorCopos.CheckState = CheckState.Indeterminate
        End If
    End Sub

    Private Sub FRMCopos_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' A user close only hides the form, so the pattern and settings survive. The main preview
        ' handler is called with no sender, so it can only take its clearing branch.
        If e.CloseReason = CloseReason.UserClosing Then
            MainFormInstance.SubmenuVerDiseñadorCopos.Checked = False
            Me.Hide()
            e.Cancel = True
            CHKPrevisualizarCopos_CheckStateChanged(Nothing, Nothing)
        End If
    End Sub
#End Region
#Region "------------------------PREVISUALIZACION------------------------"
    ''' <summary>
    ''' Behaves by sender and state. If the own checkbox is checked and is the sender, it takes over
    ''' the preview and renders. If it is checked but another form's checkbox is the sender, it
    ''' unchecks itself. Otherwise, when no preview checkbox anywhere is checked, it hides the close
    ''' button and restores the normal background.
    ''' </summary>
    Friend Sub CHKPrevisualizarCopos_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKPrevisualizarCopos.CheckStateChanged
        Dim SenderControl As CheckBox = Nothing
        If Not IsNothing(sender) Then
            SenderControl = CType(sender, CheckBox)
        End If
        ' VB evaluates And and AndAlso left to right, so the Name test is reached only when
        ' SenderControl is not Nothing.
        If CHKPrevisualizarCopos.Checked And Not IsNothing(SenderControl) AndAlso SenderControl.Name = CHKPrevisualizarCopos.Name Then
            ' Each other form's preview handler gets this checkbox as its sender. In this form, a
            ' foreign sender makes the second branch uncheck the preview, so only one preview
            ' stays on.
            FRMAgregado.CHKPrevisualizarAgregado_CheckStateChanged(CHKPrevisualizarCopos, Nothing)
            FRMCaleidoscopio.CHKPrevisualizarCaleidoscopio_CheckStateChanged(CHKPrevisualizarCopos, Nothing)
            FRMRenderizador.CHKPrevisualizarResolucion_CheckStateChanged(CHKPrevisualizarCopos, Nothing)
            FRMSierpinski.CHKPrevisualizarSierpinski_CheckStateChanged(CHKPrevisualizarCopos, Nothing)
            FRMPitagoras.CHKPrevisualizarPitagoras_CheckStateChanged(CHKPrevisualizarCopos, Nothing)
            FRMRuido.CHKPrevisualizarRuido_CheckStateChanged(CHKPrevisualizarCopos, Nothing)
            FRMDiagrama.CHKPrevisualizarDiagrama_CheckStateChanged(CHKPrevisualizarCopos, Nothing)
            FRMMapaJulias.CHKPrevisualizarMapa_CheckStateChanged(CHKPrevisualizarCopos, Nothing)
            FRMRiemann.CHKPrevisualizarEsfera_CheckStateChanged(CHKPrevisualizarCopos, Nothing)
            FRMDescriptorLagrangiano.CHKPrevisualizarDLD_CheckStateChanged(CHKPrevisualizarCopos, Nothing)

            ' Zoom makes the flake as wide as the chosen output resolution. Width 1920 and a 100
            ' px pattern give zoom 4.8, so the flake is 1920 wide and 9.6 pattern heights tall.
            Using BACopos As Bitmap = DameCopoConZoom(FRMTamaño.Resoluciones100(CBTamaños.SelectedIndex).Width / 4 / Copo.Dimensiones.Width)
                If Not IsNothing(BACopos) Then
                    ' A minimized main window has no usable client area to size the preview to.
                    If MainFormInstance.WindowState <> FormWindowState.Minimized Then
                        ' The target size leaves out the menu strip height.
                        MainFormInstance.Espacio.BackgroundImage = Imagenes.DameVistaPrevia(BACopos, New Size(MainFormInstance.ClientSize.Width, MainFormInstance.ClientSize.Height - MainFormInstance.MSPrincipal.Height))
                        ' The close button is shown only when the active child is not maximized
                        ' and none of the three listed forms is visible and maximized.
                        MainFormInstance.BTNCerrarVistaPrevia.Visible = (
                            MainFormInstance.FRMActivo.WindowState <> FormWindowState.Maximized AndAlso
                            (Not FRMFractalesLineales.Visible OrElse FRMFractalesLineales.WindowState <> FormWindowState.Maximized) AndAlso
                            (Not FRMAutomataCelular.Visible OrElse FRMAutomataCelular.WindowState <> FormWindowState.Maximized) AndAlso
                            (Not FRMLaberintos.Visible OrElse FRMLaberintos.WindowState <> FormWindowState.Maximized)
                        )
                    End If
                    ' Leaves before the final line, so the new background is kept. A Nothing
                    ' bitmap instead falls through and restores ImagenFondo.
                    Exit Sub
                End If
            End Using

        ElseIf CHKPrevisualizarCopos.Checked And Not IsNothing(SenderControl) AndAlso SenderControl.Name <> CHKPrevisualizarCopos.Name Then
            ' Unchecking raises this handler again with its own checkbox as sender, which then
            ' reaches the clearing branch.
            CHKPrevisualizarCopos.Checked = False
            Exit Sub
        ElseIf Not FRMAgregado.CHKPrevisualizarAgregado.Checked And
            Not FRMCaleidoscopio.CHKPrevisualizarCaleidoscopio.Checked And
            Not FRMRenderizador.CHKPrevisualizarResolucion.Checked And
            Not FRMSierpinski.CHKPrevisualizarSierpinski.Checked And
            Not FRMPitagoras.CHKPrevisualizarPitagoras.Checked And
            Not CHKPrevisualizarCopos.Checked And
            Not FRMRuido.CHKPrevisualizarRuido.Checked And
            Not FRMDiagrama.CHKPrevisualizarDiagrama.Checked And
            Not FRMMapaJulias.CHKPrevisualizarMapa.Checked And
            Not FRMRiemann.CHKPrevisualizarEsfera.Checked And
            Not FRMDescriptorLagrangiano.CHKPrevisualizarDLD.Checked And
            MainFormInstance.BTNCerrarVistaPrevia.Visible Then

            MainFormInstance.BTNCerrarVistaPrevia.Visible = False
        Else
            Exit Sub
        End If

        ' Restores the main window's normal background image.
        MainFormInstance.Espacio.BackgroundImage = ImagenFondo
    End Sub
#End Region
#Region "------------------------EDICION------------------------"
    Private Sub PBVistaPreviaPatron_MouseDown(sender As Object, e As MouseEventArgs) Handles PBVistaPreviaPatron.MouseDown
        Dim CoordenadasRaton As Point = e.Location
        PrimarioTocado = -1
        AnclajeTocado = -1
        SecundarioTocado = -1
        EliminarPrimario = False
        EliminarSecundario = False

        ' Middle click replaces the pattern with an empty one the size of the editor, keeping the
        ' slider thickness.
        If e.Button = Windows.Forms.MouseButtons.Middle Then    'RESETEAR
            Copo = New ParametrosPatronCopoPortable(MBPatron.Size)
            Copo.Grosor = 2 ^ TBGrosor.Value
            PrimarioActivo = -1
            SecundarioActivo = -1
            DameVistaPreviaPatron()
            Exit Sub
        Else
            'Comprueba que no se ha tocado un punto o una flecha y que no se va a salirse del panel.
            For i = Copo.Primarios.Length - 1 To 0 Step -1
                Dim Primario As ParametrosPatronCopoPortable.PuntoPrimario = Copo.Primarios(i)
                If CoordenadasRaton.X >= Primario.Anclaje.X - 6 AndAlso CoordenadasRaton.X <= Primario.Anclaje.X + 6 AndAlso
                CoordenadasRaton.Y >= Primario.Anclaje.Y - 6 AndAlso CoordenadasRaton.Y <= Primario.Anclaje.Y + 6 Then
                    AnclajeTocado = Array.IndexOf(Copo.Primarios, Primario)
                    PrimarioActivo = AnclajeTocado
                    EliminarPrimario = True
                    If Primario.Secundarios.Length > 0 Then
                        ' Keeps the current secondary selection if it is valid for this primary,
                        ' else selects the first. E.g. index 3 with two secondaries becomes 0.
                        SecundarioActivo = If(SecundarioActivo >= 0 AndAlso SecundarioActivo < Primario.Secundarios.Length, SecundarioActivo, 0)
                    Else
                        SecundarioActivo = -1
                    End If
                    Exit For
                ElseIf CoordenadasRaton.X >= Primario.Coordenadas.X - 4 AndAlso CoordenadasRaton.X <= Primario.Coordenadas.X + 4 AndAlso
                CoordenadasRaton.Y >= Primario.Coordenadas.Y - 4 AndAlso CoordenadasRaton.Y <= Primario.Coordenadas.Y + 4 Then
                    PrimarioTocado = Array.IndexOf(Copo.Primarios, Primario)
                    PrimarioActivo = PrimarioTocado
                    EliminarPrimario = True
                    If Primario.Secundarios.Length > 0 Then
                        SecundarioActivo = If(SecundarioActivo >= 0 AndAlso SecundarioActivo < Primario.Secundarios.Length, SecundarioActivo, 0)
                    Else
                        SecundarioActivo = -1
                    End If
                    Exit For
                Else
                    For j = Primario.Secundarios.Length - 1 To 0 Step -1
                        Dim Secundario As PointF = Primario.Secundarios(j)
                        If CoordenadasRaton.X >= Secundario.X - 4 AndAlso CoordenadasRaton.X <= Secundario.X + 4 AndAlso
                        CoordenadasRaton.Y >= Secundario.Y - 4 AndAlso CoordenadasRaton.Y <= Secundario.Y + 4 Then
                            PrimarioTocado = Array.IndexOf(Copo.Primarios, Primario)
                            PrimarioActivo = PrimarioTocado
                            SecundarioTocado = Array.IndexOf(Primario.Secundarios, Secundario)
                            SecundarioActivo = SecundarioTocado
                            EliminarSecundario = True
                            Exit For
                        End If
                    Next
                    ' The inner Exit For leaves only the secondary loop; this exits the primary
                    ' loop too.
                    If SecundarioTocado >= 0 Then Exit For
                End If
            Next

            ' Only a click on empty space left of the margin strip adds a point.
            If e.X < MBPatron.Width - MargenEje AndAlso PrimarioTocado = -1 AndAlso AnclajeTocado = -1 AndAlso SecundarioTocado = -1 Then
                ' CoordenadasCorregidas
                Dim CoordCorr As Point = If(AjustarACuadricula, New Point(CInt(CoordenadasRaton.X / DivisionesCuadricula) * DivisionesCuadricula,
                    CInt(CoordenadasRaton.Y / DivisionesCuadricula) * DivisionesCuadricula), New Point(CoordenadasRaton.X, CoordenadasRaton.Y))

                ' Left click adds a primary and selects it. Right click adds a secondary to the
                ' selected primary and needs a selection to exist.
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    Copo.AñadirPrimario(CoordCorr)
                    PrimarioActivo = Copo.Primarios.Length - 1
                    SecundarioActivo = -1
                ElseIf e.Button = Windows.Forms.MouseButtons.Right AndAlso PrimarioActivo >= 0 Then
                    Copo.AñadirSecundario(PrimarioActivo, CoordCorr)
                    SecundarioActivo = Copo.Primarios(PrimarioActivo).Secundarios.Length - 1
                    '----NO HAY CONTROL PARA EVITAR DESBORDAMIENTOS (SOLO ES UNO MÁS, NO ME PARECE NECESARIO)----
                End If

                DameVistaPreviaPatron()
            End If
        End If
    End Sub

    Private Sub PBVistaPreviaPatron_MouseMove(sender As Object, e As MouseEventArgs) Handles PBVistaPreviaPatron.MouseMove
        Dim CoordenadasRaton As Point = e.Location

        ' With no button held, only the cursor changes, using the same hit sizes as MouseDown. An
        ' anchor shows NoMoveVert because dragging moves it vertically only.
        If e.Button = Windows.Forms.MouseButtons.None Then  'CURSOR
            Dim Cursor As Cursor = Cursors.Default
            For Each Primario As ParametrosPatronCopoPortable.PuntoPrimario In Copo.Primarios
                If CoordenadasRaton.X >= Primario.Anclaje.X - 6 AndAlso CoordenadasRaton.X <= Primario.Anclaje.X + 6 AndAlso
                CoordenadasRaton.Y >= Primario.Anclaje.Y - 6 AndAlso CoordenadasRaton.Y <= Primario.Anclaje.Y + 6 Then
                    Cursor = Cursors.NoMoveVert
                    Exit For
                ElseIf CoordenadasRaton.X >= Primario.Coordenadas.X - 4 AndAlso CoordenadasRaton.X <= Primario.Coordenadas.X + 4 AndAlso
                CoordenadasRaton.Y >= Primario.Coordenadas.Y - 4 AndAlso CoordenadasRaton.Y <= Primario.Coordenadas.Y + 4 Then
                    Cursor = Cursors.Hand
                    Exit For
                Else
                    For Each Secundario As PointF In Primario.Secundarios
                        If CoordenadasRaton.X >= Secundario.X - 4 AndAlso CoordenadasRaton.X <= Secundario.X + 4 AndAlso
                    CoordenadasRaton.Y >= Secundario.Y - 4 AndAlso CoordenadasRaton.Y <= Secundario.Y + 4 Then
                            Cursor = Cursors.Hand
                            Exit For
                        End If
                    Next
                End If
            Next
            Me.Cursor = Cursor
        ElseIf e.X < MBPatron.Width - MargenEje OrElse AnclajeTocado >= 0 Then
            ' Drag positions outside the bitmap are ignored, and only the left button drags.
            If e.X >= 0 AndAlso e.Y < MBPatron.Height AndAlso e.Y >= 0 AndAlso e.Button = Windows.Forms.MouseButtons.Left Then
                Dim CoordCorr As Point = If(AjustarACuadricula, New Point(CInt(CoordenadasRaton.X / DivisionesCuadricula) * DivisionesCuadricula,
                    CInt(CoordenadasRaton.Y / DivisionesCuadricula) * DivisionesCuadricula), New Point(CoordenadasRaton.X, CoordenadasRaton.Y))

                ' The bounds checks keep stale hit indices from indexing past the arrays.
                If PrimarioTocado >= 0 AndAlso PrimarioTocado < Copo.Primarios.Length Then
                    If SecundarioTocado >= 0 AndAlso SecundarioTocado < Copo.Primarios(PrimarioTocado).Secundarios.Length Then
                        Copo.Primarios(PrimarioTocado).Secundarios(SecundarioTocado) = CoordCorr
                    Else
                        Copo.Primarios(PrimarioTocado).Coordenadas = CoordCorr
                    End If
                ElseIf AnclajeTocado >= 0 Then
                    ' Only Y is copied, so an anchor stays on its vertical line.
                    Copo.Primarios(AnclajeTocado).Anclaje.Y = CoordCorr.Y
                End If

                ' Only the editor is redrawn while dragging. The costly flake rebuild waits for
                ' MouseUp.
                DameVistaPreviaPatron()
            End If
        End If
    End Sub

    Private Sub DameVistaPreviaPatron()
        ' The grey wedge has a bounding box centred on the editor's bottom-right corner. It starts
        ' at -90° (straight up) and sweeps -30° toward the upper left. DameCopo mirrors it to 60°
        ' and rotates it six times, giving the full 360°.
        GRPatron.Clear(Color.White)
        GRPatron.FillPie(Brushes.LightGray, New Rectangle(New Point(0 - MBPatron.Size.Width, 0), New Size(MBPatron.Size.Width * 4, MBPatron.Size.Height * 2)), CSng(90 * -1), CSng(30 * -1))

        If MostrarCuadricula Then DibujaCuadricula()

        ' Secondaries are drawn red with lines to their primary, primaries as blue dots, and
        ' anchors as blue squares.
        For Each Primario As ParametrosPatronCopoPortable.PuntoPrimario In Copo.Primarios
            For Each Secundario As PointF In Primario.Secundarios
                GRPatron.FillEllipse(Brushes.Red, New Rectangle(New Point(CInt(Secundario.X - 4), CInt(Secundario.Y - 4)), New Size(8, 8)))
                GRPatron.DrawLine(Pens.Red, Secundario, Primario.Coordenadas)
            Next

            GRPatron.FillEllipse(Brushes.Blue, New Rectangle(New Point(CInt(Primario.Coordenadas.X - 4), CInt(Primario.Coordenadas.Y - 4)), New Size(8, 8)))
            GRPatron.DrawLine(Pens.Blue, Primario.Coordenadas, Primario.Anclaje)
            GRPatron.FillRectangle(Brushes.Blue, New Rectangle(New Point(CInt(Primario.Anclaje.X - 6), CInt(Primario.Anclaje.Y - 6)), New Size(12, 12)))
        Next

        ' The active primary, its anchor and its active secondary are drawn again in black on top.
        If PrimarioActivo >= 0 Then
            GRPatron.FillEllipse(Brushes.Black, New Rectangle(New Point(CInt(Copo.Primarios(PrimarioActivo).Coordenadas.X - 4), CInt(Copo.Primarios(PrimarioActivo).Coordenadas.Y - 4)), New Size(8, 8)))
            GRPatron.FillRectangle(Brushes.Black, New Rectangle(New Point(CInt(Copo.Primarios(PrimarioActivo).Anclaje.X - 6), CInt(Copo.Primarios(PrimarioActivo).Anclaje.Y - 6)), New Size(12, 12)))
            If SecundarioActivo >= 0 Then
                GRPatron.FillEllipse(Brushes.Black, New Rectangle(New Point(CInt(Copo.Primarios(PrimarioActivo).Secundarios(SecundarioActivo).X - 4), CInt(Copo.Primarios(PrimarioActivo).Secundarios(SecundarioActivo).Y - 4)), New Size(8, 8)))
            End If
        End If

        PBVistaPreviaPatron.Refresh()
    End Sub

    Private Function DamePatron(Optional Zoom As Double = 1) As Bitmap
        ' Builds the line art at the given zoom on a transparent bitmap, with sizes rounded by
        ' CInt. The local GRPatron is separate from the editor's field.
        Dim BMPatron As New Bitmap(CInt(Copo.Dimensiones.Width * Zoom), CInt(Copo.Dimensiones.Height * Zoom))

        Dim GRPatron As Graphics = Graphics.FromImage(BMPatron)
        GRPatron.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        GRPatron.Clear(Color.Transparent)

        ' Lines are Grosor*Zoom wide, and joints get filled circles of the same diameter so thick
        ' lines end rounded. RGrosor is the radius before zoom, e.g. Grosor 8 at zoom 2 gives a 16
        ' px pen and circles at (X-4)*2 with a 16 px diameter.
        Dim PGrosor As New Pen(ColorInterior, CSng(Copo.Grosor * Zoom))
        Dim BGrosor As New SolidBrush(ColorInterior)
        Dim RGrosor As Double = Copo.Grosor / 2

        ' Draws the axis from Eje(0) to Eje(1), starting Grosor pixels below Eje(0).
        GRPatron.DrawLine(PGrosor, New PointF(CSng(Copo.Eje(0).X * Zoom), CSng((Copo.Eje(0).Y + Copo.Grosor) * Zoom)),
            New PointF(CSng(Copo.Eje(1).X * Zoom), CSng(Copo.Eje(1).Y * Zoom)))
        GRPatron.FillEllipse(BGrosor, New RectangleF(New PointF(CSng((Copo.Eje(0).X - RGrosor) * Zoom), CSng((Copo.Eje(0).Y + RGrosor) * Zoom)),
            New SizeF(CSng(Copo.Grosor * Zoom), CSng(Copo.Grosor * Zoom))))

        For Each Primario As ParametrosPatronCopoPortable.PuntoPrimario In Copo.Primarios
            For Each Secundario In Primario.Secundarios
                GRPatron.DrawLine(PGrosor, New PointF(CSng(Secundario.X * Zoom), CSng(Secundario.Y * Zoom)),
                    New PointF(CSng(Primario.Coordenadas.X * Zoom), CSng(Primario.Coordenadas.Y * Zoom)))
                GRPatron.FillEllipse(BGrosor, New RectangleF(New PointF(CSng((Secundario.X - RGrosor) * Zoom), CSng((Secundario.Y - RGrosor) * Zoom)),
                New SizeF(CSng(Copo.Grosor * Zoom), CSng(Copo.Grosor * Zoom))))
            Next
            GRPatron.DrawLine(PGrosor, New PointF(CSng(Primario.Coordenadas.X * Zoom), CSng(Primario.Coordenadas.Y * Zoom)),
                New PointF(CSng(Primario.Anclaje.X * Zoom), CSng(Primario.Anclaje.Y * Zoom)))
            GRPatron.FillEllipse(BGrosor, New RectangleF(New PointF(CSng((Primario.Coordenadas.X - RGrosor) * Zoom), CSng((Primario.Coordenadas.Y - RGrosor) * Zoom)),
                New SizeF(CSng(Copo.Grosor * Zoom), CSng(Copo.Grosor * Zoom))))
        Next

        ' Pen, brush and Graphics are disposed; the caller owns the returned bitmap.
        BGrosor.Dispose()
        PGrosor.Dispose()
        GRPatron.Dispose()
        Return BMPatron
    End Function

    Private Function DameCopo(MBPatron As Bitmap) As Bitmap
        ' The canvas is four pattern widths by two heights. The pattern goes in the second quarter
        ' and its mirror in the third, meeting at the canvas centre. There the wedge tip, the
        ' pattern's bottom-right corner, lands at (2W, H).
        Dim BMCopo As New Bitmap(MBPatron.Width * 4, MBPatron.Height * 2)
        Using GRCopo As Graphics = Graphics.FromImage(BMCopo)
            GRCopo.Clear(Color.Transparent)

            GRCopo.DrawImage(MBPatron, New RectangleF(New PointF(CSng(BMCopo.Width / 4), 0), New SizeF(BMCopo.Width, BMCopo.Height)),
                 New RectangleF(New PointF(0, 0), New SizeF(BMCopo.Width, BMCopo.Height)), GraphicsUnit.Pixel)

            Dim MBPatronInvertido As Bitmap = CType(MBPatron.Clone, Bitmap)
            MBPatronInvertido.RotateFlip(RotateFlipType.RotateNoneFlipX)
            GRCopo.DrawImage(MBPatronInvertido, New RectangleF(New PointF(CSng(BMCopo.Width / 2), 0), New SizeF(BMCopo.Width, BMCopo.Height)),
                 New RectangleF(New PointF(0, 0), New SizeF(BMCopo.Width, BMCopo.Height)), GraphicsUnit.Pixel)
            MBPatronInvertido.Dispose()

            ' A snapshot of the two mirrored halves is taken before the loop. Rotating it by 60°,
            ' 120°, …, 300° adds five copies to the original, giving six sectors.
            Dim BMCopoRotable As Bitmap = CType(BMCopo.Clone, Bitmap)
            For i = 1 To 5
                Using BMRotada = Imagenes.RotaImagen(BMCopoRotable, 60 * i)
                    GRCopo.DrawImage(BMRotada, New PointF(0, 0))
                End Using
            Next
            BMCopoRotable.Dispose()
            ' Clear overwrites every pixel, so the flake is cloned first and redrawn over the
            ' fill. This colors only the empty areas.
            If ColorExterior.A = 255 Then
                Using BMCopoFondo = CType(BMCopo.Clone, Bitmap)
                    GRCopo.Clear(ColorExterior)
                    GRCopo.DrawImage(BMCopoFondo, New Point(0, 0))
                End Using
            End If
        End Using
        Return BMCopo
    End Function

    Private Function DameCopoConZoom(Zoom As Double) As Bitmap
        ' The zoomed pattern is only an intermediate and is disposed. The flake it produces is
        ' returned to the caller.
        Using BMPatronZoom = DamePatron(Zoom)
            Return DameCopo(BMPatronZoom)
        End Using
    End Function

    Private Sub PBVistaPreviaPatron_MouseUp(sender As Object, e As MouseEventArgs) Handles PBVistaPreviaPatron.MouseUp
        ' Runs after every click or drag, so the editor, the flake preview and the main preview
        ' are all brought up to date once per gesture.
        DameVistaPreviaPatron()

        Dim MBCopoAnterior As Bitmap = MBCopo
        MBCopo = DameCopoConZoom(PBVistaPreviaCopo.Width / 4 / Copo.Dimensiones.Width)
        PBVistaPreviaCopo.Image = MBCopo
        If MBCopoAnterior IsNot Nothing Then MBCopoAnterior.Dispose()
        PBVistaPreviaCopo.Refresh()

        ' Passing the own checkbox renders the main preview if it is checked. Otherwise the call
        ' only reaches the clearing branch.
        CHKPrevisualizarCopos_CheckStateChanged(CHKPrevisualizarCopos, Nothing)

    End Sub

    Private Sub PBVistaPreviaPatron_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles PBVistaPreviaPatron.MouseDoubleClick
        ' A secondary hit takes priority over its primary. Clearing the flag keeps a repeated
        ' double click from deleting again.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If EliminarSecundario AndAlso PrimarioActivo >= 0 AndAlso SecundarioActivo >= 0 Then
                Copo.EliminarSecundario(PrimarioActivo, SecundarioActivo)
                EliminarSecundario = False
            ElseIf EliminarPrimario AndAlso PrimarioActivo >= 0 Then
                Copo.EliminarPrimario(PrimarioActivo)
                EliminarPrimario = False
                ' Selects the last remaining primary, or -1 once Length is 0.
                PrimarioActivo = Copo.Primarios.Length - 1
            End If

            If PrimarioActivo >= 0 AndAlso Copo.Primarios(PrimarioActivo).Secundarios.Length > 0 Then
                ' Clamps the secondary selection after a deletion. Deleting index 2 of three
                ' leaves Length 2, so the selection falls back to 0.
                SecundarioActivo = If(SecundarioActivo >= 0 AndAlso SecundarioActivo < Copo.Primarios(PrimarioActivo).Secundarios.Length, SecundarioActivo, 0)
            Else
                SecundarioActivo = -1
            End If

            DameVistaPreviaPatron()
        End If
    End Sub

    ''' <summary>
    ''' Draws into GRPatron and is called by DameVistaPreviaPatron after clearing, so the points are
    ''' drawn over the grid.
    ''' </summary>
    Private Sub DibujaCuadricula()
        Dim TamañoPB As SizeF = CType(MBPatron.Size, SizeF)

        For x As Double = 0 To TamañoPB.Width Step DivisionesCuadricula
            GRPatron.DrawLine(Pens.Gray, New PointF(x, 0), New PointF(x, TamañoPB.Height - 1))
        Next

        For y As Double = 0 To TamañoPB.Height Step DivisionesCuadricula
            GRPatron.DrawLine(Pens.Gray, New PointF(0, y), New PointF(TamañoPB.Width - 1, y))
        Next

        For x As Double = 0 To TamañoPB.Width Step DivisionesCuadricula
            For y As Double = 0 To TamañoPB.Height Step DivisionesCuadricula
                ' Dots mark points where x and y are both multiples of 50, i.e. every fifth line
                ' with the default spacing of 10.
                If x Mod 50 = 0 AndAlso y Mod 50 = 0 Then
                    GRPatron.FillEllipse(Brushes.Black, New RectangleF(New PointF(CSng(x - 1.5), CSng(y - 1.5)), New SizeF(3, 3)))
                End If
            Next
        Next
    End Sub

    Private Sub CHKAjustarCuadricula_CheckedChanged(sender As Object, e As EventArgs) Handles CHKAjustarCuadricula.CheckedChanged
        ' Read by MouseDown and MouseMove when they compute snapped coordinates.
        AjustarACuadricula = CHKAjustarCuadricula.Checked
    End Sub

    Private Sub CHKMostrarCuadricula_CheckedChanged(sender As Object, e As EventArgs) Handles CHKMostrarCuadricula.CheckedChanged
        MostrarCuadricula = CHKMostrarCuadricula.Checked
        ' Redrawing needs the form's handle; before it is created, the handler only stores the
        ' setting.
        If Me.IsHandleCreated Then
            DameVistaPreviaPatron()
        End If
    End Sub

    Private Sub TBGrosor_Scroll(sender As Object, e As EventArgs) Handles TBGrosor.Scroll
        ' The slider value is an exponent: value 3 gives a thickness of 8 pixels at zoom 1.
        Copo.Grosor = 2 ^ TBGrosor.Value

        Dim MBCopoAnterior As Bitmap = MBCopo
        MBCopo = DameCopoConZoom(PBVistaPreviaCopo.Width / 4 / Copo.Dimensiones.Width)
        PBVistaPreviaCopo.Image = MBCopo
        If MBCopoAnterior IsNot Nothing Then MBCopoAnterior.Dispose()
        PBVistaPreviaCopo.Refresh()

        CHKPrevisualizarCopos_CheckStateChanged(CHKPrevisualizarCopos, Nothing)
    End Sub
#End Region

    Friend Sub BTNGuardarImagen_Click(sender As Object, e As EventArgs) Handles BTNGuardarImagen.Click
        ' The default name is built from the current tick count, so each suggestion differs.
        SFDGuardarCopo.CheckPathExists = True
        SFDGuardarCopo.AddExtension = True
        SFDGuardarCopo.FilterIndex = 1
        SFDGuardarCopo.Filter = Recursos.GetString("General_Filtro02", CIRecursos) + "|" + Recursos.GetString("General_Filtro03", CIRecursos)

        SFDGuardarCopo.FileName = "FFE-" + CStr(Now.Ticks) + "-SF"

        If SFDGuardarCopo.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim CopoSerializado = ""
            ' Only PNG output gets the pattern text. It is encoded with Criptografia.Cifrado in
            ' B64, its ending is changed, and its own hash is appended. For other formats, or when
            ' Cifrado returns "error", an empty string is passed.
            If UCase(Path.GetExtension(SFDGuardarCopo.FileName)) = ".PNG" Then
                Dim TextoPNG As String = Criptografia.Cifrado(True, Serializador.SerializaPatronCopo(Copo), Nothing, Nothing, Criptografia.Codificacion.B64)
                If TextoPNG <> "error" Then
                    TextoPNG = Criptografia.CambiaTerminacionB64(TextoPNG, True)
                    TextoPNG += Criptografia.ObtieneHashDeCadena(TextoPNG, Criptografia.Codificacion.B64)

                    CopoSerializado = TextoPNG
                End If
            End If
            ' The saved image is rendered at the selected output resolution width, not at preview
            ' size.
            Using BMCopoGuardado = DameCopoConZoom(FRMTamaño.Resoluciones100(CBTamaños.SelectedIndex).Width / 4 / Copo.Dimensiones.Width)
                FRMArchivo.GuardaImagenEnArchivo(BMCopoGuardado, SFDGuardarCopo.FileName, CopoSerializado)
            End Using
            ' The next dialog opens in the folder just used.
            SFDGuardarCopo.InitialDirectory = Path.GetDirectoryName(SFDGuardarCopo.FileName)
        End If
    End Sub

#Region "------------------------RATON------------------------"
    Private Sub PBVistaPreviaPatron_MouseLeave(sender As Object, e As EventArgs) Handles PBVistaPreviaPatron.MouseLeave
        Me.Cursor = Windows.Forms.Cursors.Default
    End Sub
#End Region

#Region "------------------------TAMAÑOS------------------------"
    Friend Sub CargaTamaños()

        ' The selection is remembered because the list is rebuilt from scratch.
        Dim IndiceTamañoSeleccionado As Integer = CBTamaños.SelectedIndex

        CBTamaños.Items.Clear()

        ' The list shows Resoluciones100 when DLGAcercaDe.EstadoFirma is VALIDADA, and
        ' ResolucionesSoportadas100 otherwise.
        If DLGAcercaDe.EstadoFirma = Enumeraciones.EstadoFirma.VALIDADA Then
            'agrega en el combobox una cadena de texto para cada valor de la matriz
            For Each Resolucion In FRMTamaño.Resoluciones100
                CBTamaños.Items.Add(Resolucion.Width.ToString & " x " & Resolucion.Height.ToString)
            Next
        Else
            'agrega en el combobox una cadena de texto para cada valor de la matriz
            For Each Resolucion In FRMTamaño.ResolucionesSoportadas100
                CBTamaños.Items.Add(Resolucion.Width.ToString & " x " & Resolucion.Height.ToString)
            Next
        End If

        If IndiceTamañoSeleccionado = -1 Then
            ' With no previous choice, the default is Count/4 - 1 under VALIDADA and Count/2 - 1
            ' otherwise. E.g. 8 items give 1 under VALIDADA, and 6 items give 2 otherwise.
            CBTamaños.SelectedIndex = CInt(CBTamaños.Items.Count / If(DLGAcercaDe.EstadoFirma = Enumeraciones.EstadoFirma.VALIDADA, 4, 2) - 1)
        Else
            ' Clamps a kept selection when the new list is shorter.
            CBTamaños.SelectedIndex = Math.Min(IndiceTamañoSeleccionado, CBTamaños.Items.Count - 1)
        End If
    End Sub

    Private Sub CBTamaños_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBTamaños.SelectedIndexChanged
        ' A new size only matters for the main preview, which is redrawn when it is shown.
        If CHKPrevisualizarCopos.Checked Then
            CHKPrevisualizarCopos_CheckStateChanged(CHKPrevisualizarCopos, Nothing)
        End If
    End Sub
#End Region
End Class
