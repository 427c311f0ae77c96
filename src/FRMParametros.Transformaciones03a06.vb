' Routes the keyboard and focus events of the parameter text boxes for transformations 03 to 06,
' plus the P box of transformation 02, to the form's shared parameter helpers. Each box tells a
' helper who it is with two enumeration values: the component (A to F, or P) and the
' transformation. This lets one helper serve every box. Boxes A to F go to the general LostFocus
' and KeyPress helpers. P boxes go to the integer variants and also set
' TemporizadorParametrosPendientes.Interval to 100 on any key except backspace. Every KeyDown
' calls AuxTXTParametroLostFocus, except a bare Backspace in a P box.
Partial Friend Class FRMParametros
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' This is the only transformation 02 handler here. It follows the same pattern as the P boxes
    ''' of 03 to 06: it sets the timer interval first and then hands the key to the integer helper.
    ''' </summary>
    Private Sub TXT02P_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT02P.KeyPress
        ' vbBack is the character Chr(8). A plain Backspace leaves the interval unchanged, and so
        ' does Ctrl+H, which yields the same character in KeyPress. Any other character sets the
        ' interval to 100, including characters the integer helper may go on to reject.
        If e.KeyChar <> vbBack Then
            TemporizadorParametrosPendientes.Interval = 100
        End If
        ' This runs after the interval change, so anything the helper does with
        ' TemporizadorParametrosPendientes already sees 100. The same KeyPressEventArgs is passed
        ' on, so the helper can act on the key itself, for example through e.Handled.
        TXTParametroEnteroKeyPress(sender, e, Enumeraciones.ComponentesParametro.P_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_02)
    End Sub
    ''' <summary>
    ''' Boxes A to F of transformation 03 share one helper when they lose focus, and only the
    ''' component enum differs between them. Adding a component therefore means adding a handler
    ''' whose Handles clause names the control exactly, passing the matching enum value.
    ''' </summary>
    Private Sub TXT03A_LostFocus(sender As Object, e As EventArgs) Handles TXT03A.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.A_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_03)
    End Sub
    Private Sub TXT03B_LostFocus(sender As Object, e As EventArgs) Handles TXT03B.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.B_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_03)
    End Sub
    Private Sub TXT03C_LostFocus(sender As Object, e As EventArgs) Handles TXT03C.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.C_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_03)
    End Sub
    Private Sub TXT03D_LostFocus(sender As Object, e As EventArgs) Handles TXT03D.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.D_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_03)
    End Sub
    Private Sub TXT03E_LostFocus(sender As Object, e As EventArgs) Handles TXT03E.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.E_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_03)
    End Sub
    Private Sub TXT03F_LostFocus(sender As Object, e As EventArgs) Handles TXT03F.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.F_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_03)
    End Sub
    ''' <summary>
    ''' The P box uses the integer LostFocus helper instead of the general one. P is kept apart from
    ''' the A to F components in all three events it handles: focus, key down and key press.
    ''' </summary>
    Private Sub TXT03P_LostFocus(sender As Object, e As EventArgs) Handles TXT03P.LostFocus
        TXTParametroEnteroLostFocus(sender, Enumeraciones.ComponentesParametro.P_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_03)
    End Sub
    ''' <summary>
    ''' KeyDown fires for every key, including arrows, Tab, Shift and Backspace. In Windows Forms it
    ''' comes before KeyPress, so in A to F boxes AuxTXTParametroLostFocus runs on each key before
    ''' TXTParametroKeyPress sees the character. The KeyEventArgs itself is not passed on.
    ''' </summary>
    Private Sub TXT03A_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT03A.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.A_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_03)
    End Sub
    Private Sub TXT03B_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT03B.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.B_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_03)
    End Sub
    Private Sub TXT03C_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT03C.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.C_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_03)
    End Sub
    Private Sub TXT03D_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT03D.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.D_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_03)
    End Sub
    Private Sub TXT03E_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT03E.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.E_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_03)
    End Sub
    Private Sub TXT03F_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT03F.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.F_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_03)
    End Sub
    Private Sub TXT03P_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT03P.KeyDown
        ' KeyData holds the key together with its modifiers, so only a bare Backspace is skipped.
        ' Keys.Back alone matches and is skipped. Shift+Backspace gives Keys.Back Or Keys.Shift,
        ' which differs, so the helper is called. Ctrl+H is not skipped here either, even though
        ' KeyPress treats it as vbBack.
        If e.KeyData <> Keys.Back Then
            AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.P_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_03)
        End If
    End Sub
    ''' <summary>
    ''' Unlike the P box, the A to F key-press handlers never touch
    ''' TemporizadorParametrosPendientes. They only forward the key together with its two
    ''' identifying enums.
    ''' </summary>
    Private Sub TXT03A_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT03A.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.A_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_03)
    End Sub
    Private Sub TXT03B_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT03B.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.B_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_03)
    End Sub
    Private Sub TXT03C_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT03C.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.C_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_03)
    End Sub
    Private Sub TXT03D_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT03D.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.D_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_03)
    End Sub
    Private Sub TXT03E_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT03E.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.E_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_03)
    End Sub
    Private Sub TXT03F_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT03F.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.F_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_03)
    End Sub
    ''' <summary>
    ''' For a digit typed in TXT03P, KeyDown first calls AuxTXTParametroLostFocus. This handler then
    ''' sets the interval to 100 and hands the character to the integer helper. For a plain
    ''' Backspace, both the Aux call and the interval change are skipped, and only the integer
    ''' helper runs.
    ''' </summary>
    Private Sub TXT03P_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT03P.KeyPress
        If e.KeyChar <> vbBack Then
            TemporizadorParametrosPendientes.Interval = 100
        End If
        TXTParametroEnteroKeyPress(sender, e, Enumeraciones.ComponentesParametro.P_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_03)
    End Sub
    ''' <summary>
    ''' Transformation 04 repeats the 03 wiring exactly, with TRANSFORMACION_04. The handlers are
    ''' independent copies, so a change of behaviour for one transformation has to be repeated in
    ''' each of the other blocks to keep them consistent.
    ''' </summary>
    Private Sub TXT04A_LostFocus(sender As Object, e As EventArgs) Handles TXT04A.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.A_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_04)
    End Sub
    Private Sub TXT04B_LostFocus(sender As Object, e As EventArgs) Handles TXT04B.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.B_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_04)
    End Sub
    Private Sub TXT04C_LostFocus(sender As Object, e As EventArgs) Handles TXT04C.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.C_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_04)
    End Sub
    Private Sub TXT04D_LostFocus(sender As Object, e As EventArgs) Handles TXT04D.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.D_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_04)
    End Sub
    Private Sub TXT04E_LostFocus(sender As Object, e As EventArgs) Handles TXT04E.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.E_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_04)
    End Sub
    Private Sub TXT04F_LostFocus(sender As Object, e As EventArgs) Handles TXT04F.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.F_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_04)
    End Sub
    ''' <summary>
    ''' All P boxes share the integer LostFocus helper, and the transformation is named to it by the
    ''' second enum argument. If a handler is copied without updating that argument, the helper
    ''' treats TXT04P as a box of another transformation.
    ''' </summary>
    Private Sub TXT04P_LostFocus(sender As Object, e As EventArgs) Handles TXT04P.LostFocus
        TXTParametroEnteroLostFocus(sender, Enumeraciones.ComponentesParametro.P_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_04)
    End Sub
    Private Sub TXT04A_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT04A.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.A_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_04)
    End Sub
    Private Sub TXT04B_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT04B.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.B_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_04)
    End Sub
    Private Sub TXT04C_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT04C.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.C_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_04)
    End Sub
    Private Sub TXT04D_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT04D.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.D_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_04)
    End Sub
    Private Sub TXT04E_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT04E.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.E_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_04)
    End Sub
    Private Sub TXT04F_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT04F.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.F_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_04)
    End Sub
    Private Sub TXT04P_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT04P.KeyDown
        ' This is the same bare-Backspace test as in TXT03P. Holding Ctrl, Shift or Alt with
        ' Backspace makes KeyData differ from Keys.Back, so the Aux helper still runs.
        If e.KeyData <> Keys.Back Then
            AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.P_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_04)
        End If
    End Sub
    Private Sub TXT04A_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT04A.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.A_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_04)
    End Sub
    Private Sub TXT04B_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT04B.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.B_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_04)
    End Sub
    Private Sub TXT04C_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT04C.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.C_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_04)
    End Sub
    Private Sub TXT04D_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT04D.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.D_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_04)
    End Sub
    Private Sub TXT04E_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT04E.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.E_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_04)
    End Sub
    Private Sub TXT04F_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT04F.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.F_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_04)
    End Sub
    ''' <summary>
    ''' The interval is set on every non-backspace character, so fast typing sets it to 100 again on
    ''' each key. The value is fixed and does not depend on which transformation's box received the
    ''' key.
    ''' </summary>
    Private Sub TXT04P_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT04P.KeyPress
        If e.KeyChar <> vbBack Then
            TemporizadorParametrosPendientes.Interval = 100
        End If
        TXTParametroEnteroKeyPress(sender, e, Enumeraciones.ComponentesParametro.P_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_04)
    End Sub
    ''' <summary>
    ''' In the transformation 05 block, the component letters map one to one onto the enum values
    ''' A_TRANSFORMACION to F_TRANSFORMACION. The same mapping is kept in the LostFocus, KeyDown and
    ''' KeyPress handlers of each box.
    ''' </summary>
    Private Sub TXT05A_LostFocus(sender As Object, e As EventArgs) Handles TXT05A.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.A_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_05)
    End Sub
    Private Sub TXT05B_LostFocus(sender As Object, e As EventArgs) Handles TXT05B.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.B_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_05)
    End Sub
    Private Sub TXT05C_LostFocus(sender As Object, e As EventArgs) Handles TXT05C.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.C_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_05)
    End Sub
    Private Sub TXT05D_LostFocus(sender As Object, e As EventArgs) Handles TXT05D.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.D_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_05)
    End Sub
    Private Sub TXT05E_LostFocus(sender As Object, e As EventArgs) Handles TXT05E.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.E_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_05)
    End Sub
    Private Sub TXT05F_LostFocus(sender As Object, e As EventArgs) Handles TXT05F.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.F_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_05)
    End Sub
    Private Sub TXT05P_LostFocus(sender As Object, e As EventArgs) Handles TXT05P.LostFocus
        TXTParametroEnteroLostFocus(sender, Enumeraciones.ComponentesParametro.P_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_05)
    End Sub
    Private Sub TXT05A_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT05A.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.A_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_05)
    End Sub
    Private Sub TXT05B_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT05B.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.B_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_05)
    End Sub
    Private Sub TXT05C_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT05C.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.C_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_05)
    End Sub
    Private Sub TXT05D_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT05D.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.D_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_05)
    End Sub
    Private Sub TXT05E_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT05E.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.E_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_05)
    End Sub
    Private Sub TXT05F_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT05F.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.F_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_05)
    End Sub
    ''' <summary>
    ''' A bare Backspace in TXT05P reaches neither the Aux helper here nor the interval change in
    ''' KeyPress. Deleting digits therefore passes only through the integer key-press helper and,
    ''' later, the integer LostFocus helper.
    ''' </summary>
    Private Sub TXT05P_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT05P.KeyDown
        If e.KeyData <> Keys.Back Then
            AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.P_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_05)
        End If
    End Sub
    Private Sub TXT05A_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT05A.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.A_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_05)
    End Sub
    Private Sub TXT05B_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT05B.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.B_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_05)
    End Sub
    Private Sub TXT05C_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT05C.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.C_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_05)
    End Sub
    Private Sub TXT05D_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT05D.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.D_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_05)
    End Sub
    Private Sub TXT05E_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT05E.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.E_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_05)
    End Sub
    Private Sub TXT05F_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT05F.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.F_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_05)
    End Sub
    ''' <summary>
    ''' Here, as in every P box, the interval is assigned before the key is handed on. Swapping
    ''' these two steps would let the integer helper run before the interval is changed.
    ''' </summary>
    Private Sub TXT05P_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT05P.KeyPress
        If e.KeyChar <> vbBack Then
            TemporizadorParametrosPendientes.Interval = 100
        End If
        TXTParametroEnteroKeyPress(sender, e, Enumeraciones.ComponentesParametro.P_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_05)
    End Sub
    ''' <summary>
    ''' Transformation 06, the last block, follows the same three-event pattern for A to F: the
    ''' general LostFocus helper, the Aux helper on every KeyDown, and the general KeyPress helper.
    ''' </summary>
    Private Sub TXT06A_LostFocus(sender As Object, e As EventArgs) Handles TXT06A.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.A_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_06)
    End Sub
    Private Sub TXT06B_LostFocus(sender As Object, e As EventArgs) Handles TXT06B.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.B_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_06)
    End Sub
    Private Sub TXT06C_LostFocus(sender As Object, e As EventArgs) Handles TXT06C.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.C_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_06)
    End Sub
    Private Sub TXT06D_LostFocus(sender As Object, e As EventArgs) Handles TXT06D.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.D_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_06)
    End Sub
    Private Sub TXT06E_LostFocus(sender As Object, e As EventArgs) Handles TXT06E.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.E_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_06)
    End Sub
    Private Sub TXT06F_LostFocus(sender As Object, e As EventArgs) Handles TXT06F.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.F_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_06)
    End Sub
    ''' <summary>
    ''' The P box of transformation 06 goes to the integer focus helper, matching TXT03P to TXT05P.
    ''' </summary>
    Private Sub TXT06P_LostFocus(sender As Object, e As EventArgs) Handles TXT06P.LostFocus
        TXTParametroEnteroLostFocus(sender, Enumeraciones.ComponentesParametro.P_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_06)
    End Sub
    Private Sub TXT06A_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT06A.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.A_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_06)
    End Sub
    Private Sub TXT06B_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT06B.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.B_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_06)
    End Sub
    Private Sub TXT06C_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT06C.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.C_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_06)
    End Sub
    Private Sub TXT06D_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT06D.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.D_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_06)
    End Sub
    Private Sub TXT06E_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT06E.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.E_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_06)
    End Sub
    Private Sub TXT06F_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT06F.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.F_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_06)
    End Sub
    ''' <summary>
    ''' Without this condition, every Backspace in TXT06P would also call AuxTXTParametroLostFocus,
    ''' as already happens in the A to F boxes, which have no such test.
    ''' </summary>
    Private Sub TXT06P_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT06P.KeyDown
        If e.KeyData <> Keys.Back Then
            AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.P_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_06)
        End If
    End Sub
    Private Sub TXT06A_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT06A.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.A_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_06)
    End Sub
    Private Sub TXT06B_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT06B.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.B_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_06)
    End Sub
    Private Sub TXT06C_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT06C.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.C_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_06)
    End Sub
    Private Sub TXT06D_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT06D.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.D_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_06)
    End Sub
    Private Sub TXT06E_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT06E.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.E_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_06)
    End Sub
    Private Sub TXT06F_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT06F.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.F_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_06)
    End Sub
    ''' <summary>
    ''' TXT06P follows the same timer step. With e.KeyChar = "5" the interval becomes 100, and with
    ''' e.KeyChar = vbBack it keeps its previous value. In both cases the integer key-press helper
    ''' then receives the event with TRANSFORMACION_06.
    ''' </summary>
    Private Sub TXT06P_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT06P.KeyPress
        If e.KeyChar <> vbBack Then
            TemporizadorParametrosPendientes.Interval = 100
        End If
        TXTParametroEnteroKeyPress(sender, e, Enumeraciones.ComponentesParametro.P_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_06)
    End Sub
End Class
