' Sets up a new canvas form's parameters from the main form's default menu options, saves the
' active canvas image (optionally stamped and with a parameter file beside it), writes the
' application information files, and checks or converts palette, image and formula files before
' use. CargaInicial applies the algorithm first because every later default depends on which
' algorithm was chosen. Saving and folder opening act on MainFormInstance.FRMActivo, so an active
' canvas must exist when they run. The remaining handlers keep the comment and name boxes, their
' grey placeholder text and the Archivo view menu check in step with the active parameters.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Numerics
Imports System.Text
Imports FFExplorer.Enumeraciones
Imports FFExplorer.Serializador

Partial Friend Class FRMArchivo
    Inherits System.Windows.Forms.Form

#Region "Declaraciones"

#End Region

#Region "Métodos"

#Region "Subrutinas y funciones"

#Region "Creación de archivos desde los otros formularios."

#Region "Configuración inicial."

    ''' <summary>
    ''' Each setting below starts from a fixed value (no fast scroll, escape-time colouring, NORMAL
    ''' mode, no lighting) and only then takes the menu default, so a canvas reused for another
    ''' algorithm never keeps choices from the previous one.
    ''' </summary>
    Friend Sub CargaInicial(ByVal FRM As FRMLienzo, ByVal NombreAlgoritmo As String)

        ' En esta subrutina se incluyen las propiedades que deben ser tenidas en cuenta cada vez que se crea
        ' un FRMLienzo, bien sea en su creación inicial, bien si creado a partir de un archivo F2Z o es asignado
        ' por un FRMLienzo creado posteriormente al inicial (proceso por llamada de un Favorito)

        AplicarAlgoritmo(FRM, NombreAlgoritmo)

        ' Los desplazamientos rápidos sólo están activados para algoritmos que no sean los considerados especiales (todos los algoritmos basados en Newton),
        ' y en el CLyapunov
        FRM.DesplazamientoRapido = False
        ' Fast scrolling follows the menu default for non-special algorithms and for the Lyapunov
        ' component even though it counts as special; every other special algorithm keeps it off.
        If Not EsAlgoritmoEspecial(FRM._Parametros.Algoritmo) OrElse EsComponenteLyapunov(FRM._Parametros.Algoritmo) Then FRM.DesplazamientoRapido = MainFormInstance.SubmenuActivarDesplazamientoRapidoPorDefecto.Checked

        FRM._Parametros.Coloracion = AlgoritmoColoracion.TIEMPOESCAPE
        ' Special algorithms and the 2D Mandelbox family always stay on escape-time colouring
        ' whatever the menu says.
        If Not EsAlgoritmoEspecial(FRM._Parametros.Algoritmo) AndAlso Not EsFamiliaMandelbox2D(FRM._Parametros.Algoritmo) Then

            ' Select Case True takes the first checked menu item in order, so if both defaults
            ' were checked, escape angle wins over distance to a point.
            Select Case True
                Case MainFormInstance.SubmenuColoracionPorDefectoAnguloDeEscape.Checked
                    FRM._Parametros.Coloracion = AlgoritmoColoracion.ANGULOESCAPE
                    FRM._Parametros.AnguloReferencia = 180

                Case MainFormInstance.SubmenuColoracionPorDefectoDistanciaAUnPunto.Checked
                    FRM._Parametros.Coloracion = AlgoritmoColoracion.DISTANCIA_FORMA
                    FRM._Parametros.DistanciaForma = AlgoritmoTrampaOrbital.HORIZONTAL
                    ' The shape data is rebuilt after choosing the HORIZONTAL trap so the distance
                    ' colouring does not use data left from a previous shape.
                    FRM._Parametros.InicializaFormaDistancia()

                Case Else
                    FRM._Parametros.Coloracion = AlgoritmoColoracion.TIEMPOESCAPE
            End Select
        End If

        FRM._Parametros.ModoColoracion = ModoColoracionBase.NORMAL

        ' For special algorithms this block is skipped and the mode stays NORMAL from the line
        ' above.
        If Not EsAlgoritmoEspecial(FRM._Parametros.Algoritmo) Then
            If MainFormInstance.SubmenuActivarColoracionSuavePorDefecto.Checked Then
                FRM._Parametros.ModoColoracion = ModoColoracionBase.SUAVE
                ' Smooth colouring needs a large escape radius; the 2D Mandelbox family keeps its
                ' own radius untouched.
                If Not EsFamiliaMandelbox2D(FRM._Parametros.Algoritmo) Then
                    ' Example: a radius of 4 becomes 100 and its cached square 10000, while a
                    ' radius of 250 stays 250 with square 62500.
                    FRM._Parametros.RadioEscape = Math.Max(FRM._Parametros.RadioEscape, 100)
                    FRM._Parametros.auxRadioEscape2 = FRM._Parametros.RadioEscape ^ 2
                    ' The effective exponent never drops below 2: an exponent of -3 gives 3, and
                    ' 1.5 gives 2.
                    FRM._Parametros.auxExponenteEfectivoIteracionSuaveRE = Math.Max(Math.Abs(FRM._Parametros.ExponenteDeZ), 2)
                End If
            Else
                FRM._Parametros.ModoColoracion = ModoColoracionBase.NORMAL
            End If
        End If

        FRM._Parametros.ModoIluminacion = TipoIluminacionBase.SIN_LUZ

        If Not EsAlgoritmoEspecial(FRM._Parametros.Algoritmo) AndAlso MainFormInstance.SubmenuActivarColoracionIluminadaPorDefecto.Checked Then
            FRM._Parametros.ModoIluminacion = TipoIluminacionBase.DIFERENCIACION
            ' Lighting needs the same radius and cached values as smooth colouring; repeating the
            ' adjustment is harmless because Math.Max keeps an already raised radius.
            If Not EsFamiliaMandelbox2D(FRM._Parametros.Algoritmo) Then
                FRM._Parametros.RadioEscape = Math.Max(FRM._Parametros.RadioEscape, 100)
                FRM._Parametros.auxRadioEscape2 = FRM._Parametros.RadioEscape ^ 2
                FRM._Parametros.auxExponenteEfectivoIteracionSuaveRE = Math.Max(Math.Abs(FRM._Parametros.ExponenteDeZ), 2)
            End If
        End If

        FRM.Refresco = MainFormInstance.SubmenuActivarRefrescoDeImagenPorDefecto.Checked
        FRM.Paralelo = MainFormInstance.SubmenuActivarCalculoParaleloPorDefecto.Checked
        FRM.SinBarreras = MainFormInstance.SubmenuActivarDesplazamientoSinBarrerasPorDefecto.Checked

        FRM.MostrarGuiasMedios = MainFormInstance.SubmenuMostrarGuiasMediosPorDefecto.Checked
        FRM.MostrarGuiasTercios = MainFormInstance.SubmenuMostrarGuiasTerciosPorDefecto.Checked
        FRM.MostrarGuiasAureasR = MainFormInstance.SubmenuMostrarGuiasAureasRPorDefecto.Checked
        FRM.MostrarGuiasAureasL = MainFormInstance.SubmenuMostrarGuiasAureasLPorDefecto.Checked
        FRM.MostrarGuiasCirculoMaximo = MainFormInstance.SubmenuMostrarGuiasCirculoMaximoPorDefecto.Checked
        FRM.MostrarGuiasCirculoTercio = MainFormInstance.SubmenuMostrarGuiasCirculoTercioPorDefecto.Checked

    End Sub

#End Region

#End Region

#Region "Guardado de una imagen y la información asociada a ella."

    ''' <summary>
    ''' Both the Guardar button and the save-and-export menu item reach this handler; comparing the
    ''' sender with that menu item is what switches on writing the parameter file next to the image.
    ''' </summary>
    Friend Sub BTNGuardarImagen_Click(sender As Object, e As EventArgs) Handles BTNGuardarImagen.Click

        Dim PNGImageAsJson As String

        Dim exportacionAutomatica = Equals(sender, MainFormInstance.SubmenuGuardarImagenYExportar)
        With SFDGuardarImagen

            .Title = Recursos.GetString(If(exportacionAutomatica, "FRMArchivo_Guardar_Imagen_Exportar", "FRMArchivo_Guardar_Imagen"), CIRecursos)
            .CheckPathExists = True
            .AddExtension = True
            ' FilterIndex 1 picks the first of the two filters joined below, making it the
            ' proposed file type.
            .FilterIndex = 1
            .Filter = Recursos.GetString("General_Filtro02", CIRecursos) & "|" & Recursos.GetString("General_Filtro03", CIRecursos)

            .FileName = Nothing

            'Busco el siguiente nombre de archivo disponible para guardar...
            Dim intX As Integer = MainFormInstance.FRMActivo.CuentaArchivos
            Do While File.Exists(.InitialDirectory & "\FFE" & "-" &
                                 MainFormInstance.FRMActivo.IdentificadorFRM & "-" & Format(intX, "0000000") & ".png")
                ' DoEvents keeps the window responsive while the loop probes the disk.
                Application.DoEvents()
                intX += 1
            Loop
            ' el nombre que se propone aquí además incluye el título del FP (si lo hubiera) 
            Dim strFileName As String = "FFE" & "-" &
                MainFormInstance.FRMActivo.IdentificadorFRM & "-" & Format(intX, "0000000") &
                If(MainFormInstance.FRMActivo.TituloDescriptivo(0) <> Nothing, " " & MainFormInstance.FRMActivo.TituloDescriptivo(0), Nothing)

            .FileName = strFileName

' Target of the GoTo used when the user declines to overwrite an existing F2Z file, which shows
' the dialog again.
TratamientoError:  'Retorno en caso de equivocación
            If .ShowDialog() = DialogResult.OK Then

                Try
                    'Genero una copia del lienzo activo al ser Bitmap por referencia. Con ello también puedo alterar
                    '  la imagen a guardar sin que afecte al lienzo sobre el que el usuario trabaja.
                    Dim BMPGuardar As Bitmap = CType(MainFormInstance.FRMActivo.MBLienzo.Clone, Bitmap)

                    'Gestiono el posible guardado del Sello en la parte inferior derecha del lienzo
                    If TamañoSello <> TamañosDeSello.CERO Then

                        ' Example with an 800x600 image and seal size 100: the band runs from x
                        ' 700 to 800 and y 550 to 600, and the gradient goes from fully
                        ' transparent at x 698 to opaque white at x 800 along y 575.
                        Dim BrochaSello As New LinearGradientBrush(New Point(BMPGuardar.Width - (TamañoSello + 2),
                                                                         CInt(BMPGuardar.Height - TamañoSello / 4)),
                                                               New Point(BMPGuardar.Width,
                                                                         CInt(BMPGuardar.Height - TamañoSello / 4)),
                                                 Color.FromArgb(0, 0, 0, 0),
                                                 Color.FromArgb(255, 255, 255, 255))

                        Dim GDBMP As Graphics = Graphics.FromImage(BMPGuardar)
                        GDBMP.FillRectangle(BrochaSello,
                                            BMPGuardar.Width - TamañoSello,
                                            BMPGuardar.Height - CInt(TamañoSello / 2),
                                            CInt(TamañoSello),
                                            CInt(TamañoSello / 2))

                        ' With the same numbers the logo is drawn at (752, 552) with size 46x46,
                        ' inside the white end of the band.
                        GDBMP.DrawImage(My.Resources.FFE,
                                        New Rectangle(CInt(BMPGuardar.Width - (TamañoSello / 2 - 2)),
                                                      CInt(BMPGuardar.Height - (TamañoSello / 2 - 2)),
                                                      CInt(TamañoSello / 2 - 4),
                                                      CInt(TamañoSello / 2 - 4)))

                        GDBMP.Dispose()
                        BrochaSello.Dispose()

                    End If

                    If exportacionAutomatica Then
                        ' The F2Z file shares folder and base name with the chosen image, so the
                        ' two files can be matched later.
                        Dim archivo As New FileInfo(Path.GetDirectoryName(.FileName) & "\" & Path.GetFileNameWithoutExtension(.FileName) & ".F2Z")
                        If archivo.Exists Then
                            Dim resultado As MsgBoxResult = MsgBox(Recursos.GetString("FRMArchivo_Mensaje11", CIRecursos) & vbCrLf & vbCrLf & archivo.Name,
                                                                   vbExclamation + vbYesNo, Recursos.GetString("General_Atencion", CIRecursos))
                            ' Answering No jumps back to the dialog so another name can be chosen;
                            ' nothing has been written to disk at that point.
                            If resultado = MsgBoxResult.Cancel OrElse resultado = MsgBoxResult.No Then GoTo TratamientoError
                        End If
                        FRMExportarParametros.ExportarParametros(MainFormInstance.FRMActivo, TipoExportacion.LOCAL, archivo.FullName, Nothing)
                    End If

                    ' The seal size is cleared after it has been drawn once, so a later save is
                    ' unstamped unless it is set again.
                    TamañoSello = TamañosDeSello.CERO

                    'Si la imagen es PNG creo los parámetros de la imagen
                    PNGImageAsJson = Nothing
                    ' Parameter JSON is built only for PNG targets; for other extensions Nothing
                    ' is passed on.
                    If UCase(Path.GetExtension(.FileName)) = ".PNG" Then
                        PNGImageAsJson = FRMExportarParametros.DameParametrosJSON(TipoParametros.AUTOMATICO,
                                                                                  MainFormInstance.FRMActivo, True, Nothing, Nothing, Nothing)

                    End If

                    GuardaImagenEnArchivo(BMPGuardar, .FileName, PNGImageAsJson)

                    ' The counter moves past the used number only when the user kept the proposed
                    ' name (ignoring case), so typing a different name leaves the numbering
                    ' unchanged.
                    If Path.GetFileNameWithoutExtension(.FileName).ToUpper = strFileName.ToUpper Then MainFormInstance.FRMActivo.CuentaArchivos = intX + 1

                Catch When Err.Number <> 0
                    MsgBox(Err.Description, vbExclamation, Recursos.GetString("General_Atencion", CIRecursos))
                    Exit Sub

                End Try

                ' The next save dialog opens in the folder just used.
                .InitialDirectory = Path.GetDirectoryName(.FileName)

            End If

        End With

    End Sub

    ''' <summary>
    ''' Walks the installed codecs and returns the first whose FormatID matches the format's Guid,
    ''' or Nothing when none matches.
    ''' </summary>
    Friend Function DameCodec(ByVal Formato As ImageFormat) As ImageCodecInfo

        Dim Codificacion() As ImageCodecInfo = ImageCodecInfo.GetImageDecoders()
        For Each IX As ImageCodecInfo In Codificacion
            If IX.FormatID = Formato.Guid Then Return IX
        Next

        Return Nothing

    End Function

#End Region

#Region "Escritura de archivo de información de la aplicación"

    ''' <summary>
    ''' Fills the placeholders of the InfoFFE resource and writes it to ArchivoInformacionFFE, then
    ''' writes the InfoFF resource unchanged to ArchivoInformacionFF; returns False and shows the
    ''' error if either write fails.
    ''' </summary>
    Friend Function EscribeArchivosInformacion() As Boolean

        Dim Informacion As String = My.Resources.InfoFFE

        ' LSet pads or cuts each value to a fixed width, which keeps the template's layout aligned
        ' whatever the length of the value.
        Informacion = Replace(Informacion, "#pppppppppppppp", LSet(My.Application.Info.ProductName, 15))
        ' Example: version 3.2.41 becomes "3.2.41" padded with spaces to 13 characters; the
        ' invariant culture keeps the dots.
        Informacion = Replace(Informacion, "#vvvvvvvvvvvv", LSet(String.Format(Globalization.CultureInfo.InvariantCulture,
                                                                                "{0}.{1}.{2}",
                                                                                My.Application.Info.Version.Major,
                                                                                My.Application.Info.Version.Minor,
                                                                                My.Application.Info.Version.Build), 13))
        ' Both dates come from the executable's last write time, once in day-first 24-hour form
        ' (19 characters) and once in month-first 12-hour form with AM/PM (22 characters).
        Informacion = Replace(Informacion, "#ffffffffffffffffES", LSet(File.GetLastWriteTime(
                                         System.Reflection.Assembly.GetExecutingAssembly.Location).ToString("dd/MM/yyyy HH:mm:ss",
                                         Globalization.CultureInfo.InvariantCulture), 19))
        Informacion = Replace(Informacion, "#fffffffffffffffffffEN", LSet(File.GetLastWriteTime(
                                         System.Reflection.Assembly.GetExecutingAssembly.Location).ToString("MM/dd/yyyy hh:mm:ss tt",
                                         Globalization.CultureInfo.InvariantCulture), 22))
        Informacion = Replace(Informacion, "#aaaaaaaa", "Alex Mock")
        Informacion = Replace(Informacion, "#ccccccccc", My.Application.Info.CompanyName)
        ' The count placeholder receives how many entries the fractal combo box holds.
        Informacion = Replace(Informacion, "#nn", CBFractales.Items.Count.ToString)
        Informacion = Replace(Informacion, "#yyy", File.GetLastWriteTime(
            System.Reflection.Assembly.GetExecutingAssembly.Location).Year.ToString)
        Informacion = Replace(Informacion, "#info_beta", "   *******************************************************************" &
                                                         "   *******************************************************************   ")
        ' ArchivoAbierto stays True only while the files are being written and is reset on both
        ' the error path and the normal path.
        ArchivoAbierto = True
        Try
            Using FS As FileStream = New FileStream(ArchivoInformacionFFE, FileMode.Create, FileAccess.Write, FileShare.None)

                Dim Datos As Byte() = New UTF8Encoding(True).GetBytes(Informacion)
                FS.Write(Datos, 0, Datos.Length)
                FS.Flush()
                FS.Close()

            End Using
            Using FS As FileStream = New FileStream(ArchivoInformacionFF, FileMode.Create, FileAccess.Write, FileShare.None)

                Dim Datos As Byte() = New UTF8Encoding(True).GetBytes(My.Resources.InfoFF)
                FS.Write(Datos, 0, Datos.Length)
                FS.Flush()
                FS.Close()

            End Using
        Catch When Err.Number <> 0
            ArchivoAbierto = False
            MsgBox(Err.Description, vbExclamation, Recursos.GetString("General_Atencion", CIRecursos))
            Return False

        End Try
        ArchivoAbierto = False

        Return True

    End Function

#End Region

#Region "Compruebo los archivos que se pueden usar y convierto las paletas al código interno"

    ''' <summary>
    ''' Accepts a palette either already in the internal form, a first line starting with # and
    ''' holding hex R,G,B groups separated by semicolons, or as lines of three decimal values, which
    ''' are converted to that form. Archivo is ByRef because a converted palette is written to a new
    ''' file and the caller receives that new path.
    ''' </summary>
    Friend Function CompruebaOAdaptaPaleta(ByRef Archivo As String) As Boolean

        Dim ArchivoPal As New FileInfo(Archivo)
        Dim ArchivoAceptado As Boolean = False
        Dim Linea As String
        Dim R, G, B As Byte
        Dim LineaPaleta As String

        Try
            Using SR As StreamReader = ArchivoPal.OpenText()

                ' Only the first line decides the format; a palette already in internal form must
                ' be entirely on that line.
                Linea = Trim(SR.ReadLine)
                If InStr(Linea, "#") = 1 Then
                    ' This loop only validates: a group with fewer than three parts or a value
                    ' above FF makes the conversion throw, the Catch returns False, and Archivo is
                    ' left unchanged.
                    For Each C As String In Split(Mid(Linea, 2), ";")

                        Dim Conjunto() As String = Split(C, ",")
                        R = CByte(Convert.ToInt64(Conjunto(0), 16))
                        G = CByte(Convert.ToInt64(Conjunto(1), 16))
                        B = CByte(Convert.ToInt64(Conjunto(2), 16))

                    Next
                    ArchivoAceptado = True
                Else
                    LineaPaleta = "#"
                    Dim Conjunto() As String = Nothing
                    Dim R1, G1, B1 As String
                    ' Loops until ReadLine returns Nothing at end of file; the first line read
                    ' above is processed on the first pass.
                    Do Until IsNothing(Linea)

                        Linea = Trim(Linea)
                        'Donde encuentre dos espacios por ahí los convierto en sólo uno
                        Linea = Replace(Linea, "  ", " ")
                        Linea = Replace(Linea, "  ", " ")
                        Linea = Replace(Linea, "  ", " ")

                        If Not IsNothing(Linea) Then
                            ' A tab anywhere in the line makes tab the separator; otherwise single
                            ' spaces separate the fields.
                            Conjunto = Split(Linea, If(Linea.Contains(vbTab), vbTab, " "))
                            If Conjunto.Length >= 3 Then

                                R1 = Trim(Conjunto(0))
                                G1 = Trim(Conjunto(1))
                                B1 = Trim(Conjunto(2))
                                ' A line whose first three fields are not all numeric keeps the
                                ' previous colour, so it still adds an entry repeating the last
                                ' accepted colour, or black before any.
                                If IsNumeric(R1) AndAlso IsNumeric(G1) AndAlso IsNumeric(B1) Then

                                    ' Values are clamped to 0..255 before the Byte conversion, so
                                    ' 300 becomes 255 and -5 becomes 0; CInt rounds decimals, e.g.
                                    ' 12.6 becomes 13.
                                    R1 = Math.Min(Math.Max(CInt(R1), 0), 255).ToString
                                    G1 = Math.Min(Math.Max(CInt(G1), 0), 255).ToString
                                    B1 = Math.Min(Math.Max(CInt(B1), 0), 255).ToString
                                    R = CByte(R1)
                                    G = CByte(G1)
                                    B = CByte(B1)

                                End If

                            End If

                            ' Example: the line "255 128 0" appends "FF,80,00;".
                            LineaPaleta &= R.ToString("X2", Globalization.CultureInfo.InvariantCulture) & "," &
                                           G.ToString("X2", Globalization.CultureInfo.InvariantCulture) & "," &
                                           B.ToString("X2", Globalization.CultureInfo.InvariantCulture) & ";"

                        End If

                        Linea = SR.ReadLine()

                    Loop

                    'Elimino el último ";"
                    LineaPaleta = Strings.Left(LineaPaleta, LineaPaleta.Length - 1)

                    Dim CarpetaDestino As New DirectoryInfo(CarpetaTemporalPaletasFF)
                    If Not CarpetaDestino.Exists Then CarpetaDestino.Create()

                    ' Spaces in the file name become underscores, and an earlier converted copy
                    ' with the same name is overwritten because of FileMode.Create.
                    Archivo = CarpetaDestino.FullName & "\" & Replace(ArchivoPal.Name, " ", "_")
                    Using FS As FileStream = New FileStream(Archivo, FileMode.Create, FileAccess.Write, FileShare.None)

                        Dim Datos As Byte() = New UTF8Encoding(True).GetBytes(LineaPaleta)
                        FS.Write(Datos, 0, Datos.Length)
                        FS.Flush()
                        FS.Close()

                    End Using

                    ArchivoAceptado = True

                End If

                SR.Close()

            End Using

            ' Any exception, including an unreadable file or a failed hex conversion, ends in the
            ' Catch below and returns False.
            Return ArchivoAceptado

        Catch When Err.Number <> 0
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns True only if the file can be loaded as a Bitmap; the Using disposes it at once so
    ''' the file is not left locked.
    ''' </summary>
    Friend Function CompruebaImagen(ByVal Archivo As String) As Boolean
        Try
            Using Bmp As New Bitmap(Archivo)

                Return True

            End Using
        Catch When Err.Number <> 0
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Reads only the first line of the file, which must pass ValidaHashCadena; its last 28
    ''' characters are stripped, the rest goes through CambiaTerminacionB64 and Cifrado in Base64
    ''' mode, and the text is deserialised unless Cifrado returned the string "error". Any failure
    ''' returns Nothing.
    ''' </summary>
    Private Function ObtenerSuperFormula(ByVal Archivo As String) As SuperFormulaPortable
        Dim Resultado As SuperFormulaPortable = Nothing
        Dim Datos As String = Nothing

        Try
            Dim ArchivoF3 As New FileInfo(Archivo)
            Using SR As StreamReader = ArchivoF3.OpenText()
                Datos = SR.ReadLine
                SR.Close()
            End Using

            If IsNothing(Datos) = False AndAlso ValidaHashCadena(Datos) Then
                Dim Desencriptado As String = Cifrado(False, CambiaTerminacionB64(Strings.Left(Datos, Datos.Length - 28), False),
                                                      Nothing, Nothing, Codificacion.B64)
                If Desencriptado <> "error" Then
                    Resultado = DeserializaSuperFormula(Desencriptado)
                End If
            End If
        Catch ex As Exception
            Resultado = Nothing
            Err.Clear()
        End Try

        Return Resultado

    End Function

    ''' <summary>
    ''' Same reading and decoding steps as ObtenerSuperFormula, differing only in deserialising the
    ''' text with DeserializaFormulaDLL into a FormulaPortable.
    ''' </summary>
    Friend Function ObtenerFormula(ByVal Archivo As String) As FormulaPortable
        Dim Resultado As FormulaPortable = Nothing
        Dim Datos As String = Nothing

        Try
            Dim ArchivoF3 As New FileInfo(Archivo)
            Using SR As StreamReader = ArchivoF3.OpenText()
                Datos = SR.ReadLine
                SR.Close()
            End Using

            If IsNothing(Datos) = False AndAlso ValidaHashCadena(Datos) Then
                Dim Desencriptado As String = Cifrado(False, CambiaTerminacionB64(Strings.Left(Datos, Datos.Length - 28), False),
                                                      Nothing, Nothing, Codificacion.B64)
                If Desencriptado <> "error" Then
                    Resultado = DeserializaFormulaDLL(Desencriptado)
                End If
            End If
        Catch ex As Exception
            Resultado = Nothing
            Err.Clear()
        End Try

        Return Resultado

    End Function

#End Region

#End Region

#Region "Eventos"

    ''' <summary>
    ''' A user close only hides the form and unchecks its view menu item, so the form and its state
    ''' survive; closes for any other reason go ahead.
    ''' </summary>
    Private Sub FRMArchivo_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        If e.CloseReason = CloseReason.UserClosing Then
            MainFormInstance.SubmenuVerArchivo.Checked = False
            Hide()
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' The view item turns indeterminate while the form is visible but not active, and Activated
    ''' sets it back to Checked.
    ''' </summary>
    Private Sub FRMArchivo_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        If MainFormInstance.SubmenuVerArchivo.Checked Then MainFormInstance.SubmenuVerArchivo.CheckState = CheckState.Indeterminate
    End Sub

    Private Sub FRMArchivo_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        MainFormInstance.SubmenuVerArchivo.CheckState = CheckState.Checked
    End Sub

    ''' <summary>
    ''' From the canvas images menu item the folder opened is the subfolder FFE-&lt;identifier&gt;
    ''' of the active canvas; from any other sender it is the user images folder itself. Nothing
    ''' happens if the folder does not exist.
    ''' </summary>
    Friend Sub BTNAbrirImagenes_Click(sender As Object, e As EventArgs) Handles BTNAbrirImagenes.Click

        Try
            Dim Carpeta As New DirectoryInfo(CarpetaImagenesUsuario &
                                             If(Equals(sender, MainFormInstance.SubmenuAbrirImagenesLienzo),
                                                "\FFE-" & MainFormInstance.FRMActivo.IdentificadorFRM, Nothing))
            If Carpeta.Exists Then
                ' UseShellExecute is set because the path is a folder that the shell must open,
                ' not an executable.
                Process.Start(New ProcessStartInfo With {.FileName = Carpeta.FullName, .UseShellExecute = True})
            End If
        Catch When Err.Number <> 0
            MsgBox(Err.Description, vbExclamation, Recursos.GetString("General_Atencion", CIRecursos))
        End Try

    End Sub

    ''' <summary>
    ''' Entering the box clears the placeholder text so the user starts typing on an empty field;
    ''' the comparison ignores case.
    ''' </summary>
    Private Sub TXTComentarioParametros_GotFocus(sender As Object, e As EventArgs) Handles TXTComentarioParametros.GotFocus
        If UCase(TXTComentarioParametros.Text) = UCase(Recursos.GetString("General_Comentario", CIRecursos)) Then TXTComentarioParametros.Clear()
    End Sub

    Private Sub TXTComentarioParametros_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTComentarioParametros.KeyPress
        ' Enter is marked handled so it does not reach the box, and it registers the parameters
        ' only if that button is enabled.
        If e.KeyChar = ControlChars.Cr Then
            e.Handled = True
            If BTNRegistrarParametros.Enabled Then BTNRegistrarParametros_Click(sender, e)
        End If
    End Sub

    Private Sub TXTComentarioParametros_KeyUp(sender As Object, e As KeyEventArgs) Handles TXTComentarioParametros.KeyUp
        ' While TraspasandoEstado is set, keystrokes do not refresh the register form.
        If Not TraspasandoEstado Then FRMRegistrarParametros.ConfiguraFormulario(ModoConfiguracionFormularios.ACTUALIZADO)
    End Sub

    ''' <summary>
    ''' An empty box gets the grey placeholder back; TextChanged then sees the placeholder and sets
    ''' the comment to Nothing.
    ''' </summary>
    Private Sub TXTComentarioParametros_LostFocus(sender As Object, e As EventArgs) Handles TXTComentarioParametros.LostFocus
        If TXTComentarioParametros.Text = Nothing Then
            TXTComentarioParametros.ForeColor = Color.FromArgb(128, 128, 128)
            TXTComentarioParametros.Text = Recursos.GetString("General_Comentario", CIRecursos)
        End If
    End Sub

    Private Sub TXTComentarioParametros_TextChanged(sender As Object, e As EventArgs) Handles TXTComentarioParametros.TextChanged

        ' Setting Text inside this handler raises TextChanged again, but the second call finds 256
        ' characters or fewer and goes on; the caret position is restored because replacing the
        ' text resets it.
        If TXTComentarioParametros.Text.Length > 256 Then
            Dim Posicion As Integer = TXTComentarioParametros.SelectionStart
            TXTComentarioParametros.Text = Strings.Left(TXTComentarioParametros.Text, 256)
            TXTComentarioParametros.SelectionStart = Posicion
        End If

        If Not TraspasandoEstado Then
            ' Only real text is copied into the active canvas's parameters; the placeholder or an
            ' empty box leaves the comment as Nothing, so the placeholder is never stored as a
            ' comment.
            If UCase(TXTComentarioParametros.Text) <> UCase(Recursos.GetString("General_Comentario", CIRecursos)) And TXTComentarioParametros.Text <> Nothing Then
                TXTComentarioParametros.ForeColor = Color.Black
                MainFormInstance.FRMActivo._Parametros.Comentario = TXTComentarioParametros.Text
            ElseIf UCase(TXTComentarioParametros.Text) = UCase(Recursos.GetString("General_Comentario", CIRecursos)) Or TXTComentarioParametros.Text = Nothing Then
                TXTComentarioParametros.ForeColor = Color.FromArgb(128, 128, 128)
                MainFormInstance.FRMActivo._Parametros.Comentario = Nothing
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same placeholder clearing as the comment box, using the name placeholder text.
    ''' </summary>
    Private Sub TXTNombreParametros_GotFocus(sender As Object, e As EventArgs) Handles TXTNombreParametros.GotFocus
        If UCase(TXTNombreParametros.Text) = UCase(Recursos.GetString("General_Nombre", CIRecursos)) Then TXTNombreParametros.Clear()
    End Sub

    Private Sub TXTNombreParametros_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTNombreParametros.KeyPress

        ' Enter is not marked handled here; it only starts registration when the button is enabled
        ' and then goes through the character check below.
        If e.KeyChar = ControlChars.Cr And BTNRegistrarParametros.Enabled Then BTNRegistrarParametros_Click(sender, e)

        ' Characters listed in CaracteresNoValidosRuta are swallowed as typed, since the name may
        ' end up in a file path.
        For Each Caracter As Char In CaracteresNoValidosRuta
            If e.KeyChar = Caracter Then
                e.Handled = True
                Exit Sub
            End If
        Next

    End Sub

#End Region

#End Region

End Class
