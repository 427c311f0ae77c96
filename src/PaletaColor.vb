Imports System.Drawing.Drawing2D
Module PaletaColor
    ''' <summary>
    ''' Default gradient used by DameColoresPaleta whenever no blend is passed: nine stops running
    ''' black, blues and greens, white at the middle, then yellows and oranges, and back to black at
    ''' the end. The interior positions are multiples of 1/8, passed through FormatNumber with two
    ''' decimals and converted back to Single, so they are eighths rounded to two decimals.
    ''' ColorBlend needs exactly as many Positions as Colors, starting at 0 and ending at 1; keep
    ''' both arrays at nine entries if a stop is changed.
    ''' </summary>
    Friend MezcladorPaletaFFE As ColorBlend = New ColorBlend With {.Positions = New Single() {0, FormatNumber(1 / 8, 2), FormatNumber(1 / 4, 2), FormatNumber(3 / 8, 2), FormatNumber(1 / 2, 2), FormatNumber(5 / 8, 2), FormatNumber(3 / 4, 2), FormatNumber(7 / 8, 2), 1},
                                                                   .Colors = New Color() {Color.Black,
                                                                                          Color.FromArgb(55, 86, 166),
                                                                                          Color.FromArgb(15, 176, 161),
                                                                                          Color.FromArgb(39, 179, 83),
                                                                                          Color.FromArgb(255, 255, 255),
                                                                                          Color.FromArgb(254, 242, 0),
                                                                                          Color.FromArgb(249, 161, 27),
                                                                                          Color.FromArgb(243, 101, 35),
                                                                                          Color.Black}}
    ''' <summary>
    ''' Comprueba si dos paletas son idénticas. Se comprueba tanto el nombre, como el desplazamiento y toda la secuencia de colores.
    ''' </summary>
    Friend Function Equals(PaletaA As Paleta, PaletaB As Paleta) As Boolean
        ' The checks run from cheapest to most expensive, and the first difference returns False.
        ' The final check compares serialized strings, which cover both the colour sequence and,
        ' when present, the editor blend.
        If PaletaA.Nombre <> PaletaB.Nombre Then Return False
        If PaletaA.Desplazamiento <> PaletaB.Desplazamiento Then Return False
        ' Comparing text rather than arrays means two palettes with the same RGB values but
        ' different alpha values still count as equal, since ColoresToString writes only R, G and
        ' B.
        If PaletaA.ColoresToString <> PaletaB.ColoresToString Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Guarda en un fichero una secuencia de colores pasados como parámetros. El fichero se guarda en formato antiguo.
    ''' </summary>
    Friend Sub GuardarPaletaEnArchivo(Ruta As String, Paleta As Paleta)
        ' The written text is exactly what ColoresToString produces: hex triplets and, if the
        ' palette has an editor blend, a second line with positions and blend colours.
        Dim Data As String = Paleta.ColoresToString

        ' FileMode.Create truncates an existing file or creates a new one. FileShare.None keeps
        ' other handles out while the bytes are written.
        Using Flujo As System.IO.FileStream = New System.IO.FileStream(Ruta, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.None)
            ' GetBytes returns only the encoded characters. The byte order mark flag given to the
            ' constructor affects GetPreamble, which is not written here, so the file starts
            ' directly with the text.
            Dim info As Byte() = New Text.UTF8Encoding(True).GetBytes(Data)
            Flujo.Write(info, 0, info.Length)
            Flujo.Flush()
            Flujo.Close()
        End Using
    End Sub
    ''' <summary>
    ''' Lee los colores de un archivo en formato antiguo y los convierte en una Paleta.
    ''' </summary>
    Friend Function DamePaletaDesdeArchivo(RutaArchivo As String, Nombre As String, Desplazamiento As Integer, Posicion As Integer) As Paleta
        ' Colours and blend are read separately from the same path. The blend may come back empty
        ' for files that carry only colours; it is passed on unchecked either way.
        Dim Colores() As Color = FRMArchivo.DameColoresDeArchivo_F2C_F2CC(RutaArchivo)
        Dim Mezclador As ColorBlend = FRMArchivo.DameMezcladorDeArchivo_F2CC(RutaArchivo)

        ' A missing or empty colour list is treated as an unreadable file. The palette is built
        ' only when there is at least one colour.
        If Not IsNothing(Colores) AndAlso Colores.Length > 0 Then
            Return New Paleta(Nombre, Colores, Desplazamiento, Mezclador, Posicion)
        Else
            ' On failure the caller gets a palette with no name, no colours, zero shift and no
            ' blend, but it keeps the requested Posicion so the slot in the FFP palette array is
            ' still identified. Callers can test Nombre or Colores for Nothing.
            Return New Paleta(Nothing, Nothing, Nothing, Nothing, Posicion)
        End If
    End Function
    ''' <summary>
    ''' Convierte el nombre de una paleta de las últimas versiones en el nombre de su paleta equivalente de versiones anteriores.
    ''' </summary>
    Friend Function DamePaletaEquivalenteV0(NombreDePaleta As String, Algoritmo As Enumeraciones.AlgoritmoFractal) As String
        ' Any name that is not one of the three recognised cases comes back unchanged.
        Dim PaletaEquivalente As String = NombreDePaleta

        ' Resource names are read with the saving culture, CIGuardar, so the comparison works
        ' against the names stored in files, not against the interface language.
        If NombreDePaleta = Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIGuardar) Then
            ' Select Case True picks the first case whose expression is True, so the order of
            ' families matters when an algorithm belongs to more than one. If the default name
            ' matches none of them, control leaves the Select and the original name is returned.
            Select Case True
                Case EsFamiliaMandelbrot(Algoritmo), EsFamiliaPhoenix(Algoritmo), EsFamiliaNova(Algoritmo), EsFamiliaBurningShip(Algoritmo)
                    Return Comun.Recursos.GetString("General_PaletaContinuaV0", Comun.CIGuardar)
                Case EsFamiliaIRF(Algoritmo), EsFamiliaFatou(Algoritmo), EsFamiliaCollatz(Algoritmo)
                    Return Comun.Recursos.GetString("General_PaletaBandeadaV0", Comun.CIGuardar)
                ' Mandelbox 2D algorithms with built-in colouring match no case here, so for them
                ' the default name is kept as is.
                Case (EsFamiliaMandelbox2D(Algoritmo) AndAlso Not TieneColoracionIntegrada(Algoritmo))
                    Return Comun.Recursos.GetString("General_PaletaBandeadaV0", Comun.CIGuardar)
                Case (Algoritmo = Enumeraciones.AlgoritmoFractal.NINGUNO)
                    Return Comun.Recursos.GetString("General_PaletaContinuaV0", Comun.CIGuardar)
            End Select
        ElseIf NombreDePaleta = Comun.Recursos.GetString("General_PaletaContinua", Comun.CIGuardar) Then
            Return Comun.Recursos.GetString("General_PaletaContinuaV0", Comun.CIGuardar)
        ElseIf NombreDePaleta = Comun.Recursos.GetString("General_PaletaBandeada", Comun.CIGuardar) Then
            Return Comun.Recursos.GetString("General_PaletaBandeadaV0", Comun.CIGuardar)
        End If

        ' Reached for custom or external names, and for the default name when no algorithm family
        ' matched.
        Return PaletaEquivalente
    End Function
    ''' <summary>
    ''' Proporciona una paleta a partir de su nombre.
    ''' </summary>
    Friend Function DamePaleta(NombrePaleta As String, Algoritmo As Enumeraciones.AlgoritmoFractal, Informar As Boolean, Optional Posicion As Integer = -1, Optional Version As String = Nothing) As Paleta
        ' PaletaComun is set by every branch that does not return directly. The final Return hands
        ' it back.
        Dim PaletaComun As Paleta = Nothing
        ' Stays Nothing except for the editor palette and custom F2CC palettes, the only cases
        ' that carry an editor blend.
        Dim MezcladorDegradado As ColorBlend = Nothing

        ' The default name resolves to a palette built from the algorithm family and never reaches
        ' the file lookup, so it always succeeds. That is why the failure path below can safely
        ' fall back to it.
        If NombrePaleta = Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIGuardar) Then
            ' First match wins. Julia-mode algorithms, except Phoenix and formula ones, are tested
            ' first and take 16 colours even if a later case would also match them.
            Select Case True
                ' Families in this group get 16 samples of the universal gradient, which gives
                ' visibly banded output.
                Case (EsModoJulia(Algoritmo) AndAlso Not EsFamiliaPhoenix(Algoritmo) AndAlso Not EsFamiliaFormula(Algoritmo)), EsFamiliaSpider(Algoritmo), EsFamiliaManowar(Algoritmo), EsFamiliaMagnet(Algoritmo), EsFamiliaIRF(Algoritmo), EsFamiliaFatou(Algoritmo), EsFamiliaCollatz(Algoritmo), (EsFamiliaMandelbox2D(Algoritmo) AndAlso Not TieneColoracionIntegrada(Algoritmo))
                    PaletaComun = New Paleta(NombrePaleta, DameColoresPaleta(16), 0, Nothing, Posicion)
                ' These families get 256 samples of the same gradient, fine enough to look
                ' continuous.
                Case EsFamiliaMandelbrot(Algoritmo), EsFamiliaPhoenix(Algoritmo), EsFamiliaNova(Algoritmo), EsFamiliaBurningShip(Algoritmo), EsFamiliaLambda(Algoritmo)
                    PaletaComun = New Paleta(NombrePaleta, DameColoresPaleta(256), 0, Nothing, Posicion)
                ' Algorithms drawn as objects, such as attractors, bifurcation diagrams and IFS
                ' figures, get a one-colour palette taken from DameColorPaletaEspecial.
                Case TienePaletaEspecial(Algoritmo)
                    PaletaComun = New Paleta(NombrePaleta, {DameColorPaletaEspecial(Algoritmo)}, 0, Nothing, Posicion)
                ' Any other algorithm also gets the 256-colour version of the universal gradient.
                Case Else
                    PaletaComun = New Paleta(NombrePaleta, DameColoresPaleta(256), 0, Nothing, Posicion)
            End Select
        Else
            Select Case NombrePaleta
                Case Comun.Recursos.GetString("General_PaletaAleatoriaRGB", Comun.CIGuardar), Comun.Recursos.GetString("General_PaletaAleatoria", Comun.CIGuardar)
                    ' All random palettes have 256 entries. Every call produces new colours from
                    ' the VB Rnd generator, so the same name gives a different palette each time.
                    Dim ColoresAleatorios(255) As Color

                    For Indice As Integer = 0 To ColoresAleatorios.Length - 1
                        ' 255 * Rnd() lies in [0, 255), and CByte rounds it to the nearest
                        ' integer, so each channel ranges from 0 to 255. The two random names
                        ' share this branch and give the same kind of palette.
                        ColoresAleatorios(Indice) = Color.FromArgb(CByte(255 * Rnd()), CByte(255 * Rnd()), CByte(255 * Rnd()))
                    Next
                    PaletaComun = New Paleta(NombrePaleta, ColoresAleatorios, 0, Nothing, Posicion)
                Case Comun.Recursos.GetString("General_PaletaAleatoriaR", Comun.CIGuardar)
                    Dim ColoresAleatorios(255) As Color
                    ' In the single-tint variants one channel is fixed at 255 and the other two
                    ' share one random intensity, giving tints of that primary colour that run
                    ' from the pure primary to white.
                    Dim Intencidad As Byte = 0

                    For Indice As Integer = 0 To ColoresAleatorios.Length - 1
                        ' The Double result is converted implicitly to Byte with rounding, so the
                        ' intensity stays within 0 to 255.
                        Intencidad = 255 * Rnd()
                        ColoresAleatorios(Indice) = Color.FromArgb(255, Intencidad, Intencidad)
                    Next
                    PaletaComun = New Paleta(NombrePaleta, ColoresAleatorios, 0, Nothing, Posicion)
                Case Comun.Recursos.GetString("General_PaletaAleatoriaG", Comun.CIGuardar)
                    Dim ColoresAleatorios(255) As Color
                    Dim Intencidad As Byte = 0

                    For Indice As Integer = 0 To ColoresAleatorios.Length - 1
                        Intencidad = 255 * Rnd()
                        ColoresAleatorios(Indice) = Color.FromArgb(Intencidad, 255, Intencidad)
                    Next
                    PaletaComun = New Paleta(NombrePaleta, ColoresAleatorios, 0, Nothing, Posicion)
                Case Comun.Recursos.GetString("General_PaletaAleatoriaB", Comun.CIGuardar)
                    Dim ColoresAleatorios(255) As Color
                    Dim Intencidad As Byte = 0

                    For Indice As Integer = 0 To ColoresAleatorios.Length - 1
                        Intencidad = 255 * Rnd()
                        ColoresAleatorios(Indice) = Color.FromArgb(Intencidad, Intencidad, 255)
                    Next
                    PaletaComun = New Paleta(NombrePaleta, ColoresAleatorios, 0, Nothing, Posicion)
                Case Comun.Recursos.GetString("General_PaletaAleatoriaBYN", Comun.CIGuardar)
                    Dim ColoresAleatorios(255) As Color
                    Dim Intencidad As Byte = 0

                    For Indice As Integer = 0 To ColoresAleatorios.Length - 1
                        Intencidad = 255 * Rnd()
                        ' Equal R, G and B give a random grey between black and white.
                        ColoresAleatorios(Indice) = Color.FromArgb(Intencidad, Intencidad, Intencidad)
                    Next
                    PaletaComun = New Paleta(NombrePaleta, ColoresAleatorios, 0, Nothing, Posicion)
                Case Comun.Recursos.GetString("General_PaletaArcoiris", Comun.CIGuardar)
                    ' The rainbow is built as six ramps that each move one channel while the
                    ' others stay fixed: red to yellow, yellow to green, green to cyan, cyan to
                    ' blue, blue to magenta and magenta back to red.
                    Dim R As Byte = 255
                    Dim G As Byte = 0
                    Dim B As Byte = 0
                    ' The array starts empty and grows by one element per colour, so its final
                    ' length is just the number of generated steps.
                    Dim Arcoiris() As Color = {}

                    ' The counter runs 1, 5.25, 9.5, up to 251.75: sixty steps per ramp. Assigning
                    ' the Double to a Byte rounds it, for example 5.25 to 5 and 251.75 to 252.
                    For Indice As Double = 1 To 255 Step 4.25
                        G = Indice
                        ' ReDim Preserve with the current Length as upper bound adds one slot; the
                        ' new colour then goes into the last index.
                        ReDim Preserve Arcoiris(Arcoiris.Length)
                        Arcoiris(Arcoiris.Length - 1) = Color.FromArgb(R, G, B)
                    Next

                    ' Each ramp first pins the channel that the previous ramp drove to its end
                    ' value, so the next ramp starts exactly where the last one stopped.
                    G = 255
                    For Indice As Double = 1 To 255 Step 4.25
                        ' 255 minus the counter goes from 254 down to 3, so green stays full while
                        ' red fades.
                        R = 255 - Indice
                        ReDim Preserve Arcoiris(Arcoiris.Length)
                        Arcoiris(Arcoiris.Length - 1) = Color.FromArgb(R, G, B)
                    Next

                    R = 0
                    For Indice As Double = 1 To 255 Step 4.25
                        B = Indice
                        ReDim Preserve Arcoiris(Arcoiris.Length)
                        Arcoiris(Arcoiris.Length - 1) = Color.FromArgb(R, G, B)
                    Next

                    B = 255
                    For Indice As Double = 1 To 255 Step 4.25
                        G = 255 - Indice
                        ReDim Preserve Arcoiris(Arcoiris.Length)
                        Arcoiris(Arcoiris.Length - 1) = Color.FromArgb(R, G, B)
                    Next

                    G = 0
                    For Indice As Double = 1 To 255 Step 4.25
                        R = Indice
                        ReDim Preserve Arcoiris(Arcoiris.Length)
                        Arcoiris(Arcoiris.Length - 1) = Color.FromArgb(R, G, B)
                    Next

                    R = 255
                    For Indice As Double = 1 To 255 Step 4.25
                        B = 255 - Indice
                        ReDim Preserve Arcoiris(Arcoiris.Length)
                        Arcoiris(Arcoiris.Length - 1) = Color.FromArgb(R, G, B)
                    Next

                    ' After the last ramp B is 3, from 255 minus 251.75 rounded. Setting it to 0
                    ' and overwriting the final entry makes the palette end on pure red (255, 0,
                    ' 0), the same colour it began with. The total stays at 360 colours.
                    B = 0
                    Arcoiris(Arcoiris.Length - 1) = Color.FromArgb(R, G, B)
                    PaletaComun = New Paleta(NombrePaleta, Arcoiris, 0, Nothing, Posicion)
                ' The older banded and continuous names use the fixed tables defined below. The
                ' current ones sample the universal gradient at 16 or 256 colours.
                Case Comun.Recursos.GetString("General_PaletaBandeadaV0", Comun.CIGuardar)
                    PaletaComun = New Paleta(NombrePaleta, DameColoresPaletaBandeada(), 0, Nothing, Posicion)
                Case Comun.Recursos.GetString("General_PaletaBandeada", Comun.CIGuardar)
                    PaletaComun = New Paleta(NombrePaleta, DameColoresPaleta(16), 0, Nothing, Posicion)
                Case Comun.Recursos.GetString("General_PaletaContinuaV0", Comun.CIGuardar)
                    PaletaComun = New Paleta(NombrePaleta, DameColoresPaletaContinua(), 0, Nothing, Posicion)
                Case Comun.Recursos.GetString("General_PaletaContinua", Comun.CIGuardar)
                    PaletaComun = New Paleta(NombrePaleta, DameColoresPaleta(256), 0, Nothing, Posicion)
                Case Comun.Recursos.GetString("General_PaletaEditor", Comun.CIGuardar)
                    ' The editor blend is created only when the palette form is configured.
                    ' Configuring it here means MezcladorColor and ColoresMuestra are filled
                    ' before they are read.
                    If IsNothing(FRMPaletas.MezcladorColor) Then
                        FRMPaletas.ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO)
                    End If
                    ' Cloning both arrays gives this palette its own copy of the blend, so later
                    ' edits in the palette editor do not change a palette already handed out.
                    MezcladorDegradado = New ColorBlend With {.Colors = FRMPaletas.MezcladorColor.Colors.Clone, .Positions = FRMPaletas.MezcladorColor.Positions.Clone}
                    PaletaComun = New Paleta(NombrePaleta, FRMPaletas.ColoresMuestra, 0, MezcladorDegradado, Posicion)
                Case Else
                    ' Four names may arrive with a "* " prefix. The match is done in upper case,
                    ' and the prefix is stripped so the bare name can be looked up among the
                    ' palette files.
                    Select Case UCase(NombrePaleta)
                        Case "* AGUAMARINA", "* CHICLE", "* MUSGO", "* SUPERMAN"
                            ' InStr finds the prefix at position 1, so Mid starts at character 3.
                            ' For example, "* Musgo" becomes "Musgo".
                            NombrePaleta = Mid(NombrePaleta, InStr(NombrePaleta, "* ") + 2)
                    End Select

                    ' Starting from an empty array rather than Nothing means a name found in
                    ' neither list reaches the checks below with Length 0 and takes the failure
                    ' path.
                    Dim Colores() As Color = {}
                    Select Case True
                        ' External palettes are read from .F2C files in the palette folder, named
                        ' after the palette. Personal palettes are read from .F2CC files.
                        Case (Array.IndexOf(MainFormInstance.PaletasExternas, NombrePaleta) > -1)
                            Colores = FRMArchivo.DameColoresDeArchivo_F2C_F2CC(Rutas.CarpetaPaletasFF & "\" & NombrePaleta & ".F2C")
                            ' With no algorithm selected, an external palette of 256 or more
                            ' colours loses its first colour. Array.Copy moves every entry down
                            ' one place, and ReDim Preserve then drops the duplicated last slot,
                            ' so for example 257 colours become 256.
                            If Algoritmo = Enumeraciones.AlgoritmoFractal.NINGUNO Then
                                If Colores.Length >= 256 Then
                                    Array.Copy(Colores, 1, Colores, 0, Colores.Length - 1)
                                    ReDim Preserve Colores(0 To Colores.Length - 2)
                                End If
                            End If
                        Case (Array.IndexOf(MainFormInstance.PaletasPersonalizadas, NombrePaleta) > -1)
                            ' Personal palette names carry double quotes, which are removed to
                            ' form the file name. Both colours and blend are read from the same
                            ' .F2CC file.
                            Colores = FRMArchivo.DameColoresDeArchivo_F2C_F2CC(Rutas.CarpetaPaletasFF & "\" & Replace(NombrePaleta, Chr(34), "") & ".F2CC")
                            MezcladorDegradado = FRMArchivo.DameMezcladorDeArchivo_F2CC(Rutas.CarpetaPaletasFF & "\" & Replace(NombrePaleta, Chr(34), "") & ".F2CC")
                    End Select
                    ' A name without a leading quote needs only a non-empty colour list, and the
                    ' palette is returned without a blend even if one was loaded.
                    If Not NombrePaleta.StartsWith(Chr(34)) AndAlso Not IsNothing(Colores) AndAlso Colores.Length > 0 Then
                        Return New Paleta(NombrePaleta, Colores, 0, Nothing, Posicion)
                    ElseIf NombrePaleta.StartsWith(Chr(34)) AndAlso Not IsNothing(Colores) AndAlso Colores.Length > 0 AndAlso Not IsNothing(MezcladorDegradado) AndAlso Not IsNothing(MezcladorDegradado.Colors) AndAlso MezcladorDegradado.Colors.Length > 0 AndAlso Not IsNothing(MezcladorDegradado.Positions) AndAlso MezcladorDegradado.Positions.Length > 0 Then
                        Return New Paleta(NombrePaleta, Colores, 0, MezcladorDegradado, Posicion)
                    Else
                        ' While the splash screen is still shown, the failure is added to its
                        ' status text instead of opening a dialog. A lower-case version of the
                        ' name replaces the ### marker.
                        If Not My.SplashScreenProperties.SplashClosing Then
                            SplashScreenInstance.Texto &= " " & Replace(Comun.Recursos.GetString("FRMEdicion_Estado01", Comun.CIRecursos), "###", LCase(NombrePaleta))
                        Else
                            ' Informar controls only the dialog. The fallback to the default
                            ' palette below happens whether or not the user is told.
                            If Informar Then
                                Dim FRMAnterior As FRMLienzo = MainFormInstance.FRMActivo 'PARA MANTENER EL FORMULARIO ACTIVO ANTERIOR 
                                ' The dialog tells apart a palette file that exists but could not
                                ' be used from one that is missing. It checks the .F2C or .F2CC
                                ' path according to whether the name starts with a quote.
                                If (Not NombrePaleta.StartsWith(Chr(34)) AndAlso New System.IO.FileInfo(Rutas.CarpetaPaletasFF & "\" & NombrePaleta & ".F2C").Exists) Or (NombrePaleta.StartsWith(Chr(34)) AndAlso New System.IO.FileInfo(Rutas.CarpetaPaletasFF & "\" & Replace(NombrePaleta, Chr(34), "") & ".F2CC").Exists) Then
                                    ' Replace with start 1 and count 1 substitutes only the first
                                    ' ### marker in the message.
                                    MsgBox(Replace(Comun.Recursos.GetString("FRMEdicion_Mensaje01", Comun.CIRecursos), "###", NombrePaleta, 1, 1), vbExclamation, Comun.Recursos.GetString("General_Atencion", Comun.CIRecursos))
                                Else
                                    MsgBox(Replace(Comun.Recursos.GetString("FRMEdicion_Mensaje02", Comun.CIRecursos), "###", NombrePaleta, 1, 1), vbExclamation, Comun.Recursos.GetString("General_Atencion", Comun.CIRecursos))
                                End If
                                MainFormInstance.FRMActivo = FRMAnterior 'PARA MANTENER EL FORMULARIO ACTIVO ANTERIOR 
                            End If
                        End If
                        ' Falls back to the default palette for the same algorithm and slot. That
                        ' call takes the default-name branch, which never reaches this point, so
                        ' the recursion is at most one level deep.
                        Return DamePaleta(Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIGuardar), Algoritmo, True, Posicion)
                    End If
            End Select
        End If

        ' Reached by the default-name branch and by every named case except those inside the file
        ' lookup, which return directly.
        Return PaletaComun
    End Function
    ''' <summary>
    ''' Crea un BitMap para ser mostrado como imagen que representa a una secuencia de colores.
    ''' </summary>
    Friend Function DameIconoSecuenciaColor(Colores() As Color, Optional Tamaño As Byte = 24) As Bitmap
        ' The result is a new bitmap that the caller owns.
        Dim Imagen As Bitmap

        ' With no colours, a blank square of the requested size is returned. The Bitmap
        ' constructor leaves its pixels transparent.
        If IsNothing(Colores) Then
            Imagen = New Bitmap(Tamaño, Tamaño)
        Else
            ' One pixel column per colour at full height, for example a 256 by 24 strip for a
            ' 256-colour palette with the default size.
            Imagen = New Bitmap(Colores.Length, Tamaño, Imaging.PixelFormat.Format24bppRgb)
            For X As Integer = 0 To Imagen.Width - 1
                For Y As Integer = 0 To Imagen.Height - 1
                    ' Column X takes colour X, so the strip reads left to right in palette order.
                    Imagen.SetPixel(X, Y, Colores(X))
                Next
            Next

            ' The strip is then passed to AjustarTamaño with the requested size for both
            ' dimensions, and the result is what gets returned.
            Imagen = AjustarTamaño(Imagen, Tamaño, Tamaño)
        End If

        Return Imagen
    End Function
    ''' <summary>
    ''' Recupera el color de paleta especial para un tipo de fórmula en modo de visualización de objetos.
    ''' </summary>
    Friend Function DameColorPaletaEspecial(Algoritmo As Enumeraciones.AlgoritmoFractal) As Color
        ' Each object-drawing algorithm has one fixed colour, and several algorithms share the
        ' same value. An algorithm that is not listed falls off the Select and returns the default
        ' Color structure.
        Select Case Algoritmo
            Case Enumeraciones.AlgoritmoFractal.LORENZ_ATTRACTOR
                Return Color.FromArgb(255, 128, 255)
            Case Enumeraciones.AlgoritmoFractal.SIMONE_ATTRACTOR
                Return Color.FromArgb(255, 0, 0)
            Case Enumeraciones.AlgoritmoFractal.BIFMANDELBROT
                Return Color.FromArgb(255, 128, 64)
            Case Enumeraciones.AlgoritmoFractal.BIFLOGISTICA
                Return Color.FromArgb(0, 128, 0)
            Case Enumeraciones.AlgoritmoFractal.BIFLYAPUNOVL
                Return Color.FromArgb(255, 217, 0)
            Case Enumeraciones.AlgoritmoFractal.BIFLYAPUNOVM
                Return Color.FromArgb(0, 128, 255)
            ' The three X-ray Mandelbox variants share white.
            Case Enumeraciones.AlgoritmoFractal.MANDELBOX2DROUNDEDXRAY, Enumeraciones.AlgoritmoFractal.MANDELBOX2DSQUAREDXRAY, Enumeraciones.AlgoritmoFractal.MANDELBOX2DORIGINALXRAY
                Return Color.FromArgb(255, 255, 255)

            Case Enumeraciones.AlgoritmoFractal.IFS_BARNSLEY_FERN
                Return Color.FromArgb(0, 255, 0)
            Case Enumeraciones.AlgoritmoFractal.IFS_BARNSLEY_DRAGON
                Return Color.FromArgb(192, 192, 192)
            Case Enumeraciones.AlgoritmoFractal.IFS_HEIGHWAY_DRAGON
                Return Color.FromArgb(0, 128, 255)
            Case Enumeraciones.AlgoritmoFractal.IFS_GOLDEN_DRAGON
                Return Color.FromArgb(255, 0, 255)
            Case Enumeraciones.AlgoritmoFractal.IFS_LEVY_CURVE
                Return Color.FromArgb(0, 255, 0)
            Case Enumeraciones.AlgoritmoFractal.IFS_KOCH_CURVE
                Return Color.FromArgb(0, 255, 255)
            Case Enumeraciones.AlgoritmoFractal.IFS_KIESSWETTER_CURVE
                Return Color.FromArgb(255, 0, 0)
            Case Enumeraciones.AlgoritmoFractal.IFS_CANTOR_SET
                Return Color.FromArgb(255, 255, 255)
            Case Enumeraciones.AlgoritmoFractal.IFS_CRABS_PROCESSION
                Return Color.FromArgb(255, 128, 0)
            Case Enumeraciones.AlgoritmoFractal.IFS_SIERPINSKI_TRIANGLE
                Return Color.FromArgb(255, 255, 0)
            Case Enumeraciones.AlgoritmoFractal.IFS_VEGETAL_TAPESTRY
                Return Color.FromArgb(255, 128, 128)
            Case Enumeraciones.AlgoritmoFractal.IFS_PENTADENDRITE
                Return Color.FromArgb(255, 192, 255)
            Case Enumeraciones.AlgoritmoFractal.IFS_TREE_01
                Return Color.FromArgb(255, 160, 8)
            Case Enumeraciones.AlgoritmoFractal.IFS_TREE_02
                Return Color.FromArgb(96, 192, 88)
            Case Enumeraciones.AlgoritmoFractal.IFS_TREE_03
                Return Color.FromArgb(255, 255, 0)
            Case Enumeraciones.AlgoritmoFractal.IFS_MAPLE_LEAF
                Return Color.FromArgb(255, 0, 0)
            Case Enumeraciones.AlgoritmoFractal.IFS_LEAF
                Return Color.FromArgb(192, 192, 0)
            Case Enumeraciones.AlgoritmoFractal.IFS_TWIG
                Return Color.FromArgb(0, 240, 120)
            Case Enumeraciones.AlgoritmoFractal.IFS_TREE_04
                Return Color.FromArgb(128, 255, 0)
            Case Enumeraciones.AlgoritmoFractal.IFS_SIERPINSKI_ITERATIONS
                Return Color.FromArgb(255, 255, 0)
            Case Enumeraciones.AlgoritmoFractal.IFS_SIERPINSKI_CARPET
                Return Color.FromArgb(255, 255, 0)
            Case Enumeraciones.AlgoritmoFractal.IFS_SIERPINSKI_PENTAGON
                Return Color.FromArgb(255, 255, 0)
            Case Enumeraciones.AlgoritmoFractal.IFS_KOCH_SNOWFLAKE
                Return Color.FromArgb(0, 255, 255)
            Case Enumeraciones.AlgoritmoFractal.IFS_KOCH_ANTI_SNOWFLAKE
                Return Color.FromArgb(0, 255, 255)
            Case Enumeraciones.AlgoritmoFractal.IFS_LEVY_DIAMONDS
                Return Color.FromArgb(0, 255, 0)
            Case Enumeraciones.AlgoritmoFractal.IFS_Z2_GOLDEN_DRAGON
                Return Color.FromArgb(255, 0, 255)
            Case Enumeraciones.AlgoritmoFractal.IFS_Z2_HEIGHWAY_DRAGON
                Return Color.FromArgb(0, 128, 255)
            Case Enumeraciones.AlgoritmoFractal.IFS_TWIN_DRAGON
                Return Color.FromArgb(255, 192, 255)
            Case Enumeraciones.AlgoritmoFractal.IFS_SPACE_FILLING_CURVE
                Return Color.FromArgb(255, 255, 255)
            Case Enumeraciones.AlgoritmoFractal.IFS_SYMMETRIC_BINARY_TREE
                Return Color.FromArgb(0, 128, 0)
            Case Enumeraciones.AlgoritmoFractal.IFS_TERDRAGON
                Return Color.FromArgb(255, 174, 94)
            Case Enumeraciones.AlgoritmoFractal.IFS_MC_WORTER_PENTIGREE
                Return Color.FromArgb(255, 192, 255)
            Case Enumeraciones.AlgoritmoFractal.IFS_FUDGEFLAKE
                Return Color.FromArgb(255, 174, 94)
            Case Enumeraciones.AlgoritmoFractal.IFS_FLOW_SNAKE
                Return Color.FromArgb(192, 192, 192)
            Case Enumeraciones.AlgoritmoFractal.IFS_DURER_PENTAGONS
                Return Color.FromArgb(255, 255, 128)
            Case Enumeraciones.AlgoritmoFractal.IFS_LEVY_CURVE_TREE
                Return Color.FromArgb(0, 255, 0)
        End Select
    End Function
    ''' <summary>
    ''' Devuelve las paletas únicas que usa y no se guardan con el archivo de configuración de la ventana.
    ''' </summary>
    Friend Function DamePaletasVolatiles(Lienzo As FRMLienzo) As Paleta()
        ' Starts empty and grows by one slot per match, so an empty array, not Nothing, means no
        ' palette is volatile.
        Dim PaletasVolatiles() As Paleta = {}

        ' The main palette is checked first, so when it qualifies it is always element 0, followed
        ' by the trap palettes in trap index order.
        If EsPaletaVolatil(Lienzo._Parametros.PaletaPrincipal.Nombre) Then
            ReDim Preserve PaletasVolatiles(PaletasVolatiles.Length)
            PaletasVolatiles(PaletasVolatiles.Length - 1) = Lienzo._Parametros.PaletaPrincipal
        End If

        ' Each orbital trap has its own palette, and each one is tested by name in the same way as
        ' the main palette.
        For Indice As Integer = 0 To Lienzo._Parametros.TrampaOrbital.Trampas.Length - 1
            If EsPaletaVolatil(Lienzo._Parametros.TrampaOrbital.Trampas(Indice).Paleta.Nombre) Then
                ReDim Preserve PaletasVolatiles(PaletasVolatiles.Length)
                ' The stored element is a copy of the Paleta structure, but its Colores array is
                ' the same array the trap holds.
                PaletasVolatiles(PaletasVolatiles.Length - 1) = Lienzo._Parametros.TrampaOrbital.Trampas(Indice).Paleta
            End If
        Next

        Return PaletasVolatiles
    End Function
    ''' <summary>
    ''' Obtiene los colores de una paleta bandeada.
    ''' </summary>
    Friend Function DameColoresPaletaBandeada() As Color()
        ' Fixed table of 18 colours for the older banded palette. A new array is built on every
        ' call, so callers may change it without affecting later calls.
        Return {Color.FromArgb(37, 1, 8),
                Color.FromArgb(19, 3, 17),
                Color.FromArgb(0, 0, 0),
                Color.FromArgb(0, 4, 32),
                Color.FromArgb(26, 29, 60),
                Color.FromArgb(61, 64, 101),
                Color.FromArgb(95, 102, 146),
                Color.FromArgb(146, 147, 186),
                Color.FromArgb(203, 201, 223),
                Color.FromArgb(239, 236, 225),
                Color.FromArgb(249, 229, 123),
                Color.FromArgb(252, 198, 28),
                Color.FromArgb(254, 169, 0),
                Color.FromArgb(229, 129, 0),
                    Color.FromArgb(202, 91, 0),
                    Color.FromArgb(170, 58, 0),
                    Color.FromArgb(147, 40, 1),
                    Color.FromArgb(78, 7, 3)}
    End Function
    ''' <summary>
    ''' Obtiene los colores de la paleta FF continua usado por defecto con esquemas en modo continuo en la última versión de FFE. Sólo se usa con la recolorización automática de versiones antiguas.
    ''' </summary>
    Friend Function DameColoresPaletaContinua() As Color()
        ' Fixed table for the older continuous palette, selected by name in DamePaleta. It is
        ' rebuilt on every call in the same way as the banded table.
        Return {Color.FromArgb(0, 0, 0),
                Color.FromArgb(0, 4, 32),
                Color.FromArgb(1, 4, 33),
                Color.FromArgb(2, 6, 34),
                Color.FromArgb(3, 7, 35),
                Color.FromArgb(4, 8, 37),
                Color.FromArgb(6, 10, 39),
                Color.FromArgb(7, 11, 40),
                Color.FromArgb(9, 13, 41),
                Color.FromArgb(11, 15, 43),
                Color.FromArgb(12, 16, 45),
                Color.FromArgb(14, 18, 47),
                Color.FromArgb(16, 20, 49),
                Color.FromArgb(18, 21, 51),
                Color.FromArgb(20, 23, 53),
                Color.FromArgb(22, 25, 56),
                Color.FromArgb(24, 26, 57),
                Color.FromArgb(26, 29, 60),
                Color.FromArgb(28, 30, 62),
                Color.FromArgb(30, 33, 65),
                Color.FromArgb(32, 35, 67),
                Color.FromArgb(34, 38, 70),
                Color.FromArgb(37, 39, 73),
                Color.FromArgb(39, 42, 75),
                Color.FromArgb(42, 45, 78),
                Color.FromArgb(44, 47, 81),
                Color.FromArgb(48, 50, 84),
                Color.FromArgb(50, 52, 88),
                Color.FromArgb(53, 55, 90),
                Color.FromArgb(55, 57, 94),
                Color.FromArgb(58, 60, 96),
                Color.FromArgb(60, 63, 99),
                Color.FromArgb(62, 65, 102),
                Color.FromArgb(64, 68, 105),
                Color.FromArgb(66, 69, 108),
                Color.FromArgb(68, 72, 111),
                Color.FromArgb(70, 74, 114),
                Color.FromArgb(72, 76, 117),
                Color.FromArgb(74, 79, 120),
                Color.FromArgb(76, 81, 123),
                Color.FromArgb(78, 83, 125),
                Color.FromArgb(80, 86, 129),
                Color.FromArgb(83, 89, 131),
                Color.FromArgb(85, 91, 134),
                Color.FromArgb(87, 93, 137),
                Color.FromArgb(90, 96, 140),
                Color.FromArgb(92, 99, 143),
                Color.FromArgb(95, 102, 146),
                Color.FromArgb(97, 104, 148),
                Color.FromArgb(99, 107, 151),
                Color.FromArgb(103, 109, 154),
                Color.FromArgb(106, 112, 155),
                Color.FromArgb(109, 114, 158),
                Color.FromArgb(112, 117, 161),
                Color.FromArgb(115, 119, 163),
                Color.FromArgb(118, 122, 165),
                Color.FromArgb(121, 125, 168),
                Color.FromArgb(124, 129, 171),
                Color.FromArgb(128, 131, 173),
                Color.FromArgb(131, 134, 176),
                Color.FromArgb(134, 136, 178),
                Color.FromArgb(138, 139, 180),
                Color.FromArgb(141, 143, 183),
                Color.FromArgb(144, 146, 185),
                Color.FromArgb(149, 149, 188),
                Color.FromArgb(152, 153, 190),
                Color.FromArgb(156, 157, 193),
                Color.FromArgb(160, 161, 197),
                Color.FromArgb(164, 164, 199),
                Color.FromArgb(169, 168, 202),
                Color.FromArgb(173, 172, 205),
                Color.FromArgb(177, 176, 208),
                Color.FromArgb(181, 180, 211),
                Color.FromArgb(185, 185, 214),
                Color.FromArgb(189, 189, 216),
                Color.FromArgb(194, 192, 218),
                Color.FromArgb(197, 195, 220),
                Color.FromArgb(200, 199, 222),
                Color.FromArgb(204, 202, 223),
                Color.FromArgb(207, 204, 225),
                Color.FromArgb(209, 208, 225),
                Color.FromArgb(213, 210, 225),
                Color.FromArgb(215, 213, 225),
                Color.FromArgb(218, 216, 225),
                Color.FromArgb(220, 218, 225),
                Color.FromArgb(223, 220, 225),
                Color.FromArgb(225, 223, 225),
                Color.FromArgb(227, 226, 225),
                Color.FromArgb(229, 228, 225),
                Color.FromArgb(232, 229, 225),
                Color.FromArgb(234, 231, 225),
                Color.FromArgb(235, 234, 225),
                Color.FromArgb(236, 234, 225),
                Color.FromArgb(239, 236, 225),
                Color.FromArgb(240, 236, 223),
                Color.FromArgb(242, 236, 219),
                Color.FromArgb(242, 236, 214),
                Color.FromArgb(243, 236, 208),
                Color.FromArgb(244, 236, 202),
                Color.FromArgb(244, 236, 196),
                Color.FromArgb(245, 236, 189),
                Color.FromArgb(246, 236, 181),
                Color.FromArgb(247, 236, 174),
                Color.FromArgb(247, 235, 166),
                Color.FromArgb(247, 234, 160),
                Color.FromArgb(247, 234, 152),
                Color.FromArgb(248, 232, 143),
                Color.FromArgb(249, 232, 137),
                Color.FromArgb(249, 230, 129),
                Color.FromArgb(249, 229, 123),
                Color.FromArgb(250, 227, 116),
                Color.FromArgb(250, 226, 108),
                Color.FromArgb(250, 223, 101),
                Color.FromArgb(251, 221, 93),
                Color.FromArgb(251, 219, 85),
                Color.FromArgb(250, 217, 77),
                Color.FromArgb(251, 215, 70),
                Color.FromArgb(251, 212, 62),
                Color.FromArgb(251, 210, 56),
                Color.FromArgb(252, 207, 49),
                Color.FromArgb(251, 204, 42),
                Color.FromArgb(252, 201, 36),
                Color.FromArgb(252, 200, 31),
                Color.FromArgb(252, 197, 27),
                Color.FromArgb(253, 195, 24),
                Color.FromArgb(252, 194, 20),
                Color.FromArgb(253, 192, 17),
                Color.FromArgb(253, 191, 16),
                Color.FromArgb(254, 189, 13),
                Color.FromArgb(254, 188, 11),
                Color.FromArgb(254, 186, 9),
                Color.FromArgb(254, 185, 9),
                Color.FromArgb(254, 183, 7),
                Color.FromArgb(254, 181, 6),
                Color.FromArgb(254, 180, 4),
                Color.FromArgb(254, 178, 3),
                Color.FromArgb(254, 176, 3),
                Color.FromArgb(254, 173, 2),
                Color.FromArgb(254, 172, 1),
                Color.FromArgb(254, 170, 1),
                Color.FromArgb(254, 169, 0),
                Color.FromArgb(253, 165, 0),
                Color.FromArgb(251, 163, 0),
                Color.FromArgb(251, 161, 0),
                Color.FromArgb(249, 158, 0),
                Color.FromArgb(247, 156, 0),
                Color.FromArgb(246, 153, 0),
                Color.FromArgb(244, 151, 0),
                Color.FromArgb(242, 148, 0),
                Color.FromArgb(240, 145, 0),
                Color.FromArgb(238, 142, 0),
                Color.FromArgb(237, 140, 0),
                Color.FromArgb(235, 138, 0),
                Color.FromArgb(233, 135, 0),
                Color.FromArgb(231, 132, 0),
                Color.FromArgb(230, 129, 0),
                Color.FromArgb(227, 126, 0),
                Color.FromArgb(225, 124, 0),
                Color.FromArgb(224, 120, 0),
                Color.FromArgb(221, 118, 0),
                Color.FromArgb(220, 115, 0),
                Color.FromArgb(218, 112, 0),
                Color.FromArgb(216, 110, 0),
                Color.FromArgb(214, 107, 0),
                Color.FromArgb(212, 104, 0),
                Color.FromArgb(210, 101, 0),
                Color.FromArgb(208, 99, 0),
                Color.FromArgb(205, 96, 0),
                Color.FromArgb(203, 93, 0),
                Color.FromArgb(202, 90, 0),
                Color.FromArgb(200, 89, 0),
                Color.FromArgb(197, 86, 0),
                Color.FromArgb(196, 84, 0),
                Color.FromArgb(193, 81, 0),
                Color.FromArgb(191, 78, 0),
                Color.FromArgb(189, 77, 0),
                Color.FromArgb(186, 74, 0),
                Color.FromArgb(184, 71, 0),
                Color.FromArgb(182, 69, 0),
                Color.FromArgb(180, 67, 0),
                Color.FromArgb(178, 66, 0),
                Color.FromArgb(175, 63, 0),
                Color.FromArgb(173, 61, 0),
                Color.FromArgb(171, 59, 0),
                Color.FromArgb(170, 58, 0),
                Color.FromArgb(168, 56, 0),
                Color.FromArgb(167, 55, 0),
                Color.FromArgb(166, 54, 0),
                Color.FromArgb(164, 52, 0),
                Color.FromArgb(163, 52, 0),
                Color.FromArgb(162, 50, 0),
                Color.FromArgb(162, 49, 0),
                Color.FromArgb(161, 49, 0),
                Color.FromArgb(159, 48, 0),
                Color.FromArgb(158, 47, 0),
                Color.FromArgb(157, 46, 0),
                Color.FromArgb(156, 45, 0),
                Color.FromArgb(154, 44, 1),
                Color.FromArgb(152, 42, 1),
                Color.FromArgb(150, 42, 1),
                Color.FromArgb(147, 40, 1),
                Color.FromArgb(144, 38, 1),
                Color.FromArgb(140, 36, 1),
                Color.FromArgb(137, 34, 1),
                Color.FromArgb(133, 32, 2),
                Color.FromArgb(129, 30, 2),
                Color.FromArgb(124, 28, 2),
                Color.FromArgb(120, 26, 1),
                Color.FromArgb(115, 23, 1),
                Color.FromArgb(110, 21, 2),
                Color.FromArgb(105, 18, 2),
                Color.FromArgb(100, 16, 2),
                Color.FromArgb(95, 14, 2),
                Color.FromArgb(91, 12, 2),
                Color.FromArgb(87, 11, 3),
                Color.FromArgb(83, 9, 3),
                Color.FromArgb(79, 7, 3),
                Color.FromArgb(75, 6, 4),
                Color.FromArgb(72, 5, 4),
                Color.FromArgb(68, 4, 3),
                Color.FromArgb(65, 3, 4),
                Color.FromArgb(62, 3, 5),
                Color.FromArgb(59, 2, 4),
                Color.FromArgb(56, 2, 5),
                Color.FromArgb(52, 2, 5),
                Color.FromArgb(51, 2, 5),
                Color.FromArgb(48, 2, 6),
                Color.FromArgb(45, 1, 6),
                Color.FromArgb(43, 1, 7),
                Color.FromArgb(40, 1, 7),
                Color.FromArgb(39, 1, 7),
                Color.FromArgb(36, 1, 8),
                Color.FromArgb(35, 1, 9),
                Color.FromArgb(34, 1, 9),
                Color.FromArgb(33, 1, 9),
                Color.FromArgb(32, 1, 9),
                Color.FromArgb(32, 1, 9),
                Color.FromArgb(31, 1, 10),
                Color.FromArgb(29, 1, 11),
                Color.FromArgb(29, 1, 11),
                Color.FromArgb(28, 1, 12),
                Color.FromArgb(27, 2, 12),
                Color.FromArgb(27, 1, 13),
                Color.FromArgb(26, 2, 13),
                Color.FromArgb(25, 1, 13),
                Color.FromArgb(24, 2, 13),
                Color.FromArgb(24, 2, 14),
                Color.FromArgb(23, 2, 15),
                Color.FromArgb(23, 2, 15),
                Color.FromArgb(22, 2, 15),
                Color.FromArgb(22, 3, 15),
                Color.FromArgb(21, 2, 16),
                Color.FromArgb(20, 3, 16),
                Color.FromArgb(20, 3, 17),
                Color.FromArgb(20, 3, 16),
                Color.FromArgb(20, 3, 16)}
    End Function
    ''' <summary>
    ''' Obtiene una paleta de tamaño predefinido a partir de un mezclador de colores. Si se pasa el mezclador de colores nulo, se usa la paleta FF universal.
    ''' </summary>
    Friend Function DameColoresPaleta(NumeroColores As Integer, Optional Mezclador As ColorBlend = Nothing) As Color()
        ' With no blend, a copy of MezcladorPaletaFFE is used, so the shared module field is never
        ' handed to the brush.
        If IsNothing(Mezclador) Then
            Mezclador = New ColorBlend With {.Colors = MezcladorPaletaFFE.Colors.Clone, .Positions = MezcladorPaletaFFE.Positions.Clone}
        End If
        ' The result has exactly NumeroColores entries, each read from one pixel of the rendered
        ' gradient.
        Dim ColoresPaleta(NumeroColores - 1) As Color
        ' A one-pixel-high bitmap, NumeroColores wide, is enough because the gradient runs
        ' horizontally.
        Dim BitMapTemporal As New Bitmap(NumeroColores, 1)
        ' Angle 0 makes the gradient run left to right across the rectangle. The two black end
        ' colours are replaced once InterpolationColors is set.
        Dim PincelGradiente As New Drawing2D.LinearGradientBrush(New Rectangle(New Point(0, 0), BitMapTemporal.Size), Color.Black, Color.Black, 0S, False)
        Dim Lienzo As Graphics

        ' The blend's colours and positions become the gradient stops. Position 0 maps to the left
        ' edge and 1 to the right edge of the bitmap.
        PincelGradiente.InterpolationColors = Mezclador
        Lienzo = Graphics.FromImage(BitMapTemporal)
        Lienzo.FillRectangle(PincelGradiente, New Rectangle(New Point(0, 0), BitMapTemporal.Size))

        ' Sampling pixel Indice gives the gradient colour at about Indice/NumeroColores of the way
        ' across. With 16 colours and the default blend, pixel 8 falls at the middle stop, which
        ' is white.
        For Indice As Integer = 0 To NumeroColores - 1
            ColoresPaleta(Indice) = BitMapTemporal.GetPixel(Indice, 0)
        Next

        ' Graphics, brush and bitmap are released explicitly once the pixels have been read,
        ' because only the copied Color values are returned.
        Lienzo.Dispose()
        PincelGradiente.Dispose()
        BitMapTemporal.Dispose()

        Return ColoresPaleta
    End Function
#Region "ESTRUCTURA Y CLASE PARA EL MANEJO DE PALETAS DE COLORES EN FFP"
    ''' <summary>
    ''' Estructura para definir las paletas de color en las cabeceras de los archivos FFP.
    ''' </summary>
    Friend Structure Paleta
        ''' <summary>
        ''' Nombre de la paleta.
        ''' </summary>
        Friend Property Nombre As String
        ''' <summary>
        ''' Número de colores que tiene la paleta.
        ''' </summary>
        Friend ReadOnly Property Longitud As Integer
        ''' <summary>
        ''' Secuencia de colores.
        ''' </summary>
        Friend ReadOnly Property Colores As Color()
        ''' <summary>
        ''' Posiciones relativas de los colores. Valores reales entre 0 y 1 en secuencia creciente. El último número puede ser también 1.
        ''' </summary>
        Friend ReadOnly Property Posiciones As Single()
        ''' <summary>
        ''' Matriz del editor de paletas. Si es nothing se les asignan automáticamente de forma equidistante.
        ''' </summary>
        Friend ReadOnly Property MatrizEditor As ColorBlend
        ''' <summary>
        ''' Desplazamiento cíclico de los colores de la paleta en el proceso de recolorización.
        ''' </summary>
        Friend Property Desplazamiento As Integer
        ''' <summary>
        ''' Posición en la matriz de paletas de un archivo FFP.
        ''' </summary>
        Friend Property Posicion As Integer

        ''' <summary>
        ''' Being a Structure, assigning a Paleta copies its fields, but Colores and MatrizEditor
        ''' are references, so copies share the same arrays and blend.
        ''' </summary>
        Friend Sub New(Nombre As String, Colores As Color(), Optional Desplazamiento As Integer = 0, Optional Matriz As ColorBlend = Nothing, Optional Posicion As Integer = 0)
            Me.Nombre = Nombre
            ' The array is stored as given, not copied, so changes the caller makes later show up
            ' in this palette.
            _Colores = Colores
            If Not IsNothing(Me.Colores) Then
                _Longitud = Me.Colores.Length
                ' Positions are spaced evenly between 0 and 1. With 5 colours the step is 0.25,
                ' giving 0, 0.25, 0.5, 0.75 and 1. They are always evenly spaced, whether or not
                ' an editor blend is given.
                Dim EquidistanteColor As Double = 1 / (Me.Longitud - 1)
                ' Upper bound -1 gives an empty array, which the loop then grows one slot per
                ' colour.
                ReDim _Posiciones(-1)
                For Indice As Integer = 0 To Colores.Length - 1
                    ReDim Preserve _Posiciones(Posiciones.Length)
                    Posiciones(Posiciones.Length - 1) = Indice * EquidistanteColor
                Next
            End If
            Me.Desplazamiento = Desplazamiento
            ' The editor blend is kept only for serialization and reuse by the editor.
            ' DameColorSuave interpolates with the even Posiciones, not with this blend.
            If Not IsNothing(Matriz) Then
                _MatrizEditor = Matriz
            End If
            ' Posicion is the slot in the FFP palette array and is kept even when colours are
            ' Nothing.
            Me.Posicion = Posicion
        End Sub
        ''' <summary>
        ''' Convierte la secuencia de colores en cadena string para ser metida en el archivo de parámetros.
        ''' </summary>
        Friend Function ColoresToString() As String
            ' Colours are written as hex R,G,B triplets separated by ";" after a leading "#". For
            ' example, red then blue gives "#FF,00,00;00,00,FF".
            Dim Valor As String = "#"

            If Not IsNothing(Me.Colores) Then
                For Each Col As Color In Me.Colores
                    ' Hex formatting uses the invariant culture so the text is the same on every
                    ' system. Alpha is not written.
                    Valor &= Col.R.ToString("X2", System.Globalization.CultureInfo.InvariantCulture) & "," & Col.G.ToString("X2", System.Globalization.CultureInfo.InvariantCulture) & "," & Col.B.ToString("X2", System.Globalization.CultureInfo.InvariantCulture) & ";"
                Next
            End If
            ' Removes the trailing ";". When there are no colours, this removes the "#" itself and
            ' leaves an empty string.
            Valor = Left(Valor, Valor.Length - 1)

            ' When an editor blend is present, a second line holds its positions separated by ";",
            ' a tab, and then its colours in the same hex format.
            If Not IsNothing(Me.MatrizEditor) Then
                Valor &= vbNewLine
                For Indice As Integer = 0 To Me.MatrizEditor.Positions.Length - 1
                    ' Positions use ToString without a culture, so the decimal separator follows
                    ' the current culture, unlike the hex parts.
                    Valor &= Me.MatrizEditor.Positions(Indice).ToString & ";"
                Next
                ' Removes the last ";" after the positions and puts the tab that separates them
                ' from the blend colours.
                Valor = Left(Valor, Valor.Length - 1) & vbTab
                For Indice As Integer = 0 To Me.MatrizEditor.Colors.Length - 1
                    Valor &= Me.MatrizEditor.Colors(Indice).R.ToString("X2", System.Globalization.CultureInfo.InvariantCulture) & "," & Me.MatrizEditor.Colors(Indice).G.ToString("X2", System.Globalization.CultureInfo.InvariantCulture) & "," & Me.MatrizEditor.Colors(Indice).B.ToString("X2", System.Globalization.CultureInfo.InvariantCulture) & ";"
                Next
                Valor = Left(Valor, Valor.Length - 1)
            End If

            Return Valor
        End Function
        ''' <summary>
        ''' Dame el color de la paleta desde una posición, posiblemente teniendo en cuenta el desplazamiento cíclico.
        ''' </summary>
        Friend Function DameColor(Posicion As Integer) As Color
            ' The index is first forced into 0 to Longitud-1, so out-of-range inputs give the
            ' first or last colour before the shift is applied.
            Posicion = Clamp(Posicion, 0, Me.Longitud - 1)
            If Me.Desplazamiento > 0 Then
                ' A positive shift rotates the palette. With Longitud 16 and Desplazamiento 3,
                ' position 0 reads colour 13 and position 5 reads 18-16=2.
                Posicion += Me.Longitud - Me.Desplazamiento
                ' Only one subtraction is made, so the index stays in range only while the
                ' absolute shift is at most Longitud.
                If Posicion >= Me.Longitud Then Posicion -= Me.Longitud
            ElseIf Me.Desplazamiento < 0 Then
                ' A negative shift moves the other way. With Longitud 16 and Desplazamiento -3,
                ' position 14 gives 17, which wraps to colour 1.
                Posicion -= Me.Desplazamiento
                If Posicion >= Me.Longitud Then Posicion -= Me.Longitud
            End If
            Return Me.Colores(Posicion)
        End Function
        ''' <summary>
        ''' Color de la paleta para una distancia entre 0 y DistanciaMaxima (coloración por distancia).
        ''' </summary>
        Friend Function DameColorDistancia(Distancia As Double, DistanciaMaxima As Double) As Color
            ' The distance is clamped to 0 to DistanciaMaxima, so distances beyond the maximum all
            ' take the colour for the maximum.
            Return DameColorSuave(Clamp(Distancia, 0, DistanciaMaxima), DistanciaMaxima)
        End Function
        ''' <summary>
        ''' Función para adquirir el color para una paleta en base a un valor de color consecutivo (suavizado). Funciona sólo en formato COLOR_SUAVE.
        ''' </summary>
        Friend Function DameColorSuave(ValorSuave As Double, ValorMaximo As Double) As Color
            ' This local shadows the property, which is read as Me.Desplazamiento. It turns the
            ' shift from colour steps into value units, for example ValorMaximo 100, Longitud 10,
            ' shift 2 gives 20.
            Dim Desplazamiento As Double = ValorMaximo / Longitud * Me.Desplazamiento

            If Desplazamiento > 0 Then
                ' Positive shift: with the numbers above, ValorSuave 90 becomes 90+80=170 and
                ' wraps to 70. As with DameColor, there is only one wrap.
                ValorSuave += (ValorMaximo - Desplazamiento)
                If ValorSuave >= ValorMaximo Then ValorSuave = ValorSuave - ValorMaximo
            ElseIf Desplazamiento < 0 Then
                ValorSuave = ValorSuave - Desplazamiento
                If ValorSuave >= ValorMaximo Then ValorSuave = ValorSuave - ValorMaximo
            End If

            ' Normalises the value to the 0 to 1 range used by Posiciones. A value equal to
            ' ValorMaximo gives 1, which no position exceeds.
            Dim ValorColor As Double = ValorSuave / ValorMaximo
            Dim PosicionInferior As Integer = 0
            Dim PorcentajeColor As Double
            Dim ColorTmpAnterior As Color

            ' Finds the first position above the value and blends between that colour and the one
            ' before it. PosicionInferior lags one step behind Indice.
            For Indice As Integer = 0 To Posiciones.Length - 1
                If Posiciones(Indice) > ValorColor Then
                    ' Fraction of the way between the two surrounding positions. With five colours
                    ' and ValorColor 0.6, the positions are 0.5 and 0.75, so the fraction is
                    ' (0.6-0.5)/0.25 = 0.4, blending colours 2 and 3.
                    PorcentajeColor = (ValorColor - Posiciones(PosicionInferior)) / (Posiciones(Indice) - Posiciones(PosicionInferior))
                    ColorTmpAnterior = Me.Colores(PosicionInferior)
                    Return MezclaColoresPorcentaje_RGB(Colores(Indice), PorcentajeColor, ColorTmpAnterior)
                End If
                PosicionInferior = Indice
            Next

            ' Reached when no position is above the value, for example ValorColor of exactly 1.
            ' The last colour is returned without blending.
            Return Me.Colores(Posiciones.Length - 1)
        End Function
    End Structure
#End Region
End Module
