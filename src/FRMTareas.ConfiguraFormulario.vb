' Keeps the task panel in step with the fractal canvas that the main form treats as active, and
' hands that canvas over to an increment task and back. ConfiguraFormulario is the central
' routine: in ACTUALIZADO mode it resizes scrollbar ranges to the canvas width and palette
' lengths, then enables or disables each option group by the algorithm family, and it always
' leaves one option selected. CALCULANDO only freezes the groups while keeping their selection,
' while DESHABILITADO also clears every selection. PrepararFormulario swaps
' MainFormInstance.FRMActivo and FRMLienzoTarea, so those two references act as the shared state
' that decides whether a task is running. The decimal track bar, reset button and form events
' adjust single groups, scrollbar limits and the main menu's check mark.
Partial Friend Class FRMTareas
    Inherits System.Windows.Forms.Form

#Region "Home"

#Region "Funciones Públicas"

    ''' <summary>
    ''' Configura el formulario atendiendo al algoritmo que se esté utilizando
    ''' </summary>
    ''' <param name="Modo"></param>
    ''' <remarks></remarks>
    Friend Sub ConfiguraFormulario(ByVal Modo As Enumeraciones.ModoConfiguracionFormularios)
        ' The flag stays raised for the whole reconfiguration and is lowered at the end. The
        ' recursive DESHABILITADO call lowers it on its own exit, but nothing in the outer call
        ' runs after that except the same clearing.
        TraspasandoEstado = True

        ' There are three modes. ACTUALIZADO rebuilds everything from the active canvas,
        ' CALCULANDO only freezes controls, and DESHABILITADO freezes and also clears every
        ' selection.
        Select Case Modo
            Case Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO
                ' The rebuild needs an available active canvas. Without one, the code falls
                ' through to DESHABILITADO by calling itself.
                If MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) Then
                    Dim FRMActivoAlgoritmo As Enumeraciones.AlgoritmoFractal

                    ' While a task canvas is available, a task is in progress. The whole update is
                    ' then skipped, so the controls stay as CALCULANDO left them.
                    If MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMLienzoTarea) = False Then
                        ' Configuramos el formulario
                        If RBTrampa.Checked And MainFormInstance.FRMActivo._Parametros.TrampaOrbital.TipoDeTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then
                            ' The explanatory text is shown only while the trap option is selected
                            ' and the active canvas uses a MULTIPLE trap type. In every other case
                            ' it is hidden.
                            TXTAclaracion.Text = Recursos.GetString("FRMTareas_AclaracionTrampa", CIRecursos)
                            TXTAclaracion.Visible = True
                        Else
                            TXTAclaracion.Visible = False
                        End If

                        ' Activar is reused for each option group below. Each group assigns it
                        ' fresh before using it.
                        Dim Activar As Boolean = False
                        ' The zoom range is rebuilt only when the canvas width has changed and the
                        ' canvas has a nonzero height. A scrollbar can only reach Maximum -
                        ' LargeChange + 1 by user input, so Maximum is padded by LargeChange - 1.
                        ' For example, a width of 800 with LargeChange 10 gives Maximum 809, a
                        ' reachable top of 800, and Minimum -800.
                        If (HSBZoom.Minimum <> -MainFormInstance.FRMActivo.MBLienzo.Width) And (MainFormInstance.FRMActivo.MBLienzo.Height <> 0) Then
                            HSBZoom.Maximum = MainFormInstance.FRMActivo.MBLienzo.Width + HSBZoom.LargeChange - 1
                            HSBZoom.Minimum = -MainFormInstance.FRMActivo.MBLienzo.Width
                            ' Resetting Value to 0 is paired with a label that carries no number,
                            ' so the label matches the zero offset.
                            HSBZoom.Value = 0
                            LBLZoom.Text = "Zoom:"
                        End If

                        ' The reachable top (Maximum - LargeChange + 1) is compared with the
                        ' palette length. The range is rebuilt only when the length differs, so an
                        ' unchanged palette keeps the user's current offset. For length 256 and
                        ' LargeChange 10, the result is Minimum -256 and Maximum 265, giving
                        ' -256..256.
                        If (HSBDesplazarPaleta.Maximum - HSBDesplazarPaleta.LargeChange + 1) <> MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Longitud Then
                            ' A palette of length 1 has nothing to shift. The range then collapses
                            ' to 0..0, because Maximum = LargeChange - 1 gives a reachable top of
                            ' 0, and the scrollbar and its label are disabled.
                            If MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Longitud <> 1 Then
                                HSBDesplazarPaleta.Maximum = MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Longitud + HSBDesplazarPaleta.LargeChange - 1
                                HSBDesplazarPaleta.Minimum = -MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Longitud

                                HSBDesplazarPaleta.Enabled = True
                                LBLDesplazarPaleta.Enabled = True
                            Else
                                HSBDesplazarPaleta.Maximum = HSBDesplazarPaleta.LargeChange - 1
                                HSBDesplazarPaleta.Minimum = 0

                                HSBDesplazarPaleta.Enabled = False
                                LBLDesplazarPaleta.Enabled = False
                            End If

                            HSBDesplazarPaleta.Value = 0
                            LBLDesplazarPaleta.Text = Recursos.GetString("FRMTareas_DesplazamientoP", CIRecursos) & ":"
                        End If

                        ' This repeats the palette logic for the trap scrollbar. Only the first
                        ' trap's palette (index 0) sets the range, whatever the trap type.
                        If (HSBDesplazarPaletaTrampa.Maximum - HSBDesplazarPaletaTrampa.LargeChange + 1) <> MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Paleta.Longitud Then
                            If MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Paleta.Longitud <> 1 Then
                                HSBDesplazarPaletaTrampa.Maximum = MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Paleta.Longitud + HSBDesplazarPaletaTrampa.LargeChange - 1
                                HSBDesplazarPaletaTrampa.Minimum = -MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Paleta.Longitud

                                HSBDesplazarPaletaTrampa.Enabled = True
                                LBLDesplazarPaletaTrampa.Enabled = True
                            Else
                                HSBDesplazarPaletaTrampa.Maximum = HSBDesplazarPaletaTrampa.LargeChange - 1
                                HSBDesplazarPaletaTrampa.Minimum = 0

                                HSBDesplazarPaletaTrampa.Enabled = False
                                LBLDesplazarPaletaTrampa.Enabled = False
                            End If

                            HSBDesplazarPaletaTrampa.Value = 0
                            LBLDesplazarPaletaTrampa.Text = Recursos.GetString("FRMTareas_DesplazamientoP", CIRecursos) & ":"
                        End If

                        ' The algorithm is read once here. Every enable rule below tests this same
                        ' value.
                        FRMActivoAlgoritmo = MainFormInstance.FRMActivo._Parametros.Algoritmo

                        ' Habilita o deshabilita las tareas comunes
                        Activar = Not (Consultas.EsAlgoritmoEspecial(FRMActivoAlgoritmo))
                        ' Common tasks are available for every algorithm except the special ones.
                        PIntTareasComunes.Enabled = Activar
                        RBTareasComunes.Enabled = Activar
                        PTareasComunes.Enabled = Activar

                        ' A disabled option cannot stay selected, so it is unchecked. If that
                        ' leaves no option selected, the fallback further down picks common tasks.
                        If RBTareasComunes.Enabled = False And RBTareasComunes.Checked Then
                            RBTareasComunes.Checked = False
                        End If

                        ' The selected group's panel is highlighted in ColorAzulOscuro, and the
                        ' others go back to the system control colour.
                        If RBTareasComunes.Checked Then
                            PTareasComunes.BackColor = ColorAzulOscuro
                        Else
                            PTareasComunes.BackColor = SystemColors.Control
                        End If

                        ' With select-all on, CHK_CheckedChanged is called directly for each
                        ' checkbox of this group. The calls come after the group's enabled state
                        ' is settled, so the handler sees the new state. Unlike the other groups,
                        ' the common-task checkboxes are never forced off here.
                        If CHKSeleccionarTodo.CheckState = CheckState.Checked Then
                            ' Actualizamos los controles que no seleccionados y deberían estarlo
                            CHK_CheckedChanged(CHKIterar)
                            CHK_CheckedChanged(CHKZoom)
                            CHK_CheckedChanged(CHKIncrementarGrados)
                            CHK_CheckedChanged(CHKDesplazarPaleta)
                            CHK_CheckedChanged(CHKDesplazarPaletaTrampa)
                        End If

                        ' Habilita o deshabilita el incremento del exponente
                        Activar = Not (Consultas.EsAlgoritmoEspecial(FRMActivoAlgoritmo)) And Not (Consultas.EsFamiliaMandelbox2D(FRMActivoAlgoritmo))
                        ' The exponent increment is excluded for special algorithms and for the
                        ' Mandelbox2D family.
                        PIntIncrementoExponente.Enabled = Activar
                        RBIncrementoExponente.Enabled = Activar
                        PIncrementoExponente.Enabled = Activar

                        If RBIncrementoExponente.Enabled = False And RBIncrementoExponente.Checked Then
                            RBIncrementoExponente.Checked = False
                        End If

                        If RBIncrementoExponente.Checked Then
                            PIncrementoExponente.BackColor = ColorAzulOscuro
                        Else
                            PIncrementoExponente.BackColor = SystemColors.Control
                        End If

                        ' When a group is unavailable, its checkbox is forced off. This happens
                        ' before the select-all replay below, so the replay sees it unchecked.
                        If Activar = False Then
                            CHKIncrementoExponente.Checked = False
                        End If

                        If CHKSeleccionarTodo.CheckState = CheckState.Checked Then
                            ' Actualizamos los controles que no seleccionados y deberían estarlo
                            CHK_CheckedChanged(CHKIncrementoExponente)
                        End If

                        ' Habilita o deshabilita el incremento de XY
                        Activar = Not (Consultas.EsAlgoritmoEspecial(FRMActivoAlgoritmo))
                        ' XY follows the same rule as common tasks: off only for special
                        ' algorithms.
                        PIntIncrementoXY.Enabled = Activar
                        RBIncrementoXY.Enabled = Activar
                        PIncrementoXY.Enabled = Activar

                        If RBIncrementoXY.Enabled = False And RBIncrementoXY.Checked Then
                            RBIncrementoXY.Checked = False
                        End If

                        If RBIncrementoXY.Checked Then
                            PIncrementoXY.BackColor = ColorAzulOscuro
                        Else
                            PIncrementoXY.BackColor = SystemColors.Control
                        End If

                        If Activar = False Then
                            CHKIncrementoXY.Checked = False
                        End If

                        If CHKSeleccionarTodo.CheckState = CheckState.Checked Then
                            ' Actualizamos los controles que no seleccionados y deberían estarlo
                            CHK_CheckedChanged(CHKIncrementoXY)
                        End If

                        ' Habilita o deshabilita el incremento de C
                        Activar = Not (Consultas.EsFamiliaCollatz(FRMActivoAlgoritmo)) AndAlso Not (Consultas.EsFamiliaIRF(FRMActivoAlgoritmo)) AndAlso Not (Consultas.EsAlgoritmoEspecial(FRMActivoAlgoritmo)) AndAlso Not (Consultas.EsFamiliaMandelbox2D(FRMActivoAlgoritmo))
                        ' The caption depends only on whether the algorithm is in the Fatou
                        ' family, independently of Activar. C is enabled unless the algorithm is
                        ' Collatz, IRF, special or Mandelbox2D.
                        LBLConstanteC.Text = If(Consultas.EsFamiliaFatou(FRMActivoAlgoritmo), "Fatou (C)", "Julia (C)")
                        PIntIncrementoC.Enabled = Activar
                        RBIncrementoC.Enabled = Activar
                        PIncrementoC.Enabled = Activar

                        If RBIncrementoC.Enabled = False And RBIncrementoC.Checked Then
                            RBIncrementoC.Checked = False
                        End If

                        If RBIncrementoC.Checked Then
                            PIncrementoC.BackColor = ColorAzulOscuro
                        Else
                            PIncrementoC.BackColor = SystemColors.Control
                        End If

                        If Activar = False Then
                            CHKIncrementoC.Checked = False
                        End If

                        If CHKSeleccionarTodo.CheckState = CheckState.Checked Then
                            ' Actualizamos los controles que no seleccionados y deberían estarlo
                            CHK_CheckedChanged(CHKIncrementoC)
                        End If

                        ' Habilita o deshabilita el incremento de Z
                        Activar = Not (Consultas.EsFamiliaCollatz(FRMActivoAlgoritmo)) AndAlso Not (Consultas.EsFamiliaFatou(FRMActivoAlgoritmo)) AndAlso Not (Consultas.EsFamiliaIRF(FRMActivoAlgoritmo)) AndAlso Not (Consultas.EsAlgoritmoEspecial(FRMActivoAlgoritmo)) AndAlso Not (Consultas.EsFamiliaMandelbox2D(FRMActivoAlgoritmo)) AndAlso Not (Consultas.EsModoJulia(FRMActivoAlgoritmo))
                        ' Z has the widest exclusion list. It adds the Fatou family and Julia mode
                        ' to the C exclusions.
                        PIntIncrementoZ.Enabled = Activar
                        RBIncrementoZ.Enabled = Activar
                        PIncrementoZ.Enabled = Activar

                        If RBIncrementoZ.Enabled = False And RBIncrementoZ.Checked Then
                            RBIncrementoZ.Checked = False
                        End If

                        If RBIncrementoZ.Checked Then
                            PIncrementoZ.BackColor = ColorAzulOscuro
                        Else
                            PIncrementoZ.BackColor = SystemColors.Control
                        End If

                        If Activar = False Then
                            CHKIncrementoZ.Checked = False
                        End If

                        If CHKSeleccionarTodo.CheckState = CheckState.Checked Then
                            ' Actualizamos los controles que no seleccionados y deberían estarlo
                            CHK_CheckedChanged(CHKIncrementoZ)
                        End If

                        ' Habilita o deshabilita el incremento de R
                        Activar = Consultas.EsFamiliaIRF(FRMActivoAlgoritmo) OrElse Consultas.EsFamiliaNova(FRMActivoAlgoritmo)
                        ' Unlike the groups above, R is opt-in: it is enabled only for the IRF or
                        ' Nova families.
                        PIntIncrementoR.Enabled = Activar
                        RBIncrementoR.Enabled = Activar
                        PIncrementoR.Enabled = Activar

                        If RBIncrementoR.Enabled = False And RBIncrementoR.Checked Then
                            RBIncrementoR.Checked = False
                        End If

                        If RBIncrementoR.Checked Then
                            PIncrementoR.BackColor = ColorAzulOscuro
                        Else
                            PIncrementoR.BackColor = SystemColors.Control
                        End If

                        If Activar = False Then
                            CHKIncrementoR.Checked = False
                        End If

                        If CHKSeleccionarTodo.CheckState = CheckState.Checked Then
                            ' Actualizamos los controles que no seleccionados y deberían estarlo
                            CHK_CheckedChanged(CHKIncrementoR)
                        End If

                        ' Habilita o deshabilita el incremento de D
                        Activar = (Consultas.EsFamiliaPhoenix(FRMActivoAlgoritmo))
                        ' D is enabled only for the Phoenix family.
                        PIntIncrementoD.Enabled = Activar
                        RBIncrementoD.Enabled = Activar
                        PIncrementoD.Enabled = Activar

                        If RBIncrementoD.Enabled = False And RBIncrementoD.Checked Then
                            RBIncrementoD.Checked = False
                        End If

                        If RBIncrementoD.Checked Then
                            PIncrementoD.BackColor = ColorAzulOscuro
                        Else
                            PIncrementoD.BackColor = SystemColors.Control
                        End If

                        If Activar = False Then
                            CHKIncrementoD.Checked = False
                        End If

                        If CHKSeleccionarTodo.CheckState = CheckState.Checked Then
                            ' Actualizamos los controles que no seleccionados y deberían estarlo
                            CHK_CheckedChanged(CHKIncrementoD)
                        End If

                        ' Habilita o deshabilita la trampa orbital
                        Activar = (MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Tipo <> Enumeraciones.AlgoritmoTrampaOrbital.NINGUNA) AndAlso Not (Consultas.EsAlgoritmoEspecial(FRMActivoAlgoritmo)) AndAlso Not (Consultas.EsFamiliaMandelbox2D(FRMActivoAlgoritmo))
                        ' The orbital trap needs the first trap to have a type other than NINGUNA.
                        ' It is also excluded for special and Mandelbox2D algorithms.
                        PIntTrampa.Enabled = Activar
                        RBTrampa.Enabled = Activar
                        PTrampa.Enabled = Activar

                        If RBTrampa.Enabled = False And RBTrampa.Checked Then
                            RBTrampa.Checked = False
                        End If

                        If RBTrampa.Checked Then
                            PTrampa.BackColor = ColorAzulOscuro
                        Else
                            PTrampa.BackColor = SystemColors.Control
                        End If

                        ' All three trap checkboxes are cleared together when the trap group is
                        ' unavailable.
                        If Activar = False Then
                            CHKOpacidadTrampa.Checked = False
                            CHKTamañoTrampa.Checked = False
                            CHKDesplazarTrampa.Checked = False
                        End If

                        ' Habilita o deshabilita el juliter
                        Activar = Not (Consultas.EsAlgoritmoEspecial(FRMActivoAlgoritmo)) AndAlso Not (Consultas.EsFamiliaMandelbox2D(FRMActivoAlgoritmo))
                        ' Juliter uses the same rule as the exponent: off for special and
                        ' Mandelbox2D algorithms.
                        PIntJuliter.Enabled = Activar
                        RBJuliter.Enabled = Activar
                        PJuliter.Enabled = Activar

                        If RBJuliter.Enabled = False And RBJuliter.Checked Then
                            RBJuliter.Checked = False
                        End If

                        If RBJuliter.Checked Then
                            PJuliter.BackColor = ColorAzulOscuro
                        Else
                            PJuliter.BackColor = SystemColors.Control
                        End If

                        If Activar = False Then
                            CHKIncrementoJuliter.Checked = False
                        End If

                        ' This replays the three trap checkboxes, whose enabled state was settled
                        ' in the trap block above.
                        If CHKSeleccionarTodo.CheckState = CheckState.Checked Then
                            ' Actualizamos los controles que no seleccionados y deberían estarlo
                            CHK_CheckedChanged(CHKOpacidadTrampa)
                            CHK_CheckedChanged(CHKTamañoTrampa)
                            CHK_CheckedChanged(CHKDesplazarTrampa)
                        End If

                        ' The decimal-precision group and its label are usable only for
                        ' non-special algorithms.
                        If Consultas.EsAlgoritmoEspecial(FRMActivoAlgoritmo) Then
                            GBDecimal.Enabled = False
                            LBLControlDecimal.Enabled = False
                        Else
                            GBDecimal.Enabled = True
                            LBLControlDecimal.Enabled = True
                        End If

                        ' Comprobaciones de seguridad
                        If RBTareasComunes.Checked = False And
                            RBIncrementoExponente.Checked = False And
                            RBIncrementoXY.Checked = False And
                            RBIncrementoC.Checked = False And
                            RBIncrementoZ.Checked = False And
                            RBIncrementoR.Checked = False And
                            RBIncrementoD.Checked = False And
                            RBTrampa.Checked = False And
                            RBJuliter.Checked = False Then
                            ' This is the fallback when every option ended up unchecked. Common
                            ' tasks are checked even if that option was disabled above, so for a
                            ' special algorithm the disabled common-tasks option is the one left
                            ' selected.
                            RBTareasComunes.Checked = True
                        End If

                        ' Select-all follows the same special-algorithm rule as the common tasks.
                        CHKSeleccionarTodo.Enabled = Not (Consultas.EsAlgoritmoEspecial(FRMActivoAlgoritmo))

                        ' Unchecking raises CheckedChanged. When the box is already unchecked, no
                        ' event would fire, so CHKSeleccionarTodo_CheckedChanged is called
                        ' directly with Nothing for both arguments, and that handler must accept
                        ' them.
                        If CHKSeleccionarTodo.Enabled = False Then
                            If CHKSeleccionarTodo.Checked Then
                                CHKSeleccionarTodo.Checked = False
                            Else
                                CHKSeleccionarTodo_CheckedChanged(Nothing, Nothing)
                            End If
                        End If

                        ' Starting a task is blocked for special algorithms, in addition to the
                        ' groups disabled above.
                        BTNIniciar.Enabled = Not (Consultas.EsAlgoritmoEspecial(FRMActivoAlgoritmo))
                    End If
                Else
                    ' With no active canvas, the whole form is shut down through the DESHABILITADO
                    ' branch of this same method.
                    ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO)
                End If

            ' The freeze applies only while no task canvas is available. Checked states and panel
            ' colours are kept, and LBLControlDecimal is left untouched, so a later ACTUALIZADO
            ' can restore the same selection.
            Case Enumeraciones.ModoConfiguracionFormularios.CALCULANDO
                If Not (MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMLienzoTarea)) Then
                    ' Deshabilitamos los controles sin tarea que van a desactivarse temporalmente
                    PIntTareasComunes.Enabled = False
                    RBTareasComunes.Enabled = False
                    PTareasComunes.Enabled = False

                    PIntIncrementoExponente.Enabled = False
                    RBIncrementoExponente.Enabled = False
                    PIncrementoExponente.Enabled = False

                    PIntIncrementoXY.Enabled = False
                    RBIncrementoXY.Enabled = False
                    PIncrementoXY.Enabled = False

                    PIntIncrementoC.Enabled = False
                    RBIncrementoC.Enabled = False
                    PIncrementoC.Enabled = False

                    PIntIncrementoZ.Enabled = False
                    RBIncrementoZ.Enabled = False
                    PIncrementoZ.Enabled = False

                    PIntIncrementoR.Enabled = False
                    RBIncrementoR.Enabled = False
                    PIncrementoR.Enabled = False

                    PIntIncrementoD.Enabled = False
                    RBIncrementoD.Enabled = False
                    PIncrementoD.Enabled = False

                    PIntTrampa.Enabled = False
                    RBTrampa.Enabled = False
                    PTrampa.Enabled = False

                    PIntJuliter.Enabled = False
                    RBJuliter.Enabled = False
                    PJuliter.Enabled = False

                    GBDecimal.Enabled = False

                    CHKSeleccionarTodo.Enabled = False
                    BTNIniciar.Enabled = False
                End If

            ' Unlike CALCULANDO, this mode also unchecks every option and resets every panel
            ' colour. No fallback selection is made here, so nothing stays selected until the next
            ' ACTUALIZADO.
            Case Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO
                ' Deshabilitamos el formulario
                PIntTareasComunes.Enabled = False
                RBTareasComunes.Enabled = False
                PTareasComunes.Enabled = False
                RBTareasComunes.Checked = False
                PTareasComunes.BackColor = SystemColors.Control

                PIntIncrementoExponente.Enabled = False
                RBIncrementoExponente.Enabled = False
                PIncrementoExponente.Enabled = False
                RBIncrementoExponente.Checked = False
                PIncrementoExponente.BackColor = SystemColors.Control

                PIntIncrementoXY.Enabled = False
                RBIncrementoXY.Enabled = False
                PIncrementoXY.Enabled = False
                RBIncrementoXY.Checked = False
                PIncrementoXY.BackColor = SystemColors.Control

                PIntIncrementoC.Enabled = False
                RBIncrementoC.Enabled = False
                PIncrementoC.Enabled = False
                RBIncrementoC.Checked = False
                PIncrementoC.BackColor = SystemColors.Control

                PIntIncrementoZ.Enabled = False
                RBIncrementoZ.Enabled = False
                PIncrementoZ.Enabled = False
                RBIncrementoZ.Checked = False
                PIncrementoZ.BackColor = SystemColors.Control

                PIntIncrementoR.Enabled = False
                RBIncrementoR.Enabled = False
                PIncrementoR.Enabled = False
                RBIncrementoR.Checked = False
                PIncrementoR.BackColor = SystemColors.Control

                PIntIncrementoD.Enabled = False
                RBIncrementoD.Enabled = False
                PIncrementoD.Enabled = False
                RBIncrementoD.Checked = False
                PIncrementoD.BackColor = SystemColors.Control

                PIntTrampa.Enabled = False
                RBTrampa.Enabled = False
                PTrampa.Enabled = False
                RBTrampa.Checked = False
                PTrampa.BackColor = SystemColors.Control

                PIntJuliter.Enabled = False
                RBJuliter.Enabled = False
                PJuliter.Enabled = False
                RBJuliter.Checked = False
                PJuliter.BackColor = SystemColors.Control

                GBDecimal.Enabled = False
                LBLControlDecimal.Enabled = False

                CHKSeleccionarTodo.Enabled = False

                ' This uses the same trick as in ACTUALIZADO: uncheck to raise the event, or call
                ' the handler directly when the box is already unchecked.
                If CHKSeleccionarTodo.Checked Then
                    CHKSeleccionarTodo.Checked = False
                Else
                    CHKSeleccionarTodo_CheckedChanged(Nothing, Nothing)
                End If

                BTNIniciar.Enabled = False
        End Select
        ' The flag is lowered on every path, including modes that changed nothing.
        TraspasandoEstado = False
    End Sub

    ''' <summary>
    ''' Prepara el formulario para su funcionamiento
    ''' </summary>
    ''' <param name="Procesar"></param>
    ''' <remarks></remarks>
    Friend Sub PrepararFormulario(ByVal Procesar As Boolean)
        ' True starts a task: the active canvas becomes the task canvas with INCREMENTO, gets
        ' focus and is locked. False reverses each of those steps. Only BTNResetearValores is
        ' toggled in both cases.
        If Procesar = True Then
            ' ############# PREPARAMOS LA INFORMACIÓN PARA EMPEZAR #############
            ' Transferimos el control de la miniatura a la instancia que dibuja
            MainFormInstance.FRMLienzoTarea = MainFormInstance.FRMActivo
            ' Elegimos la tarea
            MainFormInstance.FRMLienzoTarea.Tarea = Enumeraciones.TipoTarea.INCREMENTO
            ' Damos el foco de entrada al formulario de calculo para suscitar su evento de activación y obtener su información
            MainFormInstance.FRMLienzoTarea.Focus()
            ' Dejamos reservadas algunas funciones de la miniatura
            MainFormInstance.FRMActivo.BloqueoCalculo(True)
            ' #################################################################

        ElseIf Procesar = False Then

            ' ############## TERMINAMOS CON LA INFORMACIÓN PARA SALIR ##########
            ' Transferimos el control de la miniatura a la instancia que dibuja
            MainFormInstance.FRMActivo = MainFormInstance.FRMLienzoTarea
            ' FRMActivo has to be restored from FRMLienzoTarea before this reference is cleared.
            ' Reversing the two lines would lose the canvas. Once it is Nothing,
            ' FRMLienzoDisponible on it governs the task checks elsewhere in this form.
            MainFormInstance.FRMLienzoTarea = Nothing
            ' Anulamos la tarea a la instancia que dibuja
            MainFormInstance.FRMActivo.Tarea = Enumeraciones.TipoTarea.NINGUNA
            ' Damos el foco de entrada al formulario de miniatura para suscitar su evento de activación
            MainFormInstance.FRMActivo.Focus()
            ' Desbloqueamos las funciones de la miniatura
            MainFormInstance.FRMActivo.BloqueoCalculo(False)
            ' Comunicamos el estado de calculando al formulario de miniatura
            MainFormInstance.FRMActivo.ComunicaEstado(False)
            ' Actualizamos el título
            MainFormInstance.FRMActivo.ActualizaTituloDescriptivo()
            ' #################################################################
        End If

        ' The reset button works only while no task is being processed.
        BTNResetearValores.Enabled = Not (Procesar)
    End Sub
#End Region

#Region "Funciones Privadas"

#End Region

#End Region

#Region "Tareas Comunes"
#End Region

#Region "Trampa Orbital"
#End Region

#Region "Decimal"

    ''' <summary>
    ''' Runs on every track-bar change. It rewrites the caption, calls AjustarValoresHSB, and stores
    ''' the new precision for the selected group.
    ''' </summary>
    Private Sub TBDecimal_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TBDecimal.ValueChanged
        Dim RCadena As String

        ' Formats 1/10^n to as many places as the track bar allows and turns the single 1 into " *
        ' " to mark the chosen digit. If FormateaNumero renders value 0 as "1,0000", this step
        ' gives " * ,0000", and the next line turns it into " *,0000".
        RCadena = Replace(FormateaNumero(1 / 10 ^ TBDecimal.Value, CByte(TBDecimal.Maximum), False), "1", " * ")     ' Todos los decimales
        ' Only the first space in front of the separator is removed, which covers the units-digit
        ' case. For value 1, "0,1000" becomes "0, * 000", and the next line trims it to "0,* 000".
        RCadena = Replace(RCadena, " " & SeparadorDecimal, SeparadorDecimal, 1, 1)                                  ' Sólo delante
        RCadena = Replace(RCadena, SeparadorDecimal & " ", SeparadorDecimal, 1, 1)                                  ' Sólo detrás
        LBLDecimal.Text = "Decimal: " & RCadena

        ' The scrollbars are adjusted before the new precision is stored below.
        AjustarValoresHSB()

        ' Select Case True stores the value for the first checked option in this order. CByte
        ' throws if the track-bar value falls outside 0..255. There is no case for RBJuliter, so
        ' with it selected nothing is stored.
        Select Case True
            Case RBTareasComunes.Checked
                DecimalRotacion = CByte(TBDecimal.Value)

            Case RBIncrementoExponente.Checked
                DecimalExponente = CByte(TBDecimal.Value)

            Case RBIncrementoZ.Checked
                DecimalRestoZ = CByte(TBDecimal.Value)

            Case RBIncrementoXY.Checked
                DecimalRestoXY = CByte(TBDecimal.Value)

            Case RBIncrementoC.Checked
                DecimalRestoC = CByte(TBDecimal.Value)

            Case RBIncrementoD.Checked
                DecimalRestoD = CByte(TBDecimal.Value)

            Case RBIncrementoR.Checked
                DecimalRestoR = CByte(TBDecimal.Value)

            Case RBTrampa.Checked
                DecimalTrampa = CByte(TBDecimal.Value)
        End Select


    End Sub
#End Region

#Region "Selección de Todo"
    ''' <summary>
    ''' Resetea los valores de los controles
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BTNResetearValores_Click(sender As System.Object, e As System.EventArgs) Handles BTNResetearValores.Click
        ' Only the selected group's scrollbars are reset to 0. Their labels get back their texts
        ' without a number, matching the zero values.
        Select Case True
            Case RBIncrementoXY.Checked
                HSBIncrementoX.Value = 0
                HSBIncrementoY.Value = 0

                LBLIncrementoX.Text = "Inc. X:"
                LBLIncrementoY.Text = "Inc. Y:"
            Case RBIncrementoC.Checked
                HSBIncrementoRC.Value = 0
                HSBIncrementoIC.Value = 0

                LBLIncrementoRC.Text = "Inc. R:"
                LBLIncrementoIC.Text = "Inc. I:"
            Case RBIncrementoD.Checked
                HSBIncrementoRD.Value = 0
                HSBIncrementoID.Value = 0

                LBLIncrementoRD.Text = "Inc. R:"
                LBLIncrementoID.Text = "Inc. I:"
            Case RBIncrementoR.Checked
                HSBIncrementoRR.Value = 0
                HSBIncrementoIR.Value = 0

                LBLIncrementoRR.Text = "Inc. R:"
                LBLIncrementoIR.Text = "Inc. I:"
            Case RBTareasComunes.Checked
                HSBIterar.Value = 0
                HSBZoom.Value = 0
                HSBIncrementarRotacion.Value = 0
                HSBDesplazarPaleta.Value = 0

                LBLIterar.Text = Recursos.GetString("FRMTareas_Iterar", CIRecursos) & ":"
                LBLZoom.Text = "Zoom:"
                LBLIncrementarRotacion.Text = Recursos.GetString("FRMTareas_Rotar", CIRecursos) & ":"
                LBLDesplazarPaleta.Text = Recursos.GetString("FRMTareas_DesplazamientoP", CIRecursos) & ":"
            Case RBIncrementoExponente.Checked
                HSBIncrementoExponente.Value = 0

                LBLIncrementoExponente.Text = "E:"
            Case RBIncrementoZ.Checked
                HSBIncrementoRZ.Value = 0
                HSBIncrementoIZ.Value = 0

                LBLIncrementoRZ.Text = "Inc. R:"
                LBLIncrementoIZ.Text = "Inc. I:"
            Case RBTrampa.Checked
                HSBOpacidadTrampa.Value = 0
                HSBTamañoTrampa.Value = 0
                HSBIncrementoTX.Value = 0
                HSBIncrementoTY.Value = 0
                HSBRotacionTrampa.Value = 0
                HSBDesplazarPaletaTrampa.Value = 0

                LBLOpacidadTrampa.Text = Recursos.GetString("FRMTareas_Opacidad", CIRecursos) & ":"
                LBLTamañoTrampa.Text = Recursos.GetString("FRMTareas_Tamaño", CIRecursos) & ":"
                LBLIncrementoTX.Text = Recursos.GetString("FRMTareas_DesplazamientoTX", CIRecursos) & ":"
                LBLIncrementoTY.Text = Recursos.GetString("FRMTareas_DesplazamientoTY", CIRecursos) & ":"
                LBLRotacionTrampa.Text = Recursos.GetString("FRMTareas_Rotar", CIRecursos) & ":"
                LBLDesplazarPaletaTrampa.Text = Recursos.GetString("FRMTareas_DesplazamientoP", CIRecursos) & ":"
            Case RBJuliter.Checked
                HSBIncrementoJuliter.Value = 0

                LBLIncrementoJuliter.Text = "Inc. Iter:"
        End Select
    End Sub
#End Region

#Region "Eventos del Formulario"

    ''' <summary>
    ''' Sets the icon and help tooltips, pads scrollbar maxima so their full ranges are reachable,
    ''' and picks the initial decimal-panel state.
    ''' </summary>
    Private Sub FRMTareas_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Icon = My.Resources.Herramientas

        ' A single balloon tooltip instance serves every label set below.
        Dim AyudaEmergente As New ToolTip With {
            .InitialDelay = 1500,
            .AutoPopDelay = 10000,
            .ReshowDelay = 0,
            .IsBalloon = True,
            .BackColor = ColorAzulClaro,
            .ToolTipIcon = ToolTipIcon.Info,
            .ToolTipTitle = Recursos.GetString("General_ToolTipTitulo01", CIRecursos)
        }

        ' The same help text is attached to each decimal-increment label and to the exponent
        ' label.
        AyudaEmergente.SetToolTip(LBLIncrementoRZDec, Recursos.GetString("General_ToolTipTexto01", CIRecursos))
        AyudaEmergente.SetToolTip(LBLIncrementoIZDec, Recursos.GetString("General_ToolTipTexto01", CIRecursos))
        AyudaEmergente.SetToolTip(LBLIncrementoXDec, Recursos.GetString("General_ToolTipTexto01", CIRecursos))
        AyudaEmergente.SetToolTip(LBLIncrementoYDec, Recursos.GetString("General_ToolTipTexto01", CIRecursos))
        AyudaEmergente.SetToolTip(LBLIncrementoRCDec, Recursos.GetString("General_ToolTipTexto01", CIRecursos))
        AyudaEmergente.SetToolTip(LBLIncrementoICDec, Recursos.GetString("General_ToolTipTexto01", CIRecursos))
        AyudaEmergente.SetToolTip(LBLIncrementoRDDec, Recursos.GetString("General_ToolTipTexto01", CIRecursos))
        AyudaEmergente.SetToolTip(LBLIncrementoIDDec, Recursos.GetString("General_ToolTipTexto01", CIRecursos))
        AyudaEmergente.SetToolTip(LBLIncrementoRRDec, Recursos.GetString("General_ToolTipTexto01", CIRecursos))
        AyudaEmergente.SetToolTip(LBLIncrementoIRDec, Recursos.GetString("General_ToolTipTexto01", CIRecursos))
        AyudaEmergente.SetToolTip(LBLTamañoTrampaDec, Recursos.GetString("General_ToolTipTexto01", CIRecursos))
        AyudaEmergente.SetToolTip(LBLIncrementoTXDec, Recursos.GetString("General_ToolTipTexto01", CIRecursos))
        AyudaEmergente.SetToolTip(LBLIncrementoTYDec, Recursos.GetString("General_ToolTipTexto01", CIRecursos))
        AyudaEmergente.SetToolTip(LBLIncrementarRotacionDec, Recursos.GetString("General_ToolTipTexto01", CIRecursos))
        AyudaEmergente.SetToolTip(LBLIncrementoExponente, Recursos.GetString("General_ToolTipTexto01", CIRecursos))

        ' Maxima are padded by LargeChange - 1 so the designer's Maximum becomes reachable by the
        ' user. With Maximum 100 and LargeChange 10, the result is 109.
        HSBIterar.Maximum = HSBIterar.Maximum + HSBIterar.LargeChange - 1
        HSBIncrementoJuliter.Maximum = HSBIncrementoJuliter.Maximum + HSBIncrementoJuliter.LargeChange - 1

        ' Minimum is taken from the unpadded Maximum before padding, which makes the range
        ' symmetric. A designer Maximum of 100 with LargeChange 10 gives -100..100 reachable,
        ' stored as Minimum -100 and Maximum 109.
        HSBDesplazarPaleta.Minimum = -HSBDesplazarPaleta.Maximum
        HSBDesplazarPaleta.Maximum = HSBDesplazarPaleta.Maximum + HSBDesplazarPaleta.LargeChange - 1

        HSBDesplazarPaletaTrampa.Minimum = -HSBDesplazarPaletaTrampa.Maximum
        HSBDesplazarPaletaTrampa.Maximum = HSBDesplazarPaletaTrampa.Maximum + HSBDesplazarPaletaTrampa.LargeChange - 1

        HSBOpacidadTrampa.Minimum = -HSBOpacidadTrampa.Maximum
        HSBOpacidadTrampa.Maximum = HSBOpacidadTrampa.Maximum + HSBOpacidadTrampa.LargeChange - 1

        ' LargeChange is set first because the Maximum formula uses it. This gives a reachable
        ' range of -36000..36000, with Maximum 36009.
        HSBRotacionTrampa.LargeChange = 10
        HSBRotacionTrampa.Maximum = 36000 + HSBRotacionTrampa.LargeChange - 1
        HSBRotacionTrampa.Minimum = -36000
        HSBRotacionTrampa.SmallChange = 1

        ' Called once here after the limits are in place.
        AjustarValoresHSB()

        ' The form must have a Parent when it loads. If the parent's client height is at least 1.2
        ' times the form height, CHKDecimal is unchecked; otherwise its handler is called directly
        ' with Nothing, as with select-all.
        If Me.Parent.ClientSize.Height >= Me.Height * 1.2 Then
            CHKDecimal.Checked = False
        Else
            CHKDecimal_CheckedChanged(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' A user close is turned into a hide, and the menu item is unchecked. Closes for any other
    ''' reason go ahead normally.
    ''' </summary>
    Private Sub FRMTareas_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            MainFormInstance.SubmenuVerTareas.Checked = False
            Me.Hide()
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' While the form is shown but not focused, the menu item is marked Indeterminate rather than
    ''' Checked.
    ''' </summary>
    Private Sub FRMTareas_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        If MainFormInstance.SubmenuVerTareas.Checked Then
            MainFormInstance.SubmenuVerTareas.CheckState = CheckState.Indeterminate
        End If
    End Sub

    ''' <summary>
    ''' While a task canvas is available, focus is passed straight to it. The menu item is still set
    ''' to Checked afterwards in either case.
    ''' </summary>
    Private Sub FRMTareas_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMLienzoTarea) Then
            MainFormInstance.FRMLienzoTarea.Focus()
        End If

        MainFormInstance.SubmenuVerTareas.CheckState = CheckState.Checked
    End Sub

#End Region

End Class
