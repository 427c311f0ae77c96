Imports System.IO
Imports System.Text

Partial Friend Class FRMArchivo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Borra una superformula y su miniatura.
    ''' </summary>
    ''' <param name="NombreSuperFormula">El nombre de la superformula que se desea borrar.</param>
    Friend Sub BorrarSuperFormula(NombreSuperFormula As String)
        Try
            ' This index is also used for the SuperFormulas array and both edition list boxes, so
            ' all of them must keep the same order as this thumbnail list.
            Dim Indice As Integer = ILMiniaturasSuperFormulas.Images.IndexOfKey(NombreSuperFormula)
            File.Delete(Rutas.CarpetaSuperFormulasFF + "\" + NombreSuperFormula + ".F2S")
            ' Clearing first means the removed slot is already empty even when it is the last one,
            ' which the ReDim below simply drops.
            Array.Clear(MainFormInstance.SuperFormulas, Indice, 1) ' Borra la superformula seleccionada.
            MainFormInstance.SubmenuBorrarSuperFormula.DropDown.Items.Remove(MainFormInstance.SubmenuBorrarSuperFormula.DropDown.Items(NombreSuperFormula)) ' Borra la superformula del menu.
            MainFormInstance.SubmenuAplicarTrampaOrbitalSuperForma.DropDown.Items.Remove(MainFormInstance.SubmenuAplicarTrampaOrbitalSuperForma.DropDown.Items(NombreSuperFormula))
            MainFormInstance.SubmenuAplicarDistanciaSuperFormas.DropDown.Items.Remove(MainFormInstance.SubmenuAplicarDistanciaSuperFormas.DropDown.Items(NombreSuperFormula))
            DLGSelector.ILMiniaturasSuperFormulas.Images.RemoveByKey(NombreSuperFormula) 'Borra la miniatura de la superformula. 
            Dim IndiceEscape As Integer = DLGSelector.ILMiniaturasSuperFormulasSolidas.Images.IndexOfKey(NombreSuperFormula)
            If IndiceEscape >= 0 Then
                'Después, borramos la superformula explicita.
                DLGSelector.ILMiniaturasSuperFormulasSolidas.Images.RemoveByKey(NombreSuperFormula)
                'Removemos el objeto del combobox.
                FRMEdicion.CBSuperFormasEscape.Items.Remove(FRMEdicion.CBSuperFormasEscape.Items(IndiceEscape))
            End If
            ILMiniaturasSuperFormulas.Images.RemoveByKey(NombreSuperFormula) 'Borra la miniatura de la superformula. 
            LVSuperFormulas.Items.Remove(LVSuperFormulas.Items(NombreSuperFormula)) 'Borra la superformula de la izquierda.
            ' If the entry being deleted is selected, the localized default entry is selected
            ' first, so the selection never points at a removed item.
            If FRMEdicion.LBSuperFormulas.SelectedIndex = Indice Then FRMEdicion.LBSuperFormulas.SelectedIndex = FRMEdicion.LBSuperFormulas.Items.IndexOf(Recursos.GetString("General_STRPorDefecto", CIRecursos))
            If FRMEdicion.LBFormulas.SelectedIndex = Indice Then FRMEdicion.LBFormulas.SelectedIndex = FRMEdicion.LBFormulas.Items.IndexOf(Recursos.GetString("General_STRPorDefecto", CIRecursos))
            'Borramos los objetos de la lista de formula y superformula.
            Dim TempTraspasandoEstado As Boolean = TraspasandoEstado
            TraspasandoEstado = True
            FRMEdicion.LBSuperFormulas.Items.Remove(FRMEdicion.LBSuperFormulas.Items(Indice))
            FRMEdicion.LBFormulas.Items.Remove(FRMEdicion.LBFormulas.Items(Indice))
            TraspasandoEstado = TempTraspasandoEstado

            ' Shifts the tail one place left, then shrinks by one. Example: with length 5 and
            ' Indice 1, elements 2..4 move to 1..3 and the array ends with upper bound 3.
            If Indice < MainFormInstance.SuperFormulas.Length - 1 Then Array.Copy(MainFormInstance.SuperFormulas, Indice + 1, MainFormInstance.SuperFormulas, Indice, MainFormInstance.SuperFormulas.Length - 1 - Indice)
            ReDim Preserve MainFormInstance.SuperFormulas(MainFormInstance.SuperFormulas.Length - 2)
        Catch ex As Exception When Err.Number <> 0
            If Err.Number = 57 Then
                MsgBox(Replace(Recursos.GetString("FRMArchivo_Mensaje02", CIRecursos), "###", NombreSuperFormula), MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
            Else
                MsgBox(Err.Description, MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Borra el archivo de una fórmula.
    ''' </summary>
    ''' <param name="NombreFormula">El nombre de la fórmula que se desea borrar.</param>
    ''' <param name="Compilar">Indica si hay que actualizar la estructura interna acerca de la ubicación e información de los archivos de fórmula.</param>
    Friend Sub BorrarFormula(NombreFormula As String, Optional Compilar As Boolean = False)
        Try
            Dim Formula As FormulaPortable = DameFormulaPorNombre(NombreFormula)
            ' The file name built with True is tried first and the one built with False is the
            ' fallback. File.Delete does not throw for a missing file, so if neither exists
            ' nothing is deleted.
            Dim info As New FileInfo(Rutas.CarpetaFormulasFF + "\" + FRMFormula.DameNombreArchivoFormula(Formula, True) + ".F2F")
            If Not info.Exists Then info = New FileInfo(Rutas.CarpetaFormulasFF + "\" + FRMFormula.DameNombreArchivoFormula(Formula, False) + ".F2F")
            File.Delete(info.FullName)
            ' The formula file structure is rebuilt only on request, so a batch of deletions can
            ' rescan once at the end.
            If Compilar Then BuscarArchivosFormula()
        Catch ex As Exception When Err.Number <> 0
            If Err.Number = 57 Then
                MsgBox(Replace(Recursos.GetString("FRMArchivo_Mensaje02", CIRecursos), "###", NombreFormula), MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
            Else
                MsgBox(Err.Description, MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Borra el punto, en la colección de puntos y en la pestaña del explorador, situado en el índice indicado
    ''' </summary>
    ''' <param name="Indice">El índice en el que se encuentra el punto que se desea borrar</param>
    ''' <param name="GuardarCambios">Si se pone a <code>True</code>, los puntos resultantes del borrado se guardan automáticamente en disco duro.</param>
    Friend Sub BorrarParametros(Indice As Integer, Optional GuardarCambios As Boolean = True)
        Array.Clear(MainFormInstance.RegistroParametros, Indice, 1)
        ' Menus and the list view are removed by position, so their order must match
        ' RegistroParametros.
        MainFormInstance.SubmenuBorrarPunto.DropDown.Items.Remove(MainFormInstance.SubmenuBorrarPunto.DropDown.Items(Indice))
        MainFormInstance.SubmenuCargarPunto.DropDown.Items.Remove(MainFormInstance.SubmenuCargarPunto.DropDown.Items(Indice))
        MainFormInstance.SubmenuRenombrarPunto.DropDown.Items.Remove(MainFormInstance.SubmenuRenombrarPunto.DropDown.Items(Indice))
        ' The thumbnail key is read from the list item before that item is removed.
        ILMiniaturasPuntos.Images.RemoveByKey(LVParametrosRegistrados.Items(Indice).Name)
        LVParametrosRegistrados.Items.Remove(LVParametrosRegistrados.Items(Indice))
        If Indice < MainFormInstance.RegistroParametros.Length - 1 Then Array.Copy(MainFormInstance.RegistroParametros, Indice + 1, MainFormInstance.RegistroParametros, Indice, MainFormInstance.RegistroParametros.Length - 1 - Indice)
        ReDim Preserve MainFormInstance.RegistroParametros(MainFormInstance.RegistroParametros.Length - 2)
        If GuardarCambios Then GuardarParametrosEnArchivo(Rutas.ArchivoParametrosFF, MainFormInstance.RegistroParametros)
    End Sub


    ''' <summary>
    ''' Guarda, en el archivo indicado, el array de parametros portables.
    ''' </summary>
    ''' <param name="Ruta">La ruta del archivo donde se desean guardar los parametros.</param>
    ''' <param name="RegistroParametros">El array, generalmente de MainFormInstance.RegistroParametros, que contiene los parametros que se desean guardar ne el archivo.</param>
    Friend Sub GuardarParametrosEnArchivo(Ruta As String, RegistroParametros() As ParametrosPortables)
        ' Starts with zero elements and grows by one per parameter, keeping the same order as the
        ' input array.
        Dim ParametrosEnCadena(-1) As String
        For Each Parametro As ParametrosPortables In RegistroParametros
            ReDim Preserve ParametrosEnCadena(ParametrosEnCadena.Length)
            ParametrosEnCadena(ParametrosEnCadena.Length - 1) = Serializador.SerializaParametrosPortables(Parametro)
        Next
        GuardarParametrosEnArchivo(Ruta, ParametrosEnCadena)
    End Sub

    ''' <summary>
    ''' Guarda, en el archivo indicado, el array de cadenas de parametros portables.
    ''' </summary>
    ''' <param name="Ruta">La ruta del archivo donde se desean guardar los parametros.</param>
    ''' <param name="RegistroParametros">El array, generalmente del parámetro correspondiente de <code>Serializador</code>, que contiene los parametros en cadena de serializado que se desean guardar en el archivo.</param>
    Friend Sub GuardarParametrosEnArchivo(Ruta As String, RegistroParametros() As String)
        ArchivoAbierto = True
        Try
            ' FileMode.Create truncates an existing file. An empty array leaves an empty file.
            Using FS As New System.IO.FileStream(Ruta, FileMode.Create, FileAccess.Write, FileShare.None)
                For Each ParametroSerializado As String In RegistroParametros
                    ' Keeps the interface responsive while each entry is encrypted.
                    Application.DoEvents()
                    Dim CadenaFinal As String = Criptografia.Cifrado(True, ParametroSerializado, Nothing, Nothing, Criptografia.Codificacion.B64)
                    ' Entries that fail encryption are skipped, so the file can hold fewer lines
                    ' than the array has entries.
                    If CadenaFinal = "error" Then Continue For
                    CadenaFinal = Criptografia.CambiaTerminacionB64(CadenaFinal, True)
                    ' The hash covers the encoded text after its ending is changed and is appended
                    ' to the same line.
                    CadenaFinal += Criptografia.ObtieneHashDeCadena(CadenaFinal, Criptografia.Codificacion.B64)
                    ' GetBytes writes no BOM. Each entry ends with CRLF, one per line.
                    Dim NewArray As Byte() = (New UTF8Encoding(True)).GetBytes(CadenaFinal + vbCrLf)
                    FS.Write(NewArray, 0, NewArray.Length)
                    FS.Flush()
                Next
                FS.Close()
            End Using
        Catch ex As Exception When Err.Number <> 0
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))
            ArchivoAbierto = False
            Exit Sub
        End Try
        ArchivoAbierto = False
    End Sub

End Class
