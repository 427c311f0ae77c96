' Reacts to changes in the parameters form's formula-related controls. It reloads and redraws the
' active fractal when the attractor type changes, and toggles the Juliter inputs for each formula
' family. It owner-draws the formula list with a colour swatch, an icon and the item text.
' DrawItem records each drawn item's width in AnchoItemsLBFormulas, and MouseMove reads those
' widths to show a tooltip only for clipped text. Hovering enlarges the list, while leaving it,
' moving over the tab page or leaving the form restores the height saved in Shown. The reset
' button reloads either the selected formula or an entry from the change history.
Imports System.Drawing.Drawing2D
Partial Friend Class FRMParametros
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reloads the initial parameters for the newly configured algorithm and redraws the active
    ''' fractal, but does nothing while TraspasandoEstado is true.
    ''' </summary>
    Private Sub CBTipoAtractor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBTipoAtractor.SelectedIndexChanged
        If Not TraspasandoEstado Then
            Dim Algoritmo As AlgoritmoFractal = DameTipoAlgoritmoConfigurado()
            FRMArchivo.CargaInicial(MainFormInstance.FRMActivo, TipoAlgoritmoNombre(Algoritmo))
            MainFormInstance.FRMActivo.DibujaFractal(True, True, True, False)
            CBTipoAtractor.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Each of the nine Juliter handlers follows this pattern. It first runs the shared
    ''' CHKJuliter_CheckStateChanged, then enables its real and imaginary boxes only while checked.
    ''' The label shows the iteration scroll bar's value, e.g. checked with value 5 gives "Juliter
    ''' 5:", unchecked gives "Juliter:".
    ''' </summary>
    Private Sub CHKJuliterMandelbrot_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKJuliterMandelbrot.CheckStateChanged
        CHKJuliter_CheckStateChanged(sender, e)
        TXTJuliterRealMandelbrot.Enabled = CHKJuliterMandelbrot.Checked
        TXTJuliterImaginariaMandelbrot.Enabled = CHKJuliterMandelbrot.Checked
        LBLJuliterMandelbrot.Text = "Juliter" & If(CHKJuliterMandelbrot.Checked, " " & HSBIteracionJuliterMandelbrot.Value & ":", ":")
    End Sub
    Private Sub CHKJuliterPhoenix_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKJuliterPhoenix.CheckStateChanged
        CHKJuliter_CheckStateChanged(sender, e)
        TXTJuliterRealPhoenix.Enabled = CHKJuliterPhoenix.Checked
        TXTJuliterImaginariaPhoenix.Enabled = CHKJuliterPhoenix.Checked
        LBLJuliterPhoenix.Text = "Juliter" & If(CHKJuliterPhoenix.Checked, " " & HSBIteracionJuliterPhoenix.Value & ":", ":")
    End Sub
    Private Sub CHKJuliterBShip_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKJuliterBShip.CheckStateChanged
        CHKJuliter_CheckStateChanged(sender, e)
        TXTJuliterRealBShip.Enabled = CHKJuliterBShip.Checked
        TXTJuliterImaginariaBShip.Enabled = CHKJuliterBShip.Checked
        LBLJuliterBShip.Text = "Juliter" & If(CHKJuliterBShip.Checked, " " & HSBIteracionJuliterBShip.Value & ":", ":")
    End Sub
    Private Sub CHKJuliterLambda_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKJuliterLambda.CheckStateChanged
        CHKJuliter_CheckStateChanged(sender, e)
        TXTJuliterRealLambda.Enabled = CHKJuliterLambda.Checked
        TXTJuliterImaginariaLambda.Enabled = CHKJuliterLambda.Checked
        LBLJuliterLambda.Text = "Juliter" & If(CHKJuliterLambda.Checked, " " & HSBIteracionJuliterLambda.Value & ":", ":")
    End Sub
    Private Sub CHKJuliterMagnet_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKJuliterMagnet.CheckStateChanged
        CHKJuliter_CheckStateChanged(sender, e)
        TXTJuliterRealMagnet.Enabled = CHKJuliterMagnet.Checked
        TXTJuliterImaginariaMagnet.Enabled = CHKJuliterMagnet.Checked
        LBLJuliterMagnet.Text = "Juliter" & If(CHKJuliterMagnet.Checked, " " & HSBIteracionJuliterMagnet.Value & ":", ":")
    End Sub
    Private Sub CHKJuliterSpider_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKJuliterSpider.CheckStateChanged
        CHKJuliter_CheckStateChanged(sender, e)
        TXTJuliterRealSpider.Enabled = CHKJuliterSpider.Checked
        TXTJuliterImaginariaSpider.Enabled = CHKJuliterSpider.Checked
        LBLJuliterSpider.Text = "Juliter" & If(CHKJuliterSpider.Checked, " " & HSBIteracionJuliterSpider.Value & ":", ":")
    End Sub
    Private Sub CHKJuliterManowar_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKJuliterManowar.CheckStateChanged
        CHKJuliter_CheckStateChanged(sender, e)
        TXTJuliterRealManowar.Enabled = CHKJuliterManowar.Checked
        TXTJuliterImaginariaManowar.Enabled = CHKJuliterManowar.Checked
        LBLJuliterManowar.Text = "Juliter" & If(CHKJuliterManowar.Checked, " " & HSBIteracionJuliterManowar.Value & ":", ":")
    End Sub
    Private Sub CHKJuliterNova_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKJuliterNova.CheckStateChanged
        CHKJuliter_CheckStateChanged(sender, e)
        TXTJuliterRealNova.Enabled = CHKJuliterNova.Checked
        TXTJuliterImaginariaNova.Enabled = CHKJuliterNova.Checked
        LBLJuliterNova.Text = "Juliter" & If(CHKJuliterNova.Checked, " " & HSBIteracionJuliterNova.Value & ":", ":")
    End Sub
    Private Sub CHKJuliterFormula_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKJuliterFormula.CheckStateChanged
        CHKJuliter_CheckStateChanged(sender, e)
        TXTJuliterRealFormula.Enabled = CHKJuliterFormula.Checked
        TXTJuliterImaginariaFormula.Enabled = CHKJuliterFormula.Checked
        LBLJuliterFormula.Text = "Juliter" & If(CHKJuliterFormula.Checked, " " & HSBIteracionJuliterFormula.Value & ":", ":")
    End Sub
    Private Sub LBFormulas_DrawItem(sender As Object, e As DrawItemEventArgs) Handles LBFormulas.DrawItem
        ' Resizes the width array to the item count and keeps widths already recorded; with an
        ' empty list the upper bound is -1, which gives an empty array.
        ReDim Preserve AnchoItemsLBFormulas(LBFormulas.Items.Count - 1)
        Dim Separacion As Byte = 2
        Dim TamañoIcono As Byte = 12
        e.DrawBackground()
        ' The index is -1 when there is no item to draw, and then only the background is painted.
        If e.Index >= 0 Then
            Dim MyAlphaColors() As Color

            Dim MyColorBlend As New ColorBlend
            MyColorBlend.Positions = {0.0F, 1.0F}
            MyColorBlend.Colors = {Color.White, Color.Green}
            ' Builds one colour per formula in MainFormInstance.Formulas, blended from white to
            ' green, so each swatch's shade follows the item's position in the list.
            MyAlphaColors = PaletaColor.DameColoresPaleta(MainFormInstance.Formulas.Length, MyColorBlend)

            e.Graphics.SmoothingMode = SmoothingMode.HighQuality
            ' Paints the icon column plus the gap white, one pixel beyond the item on the left and
            ' top, so the selection highlight from DrawBackground does not show behind the icon.
            e.Graphics.FillRectangle(Brushes.White, New Rectangle(New Point(e.Bounds.Left - 1, e.Bounds.Top - 1), New Size(TamañoIcono + Separacion + 1, LBFormulas.ItemHeight + 1)))
            ' Items at or beyond the thumbnail list's image count get only the background and the
            ' white strip, with no swatch, text or recorded width.
            If e.Index < FRMArchivo.ILMiniaturasFormulas.Images.Count Then
                Dim Miniatura As Bitmap = New Bitmap(TamañoIcono, TamañoIcono)
                Dim Lienzo As Graphics = Graphics.FromImage(Miniatura)
                Lienzo.SmoothingMode = SmoothingMode.HighQuality
                Lienzo.Clear(Color.Transparent)
                Using RellenoMiniatura As New SolidBrush(MyAlphaColors(e.Index))
                    ' The swatch fills 11x11 pixels from the origin, and the black border is drawn
                    ' inset at (1,1) with size 10x10 inside the 12x12 bitmap.
                    Lienzo.FillRectangle(RellenoMiniatura, New RectangleF(New PointF(0, 0), New SizeF(Miniatura.Width - 1, Miniatura.Height - 1)))
                End Using
                Using BordeMiniatura As New Pen(Brushes.Black, 1)
                    Lienzo.DrawRectangles(BordeMiniatura, {New RectangleF(New PointF(1, 1), New SizeF(Miniatura.Width - 2, Miniatura.Height - 2))})
                End Using

                Dim TextoItem As String = DameTextoItemLBFormulas(LBFormulas.Items(e.Index).ToString)
                ' The width is measured with TextRenderer although the text is drawn with
                ' DrawString; it is used only for the tooltip decision.
                Dim TamañoStr As SizeF = TextRenderer.MeasureText(TextoItem, e.Font)
                e.Graphics.DrawImage(Miniatura, New PointF(e.Bounds.Left, e.Bounds.Top))
                Lienzo.Dispose()
                Miniatura.Dispose()

                If e.Index < FRMArchivo.ILMiniaturasFormulas.Images.Count Then
                    ' The icon key is the item text without the "General_Formula" resource prefix,
                    ' trimmed; e.g. with an 8-character prefix the key starts at character 9. If
                    ' no key matches, only the colour swatch stays visible.
                    Dim IndiceIconoFormula As Integer = FRMArchivo.ILMiniaturasFormulas.Images.IndexOfKey(Trim(Mid(LBFormulas.Items(e.Index).ToString, Recursos.GetString("General_Formula", CIRecursos).Length + 1)))
                    If IndiceIconoFormula > -1 Then
                        ' The formula's thumbnail is scaled to 12x12 and drawn over the swatch.
                        Dim ImgFormula As Image = New Bitmap(FRMArchivo.ILMiniaturasFormulas.Images(IndiceIconoFormula), New Size(TamañoIcono, TamañoIcono))
                        e.Graphics.DrawImage(ImgFormula, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImgFormula.Dispose()
                    End If
                End If

                Using PincelTexto As New SolidBrush(e.ForeColor)
                    e.Graphics.DrawString(TextoItem, e.Font, PincelTexto, e.Bounds.Left + TamañoIcono + Separacion, e.Bounds.Top)
                End Using
                ' Stores icon width plus gap plus text width, e.g. 12 + 2 + 150 = 164, for
                ' MouseMove to compare against the client width.
                AnchoItemsLBFormulas(e.Index) = TamañoIcono + Separacion + TamañoStr.Width
            End If
        End If
    End Sub
    ''' <summary>
    ''' Strips the prefix and looks the formula up by name, mapping the display-culture default name
    ''' to its saving-culture form first. It returns "Classification - Name", using the
    ''' "unclassified" resource text when the classification is empty, or just the name when no
    ''' formula is found.
    ''' </summary>
    Private Function DameTextoItemLBFormulas(ByVal Nombre As String) As String
        Nombre = Trim(Mid(Nombre, Recursos.GetString("General_Formula", CIRecursos).Length + 1))

        Dim TextoItem As String
        Dim Formula As FormulaPortable
        If Nombre = Recursos.GetString("General_STRPorDefecto", CIMostrar) Then
            Formula = FRMArchivo.DameFormulaPorNombre(Recursos.GetString("General_STRPorDefecto", CIGuardar))
        Else
            Formula = FRMArchivo.DameFormulaPorNombre(Nombre)
        End If

        If Not IsNothing(Formula) Then
            TextoItem = If(String.IsNullOrEmpty(Formula.Clasificacion), Recursos.GetString("General_SinClasificar", CIRecursos), Formula.Clasificacion) & " - " & Nombre
        Else
            TextoItem = Nombre
        End If
        Return TextoItem
    End Function
    Private Sub LBFormulas_MouseWheel(sender As Object, e As MouseEventArgs) Handles LBFormulas.MouseWheel
        ' Scrolling moves items away from where the tooltip was placed, so it is hidden.
        TTLBFormulas.Hide(LBFormulas)
    End Sub
    Private Sub LBFormulas_MouseMove(sender As Object, e As MouseEventArgs) Handles LBFormulas.MouseMove
        Dim Index As Integer = LBFormulas.IndexFromPoint(e.Location)
        If Index >= 0 And Index < LBFormulas.Items.Count Then
            ' A tooltip appears only when the recorded width is larger than the client width,
            ' meaning the text is clipped. The length check covers items whose width has not been
            ' recorded yet.
            If Index < AnchoItemsLBFormulas.Length AndAlso AnchoItemsLBFormulas(Index) > LBFormulas.ClientSize.Width Then
                Dim TextoItem As String = DameTextoItemLBFormulas(LBFormulas.Items(Index).ToString)
                If TTLBFormulas.GetToolTip(LBFormulas) = TextoItem Then Return
                ' Tag holds the last hovered index, so each mouse move over the same item does not
                ' show the tooltip again.
                If Not IsNothing(LBFormulas.Tag) AndAlso CInt(LBFormulas.Tag) = Index Then Return
                LBFormulas.Tag = Index
                ' The Y offset is the row's position within the visible area, e.g. index 7,
                ' TopIndex 3 and height 16 give 64. The tooltip stays for 1500 ms.
                TTLBFormulas.Show(TextoItem, LBFormulas, New Point(16, LBFormulas.ItemHeight * Index - LBFormulas.TopIndex * LBFormulas.ItemHeight), 1500)
            Else
                ' Tag is updated even without a tooltip, so moving back onto a clipped item shows
                ' it again.
                LBFormulas.Tag = Index
                TTLBFormulas.Hide(LBFormulas)
            End If
        Else
            LBFormulas.Tag = Index
            TTLBFormulas.Hide(LBFormulas)
        End If
    End Sub
    Private Sub LBFormulas_MouseHover(sender As Object, e As EventArgs) Handles LBFormulas.MouseHover
        ' The list grows only when its items do not all fit, and its bottom is aligned with the
        ' bottom of CBPlanoFormula.
        If LBFormulas.Items.Count * LBFormulas.ItemHeight > LBFormulas.ClientSize.Height Then LBFormulas.Height = CBPlanoFormula.Location.Y + CBPlanoFormula.Height - LBFormulas.Location.Y
    End Sub
    Private Sub LBFormulas_MouseLeave(sender As Object, e As EventArgs) Handles LBFormulas.MouseLeave
        ' The area starts at the client origin but uses the full control width, so a cursor over
        ' the non-client width such as the scroll bar still counts as inside and the list keeps
        ' its enlarged height.
        Dim AreaLBFormulas As New Rectangle
        AreaLBFormulas.Location = LBFormulas.ClientRectangle.Location
        AreaLBFormulas.Width = LBFormulas.Bounds.Width
        AreaLBFormulas.Height = LBFormulas.ClientRectangle.Size.Height
        If Not AreaLBFormulas.Contains(LBFormulas.PointToClient(Cursor.Position)) Then RestauraAlturaLBFormulas()
    End Sub
    ''' <summary>
    ''' These handlers shrink the enlarged list as soon as the cursor is over the tab page or leaves
    ''' the form.
    ''' </summary>
    Private Sub TPFormula_MouseHover(sender As Object, e As EventArgs) Handles TPFormula.MouseHover
        RestauraAlturaLBFormulas()
    End Sub
    Private Sub TPFormula_MouseMove(sender As Object, e As MouseEventArgs) Handles TPFormula.MouseMove
        RestauraAlturaLBFormulas()
    End Sub
    Private Sub FRMParametros_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave
        RestauraAlturaLBFormulas()
    End Sub
    Private Sub FRMParametros_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        'Guardamos la altura original del listbox para poderlo cambiar al scroll
        AlturaOriginalLBFormulas = LBFormulas.Height
    End Sub
    ''' <summary>
    ''' Hides the tooltip and returns to the saved height. It then scrolls the selection to the top
    ''' unless nothing is selected, all items fit, the list already shows its last page, or the
    ''' selection is already at the top.
    ''' </summary>
    Private Sub RestauraAlturaLBFormulas()
        TTLBFormulas.Hide(LBFormulas)
        LBFormulas.Height = AlturaOriginalLBFormulas
        ' For example, a client height of 100 with items 16 high gives Floor(6.25) = 6 visible
        ' rows. ItemHeight, as GetItemHeight(0) throws under Mono when the list is empty.
        Dim Visibles As Integer = Math.Floor(LBFormulas.ClientSize.Height / LBFormulas.ItemHeight)
        ' TopIndex of the last full page, e.g. 20 items with 6 visible gives 14.
        Dim UltimoIndice As Integer = LBFormulas.Items.Count - Visibles
        If LBFormulas.SelectedIndex > -1 AndAlso LBFormulas.Items.Count > Visibles AndAlso LBFormulas.TopIndex <> UltimoIndice AndAlso LBFormulas.TopIndex <> LBFormulas.SelectedIndex Then LBFormulas.TopIndex = LBFormulas.SelectedIndex
    End Sub
    Private Sub BTNRestablecer_Click(sender As Object, e As EventArgs) Handles BTNRestablecer.Click
        ' For a formula-family algorithm with a selection and a known active formula, it reloads
        ' the selected formula, resets the canvas to the default size and then fits the fractal to
        ' it.
        If EsFamiliaFormula(MainFormInstance.FRMActivo._Parametros.Algoritmo) AndAlso LBFormulas.SelectedIndex > -1 AndAlso Not IsNothing(FRMArchivo.DameFormulaPorNombre(MainFormInstance.FRMActivo._Parametros.Formula.Nombre)) Then
            FRMArchivo.CargaInicial(MainFormInstance.FRMActivo, LBFormulas.SelectedItem.ToString)
            Dim TamañoOriginal As Size = MainFormInstance.DameTamañoPorDefecto
            MainFormInstance.FRMActivo.AjustaTamañoDelLienzo(TamañoOriginal.Width, TamañoOriginal.Height)
            FRMEdicion.BTNEncajarFractal_Click(sender, e)
        Else
            ' Otherwise it goes back in the history. It uses entry 0, or entry 1 when entry 0
            ' deserializes and has no image. PosicionDeshacer is set before CargarParametros reads
            ' that entry.
            Dim NumeroDeshacer As Integer = 0
            Dim Historial As HistorialCambiosJSON = MainFormInstance.FRMActivo.DameHistorialActivo
            If Not IsNothing(Serializador.DeserializaParametrosPortables(Historial.Historial(NumeroDeshacer))) AndAlso IsNothing(Historial.ObjetosHistorial(NumeroDeshacer).Imagen) Then NumeroDeshacer = 1
            MainFormInstance.FRMActivo.DameHistorialActivo.PosicionDeshacer = NumeroDeshacer
            FRMArchivo.CargarParametros(NumeroDeshacer, OrigenCargaParametros.HISTORIAL)
        End If
    End Sub
End Class
