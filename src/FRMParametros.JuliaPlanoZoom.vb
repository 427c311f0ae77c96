' Handles the parameter form's controls for the complex plane, the Julia toggle and the Julia
' iteration toggle, and converts between a zoom factor and the viewport bounds of the active
' canvas. All handlers act on MainFormInstance.FRMActivo and its _Parametros. The handlers that
' redraw set Algoritmo from DameTipoAlgoritmoConfigurado before calling DibujaFractal, and they
' skip both while TraspasandoEstado is set. DameZoom and EstableceCoordenadasZoom share the same
' fitting rule, measured against the default bounds of the algorithm, so a zoom read from one
' rebuilds the same span in the other.
Imports System.Numerics

Partial Friend Class FRMParametros
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checking the box saves the current viewport bounds into the canvas's Copia fields, and
    ''' unchecking it writes them back, so leaving Julia mode returns to the view that was showing
    ''' when it was entered.
    ''' </summary>
    Private Sub CHKJuliaCheckStateChanged(sender As Object, e As EventArgs)
        Dim c As CheckBox = DirectCast(sender, CheckBox)
        If Not TraspasandoEstado Then
            If c.Checked Then
                MainFormInstance.FRMActivo.CopiaXMin = MainFormInstance.FRMActivo._Parametros.FXmin
                MainFormInstance.FRMActivo.CopiaXMax = MainFormInstance.FRMActivo._Parametros.FXmax
                MainFormInstance.FRMActivo.CopiaYMin = MainFormInstance.FRMActivo._Parametros.FYmin
                MainFormInstance.FRMActivo.CopiaYMax = MainFormInstance.FRMActivo._Parametros.FYmax
            ElseIf (Not c.Checked) Then
                ' Restores whatever was last saved, which includes a save made while
                ' TraspasandoEstado was set.
                MainFormInstance.FRMActivo._Parametros.FXmin = MainFormInstance.FRMActivo.CopiaXMin
                MainFormInstance.FRMActivo._Parametros.FXmax = MainFormInstance.FRMActivo.CopiaXMax
                MainFormInstance.FRMActivo._Parametros.FYmin = MainFormInstance.FRMActivo.CopiaYMin
                MainFormInstance.FRMActivo._Parametros.FYmax = MainFormInstance.FRMActivo.CopiaYMax
            End If
            ' Algoritmo must be refreshed before the redraw, because the checkbox state changes
            ' which algorithm DameTipoAlgoritmoConfigurado reports.
            MainFormInstance.FRMActivo._Parametros.Algoritmo = DameTipoAlgoritmoConfigurado()
            MainFormInstance.FRMActivo.DibujaFractal(True, True, True, False)
        Else
            ' While state is being copied into the controls, a checked box still records the
            ' bounds, so a later uncheck has a view to restore, but nothing is redrawn.
            If TraspasandoEstado AndAlso c.Checked Then
                MainFormInstance.FRMActivo.CopiaXMin = MainFormInstance.FRMActivo._Parametros.FXmin
                MainFormInstance.FRMActivo.CopiaXMax = MainFormInstance.FRMActivo._Parametros.FXmax
                MainFormInstance.FRMActivo.CopiaYMin = MainFormInstance.FRMActivo._Parametros.FYmin
                MainFormInstance.FRMActivo.CopiaYMax = MainFormInstance.FRMActivo._Parametros.FYmax
            End If
        End If
    End Sub

    Private Sub CHKInvertirCCheckStateChanged(sender As Object, e As EventArgs)
        If Not TraspasandoEstado Then
            Dim c As CheckBox = DirectCast(sender, CheckBox)
            MainFormInstance.FRMActivo._Parametros.Algoritmo = DameTipoAlgoritmoConfigurado()
            ' Only two planes are chosen here: Inverso when checked, Normal otherwise.
            MainFormInstance.FRMActivo._Parametros.Plano = If(c.Checked, Enumeraciones.TipoPlano.Inverso, Enumeraciones.TipoPlano.Normal)
            MainFormInstance.FRMActivo.DibujaFractal(True, True, True, False)
        End If
    End Sub

    ''' <summary>
    ''' Each combo box passes its SelectedIndex cast straight to TipoPlano, so the item order in
    ''' every list must match the enumeration's values. No range check is made.
    ''' </summary>
    Private Sub CBPlanoMandelbrot_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBPlanoMandelbrot.SelectedIndexChanged
        CBPlano_SelectedIndexChanged(CType(Me.CBPlanoMandelbrot.SelectedIndex, Enumeraciones.TipoPlano))
    End Sub
    Private Sub CBPlanoPhoenix_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBPlanoPhoenix.SelectedIndexChanged
        CBPlano_SelectedIndexChanged(CType(Me.CBPlanoPhoenix.SelectedIndex, Enumeraciones.TipoPlano))
    End Sub
    Private Sub CBPlanoBShip_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBPlanoBShip.SelectedIndexChanged
        CBPlano_SelectedIndexChanged(CType(Me.CBPlanoBShip.SelectedIndex, Enumeraciones.TipoPlano))
    End Sub
    Private Sub CBPlanoLambda_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBPlanoLambda.SelectedIndexChanged
        CBPlano_SelectedIndexChanged(CType(Me.CBPlanoLambda.SelectedIndex, Enumeraciones.TipoPlano))
    End Sub
    Private Sub CBPlanoMagnet_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBPlanoMagnet.SelectedIndexChanged
        CBPlano_SelectedIndexChanged(CType(Me.CBPlanoMagnet.SelectedIndex, Enumeraciones.TipoPlano))
    End Sub
    Private Sub CBPlanoSpider_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBPlanoSpider.SelectedIndexChanged
        CBPlano_SelectedIndexChanged(CType(Me.CBPlanoSpider.SelectedIndex, Enumeraciones.TipoPlano))
    End Sub
    Private Sub CBPlanoManowar_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBPlanoManowar.SelectedIndexChanged
        CBPlano_SelectedIndexChanged(CType(Me.CBPlanoManowar.SelectedIndex, Enumeraciones.TipoPlano))
    End Sub
    Private Sub CBPlanoNova_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBPlanoNova.SelectedIndexChanged
        CBPlano_SelectedIndexChanged(CType(Me.CBPlanoNova.SelectedIndex, Enumeraciones.TipoPlano))
    End Sub
    Private Sub CBPlanoIRF_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBPlanoIRF.SelectedIndexChanged
        CBPlano_SelectedIndexChanged(CType(Me.CBPlanoIRF.SelectedIndex, Enumeraciones.TipoPlano))
    End Sub
    Private Sub CBPlanoFatou_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBPlanoFatou.SelectedIndexChanged
        CBPlano_SelectedIndexChanged(CType(Me.CBPlanoFatou.SelectedIndex, Enumeraciones.TipoPlano))
    End Sub
    Private Sub CBPlanoCollatz_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBPlanoCollatz.SelectedIndexChanged
        CBPlano_SelectedIndexChanged(CType(Me.CBPlanoCollatz.SelectedIndex, Enumeraciones.TipoPlano))
    End Sub
    Private Sub CBPlanoFormula_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBPlanoFormula.SelectedIndexChanged
        CBPlano_SelectedIndexChanged(CType(Me.CBPlanoFormula.SelectedIndex, Enumeraciones.TipoPlano))
    End Sub
    Private Sub CBPlano_SelectedIndexChanged(ByVal Plano As Enumeraciones.TipoPlano)
        If Not TraspasandoEstado Then
            MainFormInstance.FRMActivo._Parametros.Algoritmo = DameTipoAlgoritmoConfigurado()
            MainFormInstance.FRMActivo._Parametros.Plano = Plano
            MainFormInstance.FRMActivo.DibujaFractal(True, True, True, False)
        End If
    End Sub


    ''' <summary>
    ''' Returns how many times smaller the current view is than the algorithm's default bounds,
    ''' measured along the dimension that limits the fit. Example: default spans of 3 by 3 (ratio 1)
    ''' on an 800x600 canvas (ratio 1.33) take the height branch, and a current height of 0.3 gives
    ''' 3 / 0.3 = 10. A zero current span gives Infinity, since these are Double divisions.
    ''' </summary>
    Friend Function DameZoom(ByVal FRM As FRMLienzo) As Double
        Dim Result As Double = 0
        Dim MindRe As Double
        Dim MaxdRe As Double
        Dim MindIm As Double
        Dim MaxdIm As Double
        Call InicializaCoordenadasEncaje(FRM._Parametros.Algoritmo, MindRe, MaxdRe, MindIm, MaxdIm)
        Dim MandelbrotWidth As Double = MaxdRe - MindRe
        Dim MandelbrotHeight As Double = MaxdIm - MindIm
        Dim RelacionImagenMandelbrot As Double = MandelbrotWidth / MandelbrotHeight
        Dim RelacionImagen As Double = RelacionImagenMandelbrot
        ' Without a canvas, the ratio equals the default ratio, so the width branch below is used.
        If Not IsNothing(FRM.MBLienzo) Then RelacionImagen = FRM.MBLienzo.Width / FRM.MBLienzo.Height
        ' A canvas wider than the default area is limited by height, so height is compared;
        ' otherwise width is compared.
        If RelacionImagen > RelacionImagenMandelbrot Then
            Result = (MaxdIm - MindIm) / (FRM._Parametros.FYmax - FRM._Parametros.FYmin)
        ElseIf RelacionImagen <= RelacionImagenMandelbrot Then
            Result = (MaxdRe - MindRe) / (FRM._Parametros.FXmax - FRM._Parametros.FXmin)
        End If
        Return Result
    End Function


    ''' <summary>
    ''' Rebuilds the bounds for a given zoom around a centre, using the same fitting rule as
    ''' DameZoom, so a zoom read there and passed back reproduces the current spans. The results go
    ''' out through the ByRef arguments. If the ratio is NaN, neither branch runs and the arguments
    ''' keep their incoming values.
    ''' </summary>
    Friend Sub EstableceCoordenadasZoom(ByVal FRM As FRMLienzo, ByRef FXmin As Double, ByRef FXmax As Double, ByRef FYmin As Double, ByRef FYmax As Double, ByVal Zoom As Double, Optional ByVal NuevoCentro As Nullable(Of Complex) = Nothing)
        Dim MindRe As Double
        Dim MaxdRe As Double
        Dim MindIm As Double
        Dim MaxdIm As Double
        Call InicializaCoordenadasEncaje(FRM._Parametros.Algoritmo, MindRe, MaxdRe, MindIm, MaxdIm)
        Dim MandelbrotWidth As Double = MaxdRe - MindRe
        Dim MandelbrotHeight As Double = MaxdIm - MindIm
        Dim RelacionImagenMandelbrot As Double = MandelbrotWidth / MandelbrotHeight
        Dim RelacionImagen As Double = RelacionImagenMandelbrot
        If Not IsNothing(FRM.MBLienzo) Then RelacionImagen = FRM.MBLienzo.Width / FRM.MBLienzo.Height
        ' If no centre is supplied, the midpoint of the current bounds is used, so a plain zoom
        ' change keeps the view centred.
        Dim CoordenadasCentrales As Complex = If(Not IsNothing(NuevoCentro), NuevoCentro.Value, DameCoordenadasCentrales(FRM))
        ' Example: default height 3, zoom 10, ratio 4/3 gives a half height of 3 / 10 / 2 = 0.15
        ' and a half width of 0.15 * 4/3 = 0.2 around the centre.
        If RelacionImagen > RelacionImagenMandelbrot Then
            FYmin = CoordenadasCentrales.Imaginary - ((MaxdIm - MindIm) / Zoom / 2)
            FYmax = CoordenadasCentrales.Imaginary + ((MaxdIm - MindIm) / Zoom / 2)
            FXmin = CoordenadasCentrales.Real - ((MaxdIm - MindIm) * RelacionImagen / Zoom / 2)
            FXmax = CoordenadasCentrales.Real + ((MaxdIm - MindIm) * RelacionImagen / Zoom / 2)
        ElseIf RelacionImagen <= RelacionImagenMandelbrot Then
            ' In the width-limited case, the width comes from the default width, and the height is
            ' derived by dividing by the canvas ratio.
            FXmin = CoordenadasCentrales.Real - ((MaxdRe - MindRe) / Zoom / 2)
            FXmax = CoordenadasCentrales.Real + ((MaxdRe - MindRe) / Zoom / 2)
            FYmin = CoordenadasCentrales.Imaginary - ((MaxdRe - MindRe) / RelacionImagen / Zoom / 2)
            FYmax = CoordenadasCentrales.Imaginary + ((MaxdRe - MindRe) / RelacionImagen / Zoom / 2)
        End If
    End Sub
    Friend Function DameCoordenadasCentrales(ByVal FRM As FRMLienzo) As Complex
        ' Computes each midpoint as the maximum minus half the span. Example: FXmin -2 and FXmax 1
        ' give 1 - 1.5 = -0.5.
        Return New Complex(FRM._Parametros.FXmax - ((FRM._Parametros.FXmax - FRM._Parametros.FXmin) / 2), FRM._Parametros.FYmax - ((FRM._Parametros.FYmax - FRM._Parametros.FYmin) / 2))
    End Function


    Private Sub CHKJuliter_CheckStateChanged(sender As Object, e As EventArgs)
        ' Nothing happens until the form's handle exists, so changes made while the form is being
        ' built are ignored.
        If Me.IsHandleCreated Then
            Dim c As CheckBox = DirectCast(sender, CheckBox)
            Me.HSBJuliterActivo = DameHSBJuliterActivo()
            If Not IsNothing(Me.HSBJuliterActivo) Then
                ' A scroll bar can reach at most Maximum - LargeChange + 1, so LargeChange - 1 is
                ' added to let the thumb reach the iteration count. Example: 500 iterations and a
                ' LargeChange of 10 give a Maximum of 509, with a top value of 500. Long
                ' arithmetic, clamped to Integer.MaxValue, prevents overflow.
                Me.HSBJuliterActivo.Maximum = CInt(Math.Min(Math.Max((CLng(MainFormInstance.FRMActivo._Parametros.Iteraciones)), 1L) + (Me.HSBJuliterActivo.LargeChange - 1), Integer.MaxValue))
                If c.Checked Then
                    ' On the first check, or when the saved value belongs to another canvas, the
                    ' current IteracionJ is stored first, which makes the restore below a no-op.
                    If IsNothing(c.Tag) OrElse Not Object.Equals(DirectCast(c.Tag, Object())(1), MainFormInstance.FRMActivo.IdentificadorFRM) Then
                        c.Tag = New Object() {MainFormInstance.FRMActivo._Parametros.IteracionJ, MainFormInstance.FRMActivo.IdentificadorFRM}
                    End If
                    ' The Tag holds {IteracionJ, IdentificadorFRM}, and this restores the saved
                    ' iteration for the same canvas.
                    MainFormInstance.FRMActivo._Parametros.IteracionJ = CInt(DirectCast(c.Tag, Object())(0))
                Else
                    ' Unchecking saves the current Julia iteration with the canvas identifier,
                    ' then ties IteracionJ to the full iteration count.
                    c.Tag = New Object() {MainFormInstance.FRMActivo._Parametros.IteracionJ, MainFormInstance.FRMActivo.IdentificadorFRM}
                    MainFormInstance.FRMActivo._Parametros.IteracionJ = MainFormInstance.FRMActivo._Parametros.Iteraciones
                End If
                ' The value is clamped to between 1 and the iteration count (at least 1), so
                ' assigning it stays inside the range set above.
                Me.HSBJuliterActivo.Value = CInt(Math.Min(CLng(Math.Max(1, MainFormInstance.FRMActivo._Parametros.IteracionJ)), Math.Max(1L, CLng(MainFormInstance.FRMActivo._Parametros.Iteraciones))))
                Me.HSBJuliterActivo.Enabled = c.Checked
            End If
        End If
    End Sub
End Class
