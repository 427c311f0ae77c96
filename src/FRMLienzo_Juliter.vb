Option Strict Off
Imports System.Numerics
Imports System.ComponentModel
Imports System.Threading

Partial Friend Class FRMLienzo

    Inherits Form

#Region "MEMBER_VARIABLES"
    ' --> Control de refresco para FRMTraslacion

    ' --> El bitmap del calculo principal

    ' --> El bitmap del lienzo

    ' --> EL objeto grafico principal

    ' --> Bitmap de operaciones

    ' --> Cadenas de Texto

    ' --> Manejo de coordenadas en el formulario

    ' -->.Dibuja el fractal una vez calculado

    ' ---> Identificador de Formulario para el conjunto de Julter

#End Region

    ' ----> Indicador de objeto para el tooltip del divisor para HSBIteracionJuliter

    Friend Sub BloqueoCalculo_VisorJuliter()

        ' The title array keeps empty first and third entries; only the middle entry is taken from
        ' the resources, and the call that follows applies it.
        Me.TituloDescriptivo = {"", Comun.Recursos.GetString("DLGVisorJuliter_Titulo", Comun.CIRecursos), ""}
        ActualizaTituloDescriptivo()

        ' --> Controles de tamaño
        Me.MaximizeBox = False
        ' With maximizing disabled, the control box is shown only if the form is not maximized at
        ' this moment, and FixedSingle stops the user from resizing the viewer by its border.
        Me.ControlBox = Not (Me.WindowState = FormWindowState.Maximized)
        Me.FormBorderStyle = FormBorderStyle.FixedSingle

        ' ---> Crea el ToolTip para el divisor
        Dim Ayuda As New ToolTip With {.InitialDelay = 1000, .AutoPopDelay = 12000, .ReshowDelay = 0, .IsBalloon = True, .BackColor = Comun.ColorAzulClaro}
        ' This tooltip is a local object attached to PBLienzo, with a one-second delay and a
        ' twelve-second display; it is separate from TTDivisor, which shows the scrollbar value.
        Ayuda.SetToolTip(Me.PBLienzo, Comun.Recursos.GetString("DLGVisorJuliter_Ayuda", Comun.CIRecursos))

        ' ---> Inicializa el HSBDivisor
        Me.HSBIteracionJuliter.Minimum = 1
        ' TTDivisor is shown on demand from the ValueChanged handler; ShowAlways False keeps it
        ' from appearing while the form is not the active window.
        Me.TTDivisor.ShowAlways = False
        Me.TTDivisor.UseFading = True

        ' --> Al arrancar con un fractal abierto, determina el valor inicial de los controles
        If Comun.MainFormInstance.FRMLienzoDisponible(Comun.MainFormInstance.FRMActivo) Then

            ' --> Identifica el HSB activo
            FRMParametros.HSBJuliterActivo = FRMParametros.DameHSBJuliterActivo()

            ' --> Comprueba un objeto HSB activo
            If Not IsNothing(FRMParametros.HSBJuliterActivo) Then

                ' --> Actualiza el valor de iteraciones en el hsb
                Me.HSBIteracionJuliter.LargeChange = FRMParametros.HSBJuliterActivo.LargeChange
                ' The highest Value a user can reach on a scrollbar is Maximum - LargeChange + 1,
                ' so adding LargeChange - 1 lets the thumb reach exactly the source scrollbar's
                ' Maximum; with a source Maximum of 1000 and LargeChange 10 this sets 1009, and
                ' the thumb stops at 1000.
                Me.HSBIteracionJuliter.Maximum = FRMParametros.HSBJuliterActivo.Maximum + Me.HSBIteracionJuliter.LargeChange - 1

                ' --> Refresco el valor inicial
                If Comun.MainFormInstance.FRMActivo._Parametros.IteracionJ < Comun.MainFormInstance.FRMActivo._Parametros.Iteraciones Then
                    ' A stored IteracionJ is kept only while it is below the active form's
                    ' Iteraciones; Math.Max raises a zero or negative value to 1 so it fits the
                    ' Minimum.
                    Me.HSBIteracionJuliter.Value = Math.Max(1, Comun.MainFormInstance.FRMActivo._Parametros.IteracionJ)
                Else
                    ' Otherwise the start value is one eighth of Iteraciones: 500 gives
                    ' CInt(62.5), which banker's rounding turns into 62, and any Iteraciones below
                    ' 12 ends up at 1 through Math.Max.
                    Me.HSBIteracionJuliter.Value = Math.Max(1, CInt(Comun.MainFormInstance.FRMActivo._Parametros.Iteraciones / 8))
                End If

            End If

        Else
            ' With no usable canvas, a fixed range of 256 is assumed; with a LargeChange of 10
            ' this sets Maximum to 265, so the reachable top is still 256.
            Me.HSBIteracionJuliter.Maximum = 256 + Me.HSBIteracionJuliter.LargeChange - 1
            ' The start value is one eighth of Maximum, not of 256: with Maximum 265, CInt(33.125)
            ' gives 33. The BackgroundWorker handlers are wired right after this, so this method
            ' has to run once before any drawing.
            Me.HSBIteracionJuliter.Value = Math.Max(1, CInt(Me.HSBIteracionJuliter.Maximum / 8))
        End If

        ' --> Inicializa el trabajador en segundo plano
        Me.InicializaBGW_VisorJuliter()

    End Sub

    ''' <summary>
    ''' Switches the viewer between states and recurses at most two levels: LIGERO can fall to
    ''' ACTUALIZADO or DESHABILITADO, ACTUALIZADO can fall to DESHABILITADO, and the disabling modes
    ''' never recurse.
    ''' </summary>
    Friend Sub ConfiguraFormulario_VisorJuliter(ByVal Modo As Enumeraciones.ModoConfiguracionFormularios)

        Select Case Modo

            ' LIGERO is the cheap path used for mouse moves; it only redraws and relies on the
            ' bitmaps and parameters that ACTUALIZADO has already prepared.
            Case Enumeraciones.ModoConfiguracionFormularios.LIGERO

                ' No preview is attempted while the active canvas is missing or still computing
                ' its own fractal; the viewer is disabled instead.
                If Comun.MainFormInstance.FRMLienzoDisponible(Comun.MainFormInstance.FRMActivo) AndAlso Not Comun.MainFormInstance.FRMActivo.CalculandoFractal Then

                    ' An empty IdentificadorFRM_Juliter means that ACTUALIZADO has not yet
                    ' prepared the viewer, or that a disabling mode has reset it.
                    If Not String.IsNullOrEmpty(IdentificadorFRM_Juliter) Then

                        ' -->Antes de recalcular comprueba que se cumplen las condiciones.
                        If Not Me.WindowState = FormWindowState.Minimized AndAlso Not DibujandoJuliter AndAlso Consultas.EsModoMandelbrot(_Parametros.Algoritmo) AndAlso Comun.MainFormInstance.FRMActivo._Parametros.Iteraciones <= LimiteIteraciones Then


                            ' The outer test requires the viewer not to be minimized, no draw to
                            ' be in progress, a Mandelbrot-mode algorithm in the viewer's own
                            ' _Parametros, and the active form's Iteraciones to be within
                            ' LimiteIteraciones. InterrumpirCalculo is raised first and is lowered
                            ' only on the branch that draws.
                            Me.InterrumpirCalculo = True

                            ' --> Implementa una lógica para refrescar el visor
                            If (System.Windows.Forms.Control.MouseButtons = System.Windows.Forms.MouseButtons.None) OrElse
                                (System.Windows.Forms.Control.MouseButtons <> System.Windows.Forms.MouseButtons.None AndAlso (Comun.MainFormInstance.FRMActivo.TeclaPulsada = Keys.U OrElse Comun.MainFormInstance.FRMActivo.TeclaPulsada = Keys.L)) Then

                                ' Drawing happens when no mouse button is held, or when one is
                                ' held together with U or L on the active canvas (TeclaPulsada); a
                                ' drag without those keys blanks the preview instead.
                                Me.Icon = My.Resources.CirculoSi


                                ' The active canvas's mouse coordinates become ConstanteJ, the
                                ' point the preview is drawn for, and the scrollbar supplies
                                ' IteracionJ, just before the stop flag is cleared and the draw
                                ' starts.
                                _Parametros.ConstanteJ = Comun.MainFormInstance.FRMActivo.CoordenadasRaton
                                _Parametros.IteracionJ = Me.HSBIteracionJuliter.Value
                                Me.InterrumpirCalculo = False
                                Me.DibujaFractal_VisorJuliter()

                            Else

                                ' The indeterminate icon together with an empty picture shows that
                                ' the preview is paused during the drag.
                                Me.Icon = My.Resources.CirculoIndeterminado
                                Me.PBLienzo.Image = Nothing

                            End If

                        Else

                            ' --> Actualiza los parámetros de dibujo en función de las coordenadas actuales
                            If _Parametros.ConstanteJ <> Comun.MainFormInstance.FRMActivo.CoordenadasRaton Then
                                ' When the outer test fails, for instance because a draw is
                                ' running, a moved mouse only sets RefrescarVisor;
                                ' DibujaFractal_VisorJuliter checks this flag after each pass and
                                ' redraws for the latest coordinates.
                                Me.RefrescarVisor = True
                            End If

                        End If

                    Else
                        ' --> Un visor que nunca se ha configurado no puede estar en modo ligero.
                        Me.ConfiguraFormulario_VisorJuliter(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    End If

                Else
                    ' The active canvas is missing or busy, so the viewer falls through to the
                    ' disabled state.
                    Me.ConfiguraFormulario_VisorJuliter(Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO)
                End If

            ' ACTUALIZADO does the heavy setup only when the active form or its last applied
            ' parameters have changed, so repeated calls with the same state cost one string
            ' comparison.
            Case Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO

                ' --> Actualiza el formulario con los parámetros del activo
                If Comun.MainFormInstance.FRMLienzoDisponible(Comun.MainFormInstance.FRMActivo) Then

                    ' --> Confirma las condiciones necesarias para el VisorJuliter
                    If Consultas.EsModoMandelbrot(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo) AndAlso
                        Comun.MainFormInstance.FRMActivo._Parametros.Iteraciones <= LimiteIteraciones Then

                        ' --> Refresco la imagen del visor única y exclusivamente, cuando ha variado el modelo o la vista
                        If IdentificadorFRM_Juliter <> Comun.MainFormInstance.FRMActivo.UltimosParametrosAplicadosJSON + Comun.MainFormInstance.FRMActivo.IdentificadorFRM Then

                            ' The key is the active form's UltimosParametrosAplicadosJSON followed
                            ' by its IdentificadorFRM, so switching forms and applying new
                            ' parameters on the same form both trigger a rebuild; the disabling
                            ' modes set the key to Nothing to force one.
                            Me.IdentificadorFRM_Juliter = Comun.MainFormInstance.FRMActivo.UltimosParametrosAplicadosJSON + Comun.MainFormInstance.FRMActivo.IdentificadorFRM

                            ' --> Limpia el control
                            If Not IsNothing(Me.GRMBLienzo) Then Me.GRMBLienzo.Dispose()
                            ' MBLienzo must already exist here: the graphics object is recreated
                            ' on it and cleared to black, and the previous graphics object is
                            ' disposed first.
                            Me.GRMBLienzo = Graphics.FromImage(Me.MBLienzo)
                            Me.GRMBLienzo.Clear(Color.Black)

                            ' --> Crea los bitmaps
                            Me.MBCalculo = New Bitmap(Me.MBLienzo)
                            ' MBCalculo and MBOperaciones start as copies of the black canvas, so
                            ' they have its size.
                            Me.MBOperaciones = New Bitmap(Me.MBLienzo)

                            ' --> Evita herencia visual
                            Me.PBLienzo.Image = Nothing

                            ' A fresh ParametrosAlgoritmo built from the active form replaces the
                            ' previous one; an undefined ColoracionJ becomes ACTIVADO, and any
                            ' other state is kept.
                            _Parametros = New ParametrosAlgoritmo(Comun.MainFormInstance.FRMActivo)
                            _Parametros.ColoracionJ = If(_Parametros.ColoracionJ = Enumeraciones.EstadosColoracionJ.NO_DEFINIDO, Enumeraciones.EstadosColoracionJ.ACTIVADO, _Parametros.ColoracionJ)

                            ' The fitting coordinates are set up for the algorithm from the copied
                            ' FXmin, FXmax, FYmin and FYmax; the calculation routines read these
                            ' bounds to map pixels.
                            Call Comun.InicializaCoordenadasEncaje(_Parametros.Algoritmo, _Parametros.FXmin, _Parametros.FXmax, _Parametros.FYmin, _Parametros.FYmax)


                            ' --> Actualiza el valor de iteraciones en el hsb
                            FRMParametros.HSBJuliterActivo = FRMParametros.DameHSBJuliterActivo()

                            ' When FRMParametros has no active scrollbar, the range set earlier
                            ' stays; otherwise LargeChange and Maximum are copied exactly as they
                            ' are, without the LargeChange - 1 added at startup.
                            If Not IsNothing(FRMParametros.HSBJuliterActivo) Then

                                Me.HSBIteracionJuliter.LargeChange = FRMParametros.HSBJuliterActivo.LargeChange
                                Me.HSBIteracionJuliter.Maximum = FRMParametros.HSBJuliterActivo.Maximum

                            End If

                            ' --> Configuro el FrmLienzo para su uso
                            Me.HSBIteracionJuliter.Enabled = True
                            ' Enabling PBLienzo and the scrollbar undoes what the disabled state
                            ' did; no image is drawn here, and drawing is left to LIGERO.
                            Me.PBLienzo.Enabled = True
                            Me.Icon = My.Resources.CirculoSi

                        End If

                    Else

                        ' --> El VisorJuliter se deshabilita para esas circustancias.
                        Me.ConfiguraFormulario_VisorJuliter(Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO)


                    End If

                Else
                    ' The active canvas is missing, so the viewer is disabled.
                    Me.ConfiguraFormulario_VisorJuliter(Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO)
                End If

            ' The three modes share one body: the identifier is cleared so the next LIGERO call
            ' goes through ACTUALIZADO again, and the picture and both cursors are reset.
            Case Enumeraciones.ModoConfiguracionFormularios.CALCULANDO, Enumeraciones.ModoConfiguracionFormularios.PROCESANDO, Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO

                ' --> Deshabilita el visor de conjunto de Julter
                Me.IdentificadorFRM_Juliter = Nothing
                Me.PBLienzo.Image = Nothing
                Me.PBLienzo.Cursor = Cursors.Default
                Me.Cursor = Cursors.Default

                ' --> Marca como indeterminado solo si procede.
                If Modo <> Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO OrElse
                    (Comun.MainFormInstance.FRMLienzoDisponible(Comun.MainFormInstance.FRMActivo) AndAlso
                    Consultas.EsModoMandelbrot(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo) AndAlso
                    Comun.MainFormInstance.FRMActivo._Parametros.Iteraciones > LimiteIteraciones) Then

                    ' The indeterminate icon marks a temporary stop: a CALCULANDO or PROCESANDO
                    ' mode, or a disable caused only by Iteraciones exceeding LimiteIteraciones on
                    ' a Mandelbrot-mode canvas. PBLienzo stays enabled in these cases.
                    Me.Icon = My.Resources.CirculoIndeterminado

                Else

                    ' Any other disable, such as no canvas or a non-Mandelbrot algorithm, also
                    ' turns off PBLienzo and shows the negative icon.
                    Me.PBLienzo.Enabled = False
                    Me.Icon = My.Resources.CirculoNo

                End If

                ' The scrollbar is disabled in every one of these modes, which also stops
                ' ValueChanged from showing TTDivisor.
                Me.HSBIteracionJuliter.Enabled = False

        End Select

    End Sub

    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Dibuja el Fractal sobre el visor cuando tenga calculos listos y sin ninguna operación abierta.
    ''' </summary>
    ''' <remarks></remarks>
    ''' -------------------------------------------------------------------------------------------
    Friend Sub DibujaFractal_VisorJuliter()

        ' An exception in aspect adjustment, calculation or image swap blanks the picture instead
        ' of propagating, and DibujandoJuliter is reset after the Try in every case.
        Try

            ' Without a ConstanteJ there is no point to draw for, so only a stale picture is
            ' removed.
            If Not IsNothing(_Parametros.ConstanteJ) Then

                ' AjustaRelacionDeAspecto runs before every pass, including calls that only check
                ' for a pending refresh.
                Call AjustaRelacionDeAspecto()

                ' A nested call, reached while an earlier draw is pumping messages or with a
                ' refresh already pending, skips the calculation and goes straight to the refresh
                ' check.
                If DibujandoJuliter OrElse RefrescarVisor Then GoTo ComprobarRefresco

                ' --> Bucle de refresco de imagen
Refrescar:

                ' Both flags are set before the calculation so that events handled during
                ' Application.DoEvents see a draw in progress; LIGERO then only raises
                ' RefrescarVisor.
                RefrescarVisor = False
                DibujandoJuliter = True

                ' A raised InterrumpirCalculo skips the calculation and image swap for this pass.
                If Not InterrumpirCalculo Then

                    ' --> Realiza el calculo del mandelbrot
                    Call IniciarCalculoAsincrono_VisorJuliter()

                    ' The worker may have replaced MBLienzo; the picture box receives a clone, so
                    ' a later replacement or disposal of MBLienzo does not touch the displayed
                    ' image.
                    If Not IsNothing(MBLienzo) Then
                        Dim ImagenAnterior As Image = Me.PBLienzo.Image
                        Me.PBLienzo.Image = DirectCast(MBLienzo.Clone(), Bitmap)
                        ' The previously displayed image is disposed only when it is neither the
                        ' canvas bitmap nor the operations bitmap.
                        If Not IsNothing(ImagenAnterior) AndAlso ImagenAnterior IsNot MBLienzo AndAlso ImagenAnterior IsNot MBOperaciones Then ImagenAnterior.Dispose()
                    End If

                End If

                ' The flag is cleared so that a skipped pass does not block the next draw.
                InterrumpirCalculo = False

ComprobarRefresco:

                ' A RefrescarVisor raised during the pass, for example by LIGERO while the worker
                ' ran, repeats the loop with the latest mouse coordinates, so several mouse moves
                ' collapse into one extra pass.
                If RefrescarVisor Then
                    _Parametros.ConstanteJ = Comun.MainFormInstance.FRMActivo.CoordenadasRaton
                    GoTo Refrescar
                End If

            Else

                If Not IsNothing(Me.PBLienzo.Image) Then
                    Me.PBLienzo.Image = Nothing
                End If

            End If

        Catch ex As Exception

            ' The error is discarded and the picture emptied, so a failed pass leaves a blank
            ' viewer instead of a partial image.
            Err.Clear()
            Me.PBLienzo.Image = Nothing

        End Try

        ' This line is reached on every path, including after a caught exception, so the drawing
        ' flag is always released.
        DibujandoJuliter = False

    End Sub

#Region "PRESENTACION_RESULTADO_CALCULOS_RAPIDO"

    '<FUNCIÓN ADAPTATIVA PARA EL CÁLCULO DE LA IMAGEN RÁPIDA>
    ''' -------------------------------------------------------------------------------------------
    ''' <summary>
    '''  Esta función implementa una manera rápida de calcular la imagen en diferentes resoluciones
    '''  dependiendo del factor de aceleración, los algoritmos de divergencia, o las opciones de 
    '''  multiresolución.
    ''' </summary>
    ''' <param name="Imagen">Objeto sobre el que se mapea el fractal</param>
    ''' <param name="NumeroHilo">Identificador del Hilo</param>
    ''' <param name="NumeroHilos">Contador de hilos</param>
    ''' <remarks>Ésta función trabaja en varias resoluciones para ofrecer resultados más rapidos en 
    ''' modo interactivo</remarks>
    ''' -------------------------------------------------------------------------------------------
    Private Sub CalcularImagenRapida_parallel_VisorJuliter(ByVal Imagen As FastImage, ByVal NumeroHilo As Integer, ByVal NumeroHilos As Integer)

        ' --> Declaracion de Variables
        Dim SaltoX As Double
        Dim SaltoY As Double
        Dim SaltoXF As Double
        Dim SaltoYF As Double
        Dim SaltoXProgresivo As Double
        Dim SaltoYProgresivo As Double

        ' --> Inicializa los saltos en el mapeo
        SaltoX = (_Parametros.FXmax - _Parametros.FXmin) / (Imagen.Width - 1)
        ' SaltoX and SaltoY are pixel steps in fractal space. Dividing by Width - 1 maps column 0
        ' to FXmin and the last column to FXmax: with FXmin -2, FXmax 1 and Width 301, SaltoX is
        ' 0.01. Rows run downward from FYmax.
        SaltoY = (_Parametros.FYmax - _Parametros.FYmin) / (Imagen.Height - 1)
        ' --> Saltos en X e Y para los subpíxeles a calcular
        SaltoXF = SaltoX / Rejilla
        ' Each pixel is sampled on a Rejilla by Rejilla grid: with SaltoX 0.01 and Rejilla 2, the
        ' subsamples sit 0.005 apart, starting at the pixel's own coordinate and moving right and
        ' down.
        SaltoYF = SaltoY / Rejilla
        SaltoXProgresivo = SaltoXF
        ' The progressive steps are the step sizes passed to the iteration routine; they equal the
        ' subsample spacing unless the lighting mode scales them.
        SaltoYProgresivo = SaltoYF

        'Adapta las variables de coordenada de acuerdo al Hilos a calcular
        Dim CoordenadaX As Double = _Parametros.FXmin + NumeroHilo * (SaltoX)
        ' Each thread starts at its own column, NumeroHilo, so its first X coordinate is FXmin +
        ' NumeroHilo × SaltoX.
        Dim CoordenadaY As Double = _Parametros.FYmax

        ' Correccion is the number of subsamples per pixel and the divisor of the average; Rejilla
        ' 3 gives 9.
        Dim Correccion As Integer = (Rejilla ^ 2)

        ' --> Objeto para calcular los puntos iterados
        Dim _Dibujo As New AlgoritmoDibujo(_Parametros)

        ' --> Variables auxiliares para el algoritmo
        Dim FormulaRadioEscape As Boolean = False
        ' One AlgoritmoDibujo, built just above from _Parametros, serves every row of this call,
        ' including the rows that Parallel.For runs at the same time.
        Dim NombreVariableI As String = Nothing
        Dim NombreVariableP As String = Nothing
        Dim NombreVariableT As String = Nothing

        ' DameDatosAlgoritmo fills the escape-formula flag and the three variable names once, and
        ' every subsample then receives these same values.
        _Dibujo.ParametrosDibujo.DameDatosAlgoritmo(FormulaRadioEscape, NombreVariableI, NombreVariableP, NombreVariableT)

        ' --> En el caso de difereciación aumenta los saltos entre iteracione esto va bien, porque los
        ' bordes se resaltan y no se desdibujan.
        If _Dibujo.ParametrosDibujo.ModoIluminacion = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then
            ' Only the steps passed to the algorithm grow by ReguladorSalto; the subsample
            ' positions still use SaltoXF and SaltoYF.
            SaltoXProgresivo = SaltoXProgresivo * _Dibujo.ReguladorSalto
            SaltoYProgresivo = SaltoYProgresivo * _Dibujo.ReguladorSalto
        End If

        ' Columns are interleaved among threads: with 4 threads, thread 1 handles X = 1, 5, 9 and
        ' so on, which spreads expensive regions over all threads.
        For X = NumeroHilo To Imagen.Width - 1 Step NumeroHilos

            ' Within a column the rows run in parallel; each row derives its own Y coordinate as
            ' FYmax - SaltoY × Y, so no state is carried from one row to the next.
            Parallel.For(0, Imagen.Height, Sub(Y As Integer)

                             Dim SubX = CoordenadaX
                             Dim SubY = CoordenadaY - SaltoY * Y
                             ' The sample color and the accumulators are declared inside the
                             ' lambda, so each row has its own copies.
                             Dim ColorSubPixel As Color
                             Dim AcumulatorColorR = 0.0R
                             Dim AcumulatorColorG = 0.0R
                             Dim AcumulatorColorB = 0.0R

                             ' -->Mapea los píxeles
                             For yMap = 0 To Rejilla - 1
                                 For xMap = 0 To Rejilla - 1

                                     ' The inner loop walks down in Y and the outer loop moves
                                     ' right in X, whatever the loop variable names suggest; each
                                     ' subsample's color comes from DameColor.
                                     ColorSubPixel = DameColor(_Dibujo, SubX, SubY, SaltoXProgresivo, SaltoYProgresivo, FormulaRadioEscape, NombreVariableI, NombreVariableP, NombreVariableT)

                                     ' Each channel is converted to linear light, value / 255
                                     ' raised to 2.2, before it is summed.
                                     AcumulatorColorR += (ColorSubPixel.R / 255) ^ 2.2
                                     AcumulatorColorG += (ColorSubPixel.G / 255) ^ 2.2
                                     AcumulatorColorB += (ColorSubPixel.B / 255) ^ 2.2
                                     SubY -= SaltoYF

                                 Next

                                 SubX += SaltoXF
                                 ' SubY returns to the top of the pixel for the next subsample
                                 ' column.
                                 SubY = CoordenadaY - SaltoY * Y

                             Next

                             ' The linear mean is converted back with exponent 1/2.2: two white
                             ' and two black subsamples average 0.5, which gives 0.5^(1/2.2) ≈
                             ' 0.730 and a channel of 186, where a plain mean would give about
                             ' 128.
                             AcumulatorColorR = ((AcumulatorColorR / Correccion) ^ (1 / 2.2)) * 255
                             AcumulatorColorG = ((AcumulatorColorG / Correccion) ^ (1 / 2.2)) * 255
                             AcumulatorColorB = ((AcumulatorColorB / Correccion) ^ (1 / 2.2)) * 255

                             ' --> Coloca el Pixel
                             Imagen.SetPixel(X, Y, Color.FromArgb(CInt(AcumulatorColorR), CInt(AcumulatorColorG), CInt(AcumulatorColorB)))

                         End Sub)

            ' --> Genera un parada en el bucle
            If Me.InterrumpirCalculo Then Exit For

            ' The stop flag is read only after a whole column, so an interruption takes effect
            ' column by column; CoordenadaX then jumps NumeroHilos columns to match the loop's
            ' step.
            CoordenadaX = CoordenadaX + SaltoX * NumeroHilos
            CoordenadaY = _Parametros.FYmax

        Next

    End Sub

    ''' <summary>
    ''' Sequential variant of the column-interleaved supersampling, with the same grid and gamma
    ''' averaging. Here the rows run one after another, CoordenadaY is carried and lowered per row,
    ''' and subsamples go through DameColorVisorJuliter. CalculoMultiHilo_VisorJuliter dispatches to
    ''' the parallel variant.
    ''' </summary>
    Private Sub CalcularImagenRapida_VisorJuliter(ByVal Imagen As FastImage, ByVal NumeroHilo As Integer, ByVal NumeroHilos As Integer)

        ' --> Inicializa los saltos en el mapeo
        Dim SaltoX As Double = (_Parametros.FXmax - _Parametros.FXmin) / (Imagen.Width - 1)
        Dim SaltoY As Double = (_Parametros.FYmax - _Parametros.FYmin) / (Imagen.Height - 1)

        ' --> Saltos en X e Y para los subpíxeles a calcular
        Dim SaltoXF As Double = SaltoX / Rejilla
        Dim SaltoYF As Double = SaltoY / Rejilla
        Dim SaltoXProgresivo As Double = SaltoXF
        Dim SaltoYProgresivo As Double = SaltoYF

        'Adapta las variables de coordenada de acuerdo al Hilos a calcular
        Dim CoordenadaX As Double = _Parametros.FXmin + NumeroHilo * SaltoX
        Dim CoordenadaY As Double = _Parametros.FYmax

        ' --> Inicializa las coordenadas para el mapeo
        Dim SubX As Double = CoordenadaX
        Dim SubY As Double = CoordenadaY

        ' --> Colores de subpixel
        Dim ColorSubPixel As New Color
        ' These accumulators are shared by all pixels of the call and reset at the start of each
        ' pixel, which works because nothing in this variant runs concurrently.
        Dim AcumulatorColorR As Double = 0
        Dim AcumulatorColorG As Double = 0
        Dim AcumulatorColorB As Double = 0
        ' With Rejilla 2 this gives 4 subsamples per pixel.
        Dim Correccion As Integer = CInt(Rejilla ^ 2)

        ' --> Objeto para calcular los puntos iterados
        Dim _Dibujo As New AlgoritmoDibujo(_Parametros)

        ' --> Variables auxiliares para el algoritmo
        Dim FormulaRadioEscape As Boolean = False
        Dim NombreVariableT As String = Nothing
        Dim NombreVariableI As String = Nothing
        Dim NombreVariableP As String = Nothing

        _Dibujo.ParametrosDibujo.DameDatosAlgoritmo(FormulaRadioEscape, NombreVariableI, NombreVariableP, NombreVariableT)

        ' --> En el caso de diferenciación aumenta los saltos entre iteraciones
        If _Dibujo.ParametrosDibujo.ModoIluminacion = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then
            SaltoXProgresivo *= _Dibujo.ReguladorSalto
            SaltoYProgresivo *= _Dibujo.ReguladorSalto
        End If

        ' Same column interleaving as the parallel variant: thread NumeroHilo of NumeroHilos takes
        ' every NumeroHilos-th column.
        For X As Integer = NumeroHilo To Imagen.Width - 1 Step NumeroHilos

            For Y As Integer = 0 To Imagen.Height - 1

                ' SubX and SubY start at the pixel's top-left coordinate, and the accumulators are
                ' cleared for every pixel.
                SubX = CoordenadaX
                SubY = CoordenadaY
                AcumulatorColorR = 0
                AcumulatorColorG = 0
                AcumulatorColorB = 0

                ' -->Mapea los píxeles
                For yMap As Integer = 0 To Rejilla - 1
                    For xMap As Integer = 0 To Rejilla - 1

                        ' DameColorVisorJuliter picks the iteration routine that matches the
                        ' algorithm for each subsample.
                        ColorSubPixel = DameColorVisorJuliter(_Dibujo, SubX, SubY, SaltoXProgresivo, SaltoYProgresivo, FormulaRadioEscape, NombreVariableI, NombreVariableP, NombreVariableT)

                        AcumulatorColorR += (ColorSubPixel.R / 255) ^ 2.2
                        AcumulatorColorG += (ColorSubPixel.G / 255) ^ 2.2
                        AcumulatorColorB += (ColorSubPixel.B / 255) ^ 2.2
                        SubY -= SaltoYF

                    Next

                    SubX += SaltoXF
                    ' SubY returns to the pixel's top for the next subsample column.
                    SubY = CoordenadaY

                Next

                AcumulatorColorR = ((AcumulatorColorR / Correccion) ^ (1 / 2.2)) * 255
                AcumulatorColorG = ((AcumulatorColorG / Correccion) ^ (1 / 2.2)) * 255
                AcumulatorColorB = ((AcumulatorColorB / Correccion) ^ (1 / 2.2)) * 255

                ' --> Coloca el Pixel
                Imagen.SetPixel(X, Y, Color.FromArgb(CInt(AcumulatorColorR), CInt(AcumulatorColorG), CInt(AcumulatorColorB)))

                ' The row coordinate moves one SaltoY lower per pixel and is reset to FYmax after
                ' each column.
                CoordenadaY -= SaltoY

            Next

            ' --> Genera un parada en el bucle
            If Me.InterrumpirCalculo Then Exit For

            ' Advances to this thread's next column.
            CoordenadaX += SaltoX * NumeroHilos
            CoordenadaY = _Parametros.FYmax

        Next

    End Sub

    ''' <summary>
    ''' Runs the calculation on BGW_VisorJuliter while keeping the UI thread responsive, and returns
    ''' only after the worker has finished.
    ''' </summary>
    Private Sub IniciarCalculoAsincrono_VisorJuliter()

        ' --> Ruta para aplicar el multihilo
        If Not IsNothing(MBLienzo) Then

            ' --> Configura el trabajador en segundo plano
            Dim LienzoAnterior As Image = MBLienzo
            ' The flag is cleared before starting, and only BGW_RunWorkerCompleted_VisorJuliter
            ' sets it again; the worker receives a blank bitmap of MBLienzo's size to draw into.
            Me.FinBGW_VisorJuliter = False
            Me.BGW_VisorJuliter.RunWorkerAsync(New Bitmap(MBLienzo.Width, MBLienzo.Height))

            ' --> Congela el hiloprincipal a la espera de la ejecución del trabajador.
            Do Until Me.FinBGW_VisorJuliter
                ' Application.DoEvents lets the UI thread process messages while this loop waits,
                ' including the completion event and mouse-driven LIGERO calls. The method must
                ' not be entered again while the worker is busy, and the DibujandoJuliter checks
                ' keep the drawing paths from doing so.
                Application.DoEvents()
            Loop

            ' The worker replaces MBLienzo with its result; the old canvas is disposed only when
            ' it really was replaced.
            If Not IsNothing(LienzoAnterior) AndAlso LienzoAnterior IsNot MBLienzo Then LienzoAnterior.Dispose()

        End If

    End Sub

    ''' <summary>
    ''' FinBGW_VisorJuliter starts True so that no wait is pending. AddHandler adds handlers rather
    ''' than replacing them, so this must run only once per form.
    ''' </summary>
    Private Sub InicializaBGW_VisorJuliter()

        Me.FinBGW_VisorJuliter = True
        AddHandler Me.BGW_VisorJuliter.DoWork, AddressOf BGW_DoWork_VisorJuliter
        AddHandler Me.BGW_VisorJuliter.RunWorkerCompleted, AddressOf BGW_RunWorkerCompleted_VisorJuliter

    End Sub

    ''' <summary>
    ''' Runs on a worker thread and writes the finished bitmap straight into MBLienzo instead of
    ''' returning it through e.Result.
    ''' </summary>
    Private Sub BGW_DoWork_VisorJuliter(sender As Object, e As System.ComponentModel.DoWorkEventArgs)

        Dim worker As BackgroundWorker = TryCast(sender, BackgroundWorker)
        Me.MBLienzo = Me.CalculoMultiHilo_VisorJuliter(CType(e.Argument, Bitmap), worker, e)

    End Sub

    ''' <summary>
    ''' BackgroundWorker raises this after DoWork ends, including when DoWork threw, so the wait
    ''' loop in IniciarCalculoAsincrono_VisorJuliter ends in that case too.
    ''' </summary>
    Private Sub BGW_RunWorkerCompleted_VisorJuliter(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)

        Me.FinBGW_VisorJuliter = True

    End Sub

    ''' <summary>
    ''' Wraps the blank bitmap for pixel access, runs one action per thread, and returns the
    ''' gamma-adjusted result, or a blank bitmap when the calculation was interrupted.
    ''' </summary>
    Private Function CalculoMultiHilo_VisorJuliter(ByVal Imagen As Bitmap, ByVal Worker As BackgroundWorker, ByVal e As DoWorkEventArgs) As Bitmap

        Using bmp As FastImage = FastImage.Create(Imagen)

            '-->Comprobar si el trabajador se ha cancelado. Esto necesita hacerse sólo si existe
            '   por ejemplo un bucle o cuaquier instrucción periódica.
            If Worker.CancellationPending Then
                ' A pending cancellation only marks the event args; execution still continues to
                ' the return below.
                e.Cancel = True
            Else

                ' A missing FastImage yields a 1×1 placeholder bitmap.
                If IsNothing(bmp) Then
                    Return New Bitmap(1, 1)
                End If

                ' ---> Reinicializa la propiedad que controla la cancelacion de proceso
                Me.ControlProcesos_VisorJuliter = New CancellationTokenSource

                ' --> Paralelizando el calculo
                Dim options = New ParallelOptions()
                ' A new CancellationTokenSource per run lets InterrumpeSubprocesos_VisorJuliter
                ' cancel only the current run, and the number of concurrent actions is capped at
                ' the processor count.
                options.MaxDegreeOfParallelism = Environment.ProcessorCount
                options.CancellationToken = Me.ControlProcesos_VisorJuliter.Token

                Replace(Comun.Recursos.GetString("FRMRenderizador_Mensaje03_Deteniendo", Comun.CIRecursos), "#N#", Comun.NumeroHilos.ToString, 1, 1,
                                                                                                   Microsoft.VisualBasic.CompareMethod.Binary)

                ' The action array starts empty and grows by one slot per thread through ReDim
                ' Preserve.
                Dim methodsToMultiThread As Action() = {}

                For cont As Integer = 0 To Comun.NumeroHilos - 1

                    ' Copying the loop counter into CapturaIndice gives each lambda its own thread
                    ' index, while all the lambdas share bmp.
                    Dim CapturaIndice As Integer = cont
                    ReDim Preserve methodsToMultiThread(methodsToMultiThread.Length)
                    methodsToMultiThread(methodsToMultiThread.Length - 1) = Sub() CalcularImagenRapida_parallel_VisorJuliter(bmp, CapturaIndice, Comun.NumeroHilos)

                Next

                Try

                    ' Parallel.Invoke blocks until all actions end. A cancelled token surfaces as
                    ' OperationCanceledException, which is swallowed below; actions that are
                    ' already running stop only through InterrumpirCalculo.
                    Parallel.Invoke(options, methodsToMultiThread)

                Catch ex As OperationCanceledException

                    Err.Clear()

                End Try

            End If

            ' bmp.ToBitmap is called inside the Using, before the FastImage is disposed, and the
            ' gamma step uses CorreccionGamma from _Parametros.
            If Not Me.InterrumpirCalculo Then

                ' ---> Corrige el Gamma de la imagen
                Return Imagenes.AjustarGamma(bmp.ToBitmap(),
                                             Me._Parametros.CorreccionGamma)

            Else

                ' When the calculation was interrupted, the result is a blank bitmap of the form's
                ' client size, not of MBLienzo's size.
                Return New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height)

            End If

        End Using

    End Function

    ''' <summary>
    ''' Requests cancellation of the current token source; any error raised while doing so is
    ''' discarded.
    ''' </summary>
    Private Sub InterrumpeSubprocesos_VisorJuliter()

        Try

            ' --> Interrumpir los procesos de ejecución en curso
            If Not IsNothing(Me.ControlProcesos_VisorJuliter) AndAlso
                    Not IsNothing(Me.ControlProcesos_VisorJuliter.Token) Then
                Me.ControlProcesos_VisorJuliter.Cancel()
            End If

        Catch ex As Exception

            Err.Clear()

        End Try

    End Sub

    Private Function DameColorVisorJuliter(ByVal _Dibujo As AlgoritmoDibujo, ByVal SubX As Double, ByVal SubY As Double, ByVal SubSaltoXF As Double, ByVal SubSaltoYF As Double,
                                           ByVal FormulaRadioEscape As Boolean, ByVal NombreVariableI As String, ByVal NombreVariableP As String, ByVal NombreVariableT As String) As Color

        ' An algorithm outside the listed cases leaves the default Color, whose channels are all
        ' 0, so it counts as black in the average.
        Dim ColorPixel As Color

        Select Case _Dibujo.ParametrosDibujo.Algoritmo

            Case Enumeraciones.AlgoritmoFractal.MANDELBROT, Enumeraciones.AlgoritmoFractal.MANDELBROTI, Enumeraciones.AlgoritmoFractal.MANDELBROTM
                ColorPixel = _Dibujo.MANDELBROT(New Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case Enumeraciones.AlgoritmoFractal.PHOENIXM, Enumeraciones.AlgoritmoFractal.PHOENIXMI, Enumeraciones.AlgoritmoFractal.PHOENIXMM
                ColorPixel = _Dibujo.PHOENIXM(New Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case Enumeraciones.AlgoritmoFractal.BURNINGSHIPM, Enumeraciones.AlgoritmoFractal.BURNINGSHIPMI, Enumeraciones.AlgoritmoFractal.BURNINGSHIPMM
                ColorPixel = _Dibujo.BURNINGSHIPM(New Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case Enumeraciones.AlgoritmoFractal.SPIDERM, Enumeraciones.AlgoritmoFractal.SPIDERMI, Enumeraciones.AlgoritmoFractal.SPIDERMM
                ColorPixel = _Dibujo.SPIDERM(New Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case Enumeraciones.AlgoritmoFractal.MANOWARM, Enumeraciones.AlgoritmoFractal.MANOWARMI, Enumeraciones.AlgoritmoFractal.MANOWARMM
                ColorPixel = _Dibujo.MANOWARM(New Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case Enumeraciones.AlgoritmoFractal.LAMBDAM, Enumeraciones.AlgoritmoFractal.LAMBDAMI, Enumeraciones.AlgoritmoFractal.LAMBDAMM
                ColorPixel = _Dibujo.LAMBDAM(New Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case Enumeraciones.AlgoritmoFractal.MAGNET1M, Enumeraciones.AlgoritmoFractal.MAGNET1MI, Enumeraciones.AlgoritmoFractal.MAGNET1MM
                ColorPixel = _Dibujo.MAGNET1M(New Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case Enumeraciones.AlgoritmoFractal.MAGNET2M, Enumeraciones.AlgoritmoFractal.MAGNET2MI, Enumeraciones.AlgoritmoFractal.MAGNET2MM
                ColorPixel = _Dibujo.MAGNET2M(New Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case Enumeraciones.AlgoritmoFractal.NOVAMN, Enumeraciones.AlgoritmoFractal.NOVAMNI, Enumeraciones.AlgoritmoFractal.NOVAMNM
                ColorPixel = _Dibujo.NOVAMN(New Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case Enumeraciones.AlgoritmoFractal.NOVAMH, Enumeraciones.AlgoritmoFractal.NOVAMHI, Enumeraciones.AlgoritmoFractal.NOVAMHM
                ColorPixel = _Dibujo.NOVAMH(New Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case Enumeraciones.AlgoritmoFractal.NOVAMHO, Enumeraciones.AlgoritmoFractal.NOVAMHOI, Enumeraciones.AlgoritmoFractal.NOVAMHOM
                ColorPixel = _Dibujo.NOVAMHO(New Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case Enumeraciones.AlgoritmoFractal.NOVAMSC, Enumeraciones.AlgoritmoFractal.NOVAMSCI, Enumeraciones.AlgoritmoFractal.NOVAMSCM
                ColorPixel = _Dibujo.NOVAMSC(New Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case Enumeraciones.AlgoritmoFractal.NOVAMW, Enumeraciones.AlgoritmoFractal.NOVAMWI, Enumeraciones.AlgoritmoFractal.NOVAMWM
                ColorPixel = _Dibujo.NOVAMW(New Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case Enumeraciones.AlgoritmoFractal.NOVAMC, Enumeraciones.AlgoritmoFractal.NOVAMCI, Enumeraciones.AlgoritmoFractal.NOVAMCM
                ColorPixel = _Dibujo.NOVAMC(New Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case Enumeraciones.AlgoritmoFractal.FORMULAM, Enumeraciones.AlgoritmoFractal.FORMULAMI, Enumeraciones.AlgoritmoFractal.FORMULAMM
                ' Formula algorithms also pass the variable names: FormulaRadioEscape selects
                ' FORMULAM_E, which takes two names, instead of FORMULAM_T, which also takes
                ' NombreVariableT.
                If FormulaRadioEscape Then
                    ColorPixel = _Dibujo.FORMULAM_E(New Complex(SubX, SubY), SubSaltoXF, SubSaltoYF, NombreVariableI, NombreVariableP)
                Else
                    ColorPixel = _Dibujo.FORMULAM_T(New Complex(SubX, SubY), SubSaltoXF, SubSaltoYF, NombreVariableI, NombreVariableP, NombreVariableT)
                End If

        End Select

        Return ColorPixel

    End Function

#End Region

#Region "EVENTOS_CONTROLES_VISOR_JULITER"

    ''' --------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Event Handler ValueChanged del Control HSBIteracionesJuliter
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' --------------------------------------------------------------------------------------------
    Private Sub HSBIteracionJuliter_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles HSBIteracionJuliter.ValueChanged

        ' ----> Insere las iteraciones para su dibujo
        If Not IsNothing(_Parametros) Then
            ' The scrollbar is the source of IteracionJ; the guard covers changes made before
            ' ACTUALIZADO has created _Parametros, such as those made at startup.
            _Parametros.IteracionJ = Me.HSBIteracionJuliter.Value
        End If

        ' TTDivisor shows the new value just to the right of the bar for three seconds, and only
        ' while the bar is enabled, so changes made while it is disabled stay silent.
        If HSBIteracionJuliter.Enabled Then
            TTDivisor.Show(Me.HSBIteracionJuliter.Value.ToString, Me.HSBIteracionJuliter,
                            New Point(Me.HSBIteracionJuliter.Width + 1, -2), 3000)
        End If

    End Sub

    ''' --------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Event Handler KeyDown del control HSBIteracionesJuliter
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' --------------------------------------------------------------------------------------------
    Private Sub HSBIteracionJuliter_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles HSBIteracionJuliter.KeyDown

        ' A key press hides the value tooltip; if the key changes the value, ValueChanged shows it
        ' again.
        TTDivisor.Hide(HSBIteracionJuliter)

    End Sub

    ''' --------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Event Handler MouseEnter del Control HSBIteracionesJuliter
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' --------------------------------------------------------------------------------------------
    Private Sub HSBIteracionJuliter_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles HSBIteracionJuliter.MouseEnter

        ' TTDivisor is disposed and replaced on every entry, so only the new instance's delays
        ' apply; ShowAlways and UseFading from startup are not set on the new instance.
        TTDivisor.RemoveAll()
        TTDivisor.Dispose()
        TTDivisor = New System.Windows.Forms.ToolTip() With {
               .InitialDelay = 1000, .AutoPopDelay = 10000, .ReshowDelay = 0
              }

        ' The hover text is the value at entry time; later changes are shown through ValueChanged.
        TTDivisor.SetToolTip(Me.HSBIteracionJuliter, Me.HSBIteracionJuliter.Value.ToString)

    End Sub

    ''' --------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Event Handler MouseLeave del Control HSBIteracionesJuliter
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' --------------------------------------------------------------------------------------------
    Private Sub HSBIteracionJuliter_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles HSBIteracionJuliter.MouseLeave
        ' The tooltip is hidden only when the cursor, converted to the bar's client coordinates,
        ' really lies outside the bar.
        If (Not Me.HSBIteracionJuliter.ClientRectangle.Contains(Me.HSBIteracionJuliter.PointToClient(System.Windows.Forms.Cursor.Position))) Then
            TTDivisor.Hide(Me.HSBIteracionJuliter)
        End If
    End Sub

#End Region

End Class
