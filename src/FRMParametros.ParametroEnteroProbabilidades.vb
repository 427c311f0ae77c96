' Validates the integer parameter boxes of the parameters form and copies the result into the
' active fractal window's _Parametros. TXTParametroEnteroLostFocus first normalises the typed text
' and clamps it to 0..Integer.MaxValue. It then updates one of three things: the iteration count
' (keeping the Juliter slider and viewer in step), the tolerance, or one transformation's
' probability. In the probability path it hides every tooltip, trims the edited value so the total
' does not exceed 100, and passes the unclamped total and the zero-probability indexes to
' HabilitarTransformacion, which may grow the transformation array and enable a slot. KeyDown
' handlers send the real and imaginary Julia-constant boxes to AuxTXTParametroLostFocus.
Imports FFExplorer.SistemaFuncionesIteradas
Partial Friend Class FRMParametros
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Shared LostFocus logic for integer boxes: Componente and Parametro choose which field of
    ''' MainFormInstance.FRMActivo._Parametros receives the value. Nothing happens unless sender is
    ''' non-null and its type name matches TextBox.
    ''' </summary>
    Private Sub TXTParametroEnteroLostFocus(sender As Object, Componente As Enumeraciones.ComponentesParametro, Parametro As Enumeraciones.Parametros)
        If Not IsNothing(sender) Then
            If sender.GetType().Name = GetType(TextBox).Name Then
                Dim CajaTexto As TextBox = sender
                'lo primero de primero
                CajaTexto.Text = Replace(CajaTexto.Text, ",", SeparadorDecimal)
                ' Together with the line above, both comma and period become SeparadorDecimal, so
                ' either key works as decimal mark; this must happen before ConvertibleADouble
                ' parses the text.
                CajaTexto.Text = Replace(CajaTexto.Text, ".", SeparadorDecimal)
                'seguidamente lo convertible
                If ConvertibleADouble(CajaTexto.Text, CIMostrar) Then
                    ' Clamps the text to 0..Integer.MaxValue: "-5" becomes "0" and "5000000000"
                    ' becomes "2147483647". A fraction such as 0.4 passes unchanged and is rounded
                    ' later by CInt.
                    If StringToDouble(CajaTexto.Text, CIMostrar) <= Integer.MaxValue Then
                        If StringToDouble(CajaTexto.Text, CIMostrar) <= 0 Then CajaTexto.Text = "0"
                    Else
                        ' Integer.MaxValue formatted with CurrentCulture has no group separators,
                        ' so CInt below can read it back.
                        CajaTexto.Text = Integer.MaxValue.ToString(Globalization.CultureInfo.CurrentCulture)
                    End If
                Else
                    ' Text that cannot be parsed is reset to zero rather than rejected.
                    CajaTexto.Text = "0"
                End If
                'y finalmente selecion y ejecuciones finales
                Select Case Componente
                    Case Enumeraciones.ComponentesParametro.R_COMPLEJO
                        Select Case Parametro
                            Case Enumeraciones.Parametros.ITERACIONES
                                ' For a random-cloud algorithm, raising the iteration count sets
                                ' Interrupcion to the smaller of the old Iteraciones and Capturas
                                ' and raises Continuar. This reads the old count, so it must run
                                ' before Iteraciones is overwritten below.
                                If EsAlgoritmoNubeAleatoria(MainFormInstance.FRMActivo._Parametros.Algoritmo) AndAlso CInt(CajaTexto.Text) > (MainFormInstance.FRMActivo._Parametros.Iteraciones) Then
                                    MainFormInstance.FRMActivo.Interrupcion = Math.Min(MainFormInstance.FRMActivo._Parametros.Iteraciones, MainFormInstance.FRMActivo.Capturas)
                                    Me.Continuar = True
                                End If
                                ' The old iteration count and IteracionJ are saved before the
                                ' overwrite; the slider check further down needs them to tell
                                ' whether the Juliter slider still follows the main count.
                                Dim TmpIteraciones, TmpIteracionesJuliter As Integer
                                With MainFormInstance.FRMActivo
                                    TmpIteraciones = ._Parametros.Iteraciones
                                    TmpIteracionesJuliter = ._Parametros.IteracionJ
                                    ._Parametros.Iteraciones = CInt(CajaTexto.Text)
                                    ' HSBJuliterActivo is a form field refreshed here; Nothing
                                    ' means there is no Juliter slider and the Else branch syncs
                                    ' IteracionJ instead.
                                    HSBJuliterActivo = DameHSBJuliterActivo()
                                    If Not IsNothing(HSBJuliterActivo) Then
                                        ' A scrollbar's Value can only reach Maximum - LargeChange
                                        ' + 1, so Maximum is padded by LargeChange - 1 to keep the
                                        ' iteration count reachable; at Integer.MaxValue there is
                                        ' no room to pad, so LargeChange drops to 1.
                                        If ._Parametros.Iteraciones = Integer.MaxValue Then
                                            HSBJuliterActivo.LargeChange = 1
                                        Else
                                            HSBJuliterActivo.LargeChange = 10
                                        End If
                                        ' The sum is done in Long and capped so it cannot overflow
                                        ' Integer; zero iterations count as 1. Example: 500
                                        ' iterations gives LargeChange 10 and Maximum 509, so the
                                        ' top reachable value is 500; Integer.MaxValue gives
                                        ' LargeChange 1 and Maximum 2147483647.
                                        HSBJuliterActivo.Maximum = CInt(Math.Min(Math.Max(CLng(._Parametros.Iteraciones), 1) + (HSBJuliterActivo.LargeChange - 1), Integer.MaxValue))
                                        ' The slider counts as linked when the old IteracionJ
                                        ' equalled the old iteration count (at least 1); it then
                                        ' jumps to the new count. A slider the user moved
                                        ' elsewhere is left alone.
                                        If Math.Max(TmpIteraciones, 1) = TmpIteracionesJuliter AndAlso TmpIteracionesJuliter <> HSBJuliterActivo.Maximum Then 'para desengancharlas una vez recuperado el valor real de ._Parametros.Iteraciones
                                            HSBJuliterActivo.Value = Math.Max(._Parametros.Iteraciones, 1)
                                        End If
                                        ' If the Juliter viewer window is open, its image is
                                        ' cleared and its slider maximum and iteration count are
                                        ' copied, so it does not keep a picture drawn with the old
                                        ' count.
                                        If MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMLienzoVisorJuliter) Then
                                            MainFormInstance.FRMLienzoVisorJuliter.PBLienzo.Image = Nothing
                                            MainFormInstance.FRMLienzoVisorJuliter.HSBIteracionJuliter.Maximum = HSBJuliterActivo.Maximum
                                            MainFormInstance.FRMLienzoVisorJuliter._Parametros.Iteraciones = ._Parametros.Iteraciones
                                        End If
                                    Else
                                        'mientras no hay slide para juliter activo, las iteraciones juliter se igualan a las principales, siempre que no sean negativas o cero
                                        ._Parametros.IteracionJ = Math.Max(._Parametros.Iteraciones, 1)
                                    End If
                                End With
                            ' Tolerance keeps the clamped text as a Double, so fractions survive
                            ' here, unlike iterations, which go through CInt.
                            Case Enumeraciones.Parametros.TOLERANCIA
                                MainFormInstance.FRMActivo._Parametros.Tolerancia = StringToDouble(CajaTexto.Text, CIMostrar)
                        End Select
                    Case Enumeraciones.ComponentesParametro.P_TRANSFORMACION
                        With MainFormInstance.FRMActivo._Parametros
                            ' The transformation count is the array length. Only that many
                            ' probability boxes (up to eight) are read; the P variables for the
                            ' rest stay 0.
                            Dim NumeroTransformaciones As Integer = .Transformaciones.Length
                            Dim PAcumulado As Double = 0
                            ' Collects the indexes of transformations whose probability is zero,
                            ' growing by one slot each time with ReDim Preserve;
                            ' HabilitarTransformacion uses it to pick the slot to enable.
                            Dim IndicesPValorCero() As Integer = {}
                            Dim P1, P2, P3, P4, P5, P6, P7, P8 As Integer
                            P1 = 0 : P2 = 0 : P3 = 0 : P4 = 0 : P5 = 0 : P6 = 0 : P7 = 0 : P8 = 0
                            If NumeroTransformaciones >= 1 Then
                                ' Each box is read with CInt, which rounds. PAcumulado is the
                                ' total before any clamping.
                                P1 = CInt(txt00P.Text)
                                PAcumulado += P1
                                If P1 = 0 Then
                                    ReDim Preserve IndicesPValorCero(IndicesPValorCero.Length)
                                    IndicesPValorCero(IndicesPValorCero.Length - 1) = 0
                                End If
                            End If
                            If NumeroTransformaciones >= 2 Then
                                P2 = CInt(txt01P.Text)
                                PAcumulado += P2
                                If P2 = 0 Then
                                    ReDim Preserve IndicesPValorCero(IndicesPValorCero.Length)
                                    IndicesPValorCero(IndicesPValorCero.Length - 1) = 1
                                End If
                            End If
                            If NumeroTransformaciones >= 3 Then
                                P3 = CInt(txt02P.Text)
                                PAcumulado += P3
                                If P3 = 0 Then
                                    ReDim Preserve IndicesPValorCero(IndicesPValorCero.Length)
                                    IndicesPValorCero(IndicesPValorCero.Length - 1) = 2
                                End If
                            End If
                            If NumeroTransformaciones >= 4 Then
                                P4 = CInt(txt03P.Text)
                                PAcumulado += P4
                                If P4 = 0 Then
                                    ReDim Preserve IndicesPValorCero(IndicesPValorCero.Length)
                                    IndicesPValorCero(IndicesPValorCero.Length - 1) = 3
                                End If
                            End If
                            If NumeroTransformaciones >= 5 Then
                                P5 = CInt(txt04P.Text)
                                PAcumulado += P5
                                If P5 = 0 Then
                                    ReDim Preserve IndicesPValorCero(IndicesPValorCero.Length)
                                    IndicesPValorCero(IndicesPValorCero.Length - 1) = 4
                                End If
                            End If
                            If NumeroTransformaciones >= 6 Then
                                P6 = CInt(txt05P.Text)
                                PAcumulado += P6
                                If P6 = 0 Then
                                    ReDim Preserve IndicesPValorCero(IndicesPValorCero.Length)
                                    IndicesPValorCero(IndicesPValorCero.Length - 1) = 5
                                End If
                            End If
                            If NumeroTransformaciones >= 7 Then
                                P7 = CInt(txt06P.Text)
                                PAcumulado += P7
                                If P7 = 0 Then
                                    ReDim Preserve IndicesPValorCero(IndicesPValorCero.Length)
                                    IndicesPValorCero(IndicesPValorCero.Length - 1) = 6
                                End If
                            End If
                            If NumeroTransformaciones >= 8 Then
                                P8 = CInt(txt07P.Text)
                                PAcumulado += P8
                                If P8 = 0 Then
                                    ReDim Preserve IndicesPValorCero(IndicesPValorCero.Length)
                                    IndicesPValorCero(IndicesPValorCero.Length - 1) = 7
                                End If
                            End If
                            ' All eight tooltips are hidden first, so only the one for the box
                            ' just edited can appear.
                            OcultaTTProbabilidad()
                            Select Case Parametro
                                Case Enumeraciones.Parametros.TRANSFORMACION_00
                                    ' The edited probability is reduced by any excess over 100 and
                                    ' kept otherwise. Example: P1 = 50 with the others adding to
                                    ' 70 gives PAcumulado 120, so P becomes min(50, 50 - 20) = 30
                                    ' and the total returns to 100; with a total of 90 it stays
                                    ' 50.
                                    .Transformaciones(0).P = CInt(Math.Min(P1, P1 - (PAcumulado - 100)))
                                    ' The box is rewritten from the stored value so it shows the
                                    ' trimmed number.
                                    txt00P.Text = FormateaNumero(.Transformaciones(0).P, 17, True)
                                    ' The resource message holds three "###" placeholders, filled
                                    ' in order with the transformation's subscript number, the
                                    ' typed value and the trimmed value. The tip is shown just
                                    ' under the box for 5000 ms.
                                    If PAcumulado > 100.0 Then
                                        'PopUp informativo
                                        TTProbabilidadesIFS0.Show(Replace(Replace(Replace(Recursos.GetString("FRMParametros_SumaProbabilidades", CIRecursos), "###", "₁", 1, 1), "###", Math.Max(P1, P1 - (PAcumulado - 100)).ToString, 1, 1), "###", Math.Min(P1, P1 - (PAcumulado - 100)).ToString, 1, 1), txt00P, New Point(0, txt00P.Height - 1), 5000)
                                    End If
                                Case Enumeraciones.Parametros.TRANSFORMACION_01
                                    ' Same logic as the other cases, written through the full path
                                    ' instead of the With block; it is the same _Parametros
                                    ' object.
                                    MainFormInstance.FRMActivo._Parametros.Transformaciones(1).P = CInt(Math.Min(P2, P2 - (PAcumulado - 100)))
                                    txt01P.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.Transformaciones(1).P, 17, True)
                                    If PAcumulado > 100.0 Then
                                        'PopUp informativo
                                        TTProbabilidadesIFS1.Show(Replace(Replace(Replace(Recursos.GetString("FRMParametros_SumaProbabilidades", CIRecursos), "###", "₂", 1, 1), "###", Math.Max(P2, P2 - (PAcumulado - 100)).ToString, 1, 1), "###", Math.Min(P2, P2 - (PAcumulado - 100)).ToString, 1, 1), txt01P, New Point(0, txt01P.Height - 1), 5000)
                                    End If
                                Case Enumeraciones.Parametros.TRANSFORMACION_02
                                    .Transformaciones(2).P = CInt(Math.Min(P3, P3 - (PAcumulado - 100)))
                                    txt02P.Text = FormateaNumero(.Transformaciones(2).P, 17, True)
                                    If PAcumulado > 100.0 Then
                                        'PopUp informativo
                                        TTProbabilidadesIFS2.Show(Replace(Replace(Replace(Recursos.GetString("FRMParametros_SumaProbabilidades", CIRecursos), "###", "₃", 1, 1), "###", Math.Max(P3, P3 - (PAcumulado - 100)).ToString, 1, 1), "###", Math.Min(P3, P3 - (PAcumulado - 100)).ToString, 1, 1), txt02P, New Point(0, txt02P.Height - 1), 5000)
                                    End If
                                Case Enumeraciones.Parametros.TRANSFORMACION_03
                                    .Transformaciones(3).P = CInt(Math.Min(P4, P4 - (PAcumulado - 100)))
                                    txt03P.Text = FormateaNumero(.Transformaciones(3).P, 17, True)
                                    If PAcumulado > 100.0 Then
                                        'PopUp informativo
                                        TTProbabilidadesIFS3.Show(Replace(Replace(Replace(Recursos.GetString("FRMParametros_SumaProbabilidades", CIRecursos), "###", "₄", 1, 1), "###", Math.Max(P4, P4 - (PAcumulado - 100)).ToString, 1, 1), "###", Math.Min(P4, P4 - (PAcumulado - 100)).ToString, 1, 1), txt03P, New Point(0, txt03P.Height - 1), 5000)
                                    End If
                                Case Enumeraciones.Parametros.TRANSFORMACION_04
                                    .Transformaciones(4).P = CInt(Math.Min(P5, P5 - (PAcumulado - 100)))
                                    txt04P.Text = FormateaNumero(.Transformaciones(4).P, 17, True)
                                    If PAcumulado > 100.0 Then
                                        'PopUp informativo
                                        TTProbabilidadesIFS4.Show(Replace(Replace(Replace(Recursos.GetString("FRMParametros_SumaProbabilidades", CIRecursos), "###", "₅", 1, 1), "###", Math.Max(P5, P5 - (PAcumulado - 100)).ToString, 1, 1), "###", Math.Min(P5, P5 - (PAcumulado - 100)).ToString, 1, 1), txt04P, New Point(0, txt04P.Height - 1), 5000)
                                    End If
                                Case Enumeraciones.Parametros.TRANSFORMACION_05
                                    .Transformaciones(5).P = CInt(Math.Min(P6, P6 - (PAcumulado - 100)))
                                    txt05P.Text = FormateaNumero(.Transformaciones(5).P, 17, True)
                                    If PAcumulado > 100.0 Then
                                        'PopUp informativo
                                        TTProbabilidadesIFS5.Show(Replace(Replace(Replace(Recursos.GetString("FRMParametros_SumaProbabilidades", CIRecursos), "###", "₆", 1, 1), "###", Math.Max(P6, P6 - (PAcumulado - 100)).ToString, 1, 1), "###", Math.Min(P6, P6 - (PAcumulado - 100)).ToString, 1, 1), txt05P, New Point(0, txt05P.Height - 1), 5000)
                                    End If
                                Case Enumeraciones.Parametros.TRANSFORMACION_06
                                    .Transformaciones(6).P = CInt(Math.Min(P7, P7 - (PAcumulado - 100)))
                                    txt06P.Text = FormateaNumero(.Transformaciones(6).P, 17, True)
                                    If PAcumulado > 100.0 Then
                                        'PopUp informativo
                                        TTProbabilidadesIFS6.Show(Replace(Replace(Replace(Recursos.GetString("FRMParametros_SumaProbabilidades", CIRecursos), "###", "₇", 1, 1), "###", Math.Max(P7, P7 - (PAcumulado - 100)).ToString, 1, 1), "###", Math.Min(P7, P7 - (PAcumulado - 100)).ToString, 1, 1), txt06P, New Point(0, txt06P.Height - 1), 5000)
                                    End If
                                Case Enumeraciones.Parametros.TRANSFORMACION_07
                                    .Transformaciones(7).P = CInt(Math.Min(P8, P8 - (PAcumulado - 100)))
                                    txt07P.Text = FormateaNumero(.Transformaciones(7).P, 17, True)
                                    If PAcumulado > 100.0 Then
                                        'PopUp informativo
                                        TTProbabilidadesIFS7.Show(Replace(Replace(Replace(Recursos.GetString("FRMParametros_SumaProbabilidades", CIRecursos), "###", "₈", 1, 1), "###", Math.Max(P8, P8 - (PAcumulado - 100)).ToString, 1, 1), "###", Math.Min(P8, P8 - (PAcumulado - 100)).ToString, 1, 1), txt07P, New Point(0, txt07P.Height - 1), 5000)
                                    End If
                            End Select
                            ' Receives the unclamped PAcumulado. With a typed total of 120 the
                            ' total is not below 100, so no slot is enabled even though the stored
                            ' values now add to 100.
                            HabilitarTransformacion(NumeroTransformaciones, PAcumulado, IndicesPValorCero)
                        End With
                End Select
                ' ConfiguraIndicadoresIncoherencia runs for every component and parameter, after
                ' _Parametros has been updated.
                ConfiguraIndicadoresIncoherencia()
                'Comprobaciones extras
                Dim tm As Size = TextRenderer.MeasureText(CajaTexto.Text, CajaTexto.Font)
                ' When the text is wider than the box, the caret moves to the start so the leading
                ' digits stay visible.
                If tm.Width > CajaTexto.ClientSize.Width Then CajaTexto.Select(0, 0)
                ' TemporizadorParametrosPendientes is stopped because the value has now been
                ' applied.
                TemporizadorParametrosPendientes.Stop()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hides each of the eight probability tooltips from its own box; TTProbabilidadesIFSk pairs
    ''' with txt0kP.
    ''' </summary>
    Private Sub OcultaTTProbabilidad()
        TTProbabilidadesIFS0.Hide(txt00P)
        TTProbabilidadesIFS1.Hide(txt01P)
        TTProbabilidadesIFS2.Hide(txt02P)
        TTProbabilidadesIFS3.Hide(txt03P)
        TTProbabilidadesIFS4.Hide(txt04P)
        TTProbabilidadesIFS5.Hide(txt05P)
        TTProbabilidadesIFS6.Hide(txt06P)
        TTProbabilidadesIFS7.Hide(txt07P)
    End Sub

    ''' <summary>
    ''' Decides which transformation slot, if any, becomes editable. The first index in
    ''' IndicesPValorCero is enabled when the total is below 100, and every later index is disabled.
    ''' </summary>
    Private Sub HabilitarTransformacion(NumeroTransformaciones As Integer, PAcumulado As Double, IndicesPValorCero() As Integer)
        Dim HabilitaTransformacion As Boolean = False
        ' Example: two transformations at 60 and 30 with no zero slot makes the array grow to
        ' three, and index 2 is enabled and loaded from the TXT02 boxes. Three transformations at
        ' 60, 40 and 0 give a total of 100, so index 2 is passed with the flag False and its
        ' controls are disabled.
        If IndicesPValorCero.Length = 0 And PAcumulado < 100.0 And NumeroTransformaciones < 8 Then
            ' ReDim Preserve with upper bound NumeroTransformaciones adds exactly one element and
            ' keeps the existing ones.
            ReDim Preserve MainFormInstance.FRMActivo._Parametros.Transformaciones(NumeroTransformaciones)
            ' Replaces only the local array, which is passed ByVal, so the caller's list is
            ' unchanged.
            IndicesPValorCero = {NumeroTransformaciones}
            HabilitaTransformacion = True
        ElseIf PAcumulado < 100.0 Then
            HabilitaTransformacion = True
        End If
        ' Index 0 has no case and is skipped. After the first pass the flag is cleared, so only
        ' the first listed index can be enabled.
        For m = 0 To IndicesPValorCero.Length - 1
            Select Case IndicesPValorCero(m)
                Case 1
                    HabilitaControlesTransformacion(1, HabilitaTransformacion)
                    If HabilitaTransformacion Then
                        ' The enabled slot is rebuilt from its A to F boxes parsed as Double and
                        ' its P box through CInt. VB identifiers are case-insensitive, so TXT01P
                        ' is the same control as txt01P.
                        MainFormInstance.FRMActivo._Parametros.Transformaciones(IndicesPValorCero(m)) = New Transformacion(StringToDouble(TXT01A.Text, CIMostrar), StringToDouble(TXT01B.Text, CIMostrar), StringToDouble(TXT01C.Text, CIMostrar), StringToDouble(TXT01D.Text, CIMostrar), StringToDouble(TXT01E.Text, CIMostrar), StringToDouble(TXT01F.Text, CIMostrar), CInt(TXT01P.Text))
                    End If
                Case 2
                    HabilitaControlesTransformacion(2, HabilitaTransformacion)
                    If HabilitaTransformacion Then
                        MainFormInstance.FRMActivo._Parametros.Transformaciones(IndicesPValorCero(m)) = New Transformacion(StringToDouble(TXT02A.Text, CIMostrar), StringToDouble(TXT02B.Text, CIMostrar), StringToDouble(TXT02C.Text, CIMostrar), StringToDouble(TXT02D.Text, CIMostrar), StringToDouble(TXT02E.Text, CIMostrar), StringToDouble(TXT02F.Text, CIMostrar), CInt(TXT02P.Text))
                    End If
                Case 3
                    HabilitaControlesTransformacion(3, HabilitaTransformacion)
                    If HabilitaTransformacion Then
                        MainFormInstance.FRMActivo._Parametros.Transformaciones(IndicesPValorCero(m)) = New Transformacion(StringToDouble(TXT03A.Text, CIMostrar), StringToDouble(TXT03B.Text, CIMostrar), StringToDouble(TXT03C.Text, CIMostrar), StringToDouble(TXT03D.Text, CIMostrar), StringToDouble(TXT03E.Text, CIMostrar), StringToDouble(TXT03F.Text, CIMostrar), CInt(TXT03P.Text))
                    End If
                Case 4
                    HabilitaControlesTransformacion(4, HabilitaTransformacion)
                    If HabilitaTransformacion Then
                        MainFormInstance.FRMActivo._Parametros.Transformaciones(IndicesPValorCero(m)) = New Transformacion(StringToDouble(TXT04A.Text, CIMostrar), StringToDouble(TXT04B.Text, CIMostrar), StringToDouble(TXT04C.Text, CIMostrar), StringToDouble(TXT04D.Text, CIMostrar), StringToDouble(TXT04E.Text, CIMostrar), StringToDouble(TXT04F.Text, CIMostrar), CInt(TXT04P.Text))
                    End If
                Case 5
                    HabilitaControlesTransformacion(5, HabilitaTransformacion)
                    If HabilitaTransformacion Then
                        MainFormInstance.FRMActivo._Parametros.Transformaciones(IndicesPValorCero(m)) = New Transformacion(StringToDouble(TXT05A.Text, CIMostrar), StringToDouble(TXT05B.Text, CIMostrar), StringToDouble(TXT05C.Text, CIMostrar), StringToDouble(TXT05D.Text, CIMostrar), StringToDouble(TXT05E.Text, CIMostrar), StringToDouble(TXT05F.Text, CIMostrar), CInt(TXT05P.Text))
                    End If
                Case 6
                    HabilitaControlesTransformacion(6, HabilitaTransformacion)
                    If HabilitaTransformacion Then
                        MainFormInstance.FRMActivo._Parametros.Transformaciones(IndicesPValorCero(m)) = New Transformacion(StringToDouble(TXT06A.Text, CIMostrar), StringToDouble(TXT06B.Text, CIMostrar), StringToDouble(TXT06C.Text, CIMostrar), StringToDouble(TXT06D.Text, CIMostrar), StringToDouble(TXT06E.Text, CIMostrar), StringToDouble(TXT06F.Text, CIMostrar), CInt(TXT06P.Text))
                    End If
                Case 7
                    HabilitaControlesTransformacion(7, HabilitaTransformacion)
                    If HabilitaTransformacion Then
                        MainFormInstance.FRMActivo._Parametros.Transformaciones(IndicesPValorCero(m)) = New Transformacion(StringToDouble(TXT07A.Text, CIMostrar), StringToDouble(TXT07B.Text, CIMostrar), StringToDouble(TXT07C.Text, CIMostrar), StringToDouble(TXT07D.Text, CIMostrar), StringToDouble(TXT07E.Text, CIMostrar), StringToDouble(TXT07F.Text, CIMostrar), CInt(TXT07P.Text))
                    End If
            End Select
            ' Leaves the loop on the last index; otherwise it clears the flag so every following
            ' index is disabled.
            If m >= IndicesPValorCero.Length - 1 Then Exit For
            HabilitaTransformacion = False
        Next
    End Sub

    ''' <summary>
    ''' The iteration box uses the integer path with R_COMPLEJO and ITERACIONES, the combination
    ''' that reaches the iteration branch above.
    ''' </summary>
    Private Sub TXTIteraciones_LostFocus(sender As Object, e As EventArgs) Handles TXTIteraciones.LostFocus
        TXTParametroEnteroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.ITERACIONES)
    End Sub

    ''' <summary>
    ''' Every key press in a Julia-constant box is forwarded to AuxTXTParametroLostFocus, with no
    ''' key filtering here. Imaginary-part boxes pass I_COMPLEJO, real-part boxes pass R_COMPLEJO,
    ''' all with C_JULIA, and the KeyEventArgs is not passed on.
    ''' </summary>
    Private Sub TXTCImaginariaFatou_KeyDown(sender As Object, e As KeyEventArgs) Handles TXTCImaginariaFatou.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub

    ''' <summary>
    ''' Real-part variant: same forwarding with R_COMPLEJO.
    ''' </summary>
    Private Sub TXTCRealFatou_KeyDown(sender As Object, e As KeyEventArgs) Handles TXTCRealFatou.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub

    Private Sub TXTCImaginariaBShip_KeyDown(sender As Object, e As KeyEventArgs) Handles TXTCImaginariaBShip.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub

    Private Sub TXTCImaginariaFormula_KeyDown(sender As Object, e As KeyEventArgs) Handles TXTCImaginariaFormula.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub

    Private Sub TXTCImaginariaSpider_KeyDown(sender As Object, e As KeyEventArgs) Handles TXTCImaginariaSpider.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub

    Private Sub TXTCImaginariaManowar_KeyDown(sender As Object, e As KeyEventArgs) Handles TXTCImaginariaManowar.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub

    Private Sub TXTCImaginariaLambda_KeyDown(sender As Object, e As KeyEventArgs) Handles TXTCImaginariaLambda.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub

    ''' <summary>
    ''' Each of the remaining handlers differs only in the box it handles and the component it
    ''' passes.
    ''' </summary>
    Private Sub TXTCRealBShip_KeyDown(sender As Object, e As KeyEventArgs) Handles TXTCRealBShip.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub

    Private Sub TXTCRealFormula_KeyDown(sender As Object, e As KeyEventArgs) Handles TXTCRealFormula.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub

    Private Sub TXTCRealSpider_KeyDown(sender As Object, e As KeyEventArgs) Handles TXTCRealSpider.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub

    Private Sub TXTCRealManowar_KeyDown(sender As Object, e As KeyEventArgs) Handles TXTCRealManowar.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub
End Class
