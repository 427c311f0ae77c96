''' <summary>
''' Shows a picture of the formula behind the fractal algorithm of the main form's active canvas,
''' and keeps the main form's "view formulas" menu item in step with this window.
''' ConfiguraFormulario picks one image resource by testing the active algorithm against a chain of
''' Consultas predicates, then resizes the window to fit it and attaches a tooltip with the
''' algorithm's name. The form's events only change the menu item's CheckState: Checked while
''' active, Indeterminate while open but inactive, and unchecked on closing. Whenever there is no
''' canvas or no known algorithm, the DESHABILITADO branch blanks the viewer.
''' </summary>
Friend Class DLGVisorFormulas

    ''' <summary>
    ''' One tooltip instance is reused on every configuration; the disabled branch clears its texts
    ''' with RemoveAll instead of creating a new one.
    ''' </summary>
    Private TTAyudaVisor As New ToolTip

#Region "Eventos"

    Private Sub DLGVisorFormulas_FormClosing(ByVal sender As Object, _
                                             ByVal e As FormClosingEventArgs) _
                                             Handles MyBase.FormClosing

        ' Disables and hides the window before unchecking the menu item, so the item never shows
        ' as checked for a window that is gone.
        Enabled = False
        Hide()
        MainFormInstance.SubmenuVerVisorFormulas.Checked = False

    End Sub

    Private Sub DLGVisorFormulas_Deactivate(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Deactivate

        ' Checked is also True when CheckState is Indeterminate, so a second deactivation leaves
        ' the item Indeterminate; an unchecked item stays unchecked, so closing is not undone.
        If MainFormInstance.SubmenuVerVisorFormulas.Checked Then
            MainFormInstance.SubmenuVerVisorFormulas.CheckState = CheckState.Indeterminate
        End If

    End Sub

    Private Sub DLGVisorFormulas_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated

        ' Restores the full check whenever the window regains focus, reversing the Indeterminate
        ' state set on Deactivate.
        MainFormInstance.SubmenuVerVisorFormulas.CheckState = CheckState.Checked

    End Sub

#End Region

#Region "Métodos"

    Friend Sub ConfiguraFormulario(Modo As Enumeraciones.ModoConfiguracionFormularios)

        Select Case Modo

            ' Light mode deliberately changes nothing, leaving the current image, icon and tooltip
            ' as they are.
            Case Enumeraciones.ModoConfiguracionFormularios.LIGERO

            Case Enumeraciones.ModoConfiguracionFormularios.PROCESANDO, _
                 Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO, _
                 Enumeraciones.ModoConfiguracionFormularios.CALCULANDO

                ' Without an available canvas for the active form there is no algorithm to read,
                ' so the viewer falls through to the disabled branch below.
                If MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) Then

                    Icon = My.Resources.CirculoSi
                    PBVisor.BackColor = Color.White

                    Dim Formula As Image = Nothing

                    With MainFormInstance.FRMActivo._Parametros

                        ' Select Case True runs only the first case whose condition is True, so
                        ' order matters. An algorithm matching several predicates gets the
                        ' earliest listed image. Moving a case changes which formula is shown.
                        Select Case True
                            Case Consultas.EsFamiliaMandelbrot(.Algoritmo)
                                Formula = My.Resources.Mandelbrot
                            Case Consultas.EsFamiliaBurningShip(.Algoritmo)
                                Formula = My.Resources.BurningShip
                            ' Spider, Manowar, IRF and Nova each need a second predicate
                            ' (Mandelbrot/Julia mode or numeric component) to pick among their
                            ' variants; a family member matching none of its listed variants falls
                            ' through to later cases and can end in Case Else.
                            Case Consultas.EsFamiliaSpider(.Algoritmo) AndAlso Consultas.EsModoMandelbrot(.Algoritmo)
                                Formula = My.Resources.SpiderMandelbrot
                            Case Consultas.EsFamiliaSpider(.Algoritmo) AndAlso Consultas.EsModoJulia(.Algoritmo)
                                Formula = My.Resources.SpiderJulia
                            Case Consultas.EsFamiliaManowar(.Algoritmo) AndAlso Consultas.EsModoMandelbrot(.Algoritmo)
                                Formula = My.Resources.ManowarMandelbrot
                            Case Consultas.EsFamiliaManowar(.Algoritmo) AndAlso Consultas.EsModoJulia(.Algoritmo)
                                Formula = My.Resources.ManowarJulia
                            Case Consultas.EsFamiliaLambda(.Algoritmo)
                                Formula = My.Resources.Lambda
                            Case Consultas.EsMagnetTipo1(.Algoritmo)
                                Formula = My.Resources.Magnet1
                            Case Consultas.EsMagnetTipo2(.Algoritmo)
                                Formula = My.Resources.Magnet2
                            Case Consultas.EsFamiliaPhoenix(.Algoritmo)
                                Formula = My.Resources.Phoenix
                            Case Consultas.EsFamiliaIRF(.Algoritmo) AndAlso Consultas.EsComponenteNewton(.Algoritmo)
                                Formula = My.Resources.Newton
                            Case Consultas.EsFamiliaIRF(.Algoritmo) AndAlso Consultas.EsComponenteHalley(.Algoritmo)
                                Formula = My.Resources.Halley
                            Case Consultas.EsFamiliaIRF(.Algoritmo) AndAlso Consultas.EsComponenteSecante(.Algoritmo)
                                Formula = My.Resources.Secante
                            Case Consultas.EsFamiliaIRF(.Algoritmo) AndAlso Consultas.EsComponenteHouseholder(.Algoritmo)
                                Formula = My.Resources.Householder
                            Case Consultas.EsFamiliaIRF(.Algoritmo) AndAlso Consultas.EsComponenteSchroder(.Algoritmo)
                                Formula = My.Resources.Schroder
                            Case Consultas.EsFamiliaIRF(.Algoritmo) AndAlso Consultas.EsComponenteSteffensen(.Algoritmo)
                                Formula = My.Resources.Steffensen
                            Case Consultas.EsFamiliaIRF(.Algoritmo) AndAlso Consultas.EsComponenteLaguerre(.Algoritmo)
                                Formula = My.Resources.Laguerre
                            Case Consultas.EsFamiliaIRF(.Algoritmo) AndAlso Consultas.EsComponenteMuller(.Algoritmo)
                                Formula = My.Resources.Muller
                            Case Consultas.EsFamiliaIRF(.Algoritmo) AndAlso Consultas.EsComponenteParhalley(.Algoritmo)
                                Formula = My.Resources.Parhalley
                            Case Consultas.EsFamiliaIRF(.Algoritmo) AndAlso Consultas.EsComponenteWhittaker(.Algoritmo)
                                Formula = My.Resources.Whittaker
                            Case Consultas.EsFamiliaIRF(.Algoritmo) AndAlso Consultas.EsComponenteChebyshev(.Algoritmo)
                                Formula = My.Resources.Chebyshev
                            Case Consultas.EsFamiliaNova(.Algoritmo) AndAlso Consultas.EsComponenteNewton(.Algoritmo)
                                Formula = My.Resources.NovaNewton
                            Case Consultas.EsFamiliaNova(.Algoritmo) AndAlso Consultas.EsComponenteHalley(.Algoritmo)
                                Formula = My.Resources.NovaHalley
                            Case Consultas.EsFamiliaNova(.Algoritmo) AndAlso Consultas.EsComponenteHouseholder(.Algoritmo)
                                Formula = My.Resources.NovaHouseholder
                            Case Consultas.EsFamiliaNova(.Algoritmo) AndAlso Consultas.EsComponenteSchroder(.Algoritmo)
                                Formula = My.Resources.NovaSchroder
                            Case Consultas.EsFamiliaNova(.Algoritmo) AndAlso Consultas.EsComponenteWhittaker(.Algoritmo)
                                Formula = My.Resources.NovaWhittaker
                            Case Consultas.EsFamiliaNova(.Algoritmo) AndAlso Consultas.EsComponenteChebyshev(.Algoritmo)
                                Formula = My.Resources.NovaChebyshev
                            Case Consultas.EsFamiliaFatou(.Algoritmo)
                                Formula = My.Resources.Fatou
                            Case Consultas.EsFamiliaCollatz(.Algoritmo)
                                Formula = My.Resources.Collatz
                            Case Consultas.EsFamiliaBifurcacion(.Algoritmo)
                                ' Inside the bifurcation family, e.g. BIFLOGISTICA gives
                                ' Logistica, while any other bifurcation algorithm not listed here
                                ' falls back to the Mandelbrot image.
                                Select Case .Algoritmo
                                    Case Enumeraciones.AlgoritmoFractal.BIFLYAPUNOVL
                                        Formula = My.Resources.LogisticaLyapunov
                                    Case Enumeraciones.AlgoritmoFractal.BIFLYAPUNOVM
                                        Formula = My.Resources.MandelbrotLyapunov
                                    Case Enumeraciones.AlgoritmoFractal.BIFLOGISTICA
                                        Formula = My.Resources.Logistica
                                    Case Else
                                        Formula = My.Resources.Mandelbrot
                                End Select
                            Case Consultas.EsFamiliaBuddhabrot(.Algoritmo)
                                Formula = My.Resources.Mandelbrot
                            Case Consultas.EsFamiliaMandelbox2D(.Algoritmo)
                                Formula = My.Resources.Mandelbox2D
                            Case Consultas.EsFamiliaIFS(.Algoritmo)
                                Formula = My.Resources.IFS
                            Case .Algoritmo = Enumeraciones.AlgoritmoFractal.LORENZ_ATTRACTOR
                                Formula = My.Resources.LorenzAttractor
                            Case .Algoritmo = Enumeraciones.AlgoritmoFractal.SIMONE_ATTRACTOR
                                Formula = My.Resources.SimoneAttractor
                            Case Else
                                ' An unrecognised algorithm reuses the disabled branch, and Exit
                                ' Sub skips the image and tooltip steps, which would otherwise run
                                ' with Formula still Nothing.
                                ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO)
                                Exit Sub
                        End Select

                    End With

                    ' Copies the resource image into a new Bitmap the form owns, so the resource
                    ' instance can be disposed right away.
                    Dim Ayuda As New Bitmap(Formula)
                    Formula.Dispose()
                    ' Sets the copy's resolution to the Width and Height of PPP, so its DPI
                    ' follows those values and not the resource's own.
                    Ayuda.SetResolution(PPP.Width, PPP.Height)
                    ' Sizes the client area to the bitmap's pixel size, e.g. a 400×120 image gives
                    ' a 400×120 client area, so the picture fills the window without scaling or
                    ' margins.
                    SetClientSizeCore(Ayuda.Width, Ayuda.Height)
                    ' The old image is saved first and disposed only after the new one is
                    ' assigned, so the PictureBox never holds a disposed image.
                    Dim Anterior As Image = PBVisor.Image
                    PBVisor.Image = Ayuda
                    If Anterior IsNot Nothing Then Anterior.Dispose()

                    'Tooltip

                    TTAyudaVisor.InitialDelay = 1000
                    ' Delays are in milliseconds: the balloon appears after one second and stays
                    ' up for ten.
                    TTAyudaVisor.AutoPopDelay = 10000
                    TTAyudaVisor.ReshowDelay = 0
                    TTAyudaVisor.IsBalloon = True
                    TTAyudaVisor.BackColor = ColorAzulClaro

                    ' The tooltip text is the display name that Diccionarios.TipoAlgoritmoNombre
                    ' gives for the active algorithm, so hovering the formula shows which fractal
                    ' it belongs to.
                    TTAyudaVisor.SetToolTip(PBVisor, Diccionarios.TipoAlgoritmoNombre(MainFormInstance.FRMActivo._Parametros.Algoritmo))

                Else

                    ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO)

                End If

            Case Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO

                ' The disabled look is a black background with the "no" icon and no image or
                ' tooltip. It is reached directly and from both fallback paths above.
                PBVisor.BackColor = Color.Black
                Icon = My.Resources.CirculoNo
                PBVisor.Image = Nothing
                TTAyudaVisor.RemoveAll()

        End Select

    End Sub

#End Region

    Private Sub DLGVisorFormulas_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        ' After each user resize this form is passed as a one-element array, with 35 and 35, to
        ' the main form's CompruebaCampoMagnetico.
        MainFormInstance.CompruebaCampoMagnetico(New Form() {Me}, 35, 35)
    End Sub
End Class
