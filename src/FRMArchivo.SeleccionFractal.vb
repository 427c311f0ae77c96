' Reacts to a new choice in the fractal combo box by finding its info record from the item's text,
' showing that record's efficiency tooltip and image on the panel, and, when the name holds the
' localized linear or formula word, passing the combo's cleared Tag to the main form with the
' matching submenu.
Imports System.Drawing.Imaging
Imports FFExplorer.Comun

Partial Friend Class FRMArchivo
    Inherits Form

    Private Sub CBFractales_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBFractales.SelectedIndexChanged

        If CBFractales.SelectedIndex > -1 Then
            'tomamos el nombre del algoritmo seleccionado
            Dim ILStr = CBFractales.SelectedItem.ToString
            Dim IL As String = Nothing

            Dim BMPPatronEficiencia As Bitmap
            ' Matches the displayed text against each record's ELC; no match gives -1.
            Dim AlgoritmoEncontrado As Integer = Array.FindIndex(Of InfoAlgoritmo)(InfoAlgoritmos, Function(AlgoritmoAEncontrar) (AlgoritmoAEncontrar.ELC.Equals(ILStr)))
            If AlgoritmoEncontrado >= 0 Then
                IL = InfoAlgoritmos(AlgoritmoEncontrado).TextoEficiencia
                BMPPatronEficiencia = InfoAlgoritmos(AlgoritmoEncontrado).ImagenEficiencia
            Else
                ' With no record, the panel gets a blank bitmap of its client size and the tooltip
                ' text stays Nothing.
                BMPPatronEficiencia = New Bitmap(PEficiencia.ClientSize.Width, PEficiencia.ClientSize.Height)
            End If

            TTImgAlertaTiempoCarga.SetToolTip(PEficiencia, IL)
            PEficiencia.BackgroundImage = BMPPatronEficiencia

            ' Both sides are lowercased, and linear is tested first, so a name holding both words
            ' takes this branch.
            If ILStr.ToLower.Contains(Recursos.GetString("General_Lineal", CIRecursos).ToLower) Then
                ' Tag is reset so the call starts from Nothing, not the previous selection's
                ' value.
                CBFractales.Tag = Nothing
                MainFormInstance.IncluirTSMIenTAG(MainFormInstance.SubmenuTipoLineal, ILStr, CBFractales.Tag)
            ElseIf ILStr.ToLower.Contains(Recursos.GetString("General_Formula", CIRecursos).ToLower) Then
                CBFractales.Tag = Nothing
                MainFormInstance.IncluirTSMIenTAG(MainFormInstance.SubmenuTipoFormula, ILStr, CBFractales.Tag)
            End If
        End If
    End Sub

End Class
