' Lets the user choose a target width and height for the active canvas in one of three ways:
' locked to one of six preset aspect ratios, locked to the canvas's own ratio, or free. Two scroll
' bars hold the chosen size. Their bounds come from the selected combo-box entry, and while a
' ratio is in force, moving one bar recomputes the other through the RelacionAspecto field. The
' shared TraspasandoEstado flag is raised around every programmatic change to the bars, so the
' value handlers exit early instead of feeding back into each other. Each change ends in
' MuestraInformacion, which refreshes the labels and the preview, and the apply button sends the
' bar values to the main form.
Imports System.Globalization

Friend Class FRMTamaño
    Inherits System.Windows.Forms.Form

#Region " Variables Globales "
    ''' <summary>
    ''' Preset tables, each sorted ascending. Widths grow by 160 up to 1920 and then by 192. Heights
    ''' follow each table's ratio, for example 640 / 1.33 gives 480 in the 1.33 table. Every later
    ''' lookup relies on this ascending order, because it treats the first entry as the smallest
    ''' size and the last as the largest.
    ''' </summary>
    Friend Resoluciones100() As Size = {New Size(160, 160), New Size(320, 320), New Size(480, 480), New Size(640, 640), _
                                        New Size(800, 800), New Size(960, 960), New Size(1120, 1120), New Size(1280, 1280), _
                                        New Size(1440, 1440), New Size(1600, 1600), New Size(1760, 1760), New Size(1920, 1920), _
                                        New Size(2112, 2112), New Size(2304, 2304), New Size(2496, 2496), New Size(2688, 2688), _
                                        New Size(2880, 2880), New Size(3072, 3072), New Size(3264, 3264), New Size(3456, 3456), _
                                        New Size(3648, 3648), New Size(3840, 3840), New Size(4032, 4032), New Size(4224, 4224)}
    Friend Resoluciones133() As Size = {New Size(160, 120), New Size(320, 240), New Size(480, 360), New Size(640, 480), _
                                        New Size(800, 600), New Size(960, 720), New Size(1120, 840), New Size(1280, 960), _
                                        New Size(1440, 1080), New Size(1600, 1200), New Size(1760, 1320), New Size(1920, 1440), _
                                        New Size(2112, 1584), New Size(2304, 1728), New Size(2496, 1872), New Size(2688, 2016), _
                                        New Size(2880, 2160), New Size(3072, 2304), New Size(3264, 2448), New Size(3456, 2592), _
                                        New Size(3648, 2736), New Size(3840, 2880), New Size(4032, 3024), New Size(4224, 3168)}
    Friend Resoluciones150() As Size = {New Size(168, 112), New Size(336, 224), New Size(504, 336), New Size(672, 448), _
                                        New Size(840, 560), New Size(1008, 672), New Size(1176, 784), New Size(1344, 896), _
                                        New Size(1512, 1008), New Size(1680, 1120), New Size(1848, 1232), New Size(2016, 1344), _
                                        New Size(2208, 1472), New Size(2400, 1600), New Size(2592, 1728), New Size(2784, 1856), _
                                        New Size(2976, 1984), New Size(3168, 2112), New Size(3360, 2240), New Size(3552, 2368), _
                                        New Size(3744, 2496), New Size(3936, 2624), New Size(4128, 2752), New Size(4320, 2880)}
    Friend Resoluciones160() As Size = {New Size(160, 100), New Size(320, 200), New Size(480, 300), New Size(640, 400), _
                                        New Size(800, 500), New Size(960, 600), New Size(1120, 700), New Size(1280, 800), _
                                        New Size(1440, 900), New Size(1600, 1000), New Size(1760, 1100), New Size(1920, 1200), _
                                        New Size(2112, 1320), New Size(2304, 1440), New Size(2496, 1560), New Size(2688, 1680), _
                                        New Size(2880, 1800), New Size(3072, 1920), New Size(3264, 2040), New Size(3456, 2160), _
                                        New Size(3648, 2280), New Size(3840, 2400), New Size(4032, 2520), New Size(4224, 2640)}
    Friend Resoluciones177() As Size = {New Size(160, 90), New Size(320, 180), New Size(480, 270), New Size(640, 360), _
                                        New Size(800, 450), New Size(960, 540), New Size(1120, 630), New Size(1280, 720), _
                                        New Size(1440, 810), New Size(1600, 900), New Size(1760, 990), New Size(1920, 1080), _
                                        New Size(2112, 1188), New Size(2304, 1296), New Size(2496, 1404), New Size(2688, 1512), _
                                        New Size(2880, 1620), New Size(3072, 1728), New Size(3264, 1836), New Size(3456, 1944), _
                                        New Size(3648, 2052), New Size(3840, 2160), New Size(4032, 2268), New Size(4224, 2376)}
    ''' <summary>
    ''' Heights here are width / 2.39 rounded to whole pixels, e.g. 160 / 2.39 ≈ 66.9 gives 67 and
    ''' 1600 / 2.39 ≈ 669.4 gives 669. The ratio later read back from the first entry is therefore
    ''' 160 / 67 ≈ 2.388, not exactly 2.39.
    ''' </summary>
    Friend Resoluciones239() As Size = {New Size(160, 67), New Size(320, 134), New Size(480, 201), New Size(640, 268), _
                                        New Size(800, 335), New Size(960, 402), New Size(1120, 469), New Size(1280, 536), _
                                        New Size(1440, 603), New Size(1600, 669), New Size(1760, 736), New Size(1920, 803), _
                                        New Size(2112, 884), New Size(2304, 964), New Size(2496, 1044), New Size(2688, 1125), _
                                        New Size(2880, 1205), New Size(3072, 1285), New Size(3264, 1366), New Size(3456, 1446), _
                                        New Size(3648, 1526), New Size(3840, 1607), New Size(4032, 1687), New Size(4224, 1767)}
    ''' <summary>
    ''' These are filtered once, when the form is constructed, against the screen working area at
    ''' that moment. Field initializers run in declaration order, so the full tables above already
    ''' exist when the filter runs. A later change in screen size does not refresh these arrays.
    ''' </summary>
    Friend ResolucionesSoportadas100 As Size() = EliminaTamañosNoSoportados(Resoluciones100)
    Friend ResolucionesSoportadas133 As Size() = EliminaTamañosNoSoportados(Resoluciones133)
    Friend ResolucionesSoportadas150 As Size() = EliminaTamañosNoSoportados(Resoluciones150)
    Friend ResolucionesSoportadas160 As Size() = EliminaTamañosNoSoportados(Resoluciones160)
    Friend ResolucionesSoportadas177 As Size() = EliminaTamañosNoSoportados(Resoluciones177)
    Friend ResolucionesSoportadas239 As Size() = EliminaTamañosNoSoportados(Resoluciones239)

    ''' <summary>
    ''' Width divided by height for the current mode. Zero means free mode, where width and height
    ''' move independently.
    ''' </summary>
    Private RelacionAspecto As Double
    ''' <summary>
    ''' Scaled from PPP in the Load handler. It serves as a floor candidate for the bar minimums in
    ''' modes 0 and 7.
    ''' </summary>
    Private PixelesRequeridos As Size
    ''' <summary>
    ''' Starts as an unused instance, so the Visible check in PInfo_Click never meets Nothing on the
    ''' first click.
    ''' </summary>
    Private Mensaje01 As New DLGInformacionEnlace
#End Region

#Region " Funciones "
    Friend Function TamañoToString(ByVal Tamaño As Size) As String
        Return Tamaño.Width.ToString & " x " & Tamaño.Height.ToString
    End Function
    ''' <summary>
    ''' Maps a ratio given in any accepted spelling to its full, unfiltered table. Accepted
    ''' spellings are a comma or dot decimal, the ratio times 100, or the combo index 1–6. The
    ''' full-screen label or "0" yields a one-element array with the screen's full bounds, not its
    ''' working area. Any other text yields Nothing.
    ''' </summary>
    Friend Function DameResoluciones(ByVal RelacionAspecto As String) As Size()
        Dim Resolucion As Size()

        Select Case RelacionAspecto
            Case Recursos.GetString("General_PantallaCompleta", CIRecursos), "0"
                Resolucion = {My.Computer.Screen.Bounds.Size}
            Case "1,00", "1.00", "100", "1"
                Resolucion = Resoluciones100
            Case "1,33", "1.33", "133", "2"
                Resolucion = Resoluciones133
            Case "1,50", "1.50", "150", "3"
                Resolucion = Resoluciones150
            Case "1,60", "1.60", "160", "4"
                Resolucion = Resoluciones160
            Case "1,77", "1.77", "177", "5"
                Resolucion = Resoluciones177
            Case "2,39", "2.39", "239", "6"
                Resolucion = Resoluciones239
            Case Else
                Resolucion = Nothing
        End Select

        Return Resolucion
    End Function
    ''' <summary>
    ''' Same mapping as DameResoluciones, but returns the arrays already trimmed to the working
    ''' area.
    ''' </summary>
    Friend Function DameResolucionesSoportadas(ByVal RelacionAspecto As String) As Size()
        Dim Resolucion As Size()

        Select Case RelacionAspecto
            Case Recursos.GetString("General_PantallaCompleta", CIRecursos), "0"
                Resolucion = {My.Computer.Screen.Bounds.Size}
            Case "1,00", "1.00", "100", "1"
                Resolucion = ResolucionesSoportadas100
            Case "1,33", "1.33", "133", "2"
                Resolucion = ResolucionesSoportadas133
            Case "1,50", "1.50", "150", "3"
                Resolucion = ResolucionesSoportadas150
            Case "1,60", "1.60", "160", "4"
                Resolucion = ResolucionesSoportadas160
            Case "1,77", "1.77", "177", "5"
                Resolucion = ResolucionesSoportadas177
            Case "2,39", "2.39", "239", "6"
                Resolucion = ResolucionesSoportadas239
            Case Else
                Resolucion = Nothing
        End Select

        Return Resolucion
    End Function

    ''' <summary>
    ''' Opens a new information dialog only when the current one is not visible; otherwise it brings
    ''' the existing one to the front, so repeated clicks do not stack dialogs.
    ''' </summary>
    Private Sub PInfo_Click(sender As System.Object, e As System.EventArgs) Handles PInfo.Click
        If Not Mensaje01.Visible Then
            Mensaje01 = New DLGInformacionEnlace(Recursos.GetString("FRMTamaño_Mensaje01_Titulo", CIRecursos),
                                                 Recursos.GetString("FRMTamaño_Mensaje01_Texto", CIRecursos),
                                                 Recursos.GetString("FRMTamaño_Mensaje01_TextoEnlace", CIRecursos),
                                                 Recursos.GetString("FRMTamaño_Mensaje01_DatosEnlace", CIRecursos),
                                                 SystemIcons.Information, True)
        Else
            Mensaje01.Activate()
        End If
    End Sub

    ''' <summary>
    ''' Keeps, in their original order, the sizes whose width and height both fit the working area,
    ''' growing the result by one slot per match. With a 1920x1040 working area, 1920x1080 is
    ''' dropped but 1920x1040 would be kept. If nothing fits, the result is an empty array, not
    ''' Nothing.
    ''' </summary>
    Private Function EliminaTamañosNoSoportados(ByVal Tamaños As Size()) As Size()
        Dim TamañosSoportados As Size() = New Size(-1) {}

        For Each Tamaño In Tamaños
            'Condiciones para retener el valor
            If Tamaño.Width <= My.Computer.Screen.WorkingArea.Width And _
               Tamaño.Height <= My.Computer.Screen.WorkingArea.Height Then
                ReDim Preserve TamañosSoportados(TamañosSoportados.Length)
                TamañosSoportados(TamañosSoportados.Length - 1) = Tamaño
            End If
        Next

        Return TamañosSoportados
    End Function
    ''' <summary>
    ''' Brings the form in line with the state of the active canvas. Update, calculating and
    ''' processing modes refresh everything, and if any check fails they fall through into the
    ''' disabled mode. Other modes are ignored.
    ''' </summary>
    Friend Sub ConfiguraFormulario(ByVal Modo As Enumeraciones.ModoConfiguracionFormularios)
        Select Case Modo
            Case Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO,
                 Enumeraciones.ModoConfiguracionFormularios.CALCULANDO,
                 Enumeraciones.ModoConfiguracionFormularios.PROCESANDO
                ' The refresh needs a usable canvas, not both windows maximized, and a picture box
                ' with positive width and height. Failing any of these reaches the recursive
                ' DESHABILITADO call below.
                If MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) Then
                    If Not (MainFormInstance.FRMActivo.WindowState = FormWindowState.Maximized And MainFormInstance.WindowState = FormWindowState.Maximized) Then
                        If MainFormInstance.FRMActivo.PBLienzo.ClientSize.Width > 0 Then
                            If MainFormInstance.FRMActivo.PBLienzo.ClientSize.Height > 0 Then
                                ' Reuses the handler that matches the current mode so the bar
                                ' bounds and values are recomputed. The check box takes priority
                                ' over index 0, and any other index only re-derives the height
                                ' from the width.
                                If CHKVerTamañoActual.CheckState = CheckState.Checked Then
                                    CHKVerTamañoActual_CheckStateChanged(Nothing, Nothing)
                                ElseIf CBRelacionAspecto.SelectedIndex = 0 Then
                                    CBRelacionAspecto_SelectedIndexChanged(Nothing, Nothing)
                                Else
                                    HSBAncho_ValueChanged(Nothing, Nothing)
                                End If
                                ' Builds the index-0 label from the canvas ratio cut to two
                                ' decimals. For 800x600 the formatted value "1.333" becomes
                                ' "1.33", because Left keeps up to two characters after the
                                ' separator position that InStr finds.
                                Dim Relacion As String = FormateaNumero(MainFormInstance.FRMActivo.MBLienzo.Width / MainFormInstance.FRMActivo.MBLienzo.Height, 3, False)
                                Relacion = Replace(Relacion, ".", SeparadorDecimal)
                                Relacion = Microsoft.VisualBasic.Left(Relacion, InStr(Relacion, SeparadorDecimal) + 2)
                                Relacion &= " - " & Recursos.GetString("FRMTamaño_RA_LienzoActual", CIRecursos)
                                CBRelacionAspecto.Items(0) = Relacion
                                CHKVerTamañoActual.Enabled = True
                                ' Apply stays off while the active canvas is still calculating,
                                ' even though the rest of the form is enabled.
                                BTNAplicar.Enabled = Not MainFormInstance.FRMActivo.CalculandoFractal
                                GBAjustarTamaño.Enabled = True

                                ' Leaving here skips the fall-through into DESHABILITADO that
                                ' follows.
                                Exit Sub
                            End If
                        End If
                    End If
                End If

                ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO)
            Case Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO
                ' Item indices are fixed by the Load handler: 0 is the current canvas, 1–6 are the
                ' presets and 7 is free. The disabled state puts plain labels without a ratio
                ' prefix back on 0 and 7.
                CBRelacionAspecto.Items(0) = Recursos.GetString("FRMTamaño_RA_LienzoActual", CIRecursos)
                CBRelacionAspecto.Items(7) = Recursos.GetString("FRMTamaño_RA_Libre", CIRecursos)
                LBLValorAncho.Text = ""
                LBLValorAlto.Text = ""
                GBAjustarTamaño.Enabled = False
                BTNAplicar.Enabled = False
            Case Else
        End Select
    End Sub
#End Region

#Region " Eventos del Formulario "
    ''' <summary>
    ''' Hides and disables the form and unchecks its menu entry so the menu reflects that the window
    ''' is gone.
    ''' </summary>
    Private Sub FRMTamaño_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.Enabled = False
        Me.Hide()
        MainFormInstance.SubmenuVerTamaño.Checked = False
    End Sub
    ''' <summary>
    ''' Indeterminate marks the window as still open but not focused. Activated sets the entry back
    ''' to Checked.
    ''' </summary>
    Private Sub FRMTamaño_Deactivate(sender As System.Object, e As System.EventArgs) Handles Me.Deactivate
        If MainFormInstance.SubmenuVerTamaño.Checked Then
            MainFormInstance.SubmenuVerTamaño.CheckState = CheckState.Indeterminate
        End If
    End Sub
    Private Sub FRMTamaño_Activated(sender As System.Object, e As System.EventArgs) Handles Me.Activated
        MainFormInstance.SubmenuVerTamaño.CheckState = CheckState.Checked
    End Sub

    Private Sub FRMTamaño_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Icon = My.Resources.Herramientas

        ' Each PPP dimension is multiplied by 4.23 and divided by 2.54. The result feeds the
        ' minimums of modes 0 and 7 through Math.Min with the canvas size.
        PixelesRequeridos = New Size(PPP.Width * 4.23 / 2.54, PPP.Height * 4.23 / 2.54)

        PBVistaPrevia.BackgroundImage = My.Resources.Transparencia

        ' The order of these eight Add calls fixes the indices used everywhere else in the form.
        ' Decimal points are swapped for SeparadorDecimal so labels match the number format used
        ' elsewhere.
        CBRelacionAspecto.Items.Add(Recursos.GetString("FRMTamaño_RA_LienzoActual", CIRecursos))
        CBRelacionAspecto.Items.Add(Replace("1.00", ".", SeparadorDecimal) & " - " & Recursos.GetString("FRMTamaño_RA_Cuadrado", CIRecursos))
        CBRelacionAspecto.Items.Add(Replace("1.33", ".", SeparadorDecimal) & " - " & Recursos.GetString("FRMTamaño_RA_Television", CIRecursos))
        CBRelacionAspecto.Items.Add(Replace("1.50", ".", SeparadorDecimal) & " - " & Recursos.GetString("FRMTamaño_RA_Fotografia", CIRecursos))
        CBRelacionAspecto.Items.Add(Replace("1.60", ".", SeparadorDecimal) & " - " & Recursos.GetString("FRMTamaño_RA_Ordenador", CIRecursos))
        CBRelacionAspecto.Items.Add(Replace("1.77", ".", SeparadorDecimal) & " - " & Recursos.GetString("FRMTamaño_RA_Panoramico", CIRecursos))
        CBRelacionAspecto.Items.Add(Replace("2.39", ".", SeparadorDecimal) & " - " & Recursos.GetString("FRMTamaño_RA_Cine", CIRecursos))
        CBRelacionAspecto.Items.Add(Recursos.GetString("FRMTamaño_RA_Libre", CIRecursos))

        'Se obtiene el ancho del control
        Dim bDropDownWidth As Integer = CBRelacionAspecto.Width
        'Se comprueba si la lista desplegable del control contiene una barra de desplazamiento vertical
        Dim vertScrollBarWidth As Integer = If(CBRelacionAspecto.Items.Count > CBRelacionAspecto.MaxDropDownItems, SystemInformation.VerticalScrollBarWidth, 0)
        'Se comprueba, usando el texto de cada item, si el ancho del item es superior al ancho del combobox
        For Each cbItem As String In CBRelacionAspecto.Items
            ' Widens the drop-down to the widest measured label, but never makes it narrower than
            ' the control itself.
            Using g As Graphics = Me.CreateGraphics()
                bDropDownWidth = Math.Max(CInt(g.MeasureString(cbItem, CBRelacionAspecto.Font).Width) + vertScrollBarWidth, bDropDownWidth)
            End Using
        Next
        'Se modifica el ancho de la lista desplegable del control
        CBRelacionAspecto.DropDownWidth = bDropDownWidth
    End Sub

    ''' <summary>
    ''' Does nothing while the form is hidden, and only the transition to Checked acts. Unchecking
    ''' leaves the bars as they are.
    ''' </summary>
    Private Sub CHKVerTamañoActual_CheckStateChanged(sender As Object, e As System.EventArgs) Handles CHKVerTamañoActual.CheckStateChanged
        If Not Visible Then Exit Sub

        If CHKVerTamañoActual.CheckState = CheckState.Checked Then
            ' Changing the index to 0 fires SelectedIndexChanged. When the index is already 0 the
            ' handler is called directly, so the canvas-ratio bounds are always rebuilt before the
            ' values are set.
            If CBRelacionAspecto.SelectedIndex <> 0 Then
                CBRelacionAspecto.SelectedIndex = 0
            Else
                CBRelacionAspecto_SelectedIndexChanged(Nothing, Nothing)
            End If

            ' The previous flag value is restored afterwards rather than cleared, so a caller that
            ' already raised the flag keeps its suppression.
            Dim PrevioTraspasando As Boolean = TraspasandoEstado
            TraspasandoEstado = True

            ' Both bars get the canvas size directly. With the flag up, the value handlers neither
            ' re-derive the other bar nor uncheck the box.
            HSBAncho.Value = Clamp(MainFormInstance.FRMActivo.MBLienzo.Width, HSBAncho.Minimum, HSBAncho.Maximum)
            HSBAlto.Value = Clamp(MainFormInstance.FRMActivo.MBLienzo.Height, HSBAlto.Minimum, HSBAlto.Maximum)

            ' Copies the ratio prefix of item 0, everything before its first space, into the free
            ' entry's label. For example, "1.33 - …" gives "1.33 - " followed by the free label.
            CBRelacionAspecto.Items(7) = Microsoft.VisualBasic.Left(CBRelacionAspecto.Items(0).ToString, InStr(CBRelacionAspecto.Items(0).ToString, " ") - 1) & " - " &
                                         Recursos.GetString("FRMTamaño_RA_Libre", CIRecursos)

            MuestraInformacion()

            TraspasandoEstado = PrevioTraspasando
        End If
    End Sub

    Private Sub CBRelacionAspecto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBRelacionAspecto.SelectedIndexChanged
        Select Case CBRelacionAspecto.SelectedIndex

            ' Canvas-ratio mode. The bars are locked to the canvas's own width and height ratio.
            Case 0
                If Not MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) Then Exit Sub

                PEncadenado.BackgroundImage = My.Resources.Encadenado
                PEncadenado.Cursor = Cursors.Hand
                RelacionAspecto = MainFormInstance.FRMActivo.MBLienzo.Width / MainFormInstance.FRMActivo.MBLienzo.Height

                Dim PrevioTraspasando As Boolean = TraspasandoEstado
                TraspasandoEstado = True

                ' Picks the limiting side by comparing ratios. With a 1920x1040 working area
                ' (≈1.846) and an 800x600 canvas (≈1.333), height limits: the height maximum is
                ' 1040 and the width maximum is 1040 × 1.333 ≈ 1387 after conversion to Integer.
                If RelacionAspecto <= My.Computer.Screen.WorkingArea.Width / My.Computer.Screen.WorkingArea.Height Then
                    HSBAlto.Maximum = My.Computer.Screen.WorkingArea.Height
                    HSBAncho.Maximum = HSBAlto.Maximum * RelacionAspecto
                    ' The minimum is the smaller of the canvas side and the scaled PPP value, and
                    ' the other minimum follows by the ratio, never below 1.
                    HSBAlto.Minimum = Math.Min(MainFormInstance.FRMActivo.MBLienzo.Height, PixelesRequeridos.Height)
                    HSBAncho.Minimum = Math.Max(HSBAlto.Minimum * RelacionAspecto, 1)
                Else
                    HSBAncho.Maximum = My.Computer.Screen.WorkingArea.Width
                    HSBAlto.Maximum = HSBAncho.Maximum / RelacionAspecto
                    HSBAncho.Minimum = Math.Min(MainFormInstance.FRMActivo.MBLienzo.Width, PixelesRequeridos.Width)
                    HSBAlto.Minimum = Math.Max(HSBAncho.Minimum / RelacionAspecto, 1)
                End If

                ' A scroll bar's Value can only be dragged to Maximum − LargeChange + 1, so
                ' LargeChange − 1 is added to make the computed maximum reachable.
                HSBAncho.Maximum += HSBAncho.LargeChange - 1
                HSBAlto.Maximum += HSBAlto.LargeChange - 1

                TraspasandoEstado = PrevioTraspasando

                MuestraInformacion()
                ' When the box is checked, its own handler sets both values from the canvas.
                ' Otherwise the height is re-derived from the current width under the new ratio.
                If Not CHKVerTamañoActual.Checked Then HSBAncho_ValueChanged(Nothing, Nothing)

                CBRelacionAspecto.Items(7) = Microsoft.VisualBasic.Left(CBRelacionAspecto.Items(0).ToString, InStr(CBRelacionAspecto.Items(0).ToString, " ") - 1) & " - " &
                                             Recursos.GetString("FRMTamaño_RA_Libre", CIRecursos)

            ' Cases 1–6 set bounds from the trimmed preset table, then re-derive the height from
            ' the width, then label the free entry with the preset's ratio.
            Case 1
                CBIndexChanged(ResolucionesSoportadas100)
                HSBAncho_ValueChanged(Nothing, Nothing)

                CBRelacionAspecto.Items(7) = Replace("1.00", ".", SeparadorDecimal) & " - " &
                                             Recursos.GetString("FRMTamaño_RA_Libre", CIRecursos)

            Case 2
                CBIndexChanged(ResolucionesSoportadas133)
                HSBAncho_ValueChanged(Nothing, Nothing)

                CBRelacionAspecto.Items(7) = Replace("1.33", ".", SeparadorDecimal) & " - " &
                                             Recursos.GetString("FRMTamaño_RA_Libre", CIRecursos)

            Case 3
                CBIndexChanged(ResolucionesSoportadas150)
                HSBAncho_ValueChanged(Nothing, Nothing)

                CBRelacionAspecto.Items(7) = Replace("1.50", ".", SeparadorDecimal) & " - " &
                                             Recursos.GetString("FRMTamaño_RA_Libre", CIRecursos)

            Case 4
                CBIndexChanged(ResolucionesSoportadas160)
                HSBAncho_ValueChanged(Nothing, Nothing)

                CBRelacionAspecto.Items(7) = Replace("1.60", ".", SeparadorDecimal) & " - " &
                                             Recursos.GetString("FRMTamaño_RA_Libre", CIRecursos)

            Case 5
                CBIndexChanged(ResolucionesSoportadas177)
                HSBAncho_ValueChanged(Nothing, Nothing)

                CBRelacionAspecto.Items(7) = Replace("1.77", ".", SeparadorDecimal) & " - " &
                                             Recursos.GetString("FRMTamaño_RA_Libre", CIRecursos)

            Case 6
                CBIndexChanged(ResolucionesSoportadas239)
                HSBAncho_ValueChanged(Nothing, Nothing)

                CBRelacionAspecto.Items(7) = Replace("2.39", ".", SeparadorDecimal) & " - " &
                                             Recursos.GetString("FRMTamaño_RA_Libre", CIRecursos)

            ' Free mode. A ratio of 0 makes the value handlers skip coupling the bars. The free
            ' entry's label is refreshed later by those handlers from the actual width and height.
            Case 7
                If Not MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) Then Exit Sub

                PEncadenado.BackgroundImage = My.Resources.Desencadenado
                PEncadenado.Cursor = Cursors.Default
                RelacionAspecto = 0

                Dim PrevioTraspasando As Boolean = TraspasandoEstado
                TraspasandoEstado = True

                HSBAncho.Minimum = Math.Min(MainFormInstance.FRMActivo.MBLienzo.Width, PixelesRequeridos.Width)
                HSBAncho.Maximum = My.Computer.Screen.WorkingArea.Width
                HSBAlto.Minimum = Math.Min(MainFormInstance.FRMActivo.MBLienzo.Height, PixelesRequeridos.Height)
                HSBAlto.Maximum = My.Computer.Screen.WorkingArea.Height

                HSBAncho.Maximum += HSBAncho.LargeChange - 1
                HSBAlto.Maximum += HSBAlto.LargeChange - 1

                TraspasandoEstado = PrevioTraspasando

                MuestraInformacion()

        End Select
    End Sub
    ''' <summary>
    ''' The ratio comes from the table's first entry, e.g. 160 / 120 ≈ 1.333. Bounds come from the
    ''' first entry (smallest) and the last entry (largest), which relies on the table's ascending
    ''' order. The array must hold at least one entry.
    ''' </summary>
    Private Sub CBIndexChanged(ByVal Resoluciones As Size())
        PEncadenado.BackgroundImage = My.Resources.Encadenado
        PEncadenado.Cursor = Cursors.Hand
        RelacionAspecto = Resoluciones(0).Width / Resoluciones(0).Height

        Dim PrevioTraspasando As Boolean = TraspasandoEstado
        TraspasandoEstado = True

        HSBAncho.Minimum = Resoluciones(0).Width
        HSBAncho.Maximum = Resoluciones(Resoluciones.Length - 1).Width
        HSBAlto.Minimum = Resoluciones(0).Height
        HSBAlto.Maximum = Resoluciones(Resoluciones.Length - 1).Height

        HSBAncho.Maximum += HSBAncho.LargeChange - 1
        HSBAlto.Maximum += HSBAlto.LargeChange - 1

        TraspasandoEstado = PrevioTraspasando
    End Sub

    ''' <summary>
    ''' Sends the two bar values to the main form as the new size. Both values are whatever the bars
    ''' hold at the time of the click.
    ''' </summary>
    Private Sub BTNAplicar_Click(sender As Object, e As EventArgs) Handles BTNAplicar.Click
        MainFormInstance.EjecutaEventoAjustaTamaño(Nothing, Nothing, New Size(HSBAncho.Value, HSBAlto.Value))
    End Sub

    ''' <summary>
    ''' Also called directly with Nothing arguments after a mode change. It then recomputes the
    ''' height for the current width.
    ''' </summary>
    Private Sub HSBAncho_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HSBAncho.ValueChanged
        If TraspasandoEstado Then Exit Sub
        If RelacionAspecto > 0 Then
            Dim PrevioTraspasando As Boolean = TraspasandoEstado
            TraspasandoEstado = True

            ' Height follows width through the ratio, for example width 640 at ratio 1.333 gives
            ' 480, passed to Clamp with the height bar's bounds. The flag stops
            ' HSBAlto_ValueChanged from pushing the width back.
            HSBAlto.Value = Clamp(HSBAncho.Value / RelacionAspecto, HSBAlto.Minimum, HSBAlto.Maximum)

            TraspasandoEstado = PrevioTraspasando
        Else
            ' In free mode the label shows width / height cut to four characters, e.g. 1024 / 768
            ' gives "1.333" and then "1.33". This assumes a single-digit whole part.
            CBRelacionAspecto.Items(7) =
                    Replace(Microsoft.VisualBasic.Left(FormateaNumero(HSBAncho.Value / HSBAlto.Value, 3, False), 4), ".", SeparadorDecimal) & " - " &
                    Recursos.GetString("FRMTamaño_RA_Libre", CIRecursos)
        End If

        ' Any mismatch with the canvas size unchecks the box. This leaves the bars alone because
        ' the check-box handler acts only on Checked.
        If Not MainFormInstance.FRMActivo.MBLienzo.Width = HSBAncho.Value Or
           Not MainFormInstance.FRMActivo.MBLienzo.Height = HSBAlto.Value Then
            CHKVerTamañoActual.Checked = False
        End If
        MuestraInformacion()
    End Sub
    ''' <summary>
    ''' Mirror image of HSBAncho_ValueChanged: width follows height, e.g. height 480 × 1.333 gives
    ''' 640. The rest of the handler matches the width handler.
    ''' </summary>
    Private Sub HSBAlto_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HSBAlto.ValueChanged
        If TraspasandoEstado Then Exit Sub
        If RelacionAspecto > 0 Then
            Dim PrevioTraspasando As Boolean = TraspasandoEstado
            TraspasandoEstado = True

            HSBAncho.Value = Clamp(HSBAlto.Value * RelacionAspecto, HSBAncho.Minimum, HSBAncho.Maximum)

            TraspasandoEstado = PrevioTraspasando
        Else
            CBRelacionAspecto.Items(7) =
                    Replace(Microsoft.VisualBasic.Left(FormateaNumero(HSBAncho.Value / HSBAlto.Value, 3, False), 4), ".", SeparadorDecimal) & " - " &
                    Recursos.GetString("FRMTamaño_RA_Libre", CIRecursos)
        End If

        If Not MainFormInstance.FRMActivo.MBLienzo.Width = HSBAncho.Value Or
           Not MainFormInstance.FRMActivo.MBLienzo.Height = HSBAlto.Value Then
            CHKVerTamañoActual.Checked = False
        End If
        MuestraInformacion()
    End Sub
    ''' <summary>
    ''' Rewrites both labels and draws a preview in which the working area fills the picture box
    ''' width and the chosen size appears as a centred white rectangle on black.
    ''' </summary>
    Private Sub MuestraInformacion()
        Dim PMedidas As String = "", _
            PUnidades As String = ""
        LBLValorAncho.Text = PMedidas & HSBAncho.Value.ToString(CultureInfo.CurrentCulture) & " px"
        LBLValorAlto.Text = PUnidades & HSBAlto.Value.ToString(CultureInfo.CurrentCulture) & " px"
        ' Both labels end 8 px left of the width bar, so they line up in one column whatever their
        ' text width.
        LBLValorAncho.Left = HSBAncho.Left - LBLValorAncho.Width - 8
        LBLValorAlto.Left = HSBAncho.Left - LBLValorAlto.Width - 8

        ' The preview keeps the working area's proportions. With a 192 px wide box and a 1920x1080
        ' area, the height is 108, and a 960x540 choice draws as 96x54.
        Dim previewHeight As Integer = PBVistaPrevia.ClientSize.Width / (My.Computer.Screen.WorkingArea.Width / My.Computer.Screen.WorkingArea.Height)
        Dim newWidth As Integer = (HSBAncho.Value * PBVistaPrevia.ClientSize.Width) / My.Computer.Screen.WorkingArea.Width
        Dim newHeight As Integer = HSBAlto.Value * previewHeight / My.Computer.Screen.WorkingArea.Height
        ' At least 1 px on each side so very small sizes still draw.
        newWidth = Math.Max(newWidth, 1)
        newHeight = Math.Max(newHeight, 1)

        Dim newRelation As Bitmap = New Bitmap(PBVistaPrevia.ClientSize.Width, previewHeight)
        Dim Dibujo As Graphics = Graphics.FromImage(newRelation)
        Dibujo.Clear(Color.Black)

        Dibujo.FillRectangle(Brushes.White, New RectangleF(New PointF((PBVistaPrevia.ClientSize.Width - newWidth) / 2, (previewHeight - newHeight) / 2), New SizeF(newWidth, newHeight)))

        ' The sample image is drawn as a centred square whose side is the shorter side of the
        ' rectangle, so it never spills outside the rectangle.
        Dim c As Integer = Math.Min(newHeight, newWidth)
        Dibujo.DrawImage(My.Resources.MandelbrotByN, New RectangleF(New PointF((PBVistaPrevia.ClientSize.Width - c) / 2, (previewHeight - c) / 2), New SizeF(c, c)))
        Dibujo.Dispose()

        ' The old image is disposed only after the picture box points at the new one, so the
        ' control is never left showing a disposed bitmap.
        Dim PrevioImagen As Image = PBVistaPrevia.Image
        PBVistaPrevia.Image = newRelation
        If PrevioImagen IsNot Nothing Then PrevioImagen.Dispose()
    End Sub
#End Region

#Region " Eventos de Controles "
    Private Sub FRMTamaño_ResizeEnd(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        ' Passes this form and the values 35 and 35 to the main form's CompruebaCampoMagnetico
        ' after every user resize.
        MainFormInstance.CompruebaCampoMagnetico(New Form() {Me}, 35, 35)
    End Sub
    ''' <summary>
    ''' Clicking the link icon unlinks width and height by moving to free mode. The box is unchecked
    ''' before the index change, and clicking while already in free mode does nothing.
    ''' </summary>
    Private Sub PEncadenado_Click(sender As Object, e As EventArgs) Handles PEncadenado.Click
        If CBRelacionAspecto.SelectedIndex <> 7 Then
            CHKVerTamañoActual.Checked = False
            CBRelacionAspecto.SelectedIndex = 7
        End If
    End Sub
#End Region

End Class
