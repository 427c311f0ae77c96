Partial Class MDIPrincipal

    ''' <summary>
    ''' Variable interna que ri realizando operaciones de lectura
    ''' </summary>
    Friend LineaParametrosImportar As String

    ''' <summary>
    ''' Identificador para cada nuevo formulario.
    ''' </summary>
    Private NuevosFormularios As Integer

    ''' <summary>
    ''' Define el algoritmo que se debe usar en el primer lienzo en el momento de su inicio.
    ''' </summary>
    ''' <remarks>Se puede crear un acceso directo a la aplicación para pasarle una línea así.</remarks>
    Friend AlgoritmoLienzoInicial As String

    ''' <summary>
    ''' The function body is empty because the runtime binds it to the user32 export named in
    ''' EntryPoint. It has to be Shared for that binding to be allowed. Boolean parameters and
    ''' returns are marshalled by default as the four-byte Win32 BOOL, which matches this export.
    ''' Each call with bInvert True switches the caption between its active and inactive look once,
    ''' so continuous flashing needs repeated calls, and a call with False puts the window back to
    ''' its original state. The return value reports whether the window was active before the call,
    ''' not whether the call succeeded. Reading a form's Handle to pass as hWnd creates the native
    ''' window if it does not yet exist.
    ''' </summary>
    <Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="FlashWindow")>
    Private Shared Function FlashWindow(ByVal hWnd As IntPtr, ByVal bInvert As Boolean) As Boolean
    End Function

End Class
