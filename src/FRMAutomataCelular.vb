' Runs and draws three kinds of cellular automaton on one form: a two-state life grid, a
' one-dimensional rule grown row by row, and a multistate game whose elements take each other
' over, chosen through Modo. The state lives in jagged byte arrays indexed by column then row
' (EstadoActual and NuevoEstado) plus a Double trail array, Histograma, all sized from NumCeldasH
' and NumCeldasV, which InicializaEntorno derives from the picture box and TamañoCelula, so it
' must run before any array is built. Every cell is painted through GRCuadricula into the bitmap
' MBCuadricula, which PBCuadricula displays. PBCuadricula_MouseDown is the hub: the left button
' edits cells, the right button runs generations in a loop pumped by Application.DoEvents until
' Detenido turns true, and the middle button clears. The Friend Cambiar… methods change rule,
' colours, shape, cell size and mode and repaint through MuestraEstadoActual, while GuardarImagen
' and CargaEstado save and restore the live cells.
Imports System.IO
Imports System.Numerics
Imports FFExplorer.Serializador

''' <summary>
''' All state sits in private fields shared by the event handlers; the Friend fields and methods are
''' what other code in the assembly reads and changes.
''' </summary>
Friend Class FRMAutomataCelular

    ''' <summary>
    ''' Selects which rule set the handlers apply; CambiaModo changes it together with the arrays
    ''' and counters that depend on it.
    ''' </summary>
    Friend Modo As ModoAutomata = ModoAutomata.VIDA
    ''' <summary>
    ''' Bitmap that every cell and grid line is painted into; InicializaEntorno replaces it whenever
    ''' the canvas size changes.
    ''' </summary>
    Friend MBCuadricula As Bitmap
    ''' <summary>
    ''' Bound to MBCuadricula and disposed and recreated with it, so a reference kept elsewhere
    ''' would point at a disposed object.
    ''' </summary>
    Private GRCuadricula As Graphics
    ''' <summary>
    ''' Canvas size in pixels, always an even number of cells in each direction after
    ''' InicializaEntorno.
    ''' </summary>
    Private TamañoLienzo As Size
    ''' <summary>
    ''' Offset between the picture box client area and the canvas; subtracted from mouse coordinates
    ''' before they become cell indices.
    ''' </summary>
    Private PaddingH As Double
    Private PaddingV As Double
    ''' <summary>
    ''' Square cells are filled from one pixel past their grid line, leaving that pixel column and
    ''' row for the line drawn by DibujaCuadricula.
    ''' </summary>
    Private Const GrosorLinea As Byte = 1
    ''' <summary>
    ''' Inset of round cells; the ellipse is TamañoCelula - 2.8 wide, twice this value, so it stays
    ''' centred: with size 8 it spans 1.4 to 6.6.
    ''' </summary>
    Private Const ReductorCirculo As Double = 1.4
    ''' <summary>
    ''' Factor applied to a dead cell's trail value every generation: 1 → 0.96 → 0.9216, so after n
    ''' generations the value is 0.96^n.
    ''' </summary>
    Private Const DisminucionEstela As Double = 0.96
    ''' <summary>
    ''' Side of a cell in pixels; also the step of the grid lines and the unit the canvas size is
    ''' rounded to.
    ''' </summary>
    Friend TamañoCelula As Byte = 8
    Friend CelulaRedonda As Boolean = False
    Friend MostrarCuadricula As Boolean = True
    ''' <summary>
    ''' When false, trail values are reset instead of fading; UtilizarPaleta then picks between
    ''' palette lookup and scaling ColorEstela.
    ''' </summary>
    Friend MostrarEstela As Boolean = True
    Friend UtilizarPaleta As Boolean = True
    Friend ColorEstela As Color = Color.FromArgb(255, 128, 32)
    Friend ColorFondo As Color = Color.Black
    ''' <summary>
    ''' Trail palette; its Colores are indexed by the trail value scaled to Longitud - 1, and
    ''' CambiarColorFondo overwrites entry 0.
    ''' </summary>
    Friend PaletaEstela As New Paleta(Recursos.GetString("General_STRPorDefecto", CIGuardar), DameColoresPaleta(16, Nothing), 0, Nothing, 0)
    ''' <summary>
    ''' Grid size in cells and its product; every loop over the arrays uses these, and NumTotales is
    ''' the denominator of the multistate percentages.
    ''' </summary>
    Private NumCeldasH As Integer
    Private NumCeldasV As Integer
    Private NumTotales As Integer
    ''' <summary>
    ''' Per-element counts of the multistate game, rebuilt each generation and shown as percentages
    ''' by ActualizaTextoInfoMultiestado.
    ''' </summary>
    Private NumeroPiedra As Integer
    Private NumeroPapel As Integer
    Private NumeroTijera As Integer
    Private NumeroLagarto As Integer
    Private NumeroSpock As Integer
    Friend ColorCelula As Color = Color.FromArgb(255, 255, 255)
    Friend ColorCuadricula As Color = Color.FromArgb(64, 64, 64)
    Private ColorPapel As Color = Color.White
    Private ColorPiedra As Color = Color.DarkGray
    Private ColorTijera As Color = Color.Orange
    Private ColorLagarto As Color = Color.DarkGreen
    Private ColorSpock As Color = Color.DarkBlue
    ''' <summary>
    ''' Current generation, indexed (column)(row): 0 or 1 in the life and rule modes, element values
    ''' in the multistate modes. Empty until the Shown handler sizes it.
    ''' </summary>
    Private EstadoActual(-1)() As Byte
    ''' <summary>
    ''' Next generation being built, kept apart so every cell is computed from the unchanged current
    ''' state.
    ''' </summary>
    Private NuevoEstado(-1)() As Byte
    ''' <summary>
    ''' Trail intensity per cell from 0 to 1: set to 1 on birth, multiplied by DisminucionEstela
    ''' while dead, and used to pick the fading colour.
    ''' </summary>
    Private Histograma(-1)() As Double
    Private Generacion As Integer = 0
    ''' <summary>
    ''' False only while a generation loop runs; the loops test it after each DoEvents, so Escape,
    ''' the middle button, CambiaModo or closing the form end the run by setting it.
    ''' </summary>
    Friend Detenido As Boolean = True
    ''' <summary>
    ''' Set by TemporizadorDibujo once the left button has been held for its interval; only then
    ''' does dragging paint cells.
    ''' </summary>
    Private Dibujando As Boolean = False
    ''' <summary>
    ''' Caption templates whose markers (##G##, ##PV##, ##PT##, ##PI##, ##PM## and the multistate
    ''' ones) are replaced with live values.
    ''' </summary>
    Private InfoVida As String = Recursos.GetString("FRMAutomataCelular_InfoVida", CIRecursos)
    Private InfoMultiestado1 As String = Recursos.GetString("FRMAutomataCelular_InfoMultiestado1", CIRecursos)
    Private InfoMultiestado2 As String = Recursos.GetString("FRMAutomataCelular_InfoMultiestado2", CIRecursos)
    ''' <summary>
    ''' Tick-based name fixed for this form instance, so every frame saved while GuardarImagenes is
    ''' on lands in the same folder.
    ''' </summary>
    Private NombrePropuestoSecuencia As String = DateTime.Now.Ticks & "-AC"
    ''' <summary>
    ''' Number of the next saved frame, written with seven digits, e.g. 42 → 0000042.
    ''' </summary>
    Private CuentaArchivos As Integer
    Friend GuardarImagenes As Boolean
    Friend Const NombreControl As String = "TXTTBDDI"
    ''' <summary>
    ''' Elementary rule number 0 to 255; CambiarRegla expands it into Regla.
    ''' </summary>
    Private ReglaDec As Byte = 90
    ''' <summary>
    ''' Rule table: Regla(i) is bit i of ReglaDec, the next state for the neighbourhood whose left,
    ''' centre and right cells form the binary number i.
    ''' </summary>
    Private Regla(-1) As Byte
    Friend TTAyudaRegla As New ToolTip
    ''' <summary>
    ''' Live-cell count of the last drawn state, its value when the run started, and the highest
    ''' count seen since.
    ''' </summary>
    Private NumeroVivas As Integer
    Private PoblacionMax As Integer
    Private PoblacionIni As Integer
    ''' <summary>
    ''' True until a run starts and again after the middle-button clear; while true, clicks also
    ''' update the starting population.
    ''' </summary>
    Private NuevoJuego As Boolean = True

    Friend ReadOnly Property NumeroRegla As Byte
        Get
            Return ReglaDec
        End Get
    End Property

    ''' <summary>
    ''' Convert.ToString gives the binary digits, CInt reads them as a decimal number and Format
    ''' pads them to eight, so 90 → "1011010" → "01011010"; the characters are stored in reverse,
    ''' giving Regla(1), Regla(3), Regla(4) and Regla(6) = 1 and the rest 0.
    ''' </summary>
    Friend Sub CambiarRegla(Numero As Byte)
        ReglaDec = Numero
        Dim Bits = Format(CInt(Convert.ToString(ReglaDec, 2)), "00000000").ToCharArray
        ReDim Regla(7)
        ' Bits(7) is the least significant digit; each one-character string converts implicitly to
        ' the Byte 0 or 1.
        Regla(0) = Bits(7).ToString
        Regla(1) = Bits(6).ToString
        Regla(2) = Bits(5).ToString
        Regla(3) = Bits(4).ToString
        Regla(4) = Bits(3).ToString
        Regla(5) = Bits(2).ToString
        Regla(6) = Bits(1).ToString
        Regla(7) = Bits(0).ToString
    End Sub

    ''' <summary>
    ''' Builds Regla from the default rule so the rule mode has a table before any run.
    ''' </summary>
    Private Sub FRMAutomataCelular_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.CuadradoSi
        MainFormInstance.SubmenuAutomatasMinimizar.Visible = True
        MainFormInstance.SubmenuAutomatasRestaurar.Visible = True
        MainFormInstance.SubmenuAutomatasCerrar.Visible = True
        CambiarRegla(ReglaDec)
    End Sub
    ''' <summary>
    ''' Reads the client size, so this must run once the form is shown: it centres the picture box,
    ''' sizes canvas and arrays, then seeds the start state of the current mode.
    ''' </summary>
    Private Sub FRMAutomataCelular_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        PBCuadricula.Dock = DockStyle.None
        PBCuadricula.Width = Me.ClientRectangle.Width
        PBCuadricula.Height = Me.ClientRectangle.Height
        PBCuadricula.Location = New Point((ClientSize.Width / 2) - (PBCuadricula.Width / 2), (ClientSize.Height / 2) - (PBCuadricula.Height / 2))
        InicializaEntorno()
        ' Arrays are created only after InicializaEntorno has set NumCeldasH and NumCeldasV.
        InicializaMatrizByte(EstadoActual, NumCeldasH, NumCeldasV)
        InicializaMatrizDouble(Histograma, NumCeldasH, NumCeldasV)
        Select Case Modo
            Case ModoAutomata.VIDA
                MuestraEstadoActual()
            Case ModoAutomata.REGLA
                ' Only the first row is seeded in the rule mode; the other rows are derived from
                ' it when the run starts. CByte rounds, so Rnd below 0.5 gives 0 and above it 1.
                Randomize()
                For iX As Integer = 0 To NumCeldasH - 1
                    EstadoActual(iX)(0) = CByte((Rnd() * 1))
                Next
                MuestraEstadoActual()
            Case ModoAutomata.MULTIESTADO_1, ModoAutomata.MULTIESTADO_2
                ' CByte rounds Rnd() * MaxEstado, giving 0..2 or 0..4, the same ranges
                ' GeneraMultiestadoAleatorio produces with Int and 3 or 5, though here the two end
                ' values come up half as often.
                Dim MaxEstado As Byte = If(Modo = ModoAutomata.MULTIESTADO_1, 2, 4)
                For iX As Integer = 0 To NumCeldasH - 1
                    For iY As Integer = 0 To NumCeldasV - 1
                        EstadoActual(iX)(iY) = CByte(Rnd() * MaxEstado)
                    Next
                Next
                MuestraEstadoActual()
        End Select
    End Sub
    ''' <summary>
    ''' Redraws the whole grid from EstadoActual and Histograma, recounting live cells or elements
    ''' along the way, and refreshes the caption when no run is active; every setting change ends
    ''' here.
    ''' </summary>
    Private Sub MuestraEstadoActual()
        Dim TempColor As Color
        DibujaCuadricula()
        NumeroVivas = 0
        NumeroPiedra = 0
        NumeroPapel = 0
        NumeroTijera = 0
        NumeroLagarto = 0
        NumeroSpock = 0

        For iX As Integer = 0 To NumCeldasH - 1
            For iY As Integer = 0 To NumCeldasV - 1
                Select Case Modo
                    Case ModoAutomata.VIDA, ModoAutomata.REGLA
                        ' Live cells use ColorCelula; dead cells take the colour of their trail
                        ' value.
                        If EstadoActual(iX)(iY) = 1 Then
                            TempColor = ColorCelula
                            NumeroVivas += 1
                        Else
                            If UtilizarPaleta Then
                                ' The trail value is scaled to the last palette entry: with
                                ' Longitud 16 and trail 0.5 the index is CInt(7.5) = 8.
                                TempColor = PaletaEstela.Colores(CInt((PaletaEstela.Longitud - 1) * Histograma(iX)(iY)))
                            Else
                                ' Each channel of ColorEstela is scaled by the trail with alpha
                                ' left opaque: trail 0.5 on (255, 128, 32) gives (128, 64, 16).
                                TempColor = Color.FromArgb((ColorEstela.R * Histograma(iX)(iY)), (ColorEstela.G * Histograma(iX)(iY)), (ColorEstela.B * Histograma(iX)(iY)))
                            End If
                        End If
                    Case ModoAutomata.MULTIESTADO_1, ModoAutomata.MULTIESTADO_2
                        Select Case EstadoActual(iX)(iY)
                            Case ElementosAutomata.PIEDRA
                                TempColor = ColorPiedra
                                NumeroPiedra += 1
                            Case ElementosAutomata.PAPEL
                                TempColor = ColorPapel
                                NumeroPapel += 1
                            Case ElementosAutomata.TIJERA
                                TempColor = ColorTijera
                                NumeroTijera += 1
                            Case ElementosAutomata.LAGARTO
                                TempColor = ColorLagarto
                                NumeroLagarto += 1
                            Case ElementosAutomata.SPOCK
                                TempColor = ColorSpock
                                NumeroSpock += 1
                        End Select
                End Select

                ' Round cells are inset ellipses; square cells start one pixel inside their grid
                ' line so the line stays visible.
                If CelulaRedonda Then
                    GRCuadricula.FillEllipse(New SolidBrush(TempColor), New RectangleF(New PointF((iX * TamañoCelula) + ReductorCirculo, (iY * TamañoCelula) + ReductorCirculo), New SizeF(TamañoCelula - 2.8, TamañoCelula - 2.8)))
                Else
                    GRCuadricula.FillRectangle(New SolidBrush(TempColor), New Rectangle(New Point((iX * TamañoCelula) + GrosorLinea, (iY * TamañoCelula) + GrosorLinea), New Size(CByte(TamañoCelula - GrosorLinea), CByte(TamañoCelula - GrosorLinea))))
                End If
            Next
        Next
        ' A full redraw resets the start and maximum population to the count just made, restarting
        ' those statistics.
        PBCuadricula.Refresh()
        PoblacionIni = NumeroVivas
        PoblacionMax = NumeroVivas
        ' During a run the loop writes the caption itself each generation.
        If Detenido Then
            Select Case Modo
                Case ModoAutomata.VIDA
                    Me.Text = Replace(Replace(Replace(Replace(Replace(InfoVida, "##G##", Generacion.ToString), "##PV##", NumeroVivas.ToString), "##PT##", NumTotales.ToString), "##PI##", PoblacionIni.ToString), "##PM##", PoblacionMax.ToString)
                Case ModoAutomata.REGLA
                    Me.Text = Recursos.GetString("FRMAutomataCelular_InfoRegla", CIRecursos) & ": " & ReglaDec
                Case ModoAutomata.MULTIESTADO_1, ModoAutomata.MULTIESTADO_2
                    ActualizaTextoInfoMultiestado()
            End Select
        End If

    End Sub
    ''' <summary>
    ''' Half of each side is made even, rounded down to a multiple of TamañoCelula and doubled, so
    ''' the canvas holds an even number of cells and can be centred. For width 1001 and size 8:
    ''' 500.5 - 0.5 = 500, minus 500 Mod 8 = 496, doubled = 992, giving 124 columns and PaddingH
    ''' 4.5.
    ''' </summary>
    Private Sub InicializaEntorno()
        TamañoLienzo = New Size(CInt((PBCuadricula.ClientSize.Width / 2) - ((PBCuadricula.ClientSize.Width / 2) Mod 2)), CInt((PBCuadricula.ClientSize.Height / 2) - ((PBCuadricula.ClientSize.Height / 2) Mod 2)))
        TamañoLienzo = New Size(TamañoLienzo.Width - (TamañoLienzo.Width Mod TamañoCelula), TamañoLienzo.Height - (TamañoLienzo.Height Mod TamañoCelula))
        TamañoLienzo = New Size(TamañoLienzo.Width * 2, TamañoLienzo.Height * 2)
        ' The form's client area is set to the canvas size.
        Me.SetClientSizeCore(TamañoLienzo.Width, TamañoLienzo.Height)
        PaddingH = (PBCuadricula.ClientSize.Width - TamañoLienzo.Width) / 2
        PaddingV = (PBCuadricula.ClientSize.Height - TamañoLienzo.Height) / 2
        ' Padding shifts the image so the canvas sits centred inside the picture box.
        PBCuadricula.Padding = New Padding(CInt(PaddingH), CInt(PaddingV), 0, 0)
        ' The old Graphics is released first; the old bitmap is disposed only after the picture
        ' box shows the new one, so it never displays a disposed image.
        If GRCuadricula IsNot Nothing Then GRCuadricula.Dispose()
        Dim BitmapAnterior As Bitmap = MBCuadricula
        MBCuadricula = New Bitmap(TamañoLienzo.Width, TamañoLienzo.Height)
        GRCuadricula = Graphics.FromImage(MBCuadricula)
        If CelulaRedonda Then GRCuadricula.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        DibujaCuadricula()
        PBCuadricula.Image = MBCuadricula
        If BitmapAnterior IsNot Nothing Then BitmapAnterior.Dispose()
        ' These divisions are exact because the canvas width and height are multiples of
        ' TamañoCelula.
        NumCeldasH = Math.Floor(TamañoLienzo.Width / TamañoCelula)
        NumCeldasV = Math.Floor(TamañoLienzo.Height / TamañoCelula)
        NumTotales = NumCeldasH * NumCeldasV
    End Sub
    ''' <summary>
    ''' Clears the canvas to ColorFondo and draws a line at every multiple of TamañoCelula; the
    ''' cells painted afterwards cover the rest. The picture box background, visible only around the
    ''' canvas, uses the grid colour only when it is fully opaque.
    ''' </summary>
    Private Sub DibujaCuadricula()
        GRCuadricula.Clear(ColorFondo)
        If ColorCuadricula.A = 255 Then
            PBCuadricula.BackColor = ColorCuadricula
        Else
            PBCuadricula.BackColor = ColorOscuro
        End If
        If MostrarCuadricula Then
            For X As Integer = 0 To TamañoLienzo.Width - 1 Step TamañoCelula
                GRCuadricula.DrawLine(New Pen(ColorCuadricula), X, 0, X, TamañoLienzo.Height - 1)
            Next
            For Y As Integer = 0 To TamañoLienzo.Height - 1 Step TamañoCelula
                GRCuadricula.DrawLine(New Pen(ColorCuadricula), 0, Y, TamañoLienzo.Width - 1, Y)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Outside the maximized state the automaton submenu items are hidden and TemporizadorResize is
    ''' restarted, so its interval counts from the last resize event; in either state the picture
    ''' box is re-centred.
    ''' </summary>
    Private Sub FRMAutomataCelular_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If Me.IsHandleCreated Then
            If Not Me.WindowState = FormWindowState.Maximized Then
                MainFormInstance.SubmenuAutomatasMinimizar.Visible = False
                MainFormInstance.SubmenuAutomatasRestaurar.Visible = False
                MainFormInstance.SubmenuAutomatasCerrar.Visible = False
                MainFormInstance.TemporizadorResize.Stop()
                MainFormInstance.TemporizadorResize.Start()
            Else
                MainFormInstance.SubmenuAutomatasMinimizar.Visible = True
                MainFormInstance.SubmenuAutomatasRestaurar.Visible = True
                MainFormInstance.SubmenuAutomatasCerrar.Visible = True
                MainFormInstance.BTNCerrarVistaPrevia.Visible = False
            End If
        End If
        If Me.Visible Then
            PBCuadricula.Dock = DockStyle.None
            PBCuadricula.Location = New Point((ClientSize.Width / 2) - (PBCuadricula.Width / 2), (ClientSize.Height / 2) - (PBCuadricula.Height / 2))
        End If
    End Sub
    ''' <summary>
    ''' Left button edits the cell under the pointer (Estado forces a value, Nothing toggles it);
    ''' right button runs the life or multistate loop until Detenido, or computes the rule grid
    ''' once; middle button stops and clears. MouseMove and CambiaModo also call it with their own
    ''' MouseEventArgs.
    ''' </summary>
    Friend Sub PBCuadricula_MouseDown(sender As Object, e As MouseEventArgs, Optional Estado As Integer? = Nothing) Handles PBCuadricula.MouseDown
        Dim CeldaColor As Color = ColorFondo
        If e.Button = MouseButtons.Left Then
            Dim MP As Point = e.Location
            ' Padding is removed and the pixel position divided by the cell size: with padding 4
            ' and size 8, X 30 → 26 → cell 3.
            MP.X -= PaddingH
            MP.Y -= PaddingV
            Dim PX As Integer = Math.Floor(MP.X / TamañoCelula)
            Dim PY As Integer = Math.Floor(MP.Y / TamañoCelula)
            ' AndAlso binds tighter than OrElse, so any row is accepted in the life mode but only
            ' the first row in the rule mode; multistate clicks change no cell.
            If PX >= 0 AndAlso PX < NumCeldasH Then
                If Modo = ModoAutomata.VIDA AndAlso (PY >= 0 AndAlso PY < NumCeldasV) OrElse (Modo = ModoAutomata.REGLA AndAlso PY = 0) Then
                    ' The state before the click lets the population counter move only when the
                    ' cell really flips.
                    Dim TempEstado As Byte = EstadoActual(PX)(PY)
                    If Not IsNothing(Estado) Then
                        EstadoActual(PX)(PY) = CByte(Estado)
                    Else
                        EstadoActual(PX)(PY) = If(EstadoActual(PX)(PY) = 0, 1, 0)
                    End If
                    If EstadoActual(PX)(PY) = 1 Then CeldaColor = ColorCelula
                    If CelulaRedonda Then
                        ' For round cells the square behind the ellipse is repainted with the
                        ' background while the trail value is below 1, covering the previous
                        ' ellipse colour.
                        If Histograma(PX)(PY) < 1 Then GRCuadricula.FillRectangle(New SolidBrush(ColorFondo), New Rectangle(New Point((PX * TamañoCelula) + GrosorLinea, (PY * TamañoCelula) + GrosorLinea), New Size(CByte(TamañoCelula - (GrosorLinea * 2)), CByte(TamañoCelula - (GrosorLinea * 2)))))
                        GRCuadricula.FillEllipse(New SolidBrush(CeldaColor), New RectangleF(New PointF((PX * TamañoCelula) + ReductorCirculo, (PY * TamañoCelula) + ReductorCirculo), New SizeF(TamañoCelula - 2.8, TamañoCelula - 2.8)))
                    Else
                        GRCuadricula.FillRectangle(New SolidBrush(CeldaColor), New Rectangle(New Point((PX * TamañoCelula) + GrosorLinea, (PY * TamañoCelula) + GrosorLinea), New Size(CByte(TamañoCelula - GrosorLinea), CByte(TamañoCelula - GrosorLinea))))
                    End If
                    PBCuadricula.Refresh()
                    ' Before the first run, edits define the starting population, so counters and
                    ' caption follow each click.
                    If NuevoJuego Then
                        NumeroVivas += If(TempEstado <> EstadoActual(PX)(PY), If(EstadoActual(PX)(PY) = 1, 1, -1), 0)
                        PoblacionIni = NumeroVivas
                        PoblacionMax = NumeroVivas
                        Select Case Modo
                            Case ModoAutomata.VIDA
                                Me.Text = Replace(Replace(Replace(Replace(Replace(InfoVida, "##G##", Generacion.ToString), "##PV##", NumeroVivas.ToString), "##PT##", NumTotales.ToString), "##PI##", PoblacionIni.ToString), "##PM##", PoblacionMax.ToString)
                            Case ModoAutomata.REGLA
                                Me.Text = Recursos.GetString("FRMAutomataCelular_InfoRegla", CIRecursos) & ": " & ReglaDec
                        End Select
                    End If
                End If
            End If
            ' Rows below the first are computed in the rule mode, so clicking them only shows the
            ' hint.
            If Modo = ModoAutomata.REGLA AndAlso PY > 0 AndAlso PX >= 0 AndAlso PX < NumCeldasH Then
                Dim AyudaTexto As String = Recursos.GetString("FRMAutomataCelular_AyudaReglaCuadricula", CIRecursos)
                Using GRMedida As Graphics = PBCuadricula.CreateGraphics
                    TTAyudaRegla.Show(AyudaTexto, PBCuadricula, New Point((PBCuadricula.Width / 2) - (GRMedida.MeasureString(AyudaTexto, SystemInformation.MenuFont).Width / 2), CInt(PBCuadricula.Top + PaddingV + TamañoCelula)), 6000)
                End Using
            End If
            ' Any left click enables clearing and starting.
            MainFormInstance.SubmenuAutomatasLimpiar.Enabled = True
            MainFormInstance.SubmenuAutomatasIniciar.Enabled = True
        ElseIf e.Button = MouseButtons.Right AndAlso Modo = ModoAutomata.VIDA AndAlso Detenido Then
            MainFormInstance.SubmenuAutomatasDetener.Enabled = True
            MainFormInstance.SubmenuAutomatasLimpiar.Enabled = True
            MainFormInstance.SubmenuAutomatasIniciar.Enabled = False
            NuevoJuego = False
            Detenido = False
            While Not Detenido
                NumeroVivas = 0
                ' While the left button is held no generation is computed, letting the user draw
                ' on a running grid.
                If Control.MouseButtons <> MouseButtons.Left Then
                    Generacion += 1
                    DibujaCuadricula()
                    InicializaMatrizByte(NuevoEstado, NumCeldasH, NumCeldasV)
                    For X As Integer = 0 To NumCeldasH - 1
                        For Y As Integer = 0 To NumCeldasV - 1
                            ' Conway's rule: a dead cell with exactly 3 live neighbours is born, a
                            ' live cell with fewer than 2 or more than 3 dies, and every other
                            ' cell keeps its state.
                            Dim numVC As Byte = DameNumeroVecinos(X, Y)
                            If EstadoActual(X)(Y) = 0 AndAlso numVC = 3 Then
                                NuevoEstado(X)(Y) = 1
                                Histograma(X)(Y) = 1
                                CeldaColor = ColorCelula
                            ElseIf EstadoActual(X)(Y) = 1 AndAlso (numVC < 2 OrElse numVC > 3) Then
                                NuevoEstado(X)(Y) = 0
                                ' A dying cell's trail fades at once, so it shows 0.96 rather than
                                ' full strength; with 16 palette entries that is index CInt(14.4)
                                ' = 14.
                                If MostrarEstela Then
                                    Histograma(X)(Y) *= DisminucionEstela
                                    If UtilizarPaleta Then
                                        CeldaColor = PaletaEstela.Colores(CInt((PaletaEstela.Longitud - 1) * Histograma(X)(Y)))
                                    Else
                                        CeldaColor = Color.FromArgb((ColorEstela.R * Histograma(X)(Y)), (ColorEstela.G * Histograma(X)(Y)), (ColorEstela.B * Histograma(X)(Y)))
                                    End If
                                Else
                                    ' With trails off the value is zeroed and the cell shows the
                                    ' background.
                                    Histograma(X)(Y) = 0
                                    CeldaColor = ColorFondo
                                End If
                            Else
                                NuevoEstado(X)(Y) = EstadoActual(X)(Y)
                                If MostrarEstela Then
                                    If EstadoActual(X)(Y) = 1 Then
                                        CeldaColor = ColorCelula
                                    Else
                                        ' Dead cells keep fading each generation; in the colour
                                        ' mode a value at or below 0.1, reached after 57
                                        ' generations (0.96^57 ≈ 0.098), is drawn as the
                                        ' background.
                                        Histograma(X)(Y) *= DisminucionEstela
                                        If UtilizarPaleta Then
                                            CeldaColor = PaletaEstela.Colores(CInt((PaletaEstela.Longitud - 1) * Histograma(X)(Y)))
                                        Else
                                            If Histograma(X)(Y) <= 0.1 Then
                                                CeldaColor = ColorFondo
                                            Else
                                                CeldaColor = Color.FromArgb((ColorEstela.R * Histograma(X)(Y)), (ColorEstela.G * Histograma(X)(Y)), (ColorEstela.B * Histograma(X)(Y)))
                                            End If
                                        End If
                                    End If
                                Else
                                    ' Without trails the trail value mirrors the state: 1 for
                                    ' live, 0 for dead.
                                    Histograma(X)(Y) = EstadoActual(X)(Y)
                                    CeldaColor = If(EstadoActual(X)(Y) = 0, ColorFondo, ColorCelula)
                                End If
                            End If
                            ' NuevoEstado holds only 0 or 1 here, so summing it counts the live
                            ' cells.
                            NumeroVivas += NuevoEstado(X)(Y)
                            Using PincelCelda As New SolidBrush(CeldaColor)
                                If CelulaRedonda Then
                                    GRCuadricula.FillEllipse(PincelCelda, New RectangleF(New PointF((X * TamañoCelula) + ReductorCirculo, (Y * TamañoCelula) + ReductorCirculo), New SizeF(TamañoCelula - 2.8, TamañoCelula - 2.8)))
                                Else
                                    GRCuadricula.FillRectangle(PincelCelda, New Rectangle(New Point((X * TamañoCelula) + GrosorLinea, (Y * TamañoCelula) + GrosorLinea), New Size(CByte(TamañoCelula - GrosorLinea), CByte(TamañoCelula - GrosorLinea))))
                                End If
                            End Using
                        Next
                    Next
                    ' Clone copies only the outer array, so EstadoActual shares its rows with
                    ' NuevoEstado; this holds because InicializaMatrizByte gives NuevoEstado fresh
                    ' rows before the next generation writes to it.
                    EstadoActual = NuevoEstado.Clone
                    PBCuadricula.Refresh()
                    ' PoblacionMax only grows during a run; PoblacionIni keeps the count from
                    ' before it started.
                    PoblacionMax = If(NumeroVivas > PoblacionMax, NumeroVivas, PoblacionMax)
                    Me.Text = Replace(Replace(Replace(Replace(Replace(InfoVida, "##G##", Generacion.ToString), "##PV##", NumeroVivas.ToString), "##PT##", NumTotales.ToString), "##PI##", PoblacionIni.ToString), "##PM##", PoblacionMax.ToString)
                    ' Frames go to a folder under CarpetaImagenesUsuario named after
                    ' NombrePropuestoSecuencia; a failure shows a message and the loop carries on,
                    ' so the next generation tries again.
                    If GuardarImagenes Then
                        Try
                            Dim DIDirectorio As New DirectoryInfo(CarpetaImagenesUsuario & "\" & "FFE-" & NombrePropuestoSecuencia)
                            If Not DIDirectorio.Exists Then DIDirectorio.Create()
                            FRMArchivo.GuardaImagenEnArchivo(MBCuadricula, DIDirectorio.FullName & "\" & "FFE-" & NombrePropuestoSecuencia & "-" & Format(CuentaArchivos, "0000000") & ".png", Nothing)
                            CuentaArchivos += 1
                        Catch When Err.Number <> 0
                            MsgBox(Err.Description, MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
                        End Try
                    End If
                End If
                Application.DoEvents()
            End While
        ElseIf e.Button = MouseButtons.Right AndAlso Modo = ModoAutomata.REGLA Then
            MainFormInstance.SubmenuAutomatasDetener.Enabled = True
            MainFormInstance.SubmenuAutomatasLimpiar.Enabled = True
            MainFormInstance.SubmenuAutomatasIniciar.Enabled = False
            If Control.MouseButtons <> MouseButtons.Left Then
                DibujaCuadricula()
                InicializaMatrizByte(NuevoEstado, NumCeldasH, NumCeldasV)
                For iX As Integer = 0 To NumCeldasH - 1
                    NuevoEstado(iX)(0) = EstadoActual(iX)(0)
                    If NuevoEstado(iX)(0) = 1 Then
                        If CelulaRedonda Then
                            GRCuadricula.FillEllipse(New SolidBrush(ColorCelula), New RectangleF(New PointF((iX * TamañoCelula) + ReductorCirculo, ReductorCirculo), New SizeF(TamañoCelula - 2.8, TamañoCelula - 2.8)))
                        Else
                            GRCuadricula.FillRectangle(New SolidBrush(ColorCelula), New Rectangle(New Point((iX * TamañoCelula) + GrosorLinea, GrosorLinea), New Size(CByte(TamañoCelula - GrosorLinea), CByte(TamañoCelula - GrosorLinea))))
                        End If
                    End If
                Next
                For iY As Integer = 1 To NumCeldasV - 1
                    For iX As Integer = 0 To NumCeldasH - 1
                        ' Neighbourhood code from the row above: left×4 + centre×2 + right, so
                        ' left live, centre dead and right live give 5 and the cell takes
                        ' Regla(5). Column neighbours pass through ClampCircular with the range 0
                        ' to NumCeldasH - 1.
                        Dim Indice As Integer = (4 * NuevoEstado(ClampCircular(iX - 1, 0, NumCeldasH - 1))(ClampCircular(iY - 1, 0, NumCeldasV - 1))) + (2 * NuevoEstado(iX)(ClampCircular(iY - 1, 0, NumCeldasV - 1))) + ((1) * NuevoEstado(ClampCircular(iX + 1, 0, NumCeldasH - 1))(ClampCircular(iY - 1, 0, NumCeldasV - 1)))
                        ' Regla holds only 0 or 1, so one of these two cases always sets
                        ' CeldaColor.
                        Select Case Regla(Indice)
                            Case 0
                                CeldaColor = ColorFondo
                                NuevoEstado(iX)(iY) = 0
                            Case 1
                                CeldaColor = ColorCelula
                                NuevoEstado(iX)(iY) = 1
                        End Select
                        If CelulaRedonda Then
                            GRCuadricula.FillEllipse(New SolidBrush(CeldaColor), New RectangleF(New PointF((iX * TamañoCelula) + ReductorCirculo, (iY * TamañoCelula) + ReductorCirculo), New SizeF(TamañoCelula - 2.8, TamañoCelula - 2.8)))
                        Else
                            GRCuadricula.FillRectangle(New SolidBrush(CeldaColor), New Rectangle(New Point((iX * TamañoCelula) + GrosorLinea, (iY * TamañoCelula) + GrosorLinea), New Size(CByte(TamañoCelula - GrosorLinea), CByte(TamañoCelula - GrosorLinea))))
                        End If
                    Next
                Next
                ' Same shallow copy as in the life loop; the next run reallocates NuevoEstado
                ' before writing.
                EstadoActual = NuevoEstado.Clone
                PBCuadricula.Refresh()
                Me.Text = Recursos.GetString("FRMAutomataCelular_InfoRegla", CIRecursos) & ": " & ReglaDec
            End If
            Application.DoEvents()
        ElseIf e.Button = MouseButtons.Right AndAlso (Modo = ModoAutomata.MULTIESTADO_1 OrElse Modo = ModoAutomata.MULTIESTADO_2) AndAlso Detenido Then
            NuevoJuego = False
            CeldaColor = ColorFondo
            Detenido = False
            While Not Detenido
                NumeroPiedra = 0
                NumeroPapel = 0
                NumeroTijera = 0
                NumeroLagarto = 0
                NumeroSpock = 0
                Generacion += 1
                DibujaCuadricula()
                InicializaMatrizByte(NuevoEstado, NumCeldasH, NumCeldasV)
                ' NuevoEstado starts as a per-row copy of EstadoActual, so cells that do not
                ' convert keep their element.
                ReDim NuevoEstado(NumCeldasH - 1)
                For iX As Integer = 0 To NumCeldasH - 1
                    NuevoEstado(iX) = EstadoActual(iX).Clone
                Next
                For iX As Integer = 0 To NumCeldasH - 1
                    For iY As Integer = 0 To NumCeldasV - 1
                        Dim NumVecinosPiedra As Byte = 0
                        Dim NumVecinosPapel As Byte = 0
                        Dim NumVecinosTijera As Byte = 0
                        Dim NumVecinosLagarto As Byte = 0
                        Dim NumVecinosSpock As Byte = 0
                        ActualizaNumeroVecinos(iX, iY, NumVecinosPiedra, NumVecinosPapel, NumVecinosTijera, NumVecinosLagarto, NumVecinosSpock)
                        Select Case EstadoActual(iX)(iY)
                            Case ElementosAutomata.PIEDRA
                                ' A PIEDRA cell with 3 PAPEL and 4 SPOCK neighbours becomes PAPEL,
                                ' since that test comes first.
                                If NumVecinosPapel >= 3 Then
                                    NuevoEstado(iX)(iY) = ElementosAutomata.PAPEL
                                    CeldaColor = ColorPapel
                                    NumeroPapel += 1
                                ElseIf NumVecinosSpock >= 3 Then
                                    NuevoEstado(iX)(iY) = ElementosAutomata.SPOCK
                                    CeldaColor = ColorSpock
                                    NumeroSpock += 1
                                Else
                                    CeldaColor = ColorPiedra
                                    NumeroPiedra += 1
                                End If
                            Case ElementosAutomata.PAPEL
                                If NumVecinosTijera >= 3 Then
                                    NuevoEstado(iX)(iY) = ElementosAutomata.TIJERA
                                    CeldaColor = ColorTijera
                                    NumeroTijera += 1
                                ElseIf NumVecinosLagarto >= 3 Then
                                    NuevoEstado(iX)(iY) = ElementosAutomata.LAGARTO
                                    CeldaColor = ColorLagarto
                                    NumeroLagarto += 1
                                Else
                                    CeldaColor = ColorPapel
                                    NumeroPapel += 1
                                End If
                            Case ElementosAutomata.TIJERA
                                If NumVecinosPiedra >= 3 Then
                                    NuevoEstado(iX)(iY) = ElementosAutomata.PIEDRA
                                    CeldaColor = ColorPiedra
                                    NumeroPiedra += 1
                                ElseIf NumVecinosSpock >= 3 Then
                                    NuevoEstado(iX)(iY) = ElementosAutomata.SPOCK
                                    CeldaColor = ColorSpock
                                    NumeroSpock += 1
                                Else
                                    CeldaColor = ColorTijera
                                    NumeroTijera += 1
                                End If
                            Case ElementosAutomata.LAGARTO
                                If NumVecinosPiedra >= 3 Then
                                    NuevoEstado(iX)(iY) = ElementosAutomata.PIEDRA
                                    CeldaColor = ColorPiedra
                                    NumeroPiedra += 1
                                ElseIf NumVecinosTijera >= 3 Then
                                    NuevoEstado(iX)(iY) = ElementosAutomata.TIJERA
                                    CeldaColor = ColorTijera
                                    NumeroTijera += 1
                                Else
                                    CeldaColor = ColorLagarto
                                    NumeroLagarto += 1
                                End If
                            Case ElementosAutomata.SPOCK
                                If NumVecinosLagarto >= 3 Then
                                    NuevoEstado(iX)(iY) = ElementosAutomata.LAGARTO
                                    CeldaColor = ColorLagarto
                                    NumeroLagarto += 1
                                ElseIf NumVecinosPapel >= 3 Then
                                    NuevoEstado(iX)(iY) = ElementosAutomata.PAPEL
                                    CeldaColor = ColorPapel
                                    NumeroPapel += 1
                                Else
                                    CeldaColor = ColorSpock
                                    NumeroSpock += 1
                                End If
                        End Select
                        If CelulaRedonda Then
                            GRCuadricula.FillEllipse(New SolidBrush(CeldaColor), New RectangleF(New PointF((iX * TamañoCelula) + ReductorCirculo, (iY * TamañoCelula) + ReductorCirculo), New SizeF(TamañoCelula - 2.8, TamañoCelula - 2.8)))
                        Else
                            GRCuadricula.FillRectangle(New SolidBrush(CeldaColor), New Rectangle(New Point((iX * TamañoCelula) + GrosorLinea, (iY * TamañoCelula) + GrosorLinea), New Size(CByte(TamañoCelula - GrosorLinea), CByte(TamañoCelula - GrosorLinea))))
                        End If
                    Next
                Next
                ' Rows are cloned rather than shared, so the next pass can copy EstadoActual into
                ' NuevoEstado without the two aliasing.
                ReDim EstadoActual(NumCeldasH - 1)
                For iX As Integer = 0 To NumCeldasH - 1
                    EstadoActual(iX) = NuevoEstado(iX).Clone
                Next
                PBCuadricula.Refresh()
                ActualizaTextoInfoMultiestado()
                If GuardarImagenes Then
                    Try
                        Dim DIDirectorio As New DirectoryInfo(CarpetaImagenesUsuario & "\" & "FFE-" & NombrePropuestoSecuencia)
                        If Not DIDirectorio.Exists Then DIDirectorio.Create()
                        FRMArchivo.GuardaImagenEnArchivo(MBCuadricula, DIDirectorio.FullName & "\" & "FFE-" & NombrePropuestoSecuencia & "-" & Format(CuentaArchivos, "0000000") & ".png", Nothing)
                        CuentaArchivos += 1
                    Catch When Err.Number <> 0
                        MsgBox(Err.Description, MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
                    End Try
                End If
                Application.DoEvents()
            End While
        ElseIf e.Button = MouseButtons.Middle Then
            ' A running loop sits further down the call stack inside DoEvents; it reads Detenido
            ' after this handler returns and exits.
            If Not Detenido Then Detenido = True
            DibujaCuadricula()
            InicializaMatrizByte(EstadoActual, NumCeldasH, NumCeldasV)
            InicializaMatrizDouble(Histograma, NumCeldasH, NumCeldasV)
            PBCuadricula.Refresh()
            MainFormInstance.SubmenuAutomatasLimpiar.Enabled = False
            MainFormInstance.SubmenuAutomatasIniciar.Enabled = False
            MainFormInstance.SubmenuAutomatasDetener.Enabled = False
            Select Case Modo
                Case ModoAutomata.VIDA
                    Generacion = 0
                    NumeroVivas = 0
                    PoblacionIni = 0
                    PoblacionMax = 0
                    Me.Text = Replace(Replace(Replace(Replace(Replace(InfoVida, "##G##", Generacion.ToString), "##PV##", NumeroVivas.ToString), "##PT##", NumTotales.ToString), "##PI##", PoblacionIni.ToString), "##PM##", PoblacionMax.ToString)
                Case ModoAutomata.REGLA
                    Me.Text = Recursos.GetString("FRMAutomataCelular_InfoRegla", CIRecursos) & ": " & ReglaDec
                Case ModoAutomata.MULTIESTADO_1, ModoAutomata.MULTIESTADO_2
                    Generacion = 0
                    NumeroPiedra = 0
                    NumeroPapel = 0
                    NumeroTijera = 0
                    NumeroLagarto = 0
                    NumeroSpock = 0
                    GeneraMultiestadoAleatorio()
                    MuestraEstadoActual()
                    ActualizaTextoInfoMultiestado()
            End Select
            ' Set again so the next edits define a new starting population.
            NuevoJuego = True
        End If
    End Sub
    ''' <summary>
    ''' Fills the grid with uniform random values 0..2 for MULTIESTADO_1 or 0..4 for MULTIESTADO_2;
    ''' Int truncates, so every value is equally likely.
    ''' </summary>
    Private Sub GeneraMultiestadoAleatorio()
        Dim MaxEstado As Byte = If(Modo = ModoAutomata.MULTIESTADO_1, 3, 5)
        For iX As Integer = 0 To NumCeldasH - 1
            For iY As Integer = 0 To NumCeldasV - 1
                EstadoActual(iX)(iY) = CByte(Int(Rnd() * MaxEstado))
            Next
        Next
    End Sub
    ''' <summary>
    ''' Each share is rounded to two decimals: 5000 cells out of 15376 gives 32.52%.
    ''' </summary>
    Private Sub ActualizaTextoInfoMultiestado()
        Select Case Modo
            Case ModoAutomata.MULTIESTADO_1
                Me.Text = Replace(Replace(Replace(Replace(InfoMultiestado1, "##G##", Generacion.ToString), "##PI##", Math.Round(((NumeroPiedra * 100) / NumTotales), 2) & "%"), "##PA##", Math.Round(((NumeroPapel * 100) / NumTotales), 2) & "%"), "##T##", Math.Round(((NumeroTijera * 100) / NumTotales), 2) & "%")
            Case ModoAutomata.MULTIESTADO_2
                Me.Text = Replace(Replace(Replace(Replace(Replace(Replace(InfoMultiestado2, "##G##", Generacion.ToString), "##PI##", Math.Round(((NumeroPiedra * 100) / NumTotales), 2) & "%"), "##PA##", Math.Round(((NumeroPapel * 100) / NumTotales), 2) & "%"), "##T##", Math.Round(((NumeroTijera * 100) / NumTotales), 2) & "%"), "##L##", Math.Round(((NumeroLagarto * 100) / NumTotales), 2) & "%"), "##S##", Math.Round(((NumeroSpock * 100) / NumTotales), 2) & "%")
        End Select
    End Sub
    ''' <summary>
    ''' Adds to the five ByRef counters the elements found among the eight cells around (X, Y), the
    ''' centre being skipped by the VX/VY test; callers pass zeroed counters. Indices pass through
    ''' ClampCircular with the grid ranges.
    ''' </summary>
    Private Sub ActualizaNumeroVecinos(X As Integer, Y As Integer, ByRef Piedra As Byte, ByRef Papel As Byte, ByRef Tijera As Byte, ByRef Lagarto As Byte, ByRef Spock As Byte)
        For VX As Integer = -1 To 1
            For VY As Integer = -1 To 1
                If VX <> 0 Or VY <> 0 Then
                    Select Case EstadoActual(ClampCircular(X + VX, 0, NumCeldasH - 1))(ClampCircular(Y + VY, 0, NumCeldasV - 1))
                        Case ElementosAutomata.PIEDRA
                            Piedra += 1
                        Case ElementosAutomata.PAPEL
                            Papel += 1
                        Case ElementosAutomata.TIJERA
                            Tijera += 1
                        Case ElementosAutomata.LAGARTO
                            Lagarto += 1
                        Case ElementosAutomata.SPOCK
                            Spock += 1
                    End Select
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' The first move with the left button starts TemporizadorDibujo; after its tick sets
    ''' Dibujando, every move sets the cell to 1, or to 0 with Shift held. The cursor jumps to the
    ''' opposite screen edge when it reaches one, so a drag can go on across the border.
    ''' </summary>
    Private Sub PBCuadricula_MouseMove(sender As Object, e As MouseEventArgs) Handles PBCuadricula.MouseMove
        If e.Button = MouseButtons.Left Then
            If Not Dibujando Then
                TemporizadorDibujo.Start()
            Else
                If My.Computer.Keyboard.ShiftKeyDown Then
                    PBCuadricula_MouseDown(Nothing, e, 0)
                Else
                    PBCuadricula_MouseDown(Nothing, e, 1)
                End If
            End If
            If Cursor.Position.X = My.Computer.Screen.Bounds.Width - 1 Then
                Cursor.Position = New Point(0, Cursor.Position.Y)
            ElseIf Cursor.Position.X = 0 Then
                Cursor.Position = New Point(My.Computer.Screen.Bounds.Width - 1, Cursor.Position.Y)
            ElseIf Cursor.Position.Y = My.Computer.Screen.Bounds.Height - 1 Then
                Cursor.Position = New Point(Cursor.Position.X, 0)
            ElseIf Cursor.Position.Y = 0 Then
                Cursor.Position = New Point(Cursor.Position.X, My.Computer.Screen.Bounds.Height - 1)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Releasing ends drawing, so the next drag waits for the timer again.
    ''' </summary>
    Private Sub PBCuadricula_MouseUp(sender As Object, e As MouseEventArgs) Handles PBCuadricula.MouseUp
        TemporizadorDibujo.Stop()
        Dibujando = False
    End Sub
    ''' <summary>
    ''' ReDim takes upper bounds, so the outer array gets DimensionA + 1 slots and each filled row
    ''' DimensionB + 1 entries; loops only use 0..DimensionA - 1 and 0..DimensionB - 1. New rows
    ''' also zero every cell.
    ''' </summary>
    Private Sub InicializaMatrizByte(ByRef Matriz()() As Byte, DimensionA As Integer, DimensionB As Integer)
        ReDim Matriz(DimensionA)
        For iX As Integer = 0 To DimensionA - 1
            ReDim Matriz(iX)(DimensionB)
        Next
    End Sub
    ''' <summary>
    ''' Same sizing as InicializaMatrizByte, for the trail array, leaving every value at 0.
    ''' </summary>
    Private Sub InicializaMatrizDouble(ByRef Matriz()() As Double, DimensionA As Integer, DimensionB As Integer)
        ReDim Matriz(DimensionA)
        For iX As Integer = 0 To DimensionA - 1
            ReDim Matriz(iX)(DimensionB)
        Next
    End Sub
    ''' <summary>
    ''' Sum of the eight neighbours in EstadoActual; with 0/1 cells that is the live-neighbour
    ''' count, 0 to 8. Indices pass through ClampCircular with the grid ranges.
    ''' </summary>
    Private Function DameNumeroVecinos(X As Integer, Y As Integer) As Byte
        Return EstadoActual(ClampCircular(X - 1, 0, NumCeldasH - 1))(ClampCircular(Y - 1, 0, NumCeldasV - 1)) +
            EstadoActual(X)(ClampCircular(Y - 1, 0, NumCeldasV - 1)) +
            EstadoActual(ClampCircular(X + 1, 0, NumCeldasH - 1))(ClampCircular(Y - 1, 0, NumCeldasV - 1)) +
            EstadoActual(ClampCircular(X - 1, 0, NumCeldasH - 1))(Y) +
            EstadoActual(ClampCircular(X + 1, 0, NumCeldasH - 1))(Y) +
            EstadoActual(ClampCircular(X - 1, 0, NumCeldasH - 1))(ClampCircular(Y + 1, 0, NumCeldasV - 1)) +
            EstadoActual(X)(ClampCircular(Y + 1, 0, NumCeldasV - 1)) +
            EstadoActual(ClampCircular(X + 1, 0, NumCeldasH - 1))(ClampCircular(Y + 1, 0, NumCeldasV - 1))
    End Function
    ''' <summary>
    ''' Escape stops a running loop, which notices on its next DoEvents.
    ''' </summary>
    Private Sub FRMAutomataCelular_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If Not Detenido Then
            If e.KeyCode = Keys.Escape Then
                Detenido = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' One-shot: the first tick after a drag begins enables painting and stops the timer.
    ''' </summary>
    Private Sub TemporizadorDibujo_Tick(sender As Object, e As EventArgs) Handles TemporizadorDibujo.Tick
        Dibujando = True
        TemporizadorDibujo.Stop()
    End Sub
    ''' <summary>
    ''' While this form is active the automaton menu is shown and its view entry checked; on
    ''' deactivation the entry turns indeterminate and the menu hides.
    ''' </summary>
    Private Sub FRMAutomataCelular_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        MainFormInstance.SubmenuVerDiseñadorAutomatasCelulares.CheckState = CheckState.Checked
        MainFormInstance.MenuDiseñadorAutomatas.Visible = True
    End Sub
    Private Sub FRMAutomataCelular_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        If MainFormInstance.SubmenuVerDiseñadorAutomatasCelulares.Checked Then MainFormInstance.SubmenuVerDiseñadorAutomatasCelulares.CheckState = CheckState.Indeterminate
        MainFormInstance.MenuDiseñadorAutomatas.Visible = False
    End Sub

    ''' <summary>
    ''' Setting Detenido lets any running loop exit once the close is processed; the window returns
    ''' to normal state and the view entry is unchecked.
    ''' </summary>
    Private Sub FRMAutomataCelular_Closing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Detenido = True
        WindowState = FormWindowState.Normal
        MainFormInstance.SubmenuVerDiseñadorAutomatasCelulares.Checked = False
    End Sub
    ''' <summary>
    ''' For PNG files in the life and rule modes, the live cells, mode, cell size and shape are
    ''' serialised, encoded by Cifrado in base 64, passed through CambiaTerminacionB64 and followed
    ''' by their hash; that string goes to GuardaImagenEnArchivo with the bitmap, and CargaEstado
    ''' restores the same fields. Other formats and modes pass an empty string.
    ''' </summary>
    Friend Sub GuardarImagen()
        SFDGuardarAutomata.CheckPathExists = True
        SFDGuardarAutomata.AddExtension = True
        SFDGuardarAutomata.FilterIndex = 1
        SFDGuardarAutomata.Filter = Recursos.GetString("General_Filtro02", CIRecursos) & "|" & Recursos.GetString("General_Filtro03", CIRecursos)
        SFDGuardarAutomata.FileName = "FFE-" & DateTime.Now.Ticks & "-AC"
        If SFDGuardarAutomata.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim NuevoCodigoHash As String = ""
            If Modo <> ModoAutomata.MULTIESTADO_1 AndAlso Modo <> ModoAutomata.MULTIESTADO_2 Then
                If EstadoActual.Length > 0 AndAlso UCase(Path.GetExtension(SFDGuardarAutomata.FileName)) = ".PNG" Then
                    ' Live cells are gathered as (column, row) points, the array growing by one
                    ' slot per live cell.
                    Dim Estado As Point() = {}
                    Dim TextoCodificado As String
                    For iX As Integer = 0 To NumCeldasH - 1
                        For iY As Integer = 0 To NumCeldasV - 1
                            If EstadoActual(iX)(iY) = 1 Then
                                ReDim Preserve Estado(Estado.Length)
                                Estado(Estado.Length - 1) = New Point(iX, iY)
                            End If
                        Next
                        Application.DoEvents()
                    Next
                    TextoCodificado = Cifrado(True, SerializaParametrosAutomata(New ParametrosAutomatasPortables() With {.Modo = Modo, .TamañoCelula = TamañoCelula, .CelulaRedonda = CelulaRedonda, .Celdas = Estado}), Nothing, Nothing, Criptografia.Codificacion.B64)
                    ' When Cifrado returns "error" the code stays empty and the image is still
                    ' saved without it.
                    If TextoCodificado <> "error" Then
                        TextoCodificado = CambiaTerminacionB64(TextoCodificado, True)
                        TextoCodificado += ObtieneHashDeCadena(TextoCodificado, Criptografia.Codificacion.B64)
                        NuevoCodigoHash = TextoCodificado
                    End If
                End If
            End If
            FRMArchivo.GuardaImagenEnArchivo(MBCuadricula, SFDGuardarAutomata.FileName, NuevoCodigoHash)
            ' The next dialog opens in the folder just used.
            SFDGuardarAutomata.InitialDirectory = Path.GetDirectoryName(SFDGuardarAutomata.FileName)
        End If
    End Sub
    ''' <summary>
    ''' An empty Color (Nothing) opens the colour dialog, and cancelling it changes nothing. Any
    ''' chosen colour switches from the palette to scaled colour, and an alpha of 0 turns trails
    ''' off.
    ''' </summary>
    Friend Sub CambiarColorEstela(Color As Color)
        If Color = Nothing AndAlso CDColor.ShowDialog <> DialogResult.OK Then Exit Sub
        UtilizarPaleta = False
        If Color = Nothing Then
            ColorEstela = CDColor.Color
        Else
            ColorEstela = Color
        End If
        MostrarEstela = ColorEstela.A > 0
        If Detenido Then MuestraEstadoActual()
    End Sub
    ''' <summary>
    ''' Switches trails to the given palette and redraws at once, even during a run.
    ''' </summary>
    Friend Sub CambiarPaletaEstela(Paleta As Paleta)
        UtilizarPaleta = True
        PaletaEstela = Paleta
        MostrarEstela = True
        MuestraEstadoActual()
    End Sub
    ''' <summary>
    ''' Palette entry 0 is replaced by the background, so a trail faded to index 0 blends in: with
    ''' 16 entries that is any value at or below 1/30.
    ''' </summary>
    Friend Sub CambiarColorFondo(Color As Color)
        If Color = Nothing AndAlso CDColor.ShowDialog <> DialogResult.OK Then Exit Sub
        If Color = Nothing Then
            ColorFondo = CDColor.Color
        Else
            ColorFondo = Color
        End If
        If UtilizarPaleta Then PaletaEstela.Colores(0) = ColorFondo
        If Detenido Then MuestraEstadoActual()
    End Sub
    ''' <summary>
    ''' A colour with alpha 0 hides the grid lines; a colour picked in the dialog is used as it is
    ''' and leaves MostrarCuadricula unchanged.
    ''' </summary>
    Friend Sub CambiarColorCuadricula(Color As Color)
        If Color = Nothing AndAlso CDColor.ShowDialog <> DialogResult.OK Then Exit Sub
        If Color = Nothing Then
            ColorCuadricula = CDColor.Color
        Else
            If Color.A = 0 Then
                MostrarCuadricula = False
                ColorCuadricula = Color.Transparent
            Else
                MostrarCuadricula = True
                ColorCuadricula = Color
            End If
        End If
        If Detenido Then MuestraEstadoActual()
    End Sub
    Friend Sub CambiarColorCelula(Color As Color)
        If Color = Nothing AndAlso CDColor.ShowDialog <> DialogResult.OK Then Exit Sub
        If Color = Nothing Then
            ColorCelula = CDColor.Color
        Else
            ColorCelula = Color
        End If
        If Detenido Then MuestraEstadoActual()
    End Sub
    ''' <summary>
    ''' Antialiasing is on only for round cells; squares stay pixel-exact.
    ''' </summary>
    Friend Sub CambiaForma(Redonda As Boolean)
        CelulaRedonda = Redonda
        If CelulaRedonda Then
            GRCuadricula.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Else
            GRCuadricula.SmoothingMode = Drawing2D.SmoothingMode.None
        End If
        MuestraEstadoActual()
    End Sub
    ''' <summary>
    ''' Rebuilds the canvas for the new size and keeps the cells that still fit: ReDim Preserve
    ''' keeps values at matching indices and fills new ones with zeros.
    ''' </summary>
    Friend Sub CambiarTamañoCelula(Tamaño As Byte)
        TamañoCelula = Tamaño
        InicializaEntorno()
        RedimensionarMatrizByte(EstadoActual, NumCeldasH, NumCeldasV)
        RedimensionarMatrizByte(NuevoEstado, NumCeldasH, NumCeldasV)
        RedimensionarMatrizDouble(Histograma, NumCeldasH, NumCeldasV)
        MuestraEstadoActual()
    End Sub
    ''' <summary>
    ''' Unlike InicializaMatrizByte this keeps content and sizes to exactly DimensionA by
    ''' DimensionB; rows that did not exist are created by ReDim Preserve.
    ''' </summary>
    Private Sub RedimensionarMatrizByte(ByRef Matriz()() As Byte, DimensionA As Integer, DimensionB As Integer)
        ReDim Preserve Matriz(DimensionA - 1)
        For iX As Integer = 0 To DimensionA - 1
            ReDim Preserve Matriz(iX)(DimensionB - 1)
        Next
    End Sub
    Private Sub RedimensionarMatrizDouble(ByRef Matriz()() As Double, DimensionA As Integer, DimensionB As Integer)
        ReDim Preserve Matriz(DimensionA - 1)
        For iX As Integer = 0 To DimensionA - 1
            ReDim Preserve Matriz(iX)(DimensionB - 1)
        Next
    End Sub
    ''' <summary>
    ''' Stops any run, switches mode and seeds the grid. ACTUAL keeps EstadoActual and only maps
    ''' values above 1 to 0; every other choice clears it first. The trail array is always cleared.
    ''' </summary>
    Friend Sub CambiaModo(Modo As ModoAutomata, Inicializacion As InicializacionAutomataCelular)
        If Not Detenido Then Detenido = True
        Me.Modo = Modo
        If Inicializacion <> InicializacionAutomataCelular.ACTUAL Then InicializaMatrizByte(EstadoActual, NumCeldasH, NumCeldasV)
        InicializaMatrizDouble(Histograma, NumCeldasH, NumCeldasV)
        Select Case Me.Modo
            Case ModoAutomata.VIDA
                TTAyudaRegla.Hide(PBCuadricula)
                If Inicializacion <> InicializacionAutomataCelular.ACTUAL Then Generacion = 0
                If Inicializacion = InicializacionAutomataCelular.ALEATORIO Then
                    Randomize()
                    For iX As Integer = 0 To NumCeldasH - 1
                        For iY As Integer = 0 To NumCeldasV - 1
                            EstadoActual(iX)(iY) = CByte((Rnd() * 1))
                        Next
                    Next
                ElseIf Inicializacion = InicializacionAutomataCelular.REACCION Then
                    ' Presets sit at fixed offsets from the grid centre, CInt rounding half to
                    ' even (125 / 2 → 62); this one needs columns CX-4 to CX+3 and rows CY-5 to CY
                    ' to exist.
                    Dim CX As Integer = CInt(NumCeldasH / 2)
                    Dim CY As Integer = CInt(NumCeldasV / 2)
                    EstadoActual(CX - 4)(CY) = 1
                    EstadoActual(CX - 2)(CY) = 1
                    EstadoActual(CX - 2)(CY - 1) = 1
                    EstadoActual(CX)(CY - 2) = 1
                    EstadoActual(CX)(CY - 3) = 1
                    EstadoActual(CX)(CY - 4) = 1
                    EstadoActual(CX + 2)(CY - 3) = 1
                    EstadoActual(CX + 2)(CY - 4) = 1
                    EstadoActual(CX + 2)(CY - 5) = 1
                    EstadoActual(CX + 3)(CY - 4) = 1
                ElseIf Inicializacion = InicializacionAutomataCelular.PLANEADOR Then
                    ' Needs columns CX-3 to CX+3 and rows CY-5 to CY-1.
                    Dim CX As Integer = CInt(NumCeldasH / 2)
                    Dim CY As Integer = CInt(NumCeldasV / 2)
                    EstadoActual(CX - 3)(CY - 4) = 1
                    EstadoActual(CX - 3)(CY - 2) = 1
                    EstadoActual(CX - 2)(CY - 1) = 1
                    EstadoActual(CX - 1)(CY - 5) = 1
                    EstadoActual(CX - 1)(CY - 1) = 1
                    EstadoActual(CX)(CY - 5) = 1
                    EstadoActual(CX)(CY - 1) = 1
                    EstadoActual(CX + 1)(CY - 1) = 1
                    EstadoActual(CX + 2)(CY - 4) = 1
                    EstadoActual(CX + 2)(CY - 1) = 1
                    EstadoActual(CX + 3)(CY - 3) = 1
                    EstadoActual(CX + 3)(CY - 2) = 1
                    EstadoActual(CX + 3)(CY - 1) = 1
                ElseIf Inicializacion = InicializacionAutomataCelular.NAVE Then
                    ' Largest preset: it spans columns CX-18 to CX+19 and rows CY-14 to CY+14, so
                    ' the grid must reach that far from its centre.
                    Dim CX As Integer = CInt(NumCeldasH / 2)
                    Dim CY As Integer = CInt(NumCeldasV / 2)
                    EstadoActual(CX - 18)(CY) = 1
                    EstadoActual(CX - 17)(CY - 1) = 1
                    EstadoActual(CX - 17)(CY) = 1
                    EstadoActual(CX - 17)(CY + 1) = 1
                    EstadoActual(CX - 16)(CY - 6) = 1
                    EstadoActual(CX - 16)(CY - 2) = 1
                    EstadoActual(CX - 16)(CY - 1) = 1
                    EstadoActual(CX - 16)(CY) = 1
                    EstadoActual(CX - 16)(CY + 1) = 1
                    EstadoActual(CX - 16)(CY + 2) = 1
                    EstadoActual(CX - 16)(CY + 6) = 1
                    EstadoActual(CX - 15)(CY - 7) = 1
                    EstadoActual(CX - 15)(CY - 6) = 1
                    EstadoActual(CX - 15)(CY - 5) = 1
                    EstadoActual(CX - 15)(CY - 3) = 1
                    EstadoActual(CX - 15)(CY - 2) = 1
                    EstadoActual(CX - 15)(CY + 2) = 1
                    EstadoActual(CX - 15)(CY + 3) = 1
                    EstadoActual(CX - 15)(CY + 5) = 1
                    EstadoActual(CX - 15)(CY + 6) = 1
                    EstadoActual(CX - 15)(CY + 7) = 1
                    EstadoActual(CX - 14)(CY - 8) = 1
                    EstadoActual(CX - 14)(CY - 7) = 1
                    EstadoActual(CX - 14)(CY - 5) = 1
                    EstadoActual(CX - 14)(CY - 3) = 1
                    EstadoActual(CX - 14)(CY) = 1
                    EstadoActual(CX - 14)(CY + 3) = 1
                    EstadoActual(CX - 14)(CY + 5) = 1
                    EstadoActual(CX - 14)(CY + 7) = 1
                    EstadoActual(CX - 14)(CY + 8) = 1
                    EstadoActual(CX - 13)(CY - 9) = 1
                    EstadoActual(CX - 13)(CY - 8) = 1
                    EstadoActual(CX - 13)(CY - 1) = 1
                    EstadoActual(CX - 13)(CY + 1) = 1
                    EstadoActual(CX - 13)(CY + 8) = 1
                    EstadoActual(CX - 13)(CY + 9) = 1
                    EstadoActual(CX - 12)(CY - 8) = 1
                    EstadoActual(CX - 12)(CY - 2) = 1
                    EstadoActual(CX - 12)(CY - 1) = 1
                    EstadoActual(CX - 12)(CY + 1) = 1
                    EstadoActual(CX - 12)(CY + 2) = 1
                    EstadoActual(CX - 12)(CY + 8) = 1
                    EstadoActual(CX - 11)(CY - 9) = 1
                    EstadoActual(CX - 11)(CY - 8) = 1
                    EstadoActual(CX - 11)(CY - 2) = 1
                    EstadoActual(CX - 11)(CY - 1) = 1
                    EstadoActual(CX - 11)(CY + 1) = 1
                    EstadoActual(CX - 11)(CY + 2) = 1
                    EstadoActual(CX - 11)(CY + 8) = 1
                    EstadoActual(CX - 11)(CY + 9) = 1
                    EstadoActual(CX - 10)(CY - 11) = 1
                    EstadoActual(CX - 10)(CY - 10) = 1
                    EstadoActual(CX - 10)(CY - 8) = 1
                    EstadoActual(CX - 10)(CY - 6) = 1
                    EstadoActual(CX - 10)(CY + 6) = 1
                    EstadoActual(CX - 10)(CY + 8) = 1
                    EstadoActual(CX - 10)(CY + 10) = 1
                    EstadoActual(CX - 10)(CY + 11) = 1
                    EstadoActual(CX - 9)(CY - 10) = 1
                    EstadoActual(CX - 9)(CY - 8) = 1
                    EstadoActual(CX - 9)(CY - 6) = 1
                    EstadoActual(CX - 9)(CY - 5) = 1
                    EstadoActual(CX - 9)(CY + 5) = 1
                    EstadoActual(CX - 9)(CY + 6) = 1
                    EstadoActual(CX - 9)(CY + 8) = 1
                    EstadoActual(CX - 9)(CY + 10) = 1
                    EstadoActual(CX - 8)(CY - 13) = 1
                    EstadoActual(CX - 8)(CY - 12) = 1
                    EstadoActual(CX - 8)(CY - 10) = 1
                    EstadoActual(CX - 8)(CY - 8) = 1
                    EstadoActual(CX - 8)(CY - 4) = 1
                    EstadoActual(CX - 8)(CY + 4) = 1
                    EstadoActual(CX - 8)(CY + 8) = 1
                    EstadoActual(CX - 8)(CY + 10) = 1
                    EstadoActual(CX - 8)(CY + 12) = 1
                    EstadoActual(CX - 8)(CY + 13) = 1
                    EstadoActual(CX - 7)(CY - 13) = 1
                    EstadoActual(CX - 7)(CY - 12) = 1
                    EstadoActual(CX - 7)(CY - 10) = 1
                    EstadoActual(CX - 7)(CY) = 1
                    EstadoActual(CX - 7)(CY + 10) = 1
                    EstadoActual(CX - 7)(CY + 12) = 1
                    EstadoActual(CX - 7)(CY + 13) = 1
                    EstadoActual(CX - 6)(CY - 13) = 1
                    EstadoActual(CX - 6)(CY - 10) = 1
                    EstadoActual(CX - 6)(CY - 8) = 1
                    EstadoActual(CX - 6)(CY - 7) = 1
                    EstadoActual(CX - 6)(CY - 5) = 1
                    EstadoActual(CX - 6)(CY - 4) = 1
                    EstadoActual(CX - 6)(CY - 2) = 1
                    EstadoActual(CX - 6)(CY - 1) = 1
                    EstadoActual(CX - 6)(CY + 1) = 1
                    EstadoActual(CX - 6)(CY + 2) = 1
                    EstadoActual(CX - 6)(CY + 4) = 1
                    EstadoActual(CX - 6)(CY + 5) = 1
                    EstadoActual(CX - 6)(CY + 7) = 1
                    EstadoActual(CX - 6)(CY + 8) = 1
                    EstadoActual(CX - 6)(CY + 10) = 1
                    EstadoActual(CX - 6)(CY + 13) = 1
                    EstadoActual(CX - 5)(CY - 14) = 1
                    EstadoActual(CX - 5)(CY - 13) = 1
                    EstadoActual(CX - 5)(CY - 10) = 1
                    EstadoActual(CX - 5)(CY + 10) = 1
                    EstadoActual(CX - 5)(CY + 13) = 1
                    EstadoActual(CX - 5)(CY + 14) = 1
                    EstadoActual(CX - 4)(CY - 6) = 1
                    EstadoActual(CX - 4)(CY - 2) = 1
                    EstadoActual(CX - 4)(CY) = 1
                    EstadoActual(CX - 4)(CY + 2) = 1
                    EstadoActual(CX - 4)(CY + 6) = 1
                    EstadoActual(CX - 3)(CY - 10) = 1
                    EstadoActual(CX - 3)(CY - 6) = 1
                    EstadoActual(CX - 3)(CY + 6) = 1
                    EstadoActual(CX - 3)(CY + 10) = 1
                    EstadoActual(CX - 2)(CY - 11) = 1
                    EstadoActual(CX - 2)(CY - 10) = 1
                    EstadoActual(CX - 2)(CY + 10) = 1
                    EstadoActual(CX - 2)(CY + 11) = 1
                    EstadoActual(CX - 1)(CY - 11) = 1
                    EstadoActual(CX - 1)(CY - 9) = 1
                    EstadoActual(CX - 1)(CY - 8) = 1
                    EstadoActual(CX - 1)(CY - 7) = 1
                    EstadoActual(CX - 1)(CY + 7) = 1
                    EstadoActual(CX - 1)(CY + 8) = 1
                    EstadoActual(CX - 1)(CY + 9) = 1
                    EstadoActual(CX - 1)(CY + 11) = 1
                    EstadoActual(CX)(CY - 12) = 1
                    EstadoActual(CX)(CY - 11) = 1
                    EstadoActual(CX)(CY - 9) = 1
                    EstadoActual(CX)(CY - 7) = 1
                    EstadoActual(CX)(CY + 7) = 1
                    EstadoActual(CX)(CY + 9) = 1
                    EstadoActual(CX)(CY + 11) = 1
                    EstadoActual(CX)(CY + 12) = 1
                    EstadoActual(CX + 1)(CY - 9) = 1
                    EstadoActual(CX + 1)(CY - 7) = 1
                    EstadoActual(CX + 1)(CY - 6) = 1
                    EstadoActual(CX + 1)(CY + 6) = 1
                    EstadoActual(CX + 1)(CY + 7) = 1
                    EstadoActual(CX + 1)(CY + 9) = 1
                    EstadoActual(CX + 2)(CY - 9) = 1
                    EstadoActual(CX + 2)(CY + 9) = 1
                    EstadoActual(CX + 3)(CY - 8) = 1
                    EstadoActual(CX + 3)(CY - 6) = 1
                    EstadoActual(CX + 3)(CY - 5) = 1
                    EstadoActual(CX + 3)(CY - 4) = 1
                    EstadoActual(CX + 3)(CY + 4) = 1
                    EstadoActual(CX + 3)(CY + 5) = 1
                    EstadoActual(CX + 3)(CY + 6) = 1
                    EstadoActual(CX + 3)(CY + 8) = 1
                    EstadoActual(CX + 4)(CY - 4) = 1
                    EstadoActual(CX + 4)(CY - 3) = 1
                    EstadoActual(CX + 4)(CY + 3) = 1
                    EstadoActual(CX + 4)(CY + 4) = 1
                    EstadoActual(CX + 5)(CY - 11) = 1
                    EstadoActual(CX + 5)(CY - 6) = 1
                    EstadoActual(CX + 5)(CY - 5) = 1
                    EstadoActual(CX + 5)(CY - 3) = 1
                    EstadoActual(CX + 5)(CY - 2) = 1
                    EstadoActual(CX + 5)(CY + 2) = 1
                    EstadoActual(CX + 5)(CY + 3) = 1
                    EstadoActual(CX + 5)(CY + 5) = 1
                    EstadoActual(CX + 5)(CY + 6) = 1
                    EstadoActual(CX + 5)(CY + 11) = 1
                    EstadoActual(CX + 6)(CY - 12) = 1
                    EstadoActual(CX + 6)(CY - 11) = 1
                    EstadoActual(CX + 6)(CY - 10) = 1
                    EstadoActual(CX + 6)(CY - 4) = 1
                    EstadoActual(CX + 6)(CY + 4) = 1
                    EstadoActual(CX + 6)(CY + 10) = 1
                    EstadoActual(CX + 6)(CY + 11) = 1
                    EstadoActual(CX + 6)(CY + 12) = 1
                    EstadoActual(CX + 7)(CY - 13) = 1
                    EstadoActual(CX + 7)(CY - 12) = 1
                    EstadoActual(CX + 7)(CY - 10) = 1
                    EstadoActual(CX + 7)(CY + 10) = 1
                    EstadoActual(CX + 7)(CY + 12) = 1
                    EstadoActual(CX + 7)(CY + 13) = 1
                    EstadoActual(CX + 8)(CY - 13) = 1
                    EstadoActual(CX + 8)(CY - 12) = 1
                    EstadoActual(CX + 8)(CY - 11) = 1
                    EstadoActual(CX + 8)(CY + 11) = 1
                    EstadoActual(CX + 8)(CY + 12) = 1
                    EstadoActual(CX + 8)(CY + 13) = 1
                    EstadoActual(CX + 9)(CY - 13) = 1
                    EstadoActual(CX + 9)(CY - 12) = 1
                    EstadoActual(CX + 9)(CY - 11) = 1
                    EstadoActual(CX + 9)(CY + 11) = 1
                    EstadoActual(CX + 9)(CY + 12) = 1
                    EstadoActual(CX + 9)(CY + 13) = 1
                    EstadoActual(CX + 10)(CY - 13) = 1
                    EstadoActual(CX + 10)(CY - 12) = 1
                    EstadoActual(CX + 10)(CY - 11) = 1
                    EstadoActual(CX + 10)(CY + 11) = 1
                    EstadoActual(CX + 10)(CY + 12) = 1
                    EstadoActual(CX + 10)(CY + 13) = 1
                    EstadoActual(CX + 11)(CY - 12) = 1
                    EstadoActual(CX + 11)(CY - 11) = 1
                    EstadoActual(CX + 11)(CY - 4) = 1
                    EstadoActual(CX + 11)(CY + 4) = 1
                    EstadoActual(CX + 11)(CY + 11) = 1
                    EstadoActual(CX + 11)(CY + 12) = 1
                    EstadoActual(CX + 12)(CY - 3) = 1
                    EstadoActual(CX + 12)(CY - 2) = 1
                    EstadoActual(CX + 12)(CY + 2) = 1
                    EstadoActual(CX + 12)(CY + 3) = 1
                    EstadoActual(CX + 13)(CY - 4) = 1
                    EstadoActual(CX + 13)(CY - 3) = 1
                    EstadoActual(CX + 13)(CY + 3) = 1
                    EstadoActual(CX + 13)(CY + 4) = 1
                    EstadoActual(CX + 17)(CY - 2) = 1
                    EstadoActual(CX + 17)(CY + 2) = 1
                    EstadoActual(CX + 18)(CY - 1) = 1
                    EstadoActual(CX + 18)(CY + 1) = 1
                    EstadoActual(CX + 19)(CY - 2) = 1
                    EstadoActual(CX + 19)(CY - 1) = 1
                    EstadoActual(CX + 19)(CY + 1) = 1
                    EstadoActual(CX + 19)(CY + 2) = 1
                ElseIf Inicializacion = InicializacionAutomataCelular.MANDELBROT Then
                    ' Real parts span -2.75 to 1.25, the imaginary height follows the canvas
                    ' aspect ratio and is centred on 0; columns step right by FactorEscX and rows
                    ' step down by FactorEscY. For a 992 by 496 canvas the height is 2, so rows
                    ' start at +1 and descend.
                    Dim PantallaAR As Double = TamañoLienzo.Width / TamañoLienzo.Height
                    Dim PES_XI As Double = -2.75
                    Dim PES_XF As Double = 1.25
                    Dim ANCHOMUNDO As Double = PES_XF - PES_XI
                    Dim ALTOMUNDO As Double = ANCHOMUNDO / PantallaAR
                    Dim INIMUNDO As Double = ALTOMUNDO / 2
                    Dim FactorEscX As Double = ANCHOMUNDO / NumCeldasH
                    Dim FactorEscY As Double = ALTOMUNDO / NumCeldasV
                    Dim Iter As Integer = 0
                    Dim IterMax As Integer = 32
                    Dim ValorMax As Double = 4
                    Dim NuevoZ As Complex = New Complex(0, 0)
                    Dim Potencia As Double = 2
                    Dim NuevoC As Complex = New Complex(PES_XI, INIMUNDO)
                    For X As Integer = 0 To NumCeldasH - 1
                        For Y As Integer = 0 To NumCeldasV - 1
                            ' Iterates z → z² + c up to 32 times while Norma(z) stays at or below
                            ' 4; cells that never break out become live, the rest get Iter/32 as
                            ' their trail, so early escapes are drawn fainter.
                            While Iter < IterMax AndAlso Norma(NuevoZ) <= ValorMax
                                NuevoZ = Complex.Pow(NuevoZ, Potencia) + NuevoC
                                Iter += 1
                            End While
                            If Iter = IterMax Then
                                EstadoActual(X)(Y) = 1
                            Else
                                Histograma(X)(Y) = Iter / IterMax
                            End If
                            Iter = 0
                            NuevoZ = New Complex(0, 0)
                            ' c moves down one row; at the end of a column the real part advances
                            ' and the imaginary part returns to the top.
                            NuevoC = New Complex(NuevoC.Real, NuevoC.Imaginary - FactorEscY)
                        Next
                        NuevoC = New Complex(NuevoC.Real + FactorEscX, INIMUNDO)
                    Next
                ElseIf Inicializacion = InicializacionAutomataCelular.ACTUAL Then
                    ' Values above 1 come from a multistate grid and are cleared, leaving a valid
                    ' 0/1 life state.
                    For iX As Integer = 0 To NumCeldasH - 1
                        For iY As Integer = 0 To NumCeldasV - 1
                            If EstadoActual(iX)(iY) > 1 Then
                                EstadoActual(iX)(iY) = 0
                            End If
                        Next
                    Next
                End If
            Case ModoAutomata.REGLA
                ' Only row 0 is seeded; rows below are computed on the next right click.
                If Inicializacion = InicializacionAutomataCelular.ALEATORIO Then
                    Randomize()
                    For iX As Integer = 0 To NumCeldasH - 1
                        EstadoActual(iX)(0) = CByte((Rnd() * 1))
                    Next
                ElseIf Inicializacion = InicializacionAutomataCelular.CENTRO Then
                    Dim CX As Integer = CInt(NumCeldasH / 2)
                    EstadoActual(CX)(0) = 1
                ElseIf Inicializacion = InicializacionAutomataCelular.SIERPINSKI Then
                    Dim CX As Integer = CInt(NumCeldasH / 2)
                    EstadoActual(CX)(0) = 1
                    CambiarRegla(129)
                    PBCuadricula_MouseDown(Nothing, New MouseEventArgs(MouseButtons.Right, 0, 0, 0, 0))
                ElseIf Inicializacion = InicializacionAutomataCelular.ACTUAL Then
                    For iX As Integer = 0 To NumCeldasH - 1
                        If EstadoActual(iX)(0) > 1 Then EstadoActual(iX)(0) = 0
                    Next
                End If
                ' Focus goes to the picture box and a hint, centred horizontally by its measured
                ' width, is shown for 6 seconds just below the first row.
                PBCuadricula.Focus()
                Dim AyudaTexto As String = Recursos.GetString("FRMAutomataCelular_AyudaReglaCuadricula", CIRecursos)
                TTAyudaRegla.Show(AyudaTexto, PBCuadricula, New Point((PBCuadricula.Width / 2) - (PBCuadricula.CreateGraphics.MeasureString(AyudaTexto, SystemInformation.MenuFont).Width / 2), CInt(PBCuadricula.Top + PaddingV + TamañoCelula)), 6000)
            Case ModoAutomata.MULTIESTADO_1, ModoAutomata.MULTIESTADO_2
                Generacion = 0
                GeneraMultiestadoAleatorio()
        End Select
        ' Every mode ends with a full redraw, which also resets the population statistics.
        MuestraEstadoActual()
    End Sub
    ''' <summary>
    ''' Cell size and shape are set first because InicializaEntorno derives the grid from them; the
    ''' live cells are then set to 1 in a cleared grid, and CambiaModo with ACTUAL applies the
    ''' mode's cleanup and redraw without reseeding. Every point must lie inside the new grid.
    ''' </summary>
    Friend Sub CargaEstado(Estado As ParametrosAutomatasPortables)
        TamañoCelula = Estado.TamañoCelula
        CelulaRedonda = Estado.CelulaRedonda
        InicializaEntorno()
        InicializaMatrizByte(EstadoActual, NumCeldasH, NumCeldasV)
        If Estado.Celdas.Length > 0 Then
            For Each P As Point In Estado.Celdas
                EstadoActual(P.X)(P.Y) = 1
            Next
        End If
        CambiaModo(Estado.Modo, InicializacionAutomataCelular.ACTUAL)
    End Sub
End Class
