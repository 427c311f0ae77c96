' Holds one orbit trap's settings: shape kind, opacity, offset, radius, outer colour, pattern
' image, palette, colouring mode, rotation, superformula and reference angle. The full constructor
' resolves kind-specific data: a PATRON trap loads its image from MainFormInstance.Imagenes, and a
' SUPERFORMULA trap gets its parameters through DameSuperFormula. ParametrosToString flattens the
' settings into one semicolon-separated line, which Equals compares together with the palettes.
' Dispose releases any loaded pattern image, so every constructed trap, clones included, must be
' disposed once it is no longer used.
Imports System.Runtime.Serialization
Friend Class Trampa
    Implements IDisposable

    <Serializable>
    Friend Structure SuperFormula
        Dim M1 As Double
        ''' <summary>
        ''' OptionalField lets serialized data that lacks M2 still deserialize, leaving M2 at 0.
        ''' </summary>
        <OptionalField(VersionAdded:=7)>
        Dim M2 As Double
        Dim N1 As Double
        Dim N2 As Double
        Dim N3 As Double
        Dim A As Double
        Dim B As Double
        Dim Escala As Double
        Dim Anular As Double
    End Structure

    ''' <summary>
    ''' Fuente: http://en.wikipedia.org/wiki/Superformula
    ''' </summary>
    Friend Shared SFPortableDef As SuperFormulaPortable = Serializador.DeserializaSuperFormula(My.Resources.JSON_SUPERFORMULA_POR_DEFECTO)

    Friend Property Tipo As Enumeraciones.AlgoritmoTrampaOrbital
    ''' <summary>
    ''' Opacity is stored on a 0 to 255 scale. CByte converts it in ParametrosToString and
    ''' DameOpacidadMinimaDeTrampa, so values outside that range throw OverflowException and
    ''' fractions are rounded.
    ''' </summary>
    Friend Property Opacidad As Double
    Friend Property Desplazamiento As Numerics.Complex
    Friend Property Radio As Double
    Friend Property ColorExterior As Color
    Friend Property Patron As String
    ''' <summary>
    ''' Set only by the full constructor for PATRON traps; Dispose releases it by the Patron name.
    ''' </summary>
    Friend Property PatronMB As FastImage
    Friend Property Paleta As PaletaColor.Paleta
    Friend Property ModoColoracion As Enumeraciones.ModoColoracionTrampa
    Friend Property Rotacion As Double
    Friend Property Formula As String
    ''' <summary>
    ''' Filled only for SUPERFORMULA traps in the full constructor.
    ''' </summary>
    Friend Property FormulaSF As SuperFormula = New SuperFormula
    Friend Property AnguloReferencia As Integer = 0

    ''' <summary>
    ''' Builds an inactive NINGUNA trap, for which ParametrosToString returns an empty string.
    ''' </summary>
    Friend Sub New()
        Tipo = Enumeraciones.AlgoritmoTrampaOrbital.NINGUNA
        Opacidad = 204 'Valor por defecto 0.8
        Desplazamiento = Numerics.Complex.Zero
        Radio = 0.0
        ' Alpha 0, which is fully transparent white.
        ColorExterior = Color.FromArgb(0, 255, 255, 255)
        Patron = Recursos.GetString("General_STRPorDefecto", CIGuardar)
        Paleta = New PaletaColor.Paleta(Recursos.GetString("General_STRPorDefecto", CIGuardar), Nothing, 0, Nothing, 0)
        ModoColoracion = Enumeraciones.ModoColoracionTrampa.PALETACOMPLETA
        Rotacion = 0.0
        Formula = Recursos.GetString("General_STRPorDefecto", CIGuardar)
    End Sub

    Friend Sub New(ByVal Tipo As Enumeraciones.AlgoritmoTrampaOrbital,
                   ByVal Opacidad As Double,
                   ByVal Desplazamiento As Numerics.Complex,
                   ByVal Radio As Double,
                   ByVal ColorExterior As Color,
                   ByVal NombrePatron As String,
                   ByVal Paleta As PaletaColor.Paleta,
                   ByVal ModoColoracion As Enumeraciones.ModoColoracionTrampa,
                   ByVal Rotacion As Double,
                   ByVal NombreFormula As String,
                   ByVal AnguloReferencia As Integer)

        ' Empty or Nothing names fall back to the default label before they are stored.
        If String.IsNullOrEmpty(NombrePatron) Then NombrePatron = Recursos.GetString("General_STRPorDefecto", CIGuardar)
        If String.IsNullOrEmpty(NombreFormula) Then NombreFormula = Recursos.GetString("General_STRPorDefecto", CIGuardar)

        Me.Tipo = Tipo
        Me.Opacidad = Opacidad
        Me.Desplazamiento = Desplazamiento
        Me.Radio = Radio
        Me.Rotacion = Rotacion
        Me.ColorExterior = ColorExterior
        Me.Paleta = Paleta
        Me.ModoColoracion = ModoColoracion
        Me.Patron = NombrePatron
        Me.Formula = NombreFormula
        Me.AnguloReferencia = AnguloReferencia

        ' A PATRON trap always uses the default Mandelbrot palette, replacing the palette passed
        ' in.
        If (Tipo = Enumeraciones.AlgoritmoTrampaOrbital.PATRON) Then
            Me.Paleta = PaletaColor.DamePaleta(Recursos.GetString("General_STRPorDefecto", CIGuardar), Enumeraciones.AlgoritmoFractal.MANDELBROT, False, 0, Nothing)
            Me.PatronMB = MainFormInstance.Imagenes.ObtenerImagen(Me.Patron)
            ' If no image exists under that name, the trap falls back to NINGUNA.
            ' ParametrosToString then returns an empty string, and Dispose has nothing to release.
            If IsNothing(Me.PatronMB) Then Me.Tipo = Enumeraciones.AlgoritmoTrampaOrbital.NINGUNA
        ElseIf (Tipo = Enumeraciones.AlgoritmoTrampaOrbital.SUPERFORMULA) Then
            Me.FormulaSF = DameSuperFormula(Me.Formula)
        End If

    End Sub

    ''' <summary>
    ''' Returns the default parameters unless the upper-cased name matches an item key in
    ''' LVSuperFormulas. The matching index is reused for MainFormInstance.SuperFormulas, so both
    ''' must list the formulas in the same order. Because the name is passed ByRef, an unknown name
    ''' is reset to the default label in the caller's variable, which is how Me.Formula gets
    ''' corrected.
    ''' </summary>
    Friend Shared Function DameSuperFormula(ByRef getNombreFormula As String) As SuperFormula
        Dim Parametros As SuperFormula = SFPortableDef.Parametros
        If Not String.IsNullOrEmpty(getNombreFormula) AndAlso getNombreFormula <> Recursos.GetString("General_STRPorDefecto", CIGuardar) Then
            Dim Indice As Integer = My.Forms.FRMArchivo.LVSuperFormulas.Items.IndexOfKey(getNombreFormula.ToUpper())
            If (Indice > -1) Then
                Parametros = MainFormInstance.SuperFormulas(Indice).Parametros
            Else
                getNombreFormula = Recursos.GetString("General_STRPorDefecto", CIGuardar)
            End If
        End If
        Return Parametros
    End Function

    Friend Function ParametrosToString() As String
        If Me.Tipo = Enumeraciones.AlgoritmoTrampaOrbital.NINGUNA Then Return ""
        ' Field order matters because Equals compares these strings. Non-PATRON traps write the
        ' default label in place of the pattern name, and SEPARARCOLORES mode drops the
        ' reference-angle field.
        Dim Temp As String = CStr(Tipo) & ";" &
                             Radio.ToString(CIGuardar) & ";" &
                             ColorAHexadecimal(ColorExterior, False, True) & ";" &
                             If(Tipo = Enumeraciones.AlgoritmoTrampaOrbital.PATRON, Patron, Recursos.GetString("General_STRPorDefecto", CIGuardar)) & ";" &
                             Paleta.Nombre & ";" &
                             ComplejoToString(Desplazamiento, Nothing) & ";" &
                             CByte(Opacidad).ToString(CIGuardar) & ";" &
                             CStr(ModoColoracion) & ";" &
                             CStr(Rotacion) & ";" &
                             CStr(Paleta.Desplazamiento) & ";" &
                             If(ModoColoracion = Enumeraciones.ModoColoracionTrampa.SEPARARCOLORES, "", AnguloReferencia.ToString(CIGuardar) & ";")
        If (Me.Tipo = Enumeraciones.AlgoritmoTrampaOrbital.SUPERFORMULA) Then
            ' Temp already ends with a separator, so the formula name and its nine parameters
            ' follow directly.
            Return Temp & Formula & ";" & FormulaSF.M1 & ";" & FormulaSF.M2 & ";" & FormulaSF.N1 & ";" & FormulaSF.N2 & ";" & FormulaSF.N3 & ";" & FormulaSF.A & ";" & FormulaSF.B & ";" & FormulaSF.Escala & ";" & FormulaSF.Anular.ToString
        Else
            ' The extra separator here leaves an empty field before the default label.
            Return Temp & ";" & Recursos.GetString("General_STRPorDefecto", CIGuardar)
        End If
    End Function

    ''' <summary>
    ''' Both arrays must be non-Nothing. Traps are compared pairwise by position, so the same traps
    ''' in a different order count as unequal.
    ''' </summary>
    Public Shared Function Equals(ByVal TrampasA() As Trampa, ByVal TrampasB() As Trampa) As Boolean
        If (TrampasA.Length <> TrampasB.Length) Then Return False
        For C1 As Integer = 0 To TrampasA.Length - 1
            If Not(TrampasA(C1).ParametrosToString() = TrampasB(C1).ParametrosToString()) OrElse Not(PaletaColor.Equals(TrampasA(C1).Paleta, TrampasB(C1).Paleta)) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Returns True as soon as any PATRON trap's loaded image fails CompararHash against its name.
    ''' </summary>
    Friend Shared Function HayPatronDiferente(ByVal Trampas() As Trampa) As Boolean
        For Each Trampa As Trampa In Trampas
            If (Trampa.Tipo = Enumeraciones.AlgoritmoTrampaOrbital.PATRON) Then
                If Not(MainFormInstance.Imagenes.CompararHash(Trampa.PatronMB, Trampa.Patron)) Then Return True
            End If
        Next
        Return False
    End Function

    Friend Shared Function DameOpacidadMinimaDeTrampa(ByVal Trampas() As Trampa) As Byte
        ' Starts at 255, so an empty array returns 255.
        Dim Valor As Byte = 255
        For Each Trampa As Trampa In Trampas
            Valor = Math.Min(Valor, CByte(Trampa.Opacidad))
        Next
        Return Valor
    End Function

    ''' <summary>
    ''' Distancia máxima en la coloración por distancia: la última posición de su paleta, la que
    ''' toma un punto fuera de la forma.
    ''' </summary>
    Friend ReadOnly Property Distancia As Double
        Get
            Return Paleta.Longitud - 1
        End Get
    End Property

    ''' <summary>
    ''' Goes through the full constructor, so a PATRON clone fetches its image again and must be
    ''' disposed itself. A SUPERFORMULA clone re-reads its parameters by name instead of copying
    ''' FormulaSF.
    ''' </summary>
    Friend Function ClonaTrampa() As Trampa
        Return New Trampa(Me.Tipo, Me.Opacidad, Me.Desplazamiento, Me.Radio, Me.ColorExterior, Me.Patron, Me.Paleta, Me.ModoColoracion, Me.Rotacion, Me.Formula, Me.AnguloReferencia)
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean ' Para detectar llamadas redundantes

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' disposedValue makes repeat calls do nothing.
        If Not Me.disposedValue Then
            If disposing Then
                ' Only traps that loaded an image release it, keyed by the same Patron name that
                ' was used to obtain it.
                If Not(IsNothing(Me.PatronMB)) Then MainFormInstance.Imagenes.DejarDeUsarImagen(Me.Patron)
            End If
            Me.disposedValue = True
        End If
    End Sub

    ' Visual Basic agregó este código para implementar correctamente el patrón descartable.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' No cambie este código. Coloque el código de limpieza en Dispose(disposing ByVal como Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
