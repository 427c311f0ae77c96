' Renders a small Julia-set preview that follows the mouse over the active Mandelbrot-type canvas.
' ConfiguraFormulario_VisorJulia in ACTUALIZADO mode copies the active form's parameters and maps
' its algorithm to the Julia counterpart, and in LIGERO mode takes the mouse coordinates as the
' constant C and calls DibujaFractal_VisorJulia. That method starts the BackgroundWorker and pumps
' messages until it finishes; the worker splits the columns among NumeroHilos actions, and each
' action supersamples its pixels through DameColorVisorJulia. The flags DibujandoJulia,
' RefrescarVisor and InterrumpirCalculo coordinate these steps across re-entrant calls.
' InicializaBGW_VisorJulia must run once before the first draw.
Imports System.ComponentModel
Imports System.Numerics
Imports System.Threading

Partial Friend Class FRMLienzo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets up or refreshes the preview for a mode. LIGERO redraws for the current mouse position,
    ''' ACTUALIZADO rebuilds parameters when the source canvas changed, and the remaining modes
    ''' clear the view. LIGERO falls back to ACTUALIZADO when there is no stored identity, and to
    ''' DESHABILITADO when the active form is unavailable or busy. Clearing IdentificadorFRM_Julia
    ''' in the clearing modes is what forces the next LIGERO call to rebuild through ACTUALIZADO.
    ''' </summary>
    Friend Sub ConfiguraFormulario_VisorJulia(ByVal Modo As Enumeraciones.ModoConfiguracionFormularios)

        Select Case Modo

            Case Enumeraciones.ModoConfiguracionFormularios.LIGERO
                ' Each recursive call below re-enters this Select with another mode and returns,
                ' so the fallback runs exactly once per call.
                If MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) Then

                    If Not MainFormInstance.FRMActivo.CalculandoFractal Then
                        If Not String.IsNullOrEmpty(IdentificadorFRM_Julia) Then
                            ' A redraw only starts when the window is visible, no preview is being
                            ' drawn and the stored algorithm is a Mandelbrot type. If a draw is
                            ' already running, the ElseIf branch below queues a refresh instead.
                            If Not WindowState = FormWindowState.Minimized AndAlso Not DibujandoJulia AndAlso Consultas.EsModoMandelbrot(_Parametros.Algoritmo) Then
                                'Bloqueo el proceso de renderizado en curso y activo el proceso asincrono
                                InterrumpirCalculo = True

                                ' The preview follows the mouse while no button is held, or while
                                ' a button is held together with the J key. Any other button press
                                ' leaves InterrumpirCalculo True and blanks the image, so a render
                                ' in progress stops at its next column check.
                                If MouseButtons = Windows.Forms.MouseButtons.None OrElse (MouseButtons <> Windows.Forms.MouseButtons.None And (MainFormInstance.FRMActivo.TeclaPulsada = Keys.J)) Then
                                    Icon = My.Resources.CirculoSi
                                    ' The mouse position on the active canvas becomes the Julia
                                    ' constant C.
                                    _Parametros.ConstanteC = MainFormInstance.FRMActivo.CoordenadasRaton
                                    InterrumpirCalculo = False
                                    DibujaFractal_VisorJulia()
                                Else
                                    Icon = My.Resources.CirculoIndeterminado
                                    PBLienzo.Image = Nothing
                                End If
                            ElseIf Not _Parametros.ConstanteC = MainFormInstance.FRMActivo.CoordenadasRaton Then
                                RefrescarVisor = True
                            End If
                        Else
                            ' An empty identity means the parameters were never built or were
                            ' cleared, so they are rebuilt from the active form before any
                            ' drawing.
                            ConfiguraFormulario_VisorJulia(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                        End If
                    Else
                        ConfiguraFormulario_VisorJulia(Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO)
                    End If
                Else
                    ConfiguraFormulario_VisorJulia(Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO)
                End If

            Case Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO
                If MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) Then
                    If Consultas.EsModoMandelbrot(MainFormInstance.FRMActivo._Parametros.Algoritmo) Then

                        ' A palette change alone must trigger a rebuild, because the identity
                        ' string compared below does not cover it. If the palettes match, the
                        ' orbit traps are checked the same way.
                        Dim CambioPaletas As Boolean = Not PaletaColor.Equals(MainFormInstance.FRMActivo._Parametros.PaletaPrincipal, _Parametros.PaletaPrincipal)

                        If Not CambioPaletas Then
                            CambioPaletas = Not Trampa.Equals(MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas, _Parametros.TrampaOrbital.Trampas)
                        End If

                        ' The identity joins the form identifier and its last applied parameters
                        ' as JSON. It is rebuilt only when that text differs or the palettes or
                        ' traps changed, so repeated calls with an unchanged source do nothing.
                        If Not IdentificadorFRM_Julia = MainFormInstance.FRMActivo.IdentificadorFRM & ": " & MainFormInstance.FRMActivo.UltimosParametrosAplicadosJSON OrElse CambioPaletas Then
                            IdentificadorFRM_Julia = MainFormInstance.FRMActivo.IdentificadorFRM & ": " & MainFormInstance.FRMActivo.UltimosParametrosAplicadosJSON

                            ' The old graphics object is disposed before a new one is made over
                            ' MBLienzo. The canvas is then cleared to black, and MBCalculo and
                            ' MBOperaciones restart as copies of that black canvas.
                            PBLienzo.Image = Nothing
                            If Not IsNothing(GRMBLienzo) Then GRMBLienzo.Dispose()
                            GRMBLienzo = Graphics.FromImage(MBLienzo)
                            GRMBLienzo.Clear(Color.Black)
                            MBCalculo = New Bitmap(MBLienzo)
                            MBOperaciones = New Bitmap(MBLienzo)
                            PBLienzo.Image = Nothing

                            ' A fresh copy of the active form's parameters. Later edits here, such
                            ' as the iteration cap, do not touch the source form.
                            _Parametros = New ParametrosAlgoritmo(MainFormInstance.FRMActivo)

                            Select Case _Parametros.Algoritmo
                                Case Enumeraciones.AlgoritmoFractal.MANDELBROT : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.JULIA
                                Case Enumeraciones.AlgoritmoFractal.MANDELBROTI : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.JULIAI
                                Case Enumeraciones.AlgoritmoFractal.MANDELBROTM : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.JULIAM
                                Case Enumeraciones.AlgoritmoFractal.PHOENIXM : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.PHOENIXJ
                                Case Enumeraciones.AlgoritmoFractal.PHOENIXMI : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.PHOENIXJI
                                Case Enumeraciones.AlgoritmoFractal.PHOENIXMM : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.PHOENIXJM
                                Case Enumeraciones.AlgoritmoFractal.BURNINGSHIPM : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.BURNINGSHIPJ
                                Case Enumeraciones.AlgoritmoFractal.BURNINGSHIPMI : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.BURNINGSHIPJI
                                Case Enumeraciones.AlgoritmoFractal.BURNINGSHIPMM : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.BURNINGSHIPJM
                                Case Enumeraciones.AlgoritmoFractal.SPIDERM : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.SPIDERJ
                                Case Enumeraciones.AlgoritmoFractal.SPIDERMI : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.SPIDERJI
                                Case Enumeraciones.AlgoritmoFractal.SPIDERMM : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.SPIDERJM
                                Case Enumeraciones.AlgoritmoFractal.MANOWARM : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.MANOWARJ
                                Case Enumeraciones.AlgoritmoFractal.MANOWARMI : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.MANOWARJI
                                Case Enumeraciones.AlgoritmoFractal.MANOWARMM : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.MANOWARJM
                                Case Enumeraciones.AlgoritmoFractal.LAMBDAM : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.LAMBDAJ
                                Case Enumeraciones.AlgoritmoFractal.LAMBDAMI : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.LAMBDAJI
                                Case Enumeraciones.AlgoritmoFractal.LAMBDAMM : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.LAMBDAJM
                                Case Enumeraciones.AlgoritmoFractal.MAGNET1M : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.MAGNET1J
                                Case Enumeraciones.AlgoritmoFractal.MAGNET1MI : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.MAGNET1JI
                                Case Enumeraciones.AlgoritmoFractal.MAGNET1MM : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.MAGNET1JM
                                Case Enumeraciones.AlgoritmoFractal.MAGNET2M : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.MAGNET2J
                                Case Enumeraciones.AlgoritmoFractal.MAGNET2MI : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.MAGNET2JI
                                Case Enumeraciones.AlgoritmoFractal.MAGNET2MM : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.MAGNET2JM
                                Case Enumeraciones.AlgoritmoFractal.NOVAMN : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.NOVAJN
                                Case Enumeraciones.AlgoritmoFractal.NOVAMNI : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.NOVAJNI
                                Case Enumeraciones.AlgoritmoFractal.NOVAMNM : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.NOVAJNM
                                Case Enumeraciones.AlgoritmoFractal.NOVAMH : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.NOVAJH
                                Case Enumeraciones.AlgoritmoFractal.NOVAMHI : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.NOVAJHI
                                Case Enumeraciones.AlgoritmoFractal.NOVAMHM : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.NOVAJHM
                                Case Enumeraciones.AlgoritmoFractal.NOVAMHO : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.NOVAJHO
                                Case Enumeraciones.AlgoritmoFractal.NOVAMHOI : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.NOVAJHOI
                                Case Enumeraciones.AlgoritmoFractal.NOVAMHOM : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.NOVAJHOM
                                Case Enumeraciones.AlgoritmoFractal.NOVAMSC : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.NOVAJSC
                                Case Enumeraciones.AlgoritmoFractal.NOVAMSCI : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.NOVAJSCI
                                Case Enumeraciones.AlgoritmoFractal.NOVAMSCM : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.NOVAJSCM
                                Case Enumeraciones.AlgoritmoFractal.NOVAMW : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.NOVAJW
                                Case Enumeraciones.AlgoritmoFractal.NOVAMWI : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.NOVAJWI
                                Case Enumeraciones.AlgoritmoFractal.NOVAMWM : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.NOVAJWM
                                Case Enumeraciones.AlgoritmoFractal.NOVAMC : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.NOVAJC
                                Case Enumeraciones.AlgoritmoFractal.NOVAMCI : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.NOVAJCI
                                Case Enumeraciones.AlgoritmoFractal.NOVAMCM : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.NOVAJCM
                                Case Enumeraciones.AlgoritmoFractal.FORMULAM : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.FORMULAJ
                                Case Enumeraciones.AlgoritmoFractal.FORMULAMI : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.FORMULAJI
                                Case Enumeraciones.AlgoritmoFractal.FORMULAMM : AlgoritmoJulia = Enumeraciones.AlgoritmoFractal.FORMULAJM
                            End Select

                            ' The chosen Julia algorithm and the four view bounds go to
                            ' Comun.InicializaCoordenadasEncaje before the render derives its
                            ' per-pixel steps from those bounds.
                            Comun.InicializaCoordenadasEncaje(AlgoritmoJulia, _Parametros.FXmin, _Parametros.FXmax, _Parametros.FYmin, _Parametros.FYmax)

                            ' TempStr keeps the uncapped iteration count, and the preview then
                            ' runs at most 256 iterations to stay responsive.
                            Dim TempStr As Integer = _Parametros.Iteraciones
                            _Parametros.Iteraciones = If(_Parametros.Iteraciones > 256, 256, _Parametros.Iteraciones)

                            ' With escape-time coloring and a default last-iteration mode, the
                            ' interior colour is fixed to the palette entry the uncapped count
                            ' would select, and the mode becomes PERSONALIZADA. For example, 1000
                            ' iterations with a 64-colour palette gives index 1000 mod 64 = 40,
                            ' while the preview itself iterates only 256 times.
                            If _Parametros.Coloracion = Enumeraciones.AlgoritmoColoracion.TIEMPOESCAPE Then
                                If _Parametros.ColoracionUltimaIteracion = Enumeraciones.ModoColoracionUltimaIteracion.POR_DEFECTO OrElse _Parametros.ColoracionUltimaIteracion = Enumeraciones.ModoColoracionUltimaIteracion.POR_DEFECTO_SOBRE_TRAMPA Then
                                    _Parametros.ColorUltimaIteracion = _Parametros.PaletaPrincipal.Colores(TempStr Mod _Parametros.PaletaPrincipal.Longitud)
                                    _Parametros.ColoracionUltimaIteracion = Enumeraciones.ModoColoracionUltimaIteracion.PERSONALIZADA
                                End If
                            End If

                            PBLienzo.Enabled = True
                            Icon = My.Resources.CirculoSi
                        End If
                    Else
                        ConfiguraFormulario_VisorJulia(Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO)
                    End If
                Else
                    ConfiguraFormulario_VisorJulia(Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO)
                End If

            ' All three modes drop the identity and the image and reset the cursors. Only
            ' DESHABILITADO also disables the picture box and shows the "no" icon; the other two
            ' show the indeterminate icon.
            Case Enumeraciones.ModoConfiguracionFormularios.CALCULANDO,
             Enumeraciones.ModoConfiguracionFormularios.PROCESANDO,
             Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO
                IdentificadorFRM_Julia = Nothing

                PBLienzo.Image = Nothing
                PBLienzo.Cursor = Windows.Forms.Cursors.Default
                Cursor = Windows.Forms.Cursors.Default

                If Not Modo = Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO Then
                    Icon = My.Resources.CirculoIndeterminado
                Else
                    PBLienzo.Enabled = False
                    Icon = My.Resources.CirculoNo
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Draws the preview for the current constant C and keeps redrawing while RefrescarVisor is
    ''' raised. The message pumping inside IniciarCalculoAsincrono_VisorJulia can run LIGERO again,
    ''' which sets RefrescarVisor when the mouse has moved, and the GoTo then restarts with the new
    ''' position. DibujandoJulia is True throughout so those nested calls only queue a refresh
    ''' instead of starting a second worker.
    ''' </summary>
    Friend Sub DibujaFractal_VisorJulia()
        Try
            If Not IsNothing(_Parametros.ConstanteC) Then
                AjustaRelacionDeAspecto()

                ' A call made while a refresh is pending skips this block, but the check below
                ' still sets the constant and jumps to the label, so the pending position is
                ' drawn.
                If Not DibujandoJulia AndAlso Not RefrescarVisor Then
REFRESCAR:
                    ' The flag is cleared before rendering, so any LIGERO call during the render
                    ' can raise it again and cause one more pass.
                    RefrescarVisor = False

                    DibujandoJulia = True
                    ' When an interruption was requested, this pass computes nothing and only
                    ' clears the flag, so the next request can draw.
                    If Not InterrumpirCalculo Then
                        ' This call returns only after the worker has finished and replaced
                        ' MBLienzo.
                        IniciarCalculoAsincrono_VisorJulia()
                        If Not IsNothing(MBLienzo) Then
                            Dim ImagenAnterior As Image = PBLienzo.Image
                            ' The picture box gets its own clone, so MBLienzo can be replaced or
                            ' disposed by the next render. The previously shown image is disposed
                            ' only when it is neither canvas, because the canvases are still used
                            ' elsewhere.
                            PBLienzo.Image = CType(MBLienzo.Clone, Image)
                            If Not IsNothing(ImagenAnterior) AndAlso ImagenAnterior IsNot MBLienzo AndAlso ImagenAnterior IsNot MBOperaciones Then ImagenAnterior.Dispose()
                        End If
                    End If

                    InterrumpirCalculo = False
                End If

                ' This picks up a refresh raised during the render above, or one pending on entry,
                ' and draws again with the newest mouse position.
                If RefrescarVisor Then
                    _Parametros.ConstanteC = MainFormInstance.FRMActivo.CoordenadasRaton
                    GoTo REFRESCAR
                End If
            Else
                If Not IsNothing(PBLienzo.Image) Then
                    PBLienzo.Image = Nothing
                End If
            End If

        Catch ex As Exception
            ' Any failure in drawing blanks the preview instead of propagating; DibujandoJulia is
            ' still reset below.
            Err.Clear()
            PBLienzo.Image = Nothing
        End Try

        ' This is outside the Try so the drawing flag is always released, even after an exception,
        ' and later LIGERO calls can draw again.
        DibujandoJulia = False
    End Sub

    ''' <summary>
    ''' Renders one thread's share of the image: columns NumeroHilo, NumeroHilo+NumeroHilos and so
    ''' on, with each column's rows spread over Parallel.For. Example: bounds -2 to 2 across 401
    ''' pixels give SaltoX = 4/400 = 0.01. With Rejilla 2 the sub-step is 0.005, and thread 1 of 4
    ''' starts at x = -1.99 and moves 0.04 per column. Each pixel averages Rejilla squared samples
    ''' in linear light.
    ''' </summary>
    Private Sub CalcularImagenRapida_parallel_VisorJulia(ByVal Imagen As FastImage, ByVal NumeroHilo As Integer, ByVal NumeroHilos As Integer)
        Dim SaltoX As Double = (_Parametros.FXmax - _Parametros.FXmin) / (Imagen.Width - 1)
        Dim SaltoY As Double = (_Parametros.FYmax - _Parametros.FYmin) / (Imagen.Height - 1)

        Dim SaltoXReal As Double = SaltoX / Rejilla
        Dim SaltoYReal As Double = SaltoY / Rejilla
        Dim SubPosX As Double = _Parametros.FXmin + NumeroHilo * SaltoX
        Dim SubPosY As Double = _Parametros.FYmax

        ' Sample count per pixel, e.g. Rejilla 3 gives 9. It is the divisor of the averages below.
        Dim Muestras As Integer = Math.Pow(Rejilla, 2)

        '// Creates an instance of Dibujo.
        Dim _Dibujo As New AlgoritmoDibujo(_Parametros)

        '// Get alternative coloring parameters for nu'ing functions.
        Dim FormulaRadioEscape As Boolean = False
        Dim NombreVariable_I As String = Nothing
        Dim NombreVariable_P As String = Nothing
        Dim NombreVariable_T As String = Nothing
        ' Fills in whether the formula uses an escape radius and the variable names the FORMULA
        ' variants need. This is done once per call, not per pixel.
        _Parametros.DameDatosAlgoritmo(FormulaRadioEscape, NombreVariable_I, NombreVariable_P, NombreVariable_T)

        For NX As Integer = NumeroHilo To Imagen.Width - 1 Step NumeroHilos

            ' Parallel.For blocks until every row of this column is done, so advancing SubPosX
            ' after it never affects rows still running.
            Parallel.For(0, Imagen.Height, Sub(NY)
                                                Dim ReajSubPosX As Double = SubPosX ' Posición inicial X de cada columna de subpixeles
                                                ' Row 0 sits at FYmax and each row is SaltoY lower.
                                                ' Each row's locals are declared inside the lambda
                                                ' so parallel rows do not share sums.
                                                Dim ReajSubPosY As Double = SubPosY - SaltoY * NY ' Posición inicial Y de cada subpixel

                                                Dim CompColor As Color ' Componentes del color acumulado
                                                Dim SumaRCanal As Double = 0
                                                Dim SumaGCanal As Double = 0
                                                Dim SumaBCanal As Double = 0

                                                '// Loops for each cell vertical subpixel.
                                                For SubNY As Integer = 0 To CInt(Rejilla) - 1

                                                    '// Loops for each cell horizontal subpixel.
                                                    For SubNX As Integer = 0 To CInt(Rejilla) - 1

                                                        '// Gets the subpixel color.
                                                        CompColor = DameColorVisorJulia(_Dibujo,
                                                                                      ReajSubPosX, ReajSubPosY, SaltoXReal, SaltoYReal,
                                                                                      FormulaRadioEscape, NombreVariable_I, NombreVariable_P, NombreVariable_T)

                                                        '// Accumulate the squared subpixel color components values to the sum channel variable.
                                                        SumaRCanal = SumaRCanal + (CompColor.R / 255) ^ 2.2
                                                        ' Colours are converted to linear light with
                                                        ' exponent 2.2 before summing, so the average
                                                        ' reflects brightness rather than raw byte values.
                                                        SumaGCanal = SumaGCanal + (CompColor.G / 255) ^ 2.2
                                                        SumaBCanal = SumaBCanal + (CompColor.B / 255) ^ 2.2

                                                        '// Advances the real Y coordinate as far as the height of a subpixel.
                                                        ReajSubPosY = ReajSubPosY - SaltoYReal
                                                    Next SubNX

                                                    ' // Advances the real X coordinate as far as the width of a subpixel.
                                                    ReajSubPosX = ReajSubPosX + SaltoXReal
                                                    ' The inner loop walks down the pixel's column of
                                                    ' samples and this outer step moves one sub-step
                                                    ' right, resetting Y to the row top. With Rejilla 2
                                                    ' the samples are (x,y), (x,y-dy/2), (x+dx/2,y) and
                                                    ' (x+dx/2,y-dy/2).
                                                    ReajSubPosY = SubPosY - SaltoY * NY
                                                Next SubNY

                                                ' Averages and converts back with 1/2.2. Example
                                                ' with four samples, one pure red: R sum 1, divided
                                                ' by 4 is 0.25, 0.25^(1/2.2) ≈ 0.533, times 255 ≈
                                                ' 136, rather than the 64 a plain byte average
                                                ' gives.
                                                SumaRCanal = (SumaRCanal / Muestras) ^ (1 / 2.2) * 255
                                                SumaGCanal = (SumaGCanal / Muestras) ^ (1 / 2.2) * 255
                                                SumaBCanal = (SumaBCanal / Muestras) ^ (1 / 2.2) * 255

                                                Imagen.SetPixel(NX, NY, Color.FromArgb(SumaRCanal, SumaGCanal, SumaBCanal))
                                            End Sub)

            ' The interruption flag is only checked between columns, so a requested stop takes
            ' effect after the current column finishes.
            If InterrumpirCalculo Then
                '// When this flag is true, no more calculations should be made.
                Exit For
            End If

            '// Advances the X coordinate as far as the width of a pixel.
            SubPosX = SubPosX + SaltoX * NumeroHilos
        Next NX
    End Sub

    ''' <summary>
    ''' Sequential form of the same render: one thread's interleaved columns, with rows walked in
    ''' order. SubPosY falls by SaltoY per row and is reset to FYmax at the end of each column. The
    ''' sampling grid and gamma-aware averaging match the parallel version.
    ''' </summary>
    Private Sub CalcularImagenRapida_VisorJulia(ByVal Imagen As FastImage, ByVal NumeroHilo As Integer, ByVal NumeroHilos As Integer)
        Dim SaltoX As Double = (_Parametros.FXmax - _Parametros.FXmin) / (Imagen.Width - 1)
        Dim SaltoY As Double = (_Parametros.FYmax - _Parametros.FYmin) / (Imagen.Height - 1)

        Dim SaltoXReal As Double = SaltoX / Rejilla
        Dim SaltoYReal As Double = SaltoY / Rejilla
        Dim SubPosX As Double = _Parametros.FXmin + NumeroHilo * SaltoX
        Dim SubPosY As Double = _Parametros.FYmax
        Dim ReajSubPosX As Double ' Posición inicial X de cada columna de subpixeles
        Dim ReajSubPosY As Double ' Posición inicial Y de cada subpixel

        Dim CompColor As Color ' Componentes del color acumulado
        CompColor = New Color
        Dim SumaRCanal As Double
        Dim SumaGCanal As Double
        Dim SumaBCanal As Double

        ' Number of samples each pixel averages, Rejilla squared.
        Dim Muestras As Integer = Math.Pow(Rejilla, 2)

        '// Creates an instance of Dibujo.
        Dim _Dibujo As New AlgoritmoDibujo(_Parametros)

        '// Get alternative coloring parameters for nu'ing functions.
        Dim FormulaRadioEscape As Boolean = False
        Dim NombreVariable_I As String = Nothing
        Dim NombreVariable_P As String = Nothing
        Dim NombreVariable_T As String = Nothing
        ' The formula flags and variable names are gathered once here and reused for every sample.
        _Parametros.DameDatosAlgoritmo(FormulaRadioEscape, NombreVariable_I, NombreVariable_P, NombreVariable_T)

        For NX As Integer = NumeroHilo To Imagen.Width - 1 Step NumeroHilos
            For NY As Integer = 0 To Imagen.Height - 1
                ReajSubPosX = SubPosX
                ' Each pixel starts its sample grid at the pixel's own top-left corner with empty
                ' sums.
                ReajSubPosY = SubPosY
                SumaRCanal = 0
                SumaGCanal = 0
                SumaBCanal = 0


                '// Loops for each cell vertical subpixel.
                For SubNY As Integer = 0 To CInt(Rejilla) - 1

                    '// Loops for each cell horizontal subpixel.
                    For SubNX As Integer = 0 To CInt(Rejilla) - 1

                        '// Gets the subpixel color.
                        CompColor = DameColorVisorJulia(_Dibujo,
                                                      ReajSubPosX, ReajSubPosY, SaltoXReal, SaltoYReal,
                                                      FormulaRadioEscape, NombreVariable_I, NombreVariable_P, NombreVariable_T)

                        '// Accumulate the squared subpixel color components values to the sum channel variable.
                        SumaRCanal = SumaRCanal + (CompColor.R / 255) ^ 2.2
                        SumaGCanal = SumaGCanal + (CompColor.G / 255) ^ 2.2
                        ' Sums in linear light, using the 2.2 exponent, as in the parallel
                        ' version.
                        SumaBCanal = SumaBCanal + (CompColor.B / 255) ^ 2.2

                        '// Advances the real Y coordinate as far as the height of a subpixel.
                        ReajSubPosY = ReajSubPosY - SaltoYReal
                    Next SubNX

                    ' // Advances the real X coordinate as far as the width of a subpixel.
                    ReajSubPosX = ReajSubPosX + SaltoXReal
                    ' After each column of samples, Y returns to the pixel's top and X has moved
                    ' one sub-step right.
                    ReajSubPosY = SubPosY
                Next SubNY

                ' Back to byte range through the inverse exponent, after dividing by the sample
                ' count.
                SumaRCanal = (SumaRCanal / Muestras) ^ (1 / 2.2) * 255
                SumaGCanal = (SumaGCanal / Muestras) ^ (1 / 2.2) * 255
                SumaBCanal = (SumaBCanal / Muestras) ^ (1 / 2.2) * 255

                Imagen.SetPixel(NX, NY, Color.FromArgb(SumaRCanal, SumaGCanal, SumaBCanal))

                '// Avanzamos la coordena Y tanto como la altura proporcional de un pixel.
                SubPosY = SubPosY - SaltoY
            Next NY

            ' The interruption flag is checked once per column, so stopping waits for the current
            ' column.
            If InterrumpirCalculo Then
                '// When this flag is true, no more calculations should be made.
                Exit For
            End If

            '// Advances the X coordinate as far as the width of a pixel.
            SubPosX = SubPosX + SaltoX * NumeroHilos
            ' Y restarts at the top for the next column this thread owns.
            SubPosY = _Parametros.FYmax
        Next NX
    End Sub

    ''' <summary>
    ''' Returns the colour of one sample point by dispatching on AlgoritmoJulia. Each family's three
    ''' variants, such as JULIA, JULIAI and JULIAM, share one AlgoritmoDibujo method, which receives
    ''' the point and the sub-pixel sizes. FORMULA variants pick the escape-radius or the trap
    ''' method from FormulaRadioEscape, and only the latter receives the T variable name. An
    ''' unmatched value leaves the function returning a default Color, whose channels are 0.
    ''' </summary>
    Private Function DameColorVisorJulia(ByVal _Dibujo As AlgoritmoDibujo, ByVal SubX As Double, ByVal SubY As Double, ByVal SubSaltoX As Double, ByVal SubSaltoY As Double, ByVal FormulaRadioEscape As Boolean, ByVal NombreVariableI As String, ByVal NombreVariableP As String, ByVal NombreVariableT As String) As Color

        '// Calculates the current fractal pixel and returns the calculated color.
        Select Case AlgoritmoJulia
            Case Enumeraciones.AlgoritmoFractal.JULIA, Enumeraciones.AlgoritmoFractal.JULIAI, Enumeraciones.AlgoritmoFractal.JULIAM
                Return _Dibujo.JULIA(New Complex(SubX, SubY), SubSaltoX, SubSaltoY)

            Case Enumeraciones.AlgoritmoFractal.PHOENIXJ, Enumeraciones.AlgoritmoFractal.PHOENIXJI, Enumeraciones.AlgoritmoFractal.PHOENIXJM
                Return _Dibujo.PHOENIXJ(New Complex(SubX, SubY), SubSaltoX, SubSaltoY)

            Case Enumeraciones.AlgoritmoFractal.BURNINGSHIPJ, Enumeraciones.AlgoritmoFractal.BURNINGSHIPJI, Enumeraciones.AlgoritmoFractal.BURNINGSHIPJM
                Return _Dibujo.BURNINGSHIPJ(New Complex(SubX, SubY), SubSaltoX, SubSaltoY)

            Case Enumeraciones.AlgoritmoFractal.SPIDERJ, Enumeraciones.AlgoritmoFractal.SPIDERJI, Enumeraciones.AlgoritmoFractal.SPIDERJM
                Return _Dibujo.SPIDERJ(New Complex(SubX, SubY), SubSaltoX, SubSaltoY)

            Case Enumeraciones.AlgoritmoFractal.MANOWARJ, Enumeraciones.AlgoritmoFractal.MANOWARJI, Enumeraciones.AlgoritmoFractal.MANOWARJM
                Return _Dibujo.MANOWARJ(New Complex(SubX, SubY), SubSaltoX, SubSaltoY)

            Case Enumeraciones.AlgoritmoFractal.LAMBDAJ, Enumeraciones.AlgoritmoFractal.LAMBDAJI, Enumeraciones.AlgoritmoFractal.LAMBDAJM
                Return _Dibujo.LAMBDAJ(New Complex(SubX, SubY), SubSaltoX, SubSaltoY)

            Case Enumeraciones.AlgoritmoFractal.MAGNET1J, Enumeraciones.AlgoritmoFractal.MAGNET1JI, Enumeraciones.AlgoritmoFractal.MAGNET1JM
                Return _Dibujo.MAGNET1J(New Complex(SubX, SubY), SubSaltoX, SubSaltoY)

            Case Enumeraciones.AlgoritmoFractal.MAGNET2J, Enumeraciones.AlgoritmoFractal.MAGNET2JI, Enumeraciones.AlgoritmoFractal.MAGNET2JM
                Return _Dibujo.MAGNET2J(New Complex(SubX, SubY), SubSaltoX, SubSaltoY)

            Case Enumeraciones.AlgoritmoFractal.NOVAJN, Enumeraciones.AlgoritmoFractal.NOVAJNI, Enumeraciones.AlgoritmoFractal.NOVAJNM
                Return _Dibujo.NOVAJN(New Complex(SubX, SubY), SubSaltoX, SubSaltoY)

            Case Enumeraciones.AlgoritmoFractal.NOVAJH, Enumeraciones.AlgoritmoFractal.NOVAJHI, Enumeraciones.AlgoritmoFractal.NOVAJHM
                Return _Dibujo.NOVAJH(New Complex(SubX, SubY), SubSaltoX, SubSaltoY)

            Case Enumeraciones.AlgoritmoFractal.NOVAJHO, Enumeraciones.AlgoritmoFractal.NOVAJHOI, Enumeraciones.AlgoritmoFractal.NOVAJHOM
                Return _Dibujo.NOVAJHO(New Complex(SubX, SubY), SubSaltoX, SubSaltoY)

            Case Enumeraciones.AlgoritmoFractal.NOVAJSC, Enumeraciones.AlgoritmoFractal.NOVAJSCI, Enumeraciones.AlgoritmoFractal.NOVAJSCM
                Return _Dibujo.NOVAJSC(New Complex(SubX, SubY), SubSaltoX, SubSaltoY)

            Case Enumeraciones.AlgoritmoFractal.NOVAJW, Enumeraciones.AlgoritmoFractal.NOVAJWI, Enumeraciones.AlgoritmoFractal.NOVAJWM
                Return _Dibujo.NOVAJW(New Complex(SubX, SubY), SubSaltoX, SubSaltoY)

            Case Enumeraciones.AlgoritmoFractal.NOVAJC, Enumeraciones.AlgoritmoFractal.NOVAJCI, Enumeraciones.AlgoritmoFractal.NOVAJCM
                Return _Dibujo.NOVAJC(New Complex(SubX, SubY), SubSaltoX, SubSaltoY)

            Case Enumeraciones.AlgoritmoFractal.FORMULAJ, Enumeraciones.AlgoritmoFractal.FORMULAJI, Enumeraciones.AlgoritmoFractal.FORMULAJM
                If FormulaRadioEscape Then
                    Return _Dibujo.FORMULAJ_E(New Complex(SubX, SubY), SubSaltoX, SubSaltoY, NombreVariableI, NombreVariableP)
                Else
                    Return _Dibujo.FORMULAJ_T(New Complex(SubX, SubY), SubSaltoX, SubSaltoY, NombreVariableI, NombreVariableP, NombreVariableT)
                End If
        End Select
    End Function

    ''' <summary>
    ''' Starts the worker on a blank bitmap the size of MBLienzo, then pumps Windows messages until
    ''' RunWorkerCompleted sets FinBGW_VisorJulia. The wait is therefore synchronous for the caller
    ''' while the UI stays responsive, and LIGERO can run during it. A BackgroundWorker throws if
    ''' started while busy, which the DibujandoJulia guard in DibujaFractal_VisorJulia keeps from
    ''' happening.
    ''' </summary>
    Private Sub IniciarCalculoAsincrono_VisorJulia()
        If Not IsNothing(MBLienzo) Then
            Dim LienzoAnterior As Image = MBLienzo
            ' The flag is lowered before starting, so the loop below cannot exit on a stale True
            ' from the last run.
            FinBGW_VisorJulia = False
            BGW_VisorJulia.RunWorkerAsync(argument:=New Bitmap(MBLienzo.Width, MBLienzo.Height))
            Do While Not FinBGW_VisorJulia
                Application.DoEvents()
            Loop
            ' The DoWork handler has replaced MBLienzo by now, so the old canvas is disposed
            ' unless it is still the current one.
            If Not IsNothing(LienzoAnterior) AndAlso LienzoAnterior IsNot MBLienzo Then LienzoAnterior.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Must run once before the first draw. It raises the completion flag so no wait is pending,
    ''' and each extra call would attach the handlers again.
    ''' </summary>
    Private Sub InicializaBGW_VisorJulia()
        FinBGW_VisorJulia = True
        AddHandler BGW_VisorJulia.DoWork, AddressOf BGW_DoWork_VisorJulia
        AddHandler BGW_VisorJulia.RunWorkerCompleted, AddressOf BGW_RunWorkerCompleted_VisorJulia
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. The argument is the blank bitmap passed by
    ''' IniciarCalculoAsincrono_VisorJulia, and the result becomes the new MBLienzo.
    ''' </summary>
    Private Sub BGW_DoWork_VisorJulia(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim BackWorker As BackgroundWorker = TryCast(sender, BackgroundWorker)
        MBLienzo = CalculoMultiHilo_VisorJulia(e.Argument, BackWorker, e)
    End Sub

    ''' <summary>
    ''' This is the only place the completion flag is raised, which ends the message-pumping wait.
    ''' </summary>
    Private Sub BGW_RunWorkerCompleted_VisorJulia(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        FinBGW_VisorJulia = True
    End Sub

    ''' <summary>
    ''' Wraps the blank bitmap in a FastImage, runs NumeroHilos interleaved column renderers in
    ''' parallel, and returns the gamma-adjusted result. If an interruption was raised, it returns a
    ''' blank bitmap instead. The FastImage is disposed in Finally on every path.
    ''' </summary>
    Private Function CalculoMultiHilo_VisorJulia(ByVal Imagen As Bitmap, ByVal Worker As BackgroundWorker, ByVal e As DoWorkEventArgs) As Bitmap
        Dim _Imagen As FastImage = FastImage.Create(Imagen)

        Try
            If Worker.CancellationPending Then
                e.Cancel = True
            Else
                ' If the wrapper could not be created, a 1x1 bitmap is returned.
                If IsNothing(_Imagen) Then
                    Return New Bitmap(1, 1)
                Else
                    '// Initialize flag elements cached to create the parallel processes.
                    ControlProcesos_VisorJulia = New CancellationTokenSource
                    Dim OpcionesParaEjecucionParalela As New ParallelOptions
                    ' Caps the concurrent renderers at the processor count, even when NumeroHilos
                    ' is larger.
                    OpcionesParaEjecucionParalela.MaxDegreeOfParallelism = Environment.ProcessorCount
                    OpcionesParaEjecucionParalela.CancellationToken = ControlProcesos_VisorJulia.Token

                    Replace(Recursos.GetString("FRMRenderizador_Mensaje03_Deteniendo", CIRecursos), "#N#", NumeroHilos.ToString)

                    Dim Partes(-1) As Action
                    ' Builds one action per renderer. CapturaProceso gives each lambda its own
                    ' fixed index, so actions 0 to NumeroHilos-1 own columns k, k+NumeroHilos and
                    ' so on. With NumeroHilos 0 the array stays empty.
                    For Proceso As Integer = 0 To NumeroHilos - 1
                        Dim CapturaProceso As Integer = Proceso
                        ReDim Preserve Partes(Partes.Length)
                        Partes(Partes.Length - 1) = Sub()
                                                        CalcularImagenRapida_parallel_VisorJulia(_Imagen, CapturaProceso, NumeroHilos)
                                                    End Sub
                    Next

                    Try
                        ' Blocks until every renderer returns or the token is cancelled.
                        Parallel.Invoke(OpcionesParaEjecucionParalela, Partes)
                    Catch ex As OperationCanceledException
                        Err.Clear()
                    End Try
                End If
            End If

            ' A finished render is passed to Imagenes.AjustarGamma with the parameters' gamma
            ' correction before it becomes the canvas.
            If InterrumpirCalculo = False Then
                Return Imagenes.AjustarGamma(_Imagen.ToBitmap, _Parametros.CorreccionGamma)
            Else
                Return New Bitmap(ClientSize.Width, ClientSize.Width)
            End If
        Finally
            ' The null-conditional call covers the case where the wrapper was never created.
            _Imagen?.Dispose()
        End Try
    End Function

    '❂=======================================================================================================================================================================================================================================❂
    '❂ Interrupción de subprocesos ❂
    '❂=======================================================================================================================================================================================================================================❂

    Private Sub InterrumpeSubprocesos_VisorJulia()
        ' Cancels the token of the parallel render so Parallel.Invoke stops. Any exception here is
        ' swallowed, so callers may invoke it whether or not a render is running.
        Try
            If Not IsNothing(ControlProcesos_VisorJulia) AndAlso
           Not IsNothing(ControlProcesos_VisorJulia.Token) Then
                ControlProcesos_VisorJulia.Cancel()
            End If
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

End Class
