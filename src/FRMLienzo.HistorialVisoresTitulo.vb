' Picks the undo/redo history that matches the family of the current fractal algorithm and either
' adds a new entry to it or updates the objects of its current entry. It also paints the
' translucent viewer marker images and the framing guides, and builds the window title from
' progress, elapsed time and the algorithm description. ActualizaHistorial depends on
' DameHistorialActivo to choose which history to change. The title lives in the TituloDescriptivo
' array: slot 0 holds progress and slot 1 holds the algorithm text. Outside the viewer modes both
' title routines write into slots that already exist, so the array must be created before they
' run.
Imports System.Runtime.InteropServices

Partial Friend Class FRMLienzo
    Inherits System.Windows.Forms.Form

#Region "Variables"


    '= HISTORIAL CAMBIOS PARA DESHACER / REHACER =


    '= Cronómetro =

    '= Lienzo de dibujo y operaciones =

    '= Lápices de líneas discontinuas =

    '= Mapas de bits usados por los visores =

    '= TITULO DE LA VENTANA =

    '= PROGRESO CALCULO RAPIDO =
    'Almacena el progreso en el cálculo del boceto rápido

#End Region


    'Devuelve el historial activo según el algoritmo actual
    Friend Function DameHistorialActivo() As HistorialCambiosJSON
        ' Shortcut overload that resolves the history from the algorithm currently stored in
        ' _Parametros.
        Return DameHistorialActivo(_Parametros.Algoritmo)
    End Function


    'Devuelve el historial activo según el algoritmo que se pase como parámetro
    Friend Function DameHistorialActivo(Algoritmo As Enumeraciones.AlgoritmoFractal) As HistorialCambiosJSON

        ' Each family test is checked in order and the first match wins. If an algorithm satisfied
        ' two tests, the earlier case would decide. When no family matches, Case Else returns
        ' Nothing.
        Select Case True
            Case Consultas.EsFamiliaMandelbrot(Algoritmo)
                Return HistorialDeshacerMJ

            Case Consultas.EsFamiliaPhoenix(Algoritmo)
                Return HistorialDeshacerPH

            Case Consultas.EsFamiliaIRF(Algoritmo)
                Return HistorialDeshacerIRF

            Case Consultas.EsFamiliaNova(Algoritmo)
                Return HistorialDeshacerNV

            Case Consultas.EsFamiliaFatou(Algoritmo)
                Return HistorialDeshacerFA

            Case Consultas.EsFamiliaCollatz(Algoritmo)
                Return HistorialDeshacerCO

            Case Consultas.EsFamiliaBurningShip(Algoritmo)
                Return HistorialDeshacerBS

            Case Consultas.EsFamiliaSpider(Algoritmo)
                Return HistorialDeshacerSP

            Case Consultas.EsFamiliaManowar(Algoritmo)
                Return HistorialDeshacerMN

            Case Consultas.EsFamiliaLambda(Algoritmo)
                Return HistorialDeshacerLM

            Case Consultas.EsFamiliaMagnet(Algoritmo)
                Return HistorialDeshacerMG

            Case Consultas.EsFamiliaBifurcacion(Algoritmo)
                Return HistorialDeshacerBIF

            Case Consultas.EsFamiliaBuddhabrot(Algoritmo)
                Return HistorialDeshacerBUD

            Case Consultas.EsFamiliaAtractor(Algoritmo)
                Return HistorialDeshacerATR

            Case Consultas.EsFamiliaMandelbox2D(Algoritmo)
                Return HistorialDeshacerBOX

            Case Consultas.EsFamiliaIFS(Algoritmo)
                Return HistorialDeshacerIFS

            Case Consultas.EsFamiliaFormula(Algoritmo)
                Return HistorialDeshacerF

            Case Else
                Return Nothing

        End Select

    End Function




    ''' <summary>
    ''' When SoloObjetos is True, the objects of the current history position are overwritten in
    ''' place, so no new undo step is created. Otherwise a full new record is appended, always
    ''' without a thumbnail.
    ''' </summary>
    Friend Sub ActualizaHistorial(SoloObjetos As Boolean, Objetos As HistorialCambiosJSON.Objetos)

        Dim HistorialActivo As HistorialCambiosJSON
        HistorialActivo = DameHistorialActivo()

        If SoloObjetos Then
            HistorialActivo.ActualizarObjetosPosicionActual(Objetos)
        Else
            AñadirNuevoRegistroHistorial(HistorialActivo, False, Objetos)
        End If

    End Sub





    ''' <summary>
    ''' The record is built by having FRMExportarParametros produce the JSON of the applied
    ''' parameters, including the comment and the optional thumbnail. That JSON is then deserialized
    ''' into ParametrosPortables, so the history stores the portable form rather than _Parametros
    ''' itself.
    ''' </summary>
    Private Sub AñadirNuevoRegistroHistorial(Historial As HistorialCambiosJSON, IncluirMiniatura As Boolean, Objetos As HistorialCambiosJSON.Objetos)

        Dim MiniaturaB64 As String = ""
        ' With no thumbnail requested, MiniaturaB64 stays empty. Otherwise the canvas bitmap is
        ' encoded at the x24 thumbnail size.
        If IncluirMiniatura Then MiniaturaB64 = Imagenes.DameB64Imagen(MBLienzo, True, Enumeraciones.TamañosDeMiniatura.x24)

        Dim _ParametrosMiniatura As ParametrosPortables
        _ParametrosMiniatura = Serializador.DeserializaParametrosPortables(My.Forms.FRMExportarParametros.DameParametrosJSON(Enumeraciones.TipoParametros.APLICADOS, Me, False, "", _Parametros.Comentario, MiniaturaB64))
        Historial.AñadirRegistro(_ParametrosMiniatura, Objetos)

    End Sub

    ''' <summary>
    ''' Fills each of the four marker bitmaps (green, red, amber and blue) with an ellipse spanning
    ''' the whole bitmap, at alpha 128 so the fractal shows through. GraficosVisores and
    ''' RectanguloVisores are reused for each bitmap in turn. The Graphics for the blue bitmap stays
    ''' in GraficosVisores until the next call disposes it here.
    ''' </summary>
    Private Sub DibujaVisoresExploracion()
        ' Releases whatever Graphics object is left from a previous call before it is replaced.
        If GraficosVisores IsNot Nothing Then GraficosVisores.Dispose()
        GraficosVisores = Graphics.FromImage(MapaDeBitsVisorVerde)
        RectanguloVisores = New Rectangle(New Point(0, 0), MapaDeBitsVisorVerde.Size)
        Using Pincel As New SolidBrush(Color.FromArgb(128, 0, 128, 0))
            GraficosVisores.FillEllipse(Pincel, RectanguloVisores)
        End Using
        GraficosVisores.Dispose()
        GraficosVisores = Graphics.FromImage(MapaDeBitsVisorRojo)
        RectanguloVisores = New Rectangle(New Point(0, 0), MapaDeBitsVisorRojo.Size)
        Using Pincel As New SolidBrush(Color.FromArgb(128, 255, 0, 0))
            GraficosVisores.FillEllipse(Pincel, RectanguloVisores)
        End Using
        GraficosVisores.Dispose()
        GraficosVisores = Graphics.FromImage(MapaDeBitsVisorAmbar)
        RectanguloVisores = New Rectangle(New Point(0, 0), MapaDeBitsVisorAmbar.Size)
        Using Pincel As New SolidBrush(Color.FromArgb(128, 255, 222, 0))
            GraficosVisores.FillEllipse(Pincel, RectanguloVisores)
        End Using
        GraficosVisores.Dispose()
        GraficosVisores = Graphics.FromImage(MapaDeBitsVisorEspecialAzul)
        RectanguloVisores = New Rectangle(New Point(0, 0), MapaDeBitsVisorEspecialAzul.Size)
        Using Pincel As New SolidBrush(Color.FromArgb(128, 0, 0, 255))
            GraficosVisores.FillEllipse(Pincel, RectanguloVisores)
        End Using
    End Sub



    ''' <summary>
    ''' Draws the enabled guides onto MBOperaciones. GRMBOperaciones is created only when it is
    ''' Nothing and is reused afterwards. Most guides are drawn twice, first with a solid black pen
    ''' and then with a dashed pen on top, so they stay visible over both light and dark areas.
    ''' </summary>
    Private Sub DibujaGuiasEncuadre()

        If IsNothing(GRMBOperaciones) Then GRMBOperaciones = Graphics.FromImage(MBOperaciones)

        ' Thirds use Width - 1 and Height - 1 so lines end on the last pixel index. For example, a
        ' height of 601 puts the horizontal lines at y = 200 and y = 400.
        If MostrarGuiasTercios Then
            'Líneas negras
            GRMBOperaciones.DrawLine(Pens.Black, New Point(0, CInt((MBOperaciones.Height - 1) / 3)), New Point(MBOperaciones.Width - 1, CInt((MBOperaciones.Height - 1) / 3)))
            GRMBOperaciones.DrawLine(Pens.Black, New Point(0, CInt((MBOperaciones.Height - 1) / 3 * 2)), New Point(MBOperaciones.Width - 1, CInt((MBOperaciones.Height - 1) / 3 * 2)))
            GRMBOperaciones.DrawLine(Pens.Black, New Point(CInt((MBOperaciones.Width - 1) / 3), 0), New Point(CInt((MBOperaciones.Width - 1) / 3), MBOperaciones.Height - 1))
            GRMBOperaciones.DrawLine(Pens.Black, New Point(CInt((MBOperaciones.Width - 1) / 3 * 2), 0), New Point(CInt((MBOperaciones.Width - 1) / 3 * 2), MBOperaciones.Height - 1))
            'Líneas discontinuas grises
            GRMBOperaciones.DrawLine(LapizGrisPizarraDiscontinuo, New Point(0, CInt((MBOperaciones.Height - 1) / 3)), New Point(MBOperaciones.Width - 1, CInt((MBOperaciones.Height - 1) / 3)))
            GRMBOperaciones.DrawLine(LapizGrisPizarraDiscontinuo, New Point(0, CInt((MBOperaciones.Height - 1) / 3 * 2)), New Point(MBOperaciones.Width - 1, CInt((MBOperaciones.Height - 1) / 3 * 2)))
            GRMBOperaciones.DrawLine(LapizGrisPizarraDiscontinuo, New Point(CInt((MBOperaciones.Width - 1) / 3), 0), New Point(CInt((MBOperaciones.Width - 1) / 3), MBOperaciones.Height - 1))
            GRMBOperaciones.DrawLine(LapizGrisPizarraDiscontinuo, New Point(CInt((MBOperaciones.Width - 1) / 3 * 2), 0), New Point(CInt((MBOperaciones.Width - 1) / 3 * 2), MBOperaciones.Height - 1))
        End If

        ' Halves follow the same rule. For example, a width of 801 puts the vertical line at x =
        ' 400.
        If MostrarGuiasMedios Then
            'Líneas negras
            GRMBOperaciones.DrawLine(Pens.Black, New Point(0, CInt((MBOperaciones.Height - 1) / 2)), New Point(MBOperaciones.Width - 1, CInt((MBOperaciones.Height - 1) / 2)))
            GRMBOperaciones.DrawLine(Pens.Black, New Point(CInt((MBOperaciones.Width - 1) / 2), 0), New Point(CInt((MBOperaciones.Width - 1) / 2), MBOperaciones.Height - 1))
            'Líneas discontinuas blancas
            GRMBOperaciones.DrawLine(LapizBlancoDiscontinuo, New Point(0, CInt((MBOperaciones.Height - 1) / 2)), New Point(MBOperaciones.Width - 1, CInt((MBOperaciones.Height - 1) / 2)))
            GRMBOperaciones.DrawLine(LapizBlancoDiscontinuo, New Point(CInt((MBOperaciones.Width - 1) / 2), 0), New Point(CInt((MBOperaciones.Width - 1) / 2), MBOperaciones.Height - 1))
        End If

        ' The spiral size is chosen from the aspect ratio. For 800×600 the ratio is 1.33, which is
        ' below Phi, so the diameter is 800. For 1200×600 the ratio is 2, so the diameter becomes
        ' 600 × Phi, about 971.
        If MostrarGuiasAureasR Then
            Dim Diametro As Double
            If MBOperaciones.Width >= MBOperaciones.Height Then
                If MBOperaciones.Width / MBOperaciones.Height < Fibonacci.Phi Then
                    Diametro = MBOperaciones.Width
                Else
                    Diametro = MBOperaciones.Height * Fibonacci.Phi
                End If
                Dim BMEspiralAurea As Bitmap = Fibonacci.DibujaEspiralAurea(Diametro, False)
                ' Centres the spiral bitmap. The offset becomes negative and the edges are clipped
                ' when the bitmap is larger than the canvas.
                GRMBOperaciones.DrawImage(BMEspiralAurea, New PointF(CSng(MBOperaciones.Width / 2 - BMEspiralAurea.Width / 2), CSng(MBOperaciones.Height / 2 - BMEspiralAurea.Height / 2)))
                BMEspiralAurea.Dispose()
            Else
                If MBOperaciones.Height / MBOperaciones.Width < Fibonacci.Phi Then
                    Diametro = MBOperaciones.Height
                Else
                    Diametro = MBOperaciones.Width * Fibonacci.Phi
                End If
                Dim BMEspiralAurea As Bitmap = Fibonacci.DibujaEspiralAurea(Diametro, False)
                ' Portrait canvases compute the size with width and height swapped, then turn the
                ' spiral bitmap a quarter turn to fit the tall layout.
                BMEspiralAurea.RotateFlip(RotateFlipType.Rotate90FlipNone)
                GRMBOperaciones.DrawImage(BMEspiralAurea, New PointF(CSng(MBOperaciones.Width / 2 - BMEspiralAurea.Width / 2), CSng(MBOperaciones.Height / 2 - BMEspiralAurea.Height / 2)))
                BMEspiralAurea.Dispose()
            End If
        End If

        ' Same sizing and centring as the previous block. The only difference is passing True as
        ' the second argument to DibujaEspiralAurea.
        If MostrarGuiasAureasL Then
            Dim Diametro As Double
            If MBOperaciones.Width >= MBOperaciones.Height Then
                If MBOperaciones.Width / MBOperaciones.Height < Fibonacci.Phi Then
                    Diametro = MBOperaciones.Width
                Else
                    Diametro = MBOperaciones.Height * Fibonacci.Phi
                End If
                Dim BMEspiralAurea As Bitmap = Fibonacci.DibujaEspiralAurea(Diametro, True)
                GRMBOperaciones.DrawImage(BMEspiralAurea, New PointF(CSng(MBOperaciones.Width / 2 - BMEspiralAurea.Width / 2), CSng(MBOperaciones.Height / 2 - BMEspiralAurea.Height / 2)))
                BMEspiralAurea.Dispose()
            Else
                If MBOperaciones.Height / MBOperaciones.Width < Fibonacci.Phi Then
                    Diametro = MBOperaciones.Height
                Else
                    Diametro = MBOperaciones.Width * Fibonacci.Phi
                End If
                Dim BMEspiralAurea As Bitmap = Fibonacci.DibujaEspiralAurea(Diametro, True)
                BMEspiralAurea.RotateFlip(RotateFlipType.Rotate90FlipNone)
                GRMBOperaciones.DrawImage(BMEspiralAurea, New PointF(CSng(MBOperaciones.Width / 2 - BMEspiralAurea.Width / 2), CSng(MBOperaciones.Height / 2 - BMEspiralAurea.Height / 2)))
                BMEspiralAurea.Dispose()
            End If
        End If


        ' The largest centred circle has a side equal to the shorter dimension minus 1. For
        ' example, on 800×600 it starts at x = 100, y = 0 with size 599.
        If MostrarGuiasCirculoMaximo Then
            If MBOperaciones.Width >= MBOperaciones.Height Then
                GRMBOperaciones.DrawEllipse(Pens.Black, New Rectangle(New Point(CInt(MBOperaciones.Width / 2 - MBOperaciones.Height / 2), 0), New Size(MBOperaciones.Height - 1, MBOperaciones.Height - 1)))
                GRMBOperaciones.DrawEllipse(LapizBlancoDiscontinuo, New Rectangle(New Point(CInt(MBOperaciones.Width / 2 - MBOperaciones.Height / 2), 0), New Size(MBOperaciones.Height - 1, MBOperaciones.Height - 1)))
            Else
                GRMBOperaciones.DrawEllipse(Pens.Black, New Rectangle(New Point(0, CInt(MBOperaciones.Height / 2 - MBOperaciones.Width / 2)), New Size(MBOperaciones.Width - 1, MBOperaciones.Width - 1)))
                GRMBOperaciones.DrawEllipse(LapizBlancoDiscontinuo, New Rectangle(New Point(0, CInt(MBOperaciones.Height / 2 - MBOperaciones.Width / 2)), New Size(MBOperaciones.Width - 1, MBOperaciones.Width - 1)))
            End If
        End If

        ' A circle one third of the shorter side, centred on the canvas. For example, on 800×600
        ' it starts at x = 300, y = 200 with size 199.
        If MostrarGuiasCirculoTercio Then
            If MBOperaciones.Width >= MBOperaciones.Height Then
                'Líneas negras
                GRMBOperaciones.DrawEllipse(Pens.Black, New Rectangle(New Point(CInt(MBOperaciones.Width / 2 - (MBOperaciones.Height / 3) / 2), CInt(MBOperaciones.Height / 2 - (MBOperaciones.Height / 3) / 2)), New Size(CInt(MBOperaciones.Height / 3 - 1), CInt(MBOperaciones.Height / 3 - 1))))
                'Líneas discontinuas grises
                GRMBOperaciones.DrawEllipse(LapizGrisPizarraDiscontinuo, New Rectangle(New Point(CInt(MBOperaciones.Width / 2 - (MBOperaciones.Height / 3) / 2), CInt(MBOperaciones.Height / 2 - (MBOperaciones.Height / 3) / 2)), New Size(CInt(MBOperaciones.Height / 3 - 1), CInt(MBOperaciones.Height / 3 - 1))))
            Else
                'Líneas negras
                GRMBOperaciones.DrawEllipse(Pens.Black, New Rectangle(New Point(CInt(MBOperaciones.Width / 2 - (MBOperaciones.Width / 3) / 2), CInt(MBOperaciones.Height / 2 - (MBOperaciones.Width / 3) / 2)), New Size(CInt(MBOperaciones.Width / 3 - 1), CInt(MBOperaciones.Width / 3 - 1))))
                'Líneas discontinuas grises
                GRMBOperaciones.DrawEllipse(LapizGrisPizarraDiscontinuo, New Rectangle(New Point(CInt(MBOperaciones.Width / 2 - (MBOperaciones.Width / 3) / 2), CInt(MBOperaciones.Height / 2 - (MBOperaciones.Width / 3) / 2)), New Size(CInt(MBOperaciones.Width / 3 - 1), CInt(MBOperaciones.Width / 3 - 1))))

            End If
        End If

    End Sub

    ''' <summary>
    ''' Sets the client area to the requested pixel size, then repaints PBLienzo. DoEvents lets the
    ''' resize and repaint be processed before the caller continues.
    ''' </summary>
    Friend Sub AjustaTamañoDelLienzo(Ancho As Int32, Alto As Int32)

        Me.SetClientSizeCore(Ancho, Alto)
        Me.PBLienzo.Refresh()
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Asks the main form to reconfigure its controls, either in the light mode or in the complete
    ''' mode.
    ''' </summary>
    Friend Sub ComunicaEstado(Optional ModoLigero As Boolean = False)
        MainFormInstance.ConfiguraEntorno(If(ModoLigero, Enumeraciones.ModoConfiguracionEntorno.LIGERO, Enumeraciones.ModoConfiguracionEntorno.COMPLETO))
    End Sub


    ''' <summary>
    ''' The two viewer modes get a fixed localized title with empty side slots. All other modes
    ''' rebuild slot 0 with progress and slot 1 with the algorithm description.
    ''' </summary>
    Friend Sub ActualizaTituloDescriptivo()

        Select Case Modo
            Case Enumeraciones.ModoLienzo.VISOR_JULIA
                TituloDescriptivo = New String() {"", Recursos.GetString("DLGVisorJulias_Titulo", CIRecursos), ""}
                Me.Text = Join(TituloDescriptivo, " ")
            Case Enumeraciones.ModoLienzo.VISOR_JULITER
                TituloDescriptivo = New String() {"", Recursos.GetString("DLGVisorJuliter_Titulo", CIRecursos), ""}
                Me.Text = Join(TituloDescriptivo, " ")
            Case Else

                ' A nonzero Interrupcion means a render is in progress. Its percentage is 100 ×
                ' Interrupcion / MBLienzo.Width; for example, 200 on an 800-pixel-wide canvas
                ' gives 25.00%. Elapsed time adds InicializadorCronometro to the stopwatch
                ' milliseconds.
                If Interrupcion <> 0 Then

                    If Not EsAlgoritmoNubeAleatoria(_Parametros.Algoritmo) Then

                        ' When Refresco is False, DameCadenaTiempo also receives the quick sketch
                        ' progress, computed as ProgresoImagenRapida against the canvas width.
                        If Refresco Then
                            TituloDescriptivo(0) = FormateaNumero((100 * Interrupcion) / MBLienzo.Width, 2, False) & "% " & DameCadenaTiempo(InicializadorCronometro + Cronometro.ElapsedMilliseconds, Nothing)
                        Else
                            TituloDescriptivo(0) = FormateaNumero((100 * Interrupcion) / MBLienzo.Width, 2, False) & "% " & DameCadenaTiempo(InicializadorCronometro + Cronometro.ElapsedMilliseconds, FormateaNumero((100 * ProgresoImagenRapida) / MBLienzo.Width, 2, False))
                        End If
                    Else
                        ' Random-cloud algorithms measure progress against _Parametros.Iteraciones
                        ' instead of width. For example, InterrupcionNube 5000 of 20000 shows
                        ' 25.00%. When InterrupcionNube is below Interrupcion, the localized
                        ' processing text is shown instead.
                        TituloDescriptivo(0) = If(CInt(InterrupcionNube) >= Interrupcion, FormateaNumero(100 * InterrupcionNube / _Parametros.Iteraciones, 2, False) & "% ", Recursos.GetString("General_Procesando", CIRecursos) & " ") & DameCadenaTiempo(InicializadorCronometro + Cronometro.ElapsedMilliseconds, Nothing)
                    End If
                Else
                    TituloDescriptivo(0) = ""
                End If

                ' Slot 1 starts from the plain algorithm name, and the formula name, mode suffix
                ' and Juliter marker are appended after it.
                TituloDescriptivo(1) = TipoAlgoritmoNombre(_Parametros.Algoritmo)

                If EsFamiliaFormula(_Parametros.Algoritmo) Then
                    ' The stored formula name is compared against the default text in the
                    ' CIGuardar culture. A match, or no formula at all, is shown as the default
                    ' text in the CIMostrar culture.
                    If IsNothing(_Parametros.Formula) OrElse _Parametros.Formula.Nombre = Recursos.GetString("General_STRPorDefecto", CIGuardar) Then
                        TituloDescriptivo(1) &= " " & Recursos.GetString("General_STRPorDefecto", CIMostrar)
                    Else
                        TituloDescriptivo(1) &= " " & _Parametros.Formula.Nombre
                    End If

                    ' Builds the mode suffix. Inverse takes precedence over mirror. The first word
                    ' follows " - " and a later word is appended in lowercase; for example, Julia
                    ' with mirror gives " - Julia mirror", and mirror alone gives " - Mirror".
                    Dim ModoDespliegue As String = Nothing

                    If EsModoJulia(_Parametros.Algoritmo) Then
                        ModoDespliegue = " - Julia"
                    End If

                    ModoDespliegue &= If(EsModoInverso(_Parametros.Algoritmo), If(String.IsNullOrEmpty(ModoDespliegue), " - " & Recursos.GetString("General_Inverso", CIMostrar), " " & Recursos.GetString("General_Inverso", CIMostrar).ToLower), If(EsModoMirror(_Parametros.Algoritmo), If(String.IsNullOrEmpty(ModoDespliegue), " - Mirror", " mirror"), ""))

                    TituloDescriptivo(1) &= ModoDespliegue

                End If

                ' Mandelbrot-mode and formula algorithms are marked Juliter whenever IteracionJ is
                ' below Iteraciones.
                TituloDescriptivo(1) &= If((EsModoMandelbrot(_Parametros.Algoritmo) OrElse EsFamiliaFormula(_Parametros.Algoritmo)) AndAlso _Parametros.IteracionJ < _Parametros.Iteraciones, " (Juliter)", "")


                ' The window text is only replaced when no task is running. Otherwise the array is
                ' updated but the visible title is left as it is.
                Select Case Tarea
                    Case Enumeraciones.TipoTarea.NINGUNA
                        Me.Text = Trim(Join(TituloDescriptivo, " "))
                End Select


        End Select

    End Sub

    ''' <summary>
    ''' Replaces only the progress slot and keeps the algorithm description from the last full
    ''' rebuild. Trim drops the leading space when a slot is empty.
    ''' </summary>
    Private Sub ActualizaTituloDescriptivo(Progreso As String)

        TituloDescriptivo(0) = Progreso
        Me.Text = Trim(Join(TituloDescriptivo, " "))

    End Sub

End Class
