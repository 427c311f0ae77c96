''' <summary>
''' Keeps the identifiers of canvas forms in order of arrival, with the most recent one last, so
''' that only the newest form's timer runs. Adding an identifier stops the timer of the form that
''' was previously last. Removing an identifier restarts the timer of whichever form is then last.
''' Forms are matched by comparing each MDI child's IdentificadorFRM in MainFormInstance.
''' </summary>
Friend Class ControlProcesos
    Friend Property Procesos() As String()

    Friend Sub New()
        Procesos = New String() {}
    End Sub

    Friend Sub AñadirProceso(ByVal Identificador As String)

        ' The upper bound becomes the old length, so the array grows by one: length 2 gives bound
        ' 2 and length 3.
        ReDim Preserve Procesos(Procesos.Length)
        Procesos(Procesos.Length - 1) = Identificador

        If Procesos.Length > 1 Then
            For Each Formulario As Form In MainFormInstance.MdiChildren
                If MainFormInstance.FRMEsLienzo(Formulario) Then
                    ' The entry just before the new one belongs to the form whose timer is paused.
                    If DirectCast(Formulario, FRMLienzo).IdentificadorFRM = Procesos(Procesos.Length - 2) Then
                        DirectCast(Formulario, FRMLienzo).Cronometro.Stop()
                        Exit For
                    End If
                End If
            Next
        End If

    End Sub

    Friend Sub QuitarProceso(ByVal Identificador As String)
        ' IndexOf returns -1 when the identifier is absent, which skips the removal entirely.
        Dim IndiceProceso As Integer = Array.IndexOf(Procesos, Identificador)
        If IndiceProceso >= 0 And IndiceProceso < Procesos.Length Then
            Array.Clear(Procesos, IndiceProceso, 1)
            If IndiceProceso < Procesos.Length - 1 Then
                ' Shifts later entries left: removing "A" from {"A","B","C"} gives {"B","C","C"}
                ' before truncation.
                Array.Copy(Procesos, IndiceProceso + 1, Procesos, IndiceProceso, Procesos.Length - 1 - IndiceProceso)
            End If
            ' Trims the last slot; a length of 1 becomes upper bound -1, which is an empty array.
            ReDim Preserve Procesos(Procesos.Length - 2)

            If Procesos.Length > 0 Then
                For Each Formulario As Form In MainFormInstance.MdiChildren
                    If MainFormInstance.FRMEsLienzo(Formulario) Then
                        If DirectCast(Formulario, FRMLienzo).IdentificadorFRM = Procesos(Procesos.Length - 1) Then
                            DirectCast(Formulario, FRMLienzo).Cronometro.Start()
                            Exit For
                        End If
                    End If
                Next
            End If
        End If
    End Sub

End Class
