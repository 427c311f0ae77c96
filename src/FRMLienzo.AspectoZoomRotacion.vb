' Shifts and redraws the canvas form's fractal view: it moves the rendered bitmaps after a pan and
' lists the strips left uncovered, fits the fractal window to the canvas aspect ratio, tests
' whether a zoom has reached Double precision, rotates the view about a point, picks the per-pixel
' coloring routine, and runs the background calculation while reporting progress. The methods
' share the window bounds and accumulated angle in _Parametros and the bitmaps MBLienzo and
' MBCalculo. The bounds are kept in a frame turned by _Parametros.Rotacion; DameCentroSinRotar and
' AplicarRotacion convert between that frame and the plane in which rotations happen.
' IniciarCalculoAsincrono gives BGW a copy of MBCalculo and does not return until FinBGW is set.
Imports System.ComponentModel
Imports FFExplorer.Comun
Imports FFExplorer.ComplexPlugin
Imports FFExplorer.Enumeraciones

Partial Friend Class FRMLienzo
    Inherits Form

#Region "Variables"

    ' Cronómetro y temporizadores del formulario.
    ' Imágenes y elementos gráficos del formulario.
    ' Variables para el dibujado asincrónico de un Lienzo (Worker en segundo plano).

#End Region

#Region "Subrutinas"

    ''' <summary>
    ''' Moves the visible image by the drag offset (destination minus origin) in both MBLienzo and
    ''' MBCalculo and fills the pixels it uncovers with black. It then stores the uncovered
    ''' rectangles in AreasVacias: two entries, the second empty for a move along one axis, or no
    ''' entries when Interrupcion is set or the offset does not fit the canvas.
    ''' </summary>
    Private Sub CalculaAreasVacias(OrigenDesplazamiento As Point, DestinoDesplazamiento As Point)

        'Desplazamos la imagen a su nuevas coordenadas y usamos rellenado negro para actualizar el resto de áreas en negro.
        If IsNothing(MBOperaciones) Then
            ' MBOperaciones is a scratch bitmap created once with MBLienzo's size and reused on
            ' later shifts; MBLienzo receives a clone of it below, so the next shift can overwrite
            ' the scratch without touching the canvas.
            MBOperaciones = New Bitmap(MBLienzo)
        End If

        If IsNothing(GRMBOperaciones) Then
            GRMBOperaciones = Graphics.FromImage(MBOperaciones)
        End If

        ' Clearing to black first is what makes the uncovered strips black; the old canvas is then
        ' drawn at the offset, e.g. origin (100,100) to destination (130,80) draws it 30 pixels
        ' right and 20 up.
        GRMBOperaciones.Clear(Color.Black)
        GRMBOperaciones.DrawImage(MBLienzo, DestinoDesplazamiento.X - OrigenDesplazamiento.X, DestinoDesplazamiento.Y - OrigenDesplazamiento.Y)
        MBLienzo = CType(MBOperaciones.Clone(), Bitmap)
        ' Only the old Graphics is released: other panels (File, Export parameters) can still show
        ' the old MBLienzo until they refresh.
        GRMBLienzo?.Dispose()
        ' GRMBLienzo is rebuilt because the previous Graphics drew on the bitmap that was just
        ' replaced and would not reach the new MBLienzo.
        GRMBLienzo = Graphics.FromImage(MBLienzo)

        ' MBCalculo is shifted in place, so a clone is taken first; clearing MBCalculo before
        ' drawing from itself would erase the source pixels. The clone and the temporary Graphics
        ' are both disposed at End Using.
        Using Copia As Bitmap = CType(MBCalculo.Clone(), Bitmap)
            Using GRProvisional = Graphics.FromImage(MBCalculo)
                GRProvisional.Clear(Color.Black)
                GRProvisional.DrawImage(Copia, DestinoDesplazamiento.X - OrigenDesplazamiento.X,
                                        DestinoDesplazamiento.Y - OrigenDesplazamiento.Y)
            End Using
        End Using

        ' Uncovered areas are computed only while Interrupcion equals its default (Nothing) value;
        ' any other value leaves AreasVacias empty.
        If Interrupcion = Nothing Then

            ' ReDim without Preserve creates two default, zero-sized Rectangles. When origin
            ' equals destination no branch matches, both entries stay zero-sized, and they pass
            ' the size check below.
            ReDim AreasVacias(1)

            ' Move to the right only: the uncovered strip is a left column as wide as the offset
            ' and as tall as the canvas.
            If DestinoDesplazamiento.X > OrigenDesplazamiento.X And DestinoDesplazamiento.Y = OrigenDesplazamiento.Y Then

                AreasVacias(0) = New Rectangle(0, 0, DestinoDesplazamiento.X - OrigenDesplazamiento.X, MBLienzo.Height)
                AreasVacias(1) = Nothing

            ElseIf DestinoDesplazamiento.X < OrigenDesplazamiento.X And DestinoDesplazamiento.Y = OrigenDesplazamiento.Y Then

                ' Move to the left only: the strip lies on the right edge; on an 800-wide canvas a
                ' 30-pixel move gives a strip starting at x = 770 and 30 wide.
                AreasVacias(0) = New Rectangle(MBLienzo.Width - (OrigenDesplazamiento.X - DestinoDesplazamiento.X), 0,
                                               OrigenDesplazamiento.X - DestinoDesplazamiento.X, MBLienzo.Height)
                AreasVacias(1) = Nothing

            ElseIf DestinoDesplazamiento.X = OrigenDesplazamiento.X And DestinoDesplazamiento.Y > OrigenDesplazamiento.Y Then

                ' Move down only: a full-width strip at the top, as tall as the offset.
                AreasVacias(0) = New Rectangle(0, 0, MBLienzo.Width, DestinoDesplazamiento.Y - OrigenDesplazamiento.Y)
                AreasVacias(1) = Nothing

            ElseIf DestinoDesplazamiento.X = OrigenDesplazamiento.X And DestinoDesplazamiento.Y < OrigenDesplazamiento.Y Then

                ' Move up only: a full-width strip at the bottom, starting at Height minus the
                ' offset.
                AreasVacias(0) = New Rectangle(0, MBLienzo.Height - (OrigenDesplazamiento.Y - DestinoDesplazamiento.Y), MBLienzo.Width, OrigenDesplazamiento.Y - DestinoDesplazamiento.Y)
                AreasVacias(1) = Nothing

            ElseIf DestinoDesplazamiento.X > OrigenDesplazamiento.X And DestinoDesplazamiento.Y > OrigenDesplazamiento.Y Then

                ' Each diagonal case yields one full-height vertical strip and one horizontal
                ' strip that leaves out the vertical strip's columns, so the two rectangles never
                ' overlap.
                AreasVacias(0) = New Rectangle(0, 0, DestinoDesplazamiento.X - OrigenDesplazamiento.X, MBLienzo.Height)
                AreasVacias(1) = New Rectangle(DestinoDesplazamiento.X - OrigenDesplazamiento.X, 0, MBLienzo.Width - (DestinoDesplazamiento.X - OrigenDesplazamiento.X), DestinoDesplazamiento.Y - OrigenDesplazamiento.Y)

            ElseIf DestinoDesplazamiento.X > OrigenDesplazamiento.X And DestinoDesplazamiento.Y < OrigenDesplazamiento.Y Then

                ' Example on 800x600: origin (100,100) to (130,80) gives dx = 30 and dy = -20, so
                ' the left strip is (0,0,30,600) and the bottom strip is (30,580,770,20).
                AreasVacias(0) = New Rectangle(0, 0, DestinoDesplazamiento.X - OrigenDesplazamiento.X, MBLienzo.Height)
                AreasVacias(1) = New Rectangle(DestinoDesplazamiento.X - OrigenDesplazamiento.X, MBLienzo.Height - (OrigenDesplazamiento.Y - DestinoDesplazamiento.Y), MBLienzo.Width - (DestinoDesplazamiento.X - OrigenDesplazamiento.X), OrigenDesplazamiento.Y - DestinoDesplazamiento.Y)

            ElseIf DestinoDesplazamiento.X < OrigenDesplazamiento.X And DestinoDesplazamiento.Y < OrigenDesplazamiento.Y Then

                ' In the two leftward diagonal cases the horizontal strip comes first and spans x
                ' from 0 to Width minus the offset, and the vertical strip is on the right edge.
                AreasVacias(0) = New Rectangle(0, MBLienzo.Height - (OrigenDesplazamiento.Y - DestinoDesplazamiento.Y), MBLienzo.Width - (OrigenDesplazamiento.X - DestinoDesplazamiento.X), OrigenDesplazamiento.Y - DestinoDesplazamiento.Y)
                AreasVacias(1) = New Rectangle(MBLienzo.Width - (OrigenDesplazamiento.X - DestinoDesplazamiento.X), 0, OrigenDesplazamiento.X - DestinoDesplazamiento.X, MBLienzo.Height)

            ElseIf DestinoDesplazamiento.X < OrigenDesplazamiento.X And DestinoDesplazamiento.Y > OrigenDesplazamiento.Y Then

                AreasVacias(0) = New Rectangle(0, 0, MBLienzo.Width - (OrigenDesplazamiento.X - DestinoDesplazamiento.X), DestinoDesplazamiento.Y - OrigenDesplazamiento.Y)
                AreasVacias(1) = New Rectangle(MBLienzo.Width - (OrigenDesplazamiento.X - DestinoDesplazamiento.X), 0, OrigenDesplazamiento.X - DestinoDesplazamiento.X, MBLienzo.Height)

            End If

            ' A negative or oversized width or height means the offset exceeded the canvas: dx =
            ' 900 on an 800-wide canvas gives a 900-wide strip, or a negative width in a diagonal
            ' case. AreasVacias is then emptied and the method returns early.
            For Each ARC In AreasVacias
                If ARC.Width < 0 OrElse ARC.Width > MBLienzo.Width OrElse ARC.Height < 0 OrElse ARC.Height > MBLienzo.Height Then
                    ReDim AreasVacias(-1)
                    Exit Sub
                End If
            Next

        Else
            ReDim AreasVacias(-1)
        End If

    End Sub

    ''' <summary>
    ''' Widens one axis of the fractal window in _Parametros around its current center, so that the
    ''' Y span divided by the X span equals MBLienzo's height divided by its width; the other axis
    ''' is never narrowed. Example: X from -2 to 1 and Y from -1 to 1 on an 800x600 canvas give
    ''' ratios 0.667 and 0.75, so the Y range becomes -1.125 to 1.125.
    ''' </summary>
    Private Sub AjustaRelacionDeAspecto()

        Dim RatioSeleccion, RatioCalculo As Double
        Dim NuevaAltura, NuevaAnchura, CentroZoomSeleccionado As Double

        RatioSeleccion = (_Parametros.FYmax - _Parametros.FYmin) / (_Parametros.FXmax - _Parametros.FXmin)
        RatioCalculo = MBLienzo.Height / MBLienzo.Width

        ' A zero X span with a positive Y span makes RatioSeleccion infinite, which takes this
        ' branch and gives X a width derived from the Y span. If both spans are zero the ratio is
        ' NaN, both comparisons are false and nothing changes; equal ratios also leave the bounds
        ' untouched.
        If RatioSeleccion > RatioCalculo Then
            NuevaAnchura = (_Parametros.FYmax - _Parametros.FYmin) / RatioCalculo
            CentroZoomSeleccionado = (_Parametros.FXmin + _Parametros.FXmax) / 2
            _Parametros.FXmin = CentroZoomSeleccionado - (NuevaAnchura / 2)
            _Parametros.FXmax = CentroZoomSeleccionado + (NuevaAnchura / 2)
        ElseIf RatioSeleccion < RatioCalculo Then
            NuevaAltura = (_Parametros.FXmax - _Parametros.FXmin) * RatioCalculo
            CentroZoomSeleccionado = (_Parametros.FYmin + _Parametros.FYmax) / 2
            _Parametros.FYmin = CentroZoomSeleccionado - (NuevaAltura / 2)
            _Parametros.FYmax = CentroZoomSeleccionado + (NuevaAltura / 2)
        End If

    End Sub

#End Region

#Region "Funciones"

    ''' <summary>
    ''' Takes the midpoints of the stored X and Y ranges and passes them through Rotar with the
    ''' accumulated Rotacion. AplicarRotacion reverses this with the negative angle, so the pair
    ''' converts between the stored frame and the plane in which rotations are applied.
    ''' </summary>
    Friend Function DameCentroSinRotar() As Numerics.Complex
        Return Rotar((_Parametros.FXmin + ((_Parametros.FXmax - _Parametros.FXmin) / 2)), (_Parametros.FYmax - ((_Parametros.FYmax - _Parametros.FYmin) / 2)), _Parametros.Rotacion)
    End Function

    ''' <summary>
    ''' Returns True when the window is too small for Double precision, that is, when adding one
    ''' pixel's step (span divided by pixels minus one) to the minimum leaves the minimum unchanged.
    ''' Example: FYmin = 1 with a Y span of 1E-14 over 600 rows gives a step near 1.7E-17, below the
    ''' spacing of Doubles near 1, so the sum equals FYmin. A zero span or a missing MBLienzo also
    ''' returns True.
    ''' </summary>
    Friend Function CompruebaLimiteZoom(ValorFYmin As Double, ValorFYmax As Double, ValorFXmin As Double, ValorFXmax As Double) As Boolean

        If (IsNothing(MBLienzo)) OrElse ValorFYmin = (ValorFYmin + ((ValorFYmax - ValorFYmin) / (MBLienzo.Height - 1))) OrElse ValorFXmin = (ValorFXmin + ((ValorFXmax - ValorFXmin) / (MBLienzo.Width - 1))) Then
            Return True
        End If
        Return False

    End Function

    ''' <summary>
    ''' Runs the same precision test as CompruebaLimiteZoom, but against PBLienzo's current size,
    ''' after first widening the given window to PBLienzo's aspect ratio in the same way as
    ''' AjustaRelacionDeAspecto. The parameters are ByVal, so the adjusted bounds stay local and
    ''' neither the caller's values nor _Parametros change.
    ''' </summary>
    Friend Function CompruebaLimiteRedimensionado(ValorFYmin As Double, ValorFYmax As Double, ValorFXmin As Double, ValorFXmax As Double) As Boolean

        Dim RatioSeleccion, RatioCalculo As Double
        Dim NuevaAltura, NuevaAnchura, CentroZoomSeleccionado As Double

        RatioSeleccion = 0
        RatioCalculo = 0
        NuevaAltura = 0
        NuevaAnchura = 0

        RatioSeleccion = (ValorFYmax - ValorFYmin) / (ValorFXmax - ValorFXmin)
        RatioCalculo = PBLienzo.Height / PBLienzo.Width

        If RatioSeleccion > RatioCalculo Then
            NuevaAnchura = (ValorFYmax - ValorFYmin) / RatioCalculo
            CentroZoomSeleccionado = (ValorFXmin + ValorFXmax) / 2
            ValorFXmin = CentroZoomSeleccionado - (NuevaAnchura / 2)
            ValorFXmax = CentroZoomSeleccionado + (NuevaAnchura / 2)

        ElseIf RatioSeleccion < RatioCalculo Then
            NuevaAltura = (ValorFXmax - ValorFXmin) * RatioCalculo
            CentroZoomSeleccionado = (ValorFYmin + ValorFYmax) / 2
            ValorFYmin = CentroZoomSeleccionado - (NuevaAltura / 2)
            ValorFYmax = CentroZoomSeleccionado + (NuevaAltura / 2)

        End If

        ' A PBLienzo height or width of 1 makes the divisor zero, so the step becomes infinite (or
        ' NaN for a zero span) and that axis never reports the limit.
        If (ValorFYmin = (ValorFYmin + ((ValorFYmax - ValorFYmin) / (PBLienzo.Height - 1))) Or ValorFXmin = ValorFXmin + ((ValorFXmax - ValorFXmin) / (PBLienzo.Width - 1))) Then
            Return True
        Else
            Return False
        End If

    End Function

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Rotates the view by Rotacion.Radianes about Rotacion.Centro and keeps the window size. The
    ''' window center is taken into plane coordinates, rotated about the given point, mapped back
    ''' into the frame of the new total angle, and the bounds are rebuilt around it.
    ''' </summary>
    Friend Sub AplicarRotacion(Rotacion As RotacionEscenica)

        Dim VectorCentro As Numerics.Complex
        Dim AnchuraForma, AlturaForma As Double

        VectorCentro = DameCentroSinRotar()
        VectorCentro = Rotar(VectorCentro, Rotacion.Radianes, Rotacion.Centro)

        ' The angle is added before the inverse rotation so the center is expressed in the new
        ' frame; swapping these two steps would place the window using the old angle.
        _Parametros.Rotacion += Rotacion.Radianes
        VectorCentro = Rotar(VectorCentro, -_Parametros.Rotacion)
        ' The half-spans are read before the bounds are overwritten, so the width and height stay
        ' exactly as they were.
        AnchuraForma = (_Parametros.FXmax - _Parametros.FXmin) / 2
        AlturaForma = (_Parametros.FYmax - _Parametros.FYmin) / 2
        _Parametros.FXmin = VectorCentro.Real - AnchuraForma
        _Parametros.FXmax = VectorCentro.Real + AnchuraForma
        _Parametros.FYmin = VectorCentro.Imaginary - AlturaForma
        _Parametros.FYmax = VectorCentro.Imaginary + AlturaForma

    End Sub

    'Indica si se usa en el lienzo la misma configuración actual que en la última ejecución.
    Friend Function CalculoPendiente() As Boolean

        ' The check is a plain string comparison of serialized JSON: any textual difference from
        ' UltimosParametrosAplicadosJSON counts as pending, and equal strings mean there is
        ' nothing new to calculate.
        Return UltimosParametrosAplicadosJSON <> FRMExportarParametros.DameParametrosJSON(TipoParametros.CONFIGURADOS, Me, False, "", "", "")

    End Function

    'Procedimiento de cálculo del algoritmo en concreto.
    Private Function DameColor(_Dibujo As AlgoritmoDibujo, SubX As Double, SubY As Double, SubSaltoXF As Double, SubSaltoYF As Double, FormulaRadioEscape As Boolean, NombreVariableI As String, NombreVariableP As String, NombreVariableT As String) As Color

        Select Case _Parametros.Algoritmo

            Case AlgoritmoFractal.MANDELBROT, AlgoritmoFractal.MANDELBROTI, AlgoritmoFractal.MANDELBROTM
                Return _Dibujo.MANDELBROT(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.JULIA, AlgoritmoFractal.JULIAI, AlgoritmoFractal.JULIAM
                Return _Dibujo.JULIA(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.PHOENIXM, AlgoritmoFractal.PHOENIXMI, AlgoritmoFractal.PHOENIXMM
                Return _Dibujo.PHOENIXM(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.PHOENIXJ, AlgoritmoFractal.PHOENIXJI, AlgoritmoFractal.PHOENIXJM
                Return _Dibujo.PHOENIXJ(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.BURNINGSHIPM, AlgoritmoFractal.BURNINGSHIPMI, AlgoritmoFractal.BURNINGSHIPMM
                Return _Dibujo.BURNINGSHIPM(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.BURNINGSHIPJ, AlgoritmoFractal.BURNINGSHIPJI, AlgoritmoFractal.BURNINGSHIPJM
                Return _Dibujo.BURNINGSHIPJ(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.SPIDERM, AlgoritmoFractal.SPIDERMI, AlgoritmoFractal.SPIDERMM
                Return _Dibujo.SPIDERM(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.SPIDERJ, AlgoritmoFractal.SPIDERJI, AlgoritmoFractal.SPIDERJM
                Return _Dibujo.SPIDERJ(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.MANOWARM, AlgoritmoFractal.MANOWARMI, AlgoritmoFractal.MANOWARMM
                Return _Dibujo.MANOWARM(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.MANOWARJ, AlgoritmoFractal.MANOWARJI, AlgoritmoFractal.MANOWARJM
                Return _Dibujo.MANOWARJ(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.LAMBDAM, AlgoritmoFractal.LAMBDAMI, AlgoritmoFractal.LAMBDAMM
                Return _Dibujo.LAMBDAM(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.LAMBDAJ, AlgoritmoFractal.LAMBDAJI, AlgoritmoFractal.LAMBDAJM
                Return _Dibujo.LAMBDAJ(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.MAGNET1M, AlgoritmoFractal.MAGNET1MI, AlgoritmoFractal.MAGNET1MM
                Return _Dibujo.MAGNET1M(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.MAGNET1J, AlgoritmoFractal.MAGNET1JI, AlgoritmoFractal.MAGNET1JM
                Return _Dibujo.MAGNET1J(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.MAGNET2M, AlgoritmoFractal.MAGNET2MI, AlgoritmoFractal.MAGNET2MM
                Return _Dibujo.MAGNET2M(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.MAGNET2J, AlgoritmoFractal.MAGNET2JI, AlgoritmoFractal.MAGNET2JM
                Return _Dibujo.MAGNET2J(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.NEWTON, AlgoritmoFractal.NEWTONI, AlgoritmoFractal.NEWTONM
                Return _Dibujo.NEWTON(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.HALLEY, AlgoritmoFractal.HALLEYI, AlgoritmoFractal.HALLEYM
                Return _Dibujo.HALLEY(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.SECANTE, AlgoritmoFractal.SECANTEI, AlgoritmoFractal.SECANTEM
                Return _Dibujo.SECANTE(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.HOUSEHOLDER, AlgoritmoFractal.HOUSEHOLDERI, AlgoritmoFractal.HOUSEHOLDERM
                Return _Dibujo.HOUSEHOLDER(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.SCHRODER, AlgoritmoFractal.SCHRODERI, AlgoritmoFractal.SCHRODERM
                Return _Dibujo.SCHRODER(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.STEFFENSEN, AlgoritmoFractal.STEFFENSENI, AlgoritmoFractal.STEFFENSENM
                Return _Dibujo.STEFFENSEN(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.LAGUERRE, AlgoritmoFractal.LAGUERREI, AlgoritmoFractal.LAGUERREM
                Return _Dibujo.LAGUERRE(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.MULLER, AlgoritmoFractal.MULLERI, AlgoritmoFractal.MULLERM
                Return _Dibujo.MULLER(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.PARHALLEY, AlgoritmoFractal.PARHALLEYI, AlgoritmoFractal.PARHALLEYM
                Return _Dibujo.PARHALLEY(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.WHITTAKER, AlgoritmoFractal.WHITTAKERI, AlgoritmoFractal.WHITTAKERM
                Return _Dibujo.WHITTAKER(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.CHEBYSHEV, AlgoritmoFractal.CHEBYSHEVI, AlgoritmoFractal.CHEBYSHEVM
                Return _Dibujo.CHEBYSHEV(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.NOVAMN, AlgoritmoFractal.NOVAMNI, AlgoritmoFractal.NOVAMNM
                Return _Dibujo.NOVAMN(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.NOVAJN, AlgoritmoFractal.NOVAJNI, AlgoritmoFractal.NOVAJNM
                Return _Dibujo.NOVAJN(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.NOVAMH, AlgoritmoFractal.NOVAMHI, AlgoritmoFractal.NOVAMHM
                Return _Dibujo.NOVAMH(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.NOVAJH, AlgoritmoFractal.NOVAJHI, AlgoritmoFractal.NOVAJHM
                Return _Dibujo.NOVAJH(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.NOVAMHO, AlgoritmoFractal.NOVAMHOI, AlgoritmoFractal.NOVAMHOM
                Return _Dibujo.NOVAMHO(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.NOVAJHO, AlgoritmoFractal.NOVAJHOI, AlgoritmoFractal.NOVAJHOM
                Return _Dibujo.NOVAJHO(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.NOVAMSC, AlgoritmoFractal.NOVAMSCI, AlgoritmoFractal.NOVAMSCM
                Return _Dibujo.NOVAMSC(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.NOVAJSC, AlgoritmoFractal.NOVAJSCI, AlgoritmoFractal.NOVAJSCM
                Return _Dibujo.NOVAJSC(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.NOVAMW, AlgoritmoFractal.NOVAMWI, AlgoritmoFractal.NOVAMWM
                Return _Dibujo.NOVAMW(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.NOVAJW, AlgoritmoFractal.NOVAJWI, AlgoritmoFractal.NOVAJWM
                Return _Dibujo.NOVAJW(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.NOVAMC, AlgoritmoFractal.NOVAMCI, AlgoritmoFractal.NOVAMCM
                Return _Dibujo.NOVAMC(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.NOVAJC, AlgoritmoFractal.NOVAJCI, AlgoritmoFractal.NOVAJCM
                Return _Dibujo.NOVAJC(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.FATOU, AlgoritmoFractal.FATOUI, AlgoritmoFractal.FATOUM
                Return _Dibujo.FATOU(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.COLLATZ, AlgoritmoFractal.COLLATZI, AlgoritmoFractal.COLLATZM
                Return _Dibujo.COLLATZ(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.BIFLYAPUNOVL, AlgoritmoFractal.BIFLYAPUNOVM
                ' The Lyapunov and Mandelbox cases also pass _Parametros.Algoritmo, because one
                ' routine serves several enum members and receives the selected one.
                Return _Dibujo.BIFLYAPUNOV(New Numerics.Complex(SubX, SubY), _Parametros.Algoritmo, SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.MANDELBOX2DORIGINAL, AlgoritmoFractal.MANDELBOX2DORIGINALXRAY
                Return _Dibujo.MANDELBOX2DOriginal(New Numerics.Complex(SubX, SubY), _Parametros.Algoritmo, SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.MANDELBOX2DROUNDED, AlgoritmoFractal.MANDELBOX2DSQUARED, AlgoritmoFractal.MANDELBOX2DROUNDEDXRAY, AlgoritmoFractal.MANDELBOX2DSQUAREDXRAY
                Return _Dibujo.MANDELBOX2D(New Numerics.Complex(SubX, SubY), _Parametros.Algoritmo, SubSaltoXF, SubSaltoYF)

            Case AlgoritmoFractal.FORMULAM, AlgoritmoFractal.FORMULAMI, AlgoritmoFractal.FORMULAMM
                If FormulaRadioEscape Then
                    Return _Dibujo.FORMULAM_E(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF, NombreVariableI, NombreVariableP)
                Else
                    Return _Dibujo.FORMULAM_T(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF, NombreVariableI, NombreVariableP, NombreVariableT)
                End If

            Case AlgoritmoFractal.FORMULAJ, AlgoritmoFractal.FORMULAJI, AlgoritmoFractal.FORMULAJM
                If FormulaRadioEscape Then
                    Return _Dibujo.FORMULAJ_E(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF, NombreVariableI, NombreVariableP)
                Else
                    Return _Dibujo.FORMULAJ_T(New Numerics.Complex(SubX, SubY), SubSaltoXF, SubSaltoYF, NombreVariableI, NombreVariableP, NombreVariableT)
                End If

        End Select

        ' An algorithm with no case here returns Nothing, which for the Color structure is its
        ' default value, Color.Empty, with all ARGB components zero.
        Return Nothing

    End Function

#Region "Cálculo en 2º plano"

    ''' <summary>
    ''' Starts the background drawing and then stays inside this method, refreshing the title with
    ''' progress and elapsed time and pumping messages with Application.DoEvents until FinBGW
    ''' becomes True. The caller regains control only after that signal, and the form is listed in
    ''' ProcesosActivos for the whole wait.
    ''' </summary>
    Private Sub IniciarCalculoAsincrono()

        ' FinBGW must be reset before the worker starts; otherwise a True left by the previous run
        ' would end the wait loop at once.
        FinBGW = False
        Cronometro.Start()

        ' Just below, the worker receives a new Bitmap built from MBCalculo, so it draws on its
        ' own copy rather than on the bitmap the form keeps.
        Comun.MainFormInstance.ProcesosActivos.AñadirProceso(IdentificadorFRM)
        'Comienza a dibujar el fractal en una imagen a través del worker background.
        BGW.RunWorkerAsync(New Bitmap(MBCalculo))

        ActualizaTituloDescriptivo(Comun.Recursos.GetString("General_Calculando", Comun.CIRecursos))

        If Not Consultas.EsAlgoritmoNubeAleatoria(_Parametros.Algoritmo) Then
            ' Progress is ProgresoImagenRapida divided by Limite. Limite is the canvas width,
            ' tripled for the four listed algorithms, or doubled instead when
            ' Consultas.EsFamiliaBifurcacion holds and last-iteration coloring is PERSONALIZADA.
            ' Example: an 800-pixel width doubled to 1600 with ProgresoImagenRapida at 400 shows
            ' 25%.
            Dim Limite As Integer = MBLienzo.Width
            If _Parametros.Algoritmo = AlgoritmoFractal.BUDDHABROT_HOMOGENEO OrElse _Parametros.Algoritmo = AlgoritmoFractal.ANTIBUDDHABROT_HOMOGENEO OrElse _Parametros.Algoritmo = AlgoritmoFractal.BIFMANDELBROT OrElse _Parametros.Algoritmo = AlgoritmoFractal.BIFLOGISTICA Then
                Dim EsBIF2 As Boolean = Consultas.EsFamiliaBifurcacion(_Parametros.Algoritmo) AndAlso _Parametros.ColoracionUltimaIteracion = ModoColoracionUltimaIteracion.PERSONALIZADA
                Limite = Limite * If(EsBIF2, 2, 3)
            End If
            'Cuenta el progreso en porcentaje.
            Do While FinBGW = False
                ' The elapsed time shown is InicializadorCronometro plus Cronometro's
                ' milliseconds, so any starting offset held in InicializadorCronometro is
                ' included.
                ActualizaTituloDescriptivo(Comun.FormateaNumero(100 * ProgresoImagenRapida / Limite, 2, False) & "% " & Comun.DameCadenaTiempo(InicializadorCronometro + Cronometro.ElapsedMilliseconds, Nothing))
                Application.DoEvents()
            Loop
            ' One last update after the loop shows the final value, and it is skipped when
            ' MBLienzo is Nothing.
            If Not IsNothing(MBLienzo) Then
                ActualizaTituloDescriptivo(Comun.FormateaNumero(100 * ProgresoImagenRapida / Limite, 2, False) & "% " & Comun.DameCadenaTiempo(InicializadorCronometro + Cronometro.ElapsedMilliseconds, Nothing))
            End If
        Else
            ' For random-cloud algorithms, progress is InterrupcionNube over
            ' _Parametros.Iteraciones and is shown only once InterrupcionNube exceeds
            ' Interrupcion; until then the localized General_Procesando text is shown instead.
            Do While FinBGW = False
                ActualizaTituloDescriptivo(If(InterrupcionNube > Interrupcion, Comun.FormateaNumero(100 * InterrupcionNube / _Parametros.Iteraciones, 2, False) & "% ", Comun.Recursos.GetString("General_Procesando", Comun.CIRecursos) & " ") & Comun.DameCadenaTiempo(InicializadorCronometro + Cronometro.ElapsedMilliseconds, Nothing))
                Application.DoEvents()
            Loop
        End If

        ' Timing stops and the form leaves ProcesosActivos only after FinBGW is True, so both
        ' steps follow the end of the wait loop.
        Cronometro.Stop()
        Comun.MainFormInstance.ProcesosActivos.QuitarProceso(IdentificadorFRM)

    End Sub

#End Region

#End Region

End Class
