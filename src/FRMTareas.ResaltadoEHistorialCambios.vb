' Two separate pieces of code live here: mouse-hover handlers on FRMTareas that highlight
' LBLDecimal and TBDecimal while the pointer is over the increment labels and scroll bars, and
' HistorialCambiosJSON, which stores snapshots of ParametrosPortables as JSON strings. In DESHACER
' mode the history is a linear undo/redo list. AñadirRegistro writes at PosicionDeshacer, cuts off
' any redo tail, and skips adding an entry when the new state matches the current one.
' DeshacerRehacer moves that cursor, and Final and Inicio report its bounds. In RECUPERAR mode the
' list is newest-first, and a repeated state is moved to the front instead of being stored twice.
' Historial and ObjetosHistorial are parallel arrays indexed by PosicionDeshacer, and bitmaps are
' disposed whenever their entries are dropped.
Imports System.Math

Partial Friend Class FRMTareas
    Inherits Form

    ''' <summary>
    ''' Each *Dec label uses this same enter/leave pair; hovering bolds LBLDecimal and paints
    ''' TBDecimal with ColorAzulOscuro. New Font(existing, style) keeps the family and size of the
    ''' current font and changes only the style.
    ''' </summary>
    Private Sub LBLIncrementoIDDec_MouseEnter(sender As Object, e As EventArgs) Handles LBLIncrementoIDDec.MouseEnter
        LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Bold)
        TBDecimal.BackColor = ColorAzulOscuro
    End Sub

    ''' <summary>
    ''' Undoes the enter handler by going back to the regular style and SystemColors.Control, so the
    ''' pair leaves the controls as they were before the hover.
    ''' </summary>
    Private Sub LBLIncrementoIDDec_MouseLeave(sender As Object, e As EventArgs) Handles LBLIncrementoIDDec.MouseLeave
        LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Regular)
        TBDecimal.BackColor = SystemColors.Control
    End Sub

    Private Sub LBLIncrementoIRDec_MouseEnter(sender As Object, e As EventArgs) Handles LBLIncrementoIRDec.MouseEnter
        LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Bold)
        TBDecimal.BackColor = ColorAzulOscuro
    End Sub

    Private Sub LBLIncrementoIRDec_MouseLeave(sender As Object, e As EventArgs) Handles LBLIncrementoIRDec.MouseLeave
        LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Regular)
        TBDecimal.BackColor = SystemColors.Control
    End Sub

    Private Sub LBLIncrementoIZDec_MouseEnter(sender As Object, e As EventArgs) Handles LBLIncrementoIZDec.MouseEnter
        LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Bold)
        TBDecimal.BackColor = ColorAzulOscuro
    End Sub

    Private Sub LBLIncrementoIZDec_MouseLeave(sender As Object, e As EventArgs) Handles LBLIncrementoIZDec.MouseLeave
        LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Regular)
        TBDecimal.BackColor = SystemColors.Control
    End Sub

    Private Sub LBLIncrementoRCDec_MouseEnter(sender As Object, e As EventArgs) Handles LBLIncrementoRCDec.MouseEnter
        LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Bold)
        TBDecimal.BackColor = ColorAzulOscuro
    End Sub

    Private Sub LBLIncrementoRCDec_MouseLeave(sender As Object, e As EventArgs) Handles LBLIncrementoRCDec.MouseLeave
        LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Regular)
        TBDecimal.BackColor = SystemColors.Control
    End Sub

    Private Sub LBLIncrementoRDDec_MouseEnter(sender As Object, e As EventArgs) Handles LBLIncrementoRDDec.MouseEnter
        LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Bold)
        TBDecimal.BackColor = ColorAzulOscuro
    End Sub

    Private Sub LBLIncrementoRDDec_MouseLeave(sender As Object, e As EventArgs) Handles LBLIncrementoRDDec.MouseLeave
        LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Regular)
        TBDecimal.BackColor = SystemColors.Control
    End Sub

    Private Sub LBLIncrementoRRDec_MouseEnter(sender As Object, e As EventArgs) Handles LBLIncrementoRRDec.MouseEnter
        LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Bold)
        TBDecimal.BackColor = ColorAzulOscuro
    End Sub

    Private Sub LBLIncrementoRRDec_MouseLeave(sender As Object, e As EventArgs) Handles LBLIncrementoRRDec.MouseLeave
        LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Regular)
        TBDecimal.BackColor = SystemColors.Control
    End Sub

    Private Sub LBLIncrementoRZDec_MouseEnter(sender As Object, e As EventArgs) Handles LBLIncrementoRZDec.MouseEnter
        LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Bold)
        TBDecimal.BackColor = ColorAzulOscuro
    End Sub

    Private Sub LBLIncrementoRZDec_MouseLeave(sender As Object, e As EventArgs) Handles LBLIncrementoRZDec.MouseLeave
        LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Regular)
        TBDecimal.BackColor = SystemColors.Control
    End Sub

    Private Sub LBLIncrementoTXDec_MouseEnter(sender As Object, e As EventArgs) Handles LBLIncrementoTXDec.MouseEnter
        LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Bold)
        TBDecimal.BackColor = ColorAzulOscuro
    End Sub

    Private Sub LBLIncrementoTXDec_MouseLeave(sender As Object, e As EventArgs) Handles LBLIncrementoTXDec.MouseLeave
        LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Regular)
        TBDecimal.BackColor = SystemColors.Control
    End Sub

    Private Sub LBLIncrementoTYDec_MouseEnter(sender As Object, e As EventArgs) Handles LBLIncrementoTYDec.MouseEnter
        LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Bold)
        TBDecimal.BackColor = ColorAzulOscuro
    End Sub

    Private Sub LBLIncrementoTYDec_MouseLeave(sender As Object, e As EventArgs) Handles LBLIncrementoTYDec.MouseLeave
        LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Regular)
        TBDecimal.BackColor = SystemColors.Control
    End Sub

    Private Sub LBLIncrementoXDec_MouseEnter(sender As Object, e As EventArgs) Handles LBLIncrementoXDec.MouseEnter
        LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Bold)
        TBDecimal.BackColor = ColorAzulOscuro
    End Sub

    Private Sub LBLIncrementoXDec_MouseLeave(sender As Object, e As EventArgs) Handles LBLIncrementoXDec.MouseLeave
        LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Regular)
        TBDecimal.BackColor = SystemColors.Control
    End Sub

    Private Sub LBLIncrementoYDec_MouseEnter(sender As Object, e As EventArgs) Handles LBLIncrementoYDec.MouseEnter
        LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Bold)
        TBDecimal.BackColor = ColorAzulOscuro
    End Sub

    Private Sub LBLIncrementoYDec_MouseLeave(sender As Object, e As EventArgs) Handles LBLIncrementoYDec.MouseLeave
        LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Regular)
        TBDecimal.BackColor = SystemColors.Control
    End Sub

    ''' <summary>
    ''' The trap-size label gets exactly the same highlight as the increment labels, so all of them
    ''' point at the same decimal field.
    ''' </summary>
    Private Sub LBLTamañoTrampaDec_MouseEnter(sender As Object, e As EventArgs) Handles LBLTamañoTrampaDec.MouseEnter
        LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Bold)
        TBDecimal.BackColor = ColorAzulOscuro
    End Sub

    Private Sub LBLTamañoTrampaDec_MouseLeave(sender As Object, e As EventArgs) Handles LBLTamañoTrampaDec.MouseLeave
        LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Regular)
        TBDecimal.BackColor = SystemColors.Control
    End Sub

    ''' <summary>
    ''' Scroll-bar hovers use a lighter highlight than the labels: only LBLDecimal's background
    ''' changes, and neither its font nor TBDecimal is touched.
    ''' </summary>
    Private Sub HSBIncrementoExponente_MouseEnter(sender As Object, e As EventArgs) Handles HSBIncrementoExponente.MouseEnter
        LBLDecimal.BackColor = ColorAzulOscuro
    End Sub

    ''' <summary>
    ''' Every scroll bar's leave handler resets LBLDecimal to SystemColors.Control, whatever colour
    ''' was set on enter.
    ''' </summary>
    Private Sub HSBIncrementoExponente_MouseLeave(sender As Object, e As EventArgs) Handles HSBIncrementoExponente.MouseLeave
        LBLDecimal.BackColor = SystemColors.Control
    End Sub

    Private Sub HSBIncrementarRotacion_MouseEnter(sender As Object, e As EventArgs) Handles HSBIncrementarRotacion.MouseEnter
        LBLDecimal.BackColor = ColorAzulOscuro
    End Sub

    Private Sub HSBIncrementarRotacion_MouseLeave(sender As Object, e As EventArgs) Handles HSBIncrementarRotacion.MouseLeave
        LBLDecimal.BackColor = SystemColors.Control
    End Sub

    Private Sub HSBIncrementoRZ_MouseEnter(sender As Object, e As EventArgs) Handles HSBIncrementoRZ.MouseEnter
        LBLDecimal.BackColor = ColorAzulOscuro
    End Sub

    Private Sub HSBIncrementoRZ_MouseLeave(sender As Object, e As EventArgs) Handles HSBIncrementoRZ.MouseLeave
        LBLDecimal.BackColor = SystemColors.Control
    End Sub

    Private Sub HSBIncrementoIZ_MouseEnter(sender As Object, e As EventArgs) Handles HSBIncrementoIZ.MouseEnter
        LBLDecimal.BackColor = ColorAzulOscuro
    End Sub

    Private Sub HSBIncrementoIZ_MouseLeave(sender As Object, e As EventArgs) Handles HSBIncrementoIZ.MouseLeave
        LBLDecimal.BackColor = SystemColors.Control
    End Sub

    Private Sub HSBIncrementoX_MouseEnter(sender As Object, e As EventArgs) Handles HSBIncrementoX.MouseEnter
        LBLDecimal.BackColor = ColorAzulOscuro
    End Sub

    Private Sub HSBIncrementoX_MouseLeave(sender As Object, e As EventArgs) Handles HSBIncrementoX.MouseLeave
        LBLDecimal.BackColor = SystemColors.Control
    End Sub

    Private Sub HSBIncrementoY_MouseEnter(sender As Object, e As EventArgs) Handles HSBIncrementoY.MouseEnter
        LBLDecimal.BackColor = ColorAzulOscuro
    End Sub

    Private Sub HSBIncrementoY_MouseLeave(sender As Object, e As EventArgs) Handles HSBIncrementoY.MouseLeave
        LBLDecimal.BackColor = SystemColors.Control
    End Sub

    Private Sub HSBIncrementoRC_MouseEnter(sender As Object, e As EventArgs) Handles HSBIncrementoRC.MouseEnter
        LBLDecimal.BackColor = ColorAzulOscuro
    End Sub

    Private Sub HSBIncrementoRC_MouseLeave(sender As Object, e As EventArgs) Handles HSBIncrementoRC.MouseLeave
        LBLDecimal.BackColor = SystemColors.Control
    End Sub

    Private Sub HSBIncrementoIC_MouseEnter(sender As Object, e As EventArgs) Handles HSBIncrementoIC.MouseEnter
        LBLDecimal.BackColor = ColorAzulOscuro
    End Sub

    Private Sub HSBIncrementoIC_MouseLeave(sender As Object, e As EventArgs) Handles HSBIncrementoIC.MouseLeave
        LBLDecimal.BackColor = SystemColors.Control
    End Sub

    Private Sub HSBIncrementoRD_MouseEnter(sender As Object, e As EventArgs) Handles HSBIncrementoRD.MouseEnter
        LBLDecimal.BackColor = ColorAzulOscuro
    End Sub

    Private Sub HSBIncrementoRD_MouseLeave(sender As Object, e As EventArgs) Handles HSBIncrementoRD.MouseLeave
        LBLDecimal.BackColor = SystemColors.Control
    End Sub

    Private Sub HSBIncrementoID_MouseEnter(sender As Object, e As EventArgs) Handles HSBIncrementoID.MouseEnter
        LBLDecimal.BackColor = ColorAzulOscuro
    End Sub

    Private Sub HSBIncrementoID_MouseLeave(sender As Object, e As EventArgs) Handles HSBIncrementoID.MouseLeave
        LBLDecimal.BackColor = SystemColors.Control
    End Sub

    Private Sub HSBIncrementoRR_MouseEnter(sender As Object, e As EventArgs) Handles HSBIncrementoRR.MouseEnter
        LBLDecimal.BackColor = ColorAzulOscuro
    End Sub

    Private Sub HSBIncrementoRR_MouseLeave(sender As Object, e As EventArgs) Handles HSBIncrementoRR.MouseLeave
        LBLDecimal.BackColor = SystemColors.Control
    End Sub

    Private Sub HSBIncrementoIR_MouseEnter(sender As Object, e As EventArgs) Handles HSBIncrementoIR.MouseEnter
        LBLDecimal.BackColor = ColorAzulOscuro
    End Sub

    Private Sub HSBIncrementoIR_MouseLeave(sender As Object, e As EventArgs) Handles HSBIncrementoIR.MouseLeave
        LBLDecimal.BackColor = SystemColors.Control
    End Sub

    Private Sub HSBTamañoTrampa_MouseEnter(sender As Object, e As EventArgs) Handles HSBTamañoTrampa.MouseEnter
        LBLDecimal.BackColor = ColorAzulOscuro
    End Sub

    Private Sub HSBTamañoTrampa_MouseLeave(sender As Object, e As EventArgs) Handles HSBTamañoTrampa.MouseLeave
        LBLDecimal.BackColor = SystemColors.Control
    End Sub

    Private Sub HSBIncrementoTX_MouseEnter(sender As Object, e As EventArgs) Handles HSBIncrementoTX.MouseEnter
        LBLDecimal.BackColor = ColorAzulOscuro
    End Sub

    Private Sub HSBIncrementoTX_MouseLeave(sender As Object, e As EventArgs) Handles HSBIncrementoTX.MouseLeave
        LBLDecimal.BackColor = SystemColors.Control
    End Sub

    Private Sub HSBIncrementoTY_MouseEnter(sender As Object, e As EventArgs) Handles HSBIncrementoTY.MouseEnter
        LBLDecimal.BackColor = ColorAzulOscuro
    End Sub

    Private Sub HSBIncrementoTY_MouseLeave(sender As Object, e As EventArgs) Handles HSBIncrementoTY.MouseLeave
        LBLDecimal.BackColor = SystemColors.Control
    End Sub

    ''' <summary>
    ''' The old ToolTip is cleared and disposed, and a new one is created on every enter, so the tip
    ''' always shows the value at the moment of hovering. The delays are 1000 ms before showing,
    ''' 10000 ms before auto-hiding, and no reshow delay.
    ''' </summary>
    Private Sub HSBOpacidadTrampa_MouseEnter(sender As Object, e As EventArgs) Handles HSBOpacidadTrampa.MouseEnter

        TTAlpha.RemoveAll()
        TTAlpha.Dispose()
        TTAlpha = New ToolTip With {.InitialDelay = 1000, .AutoPopDelay = 10000, .ReshowDelay = 0}

        ' Values from zero up to Maximum get an explicit plus sign, and negative values down to
        ' Minimum get a minus sign followed by Abs. For example, 40 gives "Alpha: +40" and -25
        ' gives "Alpha: -25". A value outside both ranges sets no tip.
        If HSBOpacidadTrampa.Value >= 0 And HSBOpacidadTrampa.Value <= HSBOpacidadTrampa.Maximum Then
            TTAlpha.SetToolTip(HSBOpacidadTrampa, "Alpha: +" & HSBOpacidadTrampa.Value.ToString)
        ElseIf HSBOpacidadTrampa.Value < 0 And HSBOpacidadTrampa.Value >= HSBOpacidadTrampa.Minimum Then
            TTAlpha.SetToolTip(HSBOpacidadTrampa, "Alpha: -" & Abs(HSBOpacidadTrampa.Value).ToString)
        End If

    End Sub

    ''' <summary>
    ''' The cursor position is converted to the scroll bar's client coordinates, and the tip is
    ''' hidden only when that point lies outside the client rectangle.
    ''' </summary>
    Private Sub HSBOpacidadTrampa_MouseLeave(sender As Object, e As EventArgs) Handles HSBOpacidadTrampa.MouseLeave
        Dim pos As Point = HSBOpacidadTrampa.PointToClient(Cursor.Position)
        If Not (HSBOpacidadTrampa.ClientRectangle.Contains(pos)) Then
            TTAlpha.Hide(HSBOpacidadTrampa)
        End If
    End Sub


End Class

''' <summary>
''' Entries are JSON strings of ParametrosPortables and are capped at LongitudMaxima. New entries go
''' at the end in DESHACER mode and at index 0 in RECUPERAR mode.
''' </summary>
Friend Class HistorialCambiosJSON


    ''' <summary>
    ''' Holds the rendering state saved next to each undo entry. The arrays and the bitmap are
    ''' reference types, so copying the structure shares them rather than duplicating their
    ''' contents.
    ''' </summary>
    Friend Structure Objetos
        Friend Imagen As Bitmap
        Friend Interrupcion As Integer
        Friend InterrupcionSub As Integer()
        Friend ProgresoImagenRapida As Integer
        Friend InicializadorCronometro As Long
        Friend MatrizR As Integer(,)
        Friend MatrizG As Integer(,)
        Friend MatrizB As Integer(,)
        Friend Rejilla As TamañoRejillaAntiAlias
        Friend UtilizarRejilla As TipoEjecucion
        Friend PaletasVolatiles As PaletaColor.Paleta()
        Friend Histograma As Integer(,)
        Friend MaxHits As Integer

        Friend Sub New(Imagen As Bitmap, Interrupcion As Integer, InterrupcionSub As Integer(), ProgresoImagenRapida As Integer, InicializadorCronometro As Long, Rejilla As TamañoRejillaAntiAlias, UtilizarRejilla As TipoEjecucion, MatrizR As Integer(,), MatrizG As Integer(,), MatrizB As Integer(,), PaletasVolatiles As PaletaColor.Paleta(), Histograma As Integer(,), MaxHits As Integer)

            Me.Imagen = Imagen
            Me.Interrupcion = Interrupcion
            Me.InterrupcionSub = InterrupcionSub
            Me.ProgresoImagenRapida = ProgresoImagenRapida
            Me.InicializadorCronometro = InicializadorCronometro
            Me.MatrizR = MatrizR
            Me.MatrizG = MatrizG
            Me.MatrizB = MatrizB
            Me.Rejilla = Rejilla
            Me.UtilizarRejilla = UtilizarRejilla
            Me.PaletasVolatiles = PaletasVolatiles
            Me.Histograma = Histograma
            Me.MaxHits = MaxHits
        End Sub


    End Structure

#Region "Variables"
    ''' <summary>
    ''' Starts empty. In DESHACER mode it grows together with ObjetosHistorial so that both arrays
    ''' always have the same length.
    ''' </summary>
    Friend Historial As String() = New String() {}
    Friend ObjetosHistorial As Objetos() = New Objetos() {}
    ''' <summary>
    ''' Index of the current entry. It is a Byte, so it stays between 0 and 255, and it is only
    ''' moved within 0..Historial.Length-1 by DeshacerRehacer and AñadirRegistro.
    ''' </summary>
    Friend PosicionDeshacer As Byte
    ''' <summary>
    ''' Maximum number of entries, set once in the constructor. The default is 30, and as a Byte it
    ''' cannot exceed 255.
    ''' </summary>
    Private ReadOnly LongitudMaxima As Byte
    Private ReadOnly Tipo As TiposHistorial = TiposHistorial.DESHACER
#End Region

#Region "Propiedades"
    ''' <summary>
    ''' True when the cursor sits on the last entry, meaning no redo is possible. With an empty
    ''' history, Length-1 is -1, so this is also True.
    ''' </summary>
    Public ReadOnly Property [Final] As Boolean
        Get
            Return PosicionDeshacer >= (Historial.Length - 1)
        End Get
    End Property


    ''' <summary>
    ''' True at index 0, meaning no undo is possible. With zero or one entries, Inicio and Final are
    ''' both True.
    ''' </summary>
    Public ReadOnly Property Inicio As Boolean
        Get
            Return PosicionDeshacer <= 0
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Disposes every non-Nothing bitmap stored in ObjetosHistorial. The JSON strings in Historial
    ''' are left unchanged.
    ''' </summary>
    Friend Sub Dispose()
        For Each Arrayobj As Objetos In ObjetosHistorial
            If Not IsNothing(Arrayobj.Imagen) Then
                Arrayobj.Imagen.Dispose()
                Arrayobj.Imagen = Nothing
            End If
        Next
    End Sub

    ''' <summary>
    ''' Defaults to an undo history of 30 entries. The mode cannot be changed after construction,
    ''' because Tipo is ReadOnly.
    ''' </summary>
    Friend Sub New(Optional TipoDeHistorial As TiposHistorial = TiposHistorial.DESHACER, Optional NumeroDeElementos As Byte = 30)
        Tipo = TipoDeHistorial
        LongitudMaxima = NumeroDeElementos
    End Sub
    ''' <summary>
    ''' "-" steps back and any other character steps forward, and a move past either end is ignored.
    ''' With 5 entries, cursor 2 and "+", the result is 3. At cursor 4, "+" returns 4 unchanged.
    ''' </summary>
    Friend Function DeshacerRehacer(Operador As Char) As Byte
        Dim MovimientoPosicion As Integer = If(Operador = "-", -1, 1)
        If (MovimientoPosicion < 0 And PosicionDeshacer > 0) OrElse (MovimientoPosicion > 0 And PosicionDeshacer < Historial.Length - 1) Then
            PosicionDeshacer += MovimientoPosicion
        End If
        Return PosicionDeshacer
    End Function
    ''' <summary>
    ''' Overwrites the objects of the current entry without changing the length, so at least one
    ''' entry must already exist.
    ''' </summary>
    Friend Sub ActualizarObjetosPosicionActual(Objetos As Objetos)
        ObjetosHistorial(PosicionDeshacer) = Objetos
    End Sub
    ''' <summary>
    ''' Replaces the JSON of the current entry in place. Like the objects setter, it assumes
    ''' PosicionDeshacer is a valid index.
    ''' </summary>
    Friend Sub ActualizarDatosPosicionActual(ParametrosJSON As String)
        Historial(PosicionDeshacer) = ParametrosJSON
    End Sub
    ''' <summary>
    ''' Comparisons are done on a clone with Informacion cleared, so the caller's object is not
    ''' modified and a difference only in Informacion does not create a new entry. The stored JSON
    ''' still includes Informacion.
    ''' </summary>
    Friend Sub AñadirRegistro(Parametros As ParametrosPortables, Optional Objetos As Objetos = Nothing)

        Dim ParametrosMejorados As ParametrosPortables = Parametros.Clonar
        ParametrosMejorados.Informacion = Nothing
        Dim ParametrosActualesJSON = Serializador.SerializaParametrosPortables(ParametrosMejorados)

        If Tipo = TiposHistorial.DESHACER Then
            ' Only the entry at the cursor is compared against the new state. An identical state
            ' elsewhere in the list does not stop a new entry from being added.
            If Historial.Length > 0 Then

                Dim ParametrosPosicionDeshacer = Historial(PosicionDeshacer)

                If Not String.IsNullOrEmpty(ParametrosPosicionDeshacer) Then

                    Dim ObjetosDistintos As Boolean = False

                    ' A change in image size counts as a real change even when the parameters are
                    ' identical. If no bitmap is stored at the cursor, the size is not compared.
                    If Not IsNothing(ObjetosHistorial(PosicionDeshacer).Imagen) Then
                        ObjetosDistintos = ObjetosHistorial(PosicionDeshacer).Imagen.Size <> Objetos.Imagen.Size
                    End If

                    ' The stored entry goes through the same deserialize, clear and serialize
                    ' steps, so both strings come from the same serializer with Informacion
                    ' removed before they are compared.
                    Dim DeserializadaDeshacer As ParametrosPortables = Serializador.DeserializaParametrosPortables(ParametrosPosicionDeshacer)
                    DeserializadaDeshacer.Informacion = Nothing
                    ParametrosPosicionDeshacer = Serializador.SerializaParametrosPortables(DeserializadaDeshacer)


                    ' Palettes are only checked when the new JSON contains, as a substring, one of
                    ' the names in Consultas.PaletasVolatiles.
                    Dim UsaPaletasVolatiles As Boolean = False
                    For Each NombrePaleta As String In Consultas.PaletasVolatiles
                        If ParametrosActualesJSON.Contains(NombrePaleta) Then
                            UsaPaletasVolatiles = True
                            Exit For
                        End If
                    Next

                    ' The check runs in one direction: it becomes True when some palette in the
                    ' new set has no equal in the stored set. It is skipped when either set is
                    ' Nothing.
                    Dim PaletasModificadas As Boolean = False

                    If UsaPaletasVolatiles Then
                        If Not IsNothing(Objetos.PaletasVolatiles) AndAlso Not IsNothing(ObjetosHistorial(PosicionDeshacer).PaletasVolatiles) Then

                            For Each PaletaActual As PaletaColor.Paleta In Objetos.PaletasVolatiles

                                Dim PaletaEncontrada As Boolean = False

                                For Each PaletaPosicionDeshacer As PaletaColor.Paleta In ObjetosHistorial(PosicionDeshacer).PaletasVolatiles

                                    If PaletaColor.Equals(PaletaActual, PaletaPosicionDeshacer) Then
                                        PaletaEncontrada = True
                                        Exit For
                                    End If

                                Next

                                If Not PaletaEncontrada Then
                                    PaletasModificadas = True
                                    Exit For
                                End If

                            Next

                        End If
                    End If

                    ' When nothing differs, only the objects at the cursor are refreshed. No entry
                    ' is added, and the cursor and any redo entries are kept.
                    If ParametrosActualesJSON = ParametrosPosicionDeshacer AndAlso Not ObjetosDistintos AndAlso Not PaletasModificadas Then
                        ObjetosHistorial(PosicionDeshacer) = Objetos
                        Exit Sub
                    End If

                End If

            End If

            ' A new change made after undoing discards the redo tail. For example, with 5 entries
            ' and cursor 2, Historial keeps indices 0..2, and the bitmaps at 3 and 4 are disposed
            ' before ObjetosHistorial is cut to match.
            If PosicionDeshacer < Historial.Length - 1 Then
                ReDim Preserve Historial(PosicionDeshacer)
                For i As Integer = PosicionDeshacer + 1 To ObjetosHistorial.Length - 1
                    If Not IsNothing(ObjetosHistorial(i).Imagen) Then
                        ObjetosHistorial(i).Imagen.Dispose()
                        ObjetosHistorial(i).Imagen = Nothing
                    End If
                Next
                ReDim Preserve ObjetosHistorial(PosicionDeshacer)
            End If


            ' Below the cap both arrays grow by one slot. At the cap everything shifts left by one
            ' and the oldest entry is discarded, with its bitmap disposed first. With a cap of 30,
            ' entries 1..29 move to 0..28 and slot 29 is overwritten below.
            If Historial.Length < LongitudMaxima Then
                ReDim Preserve Historial(Historial.Length)
                ReDim Preserve ObjetosHistorial(ObjetosHistorial.Length)
            Else
                Array.Copy(Historial, 1, Historial, 0, Historial.Length - 1)
                If Not IsNothing(ObjetosHistorial(0).Imagen) Then
                    ObjetosHistorial(0).Imagen.Dispose()
                    ObjetosHistorial(0).Imagen = Nothing
                End If
                Array.Copy(ObjetosHistorial, 1, ObjetosHistorial, 0, ObjetosHistorial.Length - 1)
            End If

            ' The cursor always ends on the newly written last slot, so Final becomes True after
            ' every added entry.
            PosicionDeshacer = Historial.Length - 1

            ' The original Parametros, including Informacion, is what gets stored. The
            ' Informacion-free copy is used only for comparison.
            ActualizarDatosPosicionActual(Serializador.SerializaParametrosPortables(Parametros))
            ActualizarObjetosPosicionActual(Objetos)

        ElseIf Tipo = TiposHistorial.RECUPERAR Then
            ' Finds the first stored entry whose JSON, with Informacion cleared, equals the new
            ' state. Empty strings and entries that fail to deserialize are skipped.
            Dim Duplicado As Integer = -1
            If Historial.Length > 0 Then


                For i As Integer = 0 To Historial.Length - 1

                    Dim ParametrosHistorialJSON = Historial(i)

                    If Not String.IsNullOrEmpty(ParametrosHistorialJSON) Then

                        Dim ParametrosHistorial As ParametrosPortables = Serializador.DeserializaParametrosPortables(ParametrosHistorialJSON)

                        If Not IsNothing(ParametrosHistorial) Then
                            ParametrosHistorial.Informacion = Nothing

                            If ParametrosActualesJSON = Serializador.SerializaParametrosPortables(ParametrosHistorial) Then
                                Duplicado = i
                                Exit For

                            End If

                        End If

                    End If

                Next


            End If

            ' The duplicate is removed by shifting the later entries left and shrinking by one.
            ' For example, [A,B,C,D] with a duplicate at 1 becomes [A,C,D].
            If Duplicado > -1 Then

                If Duplicado < Historial.Length - 1 Then
                    Array.Copy(Historial, Duplicado + 1, Historial, Duplicado, Historial.Length - 1 - Duplicado)
                End If
                ReDim Preserve Historial(Historial.Length - 2)

            End If


            ' Below the cap one slot is added. At the cap there is no growth, so the shift below
            ' pushes the last (oldest) entry out.
            If Historial.Length < LongitudMaxima Then
                ReDim Preserve Historial(Historial.Length)
            End If

            ' Shifts every entry right by one and puts the new state at index 0. For example,
            ' [A,C,D] grows to [A,C,D,_], shifts to [A,A,C,D], and becomes [N,A,C,D].
            ' ObjetosHistorial and PosicionDeshacer are not used in this mode.
            Array.Copy(Historial, 0, Historial, 1, Historial.Length - 1)
            Historial(0) = Serializador.SerializaParametrosPortables(Parametros)
        End If

    End Sub

End Class
