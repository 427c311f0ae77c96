''' <summary>
''' Holds a condition (variable name, comparison type, numeric value); Equals matches two conditions
''' only when all three fields are exactly equal.
''' </summary>
<Serializable>
Friend Class FormulaCondicion
    Friend Property Variable As String
    Friend Property Tipo As Enumeraciones.TipoCondicion
    Friend Property Valor As Double

    Friend Overloads Function Equals(Condicion As FormulaCondicion) As Boolean
        Dim Resultado As Boolean = Me.Variable = Condicion.Variable

        If Resultado Then Resultado = (Me.Tipo = Condicion.Tipo)
        If Resultado Then Resultado = (Me.Valor = Condicion.Valor)

        Return Resultado
    End Function
End Class
