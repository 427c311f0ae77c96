' Imports .F2F formula files, and .F2F files unpacked from .F2FZ packages, into the formulas
' folder, asking the user about files whose content differs from an existing one. Paths are
' collected first, then each file is read into a FormulaPortable, previewed in a confirmation
' text, and copied into the temporary formulas folder when accepted. Two parallel arrays record
' each copied file and the older duplicate it replaces. Each copy is then compiled on its own:
' failures are deleted and reported, successes are moved into the formulas folder and replace
' their duplicates. The list-view controls and the main-form submenus stay disabled until the
' closing summary has been shown.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.IO

Imports FFExplorer.Enumeraciones

Partial Friend Class FRMArchivo
    Inherits System.Windows.Forms.Form

#Region "Métodos Friend"
  ''' <summary>
  ''' Does nothing unless FRMFormula.Habilitado is set. NombreArchivo only changes messages: when
  ''' given, it is named in the duplicate prompt's header and suppresses the final success dialog.
  ''' </summary>
  Friend Sub ImportarFormulas(ByVal Formulas() As String, Optional ByVal NombreArchivo As String = Nothing) 'FRM FORMULA PÚBLICO

    If FRMFormula.Habilitado Then

      ' These two are "apply to all" answers for the duplicate-name prompt, while the pair at
      ' 19–20 does the same for the changed-content prompt. Once one of a pair is set, that prompt
      ' is not shown again and its answer is reused for the remaining files.
      Dim ForzarAceptacionImportacion As Boolean = False
      Dim ForzarCancelacionImportacion As Boolean = False
      Dim AceptaSobreescribirFormula As Boolean = True '// Se pasa a False cuando un archivo ya existe y se cancela actualizarlo
      Dim ForzarAceptacionActualizacion As Boolean = False
      Dim ForzarCancelacionActualizacion As Boolean = False
      Dim AceptaActualizarFormula As Boolean = True
      ' Set only by an Abort answer in either prompt; it ends the reading loop before anything
      ' else is copied.
      Dim CortarOperaciones As Boolean = False
      Dim NumFormulasImportadas As Integer = 0
      ' Grows by one entry per file that could not be read or failed to compile, and is listed to
      ' the user at the end.
      Dim FormulasIncompatibles() As String = {}
      Dim ArchivoExistente, ArchivoOriginal As FileInfo
      ArchivoExistente = Nothing
      ArchivoOriginal = Nothing
      Dim TodosLosArchivosImportados() As FileInfo = {}
      Dim ArchivosDuplicadosPendientes() As FileInfo = {}

      ' The controls disabled here are re-enabled at the end of the method.
      TPFormulas.Cursor = Cursors.WaitCursor

      LVFormulas.Enabled = False
      BTNBorrarFormulas.Enabled = False
      BTNImportarFormulas.Enabled = False
      CHKSeleccionarTodasLasFormulas.Enabled = False
      MainFormInstance.SubmenuBorrarFormula.Enabled = False
      MainFormInstance.SubmenuTipoFormula.Enabled = False

      Dim Extension As String = Nothing
      Dim ListaArchivos() As String = {}
      For Each Formula As String In Formulas
        Application.DoEvents()
        ' UCase makes the extension test case-insensitive, so "a.f2fz" counts as a package.
        Extension = UCase(Path.GetExtension(Formula))
        If Extension = ".F2FZ" Then
          ' Each package is unpacked into its own folder under the temporary formulas folder,
          ' named after the package file without its extension.
          Dim DirectorioDescompresion As New DirectoryInfo(Rutas.CarpetaTemporalFormulasFF & "\" & Path.GetFileNameWithoutExtension(Formula))
          Dim rEmpaquetado As New Empaquetado(Formula)
          rEmpaquetado.Descomprimir(DirectorioDescompresion.FullName)
          For Each FicheroDescomprimido As String In Directory.GetFiles(DirectorioDescompresion.FullName, "*.F2F")
            ' EndsWith is case-sensitive, so only names ending exactly in ".F2F" are queued from
            ' the unpacked folder.
            If FicheroDescomprimido.EndsWith(".F2F") Then
              ' Arrays grow one slot at a time: with Length 0, ReDim Preserve (0 To 0) gives one
              ' slot, and index Length - 1 = 0 receives the path.
              ReDim Preserve ListaArchivos(0 To ListaArchivos.Length)
              ListaArchivos(ListaArchivos.Length - 1) = FicheroDescomprimido
            End If
          Next
        ElseIf Extension = ".F2F" Then
          ReDim Preserve ListaArchivos(0 To ListaArchivos.Length)
          ListaArchivos(ListaArchivos.Length - 1) = Formula
        End If
      Next

      Dim F As FormulaPortable = Nothing
      For Each Formula As String In ListaArchivos
        Application.DoEvents()
        ' A Nothing result means the file could not be read as a formula, and it goes to the
        ' incompatible list at 190.
        F = ObtenerFormula(Formula)
        If Not IsNothing(F) Then
          Dim Confirmacion As String = Nothing
          Dim ConfirmacionDescripcion As String = Nothing
          ' The preview text reuses the section captions of FRMFormula's labels, minus their first
          ' four characters and the last one. For a 15-character caption, Mid(text, 5, 10) keeps
          ' characters 5 to 14.
          Dim ConfirmacionTemp As String = Mid(FRMFormula.LBLVariables.Text, 5, FRMFormula.LBLVariables.Text.Length - 5)
          Confirmacion &= ConfirmacionTemp & vbNewLine & vbNewLine
          For Each fVariable As FormulaVariable In F.Variables
            ConfirmacionDescripcion = Nothing
            ' Complex variables show "(real, imaginary)", real ones a single value, and any other
            ' type only its letter and use.
            If fVariable.Tipo = TipoVariable.COMPLEJO Then
              ConfirmacionDescripcion = " = (" & FormateaNumero(fVariable.Valor.Real, 17, True) & ", " & FormateaNumero(fVariable.Valor.Imaginary, 17, True) & ")"
            ElseIf fVariable.Tipo = TipoVariable.REAL Then
              ConfirmacionDescripcion = " = " & FormateaNumero(fVariable.Valor.Real, 17, True)
            End If

            Dim ConfirmacionUso As String = Nothing
            ' The use label is taken from FRMFormula.CBUso by position 0, 1 or 2, so the preview
            ' follows that combo's item order.
            Select Case fVariable.Uso
              Case UsoVariable.ITERACION
                ConfirmacionUso &= " (" & FRMFormula.CBUso.Items(0).ToString & ")"
              Case UsoVariable.PIXEL
                ConfirmacionUso &= " (" & FRMFormula.CBUso.Items(1).ToString & ")"
              Case UsoVariable.VALOR
                ConfirmacionUso &= " (" & FRMFormula.CBUso.Items(2).ToString & ")"
            End Select
            Confirmacion &= "<Indent>" & fVariable.Letra & ConfirmacionDescripcion & ConfirmacionUso & "</Indent>" & vbNewLine
          Next

          Confirmacion &= vbNewLine
          ConfirmacionTemp = Mid(FRMFormula.LBLOperacionesPrevias.Text, 5, FRMFormula.LBLOperacionesPrevias.Text.Length - 5)
          Confirmacion &= ConfirmacionTemp & vbNewLine
          ' Pre- and post-iteration blocks add their lines only when present, but the caption is
          ' always written.
          If Not String.IsNullOrEmpty(F.OperacionesPrev) Then
            Confirmacion &= vbNewLine
            For Each Linea As String In Split(F.OperacionesPrev, vbNewLine)
              ' A <Green> tag is inserted before each apostrophe of the line, so text from the
              ' apostrophe on is marked separately in the preview.
              Confirmacion &= "<Indent>" & Replace(Linea, "'", "<Green>'") & "</Indent>" & vbNewLine
            Next
          End If

          Confirmacion &= vbNewLine
          ConfirmacionTemp = Mid(FRMFormula.LBLCondicionesEscape.Text, 5, FRMFormula.LBLCondicionesEscape.Text.Length - 5)
          Confirmacion &= ConfirmacionTemp & vbNewLine & vbNewLine
          For Each Condicion As FormulaCondicion In F.Condiciones
            ' Radius conditions read "|v| > …" and tolerance ones "|v| <= …"; the condition value
            ' is appended in parentheses after either.
            Select Case Condicion.Tipo
              Case TipoCondicion.RADIO
                Confirmacion &= "<Indent>|" & Condicion.Variable & "| > " & Recursos.GetString("General_Texto_RadioEscape", CIRecursos)
              Case TipoCondicion.TOLERANCIA
                Confirmacion &= "<Indent>|" & Condicion.Variable & "| <= " & Recursos.GetString("General_Texto_Tolerancia", CIRecursos)
            End Select
            Confirmacion &= " (" & FormateaNumero(Condicion.Valor, 17, True) & ")</Indent>" & vbNewLine
          Next

          Confirmacion &= vbNewLine
          ConfirmacionTemp = Mid(FRMFormula.LBLOperacionesBucle.Text, 5, FRMFormula.LBLOperacionesBucle.Text.Length - 5)
          Confirmacion &= ConfirmacionTemp & vbNewLine & vbNewLine
          ' Loop operations are written without an emptiness check, unlike the blocks before and
          ' after them.
          For Each Linea As String In Split(F.OperacionesIter, vbNewLine)
            Confirmacion &= "<Indent>" & Replace(Linea, "'", "<Green>'") & "</Indent>" & vbNewLine
          Next

          Confirmacion &= vbNewLine
          ConfirmacionTemp = Mid(FRMFormula.LBLOperacionesPosteriores.Text, 5, FRMFormula.LBLOperacionesPosteriores.Text.Length - 5)
          Confirmacion &= ConfirmacionTemp & vbNewLine
          If Not String.IsNullOrEmpty(F.OperacionesPost) Then
            Confirmacion &= vbNewLine
            For Each Linea As String In Split(F.OperacionesPost, vbNewLine)
              Confirmacion &= "<Indent>" & Replace(Linea, "'", "<Green>'") & "</Indent>" & vbNewLine
            Next
          End If

          Confirmacion &= vbNewLine
          ConfirmacionTemp = Mid(FRMFormula.LBLObservaciones.Text, 5, FRMFormula.LBLObservaciones.Text.Length - 5)
          Confirmacion &= ConfirmacionTemp & vbNewLine
          If Not String.IsNullOrEmpty(F.Observaciones) Then
            Confirmacion &= vbNewLine & "<Indent>" & F.Observaciones & "</Indent>" & vbNewLine
          End If

          ' En su propio caso, como lo guarda el editor y lo buscan Borrar fórmula y el editor al sustituirla.
          ArchivoExistente = New FileInfo(Rutas.CarpetaFormulasFF & "\" & FRMFormula.DameNombreArchivoFormula(F, True) & ".F2F")

          ' A file byte-identical to the one in the formulas folder is skipped silently, with no
          ' prompt and no count.
          If ObtieneHashDeArchivo(Formula, Codificacion.B64) = ObtieneHashDeArchivo(ArchivoExistente.FullName, Codificacion.B64) Then
            Continue For
          Else
            ''//Se ha encontrado una fórmula con el mismo nombre y distinto contenido
            If Not ForzarAceptacionActualizacion And Not ForzarCancelacionActualizacion Then
              ' ''//Para que el diálogo muestre la miniatura de la fórmula, debemos convertir los datos de la fórmula portable a bitmap

              Dim MiniaturaFormula As Bitmap = New Bitmap(1, 1)
              ' The thumbnail stays a blank 1x1 bitmap unless Ejemplo is present, passes
              ' ValidaHashCadena and decrypts to something other than "error". The last 28
              ' characters are stripped before the string is decrypted.
              If Not String.IsNullOrEmpty(F.Ejemplo) Then
                Dim B64StringComprimido As String = F.Ejemplo
                If ValidaHashCadena(B64StringComprimido) Then
                  Dim B64Comprimido As String = Cifrado(False, CambiaTerminacionB64(Strings.Left(B64StringComprimido, B64StringComprimido.Length - 28), False), Nothing, Nothing, Codificacion.B64)
                  If B64Comprimido <> "error" Then
                    MiniaturaFormula = DameImagenB64(Serializador.DeserializaParametrosPortables(SanearParametros(B64Comprimido)).Informacion.MiniaturaFractalB64)
                  End If
                End If
              End If
              ' In the title resource, the first "###" becomes the name (plus the classification
              ' in parentheses, if any) and the next "###" becomes the preview. The last argument
              ' tells the dialog whether more than one file is queued.
              Dim rSOF As DialogResult = New DLGMensajesFormula(MiniaturaFormula, Recursos.GetString("FRMArchivo_Mensaje28_Texto", CIRecursos), Confirmacion, Replace(Replace(Recursos.GetString("FRMArchivo_Mensaje28_Titulo", CIRecursos), "###", F.Nombre & If(String.IsNullOrEmpty(F.Clasificacion), "", " (" & F.Clasificacion & ")"), 1, 1), "###", Confirmacion, 1, 1), ListaArchivos.Length > 1).DialogResult

              ' Yes accepts this file and Retry accepts all remaining ones. No or Cancel rejects
              ' this file, Ignore rejects all remaining ones, and Abort stops the whole reading
              ' loop.
              Select Case rSOF
                Case DialogResult.Yes
                  AceptaActualizarFormula = True
                Case DialogResult.Retry
                  AceptaActualizarFormula = True
                  ForzarAceptacionActualizacion = True
                Case DialogResult.Cancel, DialogResult.No
                  AceptaActualizarFormula = False
                Case DialogResult.Ignore
                  AceptaActualizarFormula = False
                  ForzarCancelacionActualizacion = True
                Case DialogResult.Abort
                  CortarOperaciones = True
              End Select

              If CortarOperaciones Then Exit For

            Else

              If ForzarAceptacionActualizacion Then
                AceptaActualizarFormula = True
              ElseIf ForzarCancelacionActualizacion Then
                AceptaActualizarFormula = False
              End If
            End If

            ' A rejected update skips the file. An accepted one targets the temporary folder under
            ' the existing file's name.
            If Not AceptaActualizarFormula Then Continue For
            ArchivoOriginal = New FileInfo(Rutas.CarpetaTemporalFormulasFF & "\" & ArchivoExistente.Name)
          End If

        Else
          ' Only the file name, not the full path, is listed as incompatible.
          ReDim Preserve FormulasIncompatibles(0 To FormulasIncompatibles.Length)
          FormulasIncompatibles(FormulasIncompatibles.Length - 1) = Path.GetFileName(Formula)
          Continue For
        End If

        Dim ArchivoDuplicadoPendiente As FileInfo = Nothing
        ' A second check looks for a registered formula with the same Nombre. Its file is again
        ' compared by hash, and identical content is skipped.
        Dim FormulaDuplicada As FormulaPortable = DameFormulaPorNombre(F.Nombre)
        If Not IsNothing(FormulaDuplicada) Then
          Dim ArchivoFormulaDuplicada As New FileInfo(Rutas.CarpetaFormulasFF & "\" & FRMFormula.DameNombreArchivoFormula(FormulaDuplicada, True) & ".F2F")
          If ObtieneHashDeArchivo(Formula, Codificacion.B64) = ObtieneHashDeArchivo(ArchivoFormulaDuplicada.FullName, Codificacion.B64) Then
            Continue For
          Else
            If Not ForzarAceptacionImportacion And Not ForzarCancelacionImportacion Then
              ' The 54x54 thumbnail holds two overlapping 32x32 copies of the stored image. With
              ' 54 / 2 = 27, the red-bordered one starts at (1, 1) and the green-bordered one at
              ' (21, 21).
              Dim MiniaturaFormula As New Bitmap(54, 54)
              Dim g As Graphics = Graphics.FromImage(MiniaturaFormula)
              Dim RectSuperior As New Rectangle(New Point(MiniaturaFormula.Width / 2 - 26, MiniaturaFormula.Height / 2 - 26), New Size(32, 32))
              Dim RectInferior As New Rectangle(New Point(MiniaturaFormula.Width / 2 - 6, MiniaturaFormula.Height / 2 - 6), New Size(32, 32))
              Dim MiniaturaPorDefecto As New Bitmap(1, 1)
              Dim IndiceBytesMiniatura As Integer = DLGSelector.ILMiniaturasFormulas.Images.IndexOfKey(F.Nombre)
              ' If the ImageList has no image keyed by F.Nombre, a blank 1x1 bitmap is drawn into
              ' both frames.
              If IndiceBytesMiniatura > -1 Then MiniaturaPorDefecto = New Bitmap(DLGSelector.ILMiniaturasFormulas.Images(IndiceBytesMiniatura))

              g.InterpolationMode = InterpolationMode.HighQualityBicubic
              g.FillRectangle(Brushes.White, RectSuperior)
              g.DrawImage(MiniaturaPorDefecto, RectSuperior)
              g.DrawRectangle(Pens.Red, RectSuperior)
              g.FillRectangle(Brushes.White, RectInferior)
              g.DrawImage(MiniaturaPorDefecto, RectInferior)
              g.DrawRectangle(Pens.LimeGreen, RectInferior)


              ' The formula that is last in Formulas gets only Yes/No. Others get the five-way
              ' dialog whose Retry/Ignore set the apply-to-all flags. VB treats a Nothing string
              ' as equal to "", so an empty NombreArchivo also omits the header.
              Dim rSOF As DialogResult = New DLGMensajes(If(Array.IndexOf(Formulas, Formula) = Formulas.Length - 1, TipoDialogo.SI_NO, TipoDialogo.SI_NO_SITODO_NOTODO_CANCELAR), Replace(Recursos.GetString("FRMArchivo_Mensaje24", CIRecursos), "###", UCase(Replace(ArchivoExistente.Name, ArchivoExistente.Extension, Nothing))), MiniaturaFormula, If(NombreArchivo <> Nothing, Recursos.GetString("General_Importando", CIRecursos) & ": " & NombreArchivo, Nothing), 0, False).DialogResult

              ' The answers map as at 159, but onto the overwrite flags for the duplicate name.
              Select Case rSOF
                Case DialogResult.Yes
                  AceptaSobreescribirFormula = True
                Case DialogResult.Retry
                  AceptaSobreescribirFormula = True
                  ForzarAceptacionImportacion = True
                Case DialogResult.Cancel, DialogResult.No
                  AceptaSobreescribirFormula = False
                Case DialogResult.Ignore
                  AceptaSobreescribirFormula = False
                  ForzarCancelacionImportacion = True
                Case DialogResult.Abort
                  CortarOperaciones = True
              End Select

              ' The temporary bitmaps and Graphics object are released before a possible Abort
              ' exits the loop.
              If Not IsNothing(MiniaturaPorDefecto) Then MiniaturaPorDefecto.Dispose()
              g.Dispose()
              MiniaturaFormula.Dispose()

              If CortarOperaciones Then Exit For
            Else
              If ForzarAceptacionImportacion Then
                AceptaSobreescribirFormula = True
              ElseIf ForzarCancelacionImportacion Then
                AceptaSobreescribirFormula = False
              End If
            End If

            ' A refused overwrite skips the file, so nothing is copied or counted for it.
            If Not AceptaSobreescribirFormula Then Continue For

            ' The old file is removed once the new copy compiles, so one formula name never ends
            ' up in two files.
            ArchivoDuplicadoPendiente = ArchivoFormulaDuplicada
          End If
        End If

        ' The source is copied into the temporary folder, which is created if absent, with
        ' overwrite enabled. It is then appended to both parallel arrays, keeping their indices
        ' aligned, and counted as imported.
        Try
          Dim DirTemporal As New DirectoryInfo(Rutas.CarpetaTemporalFormulasFF)
          If Not DirTemporal.Exists Then DirTemporal.Create()
          File.Copy(Formula, ArchivoOriginal.FullName, True)
          ReDim Preserve TodosLosArchivosImportados(0 To TodosLosArchivosImportados.Length)
          TodosLosArchivosImportados(TodosLosArchivosImportados.Length - 1) = ArchivoOriginal
          ReDim Preserve ArchivosDuplicadosPendientes(0 To ArchivosDuplicadosPendientes.Length)
          ArchivosDuplicadosPendientes(ArchivosDuplicadosPendientes.Length - 1) = ArchivoDuplicadoPendiente
          NumFormulasImportadas += 1
        Catch ex As Exception When Not Err.Number = Nothing
          If Err.Number = 57 Then
            MsgBox(Replace(Recursos.GetString("FRMArchivo_Mensaje06", CIRecursos), "###", UCase(ArchivoExistente.Name)), MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
          Else
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
          End If
        End Try
      Next

      Dim NumFormulasCompiladas As Integer = 0
      For Each Formula As FileInfo In TodosLosArchivosImportados
        ' Each copy is compiled alone, so one failing file cannot hide the result of another.
        FRMFormula.CompilarFormulas({Formula})
        If FRMFormula.InfoCompilacion <> "OK" Then
          ' A failed copy is deleted from the temporary folder, and its name goes to the
          ' incompatible list.
          Formula.Delete()
          ReDim Preserve FormulasIncompatibles(0 To FormulasIncompatibles.Length)
          FormulasIncompatibles(FormulasIncompatibles.Length - 1) = Path.GetFileName(Formula.FullName)
        Else
          ' Array.IndexOf compares FileInfo objects by reference, finding this entry's slot and
          ' thus its pending duplicate.
          Dim ArchivoFormulaDuplicada As FileInfo = ArchivosDuplicadosPendientes(Array.IndexOf(TodosLosArchivosImportados, Formula))
          If Not IsNothing(ArchivoFormulaDuplicada) Then
            If ArchivoFormulaDuplicada.Exists Then
              ArchivoFormulaDuplicada.Delete()
            End If
          End If
          ' Any file already at the destination is deleted first, since MoveTo does not overwrite.
          Dim ArchivoFinalFormula As New FileInfo(Rutas.CarpetaFormulasFF & "\" & Formula.Name)
          If ArchivoFinalFormula.Exists Then ArchivoFinalFormula.Delete()
          Formula.MoveTo(ArchivoFinalFormula.FullName)
          ' The test DLL is deleted after every successful compile.
          Dim DLLCompilada As New FileInfo(Rutas.ArchivoTestDllFormulas)
          If DLLCompilada.Exists Then DLLCompilada.Delete()
          NumFormulasCompiladas += 1
        End If
      Next

      If NumFormulasCompiladas > 0 Then
        ' After any success, the formula files are searched again. If the last compile result is
        ' not "OK", copies still inside the temporary folder are deleted.
        BuscarArchivosFormula()
        If FRMFormula.InfoCompilacion <> "OK" Then
          For Each Archivo As FileInfo In TodosLosArchivosImportados
            ' MoveTo updates the FileInfo's path, so moved files no longer match the temporary
            ' folder. The match is a case-insensitive comparison with its full path.
            If Archivo.Exists AndAlso String.Equals(Archivo.DirectoryName, Path.GetFullPath(Rutas.CarpetaTemporalFormulasFF), StringComparison.OrdinalIgnoreCase) Then Archivo.Delete()
          Next
        End If
      End If

      '' *** Da un mensaje de información

      If NumFormulasImportadas > 0 And FormulasIncompatibles.Length = 0 Then
        ' The success dialog appears only when nothing was incompatible and no NombreArchivo was
        ' given. Incompatible names, joined with ", ", are reported even if others were imported.
        If NombreArchivo = Nothing Then
          Dim rMensaje As New DLGMensajes(TipoDialogo.INFORMACION, Recursos.GetString("FRMArchivo_Mensaje25", CIRecursos), SystemIcons.Information.ToBitmap(), Recursos.GetString("General_Atencion", CIRecursos), 3, True)
        End If
      ElseIf FormulasIncompatibles.Length > 0 Then
        Dim rMIEnlace As New DLGInformacionEnlace(Recursos.GetString("General_Atencion", CIRecursos), Recursos.GetString("FRMArchivo_Mensaje26_Texto", CIRecursos), Recursos.GetString("FRMArchivo_Mensaje26_TextoEnlace", CIRecursos), Join(FormulasIncompatibles, ", "),
                                          SystemIcons.Information, True)
      End If

      LVFormulas.Enabled = True
      TPFormulas.Cursor = Cursors.Default

      BTNImportarFormulas.Enabled = True
      ' Delete is re-enabled only while some formula is still selected.
      BTNBorrarFormulas.Enabled = If(LVFormulas.SelectedIndices.Count > 0, True, False)
      CHKSeleccionarTodasLasFormulas.Enabled = True
      MainFormInstance.SubmenuBorrarFormula.Enabled = True
      MainFormInstance.SubmenuTipoFormula.Enabled = True

    End If
  End Sub

#End Region

#Region "Métodos Privados"
  ''' <summary>
  ''' Loads every selected discarded parameter set, in selection order, then clears the selection
  ''' and unchecks "select all".
  ''' </summary>
  Private Sub BTNRecuperar_Click(sender As Object, e As EventArgs) Handles BTNRecuperar.Click

    TPRecuperarPunto.Cursor = Cursors.WaitCursor

    LVRecuperarParametros.Enabled = False
    BTNRecuperar.Enabled = False
    CHKSeleccionarTodosLosPuntosDescartados.Enabled = False

    ' Items are loaded while the list is disabled, so the selection cannot change during the loop.
    For Each rIndice As Integer In LVRecuperarParametros.SelectedIndices
      CargarParametros(rIndice, OrigenCargaParametros.DESCARTADOS)
    Next
    For I As Integer = 0 To LVRecuperarParametros.Items.Count - 1
      LVRecuperarParametros.Items(I).Selected = False
    Next

    LVRecuperarParametros.Enabled = True
    TPRecuperarPunto.Cursor = Cursors.Default

    CHKSeleccionarTodosLosPuntosDescartados.Enabled = True
    CHKSeleccionarTodosLosPuntosDescartados.Checked = False
  End Sub

  ''' <summary>
  ''' ParametrosARenombrar is a queue kept outside this method. When the form is visible, the
  ''' selected item texts are appended to it. Otherwise, only the entries already queued are
  ''' processed.
  ''' </summary>
  Friend Sub BTNRenombrarParametros_Click(sender As Object, e As EventArgs) Handles BTNRenombrarParametros.Click
    BloquearEntornoDeParametros(True)
    '// Recopilamos los índices de parámetros seleccionados a renombrar, si parte del FRMEditor
    If Me.Visible Then '// Esta condición significa que estamos ejecutando el cambio desde el FRMEditor
      For Each rIndice As Integer In LVParametrosRegistrados.SelectedIndices
        ReDim Preserve ParametrosARenombrar(0 To ParametrosARenombrar.Length)
        ParametrosARenombrar(ParametrosARenombrar.Length - 1) = LVParametrosRegistrados.Items(rIndice).Text
      Next
    End If

    ' BeginUpdate holds repainting while items are removed and re-added, until EndUpdate.
    LVParametrosRegistrados.BeginUpdate()
    While ParametrosARenombrar.Length > 0
      Application.DoEvents()

      ' The list key is the queued text with its first "? " removed.
      Dim IndiceParametro As Integer = LVParametrosRegistrados.Items.IndexOfKey(Replace(ParametrosARenombrar(0), "? ", Nothing, 1, 1))

      With New DLGRenombrarParametros(LVParametrosRegistrados.Items(IndiceParametro).Text, LVParametrosRegistrados.Items(IndiceParametro).SubItems(2).Text, ParametrosARenombrar.Length > 1)
        Select Case .DialogResult
          Case DialogResult.OK
            ' Nothing is rewritten unless the name or the comment (sub-item 2) has changed. The
            ' entry is fetched and given its new comment, then deleted, the images are
            ' reorganised, and it is registered again under the new name.
            If Not .TXTNombreParametros.Text = LVParametrosRegistrados.Items(IndiceParametro).Text Or Not .TXTComentarioParametros.Text = LVParametrosRegistrados.Items(IndiceParametro).SubItems(2).Text Then
              Dim rPortable As ParametrosPortables = MainFormInstance.RegistroParametros(.DameNumeroDeParametros)
              rPortable.Informacion.ComentarioParametros = .TXTComentarioParametros.Text
              BorrarParametros(.DameNumeroDeParametros, True)
              ReorganizarImagenesParametros()
              RegistrarParametros(.TXTNombreParametros.Text, False, rPortable)
            End If
          ' Abort empties the queue, so no later entry is offered.
          Case DialogResult.Abort
            ParametrosARenombrar = {}
            Exit While
        End Select
      End With
      ' The queue's head is dropped by shifting the rest left and shrinking by one. {"a","b","c"}
      ' becomes {"b","c","c"}, then ReDim (0 To 1) gives {"b","c"}, and a one-item queue becomes
      ' (0 To -1), which is empty and ends the loop.
      Array.Copy(ParametrosARenombrar, 1, ParametrosARenombrar, 0, ParametrosARenombrar.Length - 1)
      ReDim Preserve ParametrosARenombrar(0 To ParametrosARenombrar.Length - 2)
    End While

    LVParametrosRegistrados.EndUpdate()
    For I As Integer = 0 To LVParametrosRegistrados.Items.Count - 1
      LVParametrosRegistrados.Items(I).Selected = False
    Next
    ' The parameter environment locked at the start is released only after all selections are
    ' cleared.
    BloquearEntornoDeParametros(False)
  End Sub
#End Region

End Class
