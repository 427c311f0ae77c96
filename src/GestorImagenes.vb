''' <summary>
''' Keeps one shared FastImage per name, built from a bitmap chosen by DameMB, together with a use
''' count and a recorded hash code. ObtenerImagen loads an image on its first request and counts
''' each later request. DejarDeUsarImagen counts down, and QuitarImagen disposes and forgets the
''' image when the count reaches zero, so each ObtenerImagen call needs one matching release.
''' ActualizarImagen rebuilds a cached image in place, and CompararHash checks an image against the
''' hash recorded at load or update.
''' </summary>
Friend Class GestorImagenes
    ''' <summary>
    ''' Shared, so every instance works on one cache. The three dictionaries gain and lose the same
    ''' keys together in AñadirImagen and QuitarImagen.
    ''' </summary>
    Private Shared Imagenes As New Dictionary(Of String, FastImage)
    Private Shared Referencias As New Dictionary(Of String, Integer)
    Private Shared Hashes As New Dictionary(Of String, Integer)

    Public Function ObtenerImagen(Nombre As String) As FastImage
        If Not IsNothing(Nombre) Then
            If Imagenes.ContainsKey(Nombre) Then
                Referencias(Nombre) += 1
            Else
                AñadirImagen(Nombre)
            End If
            ' Both branches above leave the name cached, so this lookup cannot miss.
            Return Imagenes(Nombre)
        Else
            Return Nothing
        End If
    End Function

    Public Sub DejarDeUsarImagen(Nombre As String)
        If Not IsNothing(Nombre) Then
            If Referencias.ContainsKey(Nombre) Then
                Referencias(Nombre) -= 1
                ' A name that isn't cached is ignored, so extra releases never drive a count below
                ' zero.
                If Referencias(Nombre) = 0 Then
                    QuitarImagen(Nombre)
                End If
            End If
        End If
    End Sub

    Public Function CompararHash(Imagen As FastImage, Nombre As String) As Boolean
        ' Only a tracked name whose hash differs gives False. A missing image or an untracked name
        ' counts as a match.
        Return IsNothing(Imagen) OrElse Not Hashes.ContainsKey(Nombre) OrElse Imagen.GetHashCode = Hashes(Nombre)
    End Function

    Public Sub ActualizarImagen(Nombre As String)
        If Not IsNothing(Nombre) Then
            If Imagenes.ContainsKey(Nombre) Then
                ' This copy is passed ByRef to DameMB, so a fallback name written back lands in
                ' the copy and the dictionary key stays as given.
                Dim NombreArchivo As String = Nombre
                Imagenes(Nombre) = FastImage.Create(DameMB(NombreArchivo))
                Hashes(Nombre) = Imagenes(Nombre).GetHashCode
            End If
        End If
    End Sub

    Public Function RenovarImagen(Nombre As String) As FastImage
        If Not IsNothing(Nombre) Then
            ' Item throws KeyNotFoundException for a name that isn't cached. Nothing is loaded or
            ' counted here.
            Return Imagenes.Item(Nombre)
        Else
            Return Nothing
        End If
    End Function

    Private Sub AñadirImagen(Nombre As String)
        If Not IsNothing(Nombre) Then
            If Not Imagenes.ContainsKey(Nombre) Then
                Dim NombreArchivo As String = Nombre
                Imagenes.Add(Nombre, FastImage.Create(DameMB(NombreArchivo)))
                Referencias.Add(Nombre, 1)
                Hashes.Add(Nombre, Imagenes(Nombre).GetHashCode)
            End If
        End If
    End Sub

    Private Sub QuitarImagen(Nombre As String)
        If Not IsNothing(Nombre) Then
            If Imagenes.ContainsKey(Nombre) Then
                Imagenes(Nombre).Dispose()
                Imagenes.Remove(Nombre)
                Referencias.Remove(Nombre)
                Hashes.Remove(Nombre)
            End If
        End If
    End Sub

    Private Function DameMB(ByRef Nombre As String) As Bitmap
        Dim MB As Bitmap = My.Resources.FFE
        ' The FFE resource is the default. The localized ring name selects Anillos. Any other
        ' non-empty name without "*" is looked up as a file in the patterns folder. When that file
        ' is missing, the default name is written back through Nombre and FFE is kept.
        If Nombre = Recursos.GetString("General_Anillos", CIGuardar) Then
            MB = My.Resources.Anillos
        ElseIf Not String.IsNullOrEmpty(Nombre) Then
            If Not Nombre.Contains("*") Then
                Dim Patron As New IO.FileInfo(CarpetaPatronesFF & "\" & Nombre)
                If Patron.Exists Then
                    MB = New Bitmap(Patron.FullName)
                Else
                    Nombre = Recursos.GetString("General_STRPorDefecto", CIGuardar)
                End If
            End If
        End If
        Return MB
    End Function

End Class
