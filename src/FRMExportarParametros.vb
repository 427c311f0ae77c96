' Exports the active canvas's fractal parameters in one of two ways: as an encoded text string
' copied to the clipboard, or as a packaged archive. ConfiguraFormulario prepares the dialog from
' the active canvas. The export button gets the parameter text from DameParametrosJSON and, for
' the full option, passes a chosen file path to ExportarParametros. ExportarParametros writes the
' encrypted parameters into a fresh work folder and gathers the palette, pattern, formula and
' superformula files they reference that exist on disk. It then builds a local archive, a
' hibernation or backup archive that also carries calculation state, or a send package with a
' thumbnail and text. It returns the archive path, or the string "error" when something fails.
Imports System.ComponentModel
Imports System.IO
Imports FFExplorer.Serializador

Friend Class FRMExportarParametros

    ''' <summary>
    ''' Kept as a field so a second click on PInfo can bring the open dialog to the front instead of
    ''' opening another one. It starts as an argument-less instance, which a new form leaves not
    ''' visible, so the first click always builds a fresh dialog.
    ''' </summary>
    Private Mensaje02 As New DLGInformacionEnlace()
    Private Sub PInfo_Click(sender As Object, e As EventArgs) Handles PInfo.Click
        ' A new dialog replaces the old one whenever the old one is not visible, whether it was
        ' never shown or has since been closed.
        If Mensaje02.Visible = False Then
            Mensaje02 = New DLGInformacionEnlace(Recursos.GetString("FRMExportarParametros_Mensaje02_Titulo", CIRecursos), Recursos.GetString("FRMExportarParametros_Mensaje02_Texto", CIRecursos), Nothing, Nothing, SystemIcons.Information, False)
        Else
            Mensaje02.Activate()
        End If
    End Sub

    ''' <summary>
    ''' Called to bring the dialog in line with the currently active canvas. Export is enabled, and
    ''' the preview filled, only when the canvas is available and already has a bitmap in MBLienzo.
    ''' TXTDatos is cleared first so no text from a previous export is left behind.
    ''' </summary>
    Friend Sub ConfiguraFormulario()
        TXTDatos.Clear()
        If MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) = True AndAlso IsNothing(MainFormInstance.FRMActivo.MBLienzo) = False Then
            PBVistaPrevia.Image = MainFormInstance.FRMActivo.MBLienzo
            ' Stays True only if every trap palette name contains "*". An empty trap list also
            ' leaves it True.
            Dim TrampasClasicas As Boolean = True
            For Each TrampaActual In MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas
                If InStr(TrampaActual.Paleta.Nombre, "*") = 0 Then
                    TrampasClasicas = False
                    Exit For
                End If
            Next
            ' Appends the "recommended" suffix to the full-export label when any of three
            ' conditions holds: the main palette name has no "*"; the first trap is PATRON and its
            ' pattern has no "*"; or the first trap is neither PATRON nor NINGUNA and some trap
            ' palette lacks "*". Example: main palette "*A", first trap PATRON with pattern
            ' "p.png" gives the suffix. Because Or does not short-circuit, every operand is
            ' evaluated, so Trampas must hold at least one entry.
            RBCompleto.Text = Recursos.GetString("FRMExportarParametros_RBCompleto", CIRecursos) & If(InStr(MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Nombre, "*") = 0 Or (MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Tipo = AlgoritmoTrampaOrbital.PATRON AndAlso InStr(MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Patron, "*") = 0) Or (MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Tipo <> AlgoritmoTrampaOrbital.PATRON AndAlso CInt(MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Tipo) <> CInt(AlgoritmoTrampaOrbital.NINGUNA) AndAlso TrampasClasicas = False), " " & Recursos.GetString("FRMExportarParametros_Recomendado", CIRecursos), "")
            GBExportar.Enabled = True
        Else
            ' With no usable canvas, the preview is emptied and the plain label is restored, so a
            ' suffix from an earlier canvas does not linger.
            PBVistaPrevia.Image = Nothing
            RBCompleto.Text = Recursos.GetString("FRMExportarParametros_RBCompleto", CIRecursos)
            GBExportar.Enabled = False
        End If

        PBVistaPrevia.Refresh()
    End Sub
    ''' <summary>
    ''' Builds the serialized parameter text for Lienzo. AUTOMATICO is resolved from whether the
    ''' active form is still calculating: while calculating, the configured values are used;
    ''' otherwise, the applied values are used. That decision reads MainFormInstance.FRMActivo,
    ''' while the data itself comes from the Lienzo argument. Name, comment and thumbnail always
    ''' overwrite whatever the chosen source held.
    ''' </summary>
    Friend Function DameParametrosJSON(Tipo As TipoParametros, Lienzo As FRMLienzo, Cifrar As Boolean, Nombre As String, Comentario As String, MiniaturaB64 As String) As String
        If Tipo = TipoParametros.AUTOMATICO Then
            If MainFormInstance.FRMActivo.CalculandoFractal = True Then
                Tipo = TipoParametros.CONFIGURADOS
            Else
                Tipo = TipoParametros.APLICADOS
            End If
        End If

        Dim Parametros As ParametrosPortables = Nothing
        ' Applied parameters come from the JSON stored when they were last applied. If that JSON
        ' is empty, or the type is CONFIGURADOS, a new snapshot is built from the canvas's current
        ' state.
        If Tipo = TipoParametros.APLICADOS AndAlso String.IsNullOrEmpty(Lienzo.UltimosParametrosAplicadosJSON) = False Then
            Parametros = DeserializaParametrosPortables(Lienzo.UltimosParametrosAplicadosJSON)
        Else
            Parametros = New ParametrosPortables(Lienzo)
        End If
        Parametros.Informacion.NombreParametros = Nombre
        Parametros.Informacion.ComentarioParametros = Comentario
        Parametros.Informacion.MiniaturaFractalB64 = MiniaturaB64
        Dim Contenido As String = SerializaParametrosPortables(Parametros)
        If Cifrar = True Then
            ' The encrypted Base64 text has its ending changed first, and the hash is then
            ' computed over that changed string and appended to it. BTNExportar and the
            ' hibernation record use the same layout.
            Dim CadenaCifrada As String = CambiaTerminacionB64(Cifrado(True, Contenido,,, Codificacion.B64), True)
            Contenido = CadenaCifrada & ObtieneHashDeCadena(CadenaCifrada, Codificacion.B64)
        End If
        Return Contenido
    End Function

    Private Sub BTNExportar_Click(sender As Object, e As EventArgs) Handles BTNExportar.Click
        Dim AlgunParametroPaletaVolatil As Boolean = False
        ' Requests unencrypted text so it can be searched for the palette-editor marker below. The
        ' encoding for TXTDatos happens afterwards, on this same text.
        Dim ContenidoParametros As String = DameParametrosJSON(TipoParametros.AUTOMATICO, MainFormInstance.FRMActivo, False, "", "", "")
        ' The marker text is fetched with CIGuardar rather than CIRecursos.
        If ContenidoParametros.Contains(Recursos.GetString("General_PaletaEditor", CIGuardar)) = True Then
            AlgunParametroPaletaVolatil = True
        End If

        Dim ParametrosCodificados As String = Cifrado(True, ContenidoParametros,,, Codificacion.B64)
        ' When encryption returns "error", TXTDatos is left as it was, so the clipboard branch
        ' below copies whatever text it already held.
        If ParametrosCodificados <> "error" Then
            ParametrosCodificados = CambiaTerminacionB64(ParametrosCodificados, True)
            ParametrosCodificados &= ObtieneHashDeCadena(ParametrosCodificados, Codificacion.B64)
            TXTDatos.Text = ParametrosCodificados
        End If

        ' Simple mode copies only the encoded string. The palette warning comes first because a
        ' palette created in the editor is not carried by the text alone.
        If RBSencillo.Checked = True Then ' Sólo se exportan los parámetros al portapapeles
            If AlgunParametroPaletaVolatil = True Then
                ' Answering No clears the text and stops without touching the clipboard; any other
                ' answer goes on with the copy.
                Select Case MsgBox(Recursos.GetString("General_AdvertenciaPaleta", CIRecursos), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.Critical, Recursos.GetString("General_Atencion", CIRecursos))
                    Case MsgBoxResult.No
                        TXTDatos.Clear()
                        Exit Sub
                    Case Else : ' Prosigue
                End Select
            End If
            ' On success the text box is cleared after the confirmation. On failure the error is
            ' shown and the encoded text stays in TXTDatos.
            Try
                My.Computer.Clipboard.SetText(TXTDatos.Text)
                MsgBox(Recursos.GetString("FRMExportarParametros_Mensaje01", CIRecursos), MsgBoxStyle.Information, Recursos.GetString("General_Atencion", CIRecursos))
                TXTDatos.Clear()
            Catch ex As Exception When Err.Number <> 0
                MsgBox(Err.Description, MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
            End Try


        ElseIf RBCompleto.Checked = True Then
            ' Full mode writes a file archive through ExportarParametros, using the save dialog to
            ' choose the destination.
            SFDExportarParametros.CheckPathExists = True
            SFDExportarParametros.AddExtension = True
            SFDExportarParametros.FilterIndex = 1
            SFDExportarParametros.Filter = Recursos.GetString("General_Filtro01", CIRecursos)
            ' Starts from the canvas's own counter and skips numbers whose default file already
            ' exists in the dialog's initial folder. Example: CuentaArchivos 12, where
            ' FFE-<id>-0000012.f2z exists but 0000013 does not, leaves Contador at 13.
            Dim Contador As Integer = MainFormInstance.FRMActivo.CuentaArchivos
            While System.IO.File.Exists(SFDExportarParametros.InitialDirectory & "\FFE-" & MainFormInstance.FRMActivo.IdentificadorFRM & "-" & Format(Contador, "0000000") & ".f2z") = True
                Application.DoEvents()
                Contador += 1
            End While

            ' The default name is FFE-, the canvas identifier and the seven-digit counter,
            ' followed by a space and the first descriptive title when that title is set.
            Dim ArchivoDefecto As String = "FFE-" & MainFormInstance.FRMActivo.IdentificadorFRM & "-" & Format(Contador, "0000000") & If(MainFormInstance.FRMActivo.TituloDescriptivo(0) <> Nothing, " " & MainFormInstance.FRMActivo.TituloDescriptivo(0), Nothing)
            SFDExportarParametros.FileName = ArchivoDefecto
            If SFDExportarParametros.ShowDialog = DialogResult.OK Then
                ExportarParametros(MainFormInstance.FRMActivo, TipoExportacion.LOCAL, SFDExportarParametros.FileName, "")
                ' Remembers the chosen folder so the next dialog opens there and the existence
                ' check above looks in the same place.
                SFDExportarParametros.InitialDirectory = IO.Path.GetDirectoryName(SFDExportarParametros.FileName)

                ' The counter only advances when the user kept the proposed name (compared without
                ' case). Example: saving FFE-ABC-0000013 sets CuentaArchivos to 14, while a custom
                ' name leaves it unchanged.
                If System.IO.Path.GetFileNameWithoutExtension(SFDExportarParametros.FileName).ToUpper = ArchivoDefecto.ToUpper Then
                    MainFormInstance.FRMActivo.CuentaArchivos = Contador + 1
                End If
            End If

            ' Cleared whether or not the dialog was confirmed.
            TXTDatos.Clear()
        End If


    End Sub

    ''' <summary>
    ''' Returns the path of the archive it built, or "error" when either the encryption of the
    ''' hibernation record or any step inside the Try fails. Every archive starts from the encrypted
    ''' .F2P parameters file plus whichever referenced resource files exist. The Tipo argument then
    ''' decides which archive is produced and which extra state goes into it.
    ''' </summary>
    Friend Function ExportarParametros(Lienzo As FRMLienzo, Tipo As TipoExportacion, RutaDestino As String, InformacionAdicional As String) As String
        Dim RutaArchivoZIP As String = Nothing
        ' Always encrypted and always AUTOMATICO, so the text carries the same hash suffix as the
        ' clipboard export.
        Dim ContenidoParametros As String = DameParametrosJSON(TipoParametros.AUTOMATICO, Lienzo, True, "", "", "")

        ' PASO 1a: Crea un directorio temporal
        Dim Identificador As String = Guid.NewGuid.ToString.ToUpper
        Try
            ' Grows by one slot with ReDim Preserve for each file added, and its first entry is
            ' always the .F2P. Every later addition checks Array.IndexOf first, so a palette or
            ' formula shared by several traps is listed only once.
            Dim ColeccionArchivos As String() = {}

            ' The work folder is named from the current tick count, giving each export its own
            ' folder. Every successful branch below deletes the folder once its archive has been
            ' built.
            Dim DirectorioWork As New DirectoryInfo(CarpetaTemporalExportImportFF & "\" & CStr(Now.Ticks))
            If DirectorioWork.Exists = False Then
                DirectorioWork.Create()
            End If

            ' PASO 1b: Exporta los parámetros como archivo .F2P
            Dim ArchivoTemporal As FileInfo = Nothing
            ' LOCAL names the parameters file after the destination, so "C:\x\FFE-ABC-0000013.f2z"
            ' holds "FFE-ABC-0000013.F2P". ENVIAR uses the new GUID. Hibernation, backup and any
            ' other type use the canvas identifier.
            Select Case Tipo
                Case TipoExportacion.LOCAL
                    ArchivoTemporal = New FileInfo(DirectorioWork.FullName & "\" & System.IO.Path.GetFileNameWithoutExtension(RutaDestino) & ".F2P")
                Case TipoExportacion.ENVIAR
                    ArchivoTemporal = New FileInfo(DirectorioWork.FullName & "\" & Identificador & ".F2P")
                Case Else
                    ArchivoTemporal = New FileInfo(DirectorioWork.FullName & "\" & Lienzo.IdentificadorFRM & ".F2P")
            End Select
            If ArchivoTemporal.Exists = True Then
                ArchivoTemporal.Delete()
            End If
            ' WriteLine adds a line break after the encrypted text.
            Using SW As New IO.StreamWriter(ArchivoTemporal.FullName)
                SW.WriteLine(ContenidoParametros)
                SW.Flush()
                SW.Close()
            End Using
            ReDim Preserve ColeccionArchivos(ColeccionArchivos.Length)
            ColeccionArchivos(ColeccionArchivos.Length - 1) = ArchivoTemporal.FullName

            ' Prepara los directorios donde se encuentran los archivos referenciados
            Dim PaletaVolatil As Boolean = EsPaletaVolatil(Lienzo._Parametros.PaletaPrincipal.Nombre)

            ' A main palette file is packed only when the palette is not volatile, its name is not
            ' empty and it has no "*". A name starting with a double quote maps to a gradient
            ' .F2CC file with the quotes removed; any other name maps to a plain .F2C file.
            ' Example: "Sunset" in quotes becomes Sunset.F2CC.
            If PaletaVolatil = False AndAlso String.IsNullOrEmpty(Lienzo._Parametros.PaletaPrincipal.Nombre) = False AndAlso Lienzo._Parametros.PaletaPrincipal.Nombre.Contains("*") = False Then
                Dim DirectorioPaleta As FileInfo = Nothing
                If Lienzo._Parametros.PaletaPrincipal.Nombre.StartsWith(Chr(34)) = True Then
                    ' Paleta de colores gradiente
                    DirectorioPaleta = New FileInfo(CarpetaPaletasFF & "\" & Replace(Lienzo._Parametros.PaletaPrincipal.Nombre, Chr(34), "") & ".F2CC")
                    If Array.IndexOf(ColeccionArchivos, DirectorioPaleta.FullName) = -1 Then
                        ' A referenced file that is missing from the palettes folder is skipped
                        ' without any message.
                        If DirectorioPaleta.Exists = True Then
                            ReDim Preserve ColeccionArchivos(ColeccionArchivos.Length)
                            ColeccionArchivos(ColeccionArchivos.Length - 1) = DirectorioPaleta.FullName
                        End If
                    End If
                Else
                    ' Paleta de colores normal
                    DirectorioPaleta = New FileInfo(CarpetaPaletasFF & "\" & Lienzo._Parametros.PaletaPrincipal.Nombre & ".F2C")
                    If Array.IndexOf(ColeccionArchivos, DirectorioPaleta.FullName) = -1 Then
                        If DirectorioPaleta.Exists = True Then
                            ReDim Preserve ColeccionArchivos(ColeccionArchivos.Length)
                            ColeccionArchivos(ColeccionArchivos.Length - 1) = DirectorioPaleta.FullName
                        End If
                    End If
                End If
            End If

            ' Records Paleta.Posicion for each non-pattern trap whose palette is volatile. These
            ' values are used later as indexes into Trampas to fetch the palettes to save.
            Dim DistinctPositionArray As Integer() = {}
            ' Trap files are collected only when the trap mode is not SIN_TRAMPA.
            If Lienzo._Parametros.TrampaOrbital.TipoDeTrampa <> TipoTrampa.SIN_TRAMPA Then
                ' Non-pattern traps add their palette file by the same rules as the main palette.
                ' PATRON traps add their pattern file under the name exactly as stored, with no
                ' extension appended.
                For Each DatosTrampa In Lienzo._Parametros.TrampaOrbital.Trampas
                    If DatosTrampa.Tipo <> AlgoritmoTrampaOrbital.PATRON Then
                        Dim PaletaVolatilTrampa As Boolean = EsPaletaVolatil(DatosTrampa.Paleta.Nombre)
                        If PaletaVolatilTrampa = False AndAlso String.IsNullOrEmpty(DatosTrampa.Paleta.Nombre) = False AndAlso DatosTrampa.Paleta.Nombre.Contains("*") = False Then
                            Dim DirectorioPaletaTrampa As FileInfo = Nothing
                            If DatosTrampa.Paleta.Nombre.StartsWith(Chr(34)) = True Then
                                ' Paleta de Trampa Gradiente
                                DirectorioPaletaTrampa = New FileInfo(CarpetaPaletasFF & "\" & Replace(DatosTrampa.Paleta.Nombre, Chr(34), "") & ".F2CC")
                                If Array.IndexOf(ColeccionArchivos, DirectorioPaletaTrampa.FullName) = -1 Then
                                    If DirectorioPaletaTrampa.Exists = True Then
                                        ReDim Preserve ColeccionArchivos(ColeccionArchivos.Length)
                                        ColeccionArchivos(ColeccionArchivos.Length - 1) = DirectorioPaletaTrampa.FullName
                                    End If
                                End If
                            Else
                                ' Paleta de Trampa normal
                                DirectorioPaletaTrampa = New FileInfo(CarpetaPaletasFF & "\" & DatosTrampa.Paleta.Nombre & ".F2C")
                                If Array.IndexOf(ColeccionArchivos, DirectorioPaletaTrampa.FullName) = -1 Then
                                    If DirectorioPaletaTrampa.Exists = True Then
                                        ReDim Preserve ColeccionArchivos(ColeccionArchivos.Length)
                                        ColeccionArchivos(ColeccionArchivos.Length - 1) = DirectorioPaletaTrampa.FullName
                                    End If
                                End If
                            End If
                        End If
                        ' Volatile trap palettes have no file on disk, so only their position is
                        ' kept here. They are saved into the palette archive further down.
                        If PaletaVolatilTrampa = True Then
                            ReDim Preserve DistinctPositionArray(DistinctPositionArray.Length)
                            DistinctPositionArray(DistinctPositionArray.Length - 1) = DatosTrampa.Paleta.Posicion
                        End If
                    Else
                        ' Patrón de Trampa
                        If DatosTrampa.Patron.Contains("*") = False Then
                            Dim DirectorioPatron As New FileInfo(CarpetaPatronesFF & "\" & DatosTrampa.Patron)
                            If Array.IndexOf(ColeccionArchivos, DirectorioPatron.FullName) = -1 Then
                                If DirectorioPatron.Exists = True Then
                                    ReDim Preserve ColeccionArchivos(ColeccionArchivos.Length)
                                    ColeccionArchivos(ColeccionArchivos.Length - 1) = DirectorioPatron.FullName
                                End If
                            End If
                        End If
                    End If

                    ' SUPERFORMULA traps also contribute their .F2S file, in addition to whatever
                    ' the branch above added.
                    If DatosTrampa.Tipo = AlgoritmoTrampaOrbital.SUPERFORMULA Then
                        If DatosTrampa.Formula.Contains("*") = False Then
                            Dim DirectorioSuperFormula As New FileInfo(CarpetaSuperFormulasFF & "\" & DatosTrampa.Formula & ".F2S")
                            If Array.IndexOf(ColeccionArchivos, DirectorioSuperFormula.FullName) = -1 Then
                                If DirectorioSuperFormula.Exists = True Then
                                    ReDim Preserve ColeccionArchivos(ColeccionArchivos.Length)
                                    ColeccionArchivos(ColeccionArchivos.Length - 1) = DirectorioSuperFormula.FullName
                                End If
                            End If
                        End If
                    End If
                Next
            End If

            ' The distance-formula colouring and the escape-time colouring each reference a
            ' superformula file, and it is packed under the same "*" and existence rules.
            If Lienzo._Parametros.Coloracion = AlgoritmoColoracion.DISTANCIA_FORMULA AndAlso Lienzo._Parametros.DistanciaFormula.Contains("*") = False Then
                Dim DirectorioSuperFormula As New FileInfo(CarpetaSuperFormulasFF & "\" & Lienzo._Parametros.DistanciaFormula & ".F2S")
                If Array.IndexOf(ColeccionArchivos, DirectorioSuperFormula.FullName) = -1 Then
                    If DirectorioSuperFormula.Exists = True Then
                        ReDim Preserve ColeccionArchivos(ColeccionArchivos.Length)
                        ColeccionArchivos(ColeccionArchivos.Length - 1) = DirectorioSuperFormula.FullName
                    End If
                End If
            End If

            If Lienzo._Parametros.Coloracion = AlgoritmoColoracion.TIEMPOESCAPE AndAlso Lienzo._Parametros.RadioEscapeFormula.Contains("*") = False Then
                Dim DirectorioSuperFormula As New FileInfo(CarpetaSuperFormulasFF & "\" & Lienzo._Parametros.RadioEscapeFormula & ".F2S")
                If Array.IndexOf(ColeccionArchivos, DirectorioSuperFormula.FullName) = -1 Then
                    If DirectorioSuperFormula.Exists = True Then
                        ReDim Preserve ColeccionArchivos(ColeccionArchivos.Length)
                        ColeccionArchivos(ColeccionArchivos.Length - 1) = DirectorioSuperFormula.FullName
                    End If
                End If
            End If

            ' The formula's file name comes from FRMFormula.DameNombreArchivoFormula rather than
            ' from Nombre directly; Nombre is only checked for being empty or containing "*".
            If String.IsNullOrEmpty(Lienzo._Parametros.Formula.Nombre) = False AndAlso Lienzo._Parametros.Formula.Nombre.Contains("*") = False Then
                Dim DirectorioFormula As New FileInfo(CarpetaFormulasFF & "\" & FRMFormula.DameNombreArchivoFormula(Lienzo._Parametros.Formula, True) & ".F2F")
                If Array.IndexOf(ColeccionArchivos, DirectorioFormula.FullName) = -1 Then
                    If DirectorioFormula.Exists = True Then
                        ReDim Preserve ColeccionArchivos(ColeccionArchivos.Length)
                        ColeccionArchivos(ColeccionArchivos.Length - 1) = DirectorioFormula.FullName
                    End If
                End If
            End If

            ' Volatile palettes are written out as files: the main one as <id>.F2CP and each trap
            ' one as <id>.F2CT_<position>. All of them are packed into <id>.F2CZ, and only that
            ' archive joins ColeccionArchivos. Example: a volatile main palette plus trap position
            ' 2 gives ABC.F2CP and ABC.F2CT_2 inside ABC.F2CZ.
            If PaletaVolatil = True OrElse DistinctPositionArray.Length > 0 Then
                Dim ColeccionPaletas As String() = {}

                If PaletaVolatil = True Then
                    GuardarPaletaEnArchivo(DirectorioWork.FullName & "\" & Lienzo.IdentificadorFRM & ".F2CP", Lienzo._Parametros.PaletaPrincipal)
                    ReDim Preserve ColeccionPaletas(ColeccionPaletas.Length)
                    ColeccionPaletas(ColeccionPaletas.Length - 1) = DirectorioWork.FullName & "\" & Lienzo.IdentificadorFRM & ".F2CP"
                End If

                For Each Posicion In DistinctPositionArray
                    GuardarPaletaEnArchivo(DirectorioWork.FullName & "\" & Lienzo.IdentificadorFRM & ".F2CT_" & CStr(Posicion), Lienzo._Parametros.TrampaOrbital.Trampas(Posicion).Paleta)
                    ReDim Preserve ColeccionPaletas(ColeccionPaletas.Length)
                    ColeccionPaletas(ColeccionPaletas.Length - 1) = DirectorioWork.FullName & "\" & Lienzo.IdentificadorFRM & ".F2CT_" & CStr(Posicion)
                Next

                ' The .F2CZ path is listed before the file exists; Comprimir below creates it. The
                ' hibernation branch later detects that file to decide whether to record a palette
                ' hash.
                ReDim Preserve ColeccionArchivos(ColeccionArchivos.Length)
                ColeccionArchivos(ColeccionArchivos.Length - 1) = DirectorioWork.FullName & "\" & Lienzo.IdentificadorFRM & ".F2CZ"
                Dim ArchivoPaletas As New FileInfo(ColeccionArchivos(ColeccionArchivos.Length - 1))
                If ArchivoPaletas.Exists = True Then
                    ArchivoPaletas.Delete()
                End If

                Dim ArchivoFPZ As New Empaquetado(ArchivoPaletas.FullName)
                ArchivoFPZ.Comprimir(ColeccionPaletas)

            End If

            Select Case Tipo

                ' Cuando se guarda localmente
                Case TipoExportacion.LOCAL
                    ' An existing file at the destination is deleted first, so the export replaces
                    ' it.
                    Dim RutaFinal As New FileInfo(RutaDestino)
                    If RutaFinal.Exists = True Then
                        RutaFinal.Delete()
                    End If

                    Dim ArchivoZIP As New Empaquetado(RutaFinal.FullName)
                    ArchivoZIP.Comprimir(ColeccionArchivos)

                    DirectorioWork.Delete(True)

                    RutaArchivoZIP = ArchivoZIP.RutaZip


                ' Cuando se hiberna o se guarda una copia de seguridad
                Case TipoExportacion.HIBERNAR_CIERRE_LIENZO, TipoExportacion.HIBERNAR_CIERRE_FFE, TipoExportacion.BACKUP_LIENZO, TipoExportacion.BACKUP_RENDER

                    ' Redraws MBCalculo from the canvas data for density-type algorithms before
                    ' that bitmap is saved as .F2B below. Lyapunov components of the bifurcation
                    ' family are left out.
                    If EsFamiliaBuddhabrot(Lienzo._Parametros.Algoritmo) = True OrElse (EsFamiliaBifurcacion(Lienzo._Parametros.Algoritmo) = True AndAlso EsComponenteLyapunov(Lienzo._Parametros.Algoritmo) = False) Then
                        Lienzo.DibujaMatrices_Buddhabrot()
                    ElseIf EsFamiliaAtractor(Lienzo._Parametros.Algoritmo) = True Then
                        Lienzo.DibujaMatrices_Atractor()
                    ElseIf EsFamiliaIFS(Lienzo._Parametros.Algoritmo) = True Then
                        Lienzo.DibujaHistograma()
                    End If

                    ReDim Preserve ColeccionArchivos(ColeccionArchivos.Length)
                    ColeccionArchivos(ColeccionArchivos.Length - 1) = DirectorioWork.FullName & "\" & Lienzo.IdentificadorFRM & ".F2B"
                    ' The .F2B file holds PNG data despite its extension.
                    Lienzo.MBCalculo.Save(Path.GetFullPath(ColeccionArchivos(ColeccionArchivos.Length - 1)), Imaging.ImageFormat.Png)

                    ' The hashes tie the record to the exact .F2B image and .F2P parameters files
                    ' in the same archive. Interrupcion is stored unchanged for BACKUP_RENDER and
                    ' reduced by one for the other types: an Interrupcion of 5 is recorded as 4
                    ' when hibernating. Tiempo adds the stopwatch's elapsed milliseconds to the
                    ' starting offset, so time from earlier sessions is kept.
                    Dim Hibernacion As New HibernacionPortable With {.Evento = Tipo _
                                                             , .Identificador = Lienzo.IdentificadorFRM _
                                                             , .DatosImagen = New DatosImagen_SER With {.HashImagen = ObtieneHashDeArchivo(DirectorioWork.FullName & "\" & Lienzo.IdentificadorFRM & ".F2B", Codificacion.B64) _
                                                             , .Tamaño = Lienzo.MBCalculo.Size} _
                                                             , .DatosParametros = New DatosParametros_SER With {.HashParametros = ObtieneHashDeArchivo(ArchivoTemporal.FullName, Codificacion.B64) _
                                                             , .Interrupcion = If(Tipo = TipoExportacion.BACKUP_RENDER, Lienzo.Interrupcion, Lienzo.Interrupcion - 1) _
                                                             , .InterrupcionSub = Lienzo.InterrupcionSub _
                                                             , .ProgresoImagenRapida = Lienzo.ProgresoImagenRapida _
                                                             , .Tiempo = Lienzo.InicializadorCronometro + Lienzo.Cronometro.ElapsedMilliseconds} _
                                                             , .OpcionesCalculo = New OpcionesCalculo_SER With {.Antialias = Lienzo.UtilizarRejilla _
                                                             , .Rejilla = Lienzo.Rejilla _
                                                             , .Guardar = Lienzo.GuardarImagenes _
                                                             , .Refrescar = Lienzo.Refresco _
                                                             , .Paralelo = Lienzo.Paralelo}}

                    ' Matrices A and B are always dumped. Matrix C is skipped when the
                    ' last-iteration colouring is PERSONALIZADA. The dumps go to a tick-named
                    ' subfolder, are packed into <id>.F2MZ, and only that archive is listed.
                    ' Width-1 and Height-1 are passed because VuelcaMatrizEnArchivo treats them as
                    ' inclusive last indexes.
                    If (EsFamiliaBuddhabrot(Lienzo._Parametros.Algoritmo) = True OrElse EsFamiliaAtractor(Lienzo._Parametros.Algoritmo) = True OrElse (EsFamiliaBifurcacion(Lienzo._Parametros.Algoritmo) = True AndAlso EsComponenteLyapunov(Lienzo._Parametros.Algoritmo) = False)) Then
                        Dim DirectorioMatrices As New DirectoryInfo(DirectorioWork.FullName & "\" & CStr(Now.Ticks))
                        If DirectorioMatrices.Exists = False Then
                            DirectorioMatrices.Create()
                        End If

                        VuelcaMatrizEnArchivo(Lienzo.MatrizA, Lienzo.MBCalculo.Width - 1, Lienzo.MBCalculo.Height - 1, DirectorioMatrices.FullName & "\" & Lienzo.IdentificadorFRM & ".F2MR")
                        VuelcaMatrizEnArchivo(Lienzo.MatrizB, Lienzo.MBCalculo.Width - 1, Lienzo.MBCalculo.Height - 1, DirectorioMatrices.FullName & "\" & Lienzo.IdentificadorFRM & ".F2MG")
                        Dim SinMatrizC As Boolean = (Lienzo._Parametros.ColoracionUltimaIteracion = ModoColoracionUltimaIteracion.PERSONALIZADA)
                        If SinMatrizC = False Then
                            VuelcaMatrizEnArchivo(Lienzo.MatrizC, Lienzo.MBCalculo.Width - 1, Lienzo.MBCalculo.Height - 1, DirectorioMatrices.FullName & "\" & Lienzo.IdentificadorFRM & ".F2MB")
                        End If

                        ReDim Preserve ColeccionArchivos(ColeccionArchivos.Length)
                        ColeccionArchivos(ColeccionArchivos.Length - 1) = DirectorioWork.FullName & "\" & Lienzo.IdentificadorFRM & ".F2MZ"
                        Dim ArchivoMatrices As New FileInfo(ColeccionArchivos(ColeccionArchivos.Length - 1))
                        If ArchivoMatrices.Exists = True Then
                            ArchivoMatrices.Delete()
                        End If

                        Dim ArchivoFMZ As New Empaquetado(ArchivoMatrices.FullName)
                        Dim ColeccionMatrices As String() = {DirectorioMatrices.FullName & "\" & Lienzo.IdentificadorFRM & ".F2MR", DirectorioMatrices.FullName & "\" & Lienzo.IdentificadorFRM & ".F2MG"}
                        If SinMatrizC = False Then
                            ReDim Preserve ColeccionMatrices(ColeccionMatrices.Length)
                            ColeccionMatrices(ColeccionMatrices.Length - 1) = DirectorioMatrices.FullName & "\" & Lienzo.IdentificadorFRM & ".F2MB"
                        End If
                        ArchivoFMZ.Comprimir(ColeccionMatrices)

                        ' Stores the hash of the matrix archive and the three maximum values
                        ' alongside it.
                        Hibernacion.DatosBuddhabrot = New DatosBuddhabrot_SER() _
                        With {.HashMatrices = ObtieneHashDeArchivo(DirectorioWork.FullName & "\" & Lienzo.IdentificadorFRM & ".F2MZ", Codificacion.B64) _
                        , .ValorR = Lienzo.maxValorA _
                        , .ValorG = Lienzo.maxValorB _
                        , .ValorB = Lienzo.maxValorC}

                    ElseIf EsFamiliaIFS(Lienzo._Parametros.Algoritmo) = True Then
                        ' This directory is the work folder itself, which already exists, so the
                        ' histogram file sits next to the other files and is listed directly
                        ' rather than packed into a sub-archive.
                        Dim DirectorioHistograma As New DirectoryInfo(DirectorioWork.FullName)
                        If DirectorioHistograma.Exists = False Then
                            DirectorioHistograma.Create()
                        End If

                        VuelcaMatrizEnArchivo(Lienzo.MatrizA, Lienzo.MBCalculo.Width - 1, Lienzo.MBCalculo.Height - 1, DirectorioHistograma.FullName & "\" & Lienzo.IdentificadorFRM & ".F2MH")

                        ReDim Preserve ColeccionArchivos(ColeccionArchivos.Length)
                        ColeccionArchivos(ColeccionArchivos.Length - 1) = DirectorioHistograma.FullName & "\" & Lienzo.IdentificadorFRM & ".F2MH"

                        Hibernacion.DatosIFS = New DatosIFS_SER() With {.HashHistograma = ObtieneHashDeArchivo(DirectorioHistograma.FullName & "\" & Lienzo.IdentificadorFRM & ".F2MH", Codificacion.B64) _
                                                                        , .MaxHits = Lienzo.maxValorA}
                    End If

                    ' A palette hash is recorded only when the volatile-palette archive was built
                    ' above.
                    Dim ArchivoPaletas As New FileInfo(DirectorioWork.FullName & "\" & Lienzo.IdentificadorFRM & ".F2CZ")
                    If ArchivoPaletas.Exists = True Then
                        Hibernacion.DatosPaletas = New DatosPaletas_SER() With {.HashPaletas = ObtieneHashDeArchivo(ArchivoPaletas.FullName, Codificacion.B64)}
                    End If

                    ' PASO 4: Archivo .F2PH procedente de la serialización de los parámetros activos del lienzo
                    Dim ContenidoHibernacion As String = Cifrado(True, SerializaHibernacion(Hibernacion),,, Codificacion.B64)
                    ' The record is encoded like the parameter text: encrypted, its ending
                    ' changed, and the hash appended. If encryption returns "error", no
                    ' hibernation archive is written and "error" is returned.
                    If ContenidoHibernacion <> "error" Then
                        ContenidoHibernacion = CambiaTerminacionB64(ContenidoHibernacion, True)
                        ContenidoHibernacion &= ObtieneHashDeCadena(ContenidoHibernacion, Codificacion.B64)

                        ReDim Preserve ColeccionArchivos(ColeccionArchivos.Length)
                        ColeccionArchivos(ColeccionArchivos.Length - 1) = DirectorioWork.FullName & "\" & Lienzo.IdentificadorFRM & ".F2PH"
                        Using SW As New IO.StreamWriter(ColeccionArchivos(ColeccionArchivos.Length - 1))
                            SW.WriteLine(ContenidoHibernacion)
                            SW.Flush()
                            SW.Close()
                        End Using

                        ' Each Hibernaciones entry is split on line breaks: the first line is
                        ' taken as the file name and the second as a serialized record. If a
                        ' record carries this canvas's identifier, its file name replaces the
                        ' default <id>.F2ZH, and when several match, the last one wins. Every
                        ' entry must have at least two lines, or Temp(1) fails.
                        Dim NombreArchivoHibernacion As String = Lienzo.IdentificadorFRM & ".F2ZH"
                        For Each EntradaHibernacion As String In MainFormInstance.Hibernaciones
                            Dim Temp As String() = Split(EntradaHibernacion, vbNewLine)
                            If DeserializaHibernacion(Temp(1)).Identificador = Lienzo.IdentificadorFRM Then
                                NombreArchivoHibernacion = Temp(0)
                            End If
                        Next

                        ' PASO 5: Empaqueta el archivo de hibernación, sustituyendo el existente
                        Dim ArchivoHibernacion As New FileInfo(CarpetaHibernacionesFF & "\" & NombreArchivoHibernacion)
                        ' An existing hibernation file is deleted so the new archive replaces it
                        ' under the same name.
                        If ArchivoHibernacion.Exists = True Then
                            ArchivoHibernacion.Delete()
                        End If

                        Dim ArchivoFHB As New Empaquetado(ArchivoHibernacion.FullName)
                        ArchivoFHB.Comprimir(ColeccionArchivos)

                        DirectorioWork.Delete(True)

                        RutaArchivoZIP = ArchivoFHB.RutaZip
                    Else
                        RutaArchivoZIP = "error"
                    End If

                ' Cuando se guarda para posterior exportación o se envía
                Case Else

                    ' Used for ENVIAR and any other type. The collected files are packed into
                    ' <GUID>.F2Z. That archive, a thumbnail JPEG and a text file with
                    ' InformacionAdicional are then packed into <GUID>.F2ZW in the temporary
                    ' output folder.
                    Dim ColeccionFinal As String() = {}

                    Dim ArchivoZIP As New FileInfo(DirectorioWork.FullName & "\" & Identificador & ".F2Z")
                    If ArchivoZIP.Exists = True Then
                        ArchivoZIP.Delete()
                    End If

                    Dim ArchivoFPW As New Empaquetado(ArchivoZIP.FullName)
                    ArchivoFPW.Comprimir(ColeccionArchivos)

                    ReDim Preserve ColeccionFinal(ColeccionFinal.Length)
                    ColeccionFinal(ColeccionFinal.Length - 1) = ArchivoFPW.RutaZip

                    ' The thumbnail is scaled to exactly 60 by 60 pixels whatever the canvas's
                    ' aspect ratio.
                    Dim ImagenMiniatura As Bitmap = New Bitmap(Lienzo.MBLienzo, New Size(60, 60))
                    Dim JPEG_Codec As System.Drawing.Imaging.ImageCodecInfo = FRMArchivo.DameCodec(Imaging.ImageFormat.Jpeg)
                    Dim Parametros As New System.Drawing.Imaging.EncoderParameters(1)
                    ' Quality is set to 100, the highest value the JPEG quality parameter accepts.
                    Parametros.Param(0) = New System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.Quality, 100L)
                    ImagenMiniatura.Save(Path.Combine(DirectorioWork.FullName, Identificador & ".JPG"), JPEG_Codec, Parametros)
                    ReDim Preserve ColeccionFinal(ColeccionFinal.Length)
                    ColeccionFinal(ColeccionFinal.Length - 1) = DirectorioWork.FullName & "\" & Identificador & ".JPG"

                    Using SW As New IO.StreamWriter(DirectorioWork.FullName & "\" & Identificador & ".TXT")
                        SW.WriteLine(InformacionAdicional)
                        SW.Flush()
                        SW.Close()
                    End Using
                    ReDim Preserve ColeccionFinal(ColeccionFinal.Length)
                    ColeccionFinal(ColeccionFinal.Length - 1) = DirectorioWork.FullName & "\" & Identificador & ".TXT"

                    ' The output folder lives outside the work folder, so the .F2ZW file survives
                    ' the work folder's deletion below.
                    Dim DirectorioLocalW As New DirectoryInfo(CarpetaTemporalSalidaFF)
                    If DirectorioLocalW.Exists = False Then
                        DirectorioLocalW.Create()
                    End If

                    ArchivoZIP = New FileInfo(DirectorioLocalW.FullName & "\" & Identificador & ".F2ZW")
                    If ArchivoZIP.Exists = True Then
                        ArchivoZIP.Delete()
                    End If

                    Dim ArchivoFPX As New Empaquetado(ArchivoZIP.FullName)
                    ArchivoFPX.Comprimir(ColeccionFinal)

                    DirectorioWork.Delete(True)

                    RutaArchivoZIP = ArchivoFPX.RutaZip

            End Select

        Catch ex As Exception When Err.Number <> 0
            ' Any exception shows its description and makes the method return "error".
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
            RutaArchivoZIP = "error"
        End Try

        Return RutaArchivoZIP
    End Function

    ''' <summary>
    ''' Writes one text line per row Y, holding the values of Matriz(X, Y) for X from 0 to Ancho,
    ''' separated by single spaces. Ancho and Alto are inclusive last indexes. Example: Ancho 2 and
    ''' Alto 1 write two lines of three numbers each. Trim removes the trailing space left after the
    ''' last value.
    ''' </summary>
    Private Sub VuelcaMatrizEnArchivo(ByVal Matriz As Integer(,), ByVal Ancho As Integer, ByVal Alto As Integer, ByVal RutaArchivo As String)

        Dim LineaMatriz As String = Nothing
        Using Writer As New System.IO.StreamWriter(RutaArchivo)

            For Y As Integer = 0 To Alto
                ' Processing pending UI messages once per row keeps the window responsive while a
                ' large matrix is written.
                Application.DoEvents()

                LineaMatriz = ""
                For X As Integer = 0 To Ancho
                    LineaMatriz &= CStr(Matriz(X, Y)) & " "
                Next
                Writer.WriteLine(Trim(LineaMatriz))
            Next

            Writer.Flush()
            Writer.Close()
        End Using
    End Sub

    Private Sub FRMExportarParametros_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the dialog.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Handled only for RBSencillo. When the two radio buttons share a container, checking
    ''' RBCompleto unchecks RBSencillo and raises this event too, so the button text follows either
    ''' choice.
    ''' </summary>
    Private Sub RBSencillo_CheckedChanged(sender As Object, e As EventArgs) Handles RBSencillo.CheckedChanged
        If RBCompleto.Checked = True Then
            BTNExportar.Text = Recursos.GetString("FRMExportarParametros_BTNExportacionCompleta", CIRecursos)
        Else
            BTNExportar.Text = Recursos.GetString("FRMExportarParametros_BTNExportacionSencilla", CIRecursos)
        End If
    End Sub

    Private Sub FRMExportarParametros_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        ' Re-runs the main form's CompruebaCampoMagnetico check on this form after each resize or
        ' move the user finishes.
        MainFormInstance.CompruebaCampoMagnetico({Me}, 35, 35)
    End Sub

    Private Sub FRMExportarParametros_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The window icon is taken from the application resources when the form loads.
        Icon = My.Resources.Formularios
    End Sub
End Class
