' Wires the seven text boxes of transformation 07 (components A to F and P) to shared form helpers
' for the LostFocus, KeyDown and KeyPress events. Each handler only forwards the sender together
' with a fixed pair: the component enumeration value and Parametros.TRANSFORMACION_07. The helpers
' then know which field of which transformation they are working on. A to F go to the general
' parameter helpers, while P goes to the integer variants. For P, Backspace is treated specially
' in both key events.
Option Strict Off

Partial Friend Class FRMParametros
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A to F share one pattern on leaving the box: forward to TXTParametroLostFocus with their own
    ''' component and transformation 07. The component passed must match the box, or the value is
    ''' handled as another field.
    ''' </summary>
    Private Sub TXT07A_LostFocus(sender As Object, e As EventArgs) Handles TXT07A.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.A_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_07)
    End Sub
    Private Sub TXT07B_LostFocus(sender As Object, e As EventArgs) Handles TXT07B.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.B_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_07)
    End Sub
    Private Sub TXT07C_LostFocus(sender As Object, e As EventArgs) Handles TXT07C.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.C_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_07)
    End Sub
    Private Sub TXT07D_LostFocus(sender As Object, e As EventArgs) Handles TXT07D.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.D_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_07)
    End Sub
    Private Sub TXT07E_LostFocus(sender As Object, e As EventArgs) Handles TXT07E.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.E_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_07)
    End Sub
    Private Sub TXT07F_LostFocus(sender As Object, e As EventArgs) Handles TXT07F.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.F_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_07)
    End Sub
    ''' <summary>
    ''' P is the only box of this transformation that uses the integer LostFocus helper rather than
    ''' the general one.
    ''' </summary>
    Private Sub TXT07P_LostFocus(sender As Object, e As EventArgs) Handles TXT07P.LostFocus
        TXTParametroEnteroLostFocus(sender, Enumeraciones.ComponentesParametro.P_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_07)
    End Sub


    ''' <summary>
    ''' Every KeyDown on A to F calls AuxTXTParametroLostFocus with the same component and parameter
    ''' pair as the matching LostFocus handler. This happens for every key, with no filtering.
    ''' </summary>
    Private Sub TXT07A_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT07A.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.A_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_07)
    End Sub
    Private Sub TXT07B_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT07B.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.B_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_07)
    End Sub
    Private Sub TXT07C_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT07C.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.C_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_07)
    End Sub
    Private Sub TXT07D_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT07D.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.D_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_07)
    End Sub
    Private Sub TXT07E_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT07E.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.E_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_07)
    End Sub
    Private Sub TXT07F_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT07F.KeyDown
        AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.F_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_07)
    End Sub
    Private Sub TXT07P_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT07P.KeyDown
        ' KeyData includes modifier flags, so only a bare Backspace skips the call; for example,
        ' Shift+Backspace differs from Keys.Back and still reaches the helper.
        If e.KeyData <> Keys.Back Then
            AuxTXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.P_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_07)
        End If
    End Sub


    ''' <summary>
    ''' The KeyPress handlers pass the event arguments through, so the helper sees the typed
    ''' character for the component and transformation given.
    ''' </summary>
    Private Sub TXT07A_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT07A.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.A_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_07)
    End Sub
    Private Sub TXT07B_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT07B.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.B_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_07)
    End Sub
    Private Sub TXT07C_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT07C.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.C_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_07)
    End Sub
    Private Sub TXT07D_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT07D.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.D_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_07)
    End Sub
    Private Sub TXT07E_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT07E.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.E_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_07)
    End Sub
    Private Sub TXT07F_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT07F.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.F_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_07)
    End Sub
    Private Sub TXT07P_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT07P.KeyPress
        ' KeyChar is converted to a one-character string so it can be compared with vbBack. Any
        ' character other than Backspace sets the pending-parameters timer interval to 100.
        If CType(e.KeyChar, String) <> vbBack Then
            TemporizadorParametrosPendientes.Interval = 100
        End If
        ' This call runs for every character, Backspace included; only the timer interval step
        ' above depends on the key. The interval is therefore already set when the integer
        ' key-press helper receives the event.
        TXTParametroEnteroKeyPress(sender, e, Enumeraciones.ComponentesParametro.P_TRANSFORMACION, Enumeraciones.Parametros.TRANSFORMACION_07)
    End Sub
End Class
