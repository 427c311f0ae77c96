''' <summary>
''' Copies the plotting rectangle, the iteration count and the last-iteration colour from a
''' ParametrosAlgoritmo object into private fields when it is constructed.
''' </summary>
Class DiagramaBifurcacion

#Region "Declaraciones 'Datos Diagrama de Bifurcación'"

    Private FXmin As Double
    Private FXmax As Double
    Private FYmin As Double
    Private FYmax As Double
    Private Iteraciones As Integer
    Private ColorUltimaIteracion As Color

#End Region

#Region "Constructor 'Datos Diagrama de Bifurcación'"

    ''' <summary>
    ''' These fields are Doubles, an Integer and a Color structure, so later changes to parametros
    ''' do not reach them.
    ''' </summary>
    Sub New(parametros As ParametrosAlgoritmo)
        ' Rango calculado
        Me.FXmin = parametros.FXmin
        Me.FXmax = parametros.FXmax
        Me.FYmin = parametros.FYmin
        Me.FYmax = parametros.FYmax
        ' Iteraciones
        Me.Iteraciones = parametros.Iteraciones
        Me.ColorUltimaIteracion = parametros.ColorUltimaIteracion
    End Sub

#End Region

End Class
