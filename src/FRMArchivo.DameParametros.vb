' Turns a loaded parameter set into the live parameters a render uses, and resumes a hibernated
' render in the renderer window. DameParametros copies each section in turn. Formulas,
' superformulas, patterns and palettes are looked up by name, and any that are not available are
' replaced with defaults. Names that cannot be found go to the splash screen text while the splash
' is open; otherwise they are collected and shown in one dialog per kind at the end. The shared
' buffers PaletasVolatilesTrampa and PaletasVolatilesColoracion are read and then emptied, so each
' buffered palette is used by one call only.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Numerics
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Text

Partial Friend Class FRMArchivo
    Inherits Form

#Region "Declaraciones"

#End Region

    ''' <summary>
    ''' Shows or restores the renderer window, then hands it the hibernated state, unless a render
    ''' is already running there.
    ''' </summary>
    Private Sub ReanudarBackupRenderizador(ByVal ArchivoF2ZH As String, ByVal Hibernacion As HibernacionPortable, ByVal Parametros As ParametrosPortables)

        Const MARGEN As Integer = 300

        ' The window is only placed next to this form when it is hidden and this form is visible
        ' in normal state; otherwise it keeps its own position.
        If Not FRMRenderizador.Visible Then
            If Me.Visible AndAlso Me.WindowState = FormWindowState.Normal Then
                FRMRenderizador.StartPosition = FormStartPosition.Manual
                ' Moves the window 300 px right when the gap left of this form is smaller than the
                ' room to its right, and 300 px left otherwise. With a client width of 1200 and
                ' X=100: 100 < 1200-400 gives Left=400. With X=900: 900 < 0 is false, so Left=600.
                FRMRenderizador.Left = Me.Location.X + If(Me.Location.X < MainFormInstance.Espacio.ClientSize.Width - (Me.Location.X + MARGEN), MARGEN, -MARGEN)
                FRMRenderizador.Top = Math.Max(0, Me.Location.Y)
            End If
            ' Opens the window through the same handler the menu item uses, so opening it here
            ' behaves the same as opening it from the menu.
            MainFormInstance.SubmenuVerRenderizador_Click(MainFormInstance.SubmenuVerRenderizador, Nothing)
        Else
            ' If the window is already visible but minimized, it is only restored; its position is
            ' left as it is.
            If FRMRenderizador.WindowState = FormWindowState.Minimized Then
                FRMRenderizador.WindowState = FormWindowState.Normal
            End If
        End If

        ' The start button's caption shows whether a render is running. While it reads the
        ' localized "stop" text, resuming is refused and a message is shown.
        If FRMRenderizador.BTNIniciar.Text <> Recursos.GetString("General_Detener", CIRecursos) Then
            Call FRMRenderizador.ReanudaHibernacion(ArchivoF2ZH, Hibernacion, Parametros)
        Else
            MsgBox(Recursos.GetString("FRMArchivo_Mensaje19", CIRecursos), MsgBoxStyle.Information, Recursos.GetString("General_Atencion", CIRecursos))
        End If

    End Sub

    ''' <summary>
    ''' Builds the result in a fixed order: algorithm and formula, coordinates, orbit traps, base
    ''' colouring and main palette, distance formula, fractal constants, derived values, then the
    ''' optional missing-item dialogs. Origen selects where volatile palettes come from, and Objetos
    ''' is only read when Origen is HISTORIAL.
    ''' </summary>
    Friend Function DameParametros(ByVal Datos As ParametrosPortables,
                            ByVal Objetos As HistorialCambiosJSON.Objetos,
                            ByVal Origen As OrigenCargaParametros,
                            ByVal InformarErrores As Boolean) As ParametrosAlgoritmo

        Dim p As New ParametrosAlgoritmo(Nothing)
        ' These three lists start empty (upper bound -1). Each grows by one with ReDim Preserve
        ' when a new missing name appears, and Array.IndexOf keeps out duplicates.
        Dim StrPaletasNoDisponibles(-1) As String
        Dim StrPatronesNoDisponibles(-1) As String
        Dim StrFormulasNoDisponibles(-1) As String
        ' This local copy can be downgraded to MANDELBROT below. The final value drives the
        ' default palette lookups, p.Algoritmo and the coordinate setup.
        Dim Algoritmo As AlgoritmoFractal = Datos.Fractal.Algoritmo

        If EsFamiliaFormula(Algoritmo) Then
            If FRMFormula.Habilitado Then
                ' Len gives an Integer, and any non-zero length counts as True. An empty name
                ' skips the lookup, leaving p.Formula as Nothing, which leads to the warning and
                ' the default formula.
                If Len(Datos.Fractal.ParametrosFormula.Nombre) Then
                    p.Formula = DameFormulaPorNombre(Datos.Fractal.ParametrosFormula.Nombre)
                End If
                If IsNothing(p.Formula) Then
                    Dim Aviso As New DLGMensajes(TipoDialogo.INFORMACION,
                                         Replace(Recursos.GetString("FRMArchivo_Mensaje27", CIRecursos),
                                                 "###",
                                                 Datos.Fractal.ParametrosFormula.Nombre, 1, 1),
                                         SystemIcons.Exclamation.ToBitmap,
                                         Recursos.GetString("General_Atencion", CIRecursos),
                                         3, True)
                    ' Falls back to the formula stored under the default name. If that one is not
                    ' loaded either, p.Formula stays Nothing.
                    p.Formula = DameFormulaPorNombre(Recursos.GetString("General_STRPorDefecto", CIGuardar))
                End If
            Else
                Dim Aviso As New DLGMensajes(TipoDialogo.INFORMACION,
                                     Replace(Recursos.GetString("FRMArchivo_Mensaje27", CIRecursos),
                                             "###",
                                             Datos.Fractal.ParametrosFormula.Nombre, 1, 1),
                                     SystemIcons.Exclamation.ToBitmap,
                                     Recursos.GetString("General_Atencion", CIRecursos),
                                     3, True)
                ' With the formula window disabled, a formula-family fractal is loaded as a
                ' Mandelbrot. The warning above still shows the formula name that was requested.
                Algoritmo = AlgoritmoFractal.MANDELBROT
            End If
        End If
        p.FXmin = Datos.Fractal.ParametrosAlgoritmo.Coordenadas.Xmin
        p.FXmax = Datos.Fractal.ParametrosAlgoritmo.Coordenadas.Xmax
        p.FYmin = Datos.Fractal.ParametrosAlgoritmo.Coordenadas.Ymin
        p.FYmax = Datos.Fractal.ParametrosAlgoritmo.Coordenadas.Ymax
        p.Iteraciones = Datos.Fractal.ParametrosAlgoritmo.Iteraciones

        'Leemos las trampas
        Dim Estado As TipoTrampa = Datos.Coloracion.TipoTrampaOrbital
        ' Trampas grows by one entry for each stored trap, so its Length while building a trap
        ' equals that trap's zero-based index. That index is the key used to match volatile
        ' palettes.
        Dim Trampas(-1) As Trampa
        Dim Nombre, StrFormula As String

        For Each Trampa As ColoracionTrampa_SER In Datos.Coloracion.Trampa
            Dim Modo As AlgoritmoTrampaOrbital = Trampa.Algoritmo
            Dim Radio As Double = Trampa.Radio
            Dim Color As Color = Trampa.ColorExterior
            Nombre = Recursos.GetString("General_STRPorDefecto", CIGuardar)
            ' Any mode other than PATRON gets the default pattern name, whatever pattern was
            ' stored.
            If Trampa.Patron = Recursos.GetString("General_STRPorDefecto", CIGuardar) OrElse Not Modo = AlgoritmoTrampaOrbital.PATRON Then
                Nombre = Recursos.GetString("General_STRPorDefecto", CIGuardar)
            ElseIf Trampa.Patron = Recursos.GetString("General_Anillos", CIGuardar) Then
                Nombre = Recursos.GetString("General_Anillos", CIGuardar)
            ElseIf (Trampa.Patron = Recursos.GetString("General_FFE", CIGuardar) OrElse Trampa.Patron = "* EFF") Then
                Nombre = Recursos.GetString("General_FFE", CIGuardar)
            ElseIf New FileInfo(CarpetaPatronesFF & "\" & Trampa.Patron).Exists Then
                Nombre = Trampa.Patron
            Else
                ' While the splash screen is still open, the missing name is added to its text
                ' instead of the list, so it does not reach the final dialog.
                If Not My.SplashScreenProperties.SplashClosing Then
                    SplashScreenInstance.Texto &= " " & Replace(Recursos.GetString("FRMArchivo_Estado04", CIRecursos), "###", LCase(Trampa.Patron))
                ElseIf Array.IndexOf(Of String)(StrPatronesNoDisponibles, Trampa.Patron) = -1 Then
                    ReDim Preserve StrPatronesNoDisponibles(StrPatronesNoDisponibles.Length)
                    StrPatronesNoDisponibles(StrPatronesNoDisponibles.Length - 1) = Trampa.Patron
                End If
            End If
            StrFormula = Recursos.GetString("General_STRPorDefecto", CIGuardar)
            ' A trap formula other than the default is kept only if a superformula with exactly
            ' that name is loaded; otherwise the trap uses the default.
            If Trampa.Formula <> StrFormula Then
                If Not IsNothing(DameSuperFormulaPorNombre(Trampa.Formula)) Then
                    StrFormula = Trampa.Formula
                ElseIf Not My.SplashScreenProperties.SplashClosing Then
                    SplashScreenInstance.Texto &= " " & Replace(Recursos.GetString("FRMArchivo_Estado12", CIRecursos), "###", LCase(Trampa.Formula))
                ElseIf Array.IndexOf(Of String)(StrFormulasNoDisponibles, Trampa.Formula) = -1 Then
                    ReDim Preserve StrFormulasNoDisponibles(StrFormulasNoDisponibles.Length)
                    StrFormulasNoDisponibles(StrFormulasNoDisponibles.Length - 1) = Trampa.Formula
                End If
            End If
            Dim NombrePaleta As String = Trampa.Paleta.Nombre
            Dim FPaleta As Paleta = Nothing
            ' Volatile palettes are matched by Posicion rather than by name. For example, the
            ' third trap (Trampas.Length = 2) takes the palette whose Posicion is 2. Palettes come
            ' from Objetos when loading from history, and from the shared trap buffer otherwise.
            If EsPaletaVolatil(NombrePaleta) Then
                If Origen = OrigenCargaParametros.HISTORIAL AndAlso Not IsNothing(Objetos.PaletasVolatiles) AndAlso Objetos.PaletasVolatiles.Length > 0 Then
                    For Each PaletaColor As Paleta In Objetos.PaletasVolatiles
                        If PaletaColor.Posicion = Trampas.Length Then
                            FPaleta = New Paleta(NombrePaleta, PaletaColor.Colores, PaletaColor.Desplazamiento, PaletaColor.MatrizEditor, PaletaColor.Posicion)
                            Exit For
                        End If
                    Next
                ElseIf Not IsNothing(PaletasVolatilesTrampa) AndAlso PaletasVolatilesTrampa.Length > 0 Then
                    For Each PaletaColor As Paleta In PaletasVolatilesTrampa
                        If PaletaColor.Posicion = Trampas.Length Then
                            FPaleta = New Paleta(NombrePaleta, PaletaColor.Colores, PaletaColor.Desplazamiento, PaletaColor.MatrizEditor, PaletaColor.Posicion)
                            Exit For
                        End If
                    Next
                End If
            End If

            Dim Centro As New Complex(Trampa.Desplazamiento.Real, Trampa.Desplazamiento.Imaginary)
            Dim Opacidad As Double = Trampa.Opacidad
            Dim Mode As ModoColoracionTrampa = Trampa.Modo
            Dim Rotacion As Double = Trampa.Rotacion
            ' When no volatile palette supplied colours, the palette is loaded by name. The
            ' algorithm is passed only for the default name, so only the default palette depends
            ' on the fractal type; any other name gets -1.
            If IsNothing(FPaleta.Colores) Then
                FPaleta = DamePaleta(NombrePaleta,
                                     If(NombrePaleta = Recursos.GetString("General_STRPorDefecto", CIGuardar),
                                        Algoritmo, -1), False, -1, Nothing)
                ' Given the trap index, the same Posicion key used when matching volatile
                ' palettes.
                FPaleta.Posicion = Trampas.Length
            End If

            Select Case Modo
                Case AlgoritmoTrampaOrbital.NINGUNA
                Case AlgoritmoTrampaOrbital.PATRON
                Case Else
                    ' Only colouring modes that use a palette are checked. A palette returned
                    ' under a different name means the requested one was replaced, so the
                    ' requested name is recorded once.
                    If NombrePaleta <> FPaleta.Nombre AndAlso Array.IndexOf(StrPaletasNoDisponibles, NombrePaleta) = -1 Then
                        ReDim Preserve StrPaletasNoDisponibles(StrPaletasNoDisponibles.Length)
                        StrPaletasNoDisponibles(StrPaletasNoDisponibles.Length - 1) = NombrePaleta
                    End If
            End Select
            ' The stored offset is applied whichever palette was actually resolved.
            FPaleta.Desplazamiento = Trampa.Paleta.Desplazamiento
            ReDim Preserve Trampas(Trampas.Length)
            Trampas(Trampas.Length - 1) = New Trampa(Modo, Opacidad, Centro, Radio, Color, Nombre, FPaleta, Mode, Rotacion, StrFormula, Trampa.Angulo)

        Next
        ' The trap buffer is emptied after the loop, even if none of its palettes matched.
        PaletasVolatilesTrampa = New Paleta() {}
        ' p was just created, so this only disposes whatever trap the constructor created, before
        ' it is replaced.
        If Not IsNothing(p.TrampaOrbital) Then p.TrampaOrbital.Dispose()
        ' With no stored traps the parameterless TrampaOrbital is used, and the stored trap type
        ' Estado is ignored.
        If Trampas.Length = 0 Then
            p.TrampaOrbital = New TrampaOrbital()
        Else
            p.TrampaOrbital = New TrampaOrbital(Trampas, Estado)
        End If

        'Leemos la coloración
        p.ColoracionUltimaIteracion = Datos.Coloracion.ModoUltimaIteracion
        p.ColorUltimaIteracion = Datos.Coloracion.Base.ColorUltimaIteracion
        p.CorreccionGamma = Datos.Coloracion.CorreccionGamma
        p.Coloracion = Datos.Coloracion.Base.Algoritmo
        p.DistanciaCentro = New Complex(Datos.Coloracion.Base.Centro.Real, Datos.Coloracion.Base.Centro.Imaginary)
        p.DistanciaInicial = Datos.Coloracion.Base.Distancia
        p.DistanciaRotacion = Datos.Coloracion.Base.Rotacion
        p.DistanciaForma = Datos.Coloracion.Base.Forma
        p.AnguloReferencia = Datos.Coloracion.Base.Angulo
        p.ModoColoracion = Datos.Coloracion.Base.Modo
        p.ModoIluminacion = Datos.Coloracion.Base.Luz
        p.AnguloLuz = Datos.Coloracion.Base.AnguloLuz
        p.AlturaLuz = Datos.Coloracion.Base.AlturaLuz
        p.ColorSombra = Datos.Coloracion.Base.ColorSombra

        ' Posicion -1 marks the main palette, while traps use 0 and up. The first three branches
        ' take a buffered palette as it is. Only the Else branch extracts the last-iteration
        ' colour and checks for a replaced palette name.
        If Origen = OrigenCargaParametros.HISTORIAL AndAlso Not IsNothing(Objetos.PaletasVolatiles) AndAlso Objetos.PaletasVolatiles.Length > 0 AndAlso Objetos.PaletasVolatiles(0).Posicion = -1 Then
            p.PaletaPrincipal = Objetos.PaletasVolatiles(0)
        ElseIf (Origen = OrigenCargaParametros.HIBERNADOS Or Origen = OrigenCargaParametros.EXTERNOS_F2ZH) AndAlso
                Not IsNothing(PaletasVolatilesColoracion) AndAlso
            PaletasVolatilesColoracion.Length > 0 AndAlso PaletasVolatilesColoracion(0).Posicion = -1 Then
            p.PaletaPrincipal = PaletasVolatilesColoracion(0)
            ' The buffered palette takes the name stored in the file, so it is not compared
            ' against it later.
            p.PaletaPrincipal.Nombre = Datos.Coloracion.Base.Paleta.Nombre
            PaletasVolatilesColoracion = New Paleta() {}
        ElseIf (Origen = OrigenCargaParametros.EXTERNOS) AndAlso
                Not IsNothing(PaletasVolatilesColoracion) AndAlso
            PaletasVolatilesColoracion.Length > 0 AndAlso PaletasVolatilesColoracion(0).Posicion = -1 Then
            p.PaletaPrincipal = PaletasVolatilesColoracion(0)
            p.PaletaPrincipal.Nombre = Datos.Coloracion.Base.Paleta.Nombre
            PaletasVolatilesColoracion = New Paleta() {}
        Else
            ' For other origins, the buffer is used only when the stored name itself denotes a
            ' volatile palette.
            If EsPaletaVolatil(Datos.Coloracion.Base.Paleta.Nombre) AndAlso
                Not IsNothing(PaletasVolatilesColoracion) AndAlso
            PaletasVolatilesColoracion.Length > 0 AndAlso PaletasVolatilesColoracion(0).Posicion = -1 Then

                p.PaletaPrincipal = PaletasVolatilesColoracion(0)
                ' Empties the buffer, with the same effect as assigning an empty array in the
                ' branches above.
                ReDim PaletasVolatilesColoracion(-1)
            Else
                p.PaletaPrincipal = DamePaleta(Datos.Coloracion.Base.Paleta.Nombre, Algoritmo, False, -1, Nothing)
            End If

            ' Works on a copy so that shifting the colours below leaves the array of the looked-up
            ' palette unchanged.
            Dim ColoresEfectivos() As Color = DirectCast(p.PaletaPrincipal.Colores.Clone, Color())

            ' In the PALETA and PALETA_SOBRE_TRAMPA last-iteration modes, a palette with at least
            ' 256 colours gives up its first colour as the last-iteration colour. With 257
            ' colours, entry 0 becomes ColorUltimaIteracion, entries 1..256 shift down to 0..255,
            ' and the ReDim to upper bound 255 keeps those 256.
            If Not IsNothing(ColoresEfectivos) AndAlso ColoresEfectivos.Length >= 256 AndAlso
                (p.ColoracionUltimaIteracion = ModoColoracionUltimaIteracion.PALETA OrElse
                  p.ColoracionUltimaIteracion = ModoColoracionUltimaIteracion.PALETA_SOBRE_TRAMPA) Then

                p.ColorUltimaIteracion = ColoresEfectivos(0)
                Array.Copy(ColoresEfectivos, 1, ColoresEfectivos, 0, ColoresEfectivos.Length - 1)

                ReDim Preserve ColoresEfectivos(ColoresEfectivos.Length - 2)

                ' Rebuilt with offset 0, no editor matrix and Posicion -1; the stored offset is
                ' applied further down.
                p.PaletaPrincipal = New Paleta(p.PaletaPrincipal.Nombre, ColoresEfectivos, 0, Nothing, -1)

            End If

            ' A name that differs from the stored one means the palette was replaced, so the
            ' stored name is reported once.
            If Datos.Coloracion.Base.Paleta.Nombre <> p.PaletaPrincipal.Nombre AndAlso Array.IndexOf(StrPaletasNoDisponibles, Datos.Coloracion.Base.Paleta.Nombre) = -1 Then
                ReDim Preserve StrPaletasNoDisponibles(StrPaletasNoDisponibles.Length)
                StrPaletasNoDisponibles(StrPaletasNoDisponibles.Length - 1) = Datos.Coloracion.Base.Paleta.Nombre
            End If

        End If

        ' Resolves the base distance formula with the same rules as the trap formulas: only the
        ' exact name of a loaded superformula is kept.
        StrFormula = Recursos.GetString("General_STRPorDefecto", CIGuardar)
        If Not Datos.Coloracion.Base.Formula = StrFormula Then
            If Not IsNothing(DameSuperFormulaPorNombre(Datos.Coloracion.Base.Formula)) Then
                StrFormula = Datos.Coloracion.Base.Formula
            ElseIf Not My.SplashScreenProperties.SplashClosing Then
                SplashScreenInstance.Texto &= " " & Replace(Recursos.GetString("FRMArchivo_Estado12", CIRecursos), "###", LCase(Datos.Coloracion.Base.Formula))
            ElseIf Array.IndexOf(Of String)(StrFormulasNoDisponibles, Datos.Coloracion.Base.Formula) = -1 Then
                ReDim Preserve StrFormulasNoDisponibles(StrFormulasNoDisponibles.Length)
                StrFormulasNoDisponibles(StrFormulasNoDisponibles.Length - 1) = Datos.Coloracion.Base.Formula
            End If
        End If
        p.DistanciaFormula = StrFormula
        ' Limits the stored offset to plus or minus the palette length. With Longitud 256, 300
        ' becomes 256 and -500 becomes -256.
        Dim Desp As Integer = Clamp(Datos.Coloracion.Base.Paleta.Desplazamiento, -p.PaletaPrincipal.Longitud, p.PaletaPrincipal.Longitud)
        p.PaletaPrincipal.Desplazamiento = Desp
        ' Runs only for the two distance-based colourings, after every distance field above has
        ' been assigned.
        If p.Coloracion = AlgoritmoColoracion.DISTANCIA_FORMA OrElse
           p.Coloracion = AlgoritmoColoracion.DISTANCIA_FORMULA Then p.InicializaFormaDistancia()
        p.RadioEscapeForma = Datos.Coloracion.Base.EscapeForma
        p.RadioEscapeFormula = Datos.Coloracion.Base.EscapeFormula
        p.RadioEscapeRotacion = Datos.Coloracion.Base.EscapeRotacion

        'Leemos el Fractal
        p.Algoritmo = Algoritmo
        p.RadioEscape = Datos.Fractal.ParametrosAlgoritmo.RadioEscape
        p.Tolerancia = Datos.Fractal.ParametrosAlgoritmo.Tolerancia
        p.SecuenciaLyapunov = Datos.Fractal.ParametrosAlgoritmo.SecuenciaLyapunov

        p.ExponenteDeZ = Datos.Fractal.ParametrosFormula.Exponente
        p.ConstanteC = New Complex(Datos.Fractal.ParametrosFormula.C.Real, Datos.Fractal.ParametrosFormula.C.Imaginary)

        p.ConstanteJ = New Complex(Datos.Fractal.ParametrosFormula.Jul.Real, Datos.Fractal.ParametrosFormula.Jul.Imaginary)
        p.IteracionJ = Datos.Fractal.ParametrosFormula.Iter
        p.ColoracionJ = Datos.Coloracion.Base.ColoracionJ

        p.ZInicial = New Complex(Datos.Fractal.ParametrosFormula.Z.Real, Datos.Fractal.ParametrosFormula.Z.Imaginary)
        p.ConstanteR = New Complex(Datos.Fractal.ParametrosFormula.R.Real, Datos.Fractal.ParametrosFormula.R.Imaginary)
        p.ConstanteD = New Complex(Datos.Fractal.ParametrosFormula.D.Real, Datos.Fractal.ParametrosFormula.D.Imaginary)
        p.Transformaciones = Datos.Fractal.ParametrosFormula.Transformaciones

        p.Rotacion = Datos.Fractal.ParametrosAlgoritmo.Rotacion
        p.Plano = Datos.Fractal.ParametrosAlgoritmo.Plano

        ' Runs with the final algorithm, which may be MANDELBROT after the formula fallback, and
        ' fills p's XMin..YMax separately from the FXmin..FYmax values copied earlier.
        InicializaCoordenadasEncaje(Algoritmo, p.XMin, p.XMax, p.YMin, p.YMax)

        ' Without an information block, VersionFFE and Comentario keep whatever the constructor
        ' gave them.
        If Not IsNothing(Datos.Informacion) Then
            p.VersionFFE = Datos.Informacion.VersionFFE
            p.Comentario = Datos.Informacion.ComentarioParametros
        End If

        ' Keeps the squared escape radius so it is computed once; a radius of 2 gives 4.
        p.auxRadioEscape2 = Math.Pow(p.RadioEscape, 2)
        ' The escape shape is used only with a non-zero shape radius in NORMAL colouring mode, and
        ' is initialised only in that case.
        p.auxUsarFormaEscape = p.RadioEscapeForma <> 0 AndAlso p.ModoColoracion = ModoColoracionBase.NORMAL
        If p.auxUsarFormaEscape Then p.InicializaFormaEscape()
        If (p.ModoIluminacion = TipoIluminacionBase.DIFERENCIACION OrElse p.ModoColoracion = ModoColoracionBase.SUAVE) AndAlso
            p.ExponenteDeZ <= 1 AndAlso EsVersionAnterior(Strings.Left(p.VersionFFE, InStr(p.VersionFFE, " ") - 1), "11.0.0.0") Then
            p.auxExponenteEfectivoIteracionSuaveRE = Math.Abs(p.ExponenteDeZ)
        Else
            ' In every other case the exponent is at least 2: 1.5 gives 2, and -3 gives 3.
            p.auxExponenteEfectivoIteracionSuaveRE = Math.Max(Math.Abs(p.ExponenteDeZ), 2)
        End If

        If InformarErrores Then
            If StrPatronesNoDisponibles.Length > 0 Then
                Dim StrP As String = Join(StrPatronesNoDisponibles, ", ")
                ' Joins the names and replaces the last ", " with the localized "and" word: "a, b,
                ' c" becomes "a, b" plus Replace starting at the last comma, giving "a, b" & " and
                ' c". A single name contains no comma and is left unchanged.
                If InStr(StrP, ", ") Then StrP = Strings.Left(StrP, InStrRev(StrP, ", ") - 1) & Replace(StrP, ", ", " " & Recursos.GetString("General_Y", CIRecursos) & " ", InStrRev(StrP, ", "), 1)
                ' The count decides between the plural message key and the singular one; the
                ' joined names replace the first "###".
                Dim Aviso As New DLGMensajes(TipoDialogo.INFORMACION,
                                     Replace(Recursos.GetString(If(StrPatronesNoDisponibles.Length > 1, "FRMArchivo_Mensaje14", "General_MensajeQ"), CIRecursos), "###", StrP, 1, 1),
                                     SystemIcons.Exclamation.ToBitmap,
                                     Recursos.GetString("General_Atencion", CIRecursos),
                                     3, True)
            End If

            If StrFormulasNoDisponibles.Length > 0 Then
                Dim StrP As String = Join(StrFormulasNoDisponibles, ", ")
                If InStr(StrP, ", ") Then StrP = Strings.Left(StrP, InStrRev(StrP, ", ") - 1) & Replace(StrP, ", ", " " & Recursos.GetString("General_Y", CIRecursos) & " ", InStrRev(StrP, ", "), 1)
                Dim Aviso As New DLGMensajes(TipoDialogo.INFORMACION,
                                     Replace(Recursos.GetString(If(StrFormulasNoDisponibles.Length > 1, "FRMArchivo_Mensaje22", "General_MensajeU"), CIRecursos), "###", StrP, 1, 1),
                                     SystemIcons.Exclamation.ToBitmap,
                                     Recursos.GetString("General_Atencion", CIRecursos),
                                     3, True)
            End If

            If StrPaletasNoDisponibles.Length > 0 Then
                Dim StrP As String = Join(StrPaletasNoDisponibles, ", ")
                If InStr(StrP, ", ") Then StrP = Strings.Left(StrP, InStrRev(StrP, ", ") - 1) & Replace(StrP, ", ", " " & Recursos.GetString("General_Y", CIRecursos) & " ", InStrRev(StrP, ", "), 1)
                Dim Aviso As New DLGMensajes(TipoDialogo.INFORMACION,
                                     Replace(Recursos.GetString(If(StrPaletasNoDisponibles.Length > 1, "FRMArchivo_Mensaje12", "FRMArchivo_Mensaje13"), CIRecursos), "###", StrP, 1, 1),
                                     SystemIcons.Exclamation.ToBitmap,
                                     Recursos.GetString("General_Atencion", CIRecursos),
                                     3, True)
            End If
        End If

        Return p

    End Function

    ''' <summary>
    ''' Linear search by exact name through the loaded superformulas. The first match is returned,
    ''' and Nothing if there is none.
    ''' </summary>
    Friend Function DameSuperFormulaPorNombre(ByVal Nombre As String) As SuperFormulaPortable

        For Each Superformula As SuperFormulaPortable In MainFormInstance.SuperFormulas
            If Superformula.Nombre = Nombre Then Return Superformula
        Next
        Return Nothing

    End Function

    ''' <summary>
    ''' Same lookup as above, over the regular formula list.
    ''' </summary>
    Friend Function DameFormulaPorNombre(ByVal Nombre As String) As FormulaPortable

        For Each Formula As FormulaPortable In MainFormInstance.Formulas
            If Formula.Nombre = Nombre Then Return Formula
        Next
        Return Nothing

    End Function

    ''' <summary>
    ''' Reads a text file of space-separated integers into a matrix indexed (column, row). Because
    ''' VB array bounds are inclusive, the matrix holds Ancho+1 by Alto+1 cells. Cells not covered
    ''' by the file stay 0.
    ''' </summary>
    Private Function VuelcaArchivoEnMatriz(ByVal Ancho As Integer, ByVal Alto As Integer, ByVal RutaArchivo As String) As Integer(,)

        Dim Matriz(Ancho, Alto) As Integer
        Dim strLinea As String = Nothing
        Dim i As Integer = 0
        Dim j As Integer = 0

        Using drArchivo As StreamReader = New FileInfo(RutaArchivo).OpenText
            strLinea = drArchivo.ReadLine
            While strLinea IsNot Nothing
                ' Keeps the UI responsive while a large file is being read.
                Application.DoEvents()
                For Each Valor As String In Split(strLinea, " ")
                    ' The string converts to Integer implicitly, so a non-numeric token throws,
                    ' including the empty token between two adjacent spaces. A row or column
                    ' beyond the bounds throws IndexOutOfRangeException.
                    Matriz(i, j) = Valor
                    i = i + 1
                Next
                strLinea = drArchivo.ReadLine
                ' Each line starts again at column 0 and moves down one row.
                i = 0
                j = j + 1
            End While
            drArchivo.Close()
        End Using
        Return Matriz

    End Function

End Class
