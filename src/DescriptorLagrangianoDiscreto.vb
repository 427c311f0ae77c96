' Builds a grayscale edge image from a per-pixel orbit measure. For each pixel it averages several
' sub-pixel orbits, and for each orbit it sums ppnorm distances between consecutive points after
' projecting them onto the unit sphere. The constructor copies the view, orbit and mode settings
' into fields. CalculaDLD or CalculaDLD_parallel then runs once per worker thread, with every
' worker sharing one Barrier and the same campoDLD, magnitudMax and byteImagen arrays. Each worker
' fills its interleaved columns of campoDLD, then runs a Sobel filter, shares its column maximum
' through magnitudMax, and writes gamma-scaled bytes; barrier waits separate the stages.
Imports System.Numerics
Friend Class DescriptorLagrangianoDiscreto

    ''' <summary>
    ''' Passed to every DameLagrangiano call, which may write IteracionJ on it; the formula branch
    ''' also calls DameDatosAlgoritmo through this field.
    ''' </summary>
    Private _parametros As ParametrosAlgoritmo

    ''' <summary>
    ''' The grid step divides by width - 1 and height - 1, so a size of 1 gives an infinite or NaN
    ''' step instead of an exception.
    ''' </summary>
    Private width As Integer
    Private height As Integer
    ''' <summary>
    ''' View rectangle in the complex plane; column 0 maps to ZXmin and row 0 maps to ZYmax, so the
    ''' image's vertical axis points up.
    ''' </summary>
    Private ZXmin As Double
    Private ZXmax As Double
    Private ZYmin As Double
    Private ZYmax As Double
    ''' <summary>
    ''' Angle given to Rotar for every sub-pixel sample, before the inverse or mirror transform is
    ''' applied.
    ''' </summary>
    Private rotacion As Double
    ''' <summary>
    ''' Orbit start used for every sample in Mandelbrot-style modes, where the sample itself becomes
    ''' the constant.
    ''' </summary>
    Private zInicial As Complex
    ''' <summary>
    ''' Constant used for every sample in Julia-style modes; DameLagrangiano's parameter of the same
    ''' name hides this field inside that method.
    ''' </summary>
    Private c As Complex
    Private N As Integer
    ''' <summary>
    ''' Field default only; the constructor always replaces it with the norma argument.
    ''' </summary>
    Private pnorma As Double = 0.25
    ''' <summary>
    ''' Field default only; the constructor replaces it with the escape argument, which
    ''' DameLagrangiano compares against z.Magnitude.
    ''' </summary>
    Private magnitudEscape As Double = Integer.MaxValue
    ''' <summary>
    ''' Computed once in the constructor so that the per-sample loop only tests Booleans.
    ''' </summary>
    Private modoMandelbrot As Boolean
    Private modoInverso As Boolean
    Private modoMirror As Boolean

    ''' <summary>
    ''' Copies all view and orbit settings at construction time, so later changes to parametros do
    ''' not move the grid. The algorithm object itself stays referenced and is read again per orbit.
    ''' </summary>
    Public Sub New(ancho As Integer, alto As Integer, parametros As ParametrosAlgoritmo, escape As Double, norma As Double)
        _parametros = parametros

        width = ancho
        height = alto
        N = parametros.Iteraciones
        ZXmin = parametros.FXmin
        ZXmax = parametros.FXmax
        ZYmin = parametros.FYmin
        ZYmax = parametros.FYmax
        zInicial = parametros.ZInicial
        c = parametros.ConstanteC
        rotacion = parametros.Rotacion
        ' Mandelbox 2D algorithms take the Mandelbrot path: each sample becomes the constant C2,
        ' and the orbit starts at zInicial.
        modoMandelbrot = Consultas.EsModoMandelbrot(parametros.Algoritmo) OrElse Consultas.EsFamiliaMandelbox2D(parametros.Algoritmo)
        ' Formula algorithms never set modoInverso or modoMirror. Their branch in DameLagrangiano
        ' applies the INVERSO or MIRROR plane transform to the pixel variable itself, using
        ' parametros.Plano.
        modoInverso = Not Consultas.EsFamiliaFormula(parametros.Algoritmo) AndAlso Consultas.EsModoInverso(parametros.Algoritmo)
        modoMirror = Not Consultas.EsFamiliaFormula(parametros.Algoritmo) AndAlso Consultas.EsModoMirror(parametros.Algoritmo)
        magnitudEscape = escape
        pnorma = norma
    End Sub

    ''' <summary>
    ''' Distance term between two consecutive orbit points. Both points are mapped onto the unit
    ''' sphere, and the method returns the sum over the three coordinates of |difference|^p, with no
    ''' 1/p root taken. Because the sphere is bounded, each coordinate difference is at most 2, so
    ''' one step adds at most 3·2^p. Example: z = 0 and zn = 1 map to (0,0,-1) and (1,0,0), so with
    ''' p = 0.25 the result is 1 + 0 + 1 = 2.
    ''' </summary>
    Friend Shared Function ppnorm(z As Complex, zn As Complex, p As Double) As Double
        Dim xz(1, 2) As Double, d As Double

        ' Esferización de z y zn
        Dim x = z.Real, y = z.Imaginary, p2 = x * x + y * y + 1.0
        xz(0, 0) = 2.0 * x / p2
        xz(0, 1) = 2.0 * y / p2
        xz(0, 2) = (p2 - 2.0) / p2

        ' The same projection for the next point, written into row 1 so that the loop can pair
        ' coordinates by index.
        x = zn.Real : y = zn.Imaginary : p2 = x * x + y * y + 1.0
        xz(1, 0) = 2.0 * x / p2
        xz(1, 1) = 2.0 * y / p2
        xz(1, 2) = (p2 - 2.0) / p2

        ' Norma p {p > 0}
        d = 0.0
        ' Math.Pow receives a non-negative base, so a positive p gives a finite term whenever both
        ' coordinates are finite.
        For i = 0 To 2
            d += Math.Pow(Math.Abs(xz(1, i) - xz(0, i)), p)
        Next
        ' Evitar NaN
        If Double.IsNaN(d) Then d = 0.0

        Return d

    End Function

    ''' <summary>
    ''' Runs one orbit from z0 with constant c for up to N steps and returns the mean ppnorm step
    ''' length. With usarMagnitudEscape, exceeding magnitudEscape returns FO/(i+1) at once.
    ''' Otherwise a family-specific escape or convergence test only leaves the loop, and the sum
    ''' falls through to FO / N. Example: N = 100 with FO = 5 when the test fires at i = 9 gives 0.5
    ''' in the first case and 0.05 in the second. The parameters c and N hide the fields of the same
    ''' name, so reassigning c changes only this call's copy.
    ''' </summary>
    Private Function DameLagrangiano(parametros As ParametrosAlgoritmo, z0 As Complex, c As Complex, N As Integer, p As Double, usarMagnitudEscape As Boolean) As Double
        Dim z As Complex = z0

        ' Running sum of ppnorm distances; every branch adds one term per completed step.
        Dim FO As Double = 0.0
        Dim DLD As Double
        Dim modo As Enumeraciones.AlgoritmoFractal = parametros.Algoritmo

        ' In Julia mode this writes N into the shared parametros. Loop indices only reach N - 1,
        ' so every later `i = iterC` test fails and c is never swapped for ConstanteJ. The write
        ' stays on the object for all later calls.
        If Consultas.EsModoJulia(modo) Then parametros.IteracionJ = N

        ' Each Case is a Boolean predicate, so the first one that is true runs and the later ones
        ' are skipped. If none matches, FO stays 0 and the method returns 0 / N.
        Select Case True

            ' Power-map iteration z ← z^e + c, where e is read from ExponenteDeZ and can be
            ' non-integer, because Complex.Pow takes a Double exponent.
            Case Consultas.EsFamiliaMandelbrot(modo)

                Dim Zn As Complex
                Dim e As Double = parametros.ExponenteDeZ
                Dim iterC As Integer = parametros.IteracionJ
                Dim jc As Complex = parametros.ConstanteJ
                Dim auxRadioEscape2 As Double = parametros.auxRadioEscape2

                For i As Integer = 0 To N - 1

                    ' Escape test on the current z, before it is advanced. The returned mean
                    ' therefore counts i + 1 in the denominator even though only i steps were
                    ' summed.
                    If usarMagnitudEscape AndAlso z.Magnitude > magnitudEscape Then
                        DLD = FO / (i + 1)
                        Return DLD
                    End If

                    ' Escape test used when usarMagnitudEscape is off. Exit For sends control to
                    ' the FO / N average at the end of the method.
                    If Not usarMagnitudEscape AndAlso ComplexPlugin.Norma(z) > auxRadioEscape2 Then
                        Exit For
                    End If

                    ' From step iterC onward the constant becomes ConstanteJ. Since c is this
                    ' method's own copy, the change lasts for this orbit only.
                    If i = iterC Then c = jc

                    Zn = Complex.Pow(z, e) + c

                    ' Each step is measured from the current point to the new one before z
                    ' advances, so FO holds exactly one term per completed step.
                    FO += ppnorm(z, Zn, p)

                    z = Zn

                Next

            ' Phoenix-style iteration z ← z^e + c + d·z_prev, with d taken from ConstanteD.
            Case Consultas.EsFamiliaPhoenix(modo)

                Dim Zn As Complex
                ' Y holds the previous iterate and starts at zero, so the first step reduces to
                ' z^e + c.
                Dim Y As Complex = Complex.Zero
                Dim e As Double = parametros.ExponenteDeZ
                Dim d As Complex = parametros.ConstanteD
                Dim iterC As Integer = parametros.IteracionJ
                Dim jc As Complex = parametros.ConstanteJ
                Dim auxRadioEscape2 As Double = parametros.auxRadioEscape2

                For i As Integer = 0 To N - 1

                    If usarMagnitudEscape AndAlso z.Magnitude > magnitudEscape Then
                        DLD = FO / (i + 1)
                        Return DLD
                    End If

                    If Not usarMagnitudEscape AndAlso ComplexPlugin.Norma(z) > auxRadioEscape2 Then
                        Exit For
                    End If

                    If i = iterC Then c = jc

                    Zn = Complex.Pow(z, e) + c + Y * d

                    ' Y is updated only after Zn has been computed, so the next step sees this
                    ' iterate as its previous value.
                    Y = z

                    FO += ppnorm(z, Zn, p)

                    z = Zn

                Next

            Case Consultas.EsFamiliaBurningShip(modo)

                Dim Zn As Complex
                Dim e As Double = parametros.ExponenteDeZ
                Dim BS As Boolean = False
                ' The flip via Voltear is enabled only when the algorithm is both Mandelbrot-style
                ' and inverse-style.
                If Consultas.EsModoMandelbrot(modo) AndAlso Consultas.EsModoInverso(parametros.Algoritmo) Then
                    BS = True
                End If
                Dim iterC As Integer = parametros.IteracionJ
                Dim jc As Complex = parametros.ConstanteJ
                Dim auxRadioEscape2 As Double = parametros.auxRadioEscape2

                For i As Integer = 0 To N - 1

                    If usarMagnitudEscape AndAlso z.Magnitude > magnitudEscape Then
                        DLD = FO / (i + 1)
                        Return DLD
                    End If

                    If Not usarMagnitudEscape AndAlso ComplexPlugin.Norma(z) > auxRadioEscape2 Then
                        Exit For
                    End If

                    If i = iterC Then c = jc

                    ' Both components are folded to non-negative values before the power is taken.
                    ' For example, -0.5 - 1.2i becomes 0.5 + 1.2i.
                    Zn = New Complex(Math.Abs(z.Real), Math.Abs(z.Imaginary))

                    If BS Then Zn = ComplexPlugin.Voltear(Zn)

                    ' This family subtracts c rather than adding it.
                    Zn = Complex.Pow(Zn, e) - c

                    FO += ppnorm(z, Zn, p)

                    z = Zn
                Next


            Case Consultas.EsFamiliaSpider(modo)

                ' In Mandelbrot mode the orbit starts at the constant itself rather than at z0.
                If Consultas.EsModoMandelbrot(modo) Then z = c
                Dim Zn As Complex = c
                Dim e As Double = parametros.ExponenteDeZ
                Dim iterC As Integer = parametros.IteracionJ
                Dim jc As Complex = parametros.ConstanteJ
                Dim auxRadioEscape2 As Double = parametros.auxRadioEscape2

                For i As Integer = 0 To N - 1

                    If usarMagnitudEscape AndAlso z.Magnitude > magnitudEscape Then
                        DLD = FO / (i + 1)
                        Return DLD
                    End If

                    If Not usarMagnitudEscape AndAlso ComplexPlugin.Norma(z) > auxRadioEscape2 Then
                        Exit For
                    End If

                    If i = iterC Then c = jc

                    Zn = Complex.Pow(z, e) + c
                    ' The constant also evolves: it is halved and the new point is added. For
                    ' example, c = 1 and Zn = 3 give c = 3.5 for the next step.
                    c = c / 2 + Zn

                    FO += ppnorm(z, Zn, p)

                    z = Zn
                Next


            Case Consultas.EsFamiliaManowar(modo)

                ' In Mandelbrot mode the orbit starts at the constant, and both history values
                ' start at that same point.
                If Consultas.EsModoMandelbrot(modo) Then z = c
                Dim Zn, zant, zmenos2 As Complex
                zmenos2 = z
                zant = z
                Dim e As Double = parametros.ExponenteDeZ
                Dim iterC As Integer = parametros.IteracionJ
                Dim jc As Complex = parametros.ConstanteJ
                Dim auxRadioEscape2 As Double = parametros.auxRadioEscape2

                For i As Integer = 0 To N - 1

                    If usarMagnitudEscape AndAlso z.Magnitude > magnitudEscape Then
                        DLD = FO / (i + 1)
                        Return DLD
                    End If

                    If Not usarMagnitudEscape AndAlso ComplexPlugin.Norma(z) > auxRadioEscape2 Then
                        Exit For
                    End If

                    If i = iterC Then c = jc

                    Zn = Complex.Pow(z, e) + c
                    ' The next point is built from the previous iterate raised to e, plus the
                    ' iterate before that, plus c.
                    Zn = Complex.Pow(zant, e) + zmenos2 + c
                    ' Shifts the two-step history: zmenos2 takes the older value and zant takes
                    ' the new point.
                    zmenos2 = zant
                    zant = Zn

                    FO += ppnorm(z, Zn, p)

                    z = Zn
                Next

            Case Consultas.EsFamiliaLambda(modo)

                Dim Zn As Complex
                Dim e As Double = parametros.ExponenteDeZ
                Dim iterC As Integer = parametros.IteracionJ
                Dim jc As Complex = parametros.ConstanteJ
                Dim auxRadioEscape2 As Double = parametros.auxRadioEscape2

                For i As Integer = 0 To N - 1

                    If usarMagnitudEscape AndAlso z.Magnitude() > magnitudEscape Then
                        DLD = FO / (i + 1)
                        Return DLD
                    End If

                    If Not usarMagnitudEscape AndAlso ComplexPlugin.Norma(z) > auxRadioEscape2 Then
                        Exit For
                    End If

                    If i = iterC Then c = jc

                    ' Lambda-style map c·z·(1 - z^e). Example: z = 0.5, c = 2, e = 2 gives
                    ' 2·0.5·0.75 = 0.75.
                    Zn = c * z * (Complex.One - Complex.Pow(z, e))

                    FO += ppnorm(z, Zn, p)

                    z = Zn
                Next

            Case Consultas.EsMagnetTipo1(modo)

                Dim Zn As Complex
                Dim e As Double = parametros.ExponenteDeZ
                Dim iterC As Integer = parametros.IteracionJ
                Dim jc As Complex = parametros.ConstanteJ
                Dim toler As Double = parametros.Tolerancia
                Dim auxRadioEscape2 As Double = parametros.auxRadioEscape2

                For i As Integer = 0 To N - 1

                    If usarMagnitudEscape AndAlso z.Magnitude() > magnitudEscape Then
                        DLD = FO / (i + 1)
                        Return DLD
                    End If

                    ' Also stops once z comes within toler of 1. For this map z = 1 gives (c/c)^e
                    ' = 1, so 1 is a fixed point whenever c ≠ 0.
                    If Not usarMagnitudEscape AndAlso (ComplexPlugin.Norma(z) > auxRadioEscape2 OrElse ComplexPlugin.Norma(z - Complex.One) < toler) Then
                        Exit For
                    End If

                    If i = iterC Then c = jc

                    ' Rational map ((z² + c - 1)/(2z + c - 2))^e. A zero denominator yields
                    ' non-finite values, and ppnorm turns those into a 0 term.
                    Zn = Complex.Pow((Complex.Pow(z, 2) + c - 1) / (2 * z + c - 2), e)

                    FO += ppnorm(z, Zn, p)

                    z = Zn
                Next

            Case Consultas.EsMagnetTipo2(modo)

                Dim Zn As Complex
                Dim e As Double = parametros.ExponenteDeZ
                Dim iterC As Integer = parametros.IteracionJ
                Dim jc As Complex = parametros.ConstanteJ
                Dim toler As Double = parametros.Tolerancia
                Dim auxRadioEscape2 As Double = parametros.auxRadioEscape2

                For i As Integer = 0 To N - 1

                    If usarMagnitudEscape AndAlso z.Magnitude() > magnitudEscape Then
                        DLD = FO / (i + 1)
                        Return DLD
                    End If

                    ' The same stop rule as the first magnet map. Substituting z = 1 makes the
                    ' numerator and denominator below equal, so 1 is fixed here as well.
                    If Not usarMagnitudEscape AndAlso (ComplexPlugin.Norma(z) > auxRadioEscape2 OrElse ComplexPlugin.Norma(z - Complex.One) < toler) Then
                        Exit For
                    End If


                    If i = iterC Then c = jc

                    ' Third-degree rational magnet map with every coefficient built from c - 1 and
                    ' c - 2, raised to e.
                    Zn = Complex.Pow((Complex.Pow(z, 3) + 3 * (c - 1) * z + (c - 1) * (c - 2)) / (3 * Complex.Pow(z, 2) + 3 * (c - 2) * z + (c - 1) * (c - 2) + 1), e)

                    FO += ppnorm(z, Zn, p)

                    z = Zn
                Next

            ' Root-finding iterations on f(z) = z^e - 1, with f' = e·z^(e-1) and f'' =
            ' e(e-1)·z^(e-2). Each method computes a step disc scaled by ConstanteR and sets z ← z
            ' - disc. A step whose Norma falls below Tolerancia counts as converged.
            Case Consultas.EsFamiliaIRF(modo) '####################################################
                '#############################################################################
                If Consultas.EsComponenteNewton(modo) Then
                    Dim newZ As Complex
                    Dim e As Double = parametros.ExponenteDeZ

                    ' disc starts at 1 so that the convergence test cannot exit before the first
                    ' step has been taken.
                    Dim disc As New Complex(1.0, 0.0)  'para hallar los discriminantes
                    Dim fp As Complex
                    Dim rcte = parametros.ConstanteR
                    Dim tol = parametros.Tolerancia

                    For i As Integer = 0 To N - 1
                        If usarMagnitudEscape AndAlso z.Magnitude() > magnitudEscape Then
                            DLD = FO / (i + 1)
                            Return DLD
                        End If
                        If Not usarMagnitudEscape AndAlso ComplexPlugin.Norma(disc) < tol Then Exit For
                        Dim ef = Complex.Pow(z, e) - Complex.One
                        fp = Complex.Pow(z, e - 1) * e
                        ' Newton step f/f'·rcte. Example: e = 2, z = 2, rcte = 1 gives f = 3 and
                        ' f' = 4, so disc = 0.75 and the next z is 1.25.
                        disc = (ef) / (fp) * rcte
                        newZ = z - disc
                        FO += ppnorm(z, newZ, p)
                        z = newZ
                    Next

                ElseIf Consultas.EsComponenteHalley(modo) Then
                    '############################################################################################

                    Dim e As Double = parametros.ExponenteDeZ
                    Dim newZ As Complex
                    Dim disc As New Complex(1.0, 0.0)  'para hallar el discriminante
                    Dim fpf, fsf, fp As Complex
                    Dim rcte = parametros.ConstanteR
                    Dim p0 = parametros.Tolerancia
                    'Conseguir la D con la derivada newtoniana alfa y complejo p0
                    For i As Integer = 0 To N - 1
                        If usarMagnitudEscape AndAlso z.Magnitude() > magnitudEscape Then
                            DLD = FO / (i + 1)
                            Return DLD
                        End If
                        If Not usarMagnitudEscape AndAlso ComplexPlugin.Norma(disc) < p0 Then Exit For

                        fpf = Complex.Pow(z, e) - Complex.One '(Z^E)-1
                        fp = Complex.Pow(z, e - 1) * e '(Z^(E-1))*E
                        fsf = Complex.Pow(z, e - 2) * (e * (e - 1)) '(Z^(E-2)*E*(E-1)
                        ' Halley step 2ff'/(2f'² - ff''), scaled by rcte.
                        disc = fpf * fp * 2 / ((Complex.Pow(fp, 2)) * 2 - fpf * fsf) * rcte

                        newZ = z - disc
                        FO += ppnorm(z, newZ, p)
                        z = newZ
                    Next
                    '###########################################################################################
                ElseIf Consultas.EsComponenteSecante(modo) Then

                    Dim newZ As Complex
                    ' The previous point starts at zero, so the first secant uses f(0) = -1 for a
                    ' positive e.
                    Dim x1 As Complex = Complex.Zero
                    Dim e As Double = parametros.ExponenteDeZ

                    Dim disc As New Complex(1.0, 0.0)
                    Dim f0, fx1 As Complex
                    Dim rcte = parametros.ConstanteR
                    Dim p0 = parametros.Tolerancia

                    For i As Integer = 0 To N - 1
                        If usarMagnitudEscape AndAlso z.Magnitude() > magnitudEscape Then
                            DLD = FO / (i + 1)
                            Return DLD
                        End If

                        If Not usarMagnitudEscape AndAlso ComplexPlugin.Norma(disc) < p0 Then Exit For

                        f0 = Complex.Pow(z, e) - Complex.One
                        fx1 = Complex.Pow(x1, e) - Complex.One
                        ' Secant step: the derivative is replaced by the slope between the current
                        ' point and the previous one.
                        disc = ((z - x1) / (f0 - fx1)) * f0 * rcte
                        ' x1 takes the current z before z is replaced, keeping the last two points
                        ' for the next slope.
                        x1 = z

                        newZ = z - disc

                        FO += ppnorm(z, newZ, p)

                        z = newZ

                    Next
                    '###########################################################'##
                ElseIf Consultas.EsComponenteHouseholder(modo) Then

                    Dim e As Double = parametros.ExponenteDeZ
                    Dim newZ As Complex
                    Dim disc As New Complex(1.0, 0.0)  'para hallar el discriminante
                    Dim fp0, fpp0, fppp0 As Complex
                    Dim rcte = parametros.ConstanteR
                    Dim p0 = parametros.Tolerancia
                    'Conseguir la D con la derivada newtoniana alfa y complejo p0
                    For i As Integer = 0 To N - 1
                        If usarMagnitudEscape AndAlso z.Magnitude() > magnitudEscape Then
                            DLD = FO / (i + 1)
                            Return DLD
                        End If
                        If Not usarMagnitudEscape AndAlso ComplexPlugin.Norma(disc) < p0 Then Exit For

                        fp0 = Complex.Pow(z, e) - Complex.One '(Z^E)-1
                        fpp0 = Complex.Pow(z, e - 1) * e '(Z^(E-1))*E
                        fppp0 = Complex.Pow(z, e - 2) * (e * (e - 1)) '(Z^(E-2)*E*(E-1)

                        ' Householder-type step (f/f')·(1 + f·f''/(2f'²)), scaled by rcte.
                        disc = (fp0 / fpp0 * (1 + fp0 * fppp0 / (2 * Complex.Pow(fpp0, 2)))) * rcte

                        newZ = z - disc

                        FO += ppnorm(z, newZ, p)

                        z = newZ
                    Next
                    '###################################################################
                ElseIf Consultas.EsComponenteSchroder(modo) Then
                    Dim newZ As Complex
                    Dim e As Double = parametros.ExponenteDeZ
                    Dim disc As New Complex(1.0, 0.0)  'para hallar el discriminante
                    Dim fp0, fpp0, fppp0 As Complex
                    Dim rcte = parametros.ConstanteR
                    Dim p0 = parametros.Tolerancia
                    'Conseguir la D con la derivada newtoniana alfa y complejo p0
                    For i As Integer = 0 To N - 1
                        If usarMagnitudEscape AndAlso z.Magnitude() > magnitudEscape Then
                            DLD = FO / (i + 1)
                            Return DLD
                        End If
                        If Not usarMagnitudEscape AndAlso ComplexPlugin.Norma(disc) < p0 Then Exit For

                        fp0 = Complex.Pow(z, e) - Complex.One '(Z^E)-1
                        fpp0 = Complex.Pow(z, e - 1) * e '(Z^(E-1))*E
                        fppp0 = Complex.Pow(z, e - 2) * (e * (e - 1)) '(Z^(E-2)*E*(E-1)

                        ' Schröder-type step f·f'/(f'² - f·f''), scaled by rcte.
                        disc = (fp0 * fpp0 / (Complex.Pow(fpp0, 2) - fp0 * fppp0)) * rcte

                        newZ = z - disc

                        FO += ppnorm(z, newZ, p)

                        z = newZ
                    Next
                ElseIf Consultas.EsComponenteSteffensen(modo) Then
                    Dim newZ As Complex
                    Dim e As Double = parametros.ExponenteDeZ
                    Dim disc As New Complex(1.0, 0.0)
                    Dim fp0, ftildefp0 As Complex 'Para hallar la derivada newtoniana
                    Dim rcte = parametros.ConstanteR
                    Dim p0 = parametros.Tolerancia
                    'Conseguir la D con la derivada newtoniana alfa y complejo p0
                    For i As Integer = 0 To N - 1
                        If usarMagnitudEscape AndAlso z.Magnitude > magnitudEscape Then
                            DLD = FO / (i + 1)
                            Return DLD
                        End If

                        If Not usarMagnitudEscape AndAlso ComplexPlugin.Norma(disc) < p0 Then Exit For

                        fp0 = Complex.Pow(z, e) - Complex.One
                        ' Evaluates f at z + f(z); this difference quotient stands in for the
                        ' derivative.
                        ftildefp0 = Complex.Pow(z + fp0, e) - Complex.One
                        ' Steffensen step f²/(f(z + f) - f). If the difference is zero, disc
                        ' becomes non-finite and ppnorm turns that step's term into 0.
                        disc = Complex.Pow(fp0, 2) / (ftildefp0 - fp0) * rcte

                        newZ = z - disc

                        FO += ppnorm(z, newZ, p)

                        z = newZ
                    Next

                ElseIf Consultas.EsComponenteLaguerre(modo) Then
                    ' z = z - (n f(x)) / (f '(x) ± sqrt((n - 1)((n - 1) f '(x)'² - n f(x) f ''(x))))

                    Dim e As Double = parametros.ExponenteDeZ
                    Dim newZ As Complex
                    Dim disc As New Complex(1.0, 0.0)
                    Dim fx0, g, h, GH_raiz, raiz, GH_masGH_raiz, GH_menosGH_raiz, GH_mayor As Complex
                    Dim rcte = parametros.ConstanteR
                    Dim p0 = parametros.Tolerancia
                    For i As Integer = 0 To N - 1
                        If usarMagnitudEscape AndAlso z.Magnitude > magnitudEscape Then
                            DLD = FO / (i + 1)
                            Return DLD
                        End If

                        If Not usarMagnitudEscape AndAlso ComplexPlugin.Norma(disc) < p0 Then Exit For

                        fx0 = Complex.Pow(z, e) - Complex.One
                        ' g = f'/f and h = f''. Dividing by f means a point that hits a root
                        ' exactly produces non-finite values.
                        g = Complex.Pow(z, e - 1) * e / fx0
                        h = Complex.Pow(z, e - 2) * (e * (e - 1))

                        GH_raiz = Complex.Pow(g, 2) - h / fx0
                        raiz = Complex.Sqrt((e - 1) * ((e * GH_raiz) - Complex.Pow(g, 2)))
                        GH_masGH_raiz = g + raiz
                        GH_menosGH_raiz = g - raiz
                        ' Of g ± root, the one with the larger Norma is kept as the denominator,
                        ' which avoids subtracting two nearly equal values.
                        GH_mayor = If(GH_masGH_raiz.Norma >= GH_menosGH_raiz.Norma, GH_masGH_raiz, GH_menosGH_raiz)

                        ' The step is e divided by the chosen denominator, scaled by rcte; e
                        ' serves as the polynomial degree.
                        disc = (e / GH_mayor) * rcte

                        newZ = z - disc

                        FO += ppnorm(z, newZ, p)

                        z = newZ
                    Next

                ElseIf Consultas.EsComponenteMuller(modo) Then
                    Dim newZ As Complex
                    Dim e As Double = parametros.ExponenteDeZ
                    Dim disc As New Complex(1.0, 0.0)  'para hallar el discriminante
                    Dim fp0, fp1, fp2 As Complex 'para hallar la derivada
                    ' The two previous points start as small, distinct real values, so the first
                    ' divided difference is defined.
                    Dim pa0 = New Complex(0.0000000001, 0.0)
                    Dim pa1 = New Complex(0.000000001, 0.0)
                    ' ConstanteR scales the step here, in the same way rcte does in the other
                    ' methods.
                    Dim pa2 = parametros.ConstanteR
                    Dim p0 = parametros.Tolerancia
                    'Conseguir la D con la derivada newtoniana alfa y complejo p0
                    For i As Integer = 0 To N - 1
                        If usarMagnitudEscape AndAlso z.Magnitude > magnitudEscape Then
                            DLD = FO / (i + 1)
                            Return DLD
                        End If

                        If Not usarMagnitudEscape AndAlso ComplexPlugin.Norma(disc) < p0 Then Exit For

                        fp0 = Complex.Pow(z, e) - Complex.One
                        fp1 = Complex.Pow(pa0, e) - Complex.One
                        fp2 = Complex.Pow(pa1, e) - Complex.One
                        ' Ratio of the current gap to the previous gap, used to build the
                        ' quadratic that passes through the three points.
                        Dim disc1 = (z - pa0) / (pa0 - pa1)
                        Dim b = disc1 * fp0 - (disc1 * (disc1 + 1) * fp1) + (Complex.Pow(disc1, 2) * fp2)
                        Dim derivadamullerde1A = ((1 + (disc1 * 2)) * fp0) - ((Complex.Pow((1 + disc1), 2)) * fp1) + (Complex.Pow(disc1, 2) * fp2)
                        Dim derivadamullerde1B = (1 + disc1) * fp0
                        Dim Sqr = Complex.Sqrt(Complex.Pow(derivadamullerde1A, 2) - (b * derivadamullerde1B * 4))
                        Dim Suma = derivadamullerde1A + Sqr
                        Dim Res = derivadamullerde1A - Sqr

                        ' The denominator with the larger Norma is kept, as in the Laguerre
                        ' branch.
                        Dim Mayor = If(Suma.Norma >= Res.Norma, Suma, Res)

                        disc = (z - pa0) * (derivadamullerde1B * 2 / Mayor) * pa2
                        ' Shifts the history after the step has been computed: pa1 takes the old
                        ' pa0, and pa0 takes the current z.
                        pa1 = pa0
                        pa0 = z

                        newZ = z - disc
                        FO += ppnorm(z, newZ, p)
                        z = newZ
                    Next

                ElseIf Consultas.EsComponenteParhalley(modo) Then
                    Dim newZ As Complex
                    Dim e As Double = parametros.ExponenteDeZ
                    Dim disc As New Complex(1.0, 0.0)  'para hallar el discriminante
                    Dim aux0, aux2, aux3, Mayor As Complex
                    Dim rcte = parametros.ConstanteR
                    Dim p0 = parametros.Tolerancia
                    'Conseguir la D con la derivada newtoniana alfa y complejo p0
                    For i As Integer = 0 To N - 1
                        If usarMagnitudEscape AndAlso z.Magnitude > magnitudEscape Then
                            DLD = FO / (i + 1)
                            Return DLD
                        End If

                        If Not usarMagnitudEscape AndAlso ComplexPlugin.Norma(disc) < p0 Then Exit For

                        aux0 = Complex.Pow(z, e) - Complex.One
                        Dim aux1A = Complex.Pow(z, e - 1) * e
                        aux2 = Complex.Pow(z, e - 2) * (e * (e - 1))
                        ' Square root of f'² - 2ff''; the larger of f' ± root is taken as the
                        ' denominator for the 2f step.
                        aux3 = Complex.Sqrt(Complex.Pow(aux1A, 2) - (aux0 * aux2 * 2))
                        Dim Suma = aux1A + aux3
                        Dim Res = aux1A - aux3

                        Mayor = If(Suma.Norma >= Res.Norma, Suma, Res)

                        disc = (aux0 * 2 / Mayor) * rcte

                        newZ = z - disc
                        FO += ppnorm(z, newZ, p)
                        z = newZ
                    Next

                ElseIf Consultas.EsComponenteWhittaker(modo) Then
                    Dim newZ As Complex
                    Dim e As Double = parametros.ExponenteDeZ
                    Dim disc As New Complex(1.0, 0.0) 'para hallar el discriminante
                    Dim aux1, aux2, aux3, aux0 As Complex 'para hallar la derivada
                    Dim rcte = parametros.ConstanteR
                    Dim p0 = parametros.Tolerancia
                    'Conseguir la D con la derivada newtoniana alfa y complejo p0
                    For i As Integer = 0 To N - 1
                        If usarMagnitudEscape AndAlso z.Magnitude > magnitudEscape Then
                            DLD = FO / (i + 1)
                            Return DLD
                        End If

                        If Not usarMagnitudEscape AndAlso ComplexPlugin.Norma(disc) < p0 Then Exit For

                        aux0 = Complex.Pow(z, e) - Complex.One
                        aux1 = Complex.Pow(z, e - 1) * e
                        aux2 = Complex.Pow(z, e - 2) * (e * (e - 1))
                        ' aux3 = f·f''/(2f'²), the same correction ratio used in the Householder
                        ' step.
                        aux3 = aux0 * aux2 / (2 * Complex.Pow(aux1, 2))
                        ' Whittaker-type step: f/(2f') times a rational correction in aux3, then
                        ' scaled by rcte.
                        disc = (aux0 / (2 * aux1)) * (1 - aux3 + ((1 + aux3) / (1 - (aux3 * (1 - aux3))))) * rcte

                        newZ = z - disc
                        FO += ppnorm(z, newZ, p)
                        z = newZ
                    Next

                ElseIf Consultas.EsComponenteChebyshev(modo) Then
                    Dim newZ As Complex
                    Dim e As Double = parametros.ExponenteDeZ
                    Dim disc As New Complex(1.0, 0.0)  'para hallar el discriminante
                    Dim aux0, aux1, aux2 As Complex 'para hallar la derivada
                    Dim rcte = parametros.ConstanteR
                    Dim p0 = parametros.Tolerancia
                    'Conseguir la D con la derivada newtoniana alfa y complejo p0
                    For i As Integer = 0 To N - 1
                        If usarMagnitudEscape AndAlso z.Magnitude > magnitudEscape Then
                            DLD = FO / (i + 1)
                            Return DLD
                        End If

                        If Not usarMagnitudEscape AndAlso ComplexPlugin.Norma(disc) < p0 Then Exit For

                        aux0 = Complex.Pow(z, e) - Complex.One
                        aux1 = Complex.Pow(z, e - 1) * e
                        aux2 = Complex.Pow(z, e - 2) * (e * (e - 1))
                        ' Chebyshev-type step f/f' - f²f''/(2f'³), where rcte multiplies the
                        ' second term as written.
                        disc = (aux0 / aux1) - (Complex.Pow(aux0, 2) * aux2 / (2 * Complex.Pow(aux1, 3))) * rcte

                        newZ = z - disc
                        FO += ppnorm(z, newZ, p)
                        z = newZ
                    Next

                End If

            ' The same root-finding steps on z^e - 1, with c added to every step. From step
            ' IteracionJ onward, c becomes ConstanteJ; in Julia mode IteracionJ was set to N
            ' above, so the switch never happens.
            Case Consultas.EsFamiliaNova(modo) '####################################################################
                '#############################################################################
                If Consultas.EsComponenteNewton(modo) Then

                    Dim newZ As Complex
                    Dim e As Double = parametros.ExponenteDeZ
                    Dim disc As New Complex(1.0, 0.0)  'para hallar los discriminantes

                    Dim fp As Complex
                    Dim rcte = parametros.ConstanteR

                    Dim Parg = parametros.IteracionJ
                    Dim jc = parametros.ConstanteJ
                    Dim tol = parametros.Tolerancia

                    For i As Integer = 0 To N - 1

                        If usarMagnitudEscape AndAlso z.Magnitude > magnitudEscape Then
                            DLD = FO / (i + 1)
                            Return DLD
                        End If
                        If Not usarMagnitudEscape AndAlso ComplexPlugin.Norma(disc) < tol Then Exit For

                        If i = Parg Then c = jc

                        Dim ef = Complex.Pow(z, e) - Complex.One
                        fp = Complex.Pow(z, e - 1) * e
                        ' Example: e = 2, z = 2, rcte = 1, c = 0.1 gives disc = 0.75 + 0.1 = 0.85,
                        ' so the next z is 1.15.
                        disc = (ef) / (fp) * rcte + c
                        newZ = z - disc
                        FO += ppnorm(z, newZ, p)
                        z = newZ
                    Next

                ElseIf Consultas.EsComponenteHalley(modo) Then
                    '############################################################################################

                    Dim e As Double = parametros.ExponenteDeZ
                    Dim disc As New Complex(1.0, 0.0)  'para hallar el discriminante
                    Dim fpf, fsf, fp As Complex
                    Dim rcte = parametros.ConstanteR

                    Dim parg = parametros.IteracionJ
                    Dim jc = parametros.ConstanteJ
                    Dim p0 = parametros.Tolerancia
                    'Conseguir la D con la derivada newtoniana alfa y complejo p0

                    For i As Integer = 0 To N - 1
                        If usarMagnitudEscape AndAlso z.Magnitude() > magnitudEscape Then
                            DLD = FO / (i + 1)
                            Return DLD
                        End If
                        If Not usarMagnitudEscape AndAlso ComplexPlugin.Norma(disc) < p0 Then Exit For

                        If i = parg Then c = jc

                        fpf = Complex.Pow(z, e) - Complex.One '(Z^E)-1
                        fp = Complex.Pow(z, e - 1) * e '(Z^(E-1))*E
                        fsf = Complex.Pow(z, e - 2) * (e * (e - 1)) '(Z^(E-2)*E*(E-1)
                        disc = fpf * fp * 2 / ((Complex.Pow(fp, 2)) * 2 - fpf * fsf) * rcte + c
                        ' The distance is taken to z - disc before the in-place update, matching
                        ' the newZ pattern of the other branches.
                        FO += ppnorm(z, z - disc, p)
                        z -= disc
                    Next
                    '###########################################################'##
                ElseIf Consultas.EsComponenteHouseholder(modo) Then

                    Dim e As Double = parametros.ExponenteDeZ
                    Dim disc As New Complex(1.0, 0.0)  'para hallar el discriminante
                    Dim fp0, fpp0, fppp0 As Complex
                    Dim rcte = parametros.ConstanteR

                    Dim parg = parametros.IteracionJ
                    Dim jc = parametros.ConstanteJ
                    Dim p0 = parametros.Tolerancia
                    'Conseguir la D con la derivada newtoniana alfa y complejo p0
                    For i As Integer = 0 To N - 1
                        If usarMagnitudEscape AndAlso z.Magnitude() > magnitudEscape Then
                            DLD = FO / (i + 1)
                            Return DLD
                        End If
                        If Not usarMagnitudEscape AndAlso ComplexPlugin.Norma(disc) < p0 Then Exit For
                        If i = parg Then c = jc

                        fp0 = Complex.Pow(z, e) - Complex.One '(Z^E)-1
                        fpp0 = Complex.Pow(z, e - 1) * e '(Z^(E-1))*E
                        fppp0 = Complex.Pow(z, e - 2) * (e * (e - 1)) '(Z^(E-2)*E*(E-1)

                        ' Householder correction plus c, with the whole correction scaled by rcte.
                        disc = (fp0 / fpp0 * (1 + fp0 * fppp0 / (2 * Complex.Pow(fpp0, 2)))) * rcte + c

                        FO += ppnorm(z, z - disc, p)

                        z -= disc
                    Next
                    '###################################################################
                ElseIf Consultas.EsComponenteSchroder(modo) Then

                    Dim e As Double = parametros.ExponenteDeZ
                    Dim disc As New Complex(1.0, 0.0)  'para hallar el discriminante
                    Dim fp0, fpp0, fppp0 As Complex
                    Dim rcte = parametros.ConstanteR

                    Dim parg = parametros.IteracionJ
                    Dim jc = parametros.ConstanteJ
                    Dim p0 = parametros.Tolerancia
                    'Conseguir la D con la derivada newtoniana alfa y complejo p0
                    For i As Integer = 0 To N - 1
                        If usarMagnitudEscape AndAlso z.Magnitude() > magnitudEscape Then
                            DLD = FO / (i + 1)
                            Return DLD
                        End If
                        If Not usarMagnitudEscape AndAlso ComplexPlugin.Norma(disc) < p0 Then Exit For
                        If i = parg Then c = jc

                        fp0 = Complex.Pow(z, e) - Complex.One '(Z^E)-1
                        fpp0 = Complex.Pow(z, e - 1) * e '(Z^(E-1))*E
                        fppp0 = Complex.Pow(z, e - 2) * (e * (e - 1)) '(Z^(E-2)*E*(E-1)

                        ' Schröder step plus c.
                        disc = (fp0 * fpp0 / (Complex.Pow(fpp0, 2) - fp0 * fppp0)) * rcte + c

                        FO += ppnorm(z, z - disc, p)

                        z -= disc
                    Next
                ElseIf Consultas.EsComponenteWhittaker(modo) Then
                    Dim e As Double = parametros.ExponenteDeZ
                    Dim disc As New Complex(1.0, 0.0) 'para hallar el discriminante
                    Dim fp0, fpp0, fppp0, aux3 As Complex
                    Dim rcte = parametros.ConstanteR

                    Dim parg = parametros.IteracionJ
                    Dim jc = parametros.ConstanteJ
                    Dim p0 = parametros.Tolerancia
                    'Conseguir la D con la derivada newtoniana alfa y complejo p0
                    For i As Integer = 0 To N - 1
                        If usarMagnitudEscape AndAlso z.Magnitude() > magnitudEscape Then
                            DLD = FO / (i + 1)
                            Return DLD
                        End If
                        If Not usarMagnitudEscape AndAlso ComplexPlugin.Norma(disc) < p0 Then Exit For
                        If i = parg Then c = jc

                        fp0 = Complex.Pow(z, e) - Complex.One
                        fpp0 = Complex.Pow(z, e - 1) * e
                        fppp0 = Complex.Pow(z, e - 2) * (e * (e - 1))
                        aux3 = fp0 * fppp0 / (2 * Complex.Pow(fpp0, 2))
                        ' Whittaker step, scaled by rcte, plus c.
                        disc = (fp0 / (2 * fpp0)) * (1 - aux3 + ((1 + aux3) / (1 - (aux3 * (1 - aux3))))) * rcte + c

                        FO += ppnorm(z, z - disc, p)
                        z -= disc
                    Next

                ElseIf Consultas.EsComponenteChebyshev(modo) Then

                    Dim e As Double = parametros.ExponenteDeZ
                    Dim disc As New Complex(1.0, 0.0)  'para hallar el discriminante
                    Dim fp0, fpp0, fppp0 As Complex
                    Dim rcte = parametros.ConstanteR

                    Dim parg = parametros.IteracionJ
                    Dim jc = parametros.ConstanteJ
                    Dim p0 = parametros.Tolerancia
                    'Conseguir la D con la derivada newtoniana alfa y complejo p0
                    For i As Integer = 0 To N - 1
                        If usarMagnitudEscape AndAlso z.Magnitude() > magnitudEscape Then
                            DLD = FO / (i + 1)
                            Return DLD
                        End If
                        If Not usarMagnitudEscape AndAlso ComplexPlugin.Norma(disc) < p0 Then Exit For
                        If i = parg Then c = jc

                        fp0 = Complex.Pow(z, e) - Complex.One '(Z^E)-1
                        fpp0 = Complex.Pow(z, e - 1) * e '(Z^(E-1))*E
                        fppp0 = Complex.Pow(z, e - 2) * (e * (e - 1)) '(Z^(E-2)*E*(E-1)

                        ' Same precedence as the IRF Chebyshev branch: rcte multiplies only the
                        ' second term, then c is added.
                        disc = (fp0 / fpp0) - (Complex.Pow(fp0, 2) * fppp0 / (2 * Complex.Pow(fpp0, 3))) * rcte + c

                        FO += ppnorm(z, z - disc, p)

                        z -= disc
                    Next
                End If

            Case Consultas.EsFamiliaFatou(modo)

                Dim e As Double = parametros.ExponenteDeZ
                Dim auxRadioEscape2 As Double = parametros.auxRadioEscape2

                ' The starting point is raised to e once here; the loop itself applies only the
                ' sine map.
                z = Complex.Pow(z, e)
                Dim Zn As Complex

                For i As Integer = 0 To N - 1

                    If usarMagnitudEscape AndAlso z.Magnitude() > magnitudEscape Then
                        DLD = FO / (i + 1)
                        Return DLD
                    End If

                    If Not usarMagnitudEscape AndAlso ComplexPlugin.Norma(z) > auxRadioEscape2 Then
                        Exit For
                    End If

                    ' Sine map z ← c·sin z. There is no convergence test, only the two escape
                    ' checks.
                    Zn = c * Complex.Sin(z)
                    FO += ppnorm(z, Zn, p)

                    z = Zn
                Next

            Case Consultas.EsFamiliaCollatz(modo)

                Dim e As Double = parametros.ExponenteDeZ
                Dim auxRadioEscape2 As Double = parametros.auxRadioEscape2

                ' The power is applied once to the starting point, as in the sine branch.
                z = Complex.Pow(z, e)
                Dim Zn As Complex

                For i As Integer = 0 To N - 1

                    If usarMagnitudEscape AndAlso z.Magnitude() > magnitudEscape Then
                        DLD = FO / (i + 1)
                        Return DLD
                    End If

                    If Not usarMagnitudEscape AndAlso ComplexPlugin.Norma(z) > auxRadioEscape2 Then
                        Exit For
                    End If

                    ' Complex extension of the Collatz rule. Example: z = 1 gives cos π = -1 and
                    ' (9 + 7)/4 = 4; z = 2 gives cos 2π = 1 and (16 - 12)/4 = 1, matching 3n+1 and
                    ' n/2.
                    Zn = (z * 7 + 2 - (z * 5 + 2) * Complex.Cos(z * 3.141592653589793)) / 4
                    FO += ppnorm(z, Zn, p)

                    z = Zn
                Next

            Case Consultas.EsComponenteLyapunov(modo)

                Dim modoLyapunov = parametros.Algoritmo
                Dim startz = z
                ' One Boolean per step: True takes the real part of the starting point as the
                ' rate, False takes the imaginary part. An empty sequence makes the Mod below
                ' throw DivideByZeroException.
                Dim alteramientos = parametros.SecuenciaLyapunov
                Dim numAlteramientos As Integer = alteramientos.Length
                Dim j As Integer
                'valor inicial
                Dim zinit = parametros.ZInicial.Real
                Dim zn As Double
                Dim FOAnt As Double = 0.0
                Dim FOn As Double = 0.0
                ' Steps before burnIn only advance the map. For example, N = 100 gives 10, so
                ' accumulation starts at i = 10.
                Dim burnIn As Integer = CInt(N * 0.1)

                For i As Integer = 1 To N

                    ' i starts at 1, so the sequence is indexed from 1 and wraps. With length 2
                    ' the indices run 1, 0, 1, 0, …
                    j = i Mod numAlteramientos

                    zn = If(alteramientos(j), startz.Real, startz.Imaginary)

                    Dim deriv As Double = 0.0

                    Select Case modoLyapunov

                        Case Enumeraciones.AlgoritmoFractal.BIFLYAPUNOVL
                            ' Logistic-style map r·x·(1 - x), where r is the rate chosen for this
                            ' step.
                            zinit = zn * zinit * (1.0 - zinit)
                            deriv = zn - 2.0 * zn * zinit ' derivada 

                        ' Quadratic map x² + r.
                        Case Enumeraciones.AlgoritmoFractal.BIFLYAPUNOVM
                            zinit = zinit ^ 2 + zn
                            deriv = 2.0 * zinit ' derivada
                    End Select

                    If Not Double.IsNaN(deriv) AndAlso i >= burnIn Then

                        ' FOn is a running sum of log2|deriv|. A zero derivative gives negative
                        ' infinity, which the next test catches.
                        FOn = FOAnt + Math.Log(Math.Abs(deriv)) / Math.Log(2.0)

                        If (Double.IsNegativeInfinity(FOn) OrElse Double.IsPositiveInfinity(FOn)) Then
                            ' Exits with the mean over i when the log sum stops being finite.
                            DLD = FO / i
                            Return DLD
                        End If

                        ' Compares consecutive running log sums as real points on the sphere, so
                        ' the term grows when one step's log2|deriv| is large in magnitude.
                        FO += ppnorm(New Complex(FOAnt, 0.0), New Complex(FOn, 0.0), p)

                        'update
                        FOAnt = FOn
                    End If

                    ' Applied at every step, including burn-in steps, to the real state rather
                    ' than to z.
                    If Math.Abs(zinit) > magnitudEscape Then
                        DLD = FO / i
                        Return DLD
                    End If

                Next


            ' Three-component box-fold iteration: cx and cyy start from the constant and x starts
            ' from z.Real. This whole branch stops only by returning or after N steps;
            ' usarMagnitudEscape is not consulted.
            Case Consultas.EsFamiliaMandelbox2D(modo) 'escapReal {DEBE DEJARSE EN 2.0}
                If Consultas.EsMandelBoxOriginal(modo) Then

                    Dim x As Double = z.Real
                    Dim cx As Double = c.Real
                    Dim cyy As Double = c.Imaginary

                    Dim Z2 As Double = 0.0
                    Dim Zn As Double = 0.0
                    Dim xo = x
                    Dim escapeReal As Double = parametros.RadioEscape
                    ' The real part of ConstanteR is the outer inversion radius and the imaginary
                    ' part is the inner one; the inner test runs first.
                    Dim mn As Double = parametros.ConstanteR.Real
                    Dim mx As Double = parametros.ConstanteR.Imaginary
                    Dim s As Double = parametros.ExponenteDeZ

                    For i As Integer = 0 To N - 1


                        ' Box fold: values above 1 reflect to 2 - v and values below -1 reflect to
                        ' -2 - v. Example: 1.3 becomes 0.7 and -1.5 becomes -0.5; values inside
                        ' [-1, 1] stay as they are.
                        If cx > 1.0 Then
                            cx = 2 - cx
                        ElseIf cx < -1.0 Then
                            cx = -2.0 - cx
                        End If

                        If cyy > 1.0 Then
                            cyy = 2 - cyy
                        ElseIf cyy < -1.0 Then
                            cyy = -2.0 - cyy
                        End If


                        If x > 1.0 Then
                            x = 2 - x
                        ElseIf x < -1.0 Then
                            x = -2.0 - x
                        End If

                        ' Euclidean length of the folded three-vector; it is compared against
                        ' RadioEscape before any scaling.
                        Z2 = Math.Sqrt(cx * cx + cyy * cyy + x * x)

                        If Z2 > escapeReal Then
                            DLD = FO / (i + 1)
                            Return DLD
                        ElseIf Z2 < mx Then
                            cx *= 4
                            cyy *= 4
                            x *= 4
                        ElseIf Z2 < mn And Z2 <> 0 Then
                            ' Multiplying by Z2²/Z2⁴ equals dividing by Z2², which inverts the
                            ' vector through the sphere. The test Z2 <> 0 guards this division.
                            cx = cx * Math.Pow(Z2, 2) / Math.Pow(Math.Pow(Z2, 2), 2)
                            cyy = cyy * Math.Pow(Z2, 2) / Math.Pow(Math.Pow(Z2, 2), 2)
                            x = x * Math.Pow(Z2, 2) / Math.Pow(Math.Pow(Z2, 2), 2)
                        End If

                        ' Scale by s (from ExponenteDeZ), then add the constant's parts and the
                        ' starting x.
                        cx = cx * s + c.Real
                        cyy = cyy * s + c.Imaginary
                        x = x * s + xo

                        Z2 = Math.Sqrt(cx * cx + cyy * cyy + x * x)

                        ' Both arguments are Doubles widened to Complex with a zero imaginary
                        ' part. Zn holds the previous length and starts at 0.
                        FO += ppnorm(Zn, Z2, p)

                        Zn = Z2

                        ' A second escape test on the x component alone, using the constructor's
                        ' escape value.
                        If Math.Abs(x) > magnitudEscape Then
                            DLD = FO / (i + 1)
                            Return DLD
                        End If

                    Next

                Else
                    Dim x As Double = z.Real
                    Dim cx As Double = c.Real
                    Dim cyy As Double = c.Imaginary

                    Dim Z2 As Double = 0.0
                    Dim Zn As Double = 0.0
                    Dim xo = x
                    Dim escapeReal As Double = parametros.RadioEscape
                    Dim mn As Double = parametros.ConstanteR.Real
                    Dim mx As Double = parametros.ConstanteR.Imaginary
                    ' The inner-radius scale factor. Example: mn = 1 and mx = 0.5 give 4, the
                    ' fixed factor used by the original variant.
                    Dim Re As Double = mn * mn / (mx * mx)
                    Dim s As Double = parametros.ExponenteDeZ
                    Dim ModoMandelbox2DC As Enumeraciones.AlgoritmoFractal = modo
                    For i As Integer = 0 To N - 1

                        If cx > 1.0 Then
                            cx = 2 - cx
                        ElseIf cx < -1.0 Then
                            cx = -2.0 - cx
                        End If

                        If cyy > 1.0 Then
                            cyy = 2 - cyy
                        ElseIf cyy < -1.0 Then
                            cyy = -2.0 - cyy
                        End If


                        If x > 1.0 Then
                            x = 2 - x
                        ElseIf x < -1.0 Then
                            x = -2.0 - x
                        End If

                        ' Only the two SQUARED variants compare the Euclidean length; the others
                        ' compare the squared length against the same radii.
                        If ModoMandelbox2DC = Enumeraciones.AlgoritmoFractal.MANDELBOX2DSQUARED OrElse
                          ModoMandelbox2DC = Enumeraciones.AlgoritmoFractal.MANDELBOX2DSQUAREDXRAY Then
                            Z2 = Math.Sqrt(cx * cx + cyy * cyy + x * x)
                        Else
                            Z2 = cx * cx + cyy * cyy + x * x
                        End If

                        If Z2 > escapeReal Then
                            DLD = FO / (i + 1)
                            Return DLD
                        ElseIf Z2 < mx Then
                            cx *= Re
                            cyy *= Re
                            x *= Re
                        ElseIf Z2 < mn And Z2 <> 0 Then
                            ' Inversion factor mn²/Z2². Example: mn = 1 and Z2 = 0.5 scale the
                            ' vector by 4.
                            Dim rm = mn * mn / (Z2 * Z2)
                            cx *= rm
                            cyy *= rm
                            x *= rm

                        End If

                        cx = cx * s + c.Real
                        cyy = cyy * s + c.Imaginary
                        x = x * s + xo

                        ' The squared length is what feeds ppnorm in every variant.
                        Z2 = cx * cx + cyy * cyy + x * x

                        FO += ppnorm(Zn, Z2, p)

                        Zn = Z2

                        If Math.Abs(x) > magnitudEscape Then
                            DLD = FO / (i + 1)
                            Return DLD
                        End If

                    Next

                End If

            ' Runs a user formula through reflection. Each variable letter maps to a value in one
            ' dictionary. PREV runs once, then ESCAPE decides on each step whether to continue
            ' (False exits) and ITER returns the next z. The same dictionary object is passed to
            ' every call, so values written by one call are visible to the next and to the reads
            ' below. Duplicate letters, or a letter equal to "Esc" or "Tol", make Dictionary.Add
            ' throw ArgumentException.
            Case Consultas.EsFamiliaFormula(modo)

                Dim variableDerivadaLetra As String = Nothing
                Dim variables_cPixelLetra As String = Nothing
                Dim finalLetra As String = Nothing
                Dim esPrevio As Boolean = False
                ' The four locals passed here are the ones read below: esPrevio chooses the
                ' branch, and the two letters name the pixel and derivative entries.
                _parametros.DameDatosAlgoritmo(esPrevio, finalLetra, variables_cPixelLetra, variableDerivadaLetra)
                Dim PlanoComplejo As Enumeraciones.TipoPlano = parametros.Plano
                Dim variables() As FormulaVariable = parametros.Formula.Variables

                Dim auxRadioEscape2 As Double = parametros.auxRadioEscape2
                Dim toler As Double = parametros.Tolerancia
                Dim id As String = parametros.Formula.Id

                If esPrevio Then
                    If Consultas.EsModoMandelbrot(modo) Then
                        'Caso de que el usuario haya marcado en el listado: Previo
                        'por tanto puede usar en este paso la variable para alterar constantes definidas por él
                        'pero que necesitan computarse previamente.
                        'Z no sirve para nada en esta iniciación, ya que no es la primera iteración... pero cPixel sí.
                        Dim diccionarioOperacionInicial As New Dictionary(Of String, Object)
                        For Each variable As FormulaVariable In variables
                            If variable.Uso = Enumeraciones.UsoVariable.ITERACION Then
                                ' In Mandelbrot mode the iteration letter holds the start z and
                                ' the pixel letter holds the constant, transformed by the plane
                                ' type.
                                diccionarioOperacionInicial.Add(variable.Letra, z)
                            ElseIf variable.Uso = Enumeraciones.UsoVariable.PIXEL Then
                                diccionarioOperacionInicial.Add(variable.Letra, c)
                                Select Case PlanoComplejo
                                    Case Enumeraciones.TipoPlano.INVERSO
                                        ' INVERSO stores 1/c; MIRROR stores 1/c + c. Other plane
                                        ' types leave c as it is.
                                        diccionarioOperacionInicial(variable.Letra) = Complex.Reciprocal(CType(diccionarioOperacionInicial(variable.Letra), Complex))
                                    Case Enumeraciones.TipoPlano.MIRROR
                                        diccionarioOperacionInicial(variable.Letra) = (Complex.Reciprocal(CType(diccionarioOperacionInicial(variable.Letra), Complex)) + CType(diccionarioOperacionInicial(variable.Letra), Complex))
                                End Select
                            ElseIf variable.Tipo = Enumeraciones.TipoVariable.COMPLEJO Then
                                ' Complex variables are stored as Complex and all other types as
                                ' the Double real part, so the formula code must read each key
                                ' with the matching type.
                                diccionarioOperacionInicial.Add(variable.Letra, variable.Valor)
                            Else
                                diccionarioOperacionInicial.Add(variable.Letra, variable.Valor.Real)
                            End If
                        Next
                        diccionarioOperacionInicial.Add("Esc", auxRadioEscape2)
                        diccionarioOperacionInicial.Add("Tol", toler)

                        ' Runs once before the loop; its return value is ignored, and any effect
                        ' reaches the loop only through the dictionary.
                        Comun.DLLMetodo_PREV.Invoke(Comun.DLLAlgoritmos, New Object() {id, diccionarioOperacionInicial})

                        For i As Integer = 0 To N - 1

                            'DLD
                            If usarMagnitudEscape AndAlso z.Magnitude() > magnitudEscape Then
                                DLD = FO / (i + 1)
                                Return DLD
                            End If

                            If Not usarMagnitudEscape AndAlso Not CBool(Comun.DLLMetodo_ESCAPE.Invoke(Comun.DLLAlgoritmos, New Object() {id, diccionarioOperacionInicial})) Then Exit For

                            ' Here the distance is measured between consecutive z values returned
                            ' by ITER.
                            Dim zn As Complex = CType(Comun.DLLMetodo_ITER.Invoke(Comun.DLLAlgoritmos, New Object() {id, diccionarioOperacionInicial}), Complex)

                            'DLD
                            FO += ppnorm(z, zn, p)

                            ' z changes only for the magnitude test and ppnorm; the dictionary is
                            ' not updated from z here, so ITER has to keep its own state in the
                            ' dictionary.
                            z = zn

                        Next

                    Else ' IRF 

                        Dim diccionarioOperacionInicial As New Dictionary(Of String, Object)
                        For Each variable As FormulaVariable In variables
                            If variable.Uso = Enumeraciones.UsoVariable.ITERACION OrElse variable.Uso = Enumeraciones.UsoVariable.PIXEL Then
                                ' In IRF mode both the iteration and the pixel letters start from
                                ' z, transformed by the plane type.
                                diccionarioOperacionInicial.Add(variable.Letra, z)
                                Select Case PlanoComplejo
                                    Case Enumeraciones.TipoPlano.INVERSO
                                        diccionarioOperacionInicial(variable.Letra) = Complex.Reciprocal(CType(diccionarioOperacionInicial(variable.Letra), Complex))
                                    Case Enumeraciones.TipoPlano.MIRROR
                                        diccionarioOperacionInicial(variable.Letra) = (Complex.Reciprocal(CType(diccionarioOperacionInicial(variable.Letra), Complex)) + CType(diccionarioOperacionInicial(variable.Letra), Complex))
                                End Select
                            ElseIf variable.Tipo = Enumeraciones.TipoVariable.COMPLEJO Then
                                diccionarioOperacionInicial.Add(variable.Letra, variable.Valor)
                            Else
                                diccionarioOperacionInicial.Add(variable.Letra, variable.Valor.Real)
                            End If
                        Next
                        diccionarioOperacionInicial.Add("Esc", auxRadioEscape2)
                        diccionarioOperacionInicial.Add("Tol", toler)

                        Comun.DLLMetodo_PREV.Invoke(Comun.DLLAlgoritmos, New Object() {id, diccionarioOperacionInicial})

                        ' After PREV, the pixel entry is overwritten with the untransformed
                        ' constant c, so the loop sees c rather than the value PREV started from.
                        diccionarioOperacionInicial(variables_cPixelLetra) = c

                        For i As Integer = 0 To N - 1

                            'DLD
                            If usarMagnitudEscape AndAlso z.Magnitude() > magnitudEscape Then
                                DLD = FO / (i + 1)
                                Return DLD
                            End If

                            If Not usarMagnitudEscape AndAlso Not CBool(Comun.DLLMetodo_ESCAPE.Invoke(Comun.DLLAlgoritmos, New Object() {id, diccionarioOperacionInicial})) Then Exit For

                            Dim zn As Complex = CType(Comun.DLLMetodo_ITER.Invoke(Comun.DLLAlgoritmos, New Object() {id, diccionarioOperacionInicial}), Complex)

                            'DLD
                            FO += ppnorm(z, zn, p)

                            z = zn

                        Next

                    End If

                Else 'NO PREVIO

                    If Consultas.EsModoMandelbrot(modo) Then
                        Dim diccionarioOperacionInicial As New Dictionary(Of String, Object)
                        For Each variable As FormulaVariable In variables
                            If variable.Uso = Enumeraciones.UsoVariable.ITERACION Then
                                diccionarioOperacionInicial.Add(variable.Letra, z)
                            ElseIf variable.Uso = Enumeraciones.UsoVariable.PIXEL Then
                                diccionarioOperacionInicial.Add(variable.Letra, c)
                                Select Case PlanoComplejo
                                    Case Enumeraciones.TipoPlano.INVERSO
                                        diccionarioOperacionInicial(variable.Letra) = Complex.Reciprocal(CType(diccionarioOperacionInicial(variable.Letra), Complex))
                                    Case Enumeraciones.TipoPlano.MIRROR
                                        diccionarioOperacionInicial(variable.Letra) = (Complex.Reciprocal(CType(diccionarioOperacionInicial(variable.Letra), Complex)) + CType(diccionarioOperacionInicial(variable.Letra), Complex))
                                End Select
                            ElseIf variable.Tipo = Enumeraciones.TipoVariable.COMPLEJO Then
                                diccionarioOperacionInicial.Add(variable.Letra, variable.Valor)
                            Else
                                diccionarioOperacionInicial.Add(variable.Letra, variable.Valor.Real)
                            End If
                        Next
                        diccionarioOperacionInicial.Add("Esc", auxRadioEscape2)
                        diccionarioOperacionInicial.Add("Tol", toler)

                        Comun.DLLMetodo_PREV.Invoke(Comun.DLLAlgoritmos, New Object() {id, diccionarioOperacionInicial})

                        ' Reads the derivative entry after PREV. The key must exist by then, or
                        ' the indexer throws KeyNotFoundException.
                        Dim derivada As Complex = CType(diccionarioOperacionInicial(variableDerivadaLetra), Complex)

                        For i As Integer = 0 To N - 1

                            'DLD
                            If usarMagnitudEscape AndAlso z.Magnitude() > magnitudEscape Then
                                DLD = FO / (i + 1)
                                Return DLD
                            End If

                            If Not usarMagnitudEscape AndAlso Not CBool(Comun.DLLMetodo_ESCAPE.Invoke(Comun.DLLAlgoritmos, New Object() {id, diccionarioOperacionInicial})) Then Exit For


                            z = CType(Comun.DLLMetodo_ITER.Invoke(Comun.DLLAlgoritmos, New Object() {id, diccionarioOperacionInicial}), Complex)
                            ' The derivative is read back after every ITER call, so ITER must
                            ' write that entry each time.
                            derivada = CType(diccionarioOperacionInicial(variableDerivadaLetra), Complex)

                            'DLD
                            FO += ppnorm(z, derivada, p)

                            z -= derivada

                        Next

                    Else ' IRF 

                        Dim diccionarioOperacionInicial As New Dictionary(Of String, Object)
                        For Each variable As FormulaVariable In variables
                            If variable.Uso = Enumeraciones.UsoVariable.ITERACION OrElse variable.Uso = Enumeraciones.UsoVariable.PIXEL Then
                                diccionarioOperacionInicial.Add(variable.Letra, z)
                                Select Case PlanoComplejo
                                    Case Enumeraciones.TipoPlano.INVERSO
                                        diccionarioOperacionInicial(variable.Letra) = Complex.Reciprocal(CType(diccionarioOperacionInicial(variable.Letra), Complex))
                                    Case Enumeraciones.TipoPlano.MIRROR
                                        diccionarioOperacionInicial(variable.Letra) = (Complex.Reciprocal(CType(diccionarioOperacionInicial(variable.Letra), Complex)) + CType(diccionarioOperacionInicial(variable.Letra), Complex))
                                End Select
                            ElseIf variable.Tipo = Enumeraciones.TipoVariable.COMPLEJO Then
                                diccionarioOperacionInicial.Add(variable.Letra, variable.Valor)
                            Else
                                diccionarioOperacionInicial.Add(variable.Letra, variable.Valor.Real)
                            End If
                        Next
                        diccionarioOperacionInicial.Add("Esc", auxRadioEscape2)
                        diccionarioOperacionInicial.Add("Tol", toler)

                        Comun.DLLMetodo_PREV.Invoke(Comun.DLLAlgoritmos, New Object() {id, diccionarioOperacionInicial})

                        diccionarioOperacionInicial(variables_cPixelLetra) = c

                        ' Read after the pixel entry has been reset to c, so this initial value is
                        ' only used if the loop runs zero times.
                        Dim derivada As Complex = CType(diccionarioOperacionInicial(variableDerivadaLetra), Complex)

                        For i As Integer = 0 To N - 1

                            'DLD
                            If usarMagnitudEscape AndAlso z.Magnitude() > magnitudEscape Then
                                DLD = FO / (i + 1)
                                Return DLD
                            End If

                            If Not usarMagnitudEscape AndAlso Not CBool(Comun.DLLMetodo_ESCAPE.Invoke(Comun.DLLAlgoritmos, New Object() {id, diccionarioOperacionInicial})) Then Exit For


                            z = CType(Comun.DLLMetodo_ITER.Invoke(Comun.DLLAlgoritmos, New Object() {id, diccionarioOperacionInicial}), Complex)
                            derivada = CType(diccionarioOperacionInicial(variableDerivadaLetra), Complex)

                            'DLD
                            FO += ppnorm(z, derivada, p)

                            z -= derivada

                        Next

                    End If

                End If


        End Select

        ' Reached when the loop completes or exits through Exit For, and always divides by the
        ' full N. With N = 0 the loops never run and 0/0 yields NaN.
        DLD = FO / N
        Return DLD

    End Function

    ''' <summary>
    ''' One worker's share of the image; every worker must call it with the same barrier and arrays
    ''' and a distinct hilo below numeroHilos. Worker k handles columns k, k + numeroHilos, and so
    ''' on, in each stage. When Deteniendo is set, a worker leaves the barrier with
    ''' RemoveParticipant, so the workers still running are not left waiting for it.
    ''' </summary>
    Friend Sub CalculaDLD(ByRef Deteniendo As Boolean, ByRef ProgresoSubprocesosEtapa() As Integer, ByRef Etapa As Enumeraciones.EtapasDLD,
                          ByRef barrier As Threading.Barrier, ByRef byteImagen(,) As Byte, ByRef campoDLD(,) As Double, ByRef magnitudMax() As Double, usarMagnitudEscape As Boolean, hilo As Integer, numeroHilos As Integer,
                          Optional rejilla As Enumeraciones.TamañoRejillaAntiAlias = Enumeraciones.TamañoRejillaAntiAlias.x2)

        ' Pixel steps. Example: ZXmin = -2, ZXmax = 2, width = 5 gives r = 1, so columns sit at
        ' -2, -1, 0, 1, 2.
        Dim r As Double = (ZXmax - ZXmin) / (width - 1)
        Dim i As Double = (ZYmax - ZYmin) / (height - 1)
        ' Converts the Enum to its side length k; averaging k×k samples multiplies the sum by
        ' 1/k². For x2, assuming that member converts to 2, this gives 0.25.
        Dim norma = 1 / (CByte(rejilla) * CByte(rejilla))
        ' Updated per pixel but not read later in this method.
        Dim minDlagCalculada As Double = Double.MaxValue
        Dim maxDlagCalculada As Double = Double.MinValue
        Dim xx, yy As Integer
        Dim pxCv, pyCv, z0r, z0i, DLD, sumaDlagRejilla As Double
        Dim z0 As Complex
        Dim C2 As Complex
        Dim vv2, hh2 As Integer

        Etapa = Enumeraciones.EtapasDLD.CAMPO_DLD
        'PIXEL(x, y) ----> campoDLD(x, y)
        For vv2 = hilo To width - 1 Step numeroHilos

            pxCv = ZXmin + vv2 * r 'pixel.real
            For hh2 = 0 To height - 1

                ' Rows run downward from ZYmax, so row 0 is the top edge of the view.
                pyCv = ZYmax - hh2 * i 'pixel.imaginary
                sumaDlagRejilla = 0

                '############################################################################################################################
                '######## $$$ INICIO DEL MALLADO $$$ ########
                For xx = 0 To CByte(rejilla) - 1
                    For yy = 0 To CByte(rejilla) - 1

                        '## Origen de Coordenadas z0Real-z0Imag (Z0) de la órbita
                        z0r = pxCv + xx * r / CByte(rejilla)
                        z0i = pyCv - yy * i / CByte(rejilla)

                        '$. TRANSFORMAR EL PUNTO/PIXEL ( P(Im) -> Zo(C) )
                        If modoMandelbrot Then
                            ' Mandelbrot path: the rotated sample becomes the constant, while the
                            ' orbit always starts at zInicial.
                            C2 = New Complex(z0r, z0i).Rotar(rotacion)

                            If modoInverso Then
                                ' Inverse maps the sample to 1/C2; mirror maps it to 1/C2 + C2.
                                ' Inverse wins if both flags are set.
                                C2 = Complex.Reciprocal(C2)
                            ElseIf modoMirror Then
                                C2 = Complex.Reciprocal(C2) + C2
                            End If

                            z0 = zInicial
                        Else 'julia
                            ' Julia path: the rotated and transformed sample is the starting
                            ' point, and the field c is the constant.
                            z0 = New Complex(z0r, z0i).Rotar(rotacion)

                            If modoInverso Then
                                z0 = Complex.Reciprocal(z0)
                            ElseIf modoMirror Then
                                z0 = Complex.Reciprocal(z0) + z0
                            End If

                            C2 = c
                        End If

                        'Cálculo de la función de Lagrange
                        sumaDlagRejilla += DameLagrangiano(_parametros, z0, C2, N, pnorma, usarMagnitudEscape)

                    Next
                Next
                'Debido al promediado, divide por la norma
                '######### $$$ FIN MALLADO $$$ ##############################################################################################
                '###############################################################################################################################

                DLD = sumaDlagRejilla * norma
                ''''############################################################################################################################
                '$. Guardar nuevos datos
                'Guarda el valor de la función DLD en el conjunto de datos trabajo
                campoDLD(vv2, hh2) = DLD
                minDlagCalculada = Math.Min(minDlagCalculada, DLD)
                maxDlagCalculada = Math.Max(maxDlagCalculada, DLD)

            Next
            ' Progress holds the last finished column index for this worker, not a count of
            ' columns.
            ProgresoSubprocesosEtapa(hilo) = vv2
            ' Leaving before the first SignalAndWait is safe for the other workers only because
            ' RemoveParticipant lowers the count they wait for.
            If Deteniendo Then barrier.RemoveParticipant() : Exit Sub
        Next

        '###############################################################################################
        ' Filtro de Sobel sobre el campoDLD; cada subproceso guarda el máximo de sus columnas
        barrier.SignalAndWait() : Dim maxSobel As Double = 0
        ' Each worker allocates a full-size array but fills only its own columns, which the
        ' normalization loop below reads back using the same column stride.
        Dim campoSobel(width - 1, height - 1) As Double
        ProgresoSubprocesosEtapa(hilo) = 0
        Etapa = Enumeraciones.EtapasDLD.FILTRO_SOBEL
        For vv2 = hilo To width - 1 Step numeroHilos
            For hh2 = 0 To height - 1
                ' Edge pixels clamp to themselves, so border rows and columns use duplicated
                ' neighbours instead of reading out of range.
                Dim arriba As Integer = Math.Max(0, hh2 - 1)
                Dim abajo As Integer = Math.Min(height - 1, hh2 + 1)
                Dim izquierda As Integer = Math.Max(0, vv2 - 1)
                Dim derecha As Integer = Math.Min(width - 1, vv2 + 1)

                Dim izqArriba As Double = campoDLD(izquierda, arriba)
                Dim cenArriba As Double = campoDLD(vv2, arriba)
                Dim derArriba As Double = campoDLD(derecha, arriba)
                Dim izqCentro As Double = campoDLD(izquierda, hh2)
                Dim centro As Double = campoDLD(vv2, hh2)
                Dim derCentro As Double = campoDLD(derecha, hh2)
                Dim izqAbajo As Double = campoDLD(izquierda, abajo)
                Dim cenAbajo As Double = campoDLD(vv2, abajo)
                Dim derAbajo As Double = campoDLD(derecha, abajo)

                ' Horizontal gradient, right minus left with weights 1-2-1. Example: a column step
                ' from 0 to 1 with the centre at 1 gives gx = 4 - 0 = 4 and gy = 0.
                Dim gx As Double = derArriba + 2.0 * derCentro + derAbajo - (izqArriba + 2.0 * izqCentro + izqAbajo)
                ' Vertical gradient, bottom minus top. Because row indices grow downward, this
                ' measures change toward lower imaginary values.
                Dim gy As Double = izqAbajo + 2.0 * cenAbajo + derAbajo - (izqArriba + 2.0 * cenArriba + derArriba)
                Dim magnitud As Double = Math.Sqrt(gx * gx + gy * gy)

                campoSobel(vv2, hh2) = magnitud
                maxSobel = Math.Max(maxSobel, magnitud)
            Next
            ProgresoSubprocesosEtapa(hilo) = vv2
            If Deteniendo Then barrier.RemoveParticipant() : Exit Sub
        Next
        ' Publishes this worker's maximum; the next barrier guarantees that all entries are
        ' written before any worker reads them.
        magnitudMax(hilo) = maxSobel

        '###############################################################################################
        ' Buscar el máximo global entre los máximos de cada subproceso
        barrier.SignalAndWait() : Dim maxCampoDLD As Double = 0
        Dim tempIMG As Double
        For vv2 = 0 To numeroHilos - 1
            If magnitudMax(vv2) > maxCampoDLD Then maxCampoDLD = magnitudMax(vv2)
        Next

        '###############################################################################################
        ' Crea el byteIMG con el campo filtrado, escalado y con corrección gamma
        'byteIMG <--- ( campo / escala * 255)

        ProgresoSubprocesosEtapa(hilo) = 0
        Etapa = Enumeraciones.EtapasDLD.NORMALIZACION
        For vv2 = hilo To width - 1 Step numeroHilos
            For hh2 = 0 To height - 1


                ' A near-zero maximum means the image has no edges; every pixel becomes white
                ' instead of being divided by almost zero.
                If maxCampoDLD < 0.000000000000001 Then
                    tempIMG = 1
                Else
                    ' Exponent 1/2.2 with an inversion, so the strongest edges go dark. Example: a
                    ' ratio of 0.5 gives 0.5^0.4545 ≈ 0.730, then 1 - 0.730 = 0.270, and 255·0.270
                    ' ≈ 69.
                    tempIMG = 1 - (campoSobel(vv2, hh2) / maxCampoDLD) ^ 0.45454545454545453
                End If

                Dim gamma As Integer = CInt(255 * (tempIMG))

                ' Clamps the value so that CByte stays within 0–255.
                gamma = Math.Min(Math.Max(gamma, 0), 255)

                byteImagen(vv2, hh2) = CByte(gamma)
                If Deteniendo Then barrier.RemoveParticipant() : Exit Sub
            Next
            ProgresoSubprocesosEtapa(hilo) = vv2
            If Deteniendo Then barrier.RemoveParticipant() : Exit Sub
        Next

        ' Every worker finishes its bytes before any of them marks the stage as NINGUNA.
        barrier.SignalAndWait() 'revisado
        Etapa = Enumeraciones.EtapasDLD.NINGUNA

    End Sub
    ''' <summary>
    ''' Same stages and barrier protocol as CalculaDLD, but the rows of each assigned column run
    ''' concurrently through Parallel.For.
    ''' </summary>
    Friend Sub CalculaDLD_parallel(ByRef deteniendo As Boolean, ByRef progresoSubprocesosEtapa() As Integer, ByRef etapa As Enumeraciones.EtapasDLD,
                          ByRef barrier As Threading.Barrier, ByRef byteImagen(,) As Byte, ByRef campoDLD(,) As Double, ByRef magnitudMax() As Double, usarMagnitudEscape As Boolean, hilo As Integer, numeroHilos As Integer,
                          Optional rejilla As Enumeraciones.TamañoRejillaAntiAlias = Enumeraciones.TamañoRejillaAntiAlias.x2)

        If byteImagen Is Nothing Then Throw New ArgumentNullException(NameOf(byteImagen))

        Dim r As Double = (ZXmax - ZXmin) / (width - 1)
        Dim i As Double = (ZYmax - ZYmin) / (height - 1)
        Dim norma = 1 / (CByte(rejilla) * CByte(rejilla))
        ' Local copies of the ByRef arrays, because Visual Basic lambdas cannot use ByRef
        ' parameters. The copies point to the same arrays, so writes still reach the caller.
        Dim campo(,) As Double = campoDLD
        Dim imagen(,) As Byte = byteImagen
        Dim minDlagCalculada As Double = Double.MaxValue
        Dim maxDlagCalculada As Double = Double.MinValue
        ' Guards the min/max pair, which concurrent row tasks update.
        Dim bloqueo As New Object

        '######################################################################################################################################
        etapa = Enumeraciones.EtapasDLD.CAMPO_DLD
        'PIXEL(x, y) ----> campoDLD(x, y)
        For vv2 = hilo To width - 1 Step numeroHilos
            Dim pxCv As Double = ZXmin + vv2 * r 'pixel.real...

            '###################################################################################################################################
            '############## INICIO PARALELIZADO DLD Parallel.For #################################################################################
            Threading.Tasks.Parallel.For(0, height, Sub(hh2)
                    ' Declared inside the lambda so that each row task has its own sample state.
                    Dim z0r, z0i, pyCv As Double
                    Dim DLD, sumaDlagRejilla As Double
                    Dim C2 As Complex
                    Dim z0 As Complex

                    pyCv = ZYmax - hh2 * i 'pixel.imaginary
                    sumaDlagRejilla = 0

                    '######## $$$ INICIO DEL MALLADO $$$ ########
                    For xx = 0 To CByte(rejilla) - 1
                        For yy = 0 To CByte(rejilla) - 1

                            '## Origen de Coordenadas z0Real-z0Imag (Z0) de la órbita
                            z0r = pxCv + xx * (r / CByte(rejilla))
                            z0i = pyCv - yy * (i / CByte(rejilla))

                            '$. TRANSFORMAR EL PUNTO/PIXEL ( P(Im) -> Zo(C) )
                            If modoMandelbrot Then
                                C2 = New Complex(z0r, z0i).Rotar(rotacion)

                                If modoInverso Then
                                    C2 = Complex.Reciprocal(C2)
                                ElseIf modoMirror Then
                                    C2 = Complex.Reciprocal(C2) + C2
                                End If

                                z0 = zInicial
                            Else 'julia
                                z0 = New Complex(z0r, z0i).Rotar(rotacion)

                                If modoInverso Then
                                    z0 = Complex.Reciprocal(z0)
                                ElseIf modoMirror Then
                                    z0 = Complex.Reciprocal(z0) + z0
                                End If

                                C2 = c
                            End If

                            'Cálculo de la función de Lagrange
                            sumaDlagRejilla += DameLagrangiano(_parametros, z0, C2, N, pnorma, usarMagnitudEscape)

                        Next
                    Next

                    'Debido al promediado, divide por la norma
                    DLD = sumaDlagRejilla * norma

                    'Guarda el valor de la función DLD en el conjunto de datos trabajo
                    campo(vv2, hh2) = DLD
                    SyncLock bloqueo
                        minDlagCalculada = Math.Min(minDlagCalculada, DLD)
                        maxDlagCalculada = Math.Max(maxDlagCalculada, DLD)
                    End SyncLock
                End Sub)

            '############## FIN PARALELIZADO DLD Parallel.For #################################################################################
            '###################################################################################################################################

            progresoSubprocesosEtapa(hilo) = vv2
            If deteniendo Then barrier.RemoveParticipant() : Exit Sub
        Next
        '###############################################################################################
        ' Filtro de Sobel sobre el campoDLD; cada subproceso guarda el máximo de sus columnas
        barrier.SignalAndWait()
        Dim bloqueoSobel As New Object
        Dim maxSobel As Double = 0
        Dim campoSobel(width - 1, height - 1) As Double
        progresoSubprocesosEtapa(hilo) = 0
        etapa = Enumeraciones.EtapasDLD.FILTRO_SOBEL
        For vv2 = hilo To width - 1 Step numeroHilos
            ' Only this column's rows are written, so campoSobel needs no lock; only the shared
            ' maximum does.
            Threading.Tasks.Parallel.For(0, height, Sub(hh2)
                    Dim arriba As Integer = Math.Max(0, hh2 - 1)
                    Dim abajo As Integer = Math.Min(height - 1, hh2 + 1)
                    Dim izquierda As Integer = Math.Max(0, vv2 - 1)
                    Dim derecha As Integer = Math.Min(width - 1, vv2 + 1)

                    Dim izqArriba As Double = campo(izquierda, arriba)
                    Dim cenArriba As Double = campo(vv2, arriba)
                    Dim derArriba As Double = campo(derecha, arriba)
                    Dim izqCentro As Double = campo(izquierda, hh2)
                    ' The centre value is skipped because its Sobel weight is zero in both
                    ' gradients.
                    Dim derCentro As Double = campo(derecha, hh2)
                    Dim izqAbajo As Double = campo(izquierda, abajo)
                    Dim cenAbajo As Double = campo(vv2, abajo)
                    Dim derAbajo As Double = campo(derecha, abajo)

                    Dim gx As Double = derArriba + 2.0 * derCentro + derAbajo - (izqArriba + 2.0 * izqCentro + izqAbajo)
                    Dim gy As Double = izqAbajo + 2.0 * cenAbajo + derAbajo - (izqArriba + 2.0 * cenArriba + derArriba)
                    Dim magnitud As Double = Math.Sqrt(gx * gx + gy * gy)

                    campoSobel(vv2, hh2) = magnitud
                    ' Row tasks share maxSobel, so the compare-and-set is serialized.
                    SyncLock bloqueoSobel
                        If magnitud > maxSobel Then maxSobel = magnitud
                    End SyncLock
                End Sub)
            progresoSubprocesosEtapa(hilo) = vv2
            If deteniendo Then barrier.RemoveParticipant() : Exit Sub
        Next
        magnitudMax(hilo) = maxSobel

        '###############################################################################################
        ' Buscar el máximo global entre los máximos de cada subproceso
        barrier.SignalAndWait() : Dim maxCampoDLD As Double = 0
        ' Same reduction as the sequential version: the maximum over all workers' Sobel maxima.
        For vv2 = 0 To numeroHilos - 1
            maxCampoDLD = Math.Max(maxCampoDLD, magnitudMax(vv2))
        Next

        '###############################################################################################
        ' Crea el byteIMG con el campo filtrado, escalado y con corrección gamma
        'byteIMG <--- ( campo / escala * 255)

        progresoSubprocesosEtapa(hilo) = 0
        etapa = Enumeraciones.EtapasDLD.NORMALIZACION
        For vv2 = hilo To width - 1 Step numeroHilos
            Threading.Tasks.Parallel.For(0, height, Sub(hh2)

                    Dim tempIMG As Double
                    ' A flat field produces a white image, as in the sequential version.
                    If maxCampoDLD < 0.000000000000001 Then
                        tempIMG = 1.0
                    Else
                        ' Same gamma mapping: values near the maximum go toward 0 (dark), and zero
                        ' gradient gives 255.
                        tempIMG = (1.0 - (campoSobel(vv2, hh2) / maxCampoDLD) ^ 0.45454545454545453)
                    End If
                    Dim gamma As Integer = CInt(255.0 * (tempIMG))
                    gamma = Math.Min(Math.Max(gamma, 0), 255)
                    imagen(vv2, hh2) = CByte(gamma)

                End Sub)
            progresoSubprocesosEtapa(hilo) = vv2
        Next

        ' Final rendezvous; after it, every column of imagen has been written.
        barrier.SignalAndWait() 'revisado
        etapa = Enumeraciones.EtapasDLD.NINGUNA
    End Sub

End Class
