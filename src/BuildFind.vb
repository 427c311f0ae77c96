Imports System.Reflection
Class ComparadorJagged
    Implements IComparer

    Friend Overloads Function Compare(ByVal ObjetoA As Object, ByVal ObjetoB As Object) As Integer
        ' Both arguments must be ParametrosPortables, or CType throws.
        Dim ArrayA As ParametrosPortables = CType(ObjetoA, ParametrosPortables)
        Dim ArrayB As ParametrosPortables = CType(ObjetoB, ParametrosPortables)
        ' The order follows CompareTo on NombreParametros.
        Return (ArrayA.Informacion.NombreParametros.CompareTo(ArrayB.Informacion.NombreParametros))
    End Function

    Function IComparer_Compare(ByVal ObjetoA As Object, ByVal ObjetoB As Object) As Integer Implements System.Collections.IComparer.Compare
        Return Compare(ObjetoA, ObjetoB)
    End Function
End Class

Class BuildFind
    ''' <summary>
    ''' Devuelve el tipo de compilación con el que fue generado el ensamblado indicado como parámetro.
    ''' </summary>
    ''' <param name="AssemblyName">Indica la ruta del ensamblado a verificar cualquier tipo de ejecutable.</param>
    Public Shared Function GetBuildType(Optional ByVal AssemblyName As String = Nothing) As Integer
        ' A null or empty path checks this program's own assembly.
        If String.IsNullOrEmpty(AssemblyName) Then AssemblyName = Assembly.GetExecutingAssembly.Location
        ' LoadFrom throws for a missing file or one that is not a .NET assembly; nothing here
        ' catches it, so the caller gets the exception.
        Dim assy = Assembly.LoadFrom(AssemblyName)
        Dim assyAttrs = assy.GetCustomAttributes(GetType(DebuggableAttribute), False)
        ' No DebuggableAttribute at all is treated as RELEASE.
        If assyAttrs.Length = 0 Then
            'El ensamblado requerido no contiene información de construcción.
            Return ModosCompilacion.RELEASE
        Else
            For Each a As Attribute In assyAttrs
                If TypeOf a Is DebuggableAttribute Then
                    ' The first DebuggableAttribute decides: JIT optimization disabled means
                    ' DEBUG, otherwise RELEASE.
                    If DirectCast(a, DebuggableAttribute).IsJITOptimizerDisabled Then
                        Return ModosCompilacion.DEBUG
                    Else
                        Return ModosCompilacion.RELEASE
                    End If
                End If
            Next
            'No se encontraron atributos, por lo tanto se desconoce el modo en el que se compilo el ensamblado verificado.
            Return ModosCompilacion.UNKNOWN
        End If
    End Function

    Enum ModosCompilacion As Integer
        RELEASE = 0
        DEBUG = 1
        ''' <summary>
        ''' Indica que no se ha podido determinar el estado de construcción del aplicativo seleccionado.
        ''' </summary>
        UNKNOWN = 3
    End Enum
End Class
