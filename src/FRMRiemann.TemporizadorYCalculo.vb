' Renders a fractal onto a sphere and shows it as five preview views (central, top, right, bottom,
' left), from the front or from behind. ObtenerDatos builds a tab-separated fingerprint of every
' setting that affects the previews, and ConfiguraFormulario compares it with the fingerprint of
' the last render before starting Temporizador. Temporizador_Tick then draws the five views in
' turn on the UI thread, using the shared fields Tipo, PosicionEsfera, MBEsfera, Calculando and
' Interrumpir. CalcularImagenRapida and CalcularImagenRapida_parallel are the per-pixel routines:
' each call fills the columns of a FastImage assigned to one thread number and stops once
' Interrumpir is set. CargaTamaños fills the size list according to DLGAcercaDe.EstadoFirma.
Partial Friend Class FRMRiemann
    Inherits System.Windows.Forms.Form

#Region "Propiedades, Atributos y Métodos de la Clase (Fractal Radial en 3D)"

#Region "Temporizador"

    ''' <summary>
    ''' Refills CBTamaños with Resoluciones100 when EstadoFirma is INDETERMINADO and with
    ''' ResolucionesSoportadas100 otherwise, keeping the previous choice where it still fits.
    ''' </summary>
    Friend Sub CargaTamaños()
        ' Read before Clear, because clearing the items resets SelectedIndex to -1.
        Dim SelectedIndex As Integer = CBTamaños.SelectedIndex
        CBTamaños.Items.Clear()
        If DLGAcercaDe.EstadoFirma = Enumeraciones.EstadoFirma.INDETERMINADO Then
            For Each ITresada As Size In FRMTamaño.Resoluciones100
                CBTamaños.Items.Add(ITresada.Width.ToString & " x " & ITresada.Height.ToString)
            Next
        Else
            For Each ITresada As Size In FRMTamaño.ResolucionesSoportadas100
                CBTamaños.Items.Add(ITresada.Width.ToString & " x " & ITresada.Height.ToString)
            Next
        End If
        ' With no earlier choice, the default index is Count / 4 - 1 (or Count / 2 - 1). The "/"
        ' yields a Double that is rounded on assignment: 12 items in the INDETERMINADO case give
        ' 12 / 4 - 1 = 2, and 10 items give 1.5, which becomes 2.
        If SelectedIndex = -1 Then
            CBTamaños.SelectedIndex = ((CBTamaños.Items.Count / If(DLGAcercaDe.EstadoFirma = Enumeraciones.EstadoFirma.INDETERMINADO, 4, 2)) - 1)
        Else
            ' Clamps a previous choice to the new list: a saved index of 9 against 6 items becomes
            ' 5.
            CBTamaños.SelectedIndex = Math.Min(SelectedIndex, CBTamaños.Items.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Builds NuevosDatos, the string that ConfiguraFormulario and Temporizador_Tick compare with
    ''' Datos; any field that changes here triggers a new render.
    ''' </summary>
    Private Sub ObtenerDatos()

        ' Fields are shadow index, back-view flag, background colour (transparent white when
        ' CHKFondo is off) and the active form's last applied parameters as JSON.
        NuevosDatos = CBSombra.SelectedIndex & vbTab & If(RBVistaTrasera.Checked, "T", "F") &
            vbTab & If(CHKFondo.Checked, CDColorExterior.Color.ToString, Color.FromArgb(0, 255, 255, 255).ToString) & vbTab & MainFormInstance.FRMActivo.UltimosParametrosAplicadosJSON

        ' Name, offset, position and colours are appended only for palettes where EsPaletaVolatil
        ' is true, so changes to those palettes also change the fingerprint.
        If EsPaletaVolatil(MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Nombre) Then
            NuevosDatos += vbTab & MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Nombre
            NuevosDatos += "," & MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Desplazamiento
            NuevosDatos += "," & MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Posicion
            NuevosDatos += "," & MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.ColoresToString
        End If
        ' Each orbit trap adds its own palette block in list order, so reordering traps also
        ' changes the string.
        For Each Trampa As Trampa In MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas
            Dim Paleta As PaletaColor.Paleta
            Paleta = Trampa.Paleta
            If EsPaletaVolatil(Paleta.Nombre) Then
                Paleta = Trampa.Paleta
                NuevosDatos += vbTab & Paleta.Nombre
                Paleta = Trampa.Paleta
                NuevosDatos += "," & Paleta.Desplazamiento
                Paleta = Trampa.Paleta
                NuevosDatos += "," & Paleta.Posicion
                Paleta = Trampa.Paleta
                NuevosDatos += "," & Paleta.ColoresToString
            End If
        Next

    End Sub

    ''' <summary>
    ''' Disabling modes clear and lock the previews. ACTUALIZADO rebuilds the fingerprint and starts
    ''' Temporizador only when something differs or an image is missing.
    ''' </summary>
    Friend Sub ConfiguraFormulario(ByVal Modo As Enumeraciones.ModoConfiguracionFormularios)
        Select Case Modo
            Case Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO, Enumeraciones.ModoConfiguracionFormularios.CALCULANDO, Enumeraciones.ModoConfiguracionFormularios.PROCESANDO
                ' Either button showing the "Detener" text means an image or sequence batch is
                ' running, so the form is left as it is.
                If (BTNIniciarGeneracionDeImagenes.Text = Recursos.GetString("General_Detener", CIRecursos) Or
                    BTNIniciarGeneracionDeSecuencia.Text = Recursos.GetString("General_Detener", CIRecursos)) Then
                    Exit Sub
                End If
                ' Workers are interrupted before the viewers are emptied below.
                InterrumpeSubprocesos()
                Interrumpir = True
                Me.Icon = My.Resources.CuadradoNo
                ' Clearing Datos makes the next ACTUALIZADO call see a difference once
                ' ObtenerDatos fills NuevosDatos again, which forces a fresh render.
                Datos = Nothing
                NuevosDatos = Nothing
                PVistaPreviaSecuencia.BackgroundImage = My.Resources.Transparencia
                PBVisorCentral.Image = Nothing
                PBVisorSuperior.Image = Nothing
                PBVisorDerecha.Image = Nothing
                PBVisorInferior.Image = Nothing
                PBVisorIzquierda.Image = Nothing
                LBLCentral.Visible = False
                LBLSuperior.Visible = False
                LBLDerecha.Visible = False
                LBLInferior.Visible = False
                LBLIzquierda.Visible = False
                CHKFondo.Enabled = False
                GBEsfera.Enabled = False
                GBImagenes.Enabled = False
                GBSecuencia.Enabled = False
                PFondoCHKVistas.Enabled = False
                CHKSeleccionarTodo.Enabled = False
                CHKCentral.Enabled = False
                CHKSuperior.Enabled = False
                CHKDerecha.Enabled = False
                CHKInferior.Enabled = False
                CHKIzquierda.Enabled = False
                BTNIniciarGeneracionDeImagenes.Enabled = False
                ' Save and Discard stay usable while MBCarasEsfera still holds faces.
                If MBCarasEsfera.Length = 0 Then
                    BTNGuardar.Enabled = False
                    BTNDescartar.Enabled = False
                End If
                PFondoGeneral.Cursor = Cursors.Default
            Case Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO
                ' Without an available canvas on the active form the whole form falls back to
                ' DESHABILITADO.
                If MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) Then
                    ' Runs only while neither batch button is active, meaning both show "Iniciar".
                    If BTNIniciarGeneracionDeImagenes.Text = Recursos.GetString("General_Iniciar", CIRecursos) And
                       BTNIniciarGeneracionDeSecuencia.Text = Recursos.GetString("General_Iniciar", CIRecursos) Then
                        ObtenerDatos()
                        ' Nothing to do when the fingerprint is unchanged and either all five
                        ' viewers hold an image, or the sphere group is enabled or a render is in
                        ' progress (LBLDetener shown).
                        If Datos = NuevosDatos AndAlso
                           ((Not IsNothing(PBVisorCentral.Image) AndAlso Not IsNothing(PBVisorSuperior.Image) AndAlso
                          Not IsNothing(PBVisorDerecha.Image) AndAlso Not IsNothing(PBVisorInferior.Image) AndAlso
                           Not IsNothing(PBVisorIzquierda.Image)) OrElse
                          (GBEsfera.Enabled OrElse LBLDetener.Visible)) Then
                            Exit Sub
                        End If
                        ' Same fingerprint but some viewer is empty: Datos is cleared so that the
                        ' NuevosDatos = Datos test in Temporizador_Tick fails and the views are
                        ' drawn again.
                        If Datos = NuevosDatos Then
                            Datos = Nothing
                        End If
                        ' Special algorithms other than Lyapunov components are not rendered; the
                        ' form is disabled instead.
                        If EsAlgoritmoEspecial(MainFormInstance.FRMActivo._Parametros.Algoritmo) AndAlso Not EsComponenteLyapunov(MainFormInstance.FRMActivo._Parametros.Algoritmo) Then
                            ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO)
                            Exit Sub
                        End If
                        Me.Icon = My.Resources.CuadradoSi
                        ' The pixel routines read _Parametros, so it is rebuilt from the active
                        ' form here, before the timer can fire.
                        _Parametros = New ParametrosAlgoritmo(MainFormInstance.FRMActivo)
                        Parametros = FRMExportarParametros.DameParametrosJSON(Enumeraciones.TipoParametros.AUTOMATICO, MainFormInstance.FRMActivo, True, "", "", "")
                        ' A render already running is interrupted; Temporizador_Tick skips its
                        ' remaining views, clears Interrumpir, and a later tick renders the new
                        ' fingerprint because Datos still holds the old one.
                        If Calculando Then
                            InterrumpeSubprocesos()
                            Interrumpir = True
                        Else
                            Interrumpir = False
                        End If
                        ' With no shadow option chosen, the last one is selected and the timer is
                        ' not started from here.
                        If CBSombra.SelectedIndex = -1 Then
                            CBSombra.SelectedIndex = CBSombra.Items.Count - 1
                        Else
                            Temporizador.Start()
                        End If
                    End If
                Else
                    ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Timer handler that renders all five views when the fingerprint has changed. Nothing here
    ''' stops the timer, so later ticks return early until NuevosDatos differs from Datos again.
    ''' </summary>
    Private Sub Temporizador_Tick(sender As Object, e As EventArgs) Handles Temporizador.Tick
        ' Waits while the source fractal is still being computed.
        If MainFormInstance.FRMActivo.CalculandoFractal Then
            Exit Sub
        End If

        ' Prevents a second render from overlapping one already running.
        If Calculando Then
            Exit Sub
        End If

        If NuevosDatos = Datos Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        Calculando = True
        ' Datos is taken at the start, so a setting changed during this render leaves NuevosDatos
        ' different and a later tick renders again.
        Datos = NuevosDatos

        ValorDelCienPorCien = 5
        ContadorPorcentajeGeneral = 0 : PBProgresoGeneral.Value = 0
        ' Right-aligns the percentage label with the right edge of PFondoGeneral.
        LBLPorcentaje.Text = "..." : LBLPorcentaje.Left = PFondoGeneral.Left + PFondoGeneral.Width - LBLPorcentaje.Width
        LBLDetener.Visible = True

        ' The old bitmap is disposed only when MBEsfera is not stored among the saved faces in
        ' MBCarasEsfera.
        If MBEsfera IsNot Nothing AndAlso Array.IndexOf(MBCarasEsfera, MBEsfera) < 0 Then MBEsfera.Dispose()
        ' One bitmap the size of the central viewer is reused for every view in this pass.
        MBEsfera = New Bitmap(PBVisorCentral.ClientSize.Width, PBVisorCentral.ClientSize.Height)

        ' Front views use rotations (90,0,0), (0,0,0), (90,90,0), (180,0,0) and (90,-90,0). The
        ' back view adds 180 to the third angle for centre, top and bottom, and swaps the ±90 of
        ' right and left.
        If RBVistaDelantera.Checked Then
            'Vista delantera
            If Not Interrumpir Then 'CENTRAL
                ' Each block sets Tipo and PosicionEsfera and runs the calculation into MBEsfera.
                ' A clone goes to the viewer because MBEsfera is redrawn for the next view.
                Tipo = Enumeraciones.TipoEsfera.VISTAPREVIACENTRAL
                PosicionEsfera = New _3D.Rotacion3D(90, 0, 0, Enumeraciones.Eje.X)
                Call IniciarCalculoAsincrono()
                ' Refresh paints the view at once, since this handler does not return until every
                ' view is done.
                ReemplazaImagen(PBVisorCentral, CType(MBEsfera.Clone, Image))
                PBVisorCentral.Refresh()
            End If

            ' Interrumpir is checked between views, so an interrupt takes effect only once the
            ' current view has finished.
            If Not Interrumpir Then 'SUPERIOR
                Tipo = Enumeraciones.TipoEsfera.VISTAPREVIASUPERIOR
                PosicionEsfera = New _3D.Rotacion3D(0, 0, 0, Enumeraciones.Eje.X)
                Call IniciarCalculoAsincrono()
                ReemplazaImagen(PBVisorSuperior, CType(MBEsfera.Clone, Image))
                PBVisorSuperior.Refresh()
            End If

            If Not Interrumpir Then 'DERECHA
                Tipo = Enumeraciones.TipoEsfera.VISTAPREVIADERECHA
                PosicionEsfera = New _3D.Rotacion3D(90, 90, 0, Enumeraciones.Eje.Y)
                Call IniciarCalculoAsincrono()
                ReemplazaImagen(PBVisorDerecha, CType(MBEsfera.Clone, Image))
                PBVisorDerecha.Refresh()
            End If

            If Not Interrumpir Then 'INFERIOR
                Tipo = Enumeraciones.TipoEsfera.VISTAPREVIAINFERIOR
                PosicionEsfera = New _3D.Rotacion3D(180, 0, 0, Enumeraciones.Eje.X)
                Call IniciarCalculoAsincrono()
                ReemplazaImagen(PBVisorInferior, CType(MBEsfera.Clone, Image))
                PBVisorInferior.Refresh()
            End If

            If Not Interrumpir Then 'IZQUIERDA
                Tipo = Enumeraciones.TipoEsfera.VISTAPREVIAIZQUIERDA
                PosicionEsfera = New _3D.Rotacion3D(90, -90, 0, Enumeraciones.Eje.Y)
                Call IniciarCalculoAsincrono()
                ReemplazaImagen(PBVisorIzquierda, CType(MBEsfera.Clone, Image))
                PBVisorIzquierda.Refresh()
            End If
        Else
            'Vista trasera.
            If Not Interrumpir Then 'CENTRAL
                Tipo = Enumeraciones.TipoEsfera.VISTAPREVIACENTRAL
                ' Back central view: same tilt as the front one plus 180 on the third angle.
                PosicionEsfera = New _3D.Rotacion3D(90, 0, 180, Enumeraciones.Eje.X)
                Call IniciarCalculoAsincrono()
                ReemplazaImagen(PBVisorCentral, CType(MBEsfera.Clone, Image))
                PBVisorCentral.Refresh()
            End If

            If Not Interrumpir Then 'SUPERIOR
                Tipo = Enumeraciones.TipoEsfera.VISTAPREVIASUPERIOR
                PosicionEsfera = New _3D.Rotacion3D(0, 0, 180, Enumeraciones.Eje.X)
                Call IniciarCalculoAsincrono()
                ReemplazaImagen(PBVisorSuperior, CType(MBEsfera.Clone, Image))
                PBVisorSuperior.Refresh()
            End If

            If Not Interrumpir Then 'DERECHA
                Tipo = Enumeraciones.TipoEsfera.VISTAPREVIADERECHA
                ' Right and left use opposite Y rotations from the front view, so each viewer
                ' shows the mirrored side.
                PosicionEsfera = New _3D.Rotacion3D(90, -90, 0, Enumeraciones.Eje.Y)
                Call IniciarCalculoAsincrono()
                ReemplazaImagen(PBVisorDerecha, CType(MBEsfera.Clone, Image))
                PBVisorDerecha.Refresh()
            End If

            If Not Interrumpir Then 'INFERIOR
                Tipo = Enumeraciones.TipoEsfera.VISTAPREVIAINFERIOR
                PosicionEsfera = New _3D.Rotacion3D(180, 0, 180, Enumeraciones.Eje.X)
                Call IniciarCalculoAsincrono()
                ReemplazaImagen(PBVisorInferior, CType(MBEsfera.Clone, Image))
                PBVisorInferior.Refresh()
            End If

            If Not Interrumpir Then 'IZQUIERDA
                Tipo = Enumeraciones.TipoEsfera.VISTAPREVIAIZQUIERDA
                PosicionEsfera = New _3D.Rotacion3D(90, 90, 0, Enumeraciones.Eje.Y)
                Call IniciarCalculoAsincrono()
                ReemplazaImagen(PBVisorIzquierda, CType(MBEsfera.Clone, Image))
                PBVisorIzquierda.Refresh()
            End If
        End If

        ' The stop label is hidden whether the pass finished or was interrupted.
        LBLDetener.Visible = False

        ' Face captions appear only for a pass that was not interrupted.
        If Not Interrumpir Then
            LBLSuperior.Visible = True
            LBLCentral.Visible = True
            LBLInferior.Visible = True
            LBLIzquierda.Visible = True
            LBLDerecha.Visible = True
        End If

        PBProgresoGeneral.Value = 0
        LBLPorcentaje.Text = "..." : LBLPorcentaje.Left = PFondoGeneral.Left + PFondoGeneral.Width - LBLPorcentaje.Width
        ' The background panel shows a hand cursor only while CHKFondo is checked.
        PFondoGeneral.Cursor = If(CHKFondo.Checked, Cursors.Hand, Cursors.Default)

        CHKFondo.Enabled = True
        ' Controls are unlocked only when all five viewers hold an image; an interrupted pass can
        ' leave some of them empty.
        If Not IsNothing(PBVisorCentral.Image) And Not IsNothing(PBVisorSuperior.Image) And
            Not IsNothing(PBVisorDerecha.Image) And Not IsNothing(PBVisorInferior.Image) And
            Not IsNothing(PBVisorIzquierda.Image) Then
            GBEsfera.Enabled = True
            GBImagenes.Enabled = True
            GBSecuencia.Enabled = True
            PFondoCHKVistas.Enabled = True
            CHKSeleccionarTodo.Enabled = True
            CHKCentral.Enabled = True
            CHKSuperior.Enabled = True
            CHKDerecha.Enabled = True
            CHKInferior.Enabled = True
            CHKIzquierda.Enabled = True
            ' Image generation needs at least one face checkbox ticked.
            BTNIniciarGeneracionDeImagenes.Enabled = CHKCentral.Checked Or CHKSuperior.Checked Or
                CHKDerecha.Checked Or CHKInferior.Checked Or CHKIzquierda.Checked
        End If

        ' Cleared so that the next tick, or a new request from ConfiguraFormulario, can render
        ' normally.
        Interrumpir = False 'Por lo visto ya se ha interrumpido.

        Calculando = False

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Shows the new image first and disposes the old one afterwards, so the PictureBox never holds
    ''' a disposed image.
    ''' </summary>
    Private Sub ReemplazaImagen(ByVal Visor As PictureBox, ByVal Imagen As Image)
        Dim Anterior As Image = Visor.Image
        Visor.Image = Imagen
        If Anterior IsNot Nothing Then Anterior.Dispose()
    End Sub

#End Region

    ''' <summary>
    ''' Fills the columns NumeroHilo, NumeroHilo + NumeroHilos, and so on; the rows of each column
    ''' run through Parallel.For. The image spans [-r, r] in both axes, where r is TamañoPixelRegla,
    ''' and samples inside the circle of radius r are treated as points on a sphere.
    ''' </summary>
    Private Sub CalcularImagenRapida_parallel(ByVal Imagen As FastImage, ByVal NumeroHilo As Integer, ByVal NumeroHilos As Integer)

        ' r = (FXmax - FXmin) / (XMax - XMin). For example 4 / 800 gives 0.005, and with a
        ' 201-pixel width SaltoX = 2r / 200 = 0.00005. The grid is x1 for previews and x2 for
        ' ARCHIVO and FOTOGRAMA; PixelesMuestreados is the grid value squared, so a grid of 2
        ' means 4 samples per pixel.
        Dim TamañoPixelRegla As Double = (_Parametros.FXmax - _Parametros.FXmin) / (_Parametros.XMax - _Parametros.XMin), 'PINTAR
            TamañoPixelReglaCuadrado As Double = TamañoPixelRegla ^ 2, 'CALCULAR AL LÍMITE
            TamañoPixelReglaMax As Double = 2 * TamañoPixelRegla, 'CALCULAR AL LÍMITE
            PosicionCentralX As Double = _Parametros.FXmax - (_Parametros.FXmax - _Parametros.FXmin) / 2, 'PINTAR
            PosicionCentralY As Double = _Parametros.FYmax - (_Parametros.FYmax - _Parametros.FYmin) / 2, 'PINTAR
            TamañoCuadrado As Double = TamañoPixelRegla, 'CALCULAR AL LÍMITE
            TamañoRejilla As Enumeraciones.TamañoRejillaAntiAlias =
            If(Tipo <> Enumeraciones.TipoEsfera.ARCHIVO AndAlso
               Tipo <> Enumeraciones.TipoEsfera.FOTOGRAMA, Enumeraciones.TamañoRejillaAntiAlias.x1, Enumeraciones.TamañoRejillaAntiAlias.x2), 'Decidir fuera de las iteraciones.
            FRangoMX As Double = -TamañoPixelRegla,
            TamañoMxX As Double = TamañoPixelRegla,
            FRangoMY As Double = -TamañoPixelRegla,
            TamañoMxY As Double = TamañoPixelRegla,
            SaltoX As Double = (TamañoMxX - FRangoMX) / (Imagen.Width - 1), 'PINTAR
            SaltoY As Double = (TamañoMxY - FRangoMY) / (Imagen.Height - 1), 'PINTAR
            DivisorTamañoPixel As Double = SaltoX / CInt(TamañoRejilla), 'PINTAR
            DivisorTamañoPixelY As Double = SaltoY / CInt(TamañoRejilla), 'PINTAR
            SaltoXR As Double = DivisorTamañoPixel, 'PINTAR
            SaltoYR As Double = DivisorTamañoPixelY, 'PINTAR
            PixelesMuestreados As Integer = CInt(CInt(TamañoRejilla) ^ 2)

        ' One drawing object per call, shared by all row tasks of this thread.
        Dim AlgoritmoDibujo As New AlgoritmoDibujo(_Parametros)

        Dim AlgoritmoColor As Boolean = False, DXYAlgoritmo As String = Nothing, TrampaOrbital As String = Nothing, Colores As String = Nothing
        _Parametros.DameDatosAlgoritmo(AlgoritmoColor, DXYAlgoritmo, TrampaOrbital, Colores)

        ' In DIFERENCIACION lighting the step passed to DameColor is scaled by ReguladorSalto.
        If _Parametros.ModoIluminacion = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then 'INCLUYE TAMAÑO DE PIXEL PARA AGREGAR AL CÁLCULO DE COLOR, EN CASO DE DIFERENCIACIÓN.
            SaltoXR *= AlgoritmoDibujo.ReguladorSalto 'CONFIGURADOR
            SaltoYR *= AlgoritmoDibujo.ReguladorSalto 'CONFIGURADOR
        End If

        ' With 4 threads, thread 1 handles columns 1, 5, 9 and so on; FilaIterada is the x
        ' coordinate despite its name.
        For FilaIterada As Integer = NumeroHilo To Imagen.Width - 1 Step NumeroHilos
            ' All per-sample state is declared inside the lambda, so rows running in parallel do
            ' not share accumulators.
            Parallel.For(0, Imagen.Height,
                Sub(ColumnaIterada As Integer)
                    ' x = -r + SaltoX * column: with 201 columns, column 0 is -r, column 100 is 0
                    ' and column 200 is r.
                    Dim EsferaXDeCoordenada As Double = FRangoMX + SaltoX * FilaIterada,
                        EsferaYDeCoordenada As Double,
                        EsferaZDeCoordenada As Double,
                        RX As Double,
                        RY As Double,
                        ColorRGB As Color,
                        Profundidad, Opacidad As Byte,
                        TotalOpacidadFoto As Integer = 0,
                        TotalRojo As Integer = 0,
                        TotalVerde As Integer = 0,
                        TotalAzul As Integer = 0

                    For FilaXEsferizada As Integer = 0 To CInt(TamañoRejilla) - 1  'CONVERTIDO EN FACTOR
                        ' Each sub-column restarts at the pixel's top edge, y = r - SaltoY * row.
                        EsferaYDeCoordenada = TamañoMxY - SaltoY * ColumnaIterada

                        For FilaYEsferizada As Integer = 0 To CInt(TamañoRejilla) - 1  'CONVERTIDO EN FACTOR

                            ' Samples outside the disc of radius r go to the background
                            ' accumulation below.
                            If Math.Sqrt(EsferaXDeCoordenada ^ 2 + EsferaYDeCoordenada ^ 2) <= TamañoPixelRegla Then
                                ' Hemisphere height shifted up by r, giving z from r at the rim to
                                ' 2r at the centre; Abs absorbs tiny negative rounding near the
                                ' rim.
                                EsferaZDeCoordenada = Math.Sqrt(Math.Abs(TamañoPixelReglaCuadrado - EsferaXDeCoordenada ^ 2 - EsferaYDeCoordenada ^ 2)) + TamañoCuadrado

                                ' Subtracting r recentres the point on the origin before
                                ' PosicionEsfera rotates it to the requested face.
                                Dim B3dS As _3D.Double3D = _3D.RotaPunto3D(New _3D.Double3D(EsferaXDeCoordenada, EsferaYDeCoordenada, EsferaZDeCoordenada - TamañoCuadrado), PosicionEsfera)

                                Dim B3dSombra As New _3D.Double3D
                                ' Frames also get the animation rotation RotacionEsfera, and a
                                ' second point rotated by PosicionSombra and RotacionSombra that
                                ' drives the shadow.
                                If Tipo = Enumeraciones.TipoEsfera.FOTOGRAMA Then
                                    'Marca una esfera por detrás en forma de sombra.
                                    B3dS = _3D.RotaPunto3D(New _3D.Double3D(B3dS.X, B3dS.Y, B3dS.Z), RotacionEsfera)

                                    B3dSombra = _3D.RotaPunto3D(New _3D.Double3D(EsferaXDeCoordenada, EsferaYDeCoordenada, EsferaZDeCoordenada - TamañoCuadrado), PosicionSombra)
                                    B3dSombra = _3D.RotaPunto3D(New _3D.Double3D(B3dSombra.X, B3dSombra.Y, B3dSombra.Z), RotacionSombra)
                                End If

                                ' Perspective with the eye at 2r: denominator 2r - (Z + r). Z = -r
                                ' gives RX = X + centre, Z = 0 gives 2X + centre, and Z = r makes
                                ' the denominator zero.
                                RX = TamañoPixelReglaMax * B3dS.X / (TamañoPixelReglaMax - (B3dS.Z + TamañoCuadrado)) + PosicionCentralX
                                RY = TamañoPixelReglaMax * B3dS.Y / (TamañoPixelReglaMax - (B3dS.Z + TamañoCuadrado)) + PosicionCentralY

                                ' Opacity fades linearly from Me.Opacidad at the rim (z = r) to 0
                                ' at the centre (z = 2r); with Opacidad 200, z = 1.5r gives 100.
                                Opacidad = CByte(Me.Opacidad - Me.Opacidad * (EsferaZDeCoordenada - TamañoPixelRegla) / TamañoPixelRegla)
                                ' Infinite or NaN projections, such as a zero denominator, fall
                                ' through and count as background.
                                If Not Double.IsInfinity(RX) And Not Double.IsInfinity(RY) And Not Double.IsNaN(RX) And Not Double.IsNaN(RY) Then

                                    ColorRGB = DameColor(AlgoritmoDibujo, Opacidad, RX, RY, SaltoXR, SaltoYR, AlgoritmoColor, DXYAlgoritmo, TrampaOrbital, Colores)

                                    If Tipo = Enumeraciones.TipoEsfera.FOTOGRAMA Then
                                        'PASO PROFUNDIDAD
                                        If B3dSombra.Y >= -TamañoPixelRegla * 0.1 AndAlso B3dSombra.Y < 0 Then
                                            ' Shadow strength from B3dSombra.Y: it ramps from 0 to
                                            ' 180 across [-0.1r, 0), stays at 180 over [0, r] and
                                            ' is 0 elsewhere; Y = -0.05r gives 90.
                                            Profundidad = CByte((TamañoPixelRegla * 0.1 + B3dSombra.Y) * 180 / (TamañoPixelRegla * 0.1))
                                        ElseIf B3dSombra.Y >= 0 AndAlso B3dSombra.Y <= TamañoPixelRegla Then
                                            Profundidad = 180
                                        Else
                                            Profundidad = 0
                                        End If
                                        ' Blends black over the fractal colour with alpha
                                        ' Profundidad.
                                        ColorRGB = MezclaColoresAlpha_RGB(Color.Black, Profundidad, ColorRGB)
                                    End If

                                    'MUESTREA COLOR DEL ALGORITMO
                                    TotalOpacidadFoto += 255
                                    ' Sphere samples always add alpha 255; Opacidad only reaches
                                    ' DameColor.
                                    TotalRojo += ColorRGB.R
                                    TotalVerde += ColorRGB.G
                                    TotalAzul += ColorRGB.B
                                    ' Jumps past the background sums but still steps y to the next
                                    ' sub-sample.
                                    GoTo AcabadoDefinitivo
                                End If
                            End If

                            ' Background samples add alpha only when CHKFondo is checked, but
                            ' their colour channels always add the exterior colour.
                            If Me.CHKFondo.Checked Then
                                TotalOpacidadFoto += 255
                            End If

                            TotalRojo += CDColorExterior.Color.R
                            TotalVerde += CDColorExterior.Color.G
                            TotalAzul += CDColorExterior.Color.B
AcabadoDefinitivo:
                            EsferaYDeCoordenada -= DivisorTamañoPixelY
                        Next
                        EsferaXDeCoordenada += DivisorTamañoPixel
                    Next

                    ' Averages the sub-samples: 3 sphere samples plus 1 transparent background
                    ' sample give 765 / 4, which rounds to 191.
                    TotalOpacidadFoto = CInt(TotalOpacidadFoto / PixelesMuestreados)

                    TotalRojo = CInt(TotalRojo / PixelesMuestreados)
                    TotalVerde = CInt(TotalVerde / PixelesMuestreados)
                    TotalAzul = CInt(TotalAzul / PixelesMuestreados)

                    ' FilaIterada is x and ColumnaIterada is y.
                    Imagen.SetPixel(FilaIterada, ColumnaIterada, Color.FromArgb(TotalOpacidadFoto, TotalRojo, TotalVerde, TotalAzul))
                End Sub)

            ' Records the last finished column for this thread's progress.
            ProgresoSubprocesos(NumeroHilo) = FilaIterada

            ' Checked once per column, so an interrupt stops this thread after the column it is
            ' on.
            If Interrumpir Then

                Exit For

            End If
        Next

    End Sub

    ''' <summary>
    ''' Same mapping as CalcularImagenRapida_parallel, done sequentially; the pixel position is
    ''' carried in FilaX and FilaY and stepped instead of recomputed.
    ''' </summary>
    Private Sub CalcularImagenRapida(ByVal Imagen As FastImage, ByVal NumeroHilo As Integer, ByVal NumeroHilos As Integer)

        Dim TamañoPixelRegla As Double = (_Parametros.FXmax - _Parametros.FXmin) / (_Parametros.XMax - _Parametros.XMin), 'PINTAR
            TamañoPixelReglaCuadrado As Double = TamañoPixelRegla ^ 2, 'CALCULAR AL LÍMITE
            TamañoPixelReglaMax As Double = 2 * TamañoPixelRegla, 'CALCULAR AL LÍMITE
            PosicionCentralX As Double = _Parametros.FXmax - (_Parametros.FXmax - _Parametros.FXmin) / 2, 'PINTAR
            PosicionCentralY As Double = _Parametros.FYmax - (_Parametros.FYmax - _Parametros.FYmin) / 2, 'PINTAR
            TamañoCuadrado As Double = TamañoPixelRegla, 'CALCULAR AL LÍMITE
            TamañoRejilla As Enumeraciones.TamañoRejillaAntiAlias =
            If(Tipo <> Enumeraciones.TipoEsfera.ARCHIVO AndAlso
               Tipo <> Enumeraciones.TipoEsfera.FOTOGRAMA, Enumeraciones.TamañoRejillaAntiAlias.x1, Enumeraciones.TamañoRejillaAntiAlias.x2) 'Decidir fuera de las iteraciones.

        ' FilaX starts at this thread's first column, -r + SaltoX * NumeroHilo; FilaY starts at
        ' the top edge r.
        Dim FRangoMX As Double = -TamañoPixelRegla,
            TamañoMxX As Double = TamañoPixelRegla,
            FRangoMY As Double = -TamañoPixelRegla,
            TamañoMxY As Double = TamañoPixelRegla,
            SaltoX As Double = (TamañoMxX - FRangoMX) / (Imagen.Width - 1), 'PINTAR
            SaltoY As Double = (TamañoMxY - FRangoMY) / (Imagen.Height - 1), 'PINTAR
            DivisorTamañoPixel As Double = SaltoX / CInt(TamañoRejilla), 'PINTAR
            DivisorTamañoPixelY As Double = SaltoY / CInt(TamañoRejilla), 'PINTAR
            SaltoXR As Double = DivisorTamañoPixel, 'PINTAR
            SaltoYR As Double = DivisorTamañoPixelY, 'PINTAR
            FilaX As Double = FRangoMX + SaltoX * NumeroHilo, 'PINTAR
            FilaY As Double = TamañoMxY, 'PINTAR
            EsferaXDeCoordenada As Double = FilaX,
            EsferaYDeCoordenada As Double = FilaY,
            EsferaZDeCoordenada As Double,
            ColorRGB As Color = Nothing,
            TotalOpacidadFoto As Integer = 0,
            TotalRojo As Integer = 0,
            TotalVerde As Integer = 0,
            TotalAzul As Integer = 0,
            PixelesMuestreados As Integer = CInt(CInt(TamañoRejilla) ^ 2),
            RX As Double = 0,
            RY As Double = 0

        Dim AlgoritmoDibujo As New AlgoritmoDibujo(_Parametros)

        Dim AlgoritmoColor As Boolean = False, DXYAlgoritmo As String = Nothing, TrampaOrbital As String = Nothing, Colores As String = Nothing
        _Parametros.DameDatosAlgoritmo(AlgoritmoColor, DXYAlgoritmo, TrampaOrbital, Colores)

        If _Parametros.ModoIluminacion = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then 'INCLUYE TAMAÑO DE PIXEL PARA AGREGAR AL CÁLCULO DE COLOR, EN CASO DE DIFERENCIACIÓN.
            SaltoXR *= AlgoritmoDibujo.ReguladorSalto 'CONFIGURADOR
            SaltoYR *= AlgoritmoDibujo.ReguladorSalto 'CONFIGURADOR
        End If

        Dim Profundidad, Opacidad As Byte

        For FilaIterada As Integer = NumeroHilo To Imagen.Width - 1 Step NumeroHilos
            For ColumnaIterada As Integer = 0 To Imagen.Height - 1
                ' Each pixel starts from its own left edge with empty accumulators.
                EsferaXDeCoordenada = FilaX : TotalOpacidadFoto = 0 : TotalRojo = 0 : TotalVerde = 0 : TotalAzul = 0

                For FilaXEsferizada As Integer = 0 To CInt(TamañoRejilla) - 1  'CONVERTIDO EN FACTOR
                    EsferaYDeCoordenada = FilaY

                    For FilaYEsferizada As Integer = 0 To CInt(TamañoRejilla) - 1  'CONVERTIDO EN FACTOR

                        ' Same disc test as the parallel routine: samples outside radius r count
                        ' as background.
                        If Math.Sqrt(EsferaXDeCoordenada ^ 2 + EsferaYDeCoordenada ^ 2) <= TamañoPixelRegla Then
                            EsferaZDeCoordenada = Math.Sqrt(Math.Abs(TamañoPixelReglaCuadrado - EsferaXDeCoordenada ^ 2 - EsferaYDeCoordenada ^ 2)) + TamañoCuadrado

                            Dim B3dS As _3D.Double3D = _3D.RotaPunto3D(New _3D.Double3D(EsferaXDeCoordenada, EsferaYDeCoordenada, EsferaZDeCoordenada - TamañoCuadrado), PosicionEsfera)

                            Dim B3dSombra As New _3D.Double3D
                            If Tipo = Enumeraciones.TipoEsfera.FOTOGRAMA Then
                                'Marca una esfera por detrás en forma de sombra.
                                B3dS = _3D.RotaPunto3D(New _3D.Double3D(B3dS.X, B3dS.Y, B3dS.Z), RotacionEsfera)

                                B3dSombra = _3D.RotaPunto3D(New _3D.Double3D(EsferaXDeCoordenada, EsferaYDeCoordenada, EsferaZDeCoordenada - TamañoCuadrado), PosicionSombra)
                                B3dSombra = _3D.RotaPunto3D(New _3D.Double3D(B3dSombra.X, B3dSombra.Y, B3dSombra.Z), RotacionSombra)
                            End If

                            ' Same projection: the eye sits at 2r and Z = r makes the denominator
                            ' zero.
                            RX = TamañoPixelReglaMax * B3dS.X / (TamañoPixelReglaMax - (B3dS.Z + TamañoCuadrado)) + PosicionCentralX
                            RY = TamañoPixelReglaMax * B3dS.Y / (TamañoPixelReglaMax - (B3dS.Z + TamañoCuadrado)) + PosicionCentralY

                            Opacidad = CByte(Me.Opacidad - Me.Opacidad * (EsferaZDeCoordenada - TamañoPixelRegla) / TamañoPixelRegla)
                            If Not Double.IsInfinity(RX) And Not Double.IsInfinity(RY) And Not Double.IsNaN(RX) And Not Double.IsNaN(RY) Then

                                ColorRGB = DameColor(AlgoritmoDibujo, Opacidad, RX, RY, SaltoXR, SaltoYR, AlgoritmoColor, DXYAlgoritmo, TrampaOrbital, Colores)

                                If Tipo = Enumeraciones.TipoEsfera.FOTOGRAMA Then
                                    'PASO PROFUNDIDAD
                                    If B3dSombra.Y >= -TamañoPixelRegla * 0.1 AndAlso B3dSombra.Y < 0 Then
                                        Profundidad = CByte((TamañoPixelRegla * 0.1 + B3dSombra.Y) * 180 / (TamañoPixelRegla * 0.1))
                                    ElseIf B3dSombra.Y >= 0 AndAlso B3dSombra.Y <= TamañoPixelRegla Then
                                        Profundidad = 180
                                    Else
                                        Profundidad = 0
                                    End If
                                    ColorRGB = MezclaColoresAlpha_RGB(Color.Black, Profundidad, ColorRGB)
                                End If

                                'MUESTREA COLOR DEL ALGORITMO
                                TotalOpacidadFoto += 255
                                TotalRojo += ColorRGB.R
                                TotalVerde += ColorRGB.G
                                TotalAzul += ColorRGB.B
                                ' Skips the background sums for samples that hit the sphere.
                                GoTo AcabadoDefinitivo
                            End If
                        End If

                        If Me.CHKFondo.Checked Then
                            TotalOpacidadFoto += 255
                        End If

                        TotalRojo += CDColorExterior.Color.R
                        TotalVerde += CDColorExterior.Color.G
                        TotalAzul += CDColorExterior.Color.B
AcabadoDefinitivo:
                        EsferaYDeCoordenada -= DivisorTamañoPixelY
                    Next
                    EsferaXDeCoordenada += DivisorTamañoPixel
                Next

                ' Integer average over PixelesMuestreados, as in the parallel routine.
                TotalOpacidadFoto = CInt(TotalOpacidadFoto / PixelesMuestreados)

                TotalRojo = CInt(TotalRojo / PixelesMuestreados)
                TotalVerde = CInt(TotalVerde / PixelesMuestreados)
                TotalAzul = CInt(TotalAzul / PixelesMuestreados)

                Imagen.SetPixel(FilaIterada, ColumnaIterada, Color.FromArgb(TotalOpacidadFoto, TotalRojo, TotalVerde, TotalAzul))

                ' Moves one pixel down for the next row.
                FilaY -= SaltoY

            Next
            ' Jumps NumeroHilos columns to this thread's next column, and FilaY goes back to the
            ' top.
            FilaX += SaltoX * NumeroHilos
            FilaY = TamañoMxY

            ProgresoSubprocesos(NumeroHilo) = FilaIterada

            ' The stop request is honoured between columns.
            If Interrumpir Then

                Exit For

            End If
        Next

    End Sub

    ''' <summary>
    ''' Runs once resizing ends, passing this form and 35, 35 to CompruebaCampoMagnetico.
    ''' </summary>
    Private Sub FRMRiemann_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        MainFormInstance.CompruebaCampoMagnetico(New Form() {Me}, 35, 35)
    End Sub

    ''' <summary>
    ''' On switching to the front view the viewers are emptied and the tooltips are rebuilt with the
    ''' front-face texts.
    ''' </summary>
    Private Sub RBVistaDelantera_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBVistaDelantera.CheckedChanged
        If RBVistaDelantera.Checked Then
            PBVisorCentral.Image = Nothing
            PBVisorSuperior.Image = Nothing
            PBVisorInferior.Image = Nothing
            PBVisorIzquierda.Image = Nothing
            PBVisorDerecha.Image = Nothing
            ' RemoveAll drops the previous tooltips before the front-face texts are set.
            TTAclaracionVistas.RemoveAll()
            TTAclaracionVistas.InitialDelay = 800
            TTAclaracionVistas.AutoPopDelay = 10000
            TTAclaracionVistas.ReshowDelay = 0
            TTAclaracionVistas.IsBalloon = True
            TTAclaracionVistas.BackColor = ColorAzulClaro
            TTAclaracionVistas.ToolTipIcon = ToolTipIcon.Info
            TTAclaracionVistas.ToolTipTitle = Recursos.GetString("FRMRiemann_VistaDelantera", CIRecursos)
            TTAclaracionVistas.SetToolTip(PBVisorCentral, Recursos.GetString("FRMRiemann_CaraDelantera", CIRecursos))
            TTAclaracionVistas.SetToolTip(CHKCentral, Recursos.GetString("FRMRiemann_CaraDelantera", CIRecursos))
            TTAclaracionVistas.SetToolTip(PBVisorSuperior, Recursos.GetString("FRMRiemann_CaraSuperior", CIRecursos))
            TTAclaracionVistas.SetToolTip(CHKSuperior, Recursos.GetString("FRMRiemann_CaraSuperior", CIRecursos))
            TTAclaracionVistas.SetToolTip(PBVisorDerecha, Recursos.GetString("FRMRiemann_CaraDerecha", CIRecursos))
            TTAclaracionVistas.SetToolTip(CHKDerecha, Recursos.GetString("FRMRiemann_CaraDerecha", CIRecursos))
            TTAclaracionVistas.SetToolTip(PBVisorInferior, Recursos.GetString("FRMRiemann_CaraInferior", CIRecursos))
            TTAclaracionVistas.SetToolTip(CHKInferior, Recursos.GetString("FRMRiemann_CaraInferior", CIRecursos))
            TTAclaracionVistas.SetToolTip(PBVisorIzquierda, Recursos.GetString("FRMRiemann_CaraIzquierda", CIRecursos))
            TTAclaracionVistas.SetToolTip(CHKIzquierda, Recursos.GetString("FRMRiemann_CaraIzquierda", CIRecursos))

            ' Only when visible: refreshing NuevosDatos picks up the changed view flag, so the
            ' restarted timer renders again.
            If Me.Visible Then
                ObtenerDatos()

                LBLSuperior.Visible = False
                LBLCentral.Visible = False
                LBLInferior.Visible = False
                LBLIzquierda.Visible = False
                LBLDerecha.Visible = False
                LBLCentral.Text = Recursos.GetString("FRMRiemann_Delantera", CIRecursos)
                ' Centres the label under the central viewer: X 10, width 200 and a 60-wide label
                ' give 10 + 100 - 30 = 80.
                LBLCentral.Left = PBVisorCentral.Location.X + PBVisorCentral.Width / 2 - LBLCentral.Width / 2
                Me.Temporizador.Start()
            End If

        End If
    End Sub

#End Region

End Class
