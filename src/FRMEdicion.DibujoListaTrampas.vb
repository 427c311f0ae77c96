Imports System.Drawing.Drawing2D
Partial Class FRMEdicion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Owner-draw handler for LBTrampas. Each entry gets a small icon in a white left column, then
    ''' the caption of the matching submenu item on the main form. The pixel width of that
    ''' icon-plus-text run is stored in AnchoItemsLBTrampas at the entry's index, so any code
    ''' reading that array sees widths only for entries that have been painted at least once.
    ''' </summary>
    Private Sub LBTrampas_DrawItem(sender As Object, e As DrawItemEventArgs) Handles LBTrampas.DrawItem
        ' Resized on every paint, before the index check, so the upper bound always tracks
        ' Items.Count - 1 and e.Index can be written without going out of range. Preserve keeps
        ' widths already measured. When the list shrinks, trailing entries are dropped. New slots
        ' hold the element type's default until their item is drawn. With zero items the upper
        ' bound is -1, which gives an empty array rather than an error.
        ReDim Preserve AnchoItemsLBTrampas(LBTrampas.Items.Count - 1)
        ' Gap in pixels between the icon and the caption. Both constants are Byte, so ICON_WIDTH +
        ' PADDING is evaluated as Byte and must stay at 255 or below to avoid an overflow
        ' exception.
        Dim PADDING As Byte = 2
        ' Icons are scaled to a square of this size. With PADDING = 2 the caption starts 14 px
        ' right of the item's left edge.
        Dim ICON_WIDTH As Byte = 12
        ' Paints the background for the item's state (selection highlight included) before
        ' anything else. It runs even when e.Index is -1, so an empty list still gets its
        ' background painted.
        e.DrawBackground()

        ' e.Index is -1 when the list paints with no real item (for example an empty list that has
        ' focus). No icon, caption or width is produced in that case.
        If Not e.Index < 0 Then
            ' The With block covers only the smoothing setting and the white column; every drawing
            ' call inside the cases names e.Graphics directly. The Graphics object comes with the
            ' event arguments and is not disposed here. Changes to its state, such as
            ' SmoothingMode, last only for this one item's paint, so the mode is set again on
            ' every call rather than once for the control.
            With e.Graphics
                ' Affects anti-aliasing of shapes and fill edges drawn on this Graphics for the
                ' rest of the handler. It does not change how the icon bitmap is scaled.
                .SmoothingMode = SmoothingMode.HighQuality
                ' Must come after DrawBackground. It paints over the highlight in the icon column,
                ' so icons always sit on white and only the text area shows the selection colour.
                ' The square starts one pixel up and left of the item bounds and is (ICON_WIDTH +
                ' PADDING) + 1 = 15 px wide and ItemHeight + 1 tall; with ItemHeight 13 that is 15
                ' x 14 px.
                .FillRectangle(Brushes.White, New Rectangle(New Point(e.Bounds.Left - 1, e.Bounds.Top - 1), New Size((ICON_WIDTH + PADDING) + 1, LBTrampas.ItemHeight + 1)))
            End With

            ' Position in the list is the only link between an entry and its icon and caption. The
            ' order of LBTrampas.Items must match these cases exactly. Inserting a shape anywhere
            ' but the end means renumbering every later case. An index with no case (78 or above)
            ' gets only the background and white column, and its width entry is left untouched.
            Select Case e.Index
                ' Each label is compared with the raw e.Index, so case 0 is simply the first row
                ' of LBTrampas, whatever object that row holds. The item objects in Items are
                ' never read in this handler; they only decide how many rows exist. Each Case
                ' block is its own scope, so reusing the name SizeMatrix in every case causes no
                ' clash.
                Case 0
                    ' Builds a 12 x 12 copy of the resource image for this paint. The resource
                    ' name and the submenu name below are paired by hand for each case, so both
                    ' must be changed together.
                    Dim Ico1 As New Bitmap(My.Resources.TrampaOrbitalHorizontal_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    ' The caption comes from the main form's menu item at paint time, so the list
                    ' shows whatever text that item currently has. The width is measured with
                    ' TextRenderer (GDI) while the caption is drawn below with Graphics.DrawString
                    ' (GDI+). The two can disagree by a few pixels, so the stored width follows
                    ' the GDI measurement.
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalHorizontal.Text, e.Font)
                    ' The icon is anchored at the top-left of the item bounds, not centred
                    ' vertically. With an ItemHeight larger than 12 the extra space falls below
                    ' the icon.
                    e.Graphics.DrawImage(Ico1, New PointF(e.Bounds.Left, e.Bounds.Top))
                    ' The 12 x 12 copy is released as soon as DrawImage has put its pixels on the
                    ' item, before the caption is drawn. It is kept nowhere and is rebuilt on the
                    ' next paint of this row. If Dispose were moved above DrawImage, the call
                    ' would receive a disposed bitmap and throw, and the rest of the row would not
                    ' be drawn.
                    Ico1.Dispose()
                    ' e.ForeColor follows the item state, so selected entries use the highlight
                    ' text colour over the highlight painted by DrawBackground. The x position is
                    ' Left + 14, just past the icon and gap.
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalHorizontal.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    ' Stored width is icon plus gap plus measured text. For example, a caption
                    ' measuring 86 px gives 12 + 2 + 86 = 100. Every case writes this same formula
                    ' at its own index.
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' From here the cases mostly come in pairs. An even index uses a base resource and
                ' submenu; the next odd index uses the related resource with an H suffix and the
                ' submenu with an A suffix.
                Case 1
                    ' The Bitmap(Image, Size) constructor rescales the resource image to
                    ' ICON_WIDTH by ICON_WIDTH. A source of any size ends up square, and a
                    ' non-square source is stretched to fit because both dimensions get the same
                    ' value. Changing ICON_WIDTH therefore resizes every icon and moves every
                    ' caption, because all the cases share the two locals.
                    Dim Ico2 As New Bitmap(My.Resources.TrampaOrbitalVertical_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    ' The font is e.Font, the one the list passes to this paint. DrawString two
                    ' lines below uses the same font, so a new LBTrampas.Font changes both the
                    ' drawn caption and the stored width the next time the row paints. Nothing is
                    ' cached between paints, so the text is measured again on every repaint of the
                    ' row.
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalVertical.Text, e.Font)
                    ' The PointF overload takes no target size, so the drawn size comes from the
                    ' bitmap built above and not from e.Bounds. A taller ItemHeight gives a larger
                    ' row but not a larger icon.
                    e.Graphics.DrawImage(Ico2, New PointF(e.Bounds.Left, e.Bounds.Top))
                    ' Every case releases its bitmap at this same point, between DrawImage and
                    ' DrawString, so no icon created here outlives the paint that made it.
                    Ico2.Dispose()
                    ' The brush colour is read from e.ForeColor on every paint, so a row that
                    ' becomes selected or unselected is redrawn in the matching colour. The PointF
                    ' overload gives DrawString no layout rectangle, so a caption wider than the
                    ' control is not wrapped. It runs on past the right edge of the row.
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalVertical.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    ' The width is written only after both draw calls, so if either of them
                    ' throws, this slot keeps the value from an earlier paint. For example, a 150
                    ' px caption stores 12 + 2 + 150 = 164. The Byte sum 14 is widened to Integer
                    ' when SizeMatrix.Width is added, so even a very wide caption cannot overflow
                    ' the Byte type.
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' Cases 2 and 3 use the plain Cruz and MiniCruz names on both sides instead of the
                ' H/A suffixes. The base name still takes the even index and its partner the odd
                ' one after it.
                Case 2
                    ' Comun.MainFormInstance is dereferenced for every painted row from 0 to 77.
                    ' The main form reference and each submenu item named here must exist before
                    ' LBTrampas first paints, or the first Text access throws and the row is left
                    ' with only its background and white column.
                    Dim Ico3 As New Bitmap(My.Resources.TrampaOrbitalCruz_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCruz.Text, e.Font)
                    e.Graphics.DrawImage(Ico3, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico3.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCruz.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' The MiniCruz stem is spelled the same in the resource and the submenu, so
                ' renaming one side means renaming the other by hand. No lookup ties them
                ' together.
                Case 3
                    Dim Ico4 As New Bitmap(My.Resources.TrampaOrbitalMiniCruz_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalMiniCruz.Text, e.Font)
                    e.Graphics.DrawImage(Ico4, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico4.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalMiniCruz.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' Cases 4 and 5 do not follow the H/A scheme. Both sides end in A or B on the same
                ' stem (DiagonalA, DiagonalB), so here a trailing A in the submenu name marks the
                ' first row of the pair, not the second.
                Case 4
                    Dim Ico5 As New Bitmap(My.Resources.TrampaOrbitalDiagonalA_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalDiagonalA.Text, e.Font)
                    e.Graphics.DrawImage(Ico5, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico5.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalDiagonalA.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' Index 5 is the DiagonalB row. If items 4 and 5 were swapped in LBTrampas without
                ' swapping these two cases, the A icon and caption would be painted on the row
                ' that now holds the B item, because the index is the only link between them.
                Case 5
                    Dim Ico6 As New Bitmap(My.Resources.TrampaOrbitalDiagonalB_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalDiagonalB.Text, e.Font)
                    e.Graphics.DrawImage(Ico6, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico6.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalDiagonalB.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' Cases 6 and 7 repeat the Cruz/MiniCruz arrangement with Aspa and MiniAspa. The
                ' stems again match between resource and submenu.
                Case 6
                    Dim Ico7 As New Bitmap(My.Resources.TrampaOrbitalAspa_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalAspa.Text, e.Font)
                    e.Graphics.DrawImage(Ico7, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico7.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalAspa.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' Index 7 closes the first eight rows, whose names carry no H or A suffix. From
                ' index 8 onward most pairs use a base name on the even index, then an H resource
                ' with an A submenu on the odd index.
                Case 7
                    Dim Ico8 As New Bitmap(My.Resources.TrampaOrbitalMiniAspa_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalMiniAspa.Text, e.Font)
                    e.Graphics.DrawImage(Ico8, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico8.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalMiniAspa.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' The resource spells the number with one digit (Poligono3) while the submenu pads
                ' it to two (Poligono03). The same difference runs through Poligono5 to Poligono9
                ' and Estrella2 to Estrella9, so a search on one side's spelling will not find the
                ' other side.
                Case 8
                    Dim Ico9 As New Bitmap(My.Resources.TrampaOrbitalPoligono3_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono03.Text, e.Font)
                    e.Graphics.DrawImage(Ico9, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico9.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono03.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' With the list scrolled to the top and ItemHeight 13, this row's e.Bounds.Top is
                ' 9 x 13 = 117. The icon and the caption are both placed from y = 117, and the
                ' white column starts one pixel higher at 116.
                Case 9
                    ' This case pairs resource TrampaOrbitalPoligono3H_Mini with submenu
                    ' SubmenuAplicarTrampaOrbitalPoligono03A. Resource and menu names do not
                    ' follow a single scheme, so each case has to be checked individually when
                    ' renaming either side.
                    Dim Ico10 As New Bitmap(My.Resources.TrampaOrbitalPoligono3H_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    ' The caption is measured from the A submenu's Text, not from any string held
                    ' in LBTrampas, so editing the list's own item text has no visible effect on
                    ' this row.
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono03A.Text, e.Font)
                    e.Graphics.DrawImage(Ico10, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico10.Dispose()
                    ' The submenu's Text is read twice in each case, once to measure and once to
                    ' draw. Both reads see the same string unless the caption changes between
                    ' them, so the stored width belongs to the caption actually drawn.
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono03A.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    ' This writes slot 9. If the list is later cut to 9 items, the ReDim at the
                    ' top drops this slot on the next paint of any row, even before index 9 would
                    ' have been painted again.
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' The Poligono rows run from index 8 to 35, with the rectangle rows 12 to 19
                ' placed after the 04 pair. Inserting another Poligono pair in that order would
                ' renumber every case after it, along with the matching items in LBTrampas.
                Case 10
                    ' This case pairs resource TrampaOrbitalCuadrado_Mini with submenu
                    ' SubmenuAplicarTrampaOrbitalPoligono04, and the next case pairs
                    ' TrampaOrbitalHipercubo_Mini with Poligono04A. These names differ more than
                    ' the H/A suffix pattern.
                    Dim Ico11 As New Bitmap(My.Resources.TrampaOrbitalCuadrado_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono04.Text, e.Font)
                    e.Graphics.DrawImage(Ico11, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico11.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono04.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' Index 11 is the second half of the Poligono04 pair. Its icon comes from the
                ' Hipercubo resource, so replacing that image changes this row alone.
                Case 11
                    Dim Ico12 As New Bitmap(My.Resources.TrampaOrbitalHipercubo_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono04A.Text, e.Font)
                    e.Graphics.DrawImage(Ico12, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico12.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono04A.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' The rectangle rows 12 to 19 run 075, PHI, 050, 025, which is neither numeric nor
                ' alphabetical order. The order is whatever LBTrampas holds, and these cases only
                ' mirror it.
                Case 12
                    Dim Ico13 As New Bitmap(My.Resources.TrampaOrbitalRectangulo075_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo075.Text, e.Font)
                    e.Graphics.DrawImage(Ico13, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico13.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo075.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' The H/A scheme holds again here: the resource is Rectangulo075H and the submenu
                ' is Rectangulo075A.
                Case 13
                    Dim Ico14 As New Bitmap(My.Resources.TrampaOrbitalRectangulo075H_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo075A.Text, e.Font)
                    e.Graphics.DrawImage(Ico14, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico14.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo075A.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' The PHI pair sits at 14 and 15, between the 075 and 050 pairs. Moving it means
                ' moving both cases and both list items together, or every row from 14 to 19 shows
                ' the wrong icon and caption.
                Case 14
                    Dim Ico15 As New Bitmap(My.Resources.TrampaOrbitalRectanguloPHI_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectanguloPHI.Text, e.Font)
                    e.Graphics.DrawImage(Ico15, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico15.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectanguloPHI.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' If LBTrampas held only 16 items, this would be the last row. The ReDim would
                ' give the width array an upper bound of 15, so this write would fill its final
                ' slot.
                Case 15
                    Dim Ico16 As New Bitmap(My.Resources.TrampaOrbitalRectanguloPHIH_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectanguloPHIA.Text, e.Font)
                    e.Graphics.DrawImage(Ico16, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico16.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectanguloPHIA.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 16
                    ' Each Case block is its own scope, so this Ico16 is a separate variable from
                    ' the one in Case 15. From this case on, the variable number is one lower than
                    ' in the earlier pattern.
                    Dim Ico16 As New Bitmap(My.Resources.TrampaOrbitalRectangulo050_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    ' Only the local variable name has drifted away from the index. The resource,
                    ' the submenu and the stored slot are all chosen by the case label, so the
                    ' numbering of the Ico variables has no effect on which row gets which icon.
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo050.Text, e.Font)
                    e.Graphics.DrawImage(Ico16, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico16.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo050.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' Index 17 pairs Rectangulo050H with Rectangulo050A, matching the 075 and PHI
                ' pairs before it.
                Case 17
                    Dim Ico17 As New Bitmap(My.Resources.TrampaOrbitalRectangulo050H_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo050A.Text, e.Font)
                    e.Graphics.DrawImage(Ico17, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico17.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo050A.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' The 025 pair at 18 and 19 closes the rectangle rows. The next case returns to
                ' the Poligono rows at 05.
                Case 18
                    Dim Ico18 As New Bitmap(My.Resources.TrampaOrbitalRectangulo025_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo025.Text, e.Font)
                    e.Graphics.DrawImage(Ico18, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico18.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo025.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 19
                    Dim Ico19 As New Bitmap(My.Resources.TrampaOrbitalRectangulo025H_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo025A.Text, e.Font)
                    e.Graphics.DrawImage(Ico19, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico19.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo025A.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' From 20 to 35 the Poligono pairs run upward from 05 to 12 with no gaps. For
                ' number n the base row is 20 + 2 x (n - 5); for example, 12 gives 20 + 14 = 34,
                ' matching case 34, and its partner is at 35.
                Case 20
                    Dim Ico20 As New Bitmap(My.Resources.TrampaOrbitalPoligono5_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono05.Text, e.Font)
                    e.Graphics.DrawImage(Ico20, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico20.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono05.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 21
                    Dim Ico21 As New Bitmap(My.Resources.TrampaOrbitalPoligono5H_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono05A.Text, e.Font)
                    e.Graphics.DrawImage(Ico21, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico21.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono05A.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' The caption is read when the row paints. If the Poligono06 menu text changes,
                ' the list shows the old text until this row is repainted, because nothing in this
                ' handler asks the list to redraw.
                Case 22
                    Dim Ico22 As New Bitmap(My.Resources.TrampaOrbitalPoligono6_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono06.Text, e.Font)
                    e.Graphics.DrawImage(Ico22, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico22.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono06.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 23
                    Dim Ico23 As New Bitmap(My.Resources.TrampaOrbitalPoligono6H_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono06A.Text, e.Font)
                    e.Graphics.DrawImage(Ico23, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico23.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono06A.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 24
                    Dim Ico24 As New Bitmap(My.Resources.TrampaOrbitalPoligono7_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono07.Text, e.Font)
                    e.Graphics.DrawImage(Ico24, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico24.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono07.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 25
                    Dim Ico25 As New Bitmap(My.Resources.TrampaOrbitalPoligono7H_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono07A.Text, e.Font)
                    e.Graphics.DrawImage(Ico25, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico25.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono07A.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' Index 26 = 20 + 2 x (8 - 5) for Poligono08. Each later Poligono pair adds 2 to
                ' the index of the one before.
                Case 26
                    Dim Ico26 As New Bitmap(My.Resources.TrampaOrbitalPoligono8_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono08.Text, e.Font)
                    e.Graphics.DrawImage(Ico26, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico26.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono08.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 27
                    Dim Ico27 As New Bitmap(My.Resources.TrampaOrbitalPoligono8H_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono08A.Text, e.Font)
                    e.Graphics.DrawImage(Ico27, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico27.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono08A.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 28
                    Dim Ico28 As New Bitmap(My.Resources.TrampaOrbitalPoligono9_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono09.Text, e.Font)
                    e.Graphics.DrawImage(Ico28, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico28.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono09.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 29
                    Dim Ico29 As New Bitmap(My.Resources.TrampaOrbitalPoligono9H_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono09A.Text, e.Font)
                    e.Graphics.DrawImage(Ico29, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico29.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono09A.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' From 10 upward the resource names also have two digits (Poligono10), so resource
                ' and submenu spell the number the same way from here to 12.
                Case 30
                    Dim Ico30 As New Bitmap(My.Resources.TrampaOrbitalPoligono10_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono10.Text, e.Font)
                    e.Graphics.DrawImage(Ico30, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico30.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono10.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 31
                    Dim Ico31 As New Bitmap(My.Resources.TrampaOrbitalPoligono10H_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono10A.Text, e.Font)
                    e.Graphics.DrawImage(Ico31, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico31.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono10A.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' Index 32 = 20 + 2 x (11 - 5). The stored width at this slot comes from the
                ' Poligono11 submenu caption, as measured with the font in use at the last paint.
                Case 32
                    Dim Ico32 As New Bitmap(My.Resources.TrampaOrbitalPoligono11_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono11.Text, e.Font)
                    e.Graphics.DrawImage(Ico32, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico32.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono11.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 33
                    Dim Ico33 As New Bitmap(My.Resources.TrampaOrbitalPoligono11H_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono11A.Text, e.Font)
                    e.Graphics.DrawImage(Ico33, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico33.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono11A.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 34
                    Dim Ico34 As New Bitmap(My.Resources.TrampaOrbitalPoligono12_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono12.Text, e.Font)
                    e.Graphics.DrawImage(Ico34, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico34.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono12.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 35
                    Dim Ico35 As New Bitmap(My.Resources.TrampaOrbitalPoligono12H_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono12A.Text, e.Font)
                    e.Graphics.DrawImage(Ico35, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico35.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono12A.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' Rows 36 to 41 hold the Circulo, Corazon and Cardioide pairs, after the Poligono
                ' rows and before the Estrella rows.
                Case 36
                    Dim Ico36 As New Bitmap(My.Resources.TrampaOrbitalCirculo_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCirculo.Text, e.Font)
                    e.Graphics.DrawImage(Ico36, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico36.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCirculo.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 37
                    ' This case pairs resource TrampaOrbitalToroide_Mini with submenu
                    ' SubmenuAplicarTrampaOrbitalCirculoA, another pair whose names do not share a
                    ' stem.
                    Dim Ico37 As New Bitmap(My.Resources.TrampaOrbitalToroide_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    ' The icon comes from Toroide while the text and width come from CirculoA.
                    ' Changing the CirculoA caption alters this row's stored width on its next
                    ' paint, without touching the icon.
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCirculoA.Text, e.Font)
                    e.Graphics.DrawImage(Ico37, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico37.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCirculoA.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' The Corazon pair returns to the H/A scheme: CorazonH for the resource and
                ' CorazonA for the submenu on index 39.
                Case 38
                    Dim Ico38 As New Bitmap(My.Resources.TrampaOrbitalCorazon_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCorazon.Text, e.Font)
                    e.Graphics.DrawImage(Ico38, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico38.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCorazon.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 39
                    Dim Ico39 As New Bitmap(My.Resources.TrampaOrbitalCorazonH_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCorazonA.Text, e.Font)
                    e.Graphics.DrawImage(Ico39, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico39.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCorazonA.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' The Cardioide pair at 40 and 41 ends these named rows; the Estrella rows start
                ' at 42.
                Case 40
                    Dim Ico40 As New Bitmap(My.Resources.TrampaOrbitalCardioide_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCardioide.Text, e.Font)
                    e.Graphics.DrawImage(Ico40, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico40.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCardioide.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 41
                    Dim Ico41 As New Bitmap(My.Resources.TrampaOrbitalCardioideH_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCardioideA.Text, e.Font)
                    e.Graphics.DrawImage(Ico41, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico41.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCardioideA.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' The Estrella rows run from 42 to 67. Before the Slim/Thick rows the base row is
                ' at 42 + 2 x (n - 2), so 05 lands at 48. After them it is 46 + 2 x (n - 2), so 06
                ' lands at 54 and 12 at 66.
                Case 42
                    Dim Ico42 As New Bitmap(My.Resources.TrampaOrbitalEstrella2_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella02.Text, e.Font)
                    e.Graphics.DrawImage(Ico42, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico42.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella02.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 43
                    Dim Ico43 As New Bitmap(My.Resources.TrampaOrbitalEstrella2H_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella02A.Text, e.Font)
                    e.Graphics.DrawImage(Ico43, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico43.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella02A.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' Index 44 = 42 + 2 x (3 - 2). The resource spells the number Estrella3 while the
                ' submenu uses Estrella03.
                Case 44
                    Dim Ico44 As New Bitmap(My.Resources.TrampaOrbitalEstrella3_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella03.Text, e.Font)
                    e.Graphics.DrawImage(Ico44, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico44.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella03.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 45
                    Dim Ico45 As New Bitmap(My.Resources.TrampaOrbitalEstrella3H_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella03A.Text, e.Font)
                    e.Graphics.DrawImage(Ico45, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico45.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella03A.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 46
                    Dim Ico46 As New Bitmap(My.Resources.TrampaOrbitalEstrella4_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella04.Text, e.Font)
                    e.Graphics.DrawImage(Ico46, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico46.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella04.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 47
                    Dim Ico47 As New Bitmap(My.Resources.TrampaOrbitalEstrella4H_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella04A.Text, e.Font)
                    e.Graphics.DrawImage(Ico47, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico47.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella04A.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' Index 48 = 42 + 2 x (5 - 2). The Slim/Thick rows belong to the same Estrella05
                ' group, so those four items must stay directly after index 49 in LBTrampas.
                Case 48
                    Dim Ico48 As New Bitmap(My.Resources.TrampaOrbitalEstrella5_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05.Text, e.Font)
                    e.Graphics.DrawImage(Ico48, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico48.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 49
                    Dim Ico49 As New Bitmap(My.Resources.TrampaOrbitalEstrella5H_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05A.Text, e.Font)
                    e.Graphics.DrawImage(Ico49, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico49.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05A.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 50
                    ' Cases 50 to 53 add Slim and Thick variants between the five-point pair and
                    ' the six-point pair. In the submenu names the A comes before Slim/Thick; in
                    ' the resource names the H does.
                    Dim Ico50 As New Bitmap(My.Resources.TrampaOrbitalEstrella5Slim_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    ' The caption and width come from Estrella05Slim. The resource adds Slim to
                    ' Estrella5 without zero padding.
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05Slim.Text, e.Font)
                    e.Graphics.DrawImage(Ico50, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico50.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05Slim.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' Against the submenu name, the resource Estrella5HSlim differs in two ways: the
                ' digit is not padded, and the suffix is H instead of A. Both come before Slim.
                Case 51
                    Dim Ico51 As New Bitmap(My.Resources.TrampaOrbitalEstrella5HSlim_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05ASlim.Text, e.Font)
                    e.Graphics.DrawImage(Ico51, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico51.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05ASlim.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' The Thick pair at 52 and 53 follows the same naming as the Slim pair, with Thick
                ' in place of Slim on both sides.
                Case 52
                    Dim Ico52 As New Bitmap(My.Resources.TrampaOrbitalEstrella5Thick_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05Thick.Text, e.Font)
                    e.Graphics.DrawImage(Ico52, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico52.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05Thick.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 53
                    Dim Ico53 As New Bitmap(My.Resources.TrampaOrbitalEstrella5HThick_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05AThick.Text, e.Font)
                    e.Graphics.DrawImage(Ico53, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico53.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05AThick.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' Index 54 = 46 + 2 x (6 - 2). Without the four Slim/Thick rows it would be 50, so
                ' adding or removing a variant in the middle of a group shifts every later case.
                Case 54
                    Dim Ico54 As New Bitmap(My.Resources.TrampaOrbitalEstrella6_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella06.Text, e.Font)
                    e.Graphics.DrawImage(Ico54, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico54.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella06.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 55
                    Dim Ico55 As New Bitmap(My.Resources.TrampaOrbitalEstrella6H_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella06A.Text, e.Font)
                    e.Graphics.DrawImage(Ico55, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico55.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella06A.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 56
                    Dim Ico56 As New Bitmap(My.Resources.TrampaOrbitalEstrella7_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella07.Text, e.Font)
                    e.Graphics.DrawImage(Ico56, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico56.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella07.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 57
                    Dim Ico57 As New Bitmap(My.Resources.TrampaOrbitalEstrella7H_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella07A.Text, e.Font)
                    e.Graphics.DrawImage(Ico57, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico57.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella07A.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' Index 58 = 46 + 2 x (8 - 2), for the Estrella08 base row, with its Estrella8H /
                ' Estrella08A partner at 59.
                Case 58
                    Dim Ico58 As New Bitmap(My.Resources.TrampaOrbitalEstrella8_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella08.Text, e.Font)
                    e.Graphics.DrawImage(Ico58, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico58.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella08.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 59
                    Dim Ico59 As New Bitmap(My.Resources.TrampaOrbitalEstrella8H_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella08A.Text, e.Font)
                    e.Graphics.DrawImage(Ico59, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico59.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella08A.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 60
                    Dim Ico60 As New Bitmap(My.Resources.TrampaOrbitalEstrella9_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella09.Text, e.Font)
                    e.Graphics.DrawImage(Ico60, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico60.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella09.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 61
                    Dim Ico61 As New Bitmap(My.Resources.TrampaOrbitalEstrella9H_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella09A.Text, e.Font)
                    e.Graphics.DrawImage(Ico61, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico61.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella09A.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' From 10 upward the Estrella resources also use two digits (Estrella10), so the
                ' numbers on both sides match from here on.
                Case 62
                    Dim Ico62 As New Bitmap(My.Resources.TrampaOrbitalEstrella10_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella10.Text, e.Font)
                    e.Graphics.DrawImage(Ico62, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico62.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella10.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 63
                    Dim Ico63 As New Bitmap(My.Resources.TrampaOrbitalEstrella10H_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella10A.Text, e.Font)
                    e.Graphics.DrawImage(Ico63, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico63.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella10A.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 64
                    Dim Ico64 As New Bitmap(My.Resources.TrampaOrbitalEstrella11_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella11.Text, e.Font)
                    e.Graphics.DrawImage(Ico64, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico64.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella11.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 65
                    Dim Ico65 As New Bitmap(My.Resources.TrampaOrbitalEstrella11H_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella11A.Text, e.Font)
                    e.Graphics.DrawImage(Ico65, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico65.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella11A.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' The Estrella12 pair at 66 and 67 is the last Estrella pair; the Capsula rows
                ' begin at 68.
                Case 66
                    Dim Ico66 As New Bitmap(My.Resources.TrampaOrbitalEstrella12_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella12.Text, e.Font)
                    e.Graphics.DrawImage(Ico66, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico66.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella12.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 67
                    Dim Ico67 As New Bitmap(My.Resources.TrampaOrbitalEstrella12H_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella12A.Text, e.Font)
                    e.Graphics.DrawImage(Ico67, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico67.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella12A.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' The Capsula rows from 68 to 77 go down through the suffixes 100, 075, 050, 025
                ' and 000. The k-th pair, counting from 0, starts at 68 + 2 x k, so 000 (k = 4)
                ' starts at 76.
                Case 68
                    Dim Ico68 As New Bitmap(My.Resources.TrampaOrbitalCapsula100_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula100.Text, e.Font)
                    e.Graphics.DrawImage(Ico68, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico68.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula100.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 69
                    Dim Ico69 As New Bitmap(My.Resources.TrampaOrbitalCapsula100H_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula100A.Text, e.Font)
                    e.Graphics.DrawImage(Ico69, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico69.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula100A.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' Index 70 = 68 + 2 x 1, for Capsula075. The zero-padded three-digit suffix is
                ' spelled the same in the resource and the submenu.
                Case 70
                    Dim Ico70 As New Bitmap(My.Resources.TrampaOrbitalCapsula075_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula075.Text, e.Font)
                    e.Graphics.DrawImage(Ico70, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico70.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula075.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 71
                    Dim Ico71 As New Bitmap(My.Resources.TrampaOrbitalCapsula075H_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula075A.Text, e.Font)
                    e.Graphics.DrawImage(Ico71, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico71.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula075A.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 72
                    Dim Ico72 As New Bitmap(My.Resources.TrampaOrbitalCapsula050_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula050.Text, e.Font)
                    e.Graphics.DrawImage(Ico72, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico72.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula050.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 73
                    Dim Ico73 As New Bitmap(My.Resources.TrampaOrbitalCapsula050H_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula050A.Text, e.Font)
                    e.Graphics.DrawImage(Ico73, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico73.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula050A.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' Index 74 = 68 + 2 x 3, for Capsula025. Its partner at 75 uses Capsula025H and
                ' Capsula025A.
                Case 74
                    Dim Ico74 As New Bitmap(My.Resources.TrampaOrbitalCapsula025_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula025.Text, e.Font)
                    e.Graphics.DrawImage(Ico74, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico74.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula025.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 75
                    Dim Ico75 As New Bitmap(My.Resources.TrampaOrbitalCapsula025H_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula025A.Text, e.Font)
                    e.Graphics.DrawImage(Ico75, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico75.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula025A.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                Case 76
                    ' Last entry handled. LBTrampas must hold at most 78 items (indices 0 to 77)
                    ' for every item to get an icon, a caption and a width.
                    Dim Ico76 As New Bitmap(My.Resources.TrampaOrbitalCapsula000_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    ' The caption and width come from Capsula000, matching the resource stem
                    ' exactly, as in the other Capsula rows.
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula000.Text, e.Font)
                    e.Graphics.DrawImage(Ico76, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico76.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula000.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
                ' Index 77 is the highest index with a case. In a 78-item list the ReDim gives an
                ' upper bound of 77, so this write fills the last slot of the width array.
                Case 77
                    Dim Ico77 As New Bitmap(My.Resources.TrampaOrbitalCapsula000H_Mini, New Size(ICON_WIDTH, ICON_WIDTH))
                    Dim SizeMatrix As Size = TextRenderer.MeasureText(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula000A.Text, e.Font)
                    e.Graphics.DrawImage(Ico77, New PointF(e.Bounds.Left, e.Bounds.Top))
                    Ico77.Dispose()
                    e.Graphics.DrawString(Comun.MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula000A.Text, e.Font, New SolidBrush(e.ForeColor), New PointF(e.Bounds.Left + ICON_WIDTH + PADDING, e.Bounds.Top))
                    ' This is the last step for any row. Control goes back to the list with the
                    ' bitmap already released and only this row's width slot changed.
                    AnchoItemsLBTrampas(e.Index) = (ICON_WIDTH + PADDING) + SizeMatrix.Width
            End Select
        End If
    End Sub
End Class
