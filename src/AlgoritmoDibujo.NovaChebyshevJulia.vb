' Computes the colour of one pixel of a Nova-style fractal built on f(z) = z^n − 1. Each point is
' rotated and optionally moved to the inverse or mirror plane. It is then reduced again and again
' by a step made of f/f′, a second-derivative term scaled by ConstanteR, and ConstanteC. Iteration
' stops when the step is smaller than the tolerance (unless phase-portrait colouring is on), when
' the iteration limit is reached, or when a step is not a valid number. Trap, distance and
' lighting results then go to the class's palette, trap and lighting helpers, which pick the
' colour.
Option Strict On

Imports System.Drawing.Drawing2D
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports System.Numerics

Partial Friend Class AlgoritmoDibujo
    Implements IDisposable

#Region "Algoritmos Newton"

    ''' <summary>
    ''' Punto is the pixel's plane coordinate; SaltoX and SaltoY are the offsets to the neighbouring
    ''' pixels and are used only for differentiation lighting. The code branches on lighting mode
    ''' and then on trap type, and each of the six branches repeats the same iteration, so a change
    ''' to the formula must be copied into all of them.
    ''' </summary>
    Friend Function NOVAJC(Punto As Complex, SaltoX As Double, SaltoY As Double) As Color
        ' Every setting is read into a local once, before any loop runs; the loops below use only
        ' these locals and the class's aux fields.
        With Me.Parametros
            Dim TipoPlano As Enumeraciones.TipoPlano = .Plano
            Dim ColorTrampaMonocapa As Color = .ColorUltimaIteracion
            Dim TieneTransparencia As Boolean = .TrampaOrbital.TieneTransparencia
            Dim UsarDistancia As Boolean = .auxUsarFormaDistancia
            Dim ExponenteZ As Double = .ExponenteDeZ
            Dim Coloracion As Enumeraciones.AlgoritmoColoracion = .Coloracion
            ' With phase-portrait colouring the tolerance test is ignored, so only IterMax or an
            ' invalid step ends the loop.
            Dim RetratoFase As Boolean = Coloracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE
            Dim IterMax As Integer = .Iteraciones
            Dim PaletaPrincipal As PaletaColor.Paleta = .PaletaPrincipal
            Dim Rotacion As Double = .Rotacion
            Dim ModoIluminacion As Enumeraciones.TipoIluminacionBase = .ModoIluminacion
            Dim Tol As Double = .Tolerancia
            Dim TipoTrampa As Enumeraciones.TipoTrampa = .TrampaOrbital.TipoDeTrampa
            Dim ContC As Complex = .ConstanteC
            Dim ContR As Complex = .ConstanteR

            Dim z As Complex
            Dim Znext As Complex
            Dim Iter As Integer = 0
            ' Long starts at palette length minus one and can only go down through Math.Min; with
            ' a 256-colour palette it starts at 255, and if UsarDistancia is off it reaches the
            ' colour helpers unchanged.
            Dim [Long] As Double = PaletaPrincipal.Longitud - 1
            ' Rotation is applied before the plane change, and the neighbour points below follow
            ' the same order.
            z = ComplexPlugin.Rotar(Punto, Rotacion)

            'ZNext es el valor de Z en la iteración. Se inicializa a uno para que entre en el bucle.
            Znext = New Complex(1, 0)

            Dim ZAux1 As Complex
            Dim ZAux2 As Complex
            Dim ZAux3 As Complex
            ' Zant keeps the step from the previous iteration; because both start at 1, a loop
            ' that never runs (IterMax = 0) hands Zant = Znext = 1 to the colouring.
            Dim Zant As Complex = New Complex(1, 0)

            'Cambio de Plano.
            If TipoPlano = Enumeraciones.TipoPlano.INVERSO Then
                z = Complex.Reciprocal(z)
            ElseIf TipoPlano = Enumeraciones.TipoPlano.MIRROR Then
                ' The mirror plane adds the reciprocal to the point, so z = 2 becomes 2.5.
                z = Complex.Reciprocal(z) + z
            End If

            'Se necesita para la iluminación por diferenciación.
            If ModoIluminacion = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then
                ' The offsets are added to Punto before rotation and plane change, so the three
                ' orbits differ only by the pixel spacing.
                Dim Xpunto As Complex = ComplexPlugin.Rotar(Punto + CType(SaltoX, Complex), Rotacion)
                Dim Ypunto As Complex = ComplexPlugin.Rotar(Punto + New Complex(0, SaltoY), Rotacion)
                'Cambio de Plano.
                If TipoPlano = Enumeraciones.TipoPlano.INVERSO Then
                    Xpunto = Complex.Reciprocal(Xpunto)
                    Ypunto = Complex.Reciprocal(Ypunto)
                ElseIf TipoPlano = Enumeraciones.TipoPlano.MIRROR Then
                    Xpunto = Complex.Reciprocal(Xpunto) + Xpunto
                    Ypunto = Complex.Reciprocal(Ypunto) + Ypunto
                End If

                ' Only z's step drives the loop condition; the neighbour steps start at 1 just so
                ' ZxAnt and ZyAnt have a value.
                Dim ZxNext As Complex = New Complex(1, 0)
                Dim ZyNext As Complex = New Complex(1, 0)

                Dim ZAux1x As Complex
                Dim ZAux1y As Complex
                Dim ZAux2x As Complex
                Dim ZAux2y As Complex
                Dim ZAux3x As Complex
                Dim ZAux3y As Complex

                Dim ZxAnt As Complex = New Complex(1, 0)
                Dim ZyAnt As Complex = New Complex(1, 0)

                ' RoX and RoY hold the minimum trap distances of the neighbour orbits and start at
                ' the same bound as Long.
                Dim RoX As Double = [Long]
                Dim RoY As Double = [Long]

                If TipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then
                    ' Capturas gathers every trap hit over the whole orbit; NumeroCapturas = 0
                    ' after the loop means nothing was caught.
                    Dim Capturas As New TrampaOrbital.Capturas(-1)
                    Do While Iter < IterMax AndAlso (ComplexPlugin.Norma(Znext) >= Tol OrElse RetratoFase)
                        'Utilización de Distancia.
                        If UsarDistancia Then
                            ' Distances are measured on the value before this iteration's step, so
                            ' the starting point itself counts toward the minimum.
                            [Long] = Math.Min([Long], CompruebaTrampaMonocapa(z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                            RoX = Math.Min(RoX, CompruebaTrampaMonocapa(Xpunto, Enumeraciones.UsoTrampa.DISTANCIA).X)
                            RoY = Math.Min(RoY, CompruebaTrampaMonocapa(Ypunto, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        End If

                        ' The previous steps are saved before they are overwritten, and later go
                        ' to colouring and lighting as Zant, ZxAnt and ZyAnt.
                        Zant = Znext
                        ZxAnt = ZxNext
                        ZyAnt = ZyNext

                        'Calculamos el resultado de la iteración N-ésima.
                        ZAux1 = Complex.Pow(z, ExponenteZ) - Complex.One
                        ZAux2 = Complex.Pow(z, ExponenteZ - 1) * ExponenteZ
                        ' ZAux3 uses the factor n*(n - 1). For n = 3 that gives ZAux2 = 3z^2 and
                        ' ZAux3 = 6z. A non-integer ExponenteZ makes Complex.Pow take the
                        ' principal branch.
                        ZAux3 = Complex.Pow(z, ExponenteZ - 2) * (ExponenteZ * (ExponenteZ - 1))

                        ' ZAux1, ZAux2 and ZAux3 are f, f′ and f″, so the step is f/f′ −
                        ' R·f²·f″/(2·f′³) + C. Worked example: with n = 3 and z = 1, f = 0, so the
                        ' step equals ContC, and with C = 0 the loop ends at the next tolerance
                        ' test.
                        Znext = (ZAux1 / ZAux2) - (Complex.Pow(ZAux1, 2) * ZAux3 / (2 * Complex.Pow(ZAux2, 3))) * ContR + ContC

                        ' An invalid step is replaced by zero and the loop exits before Iter is
                        ' increased, so Iter stays below IterMax and none of the last-iteration
                        ' colour rules apply.
                        If ComplexPlugin.IsNotValid(Znext) Then
                            Znext = Complex.Zero
                            Exit Do
                        End If

                        'Calculamos el resultado de la itración N+1.
                        z = z - Znext

                        'Xpunto
                        ZAux1x = Complex.Pow(Xpunto, ExponenteZ) - Complex.One
                        ' The neighbour orbits use the same formula but are not tested for invalid
                        ' values and do not stop the loop.
                        ZAux2x = Complex.Pow(Xpunto, ExponenteZ - 1) * ExponenteZ
                        ZAux3x = Complex.Pow(Xpunto, ExponenteZ - 2) * (ExponenteZ * (ExponenteZ - 1))

                        ZxNext = (ZAux1x / ZAux2x) - (Complex.Pow(ZAux1x, 2) * ZAux3x / (2 * Complex.Pow(ZAux2x, 3))) * ContR + ContC
                        Xpunto = Xpunto - ZxNext

                        'Ypunto
                        ZAux1y = Complex.Pow(Ypunto, ExponenteZ) - Complex.One
                        ZAux2y = Complex.Pow(Ypunto, ExponenteZ - 1) * ExponenteZ
                        ZAux3y = Complex.Pow(Ypunto, ExponenteZ - 2) * (ExponenteZ * (ExponenteZ - 1))

                        ZyNext = (ZAux1y / ZAux2y) - (Complex.Pow(ZAux1y, 2) * ZAux3y / (2 * Complex.Pow(ZAux2y, 3))) * ContR + ContC
                        Ypunto = Ypunto - ZyNext

                        ' The trap sees z after the step, together with the iteration index before
                        ' it is increased, so the first call gets index 0.
                        CompruebaTrampaMulticapa(z, Iter, Capturas)
                        Iter += 1
                    Loop

                    ' When the limit is reached and a last-iteration colour is set, the fixed
                    ' colour is used if nothing was captured, or if the last iteration is meant to
                    ' show over the trap.
                    If Iter = IterMax AndAlso auxOrigenColorUltimaIteracion > 0 Then
                        If Capturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then Return ColorTrampaMonocapa
                    End If
                    ' Only reached when the origin setting is not positive; then the palette is
                    ' indexed by Iter modulo its length, so IterMax = 100 with a 64-colour palette
                    ' gives index 36.
                    If Iter = IterMax AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        'La trampa está capturando pero la última iteración cae dentro de una trampa.
                        Return PaletaPrincipal.DameColor(Iter Mod PaletaPrincipal.Longitud)
                    End If
                    ' The lighting value is computed from the three final points, their previous
                    ' steps and their minimum distances, and is combined with the trap colour.
                    Return DameColorTrampaMulticapa(Capturas, Iter, [Long], Znext, Zant, DameLuzToleranciaDif(Iter, [Long], RoX, RoY, z, Xpunto, Ypunto, Zant, ZxAnt, ZyAnt, IterMax), IterMax, Coloracion, ColorTrampaMonocapa)
                ElseIf TipoTrampa = Enumeraciones.TipoTrampa.SIMPLE Then
                    ' X = −1 marks that nothing has been captured yet; the first real capture
                    ' replaces it.
                    Dim Captura As New PointF(-1, 0)
                    ' Z2 follows z until the first capture and then keeps the captured point. If
                    ' nothing is ever caught it holds the last z, and if the loop never runs it
                    ' stays zero.
                    Dim Z2 As Complex
                    Do While Iter < IterMax AndAlso (ComplexPlugin.Norma(Znext) >= Tol OrElse RetratoFase)
                        'Utilización de Distancia.
                        If UsarDistancia Then
                            [Long] = Math.Min([Long], CompruebaTrampaMonocapa(z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                            RoX = Math.Min(RoX, CompruebaTrampaMonocapa(Xpunto, Enumeraciones.UsoTrampa.DISTANCIA).X)
                            RoY = Math.Min(RoY, CompruebaTrampaMonocapa(Ypunto, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        End If

                        Zant = Znext
                        ZxAnt = ZxNext
                        ZyAnt = ZyNext

                        'Calculamos el resultado de la iteración N-ésima.
                        ZAux1 = Complex.Pow(z, ExponenteZ) - Complex.One
                        ZAux2 = Complex.Pow(z, ExponenteZ - 1) * ExponenteZ
                        ZAux3 = Complex.Pow(z, ExponenteZ - 2) * (ExponenteZ * (ExponenteZ - 1))

                        Znext = (ZAux1 / ZAux2) - (Complex.Pow(ZAux1, 2) * ZAux3 / (2 * Complex.Pow(ZAux2, 3))) * ContR + ContC

                        If ComplexPlugin.IsNotValid(Znext) Then
                            Znext = Complex.Zero
                            Exit Do
                        End If

                        'Calculamos el resultado de la itración N+1.
                        z = z - Znext

                        'Xpunto
                        ZAux1x = Complex.Pow(Xpunto, ExponenteZ) - Complex.One
                        ZAux2x = Complex.Pow(Xpunto, ExponenteZ - 1) * ExponenteZ
                        ZAux3x = Complex.Pow(Xpunto, ExponenteZ - 2) * (ExponenteZ * (ExponenteZ - 1))

                        ZxNext = (ZAux1x / ZAux2x) - (Complex.Pow(ZAux1x, 2) * ZAux3x / (2 * Complex.Pow(ZAux2x, 3))) * ContR + ContC
                        Xpunto = Xpunto - ZxNext

                        'Ypunto
                        ZAux1y = Complex.Pow(Ypunto, ExponenteZ) - Complex.One
                        ZAux2y = Complex.Pow(Ypunto, ExponenteZ - 1) * ExponenteZ
                        ZAux3y = Complex.Pow(Ypunto, ExponenteZ - 2) * (ExponenteZ * (ExponenteZ - 1))

                        ZyNext = (ZAux1y / ZAux2y) - (Complex.Pow(ZAux1y, 2) * ZAux3y / (2 * Complex.Pow(ZAux2y, 3))) * ContR + ContC
                        Ypunto = Ypunto - ZyNext

                        ' Only the first capture is kept; later trap checks are skipped, so this
                        ' branch costs less than the multiple trap.
                        If Captura.X = -1 Then
                            Captura = CompruebaTrampaMonocapa(z, Enumeraciones.UsoTrampa.NORMAL)
                            Z2 = z
                        End If

                        Iter += 1
                    Loop

                    ' This follows the same last-iteration rules as the multiple trap, with
                    ' Captura.X = −1 playing the role of zero captures.
                    If Iter = IterMax AndAlso auxOrigenColorUltimaIteracion > 0 Then
                        If Captura.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then Return ColorTrampaMonocapa
                    End If

                    If Iter = IterMax AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        'La trampa está capturando pero la última iteración cae dentro de una trampa.
                        Return PaletaPrincipal.DameColor(Iter Mod PaletaPrincipal.Longitud)
                    End If

                    ' Z2 is passed so the colouring can use the point where the orbit was caught,
                    ' not where it ended.
                    Return DameColorTrampaMonocapa(Captura, Iter, [Long], Znext, Zant, DameLuzToleranciaDif( _
                                                Iter, [Long], RoX, RoY, z, Xpunto, Ypunto, Zant, ZxAnt, ZyAnt, IterMax), Z2, IterMax, Coloracion, ColorTrampaMonocapa)
                Else
                    ' Without traps, only the distance minimum and the final steps affect the
                    ' colour.
                    Do While Iter < IterMax AndAlso (ComplexPlugin.Norma(Znext) >= Tol OrElse RetratoFase)
                        'Utilización de Distancia.
                        If UsarDistancia Then
                            [Long] = Math.Min([Long], CompruebaTrampaMonocapa(z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                            RoX = Math.Min(RoX, CompruebaTrampaMonocapa(Xpunto, Enumeraciones.UsoTrampa.DISTANCIA).X)
                            RoY = Math.Min(RoY, CompruebaTrampaMonocapa(Ypunto, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        End If

                        Zant = Znext
                        ZxAnt = ZxNext
                        ZyAnt = ZyNext

                        'Calculamos el resultado de la iteración N-ésima.
                        ZAux1 = Complex.Pow(z, ExponenteZ) - Complex.One
                        ZAux2 = Complex.Pow(z, ExponenteZ - 1) * ExponenteZ
                        ZAux3 = Complex.Pow(z, ExponenteZ - 2) * (ExponenteZ * (ExponenteZ - 1))

                        Znext = (ZAux1 / ZAux2) - (Complex.Pow(ZAux1, 2) * ZAux3 / (2 * Complex.Pow(ZAux2, 3))) * ContR + ContC

                        If ComplexPlugin.IsNotValid(Znext) Then
                            Znext = Complex.Zero
                            Exit Do
                        End If

                        'Calculamos el resultado de la itración N+1.
                        z = z - Znext

                        'Xpunto
                        ZAux1x = Complex.Pow(Xpunto, ExponenteZ) - Complex.One
                        ZAux2x = Complex.Pow(Xpunto, ExponenteZ - 1) * ExponenteZ
                        ZAux3x = Complex.Pow(Xpunto, ExponenteZ - 2) * (ExponenteZ * (ExponenteZ - 1))

                        ZxNext = (ZAux1x / ZAux2x) - (Complex.Pow(ZAux1x, 2) * ZAux3x / (2 * Complex.Pow(ZAux2x, 3))) * ContR + ContC
                        Xpunto = Xpunto - ZxNext

                        'Ypunto
                        ZAux1y = Complex.Pow(Ypunto, ExponenteZ) - Complex.One
                        ZAux2y = Complex.Pow(Ypunto, ExponenteZ - 1) * ExponenteZ
                        ZAux3y = Complex.Pow(Ypunto, ExponenteZ - 2) * (ExponenteZ * (ExponenteZ - 1))

                        ZyNext = (ZAux1y / ZAux2y) - (Complex.Pow(ZAux1y, 2) * ZAux3y / (2 * Complex.Pow(ZAux2y, 3))) * ContR + ContC
                        Ypunto = Ypunto - ZyNext

                        Iter += 1
                    Loop

                    ' A point that uses every iteration takes the fixed colour when one is
                    ' configured; every other point is lit through the base colour.
                    If Iter = IterMax AndAlso auxOrigenColorUltimaIteracion > 0 Then
                        Return ColorTrampaMonocapa
                    Else
                        Return IluminaColor(DameColorBase(Iter, IterMax, Coloracion, [Long], Znext, Zant), DameLuzToleranciaDif(Iter, [Long], RoX, RoY, z, Xpunto, Ypunto, Zant, ZxAnt, ZyAnt, IterMax))
                    End If
                End If
            Else 'No hay iluminación, no necesito las otras dos derivadas.
                ' Without differentiation lighting the neighbour orbits are never iterated, and a
                ' lighting value of 0 is passed on.
                If TipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then
                    'La trampa múltiple es bastante cara en tiempo de cómputo, pero sólo calcula lo imprescindible.

                    Dim Capturas As New TrampaOrbital.Capturas(-1)
                    Do While Iter < IterMax AndAlso (ComplexPlugin.Norma(Znext) >= Tol OrElse RetratoFase)
                        'Utilización de Distancia.
                        If UsarDistancia Then
                            [Long] = Math.Min([Long], CompruebaTrampaMonocapa(z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        End If

                        Zant = Znext

                        'Calculamos el resultado de la iteración N-ésima.
                        ZAux1 = Complex.Pow(z, ExponenteZ) - Complex.One
                        ZAux2 = Complex.Pow(z, ExponenteZ - 1) * ExponenteZ
                        ZAux3 = Complex.Pow(z, ExponenteZ - 2) * (ExponenteZ * (ExponenteZ - 1))

                        Znext = (ZAux1 / ZAux2) - (Complex.Pow(ZAux1, 2) * ZAux3 / (2 * Complex.Pow(ZAux2, 3))) * ContR + ContC

                        If ComplexPlugin.IsNotValid(Znext) Then
                            Znext = Complex.Zero
                            Exit Do
                        End If

                        'Calculamos el resultado de la itración N+1.
                        z = z - Znext

                        ' Same trap update as in the lit branch, but only z is tracked.
                        CompruebaTrampaMulticapa(z, Iter, Capturas)
                        Iter += 1
                    Loop

                    If Iter = IterMax AndAlso auxOrigenColorUltimaIteracion > 0 Then
                        If Capturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then Return ColorTrampaMonocapa
                    End If

                    If Iter = IterMax AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        'La trampa está capturando pero la última iteración cae dentro de una trampa.
                        Return PaletaPrincipal.DameColor(Iter Mod PaletaPrincipal.Longitud)
                    End If

                    ' The 0 stands in the lighting argument's place, so the trap colour is used
                    ' without shading.
                    Return DameColorTrampaMulticapa(Capturas, Iter, [Long], Znext, Zant, 0, IterMax, Coloracion, ColorTrampaMonocapa)
                ElseIf TipoTrampa = Enumeraciones.TipoTrampa.SIMPLE Then
                    'La trampa simple es la más rápida, por eso la dejo fuera del bucle general.

                    Dim Captura As New PointF(-1, 0)
                    Dim Z2 As Complex
                    Do While Iter < IterMax AndAlso (ComplexPlugin.Norma(Znext) >= Tol OrElse RetratoFase)
                        'Utilización de Distancia.
                        If UsarDistancia Then
                            [Long] = Math.Min([Long], CompruebaTrampaMonocapa(z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        End If

                        Zant = Znext

                        'Calculamos el resultado de la iteración N-ésima.
                        ZAux1 = Complex.Pow(z, ExponenteZ) - Complex.One
                        ZAux2 = Complex.Pow(z, ExponenteZ - 1) * ExponenteZ
                        ZAux3 = Complex.Pow(z, ExponenteZ - 2) * (ExponenteZ * (ExponenteZ - 1))

                        Znext = (ZAux1 / ZAux2) - (Complex.Pow(ZAux1, 2) * ZAux3 / (2 * Complex.Pow(ZAux2, 3))) * ContR + ContC

                        If ComplexPlugin.IsNotValid(Znext) Then
                            Znext = Complex.Zero
                            Exit Do
                        End If

                        'Calculamos el resultado de la itración N+1.
                        z = z - Znext

                        ' Only the first capture is recorded, and Z2 is frozen at that point, just
                        ' as in the lit branch.
                        If Captura.X = -1 Then
                            Captura = CompruebaTrampaMonocapa(z, Enumeraciones.UsoTrampa.NORMAL)
                            Z2 = z
                        End If

                        Iter += 1
                    Loop

                    If Iter = IterMax AndAlso auxOrigenColorUltimaIteracion > 0 Then
                        If Captura.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then Return ColorTrampaMonocapa
                    End If

                    If Iter = IterMax AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        'La trampa está capturando pero la última iteración cae dentro de una trampa.
                        Return PaletaPrincipal.DameColor(Iter Mod PaletaPrincipal.Longitud)
                    End If

                    ' Like the lit simple-trap call, with 0 in place of the lighting value.
                    Return DameColorTrampaMonocapa(Captura, Iter, [Long], Znext, Zant, 0, Z2, IterMax, Coloracion, ColorTrampaMonocapa)
                Else
                    ' This loop keeps the same condition as the Do While loops; its invalid-step
                    ' exit uses Exit While.
                    While Iter < IterMax AndAlso (ComplexPlugin.Norma(Znext) >= Tol OrElse RetratoFase)
                        'Utilización de Distancia.
                        If UsarDistancia Then
                            [Long] = Math.Min([Long], CompruebaTrampaMonocapa(z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        End If

                        Zant = Znext

                        'Calculamos el resultado de la iteración N-ésima.
                        ZAux1 = Complex.Pow(z, ExponenteZ) - Complex.One
                        ZAux2 = Complex.Pow(z, ExponenteZ - 1) * ExponenteZ
                        ZAux3 = Complex.Pow(z, ExponenteZ - 2) * (ExponenteZ * (ExponenteZ - 1))

                        Znext = (ZAux1 / ZAux2) - (Complex.Pow(ZAux1, 2) * ZAux3 / (2 * Complex.Pow(ZAux2, 3))) * ContR + ContC

                        If ComplexPlugin.IsNotValid(Znext) Then
                            Znext = Complex.Zero
                            Exit While
                        End If

                        'Calculamos el resultado de la itración N+1.
                        z = z - Znext

                        Iter += 1
                    End While

                    If Iter = IterMax AndAlso auxOrigenColorUltimaIteracion > 0 Then
                        Return ColorTrampaMonocapa
                    Else
                        ' The base colour comes only from the iteration count, the distance
                        ' minimum and the last two steps; no lighting is applied.
                        Return DameColorBase(Iter, IterMax, Coloracion, [Long], Znext, Zant)
                    End If
                End If
            End If
        End With
    End Function

#End Region

End Class
