Imports System.CodeDom.Compiler

Namespace Compatibilidad
''' <summary>
''' Supplies the compiler and references used to build user-typed formulas at run time.
''' </summary>
Class Compilador

#Region "URL Tutorial sintáxis matemática"

    ''' <summary>
    ''' Reference pages for the complex-number syntax available in formulas, in Spanish and English.
    ''' </summary>
    Friend Const RefSintaxisES As String = "https://docs.microsoft.com/es-es/dotnet/api/system.numerics.complex?view=netframework-4.7.2"
    Friend Const RefSintaxisEN As String = "https://docs.microsoft.com/en-us/dotnet/api/system.numerics.complex?view=netframework-4.7.2"

#End Region

#Region "Compilador"

    Friend Shared Function DameCompilador() As CodeDomProvider
        ' Formulas are therefore compiled as Visual Basic source.
        Return New VBCodeProvider()
    End Function

    Friend Shared Function DameParametros() As CompilerParameters
        Dim parametros As New CompilerParameters()
        ' System.Numerics is referenced so that compiled formulas can use Complex.
        parametros.ReferencedAssemblies.Add("System.Numerics.dll")
        parametros.ReferencedAssemblies.Add("mscorlib.dll")
        ' The compiled Formulas.dll is loaded from its bytes: Mono's compiler otherwise loads it with
        ' LoadFrom, which maps the file that the next compile rewrites, and the process crashes.
        parametros.GenerateInMemory = True
        Return parametros
    End Function

#End Region

End Class
End Namespace
