' Renders an image into a bitmap on a BackgroundWorker while the UI thread polls progress and
' refreshes the form. IniciarCalculoAsincrono sizes MBEsfera, hands a clone to the worker and
' loops on DoEvents until BGW_RunWorkerCompleted sets FinBGW. In the worker, CalculoMultiHilo runs
' one CalculosRiemann per thread index in parallel, and the result replaces MBEsfera. Progress is
' shared through ProgresoSubprocesos, one column position per thread, which DameProgresoBGW turns
' into a single value. InicializaBGW must run before the first calculation, and
' InterrumpeSubprocesos cancels through the ControlProcesos token.
Imports System.Threading.Tasks
Imports System.Threading.Thread
Imports System.Drawing.Drawing2D
Imports FFExplorer.Enumeraciones
Imports System.IO
Imports System.ComponentModel
Imports System.Threading

Partial Friend Class FRMRiemann
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Blocks the caller until the worker finishes, keeping the form responsive with DoEvents, then
    ''' shows the result in the viewer that matches Tipo.
    ''' </summary>
    Private Sub IniciarCalculoAsincrono()
        Dim ProgresoBGW As Integer

        FinBGW = False
        PFondoGeneral.Focus()

        Select Case Tipo
            Case TipoEsfera.VISTAPREVIASUPERIOR
                LBLPorcentajeSuperior.Visible = True
            Case TipoEsfera.VISTAPREVIACENTRAL
                LBLPorcentajeCentral.Visible = True
            Case TipoEsfera.VISTAPREVIAINFERIOR
                LBLPorcentajeInferior.Visible = True
            Case TipoEsfera.VISTAPREVIAIZQUIERDA
                LBLPorcentajeIzquierda.Visible = True
            Case TipoEsfera.VISTAPREVIADERECHA
                LBLPorcentajeDerecha.Visible = True
        End Select
        ' Preview targets start every thread at -1 so DameProgresoBGW reports 0 until a thread
        ' writes a position; file and frame targets reset to 0 only when no interruption is
        ' pending.
        If (Tipo <> TipoEsfera.ARCHIVO) And (Tipo <> TipoEsfera.FOTOGRAMA) Then
            InicializaProgresoSubprocesos(-1)
            If MBEsfera IsNot Nothing Then MBEsfera.Dispose()
            MBEsfera = New Bitmap(PBVisorCentral.ClientSize.Width, PBVisorCentral.ClientSize.Height)
        Else
            If Not Interrumpir Then InicializaProgresoSubprocesos(0)
            If Not (DLGAcercaDe.EstadoFirma <> 0) Then
                MBEsfera = New Bitmap(FRMTamaño.Resoluciones100(CBTamaños.SelectedIndex).Width, FRMTamaño.Resoluciones100(CBTamaños.SelectedIndex).Height)
            Else
                MBEsfera = New Bitmap(FRMTamaño.ResolucionesSoportadas100(CBTamaños.SelectedIndex).Width, FRMTamaño.ResolucionesSoportadas100(CBTamaños.SelectedIndex).Height)
            End If
        End If

        PBProgresoGeneral.Style = ProgressBarStyle.Blocks
        ' BGW_DoWork replaces MBEsfera with a new bitmap, so the old reference is kept here to
        ' dispose it after the loop.
        Dim Original As Bitmap = MBEsfera
        Dim Copia As Bitmap = MBEsfera.Clone
        BGW.RunWorkerAsync(Copia)

        ProgresoBGW = 0

        While Not FinBGW
            If Tipo = TipoEsfera.ARCHIVO Then
                ProgresoBGW = DameProgresoBGW()
                ' Example: ContadorPorcentajeGeneral 150, ProgresoBGW 50 and ValorDelCienPorCien
                ' 400 give 100*200/400 = 50%.
                PBProgresoGeneral.Value = (100 * (ContadorPorcentajeGeneral + ProgresoBGW)) / ValorDelCienPorCien
                LBLPorcentaje.Text = PBProgresoGeneral.Value & "%"
                LBLPorcentaje.Left = PFondoGeneral.Left + PFondoGeneral.Width - LBLPorcentaje.Width
            ElseIf Tipo = TipoEsfera.FOTOGRAMA Then
                'Nada, solo mueles tu esqueleto mientras esperas...
            Else
                ProgresoBGW = DameProgresoBGW()

                ' For previews progress is counted in columns. With Width 401, ProgresoBGW 200,
                ' counter 0 and ValorDelCienPorCien 1, the bar shows 100*200/400 = 50%.
                PBProgresoGeneral.Value = (100 * (ContadorPorcentajeGeneral + ProgresoBGW)) / ((MBEsfera.Width - 1) * ValorDelCienPorCien)
                LBLPorcentaje.Text = PBProgresoGeneral.Value & "%"
                LBLPorcentaje.Left = PFondoGeneral.Left + PFondoGeneral.Width - LBLPorcentaje.Width

                Select Case Tipo
                    Case TipoEsfera.VISTAPREVIASUPERIOR
                        LBLPorcentajeSuperior.Text = FormateaNumero(100 * ProgresoBGW / (MBEsfera.Width - 1), 0, False) & "%"
                    Case TipoEsfera.VISTAPREVIACENTRAL
                        LBLPorcentajeCentral.Text = FormateaNumero(100 * ProgresoBGW / (MBEsfera.Width - 1), 0, False) & "%"
                    Case TipoEsfera.VISTAPREVIAINFERIOR
                        LBLPorcentajeInferior.Text = FormateaNumero(100 * ProgresoBGW / (MBEsfera.Width - 1), 0, False) & "%"
                    Case TipoEsfera.VISTAPREVIAIZQUIERDA
                        LBLPorcentajeIzquierda.Text = FormateaNumero(100 * ProgresoBGW / (MBEsfera.Width - 1), 0, False) & "%"
                    Case TipoEsfera.VISTAPREVIADERECHA
                        LBLPorcentajeDerecha.Text = FormateaNumero(100 * ProgresoBGW / (MBEsfera.Width - 1), 0, False) & "%"
                End Select
            End If
            ' Without this the UI thread would never repaint or handle events, because completion
            ' is only signalled through FinBGW.
            Application.DoEvents()
        End While

        Copia.Dispose()
        ' Disposes the pre-run bitmap only when the worker replaced MBEsfera, so the shown result
        ' is never disposed.
        If Not Original Is MBEsfera Then Original.Dispose()

        ' Accumulates finished work across successive runs so the general bar keeps growing across
        ' several calculations.
        If Tipo <> TipoEsfera.FOTOGRAMA Then ContadorPorcentajeGeneral += DameProgresoBGW()

        If Not Interrumpir Then
            Select Case Tipo
                Case TipoEsfera.VISTAPREVIASUPERIOR
                    ReemplazaImagen(PBVisorSuperior, MBEsfera)
                    PBVisorSuperior.Refresh()
                Case TipoEsfera.VISTAPREVIACENTRAL
                    ReemplazaImagen(PBVisorCentral, MBEsfera)
                    PBVisorCentral.Refresh()

                    If Not IsNothing(PBVisorCentral.Image) Then
                        ' Builds the sequence thumbnail, the central result drawn with a 3-pixel
                        ' margin on every side over either the exterior colour or a tiled
                        ' transparency pattern.
                        Dim Secuencia As New Bitmap(PVistaPreviaSecuencia.ClientSize.Width, PVistaPreviaSecuencia.ClientSize.Height)
                        Dim Imagen = Graphics.FromImage(Secuencia)

                        If CHKFondo.Checked Then
                            Imagen.Clear(CDColorExterior.Color)
                        Else
                            Using Pincel As New TextureBrush(My.Resources.Transparencia)
                                Imagen.FillRectangle(Pincel, New Rectangle(New Point(0, 0), PVistaPreviaSecuencia.ClientSize))
                            End Using
                        End If

                        Imagen.SmoothingMode = SmoothingMode.HighQuality
                        Imagen.DrawImage(PBVisorCentral.Image, New Rectangle(New Point(3, 3), New Size(PVistaPreviaSecuencia.ClientSize.Width - 6, PVistaPreviaSecuencia.ClientSize.Height - 6)))
                        Imagen.Dispose()

                        ' The new image is assigned before the old one is disposed, so the panel
                        ' never holds a disposed image.
                        Dim Anterior = PVistaPreviaSecuencia.BackgroundImage
                        PVistaPreviaSecuencia.BackgroundImage = Secuencia
                        If Not IsNothing(Anterior) Then Anterior.Dispose()
                    End If
                Case TipoEsfera.VISTAPREVIAINFERIOR
                    ReemplazaImagen(PBVisorInferior, MBEsfera)
                    PBVisorInferior.Refresh()
                Case TipoEsfera.VISTAPREVIAIZQUIERDA
                    ReemplazaImagen(PBVisorIzquierda, MBEsfera)
                    PBVisorIzquierda.Refresh()
                Case TipoEsfera.VISTAPREVIADERECHA
                    ReemplazaImagen(PBVisorDerecha, MBEsfera)
                    PBVisorDerecha.Refresh()
            End Select
        End If

        Select Case Tipo
            Case TipoEsfera.VISTAPREVIASUPERIOR
                LBLPorcentajeSuperior.Visible = False
            Case TipoEsfera.VISTAPREVIACENTRAL
                LBLPorcentajeCentral.Visible = False
            Case TipoEsfera.VISTAPREVIAINFERIOR
                LBLPorcentajeInferior.Visible = False
            Case TipoEsfera.VISTAPREVIAIZQUIERDA
                LBLPorcentajeIzquierda.Visible = False
            Case TipoEsfera.VISTAPREVIADERECHA
                LBLPorcentajeDerecha.Visible = False
        End Select
    End Sub

    Private Sub InicializaBGW()
        ' FinBGW starts True so nothing appears to be running. Each call attaches the handlers
        ' again, and a second call would run DoWork twice per RunWorkerAsync.
        FinBGW = True
        AddHandler BGW.DoWork, AddressOf BGW_DoWork
        AddHandler BGW.RunWorkerCompleted, AddressOf BGW_RunWorkerCompleted
    End Sub

    Private Sub BGW_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs)
        Dim Worker As BackgroundWorker = TryCast(sender, BackgroundWorker)
        ' Runs on the worker thread and assigns MBEsfera there, which is why the UI loop reads it
        ' only for its width until FinBGW is set.
        MBEsfera = CalculoMultiHilo(e.Argument, Worker, e)
    End Sub

    Private Sub BGW_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        FinBGW = True
    End Sub

#Region "Funciones Compartidas de cálculo paralelo"
    ''' <summary>
    ''' When cancellation is pending no threads run, and the return value depends on
    ''' PosicionInterrupcion as the previous run left it.
    ''' </summary>
    Private Function CalculoMultiHilo(ByVal Imagen As Bitmap, ByVal Worker As BackgroundWorker, ByVal e As DoWorkEventArgs) As Bitmap
        Using FastImageOrigen = FastImage.Create(Imagen)
            If Worker.CancellationPending Then
                e.Cancel = True
            Else
                If IsNothing(FastImageOrigen) Then
                    ' A null FastImage yields a 1x1 bitmap, so the caller always receives an image
                    ' in this branch.
                    Return New Bitmap(1, 1)
                Else
                    ' Stored in ControlProcesos so InterrumpeSubprocesos can cancel these threads
                    ' from the UI thread.
                    ControlProcesos = New CancellationTokenSource
                    Dim ParamsHilo = New ParallelOptions
                    ParamsHilo.MaxDegreeOfParallelism = Environment.ProcessorCount
                    ParamsHilo.CancellationToken = ControlProcesos.Token

                    Dim AccionesHilo() As Action = New Action() {}
                    For i As Integer = 0 To NumeroHilos - 1
                        ' VB lambdas share the For variable, so copying it gives each action its
                        ' own thread index.
                        Dim Hilo As Integer = i
                        ReDim Preserve AccionesHilo(AccionesHilo.Length)
                        AccionesHilo(AccionesHilo.Length - 1) = Sub() Call New CalculosRiemann(Me, ParamsHilo, FastImageOrigen, Hilo, _Parametros).Ejecuta()
                    Next

                    Try
                        ' Cancellation surfaces as OperationCanceledException and is swallowed.
                        ' The interruption is detected below from the positions reached instead.
                        Parallel.Invoke(ParamsHilo, AccionesHilo)
                    Catch ex As OperationCanceledException
                        Err.Clear()
                    End Try

                    PosicionInterrupcion = 0

                    Dim Posiciones() As Integer = ProgresoSubprocesos.Clone
                    Array.Sort(Posiciones)
                    For i As Integer = 0 To Posiciones.Length - 1
                        ' After sorting, the i-th position must equal Width-(NumeroHilos-i). With
                        ' Width 400 and 4 threads the expected values are 396..399, and the first
                        ' mismatch becomes PosicionInterrupcion.
                        If Posiciones(i) <> FastImageOrigen.Width - (NumeroHilos - i) Then
                            PosicionInterrupcion = Posiciones(i)
                            Exit For
                        End If
                    Next
                End If
            End If

            ' An interrupted preview returns a blank 32bpp bitmap of the same size, an interrupted
            ' frame returns Nothing, and every other case returns the gamma-corrected render.
            If (Tipo <> TipoEsfera.ARCHIVO) And (Tipo <> TipoEsfera.FOTOGRAMA) And (PosicionInterrupcion <> 0) Then
                Return New Bitmap(FastImageOrigen.Width, FastImageOrigen.Height, Imaging.PixelFormat.Format32bppArgb)
            ElseIf (Tipo = TipoEsfera.FOTOGRAMA) And (PosicionInterrupcion <> 0) Then
                Return Nothing
            Else
                Return AjustarGamma(FastImageOrigen.ToBitmap, _Parametros.CorreccionGamma, 0, Nothing, Imaging.PixelFormat.Format32bppArgb)
            End If
        End Using
    End Function

    ''' <summary>
    ''' Reports the position of the lowest-index thread that has not reached its final column,
    ''' clamped so the initial -1 reads as 0.
    ''' </summary>
    Private Function DameProgresoBGW() As Integer
        For i As Integer = 0 To NumeroHilos - 1
            ' Example: Width 401 and 4 threads have final positions 397..400. If thread 0 sits at
            ' 397 and thread 1 at 120, this returns 120.
            If ProgresoSubprocesos(i) <> MBEsfera.Width - (NumeroHilos - i) Then Return Math.Max(ProgresoSubprocesos(i), 0)
        Next

        ' All threads done maps to Width-1, which makes the preview percentage exactly 100.
        Return MBEsfera.Width - 1
    End Function

    ''' <summary>
    ''' Writes the same value to every thread slot before a run starts.
    ''' </summary>
    Private Sub InicializaProgresoSubprocesos(ByVal Valor As Integer)
        For i As Integer = 0 To ProgresoSubprocesos.Length - 1
            ProgresoSubprocesos(i) = Valor
        Next
    End Sub

    ''' <summary>
    ''' Requests cancellation of the latest parallel run. Any exception from Cancel is swallowed, so
    ''' calling this with no run active does nothing visible.
    ''' </summary>
    Private Sub InterrumpeSubprocesos()
        Try
            If Not IsNothing(ControlProcesos) Then
                If Not IsNothing(ControlProcesos.Token) Then ControlProcesos.Cancel()
            End If
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
#End Region
End Class
