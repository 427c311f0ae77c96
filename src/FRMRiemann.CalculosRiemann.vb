Partial Friend Class FRMRiemann
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Un hilo de la esfera: calcula las columnas Hilo, Hilo + NumeroHilos, etc. del formulario
    ''' que lo crea, con las filas en paralelo si está activado y el algoritmo lo admite. Un hilo que
    ''' empieza después de cancelar no calcula nada.
    ''' </summary>
    Private Class CalculosRiemann
        Private Riemann As FRMRiemann
        Private Opciones As ParallelOptions
        Private Imagen As FastImage
        Private Hilo As Integer
        Private Parametros As ParametrosAlgoritmo

        Friend Sub New(Riemann As FRMRiemann, Opciones As ParallelOptions, Imagen As FastImage, Hilo As Integer, Parametros As ParametrosAlgoritmo)
            Me.Riemann = Riemann
            Me.Opciones = Opciones
            Me.Imagen = Imagen
            Me.Hilo = Hilo
            Me.Parametros = Parametros
        End Sub

        Friend Sub Ejecuta()
            If Opciones.CancellationToken.IsCancellationRequested Then Exit Sub
            If Riemann.Paralelo AndAlso Consultas.EsAlgoritmoConCalculoParaleloOpcional(Parametros.Algoritmo) Then
                Riemann.CalcularImagenRapida_parallel(Imagen, Hilo, NumeroHilos)
            Else
                Riemann.CalcularImagenRapida(Imagen, Hilo, NumeroHilos)
            End If
        End Sub
    End Class

End Class
