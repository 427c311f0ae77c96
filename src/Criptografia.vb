Imports System.Globalization
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Module Criptografia

    '' CIFRADO RIJNDAEL \\

    Private Const ClaveDefecto As String = "KEY_PLACEHOLDER_DEFAULT_32_BYTES"
    Private Const VectorDefecto As String = "IV_PLACEHOLDER16"

    Private Const ClaveToken as string = "KEY_PLACEHOLDER_TOKEN___32_BYTES"
    Private Const VectorToken as string = "IV_PLACEHOLDER_T"

    Private ClaveDefectoByte() As Byte = System.Text.Encoding.ASCII.GetBytes(ClaveDefecto)
    Private VectorDefectoByte() As Byte = System.Text.Encoding.ASCII.GetBytes(VectorDefecto)

    Friend Enum Codificacion As Byte
        B64 = 0
        HEX = 1
    End Enum

    Friend Function ValidaHashCadena(ByVal LineaDeTexto As String) As Boolean

        If LineaDeTexto.Length < 28 Then : Return False : End If

        Dim HashTmp As String = ObtieneHashDeCadena(Left(LineaDeTexto, LineaDeTexto.Length - 28), Codificacion.B64)
        Dim HashTxt As String = Right(LineaDeTexto, 28)

        Return (HashTmp = HashTxt)

    End Function


    Friend Function Cifrado(ByVal cifrar As Boolean,
                            ByVal txt As String,
                            Optional ByVal clave As String = Nothing,
                            Optional ByVal vector As String = Nothing,
                            Optional codificacion As Codificacion = Codificacion.B64) As String

        Try
            Dim ClaveBytes(ClaveDefectoByte.Length - 1) As Byte
            If String.IsNullOrEmpty(clave) Then : ClaveBytes = ClaveDefectoByte : Else

                For pos As Integer = 0 To ClaveDefectoByte.Length - 1
                    If pos < Len(clave) Then ClaveBytes(pos) = CByte(AscW(clave(pos))) Else ClaveBytes(pos) = ClaveDefectoByte(pos)
                Next

            End If

            Dim Inicializador(VectorDefectoByte.Length - 1) As Byte
            If String.IsNullOrEmpty(vector) Then : Inicializador = VectorDefectoByte : Else

                For pos As Integer = 0 To VectorDefectoByte.Length - 1
                    If pos < Len(vector) Then Inicializador(pos) = CByte(AscW(vector(pos))) Else Inicializador(pos) = VectorDefectoByte(pos)
                Next

            End If

            Using Rijn As Aes = Aes.Create
            Rijn.Mode = CipherMode.CBC

            If cifrar Then

                Dim crypt As MemoryStream = New MemoryStream
                Using trans As ICryptoTransform = Rijn.CreateEncryptor(ClaveBytes, Inicializador)
                Using cryptStream As CryptoStream = New CryptoStream(crypt, trans, CryptoStreamMode.Write)
                Dim textoBytes(txt.Length - 1) As Byte
                Dim textoByte As Integer

                For i As Integer = 0 To txt.Length - 1

                    textoByte = AscW(txt(i))

                    If textoByte > 255 Then
                        textoBytes(i) = System.Text.Encoding.GetEncoding("ISO-8859-8").GetBytes(txt(i))(0)
                    Else
                        textoBytes(i) = CByte(textoByte)
                    End If

                Next

                cryptStream.Write(textoBytes, 0, textoBytes.Length)
                cryptStream.FlushFinalBlock()
                cryptStream.Close()
                End Using
                End Using


                Select Case codificacion
                    Case Codificacion.HEX : Return Replace(BitConverter.ToString(crypt.ToArray), "-", "")
                    Case Else : Return Convert.ToBase64String(crypt.ToArray)
                End Select


            Else '' DESENCRIPCIÓN

                Dim decrypt As MemoryStream = New MemoryStream
                Using trans As ICryptoTransform = Rijn.CreateDecryptor(ClaveBytes, Inicializador)
                Using cryptStream As CryptoStream = New CryptoStream(decrypt, trans, CryptoStreamMode.Write)

                Dim cadenaBytes As Byte() = {}

                Select Case codificacion

                    Case Codificacion.HEX

                        ReDim cadenaBytes(CInt(txt.Length / 2 - 1))
                        Dim itmp_textoBytes As Integer = 0

                        For i As Integer = 1 To txt.Length Step 2
                            Dim textoByte As UInt16 = Byte.Parse(Mid(txt, i, 2), NumberStyles.AllowHexSpecifier)
                            cadenaBytes(itmp_textoBytes) = BitConverter.GetBytes(textoByte)(0)
                            itmp_textoBytes += 1
                        Next

                    Case Else : cadenaBytes = Convert.FromBase64String(txt)
                End Select


                cryptStream.Write(cadenaBytes, 0, cadenaBytes.Length)
                cryptStream.FlushFinalBlock()
                cryptStream.Close()
                End Using
                End Using

                Dim resultado() As Byte = decrypt.ToArray
                Dim cadena As String = ""

                For i As Integer = 0 To resultado.Length - 1
                    cadena &= ChrW(CInt(resultado.GetValue(i)))
                Next

                Return cadena

            End If
            End Using

        Catch When Err.Number <> 0
            Return "error"
        End Try

    End Function


    Friend Function ObtieneHashDeArchivo(ByVal Ruta As String,
                                         Optional Codificacion As Codificacion = Criptografia.Codificacion.B64) As String

        Try

            Dim Shaa1 As SHA1 = SHA1.Create
            Using fs As FileStream = New FileStream(Ruta, FileMode.Open, FileAccess.Read, System.IO.FileShare.Read, 8192)
                Shaa1.ComputeHash(fs)
                fs.Close()
            End Using

            Select Case Codificacion
                Case Criptografia.Codificacion.HEX : Return Replace(BitConverter.ToString(Shaa1.Hash), "-", "")
                Case Else : Return Convert.ToBase64String(Shaa1.Hash)
            End Select

        Catch When Err.Number <> 0
            Return "error"
        End Try

    End Function


    Friend Function ObtieneHashDeCadena(ByVal Cadena As String,
                                        Optional Codificacion As Codificacion = Criptografia.Codificacion.B64) As String
        Try

            Dim shaa1 As SHA1 = SHA1.Create()
            Dim cadenaBytes As Byte() = System.Text.Encoding.ASCII.GetBytes(Cadena) ' OJO: convertir a unicode usa muchísima RAM
            shaa1.ComputeHash(cadenaBytes)

            Select Case Codificacion
                Case Criptografia.Codificacion.HEX : Return Replace(BitConverter.ToString(shaa1.Hash), "-", "")
                Case Else : Return Convert.ToBase64String(shaa1.Hash)
            End Select

        Catch When Err.Number <> 0
            Return "error"
        End Try
    End Function


    Friend Function CambiaTerminacionB64(ByVal Cadena As String, ByVal Cambiar As Boolean) As String

        Dim numChar As Byte = 0
        If Cambiar Then

            Do While GetChar(Cadena, Cadena.Length) = "="
                Cadena = Left(Cadena, Cadena.Length - 1)
                numChar += 1
            Loop
            Cadena &= numChar

        Else

            numChar = Byte.Parse(GetChar(Cadena, Cadena.Length), CultureInfo.InvariantCulture)
            Cadena = Left(Cadena, Cadena.Length - 1)

            For iChar As Byte = 1 To numChar : Cadena &= "=" : Next

        End If

        Return Cadena
    End Function

#Region "Protocolo de estenografiado"


    ' MODELO DE MENSAJE ESCONDIDO    
    ' [LOCALIZADOR][CARGA ÚTIL UTF8][LOCALIZADOR]
    Friend Function Esteganografiar(ByVal Imagen As Bitmap,
                                    ByVal CargaUtil As String,
                                    Optional ByVal Localizador As Char = vbNullChar) As Bitmap

        If Localizador = vbNullChar Then : Localizador = "■" : End If
        Dim SolicitanteLocalizador As String = Convert.ToBase64String(Encoding.UTF8.GetBytes(Localizador))
        Dim MensajeTmp As String = SolicitanteLocalizador & CargaUtil & SolicitanteLocalizador
        Dim MensajeBin As New StringBuilder

        '' Almacenamos byte a byte la información en binario
        For Each valor As Char In MensajeTmp.ToCharArray
            MensajeBin.Append(Convert.ToString(AscW(valor), 2).PadLeft(8, "0"))
        Next

        '' No intentamos estenografiar si vamos a escribir (de forma cíclica) sobre los mismos bytes iniciales    
        If MensajeBin.Length > Imagen.Width * Imagen.Height * 3 Then : Return Imagen : End If

        '' Bucle para recorrer cada píxel    
        Dim FinBucleX As Boolean = False
        Dim IteradorMensaje As Integer = 0

        For px As Integer = 0 To Imagen.Width - 1
            For py As Integer = 0 To Imagen.Height - 1

                Dim PixelTmp As Color = Imagen.GetPixel(px, py)
                For bucleByte As Byte = 0 To 2

                    Select Case bucleByte
                        Case 0 : If (IteradorMensaje + bucleByte) < MensajeBin.Length Then

                                Dim bytePixel As String = Convert.ToString(CInt(PixelTmp.R), 2).PadLeft(8, "0")
                                Dim bitCarga As Char = MensajeBin(IteradorMensaje + bucleByte)

                                If Not bytePixel.EndsWith(bitCarga) Then

                                    bytePixel = Left(bytePixel, bytePixel.Length - 1) & bitCarga
                                    PixelTmp = Color.FromArgb(PixelTmp.A, CInt(Convert.ToByte(bytePixel, 2)), PixelTmp.G, PixelTmp.B)

                                End If

                                Else : FinBucleX = True
                            End If

                        Case 1 : If (IteradorMensaje + bucleByte) < MensajeBin.Length Then

                                Dim bytePixel As String = Convert.ToString(CInt(PixelTmp.G), 2).PadLeft(8, "0")
                                Dim bitCarga As Char = MensajeBin(IteradorMensaje + bucleByte)

                                If Not bytePixel.EndsWith(bitCarga) Then

                                    bytePixel = Left(bytePixel, bytePixel.Length - 1) & bitCarga
                                    PixelTmp = Color.FromArgb(PixelTmp.A, PixelTmp.R, CInt(Convert.ToByte(bytePixel, 2)), PixelTmp.B)

                                End If

                            Else : FinBucleX = True
                            End If

                        Case 2 : If (IteradorMensaje + bucleByte) < MensajeBin.Length Then

                                Dim bytePixel As String = Convert.ToString(CInt(PixelTmp.B), 2).PadLeft(8, "0")
                                Dim bitCarga As Char = MensajeBin(IteradorMensaje + bucleByte)

                                If Not bytePixel.EndsWith(bitCarga) Then

                                    bytePixel = Left(bytePixel, bytePixel.Length - 1) & bitCarga
                                    PixelTmp = Color.FromArgb(PixelTmp.A, PixelTmp.R, PixelTmp.G, CInt(Convert.ToByte(bytePixel, 2)))

                                End If

                            Else : FinBucleX = True
                            End If

                    End Select

                    If FinBucleX Then : Exit For : End If

                Next

                Imagen.SetPixel(px, py, PixelTmp)
                If FinBucleX Then : Exit For
                Else : IteradorMensaje += 3
                End If

            Next
            If FinBucleX Then : Exit For : End If
        Next

        Return Imagen

    End Function

    Friend Function Desesteganografiar(ByVal Imagen As Bitmap,
                                       Optional ByVal Localizador As Char = vbNullChar) As String

        If Localizador = vbNullChar Then : Localizador = "■" : End If
        Dim SolicitanteLocalizador As String = Convert.ToBase64String(Encoding.UTF8.GetBytes(Localizador))
        Dim TmpByte As String = Nothing
        Dim TmpMensaje As String = Nothing
        Dim FinBucleX = False
        Dim MensajeFinal As String = Nothing

        '' MODELO DE MENSAJE ESCONDIDO
        ' [LOCALIZADOR][CARGA ÚTIL UTF8][LOCALIZADOR]
        For px As Integer = 0 To Imagen.Width - 1
            For py As Integer = 0 To Imagen.Height - 1
                Dim PixelTmp As Color = Imagen.GetPixel(px, py)
                For bucleByte As Byte = 0 To 2

                    Select Case bucleByte

                        Case 0 : Dim bytePixel As String = Convert.ToString(CInt(PixelTmp.R), 2).PadLeft(8, "0") : TmpByte &= bytePixel(bytePixel.Length - 1)
                        Case 1 : Dim bytePixel As String = Convert.ToString(CInt(PixelTmp.G), 2).PadLeft(8, "0") : TmpByte &= bytePixel(bytePixel.Length - 1)
                        Case 2 : Dim bytePixel As String = Convert.ToString(CInt(PixelTmp.B), 2).PadLeft(8, "0") : TmpByte &= bytePixel(bytePixel.Length - 1)

                    End Select

                    If TmpByte.Length = 8 Then

                        TmpMensaje &= ChrW(Convert.ToByte(TmpByte, 2))
                        TmpByte = Nothing

                        ''                          LOCALIZADOR     CARGA ÚTIL UTF8
                        '' FORMATO DE MENSAJE ESCONDIDO     [ABC]         [1234]            
                        Dim TmpArray() As String = Split(TmpMensaje, SolicitanteLocalizador)

                        If TmpMensaje.Length = SolicitanteLocalizador.Length AndAlso TmpMensaje <> SolicitanteLocalizador Then : FinBucleX = True

                        Else : If TmpArray.Length = 3 Then : MensajeFinal = TmpArray(1) : FinBucleX = True

                            End If
                        End If

                    End If

                    If FinBucleX Then : Exit For : End If

                Next
                If FinBucleX Then : Exit For : End If
            Next
            If FinBucleX Then : Exit For : End If
        Next

        Return MensajeFinal

    End Function

#End Region

    Friend Function obtenerToken(ByVal validezSeg As Integer, ByVal datos As String) As String

        obtenerToken = ""
        Try

            Dim seedBytes(3) As Byte
            Using rng As RandomNumberGenerator = RandomNumberGenerator.Create()
                rng.GetBytes(seedBytes)
            End Using

            Dim seed As Integer = BitConverter.ToInt32(seedBytes, 0) And Integer.MaxValue
            Dim datosCriptados As String = Cifrado(True, datos)

            Dim fechaValidez As Long = DateTime.Now.AddSeconds(validezSeg).Ticks
            obtenerToken = Cifrado(True, Join(New String() {seed.ToString, datosCriptados, fechaValidez.ToString}, ";"), 'texto a cifrar
                                  ClaveToken, 'clave exclusiva para los tokens
                                  VectorToken, 'vector de inicialización exclusivo
                                  Codificacion.HEX)

        Catch ex As Exception : obtenerToken = ""
        End Try

    End Function


    Friend Function comprobarToken(ByVal token As String) As String

        comprobarToken = ""
        Try

            Dim resultArray As String() = Split(Cifrado(False, token, ClaveToken, VectorToken, Codificacion.HEX), ";")
            If New DateTime(Long.Parse(resultArray(2))) > DateTime.Now Then
                comprobarToken = Cifrado(False, resultArray(1), Nothing, Nothing, Codificacion.B64)
            End If

        Catch ex As Exception : comprobarToken = ""
        End Try

    End Function

    Friend Function CifradoRijndael(ByVal cifrar As Boolean,
                                    ByVal texto As String,
                                    Optional ByVal clave As String = Nothing,
                                    Optional ByVal vector As String = Nothing,
                                    Optional codificacion As Codificacion = Codificacion.B64) As String
        Try

            If String.IsNullOrEmpty(clave) Then : clave = ClaveDefecto : End If

            Dim ClaveBytes(31) As Byte
            For iClave As Integer = 0 To ClaveDefecto.Length - 1
                If iClave < Len(clave) Then ClaveBytes(iClave) = CByte(Asc(clave(iClave))) Else ClaveBytes(iClave) = CByte(Asc(ClaveDefecto(iClave)))
            Next

            If String.IsNullOrEmpty(vector) Then : vector = VectorDefecto : End If
            Dim Inicializador(15) As Byte
            For iIni As Integer = 0 To VectorDefecto.Length - 1
                If iIni < Len(vector) Then Inicializador(iIni) = CByte(Asc(vector(iIni))) Else Inicializador(iIni) = CByte(Asc(VectorDefecto(iIni)))
            Next


            If cifrar Then

                Dim encryptedBuffer As Byte()
                Using aesAlg As Aes = Aes.Create()
                    aesAlg.Key = ClaveBytes
                    aesAlg.IV = Inicializador
                    Dim encryptor As ICryptoTransform = aesAlg.CreateEncryptor(aesAlg.Key, aesAlg.IV)
                    Using msEncrypt As New MemoryStream()
                        Using csEncrypt As New CryptoStream(msEncrypt, encryptor, CryptoStreamMode.Write)
                            Using swEncrypt As New StreamWriter(csEncrypt)
                                swEncrypt.Write(texto)
                            End Using
                            encryptedBuffer = msEncrypt.ToArray()
                        End Using
                    End Using
                End Using

                Select Case codificacion
                    Case Codificacion.HEX : Return Replace(BitConverter.ToString(encryptedBuffer), "-", "")
                    Case Codificacion.B64 : Return Convert.ToBase64String(encryptedBuffer)
                    Case Else : Return System.Text.Encoding.Default.GetString(encryptedBuffer)
                End Select


            Else '' DESENCRIPTACIÓN

                Dim cadenaBytes() As Byte = {}

                Select Case codificacion

                    Case Codificacion.HEX

                        For i As Integer = 1 To texto.Length Step 2
                            Dim textoByte As UInt16 = Byte.Parse(Mid(texto, i, 2), NumberStyles.AllowHexSpecifier)
                            ReDim Preserve cadenaBytes(cadenaBytes.Length)
                            cadenaBytes(cadenaBytes.Length - 1) = BitConverter.GetBytes(textoByte)(0)
                        Next

                    Case Codificacion.B64 : cadenaBytes = Convert.FromBase64String(texto)
                    Case Else : System.Text.Encoding.Default.GetBytes(texto)

                End Select

                Dim plaintext As String = Nothing
                Using aesAlg As Aes = Aes.Create()
                    aesAlg.Key = ClaveBytes
                    aesAlg.IV = Inicializador
                    Dim decryptor As ICryptoTransform = aesAlg.CreateDecryptor(aesAlg.Key, aesAlg.IV)
                    Using msDecrypt As New MemoryStream(cadenaBytes)
                        Using csDecrypt As New CryptoStream(msDecrypt, decryptor, CryptoStreamMode.Read)
                            Using srDecrypt As New StreamReader(csDecrypt)
                                plaintext = srDecrypt.ReadToEnd()
                            End Using
                        End Using
                    End Using
                End Using

                Return plaintext

            End If
        Catch ex As Exception : Return "error"
        End Try
    End Function

End Module
