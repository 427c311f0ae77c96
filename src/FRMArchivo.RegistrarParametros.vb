' Registers a named set of fractal parameters, either built from the active fractal window or
' passed in ready-made. When Copia is set, the parameters are only kept in CopiaParametros.
' Otherwise the method encrypts the parameters and appends them as one line to the parameters
' file. It then adds them to the shared RegistroParametros array, sorts that array, and inserts
' matching entries into the load, rename and delete submenus and into the list view. All of these
' use the index found after sorting. Comun.ArchivoAbierto is raised while the file is being
' written and cleared on both the success and the failure path.
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Security.Cryptography
Imports System.Text
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports FFExplorer.Dialogos
Imports FFExplorer.Serializador

Partial Friend Class FRMArchivo
    Inherits System.Windows.Forms.Form

    Friend Sub RegistrarParametros(Nombre As String, Copia As Boolean, Optional Parametros As ParametrosPortables = Nothing)

        Dim Miniatura As Bitmap = Nothing
        Dim ComentarioParametros As String = Nothing
        Dim Algoritmo As String = Diccionarios.TipoAlgoritmoNombre(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo)

        If IsNothing(Parametros) Then

            Dim MiniaturaB64 As String = Nothing
            If Not Copia Then
                ' The thumbnail is a 24x24 copy of the active window's canvas, made only when the
                ' parameters will be saved; a copy needs no image.
                Miniatura = New Bitmap(Comun.MainFormInstance.FRMActivo.MBLienzo, New Size(24, 24))
                MiniaturaB64 = DameB64Imagen(Miniatura, False, Enumeraciones.TamañosDeMiniatura.x24)
            End If

            ComentarioParametros = Comun.MainFormInstance.FRMActivo._Parametros.Comentario
            ' The active window's state is turned into JSON and read back, so both paths below
            ' work on a ParametrosPortables object.
            Parametros = DeserializaParametrosPortables(FRMExportarParametros.DameParametrosJSON(Enumeraciones.TipoParametros.AUTOMATICO, Comun.MainFormInstance.FRMActivo, False, Nombre, ComentarioParametros, MiniaturaB64))

        Else

            ' The caller's object is renamed in place, so its new name also shows in whatever
            ' still holds it.
            Parametros.Informacion.NombreParametros = Nombre
            ComentarioParametros = Parametros.Informacion.ComentarioParametros
            ' Parameters without a thumbnail get a blank one, stored with them, so the menus, the
            ' list and the next read of the file all have an image.
            If String.IsNullOrEmpty(Parametros.Informacion.MiniaturaFractalB64) Then Parametros.Informacion.MiniaturaFractalB64 = DameB64Imagen(New Bitmap(24, 24), False, Enumeraciones.TamañosDeMiniatura.x24)
            ' The thumbnail is decoded from the stored Base64, so a passed-in set gets its image
            ' from its own data.
            Miniatura = DameImagenB64(Parametros.Informacion.MiniaturaFractalB64)

        End If

        If Not Copia Then

            Algoritmo = Diccionarios.TipoAlgoritmoNombre(Parametros.Fractal.Algoritmo)
            If EsFamiliaFormula(Parametros.Fractal.Algoritmo) Then
                ' The default formula name is compared in the culture used for saving but shown in
                ' the display culture, so the label is translated while the match does not depend
                ' on the language.
                If Parametros.Fractal.ParametrosFormula.Nombre = Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIGuardar) Then Algoritmo += " " & Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIMostrar) Else Algoritmo += " " & Parametros.Fractal.ParametrosFormula.Nombre
                If EsModoInverso(Parametros.Fractal.Algoritmo) Then Algoritmo += " " & Comun.Recursos.GetString("General_Inverso", Comun.CIMostrar).ToLower
            End If
            ' Example: with a Mandelbrot-mode or formula algorithm, formula Iter 50 and algorithm
            ' Iteraciones 200, the label ends in " (Juliter)"; if Iter is 200 or more, nothing is
            ' added.
            Algoritmo &= If((EsModoMandelbrot(Parametros.Fractal.Algoritmo) OrElse EsFamiliaFormula(Parametros.Fractal.Algoritmo)) AndAlso Parametros.Fractal.ParametrosFormula.Iter < Parametros.Fractal.ParametrosAlgoritmo.Iteraciones, " (Juliter)", "")

            ' The tooltip shows the algorithm line and then, only when a comment exists, the
            ' comment on a new line.
            Dim ToolTipExtra As String = If(Not String.IsNullOrEmpty(ComentarioParametros), vbNewLine & ComentarioParametros, Nothing)

            Dim ToolTip As String = Algoritmo & ToolTipExtra

            Comun.ArchivoAbierto = True
            Try
                ' Append mode adds the record after the existing ones, and FileShare.Read still
                ' lets others read the file while it is open.
                Using Archivo As New FileStream(Rutas.ArchivoParametrosFF, FileMode.Append, FileAccess.Write, FileShare.Read)

                    Dim ParametrosJSON As String = Cifrado(True, SerializaParametrosPortables(Parametros), Nothing, Nothing, Codificacion.B64)

                    ' Cifrado reports failure with the string "error". Then no record is written,
                    ' and the failure is thrown to the Catch below, which tells the user and leaves
                    ' before anything is listed.
                    If ParametrosJSON <> "error" Then

                        ' Each record is the converted Base64 ciphertext followed directly by its
                        ' own Base64 hash, so a reader can check the record against its hash.
                        ParametrosJSON = CambiaTerminacionB64(ParametrosJSON, True)
                        ParametrosJSON &= ObtieneHashDeCadena(ParametrosJSON, Codificacion.B64)

                        ' GetBytes writes no byte-order mark, so a record never has a stray prefix
                        ' in the middle of the file.
                        Dim Registro As Byte() = New UTF8Encoding(True).GetBytes(ParametrosJSON & vbNewLine)
                        Archivo.Write(Registro, 0, Registro.Length)

                        Archivo.Flush()
                        Archivo.Close()

                    Else
                        Throw New CryptographicException
                    End If

                End Using

            Catch Impl As Exception When Err.Number <> 0

                ' The flag is cleared before the message, and leaving here keeps the array, the
                ' menus and the list unchanged when nothing was written.
                Comun.ArchivoAbierto = False
                MsgBox(Err.Description, vbExclamation, Comun.Recursos.GetString("General_Atencion", Comun.CIRecursos))

                Exit Sub

            End Try

            Comun.ArchivoAbierto = False

            ' The new upper bound is the old Length, which grows the array by one; for example, 5
            ' elements become 6 and the new set goes into index 5.
            ReDim Preserve Comun.MainFormInstance.RegistroParametros(Comun.MainFormInstance.RegistroParametros.Length)
            Comun.MainFormInstance.RegistroParametros(Comun.MainFormInstance.RegistroParametros.Length - 1) = Parametros

            ' After sorting, the index of the new set is where its menu items and list row must
            ' go, so the three submenus and the list follow the array's order.
            Array.Sort(Comun.MainFormInstance.RegistroParametros, New ComparadorJagged)

            Dim Indice As Integer = Array.IndexOf(Comun.MainFormInstance.RegistroParametros, Parametros)
            Dim EjecutaEventoCargarParametros As New EventHandler(AddressOf Comun.MainFormInstance.EjecutaEventoCargarParametros)
            Dim EjecutaEventoRenombrarParametros As New EventHandler(AddressOf Comun.MainFormInstance.EjecutaEventoRenombrarParametros)
            Dim EjecutaEventoBorrarParametros As New EventHandler(AddressOf Comun.MainFormInstance.EjecutaEventoBorrarParametros)

            ' The fourth argument sets the item's Name to Nombre, which is what the Item(Nombre)
            ' lookups below use. The visible text gets a star when the coloring has an editor
            ' palette.
            Comun.MainFormInstance.SubmenuCargarPunto.DropDown.Items.Insert(Indice, New ToolStripMenuItem((If(TienePaletaEditor(Parametros.Coloracion), "★ ", Nothing) & Nombre), Nothing, EjecutaEventoCargarParametros, Nombre))
            Comun.MainFormInstance.SubmenuCargarPunto.DropDown.Items.Item(Indice).ToolTipText = ToolTip
            ' Menu items get a 16x16 copy, while the list keeps the 24x24 thumbnail.
            Comun.MainFormInstance.SubmenuCargarPunto.DropDown.Items.Item(Indice).Image = New Bitmap(Miniatura, New Size(16, 16))
            AddHandler Comun.MainFormInstance.SubmenuCargarPunto.DropDown.Items.Item(Nombre).MouseHover, Comun.MainFormInstance.ManejadorEventoToolStripMenuItem_Hover
            AddHandler Comun.MainFormInstance.SubmenuCargarPunto.DropDown.Items.Item(Nombre).MouseLeave, Comun.MainFormInstance.ManejadorEventoToolStripMenuItem_Leave

            Comun.MainFormInstance.SubmenuRenombrarPunto.DropDown.Items.Insert(Indice, New ToolStripMenuItem((If(TienePaletaEditor(Parametros.Coloracion), "★ ", Nothing) & Nombre), Nothing, EjecutaEventoRenombrarParametros, Nombre))
            Comun.MainFormInstance.SubmenuRenombrarPunto.DropDown.Items.Item(Indice).ToolTipText = ToolTip
            Comun.MainFormInstance.SubmenuRenombrarPunto.DropDown.Items.Item(Indice).Image = New Bitmap(Miniatura, New Size(16, 16))
            AddHandler Comun.MainFormInstance.SubmenuRenombrarPunto.DropDown.Items.Item(Nombre).MouseHover, Comun.MainFormInstance.ManejadorEventoToolStripMenuItem_Hover
            AddHandler Comun.MainFormInstance.SubmenuRenombrarPunto.DropDown.Items.Item(Nombre).MouseLeave, Comun.MainFormInstance.ManejadorEventoToolStripMenuItem_Leave

            Comun.MainFormInstance.SubmenuBorrarPunto.DropDown.Items.Insert(Indice, New ToolStripMenuItem((If(TienePaletaEditor(Parametros.Coloracion), "★ ", Nothing) & Nombre), Nothing, EjecutaEventoBorrarParametros, Nombre))
            Comun.MainFormInstance.SubmenuBorrarPunto.DropDown.Items.Item(Indice).ToolTipText = ToolTip
            Comun.MainFormInstance.SubmenuBorrarPunto.DropDown.Items.Item(Indice).Image = New Bitmap(Miniatura, New Size(16, 16))
            AddHandler Comun.MainFormInstance.SubmenuBorrarPunto.DropDown.Items.Item(Nombre).MouseHover, Comun.MainFormInstance.ManejadorEventoToolStripMenuItem_Hover
            AddHandler Comun.MainFormInstance.SubmenuBorrarPunto.DropDown.Items.Item(Nombre).MouseLeave, Comun.MainFormInstance.ManejadorEventoToolStripMenuItem_Leave

            ' The image list key is Nombre, and the list row below uses the same key as its image
            ' key.
            ILMiniaturasPuntos.Images.Add(Nombre, Miniatura)

            ' Insert takes the key, the displayed text (with its star) and the image key; the
            ' sub-items add the algorithm label and the comment as further columns.
            LVParametrosRegistrados.Items.Insert(Indice, Nombre, (If(TienePaletaEditor(Parametros.Coloracion), "★ ", Nothing) & Nombre), Nombre)
            LVParametrosRegistrados.Items.Item(Indice).SubItems.Add(Algoritmo)
            LVParametrosRegistrados.Items.Item(Indice).SubItems.Add(ComentarioParametros)

        Else

            ' When copying, nothing is written, sorted or listed; the parameters are only held in
            ' CopiaParametros.
            CopiaParametros = Parametros

        End If

    End Sub

End Class
