Public Class Boid
#Region "Atributos"

    Public Property Depredador As Boolean
    Public Property X As Single      'Posición x
    Public Property Y As Single      'Posición y    
    Public Property Vx As Single         'Velocidad en el eje x
    Public Property Vy As Single         'Velocidad en el eje y
    Public Property TrayectoriaOriginalX As Single
    Public Property TrayectoriaOriginalY As Single
    Public Property ObservandoObstaculo As Boolean = False
    Public Property Activo As Boolean
    Public Property Eliminado As Boolean
    Public Property CuentaAtrasPausa As Integer
    Public Property Anclaje As Integer
    Public Property LiderId As Integer
    Public Property Id As Integer
    Private Const TiempoFrenado As Integer = 40

#End Region

#Region "Constructor"

    Public Sub New(X As Single, Y As Single, Depredador As Boolean, Id As Integer)
        Me.Id = Id
        Me.X = X
        Me.Y = Y
        Me.Depredador = Depredador
        Me.Vx = Rnd() * 2 - 1
        Me.Vy = Rnd() * 2 - 1
        Me.TrayectoriaOriginalX = X
        Me.TrayectoriaOriginalY = Y
        Me.Activo = True
        Me.Eliminado = False
        ' Rnd() lies in [0, 1), so the countdown starts between 40 and 640. For example, Rnd() =
        ' 0.5 gives 40 + 300 = 340.
        Me.CuentaAtrasPausa = TiempoFrenado + Rnd() * 600
        Me.Anclaje = 0
        ' -1 is the value before any leader is assigned.
        Me.LiderId = -1
    End Sub

#End Region

#Region "Funciones"

    Public Function OtroALaVista(OtroPosicionX As Single, OtroPosicionY As Single, OtroRadio As Single, AnguloVision As Single, AlcanceVista As Single) As Boolean
        'Tenemos un alcance visual limitado y un ángulo de visión acotado. 
        'Significa que ante nosotros "vemos al otro" sólo en caso de que pueda ser visto.
        Dim totalX As Single = OtroPosicionX - Me.X, totalY As Single = OtroPosicionY - Me.Y
        Dim distanciaAlOtro As Single = Math.Sqrt(Math.Pow(totalX, 2) + Math.Pow(totalY, 2))
        ' Subtracting the radius means the other's edge, not its centre, has to be within range.
        If distanciaAlOtro - OtroRadio > AlcanceVista Then Return False 'Estamos muy lejos
        Dim vMag As Single = Math.Sqrt(Me.Vx * Me.Vx + Me.Vy * Me.Vy)
        ' A zero velocity, or the other at exactly our position, turns these divisions into NaN.
        ' The angle test then fails, so nothing is seen.
        Dim vx1 As Single = Me.Vx / vMag, vy1 As Single = Me.Vy / vMag
        Dim totalX2 As Single = totalX / distanciaAlOtro, totalY2 As Single = totalY / distanciaAlOtro
        Dim anguloEntre As Single = Math.Acos(vx1 * totalX2 + vy1 * totalY2)
        ' Acos returns radians in [0, π], so AnguloVision is the full cone width. For example, π
        ' allows 90° to either side of the heading.
        Return anguloEntre <= AnguloVision / 2 'Sólo si está dentro del cono de visión
    End Function

    Public Function ObjetoDivisado(ObstaculoPosicionX As Single, ObstaculoPosicionY As Single, ObstaculoRadio As Single, AnguloVision As Single, AlcanceVista As Single) As Integer
        'Calculamos un vector donde una composición nos llevaría al obstáculo
        'Primero su posición relativa respecto a la suya
        Dim totalX As Single = ObstaculoPosicionX - Me.X, totalY As Single = ObstaculoPosicionY - Me.Y
        'Tenemos un alcance visual limitado y un ángulo de visión acotado. 
        'Significa que ante nosotros "vemos al obstáculo" sólo en caso de que pueda ser visto.
        Dim distanciaAlObstaculo As Single = Math.Sqrt(Math.Pow(totalX, 2) + Math.Pow(totalY, 2))
        If distanciaAlObstaculo - ObstaculoRadio > AlcanceVista Then Return 0 'Estamos muy lejos
        'Producto escalar para ver los ángulos
        Dim vMag As Single = Math.Sqrt(Me.Vx * Me.Vx + Me.Vy * Me.Vy)
        Dim vx1 As Single = Me.Vx / vMag, vy1 As Single = Me.Vy / vMag
        Dim totalX2 As Single = totalX / distanciaAlObstaculo, totalY2 As Single = totalY / distanciaAlObstaculo
        'El ángulo entre los vectores
        Dim anguloEntre As Single = Math.Acos(vx1 * totalX2 + vy1 * totalY2)
        If anguloEntre <= AnguloVision / 2 Then 'Sólo si está dentro del cono de visión
            ' This is the sign of the 2D cross product of heading and direction to the obstacle.
            ' It is positive when the obstacle lies counterclockwise of the heading.
            Dim det = vx1 * totalY2 - vy1 * totalX2
            If det > 0 Then Return 1 'Si es positivo el giro es en sentido antihorario
            Return -1 'En caso contrario, en sentido horario
        End If
        Return 0 'Está fuera de nuestra vista
    End Function

    Public Function DireccionRelativa(OtroPosicionX As Single, OtroPosicionY As Single, OtroVelocidadX As Single, OtroVelocidadY As Single) As Integer
        Dim totalX = OtroPosicionX - Me.X, totalY = OtroPosicionY - Me.Y
        Dim totalVx = OtroVelocidadX - Me.Vx, totalVy = OtroVelocidadY - Me.Vy
        ' This is the dot product of relative velocity and relative position. It is positive when
        ' the distance between the two is growing. Zero falls through to 1.
        Dim determinante = totalVx * totalX + totalVy * totalY
        If determinante > 0 Then Return -1 'Te estoy persiguiendo
        Return 1 'Te estoy huyendo
    End Function

#End Region

#Region "Interface"

    Public Enum TipoBoid
        NONE
        AVE
        PEZ
        HORMIGA
    End Enum

#End Region
End Class
