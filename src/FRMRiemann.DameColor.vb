Imports System.Numerics

Partial Friend Class FRMRiemann
    Inherits Form

    ''' <summary>
    ''' Returns the color for the point (X, Y); X becomes the real part and Y the imaginary part of
    ''' the Complex passed on. The algorithm comes from _Parametros.Algoritmo, not from _Dibujo, so
    ''' the two must describe the same fractal. auxOpacidad is a Byte (0 to 255) and is forwarded
    ''' unchanged on every branch, as are SubSaltoUF and SubSaltoVF. FormulaRadioEscape and the
    ''' three NombreVariable names are read only by the FORMULA branches; every other branch ignores
    ''' them.
    ''' </summary>
    Private Function DameColor(_Dibujo As AlgoritmoDibujo, auxOpacidad As Byte, X As Double, Y As Double, SubSaltoUF As Double, SubSaltoVF As Double, FormulaRadioEscape As Boolean, NombreVariableI As String, NombreVariableP As String, NombreVariableT As String) As Color

        ' Each branch returns at once, so exactly one drawing method runs per call. A new
        ' AlgoritmoFractal member needs its own Case here, otherwise it falls through to Case Else
        ' and gets no drawing at all.
        Select Case _Parametros.Algoritmo
            Case Enumeraciones.AlgoritmoFractal.MANDELBROT, Enumeraciones.AlgoritmoFractal.MANDELBROTI, Enumeraciones.AlgoritmoFractal.MANDELBROTM
                ' Worked example: with Algoritmo set to MANDELBROTI and the point X = -0.5, Y =
                ' 0.25, this branch calls _Dibujo.MANDELBROT(New Complex(-0.5, 0.25), SubSaltoUF,
                ' SubSaltoVF). The color it returns goes to MezclaColoresAlpha_RGB with
                ' Color.Black and auxOpacidad, the same call MANDELBROT or MANDELBROTM would
                ' produce.
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.MANDELBROT(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            ' The same triple pattern repeats from here down to COLLATZ. Each group's drawing
            ' method is named after its base member, so renaming a method means editing only its
            ' own branch.
            Case Enumeraciones.AlgoritmoFractal.JULIA, Enumeraciones.AlgoritmoFractal.JULIAI, Enumeraciones.AlgoritmoFractal.JULIAM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.JULIA(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.PHOENIXM, Enumeraciones.AlgoritmoFractal.PHOENIXMI, Enumeraciones.AlgoritmoFractal.PHOENIXMM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.PHOENIXM(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.PHOENIXJ, Enumeraciones.AlgoritmoFractal.PHOENIXJI, Enumeraciones.AlgoritmoFractal.PHOENIXJM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.PHOENIXJ(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.BURNINGSHIPM, Enumeraciones.AlgoritmoFractal.BURNINGSHIPMI, Enumeraciones.AlgoritmoFractal.BURNINGSHIPMM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.BURNINGSHIPM(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.BURNINGSHIPJ, Enumeraciones.AlgoritmoFractal.BURNINGSHIPJI, Enumeraciones.AlgoritmoFractal.BURNINGSHIPJM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.BURNINGSHIPJ(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.SPIDERM, Enumeraciones.AlgoritmoFractal.SPIDERMI, Enumeraciones.AlgoritmoFractal.SPIDERMM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.SPIDERM(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.SPIDERJ, Enumeraciones.AlgoritmoFractal.SPIDERJI, Enumeraciones.AlgoritmoFractal.SPIDERJM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.SPIDERJ(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.MANOWARM, Enumeraciones.AlgoritmoFractal.MANOWARMI, Enumeraciones.AlgoritmoFractal.MANOWARMM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.MANOWARM(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.MANOWARJ, Enumeraciones.AlgoritmoFractal.MANOWARJI, Enumeraciones.AlgoritmoFractal.MANOWARJM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.MANOWARJ(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.LAMBDAM, Enumeraciones.AlgoritmoFractal.LAMBDAMI, Enumeraciones.AlgoritmoFractal.LAMBDAMM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.LAMBDAM(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.LAMBDAJ, Enumeraciones.AlgoritmoFractal.LAMBDAJI, Enumeraciones.AlgoritmoFractal.LAMBDAJM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.LAMBDAJ(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.MAGNET1M, Enumeraciones.AlgoritmoFractal.MAGNET1MI, Enumeraciones.AlgoritmoFractal.MAGNET1MM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.MAGNET1M(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.MAGNET1J, Enumeraciones.AlgoritmoFractal.MAGNET1JI, Enumeraciones.AlgoritmoFractal.MAGNET1JM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.MAGNET1J(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.MAGNET2M, Enumeraciones.AlgoritmoFractal.MAGNET2MI, Enumeraciones.AlgoritmoFractal.MAGNET2MM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.MAGNET2M(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.MAGNET2J, Enumeraciones.AlgoritmoFractal.MAGNET2JI, Enumeraciones.AlgoritmoFractal.MAGNET2JM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.MAGNET2J(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.NEWTON, Enumeraciones.AlgoritmoFractal.NEWTONI, Enumeraciones.AlgoritmoFractal.NEWTONM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.NEWTON(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.HALLEY, Enumeraciones.AlgoritmoFractal.HALLEYI, Enumeraciones.AlgoritmoFractal.HALLEYM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.HALLEY(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.SECANTE, Enumeraciones.AlgoritmoFractal.SECANTEI, Enumeraciones.AlgoritmoFractal.SECANTEM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.SECANTE(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.HOUSEHOLDER, Enumeraciones.AlgoritmoFractal.HOUSEHOLDERI, Enumeraciones.AlgoritmoFractal.HOUSEHOLDERM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.HOUSEHOLDER(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.SCHRODER, Enumeraciones.AlgoritmoFractal.SCHRODERI, Enumeraciones.AlgoritmoFractal.SCHRODERM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.SCHRODER(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.STEFFENSEN, Enumeraciones.AlgoritmoFractal.STEFFENSENI, Enumeraciones.AlgoritmoFractal.STEFFENSENM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.STEFFENSEN(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.LAGUERRE, Enumeraciones.AlgoritmoFractal.LAGUERREI, Enumeraciones.AlgoritmoFractal.LAGUERREM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.LAGUERRE(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.MULLER, Enumeraciones.AlgoritmoFractal.MULLERI, Enumeraciones.AlgoritmoFractal.MULLERM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.MULLER(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.PARHALLEY, Enumeraciones.AlgoritmoFractal.PARHALLEYI, Enumeraciones.AlgoritmoFractal.PARHALLEYM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.PARHALLEY(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.WHITTAKER, Enumeraciones.AlgoritmoFractal.WHITTAKERI, Enumeraciones.AlgoritmoFractal.WHITTAKERM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.WHITTAKER(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.CHEBYSHEV, Enumeraciones.AlgoritmoFractal.CHEBYSHEVI, Enumeraciones.AlgoritmoFractal.CHEBYSHEVM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.CHEBYSHEV(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            ' The NOVA members come in M and J pairs for each suffix (N, H, HO, SC, W, C), and
            ' each member maps to the drawing method of the same name. When adding a suffix, add
            ' both the M and the J branch.
            Case Enumeraciones.AlgoritmoFractal.NOVAMN, Enumeraciones.AlgoritmoFractal.NOVAMNI, Enumeraciones.AlgoritmoFractal.NOVAMNM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.NOVAMN(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.NOVAJN, Enumeraciones.AlgoritmoFractal.NOVAJNI, Enumeraciones.AlgoritmoFractal.NOVAJNM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.NOVAJN(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.NOVAMH, Enumeraciones.AlgoritmoFractal.NOVAMHI, Enumeraciones.AlgoritmoFractal.NOVAMHM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.NOVAMH(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.NOVAJH, Enumeraciones.AlgoritmoFractal.NOVAJHI, Enumeraciones.AlgoritmoFractal.NOVAJHM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.NOVAJH(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.NOVAMHO, Enumeraciones.AlgoritmoFractal.NOVAMHOI, Enumeraciones.AlgoritmoFractal.NOVAMHOM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.NOVAMHO(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.NOVAJHO, Enumeraciones.AlgoritmoFractal.NOVAJHOI, Enumeraciones.AlgoritmoFractal.NOVAJHOM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.NOVAJHO(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.NOVAMSC, Enumeraciones.AlgoritmoFractal.NOVAMSCI, Enumeraciones.AlgoritmoFractal.NOVAMSCM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.NOVAMSC(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.NOVAJSC, Enumeraciones.AlgoritmoFractal.NOVAJSCI, Enumeraciones.AlgoritmoFractal.NOVAJSCM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.NOVAJSC(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.NOVAMW, Enumeraciones.AlgoritmoFractal.NOVAMWI, Enumeraciones.AlgoritmoFractal.NOVAMWM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.NOVAMW(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.NOVAJW, Enumeraciones.AlgoritmoFractal.NOVAJWI, Enumeraciones.AlgoritmoFractal.NOVAJWM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.NOVAJW(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.NOVAMC, Enumeraciones.AlgoritmoFractal.NOVAMCI, Enumeraciones.AlgoritmoFractal.NOVAMCM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.NOVAMC(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.NOVAJC, Enumeraciones.AlgoritmoFractal.NOVAJCI, Enumeraciones.AlgoritmoFractal.NOVAJCM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.NOVAJC(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.FATOU, Enumeraciones.AlgoritmoFractal.FATOUI, Enumeraciones.AlgoritmoFractal.FATOUM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.FATOU(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            Case Enumeraciones.AlgoritmoFractal.COLLATZ, Enumeraciones.AlgoritmoFractal.COLLATZI, Enumeraciones.AlgoritmoFractal.COLLATZM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.COLLATZ(New Complex(X, Y), SubSaltoUF, SubSaltoVF))
            ' From here on the enum members are no longer I/M triples. These branches also pass
            ' _Parametros.Algoritmo to the drawing method, so it receives the exact member
            ' selected. Here that is BIFLYAPUNOVL or BIFLYAPUNOVM, which share BIFLYAPUNOV.
            Case Enumeraciones.AlgoritmoFractal.BIFLYAPUNOVL, Enumeraciones.AlgoritmoFractal.BIFLYAPUNOVM
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.BIFLYAPUNOV(New Complex(X, Y), _Parametros.Algoritmo, SubSaltoUF, SubSaltoVF))
            ' MANDELBOX2DORIGINAL and its XRAY member go to MANDELBOX2DOriginal, a separate method
            ' from the one that serves the rounded and squared members in the next branch.
            Case Enumeraciones.AlgoritmoFractal.MANDELBOX2DORIGINAL, Enumeraciones.AlgoritmoFractal.MANDELBOX2DORIGINALXRAY
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.MANDELBOX2DOriginal(New Complex(X, Y), _Parametros.Algoritmo, SubSaltoUF, SubSaltoVF))
            ' Four members share MANDELBOX2D. The Algoritmo value passed in is the only argument
            ' that tells rounded from squared and plain from XRAY at this call.
            Case Enumeraciones.AlgoritmoFractal.MANDELBOX2DROUNDED, Enumeraciones.AlgoritmoFractal.MANDELBOX2DSQUARED, Enumeraciones.AlgoritmoFractal.MANDELBOX2DROUNDEDXRAY, Enumeraciones.AlgoritmoFractal.MANDELBOX2DSQUAREDXRAY
                Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.MANDELBOX2D(New Complex(X, Y), _Parametros.Algoritmo, SubSaltoUF, SubSaltoVF))

            Case Enumeraciones.AlgoritmoFractal.FORMULAM, Enumeraciones.AlgoritmoFractal.FORMULAMI, Enumeraciones.AlgoritmoFractal.FORMULAMM
                ' Worked example: FORMULAMM with FormulaRadioEscape = True runs FORMULAM_E. The
                ' same member with False runs FORMULAM_T, and only then is NombreVariableT used.
                If FormulaRadioEscape Then
                    Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.FORMULAM_E(New Complex(X, Y), SubSaltoUF, SubSaltoVF, NombreVariableI, NombreVariableP))
                Else
                    Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.FORMULAM_T(New Complex(X, Y), SubSaltoUF, SubSaltoVF, NombreVariableI, NombreVariableP, NombreVariableT))
                End If

            ' Mirrors the FORMULAM branch but calls the FORMULAJ_ methods. Keep both branches in
            ' step when the formula methods' parameters change, since each pair takes the same
            ' argument order.
            Case Enumeraciones.AlgoritmoFractal.FORMULAJ, Enumeraciones.AlgoritmoFractal.FORMULAJI, Enumeraciones.AlgoritmoFractal.FORMULAJM
                If FormulaRadioEscape Then
                    Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.FORMULAJ_E(New Complex(X, Y), SubSaltoUF, SubSaltoVF, NombreVariableI, NombreVariableP))
                Else
                    Return Colores.MezclaColoresAlpha_RGB(Color.Black, auxOpacidad, _Dibujo.FORMULAJ_T(New Complex(X, Y), SubSaltoUF, SubSaltoVF, NombreVariableI, NombreVariableP, NombreVariableT))
                End If

            ' An unmatched member runs no statement here, so the function ends without a Return.
            ' Visual Basic then yields Nothing, the default Color value, and no blend with black
            ' takes place for that point.
            Case Else

        End Select
    End Function

    ''' <summary>
    ''' Shows the form's localized information message through the single dialog reference held in
    ''' Mensaje01. While that dialog is visible, further clicks bring it forward instead of creating
    ''' another.
    ''' </summary>
    Private Sub PInfoH_Click(sender As Object, e As EventArgs) Handles PInfoH.Click
        ' Mensaje01 must already refer to a dialog object before the first click, because its
        ' Visible property is read before anything is assigned to it here.
        If Not Mensaje01.Visible Then
            ' Replaces the hidden instance with a new dialog and drops the old reference. The
            ' title and text are the resource strings FRMRiemann_Mensaje01_Titulo and
            ' FRMRiemann_Mensaje01_Texto, looked up in Recursos with the CIRecursos culture, and
            ' the dialog gets the system information icon.
            Mensaje01 = New DLGInformacionEnlace(Recursos.GetString("FRMRiemann_Mensaje01_Titulo", CIRecursos), Recursos.GetString("FRMRiemann_Mensaje01_Texto", CIRecursos), Nothing, Nothing, SystemIcons.Information, False)
        Else
            ' Activates the dialog that is already visible rather than building a second copy, so
            ' Mensaje01 keeps pointing at the same instance.
            Mensaje01.Activate()
        End If
    End Sub

End Class
