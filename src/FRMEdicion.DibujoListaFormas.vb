Imports FFExplorer.ComunEditor.Efectos

Partial Class FRMEdicion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles painting for the owner-drawn LBFormas list, one row per call. WinForms raises
    ''' DrawItem only while the list uses an owner-draw DrawMode. Each row gets the default
    ''' background, a white strip behind the icon, a 12 x 12 icon, and a label taken from the
    ''' matching submenu command on the main form. The row's total width is then stored in
    ''' AnchoItemsLBFormas so the list can be sized to its widest entry.
    ''' </summary>
    Private Sub LBFormas_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles LBFormas.DrawItem
        ' This runs before the index check, so the width array follows the item count even on
        ' calls that draw nothing. Example: 78 items give bounds 0..77. With no items the bound is
        ' -1, which gives a zero-length array. Preserve keeps widths already recorded. When the
        ' list shrinks, trailing entries are dropped. When it grows, the new entries hold the
        ' element type's default until their rows are painted. Only rows that have actually been
        ' painted have a measured width, so a width read before every row was drawn can be too
        ' small.
        ReDim Preserve AnchoItemsLBFormas(LBFormas.Items.Count - 1)
        ' Gap in pixels between the icon and the label. The value is typed Byte, so the sum with
        ' the icon size stays a Byte. With default overflow checking, a sum above 255 throws
        ' OverflowException instead of wrapping.
        Dim MarginItemsForma As Byte = 2
        ' Edge length in pixels of the square each icon is scaled to. The icon is drawn at the
        ' row's top edge, so an ItemHeight below this value lets the icon reach past its own row.
        Dim AnchoyAltoImagenLBFormas As Byte = 12
        ' Paints the row background in the state's colours, including the highlight for a selected
        ' row. This must come before the white strip, or it would paint over the strip.
        e.DrawBackground()
        ' The index is -1 when there is no item to paint, for example in an empty list. Only the
        ' background is drawn then, and no width is recorded.
        If Not e.Index < 0 Then
            ' SmoothingMode is set on every call rather than assumed, so how this row is drawn
            ' does not depend on the state the Graphics object arrives in. It is set before the
            ' white strip, so the fill and every later drawing call in this branch use the same
            ' mode. Rows with index -1 skip it because nothing beyond the background is drawn for
            ' them.
            e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
            ' Worked numbers: width CByte(12 + 2) + 1 = 15 and height ItemHeight + 1, starting at
            ' (Left - 1, Top - 1). The strip therefore spans x from Left - 1 to Left + 13,
            ' covering the 12 px icon and the 2 px gap. The label starts at Left + 14, just
            ' outside it. Because the strip is drawn after DrawBackground, the icon column stays
            ' white even on a selected row, and only the label area shows the highlight. The strip
            ' also takes in one pixel above Top, which lies on the bottom edge of the row above.
            e.Graphics.FillRectangle(System.Drawing.Brushes.White, New Rectangle(New Point(e.Bounds.Left - 1, e.Bounds.Top - 1), New Size(CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + 1, LBFormas.ItemHeight + 1)))
            ' The case number is the item's position in LBFormas, not its text. Items must
            ' therefore be added in exactly this order, 0 to 77. Reordering them would give a row
            ' another shape's icon and label. An index above 77 matches no case: that row gets
            ' only its background and white strip, and its width entry is left untouched.
            Select Case e.Index
                ' Cases come in pairs: an even index holds a base shape and the following odd
                ' index holds its variant. From index 8 on, the variant's icon resource ends in H
                ' while its menu command ends in A. Every case repeats the same four steps, so any
                ' change to layout or measuring has to be made in all 78 branches.
                Case 0
                    ' Scales the resource image to 12 x 12 so every icon fills the same square,
                    ' whatever the stored image's size.
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalHorizontal_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    ' The label is the Text of the submenu command on the form reached through
                    ' Comun.MainFormInstance. Renaming or translating that command changes both
                    ' this row's text and its recorded width. The width comes from TextRenderer,
                    ' which measures with GDI, while the label is drawn below with
                    ' Graphics.DrawString, which uses GDI+. The two can disagree by a few pixels
                    ' for the same string and font, and the figure stored is the TextRenderer one.
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalHorizontal.Text, e.Font)
                    ' The icon's top-left corner sits on the row's own top-left corner, inside the
                    ' white strip painted above.
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    ' This releases the scaled 12 x 12 copy once its pixels are on the row.
                    ' Nothing after this line in the branch uses Imagen: the label is drawn from
                    ' the command's text and the width comes from TamañoItem. Moving this call
                    ' above DrawImage would make DrawImage throw on a disposed image, so it has to
                    ' stay after it. Each paint builds a fresh bitmap, so disposing it here keeps
                    ' one short-lived bitmap per painted row instead of letting them accumulate
                    ' until collection.
                    Imagen.Dispose()
                    ' The label's x is Left + 12 + 2 = Left + 14, just past the white strip. Its
                    ' top is aligned with the icon. e.ForeColor carries the selected or unselected
                    ' text colour for this row.
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalHorizontal.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    ' Worked number: a label measured at 86 px wide records 12 + 2 + 86 = 100. The
                    ' value counts from the row's left edge and includes the icon and gap. It does
                    ' not include the extra pixel of the white strip to the left of Bounds.Left.
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Index 1 is the second member of the first pair. In indices 0 to 7 the two
                ' members of a pair carry different stems, here Vertical against Horizontal, and
                ' neither uses the H or A suffix. To change this row, swap the stem in both the
                ' resource reference and the command reference below.
                Case 1
                    ' Imagen and TamañoItem are declared inside this Case block, so their scope
                    ' ends at the next Case. That lets each of the 78 branches reuse the same two
                    ' names without a clash, and none of them can be read after End Select.
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalVertical_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    ' Measuring runs before anything is drawn in this branch. If reading the
                    ' command fails, for instance because Comun.MainFormInstance is Nothing and
                    ' the member access throws NullReferenceException, the row keeps only its
                    ' background and white strip, and no width is stored for it.
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalVertical.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    ' The x argument is computed in Integer: Bounds.Left plus the two Byte values,
                    ' which widen to Integer in the addition. It is then passed to the DrawString
                    ' overload that takes Single coordinates. Worked number: with Bounds.Left at
                    ' 0, the label starts at x = 14.
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalVertical.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    ' CByte(12 + 2) is a Byte and TamañoItem.Width is an Integer, so this addition
                    ' is done in Integer and the Byte limit noted above does not apply to it.
                    ' Worked number: a label measured at 95 px records 14 + 95 = 109.
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Cases 2 and 3 form a pair whose second member adds a Mini prefix to the stem
                ' (Cruz, MiniCruz). Indices 6 and 7 repeat this scheme with Aspa. The icon
                ' resource and the menu command carry the same prefix, so the two references
                ' inside one branch stay matched by name.
                Case 2
                    ' The Bitmap constructor that takes an image and a size draws the resource
                    ' into a new 12 x 12 bitmap. The resource image is only read. The new copy is
                    ' the one drawn and later disposed.
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalCruz_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCruz.Text, e.Font)
                    ' DrawImage gets only a point, so the drawn size comes from the bitmap itself
                    ' and not from a target rectangle. Every icon is built at the same 12 x 12
                    ' size when Imagen is created, and that is what keeps them uniform from row to
                    ' row.
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    ' The label is drawn with the same e.Font object that was measured two lines
                    ' up, so the stored width and the painted text share one size and style. Only
                    ' the GDI and GDI+ difference noted at index 0 can make them differ.
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCruz.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' The stored value goes to slot 3 because e.Index is used as the array index. The
                ' slot therefore matches the row that was painted, whichever case ran.
                Case 3
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalMiniCruz_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalMiniCruz.Text, e.Font)
                    ' Worked number: if e.Bounds.Top is 39 (the fourth row at an ItemHeight of 13,
                    ' with no scrolling), the icon and the label both start at y = 39. The white
                    ' strip behind them starts one pixel higher, at y = 38.
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalMiniCruz.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Indices 4 and 5 hold DiagonalA and DiagonalB. Here the trailing A and B are part
                ' of the stem on both sides, not the variant suffix used from index 8 on. So the A
                ' in this command's name does not mark index 4 as a variant.
                Case 4
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalDiagonalA_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    ' MeasureText gets only the caption and the font here, so it reports the
                    ' caption's size in that font. Only Width is kept, and the measured height
                    ' plays no part in the row's layout or its stored width.
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalDiagonalA.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    ' e.ForeColor differs between selected and unselected rows. The label's colour
                    ' therefore changes with selection, while the icon, drawn from the bitmap,
                    ' keeps the same pixels.
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalDiagonalA.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' This pairs with index 4. Renaming either diagonal means changing both the
                ' resource reference and the command reference in its own branch. Changing only
                ' one would show the other diagonal's icon beside this label.
                Case 5
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalDiagonalB_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    ' Worked number: a label that MeasureText reports as 120 px wide gives
                    ' TamañoItem.Width = 120 and a stored width of 12 + 2 + 120 = 134.
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalDiagonalB.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalDiagonalB.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Indices 6 and 7 form the Aspa pair, built the same way as Cruz at 2 and 3: the
                ' plain stem first, then the Mini form.
                Case 6
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalAspa_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    ' Worked number: a caption 33 px wide stores 47 in slot 6.
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalAspa.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalAspa.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Index 7 ends the block of eight leading entries in which the icon and the
                ' command share an identical stem. From index 8 on the names diverge, as the note
                ' before that case explains.
                Case 7
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalMiniAspa_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalMiniAspa.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalMiniAspa.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    ' The width is stored after the label is drawn, but it depends only on
                    ' TamañoItem. Swapping these last two steps would change neither the pixels
                    ' nor the stored figure.
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' From here the icon and menu names differ in spelling, such as Poligono3 against
                ' Poligono03. Pair a new icon with its command by index, not by matching names.
                Case 8
                    ' Polygon side counts map to indices like this: 3 at 8 and 4 at 10, which is 2
                    ' + 2n. After the rectangle block at 12 to 19, n from 5 to 12 sits at 10 + 2n.
                    ' Worked numbers: Poligono05 at 20, Poligono08 at 26, Poligono12 at 34.
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalPoligono3_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    ' This measurement reads the Poligono03 command, the same property that
                    ' supplies the drawn text two lines below, so the measured and the painted
                    ' caption cannot differ in content.
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono03.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono03.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' This is the variant of the three-sided entry, and it shows both suffix rules at
                ' once. The icon is Poligono3H, with no zero and an H. The command is Poligono03A,
                ' with the zero and an A.
                Case 9
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalPoligono3H_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono03A.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    ' The label is drawn at Top with no vertical centring. With a font taller than
                    ' the 12 px icon, the text reaches lower than the icon does.
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono03A.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    ' Worked number: a 70 px caption stores 84 in slot 9.
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' The square icon is paired with the four-sided polygon command. The next case
                ' pairs the Hipercubo icon with the Poligono04A command.
                Case 10
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalCuadrado_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono04.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono04.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    ' Worked number: a 58 px caption stores 72 in slot 10.
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                Case 11
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalHipercubo_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    ' Slot 11 closes the run starting at index 8 in which an icon stem can differ
                    ' from its command stem by more than the leading zero. Rows 12 to 19 use the
                    ' same stem on both sides again.
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono04A.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono04A.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Indices 12 to 19 hold four rectangle pairs in the order 075, PHI, 050, 025. This
                ' order is not sorted by the digits in the names, so a new rectangle goes wherever
                ' it sits in LBFormas, not where its number would place it.
                Case 12
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalRectangulo075_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo075.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo075.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' This is the variant of 075: icon Rectangulo075H, command Rectangulo075A. The
                ' digits match on both sides, and only the last letter differs.
                Case 13
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalRectangulo075H_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo075A.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo075A.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' PHI is kept as written in both names. Its variant at 15 adds the suffix after
                ' it, giving PHIH for the icon and PHIA for the command.
                Case 14
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalRectanguloPHI_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectanguloPHI.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectanguloPHI.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Worked number: if the PHIA caption measures 110 px, slot 15 stores 124, and with
                ' Bounds.Left at 0 the label runs from x = 14 to x = 124. The stored figure then
                ' equals the label's right edge.
                Case 15
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalRectanguloPHIH_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectanguloPHIA.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectanguloPHIA.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Index 16 resumes the numbered rectangles with 050 after the PHI pair. The
                ' numbers in this block read 075, 050, 025 only once PHI is skipped.
                Case 16
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalRectangulo050_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo050.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo050.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' This is the variant of 050. It follows the same rule of H for the icon and A for
                ' the command.
                Case 17
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalRectangulo050H_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo050A.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo050A.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Index 18, the 025 rectangle, is the last plain rectangle. Its variant at 19
                ' closes the rectangle block, and the polygon run resumes at 20.
                Case 18
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalRectangulo025_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo025.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo025.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Worked number: a 64 px caption for Rectangulo025A stores 78 in slot 19.
                Case 19
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalRectangulo025H_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo025A.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo025A.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' The polygon run resumes here. Checking the rule given at index 8: five sides
                ' gives 10 + 2 × 5 = 20, which is this case, and its variant sits at 21.
                Case 20
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalPoligono5_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono05.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono05.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                Case 21
                    ' The five-sided variant drops the zero in its icon name (Poligono5H) but
                    ' keeps it in its command (Poligono05A), just like the three-sided variant at
                    ' 9.
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalPoligono5H_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono05A.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono05A.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Six sides: 10 + 12 = 22, so this row pairs with the variant at 23.
                Case 22
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalPoligono6_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono06.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono06.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' This is the variant of the six-sided entry: icon Poligono6H with command
                ' Poligono06A.
                Case 23
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalPoligono6H_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono06A.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono06A.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Seven sides: 10 + 14 = 24.
                Case 24
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalPoligono7_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    ' Worked number: a caption measured at 81 px stores 95 in slot 24.
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono07.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono07.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                Case 25
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalPoligono7H_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono07A.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono07A.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Eight sides: 10 + 16 = 26. Its variant at 27 keeps the same leading-zero
                ' mismatch between icon and command.
                Case 26
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalPoligono8_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono08.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono08.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                Case 27
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalPoligono8H_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono08A.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono08A.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Nine sides, at 28, is the last entry where the icon name has one digit and the
                ' command name two.
                Case 28
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalPoligono9_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono09.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono09.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                Case 29
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalPoligono9H_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono09A.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono09A.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' From ten sides on, both names have two digits, so the icon and the command spell
                ' the number the same way (Poligono10). At the odd index that follows, only the
                ' trailing H or A still differs.
                Case 30
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalPoligono10_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono10.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono10.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Worked number: a 90 px caption for Poligono10A stores 104 in slot 31.
                Case 31
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalPoligono10H_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono10A.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono10A.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Eleven sides: 10 + 22 = 32.
                Case 32
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalPoligono11_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono11.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono11.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                Case 33
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalPoligono11H_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono11A.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono11A.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Twelve sides, at 10 + 24 = 34, is the last polygon. Its variant at 35 ends the
                ' polygon run.
                Case 34
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalPoligono12_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono12.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono12.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                Case 35
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalPoligono12H_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono12A.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono12A.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Index 36 starts a block of named curves with no number in their names: Circulo
                ' at 36 and 37, Corazon at 38 and 39, and Cardioide at 40 and 41.
                Case 36
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalCirculo_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCirculo.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCirculo.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    ' Worked number: a 45 px caption stores 59 in slot 36.
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' The Toroide icon is paired with the CirculoA command. This follows the even/odd
                ' rule, where the odd entry is the variant of the circle above it.
                Case 37
                    ' The icon comes from the Toroide resource, while the text and width come from
                    ' the CirculoA command read on the next line. Replacing either one changes
                    ' only its own half of the row.
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalToroide_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCirculoA.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCirculoA.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Corazon follows the base-then-variant order. The variant at 39 uses CorazonH for
                ' the icon and CorazonA for the command.
                Case 38
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalCorazon_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    ' Worked number: a caption measured at 66 px stores 80 in slot 38.
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCorazon.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCorazon.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                Case 39
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalCorazonH_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCorazonA.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCorazonA.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Cardioide, at 40 and 41, ends the block of named curves, and the stars start at
                ' 42.
                Case 40
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalCardioide_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCardioide.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCardioide.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                Case 41
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalCardioideH_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCardioideA.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCardioideA.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Stars with two to five points sit at 38 + 2n: two points at 42, three at 44,
                ' four at 46, five at 48. The Slim and Thick forms at 50 to 53 push the later
                ' stars back by four places.
                Case 42
                    ' Here again the icon name drops the leading zero (Estrella2) while the
                    ' command name keeps it (Estrella02).
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalEstrella2_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella02.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella02.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                Case 43
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalEstrella2H_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    ' Worked number: an Estrella02A caption of 77 px stores 91 in slot 43.
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella02A.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella02A.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Three points: 38 + 6 = 44.
                Case 44
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalEstrella3_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella03.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella03.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                Case 45
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalEstrella3H_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella03A.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella03A.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Four points: 38 + 8 = 46.
                Case 46
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalEstrella4_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella04.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella04.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                Case 47
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalEstrella4H_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella04A.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella04A.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Five points, at 48, is the first member of the plain five-point pair. The Slim
                ' pair at 50 and the Thick pair at 52 come before the six-point star.
                Case 48
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalEstrella5_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                Case 49
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalEstrella5H_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05A.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05A.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Index 50 to 53 add Slim and Thick forms of the five-pointed star, each followed
                ' by its H/A variant. This keeps the even/odd pairing intact.
                Case 50
                    ' Slim is a plain suffix on both names here, with no H or A, which marks this
                    ' even index as the base of its pair.
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalEstrella5Slim_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05Slim.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05Slim.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                Case 51
                    ' In the Slim variant the H or A comes before Slim, not at the end:
                    ' Estrella5HSlim for the icon and Estrella05ASlim for the command. This
                    ' reference expects the letter in that position.
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalEstrella5HSlim_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05ASlim.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05ASlim.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Thick follows the same pattern as Slim, with the base at 52 and, at 53, the H or
                ' A placed before Thick.
                Case 52
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalEstrella5Thick_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05Thick.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05Thick.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                Case 53
                    ' The icon is Estrella5HThick and the command is Estrella05AThick, the same
                    ' letter placement as the Slim variant at 51.
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalEstrella5HThick_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05AThick.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05AThick.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Because of the four extra entries, stars from six points on sit at 42 + 2n: six
                ' points at 54, nine at 60, twelve at 66.
                Case 54
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalEstrella6_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    ' Worked number: an 88 px caption stores 102 in slot 54.
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella06.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella06.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                Case 55
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalEstrella6H_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella06A.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella06A.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Seven points: 42 + 14 = 56.
                Case 56
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalEstrella7_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella07.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella07.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                Case 57
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalEstrella7H_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella07A.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella07A.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Eight points: 42 + 16 = 58.
                Case 58
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalEstrella8_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella08.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella08.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                Case 59
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalEstrella8H_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella08A.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella08A.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Nine points, at 60, is the last star whose icon name has one digit.
                Case 60
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalEstrella9_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella09.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella09.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                Case 61
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalEstrella9H_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella09A.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella09A.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' From ten points on, both names spell the number with two digits (Estrella10),
                ' and only the trailing H or A marks the variant at 63.
                Case 62
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalEstrella10_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella10.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella10.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                Case 63
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalEstrella10H_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella10A.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella10A.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Eleven points: 42 + 22 = 64.
                Case 64
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalEstrella11_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella11.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella11.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                Case 65
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalEstrella11H_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella11A.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella11A.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Twelve points, at 66, is the last star. Its variant at 67 ends the star block,
                ' and the capsules start at 68.
                Case 66
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalEstrella12_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella12.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella12.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                Case 67
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalEstrella12H_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella12A.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella12A.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' The capsule entries step down through 100, 075, 050, 025 and 000, at index 68 +
                ' 2k for k from 0 to 4: 100 at 68, 050 at 72, 000 at 76. Each is followed by its
                ' variant.
                Case 68
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalCapsula100_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula100.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula100.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' This is the variant of 100: the Capsula100H icon with the Capsula100A command.
                ' The three digits are the same on both sides, unlike the polygons and stars below
                ' ten.
                Case 69
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalCapsula100H_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula100A.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula100A.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' 075 sits at 68 + 2 = 70.
                Case 70
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalCapsula075_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula075.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula075.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                Case 71
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalCapsula075H_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula075A.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula075A.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' 050 sits at 68 + 4 = 72.
                Case 72
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalCapsula050_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula050.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula050.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                Case 73
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalCapsula050H_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula050A.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula050A.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' 025 sits at 68 + 6 = 74.
                Case 74
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalCapsula025_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula025.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula025.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    ' Worked number: a 52 px caption stores 66 in slot 74.
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                Case 75
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalCapsula025H_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula025A.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula025A.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Index 76 and 77 close the list. Any shape added after them needs a new case
                ' here, placed at the index it has in LBFormas, as well as an entry in the list
                ' itself.
                Case 76
                    ' 000 sits at 68 + 8 = 76 and is the last base entry in the list.
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalCapsula000_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula000.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula000.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    ' Worked number: a 100 px caption stores 114 in slot 76.
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
                ' Index 77 is the highest index the code handles, so the capsule block at 68 to 77
                ' also ends the list of shapes.
                Case 77
                    Dim Imagen As New Bitmap(My.Resources.TrampaOrbitalCapsula000H_Mini, New Size(AnchoyAltoImagenLBFormas, AnchoyAltoImagenLBFormas))
                    Dim TamañoItem As System.Drawing.Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula000A.Text, e.Font)
                    e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Imagen.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula000A.Text, e.Font, New SolidBrush(e.ForeColor), e.Bounds.Left + AnchoyAltoImagenLBFormas + MarginItemsForma, e.Bounds.Top)
                    ' The ReDim at the top sets the upper bound to Items.Count - 1. With 78 items,
                    ' slot 77 is the last one, so this write stays in range for any row in the
                    ' list that gets painted.
                    AnchoItemsLBFormas(e.Index) = CByte(AnchoyAltoImagenLBFormas + MarginItemsForma) + TamañoItem.Width
            End Select
        End If
    End Sub

End Class
