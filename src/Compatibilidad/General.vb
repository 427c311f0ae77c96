' Provides RegistrarEncodingProvider, whose empty body makes any call do nothing.
Namespace Compatibilidad
Module General


#Region "Rutinas auxiliares"

    Friend Sub RegistrarEncodingProvider()
    End Sub

#End Region

End Module
End Namespace
