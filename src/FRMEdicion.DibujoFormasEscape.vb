' Paints each entry of the owner-drawn CBFormasEscape combo box as a 12-pixel thumbnail followed
' by a caption, and records how many pixels wide each entry needs. The handler runs once for every
' item Windows Forms repaints. It picks the thumbnail resource and the caption by the item's
' position, and it reads the caption from the matching submenu item on the main form instance held
' by Comun, so the combo's item order must follow the case order here. Each painted item's width
' is written into the form-level array AnchoItemsCBFormasEscape, so a slot only holds a real width
' after its item has been drawn at least once.
Imports FFExplorer.VistasPE.SectionHeader
Imports System.IO.MemoryMappedFiles
Imports System.Drawing.Drawing2D
Imports FFExplorer.Ensamblador

Partial Class FRMEdicion
    Inherits Form

    ''' <summary>
    ''' Windows Forms raises this for each visible list entry and for the closed box's display area.
    ''' e.Index is the item being painted and e.Bounds is its rectangle, so every coordinate below
    ''' is taken relative to e.Bounds and never fixed.
    ''' </summary>
    Private Sub CBFormasEscape_DrawItem(sender As Object, e As DrawItemEventArgs) Handles CBFormasEscape.DrawItem
        ' The upper bound is Items.Count - 1, so at this point the array has exactly one slot per
        ' combo item, and Preserve keeps the widths already stored for lower indices. With 42
        ' items the bounds become 0 to 41. With no items the bound of -1 gives an empty array.
        ' Items added or removed since the last paint are picked up here before any slot is
        ' written.
        ReDim Preserve AnchoItemsCBFormasEscape(CBFormasEscape.Items.Count - 1) 'Cambiar el tamaño del array de medidas
        'Definimos el tamaño de las miniaturas de las imágenes
        Dim Margin As Byte = 2
        ' Both values are Byte, so MiniatureSize + Margin is a Byte sum: 12 + 2 = 14. That
        ' 14-pixel strip holds the thumbnail and pushes the caption right, and it is the fixed
        ' part of every stored width. If the two were raised so their sum passed 255, the Byte
        ' addition would overflow.
        Dim MiniatureSize As Byte = 12
        ' This runs before the index check, so even the display area with index -1 gets its normal
        ' or highlighted background. The white fill further down then repaints only the thumbnail
        ' strip on top of it.
        e.DrawBackground()
        'Hay que dibujar con e.Index (NO con myBox.SelectedIndex)
        If e.Index >= 0 Then
            ' Everything in this block draws on the Graphics supplied for this single paint call,
            ' so settings made on it do not carry over to the next item.
            With e.Graphics
                ' Smoothing is set on this call's surface only. The white fill that follows starts
                ' one pixel up and to the left and is 15 wide by ItemHeight + 1 tall. For example,
                ' with Bounds at (0, 32) and ItemHeight 15, it covers x from -1 to 13 and y from
                ' 31 to 46. That is the 12-pixel thumbnail plus the 2-pixel margin, so a selected
                ' item keeps its highlight only behind the caption.
                .SmoothingMode = SmoothingMode.HighQuality 'Mejorar la calidad de dibujado 
                'Borramos lo anterior (ya que esto se crea y destruye dinámicamente)
                'La anchura a borrar depende de la anchura de la miniatura + el margen
                .FillRectangle(Brushes.White, New Rectangle(New Point(e.Bounds.Left - 1, e.Bounds.Top - 1), New Size(MiniatureSize + Margin + 1, CBFormasEscape.ItemHeight + 1)))
                ' The item's position alone decides which thumbnail and which caption are used, so
                ' inserting or reordering combo items means moving the matching case as well.
                ' Cases cover 0 to 41. A higher index gets only the background and the white
                ' strip, and its width slot keeps its earlier value, or zero if ReDim Preserve has
                ' just added it.
                Select Case e.Index
                    ' Every case repeats the same steps. It scales a resource to a MiniatureSize
                    ' square, measures the caption in e.Font, draws the image at the item's
                    ' top-left corner and the caption 14 pixels to the right, and stores the strip
                    ' width plus the caption width in the slot for e.Index.
                    Case 0
                        ' New Bitmap(image, size) scales the resource to 12 by 12 whatever its
                        ' stored size, so thumbnails from sources of different sizes line up in
                        ' the same strip.
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalHorizontal_Mini, New Size(MiniatureSize, MiniatureSize))
                        'Tamaño para redimensionar el ancho de los items
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalHorizontal.Text, e.Font)
                        'Dibujamos la imagen
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ' The scaled copy is only needed for this one DrawImage call. Because a
                        ' new copy is made on every repaint, disposing of it here stops bitmaps
                        ' from building up while the list is redrawn.
                        ImageMiniature.Dispose()
                        'Dibujamos el texto (se pone una posición más de desplazamiento MiniatureSize+Margin)
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalHorizontal.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        'Esta variable de ancho de items (y alto mas adelante) se utilizara en el evento MeasureItem del control
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    ' The caption is read from the main form's menu item at paint time. Renaming
                    ' or translating that menu item therefore changes what the combo shows, and
                    ' the width stored on the next paint, without any change here.
                    Case 1
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalVertical_Mini, New Size(MiniatureSize, MiniatureSize))
                        ' Measurement depends only on the caption text and e.Font, not on
                        ' e.Bounds. The same caption in the same font always yields the same
                        ' stored width, whichever row it is painted in.
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalVertical.Text, e.Font)
                        ' Only the top-left corner is given, so the image is drawn at its own
                        ' 12-pixel size. Because both image and text are placed at e.Bounds.Top,
                        ' any item height above 12 leaves the extra space below them rather than
                        ' centring them.
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        ' When the item is selected, e.ForeColor returns the highlight text
                        ' colour, so the caption brush follows the selection state without any
                        ' check here.
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalVertical.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    ' The cross thumbnail and its caption. As with every case, the resource name
                    ' and the menu item name are separate identifiers, so renaming one does not
                    ' rename the other.
                    Case 2
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalCruz_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCruz.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCruz.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        ' The stored value is the full entry width from the item's left edge. It
                        ' covers the thumbnail, the margin and the caption, but no padding to the
                        ' right of the text.
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    ' The mini-cross entry sits right after the full cross. The combo must list
                    ' them in that same order, or each row will show the other's picture.
                    Case 3
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalMiniCruz_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalMiniCruz.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalMiniCruz.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    ' Diagonal variants A and B take indices 4 and 5. Their thumbnails and
                    ' captions are paired by matching letter suffixes.
                    Case 4
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalDiagonalA_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalDiagonalA.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalDiagonalA.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    ' Diagonal B. As in the other cases, the text is drawn with DrawString
                    ' starting at e.Bounds.Left + 14, the same offset that is added to the width
                    ' stored below.
                    Case 5
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalDiagonalB_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalDiagonalB.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalDiagonalB.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    ' The cross-shaped entries run from here to index 7: the full and mini
                    ' versions of the diagonal cross, following the same full-then-mini order as
                    ' indices 2 and 3.
                    Case 6
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalAspa_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalAspa.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalAspa.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    ' Worked example: if this caption measures 80 pixels, the slot for index 7
                    ' gets 94, the 14-pixel strip plus 80.
                    Case 7
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalMiniAspa_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalMiniAspa.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalMiniAspa.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    ' From here on the polygon resources drop the leading zero of the menu names:
                    ' resource TrampaOrbitalPoligono3_Mini goes with menu item
                    ' SubmenuAplicarTrampaOrbitalPoligono03. Search for both spellings when
                    ' changing an entry.
                    Case 8
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalPoligono3_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono03.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono03.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    ' Index 9 pairs the square thumbnail resource with the Poligono04 menu
                    ' caption. The image and caption names differ here, unlike the neighbouring
                    ' polygon cases.
                    Case 9
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalCuadrado_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono04.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono04.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    ' The rectangle entries at indices 10 to 13 are ordered 075, PHI, 050 and 025.
                    ' That is not numeric order, and the combo's item list must repeat this exact
                    ' sequence.
                    Case 10
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalRectangulo075_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo075.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo075.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    ' The PHI rectangle sits between the 075 and 050 entries. Moving it in the
                    ' combo without moving this case would give rows 10 to 12 mismatched pictures
                    ' and captions.
                    Case 11
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalRectanguloPHI_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectanguloPHI.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectanguloPHI.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    ' The 050 rectangle. Its resource and menu names share the same three-digit
                    ' suffix, which makes this pairing easy to check.
                    Case 12
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalRectangulo050_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo050.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo050.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    ' The 025 rectangle is the last rectangle entry. Polygons resume at the next
                    ' index.
                    Case 13
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalRectangulo025_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo025.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo025.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    ' Polygons with 5 to 12 sides take indices 14 to 21, one index per side count.
                    ' Each one pairs ResourcePoligonoN_Mini with the menu item Poligono0N, or
                    ' PoligonoN for two-digit counts.
                    Case 14
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalPoligono5_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono05.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono05.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    ' Index 15: the six-sided polygon, following the same resource-without-zero
                    ' and menu-with-zero naming as index 14.
                    Case 15
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalPoligono6_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono06.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono06.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    ' Worked example: with a 12-pixel strip and a 2-pixel margin, a caption of 103
                    ' pixels gives a stored width of 117 for index 16.
                    Case 16
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalPoligono7_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono07.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono07.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    ' Index 17: the eight-sided polygon. The drawing steps are the same as in
                    ' every other case, and only the two resource and menu identifiers change.
                    Case 17
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalPoligono8_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono08.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono08.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    Case 18
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalPoligono9_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono09.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono09.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    ' The two-digit polygons from here to index 21 use the same digits in both
                    ' names (Poligono10_Mini with Poligono10), so the zero-dropping difference no
                    ' longer applies.
                    Case 19
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalPoligono10_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono10.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono10.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    Case 20
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalPoligono11_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono11.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono11.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    ' Index 21 is the last polygon. The heart and cardioid entries follow at 22
                    ' and 23.
                    Case 21
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalPoligono12_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono12.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono12.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    ' Heart and cardioid take indices 22 and 23. Their resource and menu names
                    ' match word for word, apart from the _Mini suffix on the resource.
                    Case 22
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalCorazon_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCorazon.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCorazon.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    ' The cardioid entry. Its stored width depends only on its caption, so a
                    ' longer translated caption widens only this slot and leaves the others
                    ' unchanged.
                    Case 23
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalCardioide_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCardioide.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCardioide.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    ' The star entries run from index 24 to 36. Resource names drop the leading
                    ' zero (Estrella2_Mini) while menu names keep it (Estrella02), as with the
                    ' polygons.
                    Case 24
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalEstrella2_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella02.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella02.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    Case 25
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalEstrella3_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella03.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella03.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    Case 26
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalEstrella4_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella04.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella04.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    ' Index 27 is the plain five-pointed star. Indices 28 and 29 are its Slim and
                    ' Thick variants, so three consecutive entries use the five-point resources.
                    Case 27
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalEstrella5_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    ' The Slim variant adds its suffix after the number in both names:
                    ' Estrella5Slim_Mini for the resource and Estrella05Slim for the menu item.
                    Case 28
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalEstrella5Slim_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05Slim.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05Slim.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    ' The Thick variant follows Slim, and star counts resume at six on the next
                    ' index. Reordering these three entries in the combo means reordering these
                    ' three cases.
                    Case 29
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalEstrella5Thick_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05Thick.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05Thick.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    ' The six-pointed star. From here to index 36 each index is one more point
                    ' than the last, up to twelve.
                    Case 30
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalEstrella6_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella06.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella06.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    Case 31
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalEstrella7_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella07.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella07.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    Case 32
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalEstrella8_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella08.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella08.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    Case 33
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalEstrella9_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella09.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella09.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    ' From ten points on, the resource and menu digits match again
                    ' (Estrella10_Mini with Estrella10).
                    Case 34
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalEstrella10_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella10.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella10.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    Case 35
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalEstrella11_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella11.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella11.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    ' Index 36, the twelve-pointed star, ends the star block. The capsule entries
                    ' fill the last five indices.
                    Case 36
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalEstrella12_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella12.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella12.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    ' The capsule entries at indices 37 to 41 run in descending suffix order: 100,
                    ' 075, 050, 025 and 000. The combo must list them the same way.
                    Case 37
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalCapsula100_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula100.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula100.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    ' Capsule 075. Worked example: if the caption measures 70 pixels, slot 38 gets
                    ' 84.
                    Case 38
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalCapsula075_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula075.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula075.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    ' Capsule 050. As in every case, the image is disposed after DrawImage and
                    ' before the caption is drawn, since DrawString no longer needs the bitmap.
                    Case 39
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalCapsula050_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula050.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula050.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    ' Capsule 025 is the second-to-last entry handled here.
                    Case 40
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalCapsula025_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula025.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula025.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                    Case 41
                        Dim ImageMiniature = New Bitmap(My.Resources.TrampaOrbitalCapsula000_Mini, New Size(MiniatureSize, MiniatureSize))
                        Dim Medidas = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula000.Text, e.Font)
                        .DrawImage(ImageMiniature, New PointF(e.Bounds.Left, e.Bounds.Top))
                        ImageMiniature.Dispose()
                        .DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula000.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + MiniatureSize + Margin, e.Bounds.Top)
                        ' This final width write fills the last slot. After every entry has been
                        ' painted once, the array holds a width for each of the 42 items.
                        AnchoItemsCBFormasEscape(e.Index) = (MiniatureSize + Margin) + Medidas.Width
                End Select
            End With
        End If
    End Sub

End Class
