' Lets the user choose which group of task parameters is active on the task form, and keeps the
' panels and the shared TBDecimal precision control in step with that choice. Each group has a
' radio button. Clicking, ticking or scrolling anything inside a group's panels checks that radio
' button. Every group radio change ends in RB_CheckedChanged, which repaints all the group panels,
' loads the group's stored precision into TBDecimal and then runs TBDecimal_ValueChanged. Checkbox
' changes go through CHK_CheckedChanged, which works with CHKSeleccionarTodo_CheckedChanged to
' keep the select-all box Checked, Unchecked or Indeterminate. Labels whose names end in Dec also
' move focus and the mouse pointer to TBDecimal.
Imports System.Globalization

Partial Friend Class FRMTareas
    Inherits Form

#Region "Eventos Focus RB's"

    ''' <summary>
    ''' Each group radio forwards to RB_CheckedChanged. That method rebuilds the whole highlight
    ''' from the current Checked states, so it gives the same result whether it runs for the button
    ''' being cleared or for the one being checked.
    ''' </summary>
    Private Sub RBIncrementoC_CheckedChanged(sender As Object, e As EventArgs) Handles RBIncrementoC.CheckedChanged
        RB_CheckedChanged
    End Sub

    Private Sub RBIncrementoD_CheckedChanged(sender As Object, e As EventArgs) Handles RBIncrementoD.CheckedChanged
        RB_CheckedChanged
    End Sub

    Private Sub RBIncrementoR_CheckedChanged(sender As Object, e As EventArgs) Handles RBIncrementoR.CheckedChanged
        RB_CheckedChanged
    End Sub

    Private Sub RBIncrementoXY_CheckedChanged(sender As Object, e As EventArgs) Handles RBIncrementoXY.CheckedChanged
        RB_CheckedChanged
    End Sub

    Private Sub RBIncrementoZ_CheckedChanged(sender As Object, e As EventArgs) Handles RBIncrementoZ.CheckedChanged
        RB_CheckedChanged
    End Sub

    Private Sub RBTareasComunes_CheckedChanged(sender As Object, e As EventArgs) Handles RBTareasComunes.CheckedChanged
        RB_CheckedChanged
    End Sub

    Private Sub RBIncrementoExponente_CheckedChanged(sender As Object, e As EventArgs) Handles RBIncrementoExponente.CheckedChanged
        RB_CheckedChanged
    End Sub

    ''' <summary>
    ''' On top of the shared repaint, the trap group reads the trap type from the active form's
    ''' parameters. Only a MULTIPLE trap shows the explanation text and forces the decimal checkbox
    ''' off.
    ''' </summary>
    Private Sub RBTrampa_CheckedChanged(sender As Object, e As EventArgs) Handles RBTrampa.CheckedChanged
        RB_CheckedChanged
        ' And is not short-circuiting, so the trap type is read even while RBTrampa is unchecked,
        ' and FRMActivo._Parametros must be reachable then too. The Else branch also runs when the
        ' trap group is left, so TXTAclaracion is cleared on every exit from it.
        If RBTrampa.Checked And MainFormInstance.FRMActivo._Parametros.TrampaOrbital.TipoDeTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then
            TXTAclaracion.Text = Recursos.GetString("FRMTareas_AclaracionTrampa", CIRecursos)
            ' Setting Checked to False on a box that is already unchecked raises no
            ' CheckedChanged. The handler is therefore called directly in that case, so the same
            ' work runs whichever state the box was in.
            If CHKDecimal.Checked = False Then
                CHKDecimal_CheckedChanged(Nothing, Nothing)
            Else
                CHKDecimal.Checked = False
            End If
        Else
            TXTAclaracion.Clear
        End If
    End Sub

    ''' <summary>
    ''' The box first reports itself to CHK_CheckedChanged like every other group box. It then
    ''' switches the C constant label: ticked it reads Juliter (J), cleared it reads Julia (C).
    ''' </summary>
    Private Sub CHKIncrementoJuliter_CheckedChanged(sender As Object, e As EventArgs) Handles CHKIncrementoJuliter.CheckedChanged
        CHK_CheckedChanged(CHKIncrementoJuliter)
        If CHKIncrementoJuliter.Checked Then
            LBLConstanteC.Text = "Juliter (J)"
        Else
            LBLConstanteC.Text = "Julia (C)"
        End If
    End Sub

    ''' <summary>
    ''' These handlers only pass their own box to CHK_CheckedChanged, so that clearing any one of
    ''' them can move select-all to Indeterminate.
    ''' </summary>
    Private Sub CHKIterar_CheckedChanged(sender As Object, e As EventArgs) Handles CHKIterar.CheckedChanged
        CHK_CheckedChanged(CHKIterar)
    End Sub

    Private Sub CHKZoom_CheckedChanged(sender As Object, e As EventArgs) Handles CHKZoom.CheckedChanged
        CHK_CheckedChanged(CHKZoom)
    End Sub

    Private Sub CHKIncrementarGrados_CheckedChanged(sender As Object, e As EventArgs) Handles CHKIncrementarGrados.CheckedChanged
        CHK_CheckedChanged(CHKIncrementarGrados)
    End Sub

    Private Sub CHKDesplazarPaleta_CheckedChanged(sender As Object, e As EventArgs) Handles CHKDesplazarPaleta.CheckedChanged
        CHK_CheckedChanged(CHKDesplazarPaleta)
    End Sub

    Private Sub CHKIncrementoExponente_CheckedChanged(sender As Object, e As EventArgs) Handles CHKIncrementoExponente.CheckedChanged
        CHK_CheckedChanged(CHKIncrementoExponente)
    End Sub

    Private Sub CHKIncrementoZ_CheckedChanged(sender As Object, e As EventArgs) Handles CHKIncrementoZ.CheckedChanged
        CHK_CheckedChanged(CHKIncrementoZ)
    End Sub

    Private Sub CHKIncrementoXY_CheckedChanged(sender As Object, e As EventArgs) Handles CHKIncrementoXY.CheckedChanged
        CHK_CheckedChanged(CHKIncrementoXY)
    End Sub

    Private Sub CHKIncrementoC_CheckedChanged(sender As Object, e As EventArgs) Handles CHKIncrementoC.CheckedChanged
        CHK_CheckedChanged(CHKIncrementoC)
    End Sub

    Private Sub CHKIncrementoD_CheckedChanged(sender As Object, e As EventArgs) Handles CHKIncrementoD.CheckedChanged
        CHK_CheckedChanged(CHKIncrementoD)
    End Sub

    Private Sub CHKIncrementoR_CheckedChanged(sender As Object, e As EventArgs) Handles CHKIncrementoR.CheckedChanged
        CHK_CheckedChanged(CHKIncrementoR)
    End Sub

    Private Sub CHKOpacidadTrampa_CheckedChanged(sender As Object, e As EventArgs) Handles CHKOpacidadTrampa.CheckedChanged
        CHK_CheckedChanged(CHKOpacidadTrampa)
    End Sub

    Private Sub CHKTamañoTrampa_CheckedChanged(sender As Object, e As EventArgs) Handles CHKTamañoTrampa.CheckedChanged
        CHK_CheckedChanged(CHKTamañoTrampa)
    End Sub

    Private Sub CHKDesplazarTrampa_CheckedChanged(sender As Object, e As EventArgs) Handles CHKDesplazarTrampa.CheckedChanged
        CHK_CheckedChanged(CHKDesplazarTrampa)
    End Sub

    Private Sub CHKDesplazarPaletaTrampa_CheckedChanged(sender As Object, e As EventArgs) Handles CHKDesplazarPaletaTrampa.CheckedChanged
        CHK_CheckedChanged(CHKDesplazarPaletaTrampa)
    End Sub

    ''' <summary>
    ''' Repaints every group panel and sets up TBDecimal for the radio button that is checked. First
    ''' all outer panels are reset to Control and all inner panels to ControlLight. Then only the
    ''' selected group gets ColorAzulOscuro outside and ColorAzulClaro inside. If no listed radio is
    ''' checked, every group stays neutral and TBDecimal keeps its previous range and value.
    ''' </summary>
    Private Sub RB_CheckedChanged()

        ' LBLDecimal follows TBDecimal's enabled state. The reset button is enabled only while
        ' FRMLienzoDisponible returns False for the task canvas.
        LBLDecimal.Enabled = TBDecimal.Enabled
        BTNResetearValores.Enabled = MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMLienzoTarea) = False

        PTareasComunes.BackColor = SystemColors.Control
        PIncrementoExponente.BackColor = SystemColors.Control
        PIncrementoXY.BackColor = SystemColors.Control
        PIncrementoC.BackColor = SystemColors.Control
        PIncrementoZ.BackColor = SystemColors.Control
        PIncrementoR.BackColor = SystemColors.Control
        PIncrementoD.BackColor = SystemColors.Control
        PTrampa.BackColor = SystemColors.Control
        PJuliter.BackColor = SystemColors.Control

        PIntTareasComunes.BackColor = SystemColors.ControlLight
        PIntIncrementoExponente.BackColor = SystemColors.ControlLight
        PIntIncrementoZ.BackColor = SystemColors.ControlLight
        PIntIncrementoXY.BackColor = SystemColors.ControlLight
        PIntIncrementoC.BackColor = SystemColors.ControlLight
        PIntIncrementoD.BackColor = SystemColors.ControlLight
        PIntIncrementoR.BackColor = SystemColors.ControlLight
        PIntTrampa.BackColor = SystemColors.ControlLight
        PIntJuliter.BackColor = SystemColors.ControlLight

        ' Select Case True runs the first Case whose Checked is True. Minimum and Maximum are set
        ' before Value so the stored value is judged against the new range. For example, going
        ' from common tasks (0 to 2) to Z with DecimalRestoZ = 5 assigns 5 after the maximum is
        ' already 8, not while it is still 2.
        Select Case True
            Case RBTareasComunes.Checked
                ' Common tasks and the exponent group use the narrow 0 to 2 range. The Z, XY, C,
                ' D, R and Juliter groups use 0 to 8, and the trap group uses 0 to 6.
                TBDecimal.Minimum = 0
                TBDecimal.Maximum = 2
                TBDecimal.Value = DecimalRotacion
                PIntTareasComunes.BackColor = ColorAzulClaro
                PTareasComunes.BackColor = ColorAzulOscuro
            Case RBIncrementoExponente.Checked
                TBDecimal.Minimum = 0
                TBDecimal.Maximum = 2
                TBDecimal.Value = DecimalExponente
                PIntIncrementoExponente.BackColor = ColorAzulClaro
                PIncrementoExponente.BackColor = ColorAzulOscuro
            Case RBIncrementoZ.Checked
                TBDecimal.Minimum = 0
                TBDecimal.Maximum = 8
                TBDecimal.Value = DecimalRestoZ
                PIntIncrementoZ.BackColor = ColorAzulClaro
                PIncrementoZ.BackColor = ColorAzulOscuro
            Case RBIncrementoXY.Checked
                TBDecimal.Minimum = 0
                TBDecimal.Maximum = 8
                TBDecimal.Value = DecimalRestoXY
                PIntIncrementoXY.BackColor = ColorAzulClaro
                PIncrementoXY.BackColor = ColorAzulOscuro
            Case RBIncrementoC.Checked
                TBDecimal.Minimum = 0
                TBDecimal.Maximum = 8
                TBDecimal.Value = DecimalRestoC
                PIntIncrementoC.BackColor = ColorAzulClaro
                PIncrementoC.BackColor = ColorAzulOscuro
            Case RBIncrementoD.Checked
                TBDecimal.Minimum = 0
                TBDecimal.Maximum = 8
                TBDecimal.Value = DecimalRestoD
                PIntIncrementoD.BackColor = ColorAzulClaro
                PIncrementoD.BackColor = ColorAzulOscuro
            Case RBIncrementoR.Checked
                TBDecimal.Minimum = 0
                TBDecimal.Maximum = 8
                TBDecimal.Value = DecimalRestoR
                PIntIncrementoR.BackColor = ColorAzulClaro
                PIncrementoR.BackColor = ColorAzulOscuro
            ' The trap group has its own stored value and the 0 to 6 range.
            Case RBTrampa.Checked
                TBDecimal.Minimum = 0
                TBDecimal.Maximum = 6
                TBDecimal.Value = DecimalTrampa
                PIntTrampa.BackColor = ColorAzulClaro
                PTrampa.BackColor = ColorAzulOscuro
            ' Juliter reads DecimalRestoC, the same stored field as the C group, so both groups
            ' show the same precision value.
            Case RBJuliter.Checked
                TBDecimal.Minimum = 0
                TBDecimal.Maximum = 8
                TBDecimal.Value = DecimalRestoC
                PIntJuliter.BackColor = ColorAzulClaro
                PJuliter.BackColor = ColorAzulOscuro
        End Select

        ' Each radio button copies its outer panel's colour after the Select, so the button blends
        ' with its panel whether or not that panel is highlighted.
        RBTareasComunes.BackColor = PTareasComunes.BackColor
        RBIncrementoExponente.BackColor = PIncrementoExponente.BackColor
        RBIncrementoZ.BackColor = PIncrementoZ.BackColor
        RBIncrementoXY.BackColor = PIncrementoXY.BackColor
        RBIncrementoC.BackColor = PIncrementoC.BackColor
        RBIncrementoD.BackColor = PIncrementoD.BackColor
        RBIncrementoR.BackColor = PIncrementoR.BackColor
        RBTrampa.BackColor = PTrampa.BackColor
        RBJuliter.BackColor = PJuliter.BackColor

        ' The handler is called directly because assigning a Value equal to the old one raises no
        ' ValueChanged, and the dependent display must still refresh. Because it receives Nothing
        ' for both arguments, that handler must not rely on sender or e.
        TBDecimal_ValueChanged(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Moves select-all from Checked to Indeterminate when one box is cleared, and leaves
    ''' select-all alone in every other state. A Nothing sender is ignored. The type is matched by
    ''' name, so only an object whose runtime type is named CheckBox gets through; a derived class
    ''' with another name is skipped.
    ''' </summary>
    Private Sub CHK_CheckedChanged(sender As Object)
        If IsNothing(sender) = False Then
            If sender.GetType().Name = GetType(CheckBox).Name Then
                Dim Casilla As CheckBox = sender
                ' Example: select-all is Checked and the user clears CHKZoom inside an enabled
                ' container, so select-all becomes Indeterminate. The Parent.Enabled test means a
                ' box cleared while its container is disabled leaves select-all unchanged.
                If Casilla.Checked = False And
                    CHKSeleccionarTodo.CheckState = CheckState.Checked And
                    Casilla.Parent.Enabled = True Then
                    CHKSeleccionarTodo.CheckState = CheckState.Indeterminate
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Pushes the select-all state onto every group checkbox listed. Indeterminate is skipped, so
    ''' the partial selection created by CHK_CheckedChanged is not overwritten. A box is ticked only
    ''' when its group's inner panel is enabled and select-all is checked. Unchecking select-all
    ''' clears every listed box, including those in disabled panels.
    ''' </summary>
    Private Sub CHKSeleccionarTodo_CheckedChanged(sender As Object, e As EventArgs) Handles CHKSeleccionarTodo.CheckedChanged
        If CHKSeleccionarTodo.CheckState <> CheckState.Indeterminate Then
            ' The four common-task boxes all depend on PIntTareasComunes. Each group's boxes below
            ' depend on their own inner panel in the same way.
            CHKIterar.Checked = PIntTareasComunes.Enabled And CHKSeleccionarTodo.Checked
            CHKZoom.Checked = PIntTareasComunes.Enabled And CHKSeleccionarTodo.Checked
            ' The exponent box also requires itself to be enabled, so it stays off inside an
            ' enabled panel if the box alone is disabled.
            CHKIncrementoExponente.Checked = PIntIncrementoExponente.Enabled And CHKIncrementoExponente.Enabled And CHKSeleccionarTodo.Checked
            CHKIncrementarGrados.Checked = PIntTareasComunes.Enabled And CHKSeleccionarTodo.Checked
            CHKDesplazarPaleta.Checked = PIntTareasComunes.Enabled And CHKSeleccionarTodo.Checked
            CHKIncrementoZ.Checked = PIntIncrementoZ.Enabled And CHKSeleccionarTodo.Checked
            CHKIncrementoXY.Checked = PIntIncrementoXY.Enabled And CHKSeleccionarTodo.Checked
            CHKIncrementoC.Checked = PIntIncrementoC.Enabled And CHKSeleccionarTodo.Checked
            CHKIncrementoD.Checked = PIntIncrementoD.Enabled And CHKSeleccionarTodo.Checked
            CHKIncrementoR.Checked = PIntIncrementoR.Enabled And CHKSeleccionarTodo.Checked
            ' All five trap boxes follow PIntTrampa, so a disabled trap panel leaves every trap
            ' option off even under select-all.
            CHKDesplazarPaletaTrampa.Checked = PIntTrampa.Enabled And CHKSeleccionarTodo.Checked
            CHKOpacidadTrampa.Checked = PIntTrampa.Enabled And CHKSeleccionarTodo.Checked
            CHKTamañoTrampa.Checked = PIntTrampa.Enabled And CHKSeleccionarTodo.Checked
            CHKDesplazarTrampa.Checked = PIntTrampa.Enabled And CHKSeleccionarTodo.Checked
            CHKRotacionTrampa.Checked = PIntTrampa.Enabled And CHKSeleccionarTodo.Checked
            ' The Juliter box follows PIntJuliter. Setting it also updates the C constant label
            ' through its CheckedChanged handler whenever the value changes.
            CHKIncrementoJuliter.Checked = PIntJuliter.Enabled And CHKSeleccionarTodo.Checked
        End If
    End Sub

#End Region

#Region "Eventos Click's Detección RB's"

    ''' <summary>
    ''' From here on, each group's outer panel, inner panel, labels and checkboxes check that
    ''' group's radio button when clicked. This lets the user activate a group by clicking anywhere
    ''' on it. Checking a button that is already checked changes nothing.
    ''' </summary>
    Private Sub PIntTareasComunes_Click(sender As Object, e As EventArgs) Handles PIntTareasComunes.Click
        RBTareasComunes.Checked = True
    End Sub

    Private Sub PTareasComunes_Click(sender As Object, e As EventArgs) Handles PTareasComunes.Click
        RBTareasComunes.Checked = True
    End Sub

    Private Sub LBLComunes_Click(sender As Object, e As EventArgs) Handles LBLComunes.Click
        RBTareasComunes.Checked = True
    End Sub

    Private Sub LBLIterar_Click(sender As Object, e As EventArgs) Handles LBLIterar.Click
        RBTareasComunes.Checked = True
    End Sub

    Private Sub LBLZoom_Click(sender As Object, e As EventArgs) Handles LBLZoom.Click
        RBTareasComunes.Checked = True
    End Sub

    Private Sub LBLIncrementarRotacion_Click(sender As Object, e As EventArgs) Handles LBLIncrementarRotacion.Click
        RBTareasComunes.Checked = True
    End Sub

    Private Sub LBLDesplazarPaleta_Click(sender As Object, e As EventArgs) Handles LBLDesplazarPaleta.Click
        RBTareasComunes.Checked = True
    End Sub

    ''' <summary>
    ''' Labels ending in Dec select their group first and only then move to the decimal control.
    ''' TBDecimal therefore already holds this group's stored value and range when it receives
    ''' focus.
    ''' </summary>
    Private Sub LBLIncrementarRotacionDec_Click(sender As Object, e As EventArgs) Handles LBLIncrementarRotacionDec.Click
        RBTareasComunes.Checked = True
        EnviaFocoAControlDecimal
    End Sub

    ''' <summary>
    ''' A scroll on a bar in an inactive group is cancelled by putting OldValue back into NewValue,
    ''' and the group is activated instead. Example: the bar sits at 10 and the user drags toward 15
    ''' while another group is active; the bar stays at 10 and this group becomes selected. The next
    ''' scroll changes the value normally.
    ''' </summary>
    Private Sub HSBIterar_Scroll(sender As Object, e As ScrollEventArgs) Handles HSBIterar.Scroll
        If RBTareasComunes.Checked = False Then
            e.NewValue = e.OldValue
            RBTareasComunes.Checked = True
        End If
    End Sub

    Private Sub HSBZoom_Scroll(sender As Object, e As ScrollEventArgs) Handles HSBZoom.Scroll
        If RBTareasComunes.Checked = False Then
            e.NewValue = e.OldValue
            RBTareasComunes.Checked = True
        End If
    End Sub

    Private Sub HSBIncrementarRotacion_Scroll(sender As Object, e As ScrollEventArgs) Handles HSBIncrementarRotacion.Scroll
        If RBTareasComunes.Checked = False Then
            e.NewValue = e.OldValue
            RBTareasComunes.Checked = True
        End If
    End Sub

    Private Sub HSBDesplazarPaleta_Scroll(sender As Object, e As ScrollEventArgs) Handles HSBDesplazarPaleta.Scroll
        If RBTareasComunes.Checked = False Then
            e.NewValue = e.OldValue
            RBTareasComunes.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' The Click handler does not stop the checkbox from toggling. It only makes the box's group
    ''' the active one as well.
    ''' </summary>
    Private Sub CHKIterar_Click(sender As Object, e As EventArgs) Handles CHKIterar.Click
        RBTareasComunes.Checked = True
    End Sub

    Private Sub CHKZoom_Click(sender As Object, e As EventArgs) Handles CHKZoom.Click
        RBTareasComunes.Checked = True
    End Sub

    Private Sub CHKIncrementarGrados_Click(sender As Object, e As EventArgs) Handles CHKIncrementarGrados.Click
        RBTareasComunes.Checked = True
    End Sub

    Private Sub CHKDesplazarPaleta_Click(sender As Object, e As EventArgs) Handles CHKDesplazarPaleta.Click
        RBTareasComunes.Checked = True
    End Sub

    ''' <summary>
    ''' Exponent group: its panels, labels, scroll bar and checkbox all lead to
    ''' RBIncrementoExponente.
    ''' </summary>
    Private Sub PIntIncrementoExponente_Click(sender As Object, e As EventArgs) Handles PIntIncrementoExponente.Click
        RBIncrementoExponente.Checked = True
    End Sub

    Private Sub PIncrementoExponente_Click(sender As Object, e As EventArgs) Handles PIncrementoExponente.Click
        RBIncrementoExponente.Checked = True
    End Sub

    Private Sub LBLExponente_Click(sender As Object, e As EventArgs) Handles LBLExponente.Click
        RBIncrementoExponente.Checked = True
    End Sub

    Private Sub LBLIncrementoExponente_Click(sender As Object, e As EventArgs) Handles LBLIncrementoExponente.Click
        RBIncrementoExponente.Checked = True
    End Sub

    Private Sub LBLIncrementoExponenteDec_Click(sender As Object, e As EventArgs) Handles LBLIncrementoExponenteDec.Click
        RBIncrementoExponente.Checked = True
        EnviaFocoAControlDecimal
    End Sub

    ''' <summary>
    ''' Same scroll guard as the common-task bars, tied to the exponent group.
    ''' </summary>
    Private Sub HSBIncrementoExponente_Scroll(sender As Object, e As ScrollEventArgs) Handles HSBIncrementoExponente.Scroll
        If RBIncrementoExponente.Checked = False Then
            e.NewValue = e.OldValue
            RBIncrementoExponente.Checked = True
        End If
    End Sub

    Private Sub CHKIncrementoExponente_Click(sender As Object, e As EventArgs) Handles CHKIncrementoExponente.Click
        RBIncrementoExponente.Checked = True
    End Sub

    ''' <summary>
    ''' Z group: the initial-value label and the real and imaginary increment labels and bars all
    ''' select RBIncrementoZ. The two Dec labels also hand focus to the decimal control.
    ''' </summary>
    Private Sub PIntIncrementoZ_Click(sender As Object, e As EventArgs) Handles PIntIncrementoZ.Click
        RBIncrementoZ.Checked = True
    End Sub

    Private Sub PIncrementoZ_Click(sender As Object, e As EventArgs) Handles PIncrementoZ.Click
        RBIncrementoZ.Checked = True
    End Sub

    Private Sub LBZInicial_Click(sender As Object, e As EventArgs) Handles LBZInicial.Click
        RBIncrementoZ.Checked = True
    End Sub

    Private Sub LBLIncrementoRZ_Click(sender As Object, e As EventArgs) Handles LBLIncrementoRZ.Click
        RBIncrementoZ.Checked = True
    End Sub

    Private Sub LBLIncrementoIZ_Click(sender As Object, e As EventArgs) Handles LBLIncrementoIZ.Click
        RBIncrementoZ.Checked = True
    End Sub

    Private Sub LBLIncrementoRZDec_Click(sender As Object, e As EventArgs) Handles LBLIncrementoRZDec.Click
        RBIncrementoZ.Checked = True
        EnviaFocoAControlDecimal
    End Sub

    Private Sub LBLIncrementoIZDec_Click(sender As Object, e As EventArgs) Handles LBLIncrementoIZDec.Click
        RBIncrementoZ.Checked = True
        EnviaFocoAControlDecimal
    End Sub

    ''' <summary>
    ''' Both Z bars share one guard. Scrolling either bar while Z is inactive keeps both bars'
    ''' values unchanged.
    ''' </summary>
    Private Sub HSBIncrementoRZ_Scroll(sender As Object, e As ScrollEventArgs) Handles HSBIncrementoRZ.Scroll
        If RBIncrementoZ.Checked = False Then
            e.NewValue = e.OldValue
            RBIncrementoZ.Checked = True
        End If
    End Sub

    Private Sub HSBIncrementoIZ_Scroll(sender As Object, e As ScrollEventArgs) Handles HSBIncrementoIZ.Scroll
        If RBIncrementoZ.Checked = False Then
            e.NewValue = e.OldValue
            RBIncrementoZ.Checked = True
        End If
    End Sub

    Private Sub CHKIncrementoZ_Click(sender As Object, e As EventArgs) Handles CHKIncrementoZ.Click
        RBIncrementoZ.Checked = True
    End Sub

    ''' <summary>
    ''' XY group: the centre label and the X and Y increment controls select RBIncrementoXY.
    ''' </summary>
    Private Sub PIntIncrementoXY_Click(sender As Object, e As EventArgs) Handles PIntIncrementoXY.Click
        RBIncrementoXY.Checked = True
    End Sub

    Private Sub PIncrementoXY_Click(sender As Object, e As EventArgs) Handles PIncrementoXY.Click
        RBIncrementoXY.Checked = True
    End Sub

    Private Sub LBLCentroXY_Click(sender As Object, e As EventArgs) Handles LBLCentroXY.Click
        RBIncrementoXY.Checked = True
    End Sub

    Private Sub LBLIncrementoX_Click(sender As Object, e As EventArgs) Handles LBLIncrementoX.Click
        RBIncrementoXY.Checked = True
    End Sub

    Private Sub LBLIncrementoY_Click(sender As Object, e As EventArgs) Handles LBLIncrementoY.Click
        RBIncrementoXY.Checked = True
    End Sub

    Private Sub LBLIncrementoXDec_Click(sender As Object, e As EventArgs) Handles LBLIncrementoXDec.Click
        RBIncrementoXY.Checked = True
        EnviaFocoAControlDecimal
    End Sub

    Private Sub LBLIncrementoYDec_Click(sender As Object, e As EventArgs) Handles LBLIncrementoYDec.Click
        RBIncrementoXY.Checked = True
        EnviaFocoAControlDecimal
    End Sub

    Private Sub HSBIncrementoX_Scroll(sender As Object, e As ScrollEventArgs) Handles HSBIncrementoX.Scroll
        If RBIncrementoXY.Checked = False Then
            e.NewValue = e.OldValue
            RBIncrementoXY.Checked = True
        End If
    End Sub

    Private Sub HSBIncrementoY_Scroll(sender As Object, e As ScrollEventArgs) Handles HSBIncrementoY.Scroll
        If RBIncrementoXY.Checked = False Then
            e.NewValue = e.OldValue
            RBIncrementoXY.Checked = True
        End If
    End Sub

    Private Sub CHKIncrementoXY_Click(sender As Object, e As EventArgs) Handles CHKIncrementoXY.Click
        RBIncrementoXY.Checked = True
    End Sub

    ''' <summary>
    ''' C group: the constant label, whose text CHKIncrementoJuliter switches, selects RBIncrementoC
    ''' here, not RBJuliter.
    ''' </summary>
    Private Sub PIntIncrementoC_Click(sender As Object, e As EventArgs) Handles PIntIncrementoC.Click
        RBIncrementoC.Checked = True
    End Sub

    Private Sub PIncrementoC_Click(sender As Object, e As EventArgs) Handles PIncrementoC.Click
        RBIncrementoC.Checked = True
    End Sub

    Private Sub LBLConstanteC_Click(sender As Object, e As EventArgs) Handles LBLConstanteC.Click
        RBIncrementoC.Checked = True
    End Sub

    Private Sub LBLIncrementoRC_Click(sender As Object, e As EventArgs) Handles LBLIncrementoRC.Click
        RBIncrementoC.Checked = True
    End Sub

    Private Sub LBLIncrementoIC_Click(sender As Object, e As EventArgs) Handles LBLIncrementoIC.Click
        RBIncrementoC.Checked = True
    End Sub

    Private Sub LBLIncrementoRCDec_Click(sender As Object, e As EventArgs) Handles LBLIncrementoRCDec.Click
        RBIncrementoC.Checked = True
        EnviaFocoAControlDecimal
    End Sub

    Private Sub LBLIncrementoICDec_Click(sender As Object, e As EventArgs) Handles LBLIncrementoICDec.Click
        RBIncrementoC.Checked = True
        EnviaFocoAControlDecimal
    End Sub

    Private Sub HSBIncrementoRC_Scroll(sender As Object, e As ScrollEventArgs) Handles HSBIncrementoRC.Scroll
        If RBIncrementoC.Checked = False Then
            e.NewValue = e.OldValue
            RBIncrementoC.Checked = True
        End If
    End Sub

    Private Sub HSBIncrementoIC_Scroll(sender As Object, e As ScrollEventArgs) Handles HSBIncrementoIC.Scroll
        If RBIncrementoC.Checked = False Then
            e.NewValue = e.OldValue
            RBIncrementoC.Checked = True
        End If
    End Sub

    Private Sub CHKIncrementoC_Click(sender As Object, e As EventArgs) Handles CHKIncrementoC.Click
        RBIncrementoC.Checked = True
    End Sub

    ''' <summary>
    ''' D group controls select RBIncrementoD, following the same click, Dec-focus and scroll-guard
    ''' pattern as the groups above.
    ''' </summary>
    Private Sub PIntIncrementoD_Click(sender As Object, e As EventArgs) Handles PIntIncrementoD.Click
        RBIncrementoD.Checked = True
    End Sub

    Private Sub PIncrementoD_Click(sender As Object, e As EventArgs) Handles PIncrementoD.Click
        RBIncrementoD.Checked = True
    End Sub

    Private Sub LBLDistorsionD_Click(sender As Object, e As EventArgs) Handles LBLDistorsionD.Click
        RBIncrementoD.Checked = True
    End Sub

    Private Sub LBLIncrementoRD_Click(sender As Object, e As EventArgs) Handles LBLIncrementoRD.Click
        RBIncrementoD.Checked = True
    End Sub

    Private Sub LBLIncrementoID_Click(sender As Object, e As EventArgs) Handles LBLIncrementoID.Click
        RBIncrementoD.Checked = True
    End Sub

    Private Sub LBLIncrementoRDDec_Click(sender As Object, e As EventArgs) Handles LBLIncrementoRDDec.Click
        RBIncrementoD.Checked = True
        EnviaFocoAControlDecimal
    End Sub

    Private Sub LBLIncrementoIDDec_Click(sender As Object, e As EventArgs) Handles LBLIncrementoIDDec.Click
        RBIncrementoD.Checked = True
        EnviaFocoAControlDecimal
    End Sub

    Private Sub HSBIncrementoRD_Scroll(sender As Object, e As ScrollEventArgs) Handles HSBIncrementoRD.Scroll
        If RBIncrementoD.Checked = False Then
            e.NewValue = e.OldValue
            RBIncrementoD.Checked = True
        End If
    End Sub

    Private Sub HSBIncrementoID_Scroll(sender As Object, e As ScrollEventArgs) Handles HSBIncrementoID.Scroll
        If RBIncrementoD.Checked = False Then
            e.NewValue = e.OldValue
            RBIncrementoD.Checked = True
        End If
    End Sub

    Private Sub CHKIncrementoD_Click(sender As Object, e As EventArgs) Handles CHKIncrementoD.Click
        RBIncrementoD.Checked = True
    End Sub

    ''' <summary>
    ''' R group controls select RBIncrementoR with the same click, Dec-focus and scroll-guard
    ''' pattern.
    ''' </summary>
    Private Sub PIntIncrementoR_Click(sender As Object, e As EventArgs) Handles PIntIncrementoR.Click
        RBIncrementoR.Checked = True
    End Sub

    Private Sub PIncrementoR_Click(sender As Object, e As EventArgs) Handles PIncrementoR.Click
        RBIncrementoR.Checked = True
    End Sub

    Private Sub LBLRelajacionR_Click(sender As Object, e As EventArgs) Handles LBLRelajacionR.Click
        RBIncrementoR.Checked = True
    End Sub

    Private Sub LBLIncrementoRR_Click(sender As Object, e As EventArgs) Handles LBLIncrementoRR.Click
        RBIncrementoR.Checked = True
    End Sub

    Private Sub LBLIncrementoIR_Click(sender As Object, e As EventArgs) Handles LBLIncrementoIR.Click
        RBIncrementoR.Checked = True
    End Sub

    Private Sub LBLIncrementoRRDec_Click(sender As Object, e As EventArgs) Handles LBLIncrementoRRDec.Click
        RBIncrementoR.Checked = True
        EnviaFocoAControlDecimal
    End Sub

    Private Sub LBLIncrementoIRDec_Click(sender As Object, e As EventArgs) Handles LBLIncrementoIRDec.Click
        RBIncrementoR.Checked = True
        EnviaFocoAControlDecimal
    End Sub

    Private Sub HSBIncrementoRR_Scroll(sender As Object, e As ScrollEventArgs) Handles HSBIncrementoRR.Scroll
        If RBIncrementoR.Checked = False Then
            e.NewValue = e.OldValue
            RBIncrementoR.Checked = True
        End If
    End Sub

    Private Sub HSBIncrementoIR_Scroll(sender As Object, e As ScrollEventArgs) Handles HSBIncrementoIR.Scroll
        If RBIncrementoR.Checked = False Then
            e.NewValue = e.OldValue
            RBIncrementoR.Checked = True
        End If
    End Sub

    Private Sub CHKIncrementoR_Click(sender As Object, e As EventArgs) Handles CHKIncrementoR.Click
        RBIncrementoR.Checked = True
    End Sub

    ''' <summary>
    ''' Juliter group: its checkbox, panels, labels and bar select RBJuliter. RB_CheckedChanged then
    ''' paints PJuliter and loads the DecimalRestoC value it shares with the C group.
    ''' </summary>
    Private Sub CHKIncrementoJuliter_Click(sender As Object, e As EventArgs) Handles CHKIncrementoJuliter.Click
        RBJuliter.Checked = True
    End Sub

    Private Sub PIntJuliter_Click(sender As Object, e As EventArgs) Handles PIntJuliter.Click
        RBJuliter.Checked = True
    End Sub

    Private Sub PJuliter_Click(sender As Object, e As EventArgs) Handles PJuliter.Click
        RBJuliter.Checked = True
    End Sub

    Private Sub LBLJuliter_Click(sender As Object, e As EventArgs) Handles LBLJuliter.Click
        RBJuliter.Checked = True
    End Sub

    ''' <summary>
    ''' The guard is the same as for the other groups. The Juliter bar cannot change while any other
    ''' group is active.
    ''' </summary>
    Private Sub HSBIncrementoJuliter_Scroll(sender As Object, e As ScrollEventArgs) Handles HSBIncrementoJuliter.Scroll
        If RBJuliter.Checked = False Then
            e.NewValue = e.OldValue
            RBJuliter.Checked = True
        End If
    End Sub

    Private Sub LBLIncrementoJuliter_Click(sender As Object, e As EventArgs) Handles LBLIncrementoJuliter.Click
        RBJuliter.Checked = True
    End Sub

    ''' <summary>
    ''' Trap group: every trap control checks RBTrampa, which also runs the trap-type check in
    ''' RBTrampa_CheckedChanged. With a MULTIPLE trap, that check can clear CHKDecimal.
    ''' </summary>
    Private Sub CHKDesplazarPaletaTrampa_Click(sender As Object, e As EventArgs) Handles CHKDesplazarPaletaTrampa.Click
        RBTrampa.Checked = True
    End Sub

    Private Sub PIntTrampa_Click(sender As Object, e As EventArgs) Handles PIntTrampa.Click
        RBTrampa.Checked = True
    End Sub

    Private Sub PTrampa_Click(sender As Object, e As EventArgs) Handles PTrampa.Click
        RBTrampa.Checked = True
    End Sub

    Private Sub LBLTrampaOrbital_Click(sender As Object, e As EventArgs) Handles LBLTrampaOrbital.Click
        RBTrampa.Checked = True
    End Sub

    Private Sub LBLOpacidadTrampa_Click(sender As Object, e As EventArgs) Handles LBLOpacidadTrampa.Click
        RBTrampa.Checked = True
    End Sub

    Private Sub LBLTamañoTrampa_Click(sender As Object, e As EventArgs) Handles LBLTamañoTrampa.Click
        RBTrampa.Checked = True
    End Sub

    Private Sub LBLIncrementoTX_Click(sender As Object, e As EventArgs) Handles LBLIncrementoTX.Click
        RBTrampa.Checked = True
    End Sub

    Private Sub LBLIncrementoTY_Click(sender As Object, e As EventArgs) Handles LBLIncrementoTY.Click
        RBTrampa.Checked = True
    End Sub

    Private Sub LBLRotacionTrampa_Click(sender As Object, e As EventArgs) Handles LBLRotacionTrampa.Click
        RBTrampa.Checked = True
    End Sub

    ''' <summary>
    ''' These trap Dec labels select the trap group and then move focus. Together with
    ''' RBTrampa_CheckedChanged, this clears CHKDecimal again if it was ticked.
    ''' </summary>
    Private Sub LBLTamañoTrampaDec_Click(sender As Object, e As EventArgs) Handles LBLTamañoTrampaDec.Click
        RBTrampa.Checked = True
        EnviaFocoAControlDecimal
    End Sub

    Private Sub LBLIncrementoTXDec_Click(sender As Object, e As EventArgs) Handles LBLIncrementoTXDec.Click
        RBTrampa.Checked = True
        EnviaFocoAControlDecimal
    End Sub

    Private Sub LBLIncrementoTYDec_Click(sender As Object, e As EventArgs) Handles LBLIncrementoTYDec.Click
        RBTrampa.Checked = True
        EnviaFocoAControlDecimal
    End Sub

    ''' <summary>
    ''' Each trap bar, including the opacity, size, X, Y, rotation and palette-shift bars, keeps its
    ''' value until the trap group is active.
    ''' </summary>
    Private Sub HSBOpacidadTrampa_Scroll(sender As Object, e As ScrollEventArgs) Handles HSBOpacidadTrampa.Scroll
        If RBTrampa.Checked = False Then
            e.NewValue = e.OldValue
            RBTrampa.Checked = True
        End If
    End Sub

    Private Sub HSBTamañoTrampa_Scroll(sender As Object, e As ScrollEventArgs) Handles HSBTamañoTrampa.Scroll
        If RBTrampa.Checked = False Then
            e.NewValue = e.OldValue
            RBTrampa.Checked = True
        End If
    End Sub

    Private Sub HSBIncrementoTX_Scroll(sender As Object, e As ScrollEventArgs) Handles HSBIncrementoTX.Scroll
        If RBTrampa.Checked = False Then
            e.NewValue = e.OldValue
            RBTrampa.Checked = True
        End If
    End Sub

    Private Sub HSBIncrementoTY_Scroll(sender As Object, e As ScrollEventArgs) Handles HSBIncrementoTY.Scroll
        If RBTrampa.Checked = False Then
            e.NewValue = e.OldValue
            RBTrampa.Checked = True
        End If
    End Sub

    Private Sub HSBRotacionTrampa_Scroll(sender As Object, e As ScrollEventArgs) Handles HSBRotacionTrampa.Scroll
        If RBTrampa.Checked = False Then
            e.NewValue = e.OldValue
            RBTrampa.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Ticking a trap option checkbox also activates the trap group.
    ''' </summary>
    Private Sub CHKOpacidadTrampa_Click(sender As Object, e As EventArgs) Handles CHKOpacidadTrampa.Click
        RBTrampa.Checked = True
    End Sub

    Private Sub CHKTamañoTrampa_Click(sender As Object, e As EventArgs) Handles CHKTamañoTrampa.Click
        RBTrampa.Checked = True
    End Sub

    Private Sub CHKDesplazarTrampa_Click(sender As Object, e As EventArgs) Handles CHKDesplazarTrampa.Click
        RBTrampa.Checked = True
    End Sub

    Private Sub CHKRotacionTrampa_Click(sender As Object, e As EventArgs) Handles CHKRotacionTrampa.Click
        RBTrampa.Checked = True
    End Sub

    Private Sub HSBDesplazarPaletaTrampa_Scroll(sender As Object, e As ScrollEventArgs) Handles HSBDesplazarPaletaTrampa.Scroll
        If RBTrampa.Checked = False Then
            e.NewValue = e.OldValue
            RBTrampa.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Shows the palette shift with an explicit sign. For example, a value of 7 shows ": +7", 0
    ''' shows ": +0", and -5 shows ": -5", built from Math.Abs. The prefix text comes from the
    ''' resources using CIRecursos, while the number is formatted with CurrentCulture.
    ''' </summary>
    Private Sub HSBDesplazarPaletaTrampa_ValueChanged(sender As Object, e As EventArgs) Handles HSBDesplazarPaletaTrampa.ValueChanged
        If HSBDesplazarPaletaTrampa.Value >= 0 Then
            LBLDesplazarPaletaTrampa.Text = Recursos.GetString("FRMTareas_DesplazamientoP", CIRecursos) & ": +" & HSBDesplazarPaletaTrampa.Value.ToString(CultureInfo.CurrentCulture())
        Else
            If HSBDesplazarPaletaTrampa.Value < 0 Then
                LBLDesplazarPaletaTrampa.Text = Recursos.GetString("FRMTareas_DesplazamientoP", CIRecursos) & ": -" & Math.Abs(HSBDesplazarPaletaTrampa.Value).ToString(CultureInfo.CurrentCulture())
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears CHKDecimal (raising its CheckedChanged only if it was ticked), focuses TBDecimal and
    ''' moves the mouse pointer to the control's centre. This lets the user adjust the precision
    ''' straight after clicking a Dec label.
    ''' </summary>
    Private Sub EnviaFocoAControlDecimal()
        If CHKDecimal.Checked = True Then
            CHKDecimal.Checked = False
        End If
        TBDecimal.Focus
        ' The client point is TBDecimal's location inside GBDecimal plus GBDecimal's own location,
        ' so it matches form client coordinates only while GBDecimal sits directly on the form.
        ' Example: TBDecimal at (10, 20), GBDecimal at (300, 400) and a size of 100 by 40 give
        ' (360, 440) before PointToScreen. The halved sizes are Double and are converted back to
        ' Integer for Point.
        Cursor.Position = Me.PointToScreen(New Point(TBDecimal.Location.X + GBDecimal.Location.X + TBDecimal.Width / 2, TBDecimal.Location.Y + GBDecimal.Location.Y + TBDecimal.Height / 2))
    End Sub

    ''' <summary>
    ''' Hovering a Dec label previews its link to the decimal control: LBLDecimal turns bold and
    ''' TBDecimal turns dark blue, and MouseLeave restores the regular font and Control colour. Each
    ''' call builds a new Font from the current one.
    ''' </summary>
    Private Sub LBLIncrementarRotacionDec_MouseEnter(sender As Object, e As EventArgs) Handles LBLIncrementarRotacionDec.MouseEnter
        LBLDecimal.Font = New Drawing.Font(LBLDecimal.Font, FontStyle.Bold)
        TBDecimal.BackColor = ColorAzulOscuro
    End Sub

    Private Sub LBLIncrementarRotacionDec_MouseLeave(sender As Object, e As EventArgs) Handles LBLIncrementarRotacionDec.MouseLeave
        LBLDecimal.Font = New Drawing.Font(LBLDecimal.Font, FontStyle.Regular)
        TBDecimal.BackColor = SystemColors.Control
    End Sub

    ''' <summary>
    ''' The exponent Dec label gives the same hover preview.
    ''' </summary>
    Private Sub LBLIncrementoExponenteDec_MouseEnter(sender As Object, e As EventArgs) Handles LBLIncrementoExponenteDec.MouseEnter
        LBLDecimal.Font = New Drawing.Font(LBLDecimal.Font, FontStyle.Bold)
        TBDecimal.BackColor = ColorAzulOscuro
    End Sub

    Private Sub LBLIncrementoExponenteDec_MouseLeave(sender As Object, e As EventArgs) Handles LBLIncrementoExponenteDec.MouseLeave
        LBLDecimal.Font = New Drawing.Font(LBLDecimal.Font, FontStyle.Regular)
        TBDecimal.BackColor = SystemColors.Control
    End Sub

    ''' <summary>
    ''' The imaginary C Dec label gives the same hover preview. The other Dec labels move focus on
    ''' click but have no hover effect.
    ''' </summary>
    Private Sub LBLIncrementoICDec_MouseEnter(sender As Object, e As EventArgs) Handles LBLIncrementoICDec.MouseEnter
        LBLDecimal.Font = New Drawing.Font(LBLDecimal.Font, FontStyle.Bold)
        TBDecimal.BackColor = ColorAzulOscuro
    End Sub

    Private Sub LBLIncrementoICDec_MouseLeave(sender As Object, e As EventArgs) Handles LBLIncrementoICDec.MouseLeave
        LBLDecimal.Font = New Drawing.Font(LBLDecimal.Font, FontStyle.Regular)
        TBDecimal.BackColor = SystemColors.Control
    End Sub

#End Region

End Class
