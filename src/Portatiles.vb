' Serializable models for stored formulas: a named superformula with a thumbnail, and a user
' formula built from variables, conditions and operation texts. Both the formula and its variables
' have value comparisons. FormulaPortable.Equals checks the texts first, then compares each
' variable and condition by position, and stops at the first difference.
Option Strict On
Option Explicit On
Option Infer Off
Imports System.Runtime.Serialization

''' <summary>
''' Named superformula parameters plus thumbnail text.
''' </summary>
<Serializable>
Friend Class SuperFormulaPortable

    Friend Nombre As String
    Friend Parametros As Trampa.SuperFormula
    Friend MiniaturaB64 As String

End Class

<Serializable>
Friend Class FormulaPortable

#Region "Propiedades"

    Friend Property Id As String
    Friend Property Nombre As String
    Friend Property Variables As FormulaVariable()
    Friend Property Condiciones As FormulaCondicion()
    Friend Property OperacionesPrev As String
    Friend Property OperacionesIter As String
    Friend Property OperacionesPost As String
    Friend Property Observaciones As String

#End Region

#Region "Serialización"

    ''' <summary>
    ''' Older streams may lack this field; since initializers do not run on deserialization, it then
    ''' stays Nothing.
    ''' </summary>
    <OptionalField(VersionAdded:=8)>
    Friend Clasificacion As String
    <OptionalField(VersionAdded:=9)>
    Friend Ejemplo As String

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Prueba si dos formulas son iguales
    ''' </summary>
    ''' <param name="Formula">Formula a comprobar</param>
    ''' <returns>True si ambas formulas son iguales</returns>
    ''' <remarks></remarks>
    Friend Overloads Function Equals(Formula As FormulaPortable) As Boolean

        ' Each check runs only while all earlier ones matched. VB's = on strings treats Nothing
        ' and "" as equal. Id is not compared, so formulas differing only in Id are equal. This is
        ' an Overloads, not an Overrides, so Object.Equals and hash-based collections do not use
        ' it.
        Dim Resultado As Boolean
        Resultado = Nombre = Formula.Nombre
        If Resultado Then Resultado = Clasificacion = Formula.Clasificacion
        If Resultado Then Resultado = Ejemplo = Formula.Ejemplo
        If Resultado Then Resultado = OperacionesPrev = Formula.OperacionesPrev
        If Resultado Then Resultado = OperacionesIter = Formula.OperacionesIter
        If Resultado Then Resultado = OperacionesPost = Formula.OperacionesPost
        If Resultado Then Resultado = Observaciones = Formula.Observaciones
        ' Lengths are compared before the element loops so that indexing Formula.Variables stays
        ' in bounds; the comparison is by position, so the same variables in another order compare
        ' unequal.
        If Resultado Then Resultado = Variables.Length = Formula.Variables.Length
        If Resultado Then
            For I As Integer = 0 To Variables.Length - 1
                If Resultado Then Resultado = Variables(I).Equals(Formula.Variables(I))
                If Not Resultado Then Exit For
            Next
        End If

        If Resultado Then Resultado = Condiciones.Length = Formula.Condiciones.Length
        If Resultado Then
            For I As Integer = 0 To Condiciones.Length - 1
                If Resultado Then Resultado = Condiciones(I).Equals(Formula.Condiciones(I))
                If Not Resultado Then Exit For
            Next
        End If

        ' Assigns the function's implicit return variable.
        Equals = Resultado

    End Function

#End Region

End Class

''' <summary>
''' One formula variable: letter, use, type and complex value.
''' </summary>
<Serializable>
Friend Class FormulaVariable

#Region "Atributos"

    Private _Letra As String
    Private _Uso As Enumeraciones.UsoVariable
    Private _Tipo As Enumeraciones.TipoVariable
    Private _Valor As Numerics.Complex

#End Region

#Region "Propiedades"

    Friend Property Letra As String
        Get
            Return _Letra
        End Get
        Set(value As String)
            _Letra = value
        End Set
    End Property

    Friend Property Uso As Enumeraciones.UsoVariable
        Get
            Return _Uso
        End Get
        Set(value As Enumeraciones.UsoVariable)
            _Uso = value
        End Set
    End Property

    Friend Property Tipo As Enumeraciones.TipoVariable
        Get
            Return _Tipo
        End Get
        Set(value As Enumeraciones.TipoVariable)
            _Tipo = value
        End Set
    End Property

    Friend Property Valor As Numerics.Complex
        Get
            ' Returns by assigning to the property name, VB's implicit return variable.
            Valor = _Valor
        End Get
        Set(value As Numerics.Complex)
            _Valor = value
        End Set
    End Property

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Prueba si dos variables son iguales
    ''' </summary>
    ''' <param name="Variable">Variable a comprobar</param>
    ''' <returns>True si ambas variables son iguales</returns>
    ''' <remarks></remarks>
    Friend Overloads Function Equals(Variable As FormulaVariable) As Boolean

        Dim Resultado As Boolean = (Letra = Variable.Letra)
        If Resultado Then Resultado = (Uso = Variable.Uso)
        If Resultado Then Resultado = (Tipo = Variable.Tipo)
        ' Complex equality needs exact matches of both real and imaginary parts.
        If Resultado Then Resultado = (Valor = Variable.Valor)
        Equals = Resultado

    End Function

#End Region

End Class
