''' <summary>
''' Estado compartido y utilidades comunes de toda la aplicación.
''' </summary>
Friend Module Comun

    ''' <summary>
    ''' Datos de un algoritmo: clave, tiempo de carga, descripción, icono y eficiencia.
    ''' </summary>
    Friend Class InfoAlgoritmo
        Friend ClaveAlgoritmo As String
        Friend TiempoCarga As Double
        Friend DescripcionAlgoritmo As String
        Friend NumeroAlgoritmoFractal As Enumeraciones.AlgoritmoFractal
        Friend IconoAlgoritmo As Image
        Friend TextoEficiencia As String
        Friend ImagenEficiencia As Bitmap
        Friend IconoEficiencia As Bitmap
        Friend FormulaJSON As String

        Friend Sub New()
        End Sub

        Friend Sub New(Clave As String, TiempoCarga As Double, Descripcion As String, Numero As Enumeraciones.AlgoritmoFractal, Icono As Image,
                       TextoEficiencia As String, ImagenEficiencia As Bitmap, IconoEficiencia As Bitmap, FormulaJSON As String)
            ClaveAlgoritmo = Clave
            Me.TiempoCarga = TiempoCarga
            DescripcionAlgoritmo = Descripcion
            NumeroAlgoritmoFractal = Numero
            IconoAlgoritmo = Icono
            Me.TextoEficiencia = TextoEficiencia
            Me.ImagenEficiencia = ImagenEficiencia
            Me.IconoEficiencia = IconoEficiencia
            Me.FormulaJSON = FormulaJSON
        End Sub

        ''' <summary>
        ''' Texto con el que el algoritmo aparece en las listas (su descripción).
        ''' </summary>
        Friend ReadOnly Property ELC As String
            Get
                Return DescripcionAlgoritmo
            End Get
        End Property
    End Class

End Module
