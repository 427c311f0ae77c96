' Imports pattern images and superformula files from a list of paths into the application's
' folders. Each import runs in two passes: the inputs are first expanded into a flat array of
' candidate files, unpacking packages into temporary folders and splitting or converting some
' image formats, then each candidate is checked, named in uppercase and copied into the
' destination folder. When a different file with the same name already exists, a dialog shows both
' thumbnails overlapped, and the answer can cover one item, all remaining items, or stop the run.
' Related controls stay disabled until the run ends.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.IO

Imports FFExplorer.FFDLL.Utils.Criptografia
Imports FFExplorer.FFDLL.Utils.Imagenes

Partial Friend Class FRMArchivo
    Inherits System.Windows.Forms.Form

 ''' <summary>
 ''' Imports pattern files, which may be images, animated GIFs or packages. NombreArchivo, when
 ''' given, is shown as a caption in the overwrite dialog and suppresses the final success notice.
 ''' </summary>
 Friend Sub ImportarPatrones(ByVal Patrones As String(), Optional ByVal NombreArchivo As String = Nothing)

  ' These two flags persist across loop iterations: once either is set, later conflicts are
  ' resolved without asking.
  Dim ExistenciasOmitidas As Boolean = False
  Dim ArchivoExistenteIgnorado As Boolean = False
  Dim ArchivoExistente As FileInfo = Nothing

  ' Indica si la acción es correcta o cancelada.
  Dim AccionPermitida As Boolean = True

  ' Set only by the dialog's Abort result; it ends the copy loop.
  Dim AccionAbortada As Boolean = False
  Dim PatronesCopiados As Integer = 0
  ' Collects the file names that could not be read or imported, so they can be listed together at
  ' the end.
  Dim PatronesError As String() = {}

  ' Controls are disabled because Application.DoEvents in the loop lets the form process clicks
  ' while the import is running.
  TPPatrones.Cursor = Cursors.WaitCursor
  LVPatrones.Enabled = False
  FRMEdicion.LBPatrones.Enabled = False
  BTNBorrarPatrones.Enabled = False
  BTNImportarPatrones.Enabled = False
  CHKSeleccionarTodosLosPatrones.Enabled = False

  MainFormInstance.SubmenuBorrarPatron.Enabled = False
  MainFormInstance.SubmenuImportarPatrones.Enabled = False

  ' Flat list of candidate image paths built by the first pass and consumed by the second.
  Dim FotogramasPatron As String() = {}

  ' Paths are made absolute first, and the branch is chosen by the uppercased extension, so ".gif"
  ' and ".GIF" are treated the same.
  For Each Patron As String In Patrones.Select(AddressOf Path.GetFullPath)
   If Patron.ToUpper.EndsWith(".GIF") Then
    ' The GIF path and both arrays are handed to the helper, which receives the candidate list and
    ' the error list together.
    ExtraeFotogramasGif(Patron, FotogramasPatron, PatronesError)
   ElseIf Patron.ToUpper.EndsWith(".F2BZ") Then
    ' Each package is unpacked into its own subfolder of the temporary pattern folder, named after
    ' the package file without its extension.
    Dim CarpetaSuperFormula As New DirectoryInfo($"{Rutas.CarpetaTemporalPatronesFF}\{System.IO.Path.GetFileNameWithoutExtension(Patron)}")
    Dim PaqueteFF As New Empaquetado(Patron)
    PaqueteFF.Descomprimir(CarpetaSuperFormula.FullName)
    ' Only files with these five image extensions are taken from the unpacked folder; anything
    ' else inside the package is ignored.
    Dim ListaFotogramas = System.IO.Directory.GetFiles(CarpetaSuperFormula.FullName, "*.*") _
                          .Where(Function(file) {".GIF", ".PNG", ".JPG", ".JPEG", ".BMP"}.Contains(IO.Path.GetExtension(file).ToUpper)).ToArray
    For Each Fotograma In ListaFotogramas
     If Fotograma.ToUpper.EndsWith(".GIF") Then
      ExtraeFotogramasGif(Fotograma, FotogramasPatron, PatronesError)
     Else
      ' ReDim Preserve grows the array by one: an array of length 2 becomes length 3, and the new
      ' path goes in index 2.
      ReDim Preserve FotogramasPatron(FotogramasPatron.Length)
      FotogramasPatron(FotogramasPatron.Length - 1) = Fotograma
     End If
    Next
   ElseIf Patron.ToUpper.EndsWith(".WEBP") Then
    ConvertirWebpPNG(Patron, FotogramasPatron, PatronesError)
   ElseIf Patron.ToUpper.EndsWith(".SVG") Then
    ConvertirSvgPNG(Patron, FotogramasPatron, PatronesError)
   Else
    ' Any other extension is passed through unchanged and left for CompruebaImagen to accept or
    ' reject.
    ReDim Preserve FotogramasPatron(FotogramasPatron.Length)
    FotogramasPatron(FotogramasPatron.Length - 1) = Patron
   End If
  Next

  ' Second pass: each candidate is validated, trimmed if needed, and copied or recorded as an
  ' error.
  For Each Patron As String In FotogramasPatron

   Application.DoEvents()

   ' Candidates that fail this check are added to PatronesError by name and skipped.
   If CompruebaImagen(Patron) Then

    ' ".TMP" candidates skip border trimming and are only renamed to .PNG further down.
    If UCase(IO.Path.GetExtension(Patron)) <> ".TMP" Then
     Using ImgPatronOriginal As Bitmap = New Bitmap(Patron)
      Using ImgPatron As Bitmap = RecortaBordesImagen(ImgPatronOriginal)
       ' When trimming returns a new bitmap, the trimmed image replaces the source: it is saved as
       ' PNG in the temporary folder and Patron is redirected there.
       If Not Object.Equals(ImgPatronOriginal, ImgPatron) Then
        Dim CarpetaTemporalPatrones = New DirectoryInfo(Rutas.CarpetaTemporalPatronesFF)

        If Not CarpetaTemporalPatrones.Exists Then CarpetaTemporalPatrones.Create()

        Patron = IO.Path.Combine(CarpetaTemporalPatrones.FullName, UCase(IO.Path.GetFileName(Patron)))
        ' Keeps everything before the last dot and appends ".png"; for example, "...\FOTO.JPG"
        ' becomes "...\FOTO.png".
        Patron = $"{Strings.Left(Patron, InStrRev(Patron, ".") - 1)}.png"
        ImgPatron.Save(Patron, System.Drawing.Imaging.ImageFormat.Png)
       End If
      End Using
     End Using
    End If

    ' The destination name is always uppercase, so "a.jpeg" becomes "A.JPEG" and then "A.JPG"
    ' below.
    Dim NuevoArchivoPatron As String = UCase(IO.Path.GetFileName(Patron))

    If NuevoArchivoPatron.EndsWith(".JPEG") Then
     NuevoArchivoPatron = $"{Strings.Left(NuevoArchivoPatron, InStrRev(NuevoArchivoPatron, ".") - 1)}.JPG"
    ElseIf NuevoArchivoPatron.EndsWith(".TMP") Then
     ' For example, "X.TMP" is stored as "X.PNG".
     NuevoArchivoPatron = $"{Strings.Left(NuevoArchivoPatron, InStrRev(NuevoArchivoPatron, ".") - 1)}.PNG"
    End If

    ArchivoExistente = New FileInfo($"{Rutas.CarpetaPatronesFF}\{NuevoArchivoPatron}")
   Else
    ReDim Preserve PatronesError(PatronesError.Length)
    PatronesError(PatronesError.Length - 1) = IO.Path.GetFileName(Patron)
    Continue For
   End If

   If ArchivoExistente.Exists Then

    ' Identical content is skipped silently: it is neither counted as copied nor reported as an
    ' error.
    If ObtieneHashDeArchivo(Patron) = ObtieneHashDeArchivo(ArchivoExistente.FullName) Then Continue For

    ' The dialog is shown only while neither "apply to all" flag has been set.
    If Not ExistenciasOmitidas And Not ArchivoExistenteIgnorado Then

     Using PatronOriginal As Bitmap = New Bitmap(Patron)

      Dim ImgPatronExistente As Bitmap = New Bitmap(54, 54)
      Dim GraphExistencia As Graphics = Graphics.FromImage(ImgPatronExistente)

      ' On the 54 by 54 canvas, the existing thumbnail sits at (1,1) to (33,33) and the incoming
      ' one at (21,21) to (53,53), so the two overlap diagonally.
      Dim RectImagExist As Rectangle = New Rectangle(New Point(ImgPatronExistente.Width / 2 - 26, ImgPatronExistente.Height / 2 - 26), New Size(32, 32))
      Dim RectImagOriginal As Rectangle = New Rectangle(New Point(ImgPatronExistente.Width / 2 - 6, ImgPatronExistente.Height / 2 - 6), New Size(32, 32))

      ' A 1 by 1 placeholder is drawn when no thumbnail for the existing file is cached.
      Dim ImgExistente As New Bitmap(1, 1)

      ' Comprobamos si existe la miniatura del elemento a importar y en caso afirmativo la usamos.
      Dim ExisteImg As Integer = DLGSelector.ILMiniaturasPatrones.Images.IndexOfKey(ArchivoExistente.Name.ToUpper)

      If ExisteImg > -1 Then
       ImgExistente = New Bitmap(DLGSelector.ILMiniaturasPatrones.Images(ExisteImg))
      End If

      Dim ImgEncajada = DameImagenEncajada(New Bitmap(PatronOriginal), RectImagOriginal.Size)

      GraphExistencia.InterpolationMode = InterpolationMode.HighQualityBicubic
      ' A tiled transparency texture is painted under each thumbnail so transparent pixels stay
      ' visible; red frames the existing file and lime green frames the incoming one.
      GraphExistencia.FillRectangle(New TextureBrush(My.Resources.TransparenciaMini), RectImagExist)
      GraphExistencia.DrawImage(ImgExistente, RectImagExist)
      GraphExistencia.DrawRectangle(Pens.Red, RectImagExist)

      GraphExistencia.FillRectangle(New TextureBrush(My.Resources.TransparenciaMini), RectImagOriginal)
      GraphExistencia.DrawImage(ImgEncajada, RectImagOriginal)
      GraphExistencia.DrawRectangle(Pens.LimeGreen, RectImagOriginal)

      ' The plain yes/no dialog is used when Array.IndexOf finds Patron at the last position of
      ' FotogramasPatron; otherwise the five-choice dialog is used.
      With New DLGMensajes(If(Array.IndexOf(FotogramasPatron, Patron) = FotogramasPatron.Length - 1, Enumeraciones.TipoDialogo.SI_NO, Enumeraciones.TipoDialogo.SI_NO_SITODO_NOTODO_CANCELAR),
                        Replace(Recursos.GetString("FRMArchivo_Mensaje09", CIRecursos), "###", UCase(Replace(ArchivoExistente.Name, ArchivoExistente.Extension, Nothing))),
                        ImgPatronExistente,
                        If(NombreArchivo <> Nothing, $"{Recursos.GetString("General_Importando", CIRecursos)}: {NombreArchivo}", Nothing))

       Select Case .DialogResult
        Case DialogResult.Yes
         AccionPermitida = True
        ' Retry overwrites this file and every later conflict without asking again.
        Case DialogResult.Retry
         AccionPermitida = True
         ExistenciasOmitidas = True
        Case DialogResult.Cancel, DialogResult.No
         AccionPermitida = False
        ' Ignore skips this file and every later conflict without asking again.
        Case DialogResult.Ignore
         AccionPermitida = False
         ArchivoExistenteIgnorado = True
        ' Abort leaves AccionPermitida unchanged; the Exit For below stops the loop before any
        ' copy is made.
        Case DialogResult.Abort
         AccionAbortada = True
       End Select
      End With

      If Not IsNothing(ImgExistente) Then
       ImgExistente.Dispose()
       If Not IsNothing(ImgEncajada) Then ImgEncajada.Dispose()
      End If

     End Using

     If AccionAbortada Then Exit For
    Else
     ' Reached only after a dialog answer has set one of the flags, so the earlier choice decides
     ' this item.
     If ExistenciasOmitidas Then
      AccionPermitida = True
     ElseIf ArchivoExistenteIgnorado Then
      AccionPermitida = False
     End If
    End If

    If Not AccionPermitida Then Continue For

   End If

   ' The copy overwrites any existing file. After a successful copy, the image for that name is
   ' refreshed in the main form and the counter grows.
   Try
    ' Overwrites the destination, whose name is uppercased.
    File.Copy(Patron, ArchivoExistente.FullName, True)
    MainFormInstance.Imagenes.ActualizarImagen(ArchivoExistente.Name)
    PatronesCopiados = PatronesCopiados + 1
   Catch When Err.Number <> 0
    If (Err.Number = 57) Then
     MsgBox(Replace(Recursos.GetString("FRMArchivo_Mensaje06", CIRecursos), "###", UCase(ArchivoExistente.Name)), vbExclamation + vbOKOnly, Recursos.GetString("General_Atencion", CIRecursos))
    Else
     MsgBox(Err.Description, vbExclamation + vbOKOnly, Recursos.GetString("General_Atencion", CIRecursos))
    End If
   End Try

  Next

  ' The pattern list is rescanned only when at least one file was copied.
  If PatronesCopiados > 0 Then BuscarArchivosPatron()

  ' The success notice needs at least one copy and no errors, and only when no NombreArchivo was
  ' given. If nothing was copied and nothing failed, no message is built.
  If PatronesCopiados > 0 And PatronesError.Length = 0 Then
   If NombreArchivo = Nothing Then
    Dim Aviso As New DLGMensajes(Enumeraciones.TipoDialogo.INFORMACION, Recursos.GetString("FRMArchivo_Mensaje10", CIRecursos), SystemIcons.Information.ToBitmap, Recursos.GetString("General_Atencion", CIRecursos), 3)
   End If
  Else
   If PatronesError.Length > 0 Then
    ' Failed names are joined with ", " into the detail text of the notice.
    Dim Aviso As New DLGInformacionEnlace(Recursos.GetString("General_Atencion", CIRecursos),
                                Recursos.GetString("FRMArchivo_Mensaje08_Texto", CIRecursos),
                                Recursos.GetString("FRMArchivo_Mensaje08_TextoEnlace", CIRecursos),
                                Join(PatronesError, ", "),
                                SystemIcons.Information, True)
   End If
  End If

  ' Removing the temporary folder recursively also removes unpacked packages and trimmed copies.
  ' Any failure here is discarded.
  Try
   Dim TempFolder As New DirectoryInfo(Rutas.CarpetaTemporalPatronesFF)
   If TempFolder.Exists Then TempFolder.Delete(True)
  Catch rex As Exception
   Err.Clear()
  End Try

  LVPatrones.Enabled = True
  FRMEdicion.LBPatrones.Enabled = True
  TPPatrones.Cursor = Cursors.Default
  BTNImportarPatrones.Enabled = True
  ' The delete button is re-enabled only when list items are still selected.
  BTNBorrarPatrones.Enabled = LVPatrones.SelectedIndices.Count > 0
  CHKSeleccionarTodosLosPatrones.Enabled = True

  MainFormInstance.SubmenuBorrarPatron.Enabled = True
  MainFormInstance.SubmenuImportarPatrones.Enabled = True

 End Sub

 ''' <summary>
 ''' Imports superformula files (.F2S) and packages of them (.F2SZ). The overwrite flow and UI
 ''' locking mirror ImportarPatrones, but the destination name comes from each file's parsed
 ''' content.
 ''' </summary>
 Friend Sub ImportarSuperFormulas(ByVal SuperFormulas As String(),
                                  Optional ByVal NombreArchivo As String = Nothing)

  Dim ExistenciasOmitidas As Boolean = False
  Dim ArchivoExistenteIgnorado As Boolean = False
  Dim ArchivoExistente As FileInfo = Nothing

  ' Indica si la acción es correcta o cancelada.
  Dim AccionPermitida As Boolean = True

  Dim AccionAbortada As Boolean = False
  Dim SuperFormulasCopiadas As Integer = 0
  Dim SuperFormulasError As String() = {}

  TPSuperFormulas.Cursor = Cursors.WaitCursor
  LVSuperFormulas.Enabled = False
  FRMEdicion.LBSuperFormulas.Enabled = False
  BTNBorrarSuperFormulas.Enabled = False
  BTNImportarSuperFormulas.Enabled = False
  CHKSeleccionarTodasLasSuperFormulas.Enabled = False

  MainFormInstance.SubmenuBorrarSuperFormula.Enabled = False
  MainFormInstance.SubmenuAplicarTrampaOrbitalSuperForma.Enabled = False
  MainFormInstance.SubmenuAplicarDistanciaSuperFormas.Enabled = False

  Dim Extension As String = Nothing
  Dim Archivos As String() = {}
  Dim SuperFormula As SuperFormulaPortable

  ' Inputs with any other extension are dropped without being reported.
  For Each File In SuperFormulas
   Application.DoEvents()
   Extension = UCase(System.IO.Path.GetExtension(File))
   If Extension = ".F2SZ" Then
    Dim CarpetaSuperFormula As New System.IO.DirectoryInfo(Rutas.CarpetaTemporalSuperFormulasFF & "\" & System.IO.Path.GetFileNameWithoutExtension(File))
    Dim PaqueteFF As New Empaquetado(File)
    PaqueteFF.Descomprimir(CarpetaSuperFormula.FullName)

    Dim ListaSuperFormulas = System.IO.Directory.GetFiles(CarpetaSuperFormula.FullName, "*.F2S")

    For Each SupForm In ListaSuperFormulas
     ' EndsWith is case-sensitive, so only unpacked files whose extension is literally ".F2S" are
     ' kept.
     If SupForm.EndsWith(".F2S") Then
      ReDim Preserve Archivos(Archivos.Length)
      Archivos(Archivos.Length - 1) = SupForm
     End If
    Next
   ElseIf Extension = ".F2S" Then
    ReDim Preserve Archivos(Archivos.Length)
    Archivos(Archivos.Length - 1) = File
   End If
  Next

  SuperFormula = Nothing

  For Each File As String In Archivos

   Application.DoEvents()

   ' The destination is named from SuperFormula.Nombre rather than the source file name, so two
   ' sources sharing a Nombre target the same file.
   SuperFormula = ObtenerSuperFormula(File)

   ' Files that cannot be parsed, or whose name would resolve outside the superformula folder, are
   ' recorded as errors and skipped.
   If Not IsNothing(SuperFormula) AndAlso RutaDentroDeCarpeta(Rutas.CarpetaSuperFormulasFF, Rutas.CarpetaSuperFormulasFF & "\" & UCase(SuperFormula.Nombre & ".F2S")) Then
    ArchivoExistente = New FileInfo(Rutas.CarpetaSuperFormulasFF & "\" & UCase(SuperFormula.Nombre & ".F2S"))
   Else
    ReDim Preserve SuperFormulasError(SuperFormulasError.Length)
    SuperFormulasError(SuperFormulasError.Length - 1) = System.IO.Path.GetFileName(File)
    Continue For
   End If

   ' Comprobamos que no exista el archivo que se va a importar.
   If ArchivoExistente.Exists Then

    ' Both files are hashed with Base64 encoding; equal hashes mean identical content, and the
    ' file is skipped without being counted.
    If ObtieneHashDeArchivo(File, Codificacion.B64) = ObtieneHashDeArchivo(ArchivoExistente.FullName, Codificacion.B64) Then
     Continue For
    Else
     If Not ExistenciasOmitidas And Not ArchivoExistenteIgnorado Then
      ' Creamos el Mensaje extendido:
      Dim ImgFileSuperFormExist As Bitmap = New Bitmap(54, 54)
      Dim GraphSuperFormExist As Graphics = Graphics.FromImage(ImgFileSuperFormExist)

      Dim RectImagExist As Rectangle = New Rectangle(New Point(ImgFileSuperFormExist.Width / 2 - 26, ImgFileSuperFormExist.Height / 2 - 26), New Size(32, 32))
      Dim RectImagOriginal As Rectangle = New Rectangle(New Point(ImgFileSuperFormExist.Width / 2 - 6, ImgFileSuperFormExist.Height / 2 - 6), New Size(32, 32))

      Dim ImgSuperFormExist As New Bitmap(1, 1)

      ' Comprobamos si existe la miniatura del elemento a importar y en caso afirmativa la usamos.
      Dim ExisteImg As Integer = DLGSelector.ILMiniaturasSuperFormulas.Images.IndexOfKey(SuperFormula.Nombre)

      If ExisteImg > -1 Then
       ImgSuperFormExist = New Bitmap(DLGSelector.ILMiniaturasSuperFormulas.Images(ExisteImg))
      End If

      ' The incoming thumbnail is decoded from the Base64 image embedded in the parsed
      ' superformula.
      Dim ImgFileSuperFormula As New Bitmap(DameImagenB64(SuperFormula.MiniaturaB64))

      GraphSuperFormExist.InterpolationMode = InterpolationMode.HighQualityBicubic
      GraphSuperFormExist.FillRectangle(New TextureBrush(My.Resources.TransparenciaMini), RectImagExist)
      GraphSuperFormExist.DrawImage(ImgSuperFormExist, RectImagExist)
      GraphSuperFormExist.DrawRectangle(Pens.Red, RectImagExist)

      GraphSuperFormExist.FillRectangle(New TextureBrush(My.Resources.TransparenciaMini), RectImagOriginal)
      GraphSuperFormExist.DrawImage(ImgFileSuperFormula, RectImagOriginal)
      GraphSuperFormExist.DrawRectangle(Pens.LimeGreen, RectImagOriginal)

      ' The plain yes/no dialog is used when Array.IndexOf finds File at the last position of
      ' SuperFormulas; otherwise the five-choice dialog is used.
      With New DLGMensajes(If(Array.IndexOf(SuperFormulas, File) = SuperFormulas.Length - 1, Enumeraciones.TipoDialogo.SI_NO, Enumeraciones.TipoDialogo.SI_NO_SITODO_NOTODO_CANCELAR),
                        Replace(Recursos.GetString("FRMArchivo_Mensaje23", CIRecursos), "###", UCase(Replace(ArchivoExistente.Name, ArchivoExistente.Extension, Nothing))),
                        ImgFileSuperFormExist,
                        If(NombreArchivo <> Nothing, Recursos.GetString("General_Importando", CIRecursos) & ": " & NombreArchivo, Nothing),
                        0,
                        False)

       Select Case .DialogResult
        Case DialogResult.Yes
         AccionPermitida = True
        Case DialogResult.Retry
         AccionPermitida = True
         ExistenciasOmitidas = True
        Case DialogResult.Cancel, DialogResult.No
         AccionPermitida = False
        Case DialogResult.Ignore
         AccionPermitida = False
         ArchivoExistenteIgnorado = True
        Case DialogResult.Abort
         AccionAbortada = True
       End Select
      End With

      If Not IsNothing(ImgSuperFormExist) Then
       ImgSuperFormExist.Dispose()
       If Not IsNothing(ImgFileSuperFormula) Then ImgFileSuperFormula.Dispose()
      End If

      ' Abort stops the whole loop, so the remaining files are neither copied nor reported.
      If AccionAbortada Then Exit For

     Else
      If ExistenciasOmitidas Then
       AccionPermitida = True
      ElseIf ArchivoExistenteIgnorado Then
       AccionPermitida = False
      End If
     End If

     If Not AccionPermitida Then Continue For

    End If
   End If

   ' Copy failures are reported per file, like the pattern import, and do not stop the loop.
   Try
    System.IO.File.Copy(File, ArchivoExistente.FullName, True)
    SuperFormulasCopiadas = SuperFormulasCopiadas + 1
   Catch When Err.Number <> 0
    If (Err.Number = 57) Then
     MsgBox(Replace(Recursos.GetString("FRMArchivo_Mensaje06", CIRecursos), "###", UCase(ArchivoExistente.Name)), vbExclamation + vbOKOnly, Recursos.GetString("General_Atencion", CIRecursos))
    Else
     MsgBox(Err.Description, vbExclamation + vbOKOnly, Recursos.GetString("General_Atencion", CIRecursos))
    End If
   End Try

  Next

  ' The superformula list is rescanned only when something was copied.
  If SuperFormulasCopiadas > 0 Then BuscarArchivosSuperFormula()

  If SuperFormulasCopiadas > 0 And SuperFormulasError.Length = 0 Then
   If NombreArchivo = Nothing Then
    Dim Aviso As New DLGMensajes(Enumeraciones.TipoDialogo.INFORMACION, Recursos.GetString("FRMArchivo_Mensaje20", CIRecursos), SystemIcons.Information.ToBitmap, Recursos.GetString("General_Atencion", CIRecursos), 3, True)
   End If
  Else
   If SuperFormulasError.Length > 0 Then
    Dim Aviso As New DLGInformacionEnlace(Recursos.GetString("General_Atencion", CIRecursos),
                                Recursos.GetString("FRMArchivo_Mensaje21_Texto", CIRecursos),
                                Recursos.GetString("FRMArchivo_Mensaje21_TextoEnlace", CIRecursos),
                                Join(SuperFormulasError, ", "),
                                SystemIcons.Information,
                                True)
   End If
  End If

  LVSuperFormulas.Enabled = True
  FRMEdicion.LBSuperFormulas.Enabled = True
  TPSuperFormulas.Cursor = Cursors.Default
  BTNImportarSuperFormulas.Enabled = True
  BTNBorrarSuperFormulas.Enabled = LVSuperFormulas.SelectedIndices.Count > 0
  CHKSeleccionarTodasLasSuperFormulas.Enabled = True

  MainFormInstance.SubmenuBorrarSuperFormula.Enabled = True
  MainFormInstance.SubmenuAplicarTrampaOrbitalSuperForma.Enabled = True
  MainFormInstance.SubmenuAplicarDistanciaSuperFormas.Enabled = True

 End Sub

 ''' <summary>
 ''' Returns whether Ruta resolves inside Carpeta. For example, with Carpeta "C:\SF", the path
 ''' "C:\SF\..\X.F2S" resolves to "C:\X.F2S" and gives False.
 ''' </summary>
 Private Shared Function RutaDentroDeCarpeta(ByVal Carpeta As String, ByVal Ruta As String) As Boolean
  Dim Base As String = IO.Path.GetFullPath(Carpeta & "\")
  ' The trailing separator stops a sibling such as "C:\SF2\X" from matching the base "C:\SF". The
  ' comparison ignores case, as Windows paths do.
  If Not Base.EndsWith(IO.Path.DirectorySeparatorChar) Then Base &= IO.Path.DirectorySeparatorChar
  Return IO.Path.GetFullPath(Ruta).StartsWith(Base, StringComparison.OrdinalIgnoreCase)
 End Function

End Class
