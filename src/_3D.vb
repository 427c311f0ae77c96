''' <summary>
''' Rotates 3D points by three angles in degrees, one per axis, applying three single-axis rotations
''' one after another. The order is cyclic and starts at the axis named in Rotacion3D.Eje. Double3D
''' is a structure, so each step writes into a local value and the caller's point is left unchanged.
''' Rotacion3D carries the angles in a Double3D, whose X, Y and Z hold the angle for the axis of the
''' same name.
''' </summary>
Friend Module _3D

#Region "Rotaciones"

    ''' <summary>
    ''' ROTACION EN PUNTOS 3D
    ''' </summary>
    ''' <param name="Coordenadas">Punto a rotar</param>
    ''' <param name="Rotacion">Ángulos de rotación y eje por el que se empieza a rotar</param>
    ''' <returns>Punto rotado</returns>
    Friend Function RotaPunto3D(Coordenadas As Double3D, Rotacion As Rotacion3D) As Double3D

        ' Receives the rotated point. The starting axis sets the order of the three turns: X, Y,
        ' Z; or Y, Z, X; or Z, X, Y.
        Dim CoordReforzada As Double3D
        Dim aux1 As New Double3D(0.0, 0.0, 0.0)
        Dim aux2 As New Double3D(0.0, 0.0, 0.0)
        Dim aux3 As New Double3D(0.0, 0.0, 0.0)

        ' The order matters because rotations do not commute. With angles X=90 and Z=90, the point
        ' (1,0,0) ends near (0,1,0) when starting at Eje.X, because the X turn leaves it in place.
        ' Starting at Eje.Z it ends near (0,0,1), because Z first moves it to (0,1,0) and X then
        ' lifts it onto Z.
        Select Case Rotacion.Eje
            Case Eje.X

                ' Rotar EJE X * UVN: Equipo 5 Grupo 1
                'X=Xp
                'Y=Yp*cosd(k)-Zp*senod(k)
                'Z=Yp*senod(k)+Zp*cosd(k)

                aux1.X = Coordenadas.X
                ' Each angle is converted from degrees to radians by multiplying by PI/180. X is
                ' kept, and Y and Z turn in the YZ plane.
                aux1.Y = (Coordenadas.Y * Math.Cos(Rotacion.Angulos.X * (Math.PI / 180))) - (Coordenadas.Z * Math.Sin(Rotacion.Angulos.X * (Math.PI / 180)))
                aux1.Z = (Coordenadas.Y * Math.Sin(Rotacion.Angulos.X * (Math.PI / 180))) + (Coordenadas.Z * Math.Cos(Rotacion.Angulos.X * (Math.PI / 180)))

                ' Rotar EJE Y * UVN: Equipo 5 Grupo 1
                'X=Zp*senod(i)+Xp*cosd(i)
                'Y=Yp
                'Z=Zp*cosd(i)-Xp*senod(i)

                aux2.Y = aux1.Y
                ' Reads aux1, the point already turned about X, so the second turn builds on the
                ' first. Y is kept.
                aux2.Z = (aux1.Z * Math.Cos(Rotacion.Angulos.Y * (Math.PI / 180))) - (aux1.X * Math.Sin(Rotacion.Angulos.Y * (Math.PI / 180)))
                aux2.X = (aux1.Z * Math.Sin(Rotacion.Angulos.Y * (Math.PI / 180))) + (aux1.X * Math.Cos(Rotacion.Angulos.Y * (Math.PI / 180)))

                ' Rotar EJE Z * UVN: Equipo 5 Grupo 1 x,y,z
                'X=Xp*cosd(h)-Yp*senod(h)
                'Y=Xp*sind(h)+Yp*cosd(h)
                'Z=Zp

                aux3.Z = aux2.Z
                ' Turns the twice-rotated point in the XY plane. For example, (1,0,0) at 90
                ' degrees gives (cos 90, sin 90, 0), which is about (0,1,0) with a tiny rounding
                ' residue in X.
                aux3.X = (aux2.X * Math.Cos(Rotacion.Angulos.Z * (Math.PI / 180))) - (aux2.Y * Math.Sin(Rotacion.Angulos.Z * (Math.PI / 180)))
                aux3.Y = (aux2.X * Math.Sin(Rotacion.Angulos.Z * (Math.PI / 180))) + (aux2.Y * Math.Cos(Rotacion.Angulos.Z * (Math.PI / 180)))


                CoordReforzada = aux3

            Case Eje.Y

                ' Rotar EJE Y * UVN: Equipo 5 Grupo 1 Z,Y,X
                'X=Zp*senod(i)+Xp*cosd(i)
                'Y=Yp
                'Z=Zp*cosd(i)-Xp*senod(i)

                aux2.Y = Coordenadas.Y
                ' Starting at Y, the first turn reads the input point directly, and each later
                ' step reads the result of the step before.
                aux2.Z = (Coordenadas.Z * Math.Cos(Rotacion.Angulos.Y * (Math.PI / 180))) - (Coordenadas.X * Math.Sin(Rotacion.Angulos.Y * (Math.PI / 180)))
                aux2.X = (Coordenadas.Z * Math.Sin(Rotacion.Angulos.Y * (Math.PI / 180))) + (Coordenadas.X * Math.Cos(Rotacion.Angulos.Y * (Math.PI / 180)))

                ' Rotar EJE Z * UVN: Equipo 5 Grupo 1
                'X=Xp*cosd(h)-Yp*senod(h)
                'Y=Xp*sind(h)+Yp*cosd(h)
                'Z=Zp

                aux3.Z = aux2.Z
                aux3.X = (aux2.X * Math.Cos(Rotacion.Angulos.Z * (Math.PI / 180))) - (aux2.Y * Math.Sin(Rotacion.Angulos.Z * (Math.PI / 180)))
                aux3.Y = (aux2.X * Math.Sin(Rotacion.Angulos.Z * (Math.PI / 180))) + (aux2.Y * Math.Cos(Rotacion.Angulos.Z * (Math.PI / 180)))

                ' Rotar EJE X * UVN: Equipo 5 Grupo 1 z,y,x
                'X=Xp
                'Y=Yp*cosd(k)-Zp*senod(k)
                'Z=Yp*senod(k)+Zp*cosd(k)

                aux1.X = aux3.X
                aux1.Y = (aux3.Y * Math.Cos(Rotacion.Angulos.X * (Math.PI / 180))) - (aux3.Z * Math.Sin(Rotacion.Angulos.X * (Math.PI / 180)))
                aux1.Z = (aux3.Y * Math.Sin(Rotacion.Angulos.X * (Math.PI / 180))) + (aux3.Z * Math.Cos(Rotacion.Angulos.X * (Math.PI / 180)))

                ' After the Y, Z, X sequence the final value sits in aux1.
                CoordReforzada = aux1

            Case Eje.Z
                ' Rotar EJE Z * UVN: Equipo 5 Grupo 1
                'X=Xp*cosd(h)-Yp*senod(h)
                'Y=Xp*sind(h)+Yp*cosd(h)
                'Z=Zp

                aux3.Z = Coordenadas.Z
                aux3.X = (Coordenadas.X * Math.Cos(Rotacion.Angulos.Z * (Math.PI / 180))) - (Coordenadas.Y * Math.Sin(Rotacion.Angulos.Z * (Math.PI / 180)))
                aux3.Y = (Coordenadas.X * Math.Sin(Rotacion.Angulos.Z * (Math.PI / 180))) + (Coordenadas.Y * Math.Cos(Rotacion.Angulos.Z * (Math.PI / 180)))

                ' Rotar EJE X * UVN: Equipo 5 Grupo 1 z,y,x
                'X=Xp
                'Y=Yp*cosd(k)-Zp*senod(k)
                'Z=Yp*senod(k)+Zp*cosd(k)

                aux1.X = aux3.X
                aux1.Y = (aux3.Y * Math.Cos(Rotacion.Angulos.X * (Math.PI / 180))) - (aux3.Z * Math.Sin(Rotacion.Angulos.X * (Math.PI / 180)))
                aux1.Z = (aux3.Y * Math.Sin(Rotacion.Angulos.X * (Math.PI / 180))) + (aux3.Z * Math.Cos(Rotacion.Angulos.X * (Math.PI / 180)))

                ' Rotar EJE Y * UVN: Equipo 5 Grupo 1 z,y,x
                'X=Zp*senod(i)+Xp*cosd(i)
                'Y=Yp
                'Z=Zp*cosd(i)-Xp*senod(i)

                aux2.Y = aux1.Y
                aux2.Z = (aux1.Z * Math.Cos(Rotacion.Angulos.Y * (Math.PI / 180))) - (aux1.X * Math.Sin(Rotacion.Angulos.Y * (Math.PI / 180)))
                aux2.X = (aux1.Z * Math.Sin(Rotacion.Angulos.Y * (Math.PI / 180))) + (aux1.X * Math.Cos(Rotacion.Angulos.Y * (Math.PI / 180)))

                ' Starting at Z, the point passes through aux3 and then aux1, so aux2 holds the
                ' final result.
                CoordReforzada = aux2

            Case Else
                ' Any Eje value other than X, Y or Z returns the point without rotation.
                CoordReforzada = Coordenadas
        End Select

        Return CoordReforzada
    End Function

#End Region

#Region "Estructuras"

    Friend Structure Rotacion3D

        Friend Angulos As Double3D
        Friend Eje As Eje

        ''' <summary>
        ''' Angles are given in degrees, because RotaPunto3D converts them to radians itself.
        ''' </summary>
        Friend Sub New(AnguloX As Double, AnguloY As Double, AnguloZ As Double, EjeMaestro As Eje)
            Angulos = New Double3D(AnguloX, AnguloY, AnguloZ)
            Eje = EjeMaestro
        End Sub

    End Structure

    Friend Structure Double3D

        Public X, Y, Z As Double

        Friend Sub New(CoordenadaX As Double, CoordenadaY As Double, CoordenadaZ As Double)
            Me.X = CoordenadaX
            Me.Y = CoordenadaY
            Me.Z = CoordenadaZ
        End Sub

        ''' <summary>
        ''' Adds component by component and returns a new value; Me is not modified.
        ''' </summary>
        Friend Function Sumar(Coordenadas As Double3D) As Double3D
            Return New Double3D(Me.X + Coordenadas.X, Me.Y + Coordenadas.Y, Me.Z + Coordenadas.Z)
        End Function

    End Structure

#End Region
End Module
