Partial Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each orbital-trap item passes one AlgoritmoTrampaOrbital value to a shared dispatcher.
    ''' Handler names and menu item names do not always match: this handler is bound to Poligono04
    ''' and passes CUADRADO.
    ''' </summary>
    Private Sub SubmenuAplicarTrampaOrbitalCuadrado_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalPoligono04.Click
        ' The sender and event arguments are dropped, so the dispatcher receives only the enum
        ' value. The value passed here is therefore the only thing that sets what this item does.
        ' Handles binds by the menu item's field name, so renaming this handler is harmless, but
        ' renaming the item stops the Handles clause from compiling.
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.CUADRADO)
    End Sub
    ''' <summary>
    ''' Rule for the whole list: an item ending in A passes the same value with an H suffix. The
    ''' exceptions are Poligono04A, which passes HIPERCUBO, and CirculoA, which passes TOROIDE.
    ''' </summary>
    Private Sub SubmenuAplicarTrampaOrbitalHipercubo_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalPoligono04A.Click
        ' In this file, Poligono04 and Poligono04A are the only polygon pair whose values are not
        ' built from the item number. A search for POLIGONO04 or POLIGONO04H finds neither of
        ' them.
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.HIPERCUBO)
    End Sub
    ''' <summary>
    ''' The rectangle items come in plain/A pairs in the order 075, PHI, 050, 025. Handler order in
    ''' this file has no effect on menu order or on which handler runs, because Handles binds each
    ''' one by item name.
    ''' </summary>
    Private Sub SubmenuAplicarTrampaOrbitalRectangulo075_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalRectangulo075.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO075)
    End Sub
    ''' <summary>
    ''' RECTANGULO075H is the only difference from the plain handler above. The dispatcher tells the
    ''' pair apart by that enum value alone.
    ''' </summary>
    Private Sub SubmenuAplicarTrampaOrbitalRectangulo075A_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalRectangulo075A.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO075H)
    End Sub
    ''' <summary>
    ''' PHI stays in upper case in the item name, the handler name and the enum value. The A item is
    ''' therefore RectanguloPHIA and its value is RECTANGULOPHIH, with the H placed after PHI.
    ''' </summary>
    Private Sub SubmenuAplicarTrampaOrbitalRectanguloPHI_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalRectanguloPHI.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULOPHI)
    End Sub
    Private Sub SubmenuAplicarTrampaOrbitalRectanguloPHIA_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalRectanguloPHIA.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULOPHIH)
    End Sub
    ''' <summary>
    ''' The 050 pair follows the same plain/A pattern as 075 and PHI. The plain item passes
    ''' RECTANGULO050 and its A twin passes RECTANGULO050H.
    ''' </summary>
    Private Sub SubmenuAplicarTrampaOrbitalRectangulo050_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalRectangulo050.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO050)
    End Sub
    Private Sub SubmenuAplicarTrampaOrbitalRectangulo050A_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalRectangulo050A.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO050H)
    End Sub
    ''' <summary>
    ''' The 025 pair closes the rectangle group in the trap list. Any new rectangle proportion needs
    ''' a plain item, an A item, and the two matching enum values.
    ''' </summary>
    Private Sub SubmenuAplicarTrampaOrbitalRectangulo025_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalRectangulo025.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO025)
    End Sub
    Private Sub SubmenuAplicarTrampaOrbitalRectangulo025A_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalRectangulo025A.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO025H)
    End Sub
    ''' <summary>
    ''' In the trap list, polygon items run from Poligono05 to Poligono12, each followed by its A
    ''' twin passing the H value. Adding a side count means adding two items, two enum values and
    ''' two handlers here, plus two more in the shape list if it should appear there.
    ''' </summary>
    Private Sub SubmenuAplicarTrampaOrbitalPoligono05_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalPoligono05.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO05)
    End Sub
    Private Sub SubmenuAplicarTrampaOrbitalPoligono05A_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalPoligono05A.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO05H)
    End Sub
    ''' <summary>
    ''' POLIGONO06 and POLIGONO06H keep the two-digit number, with a leading zero, that the item
    ''' names use.
    ''' </summary>
    Private Sub SubmenuAplicarTrampaOrbitalPoligono06_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalPoligono06.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO06)
    End Sub
    Private Sub SubmenuAplicarTrampaOrbitalPoligono06A_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalPoligono06A.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO06H)
    End Sub
    Private Sub SubmenuAplicarTrampaOrbitalPoligono07_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalPoligono07.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO07)
    End Sub
    Private Sub SubmenuAplicarTrampaOrbitalPoligono07A_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalPoligono07A.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO07H)
    End Sub
    Private Sub SubmenuAplicarTrampaOrbitalPoligono08_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalPoligono08.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO08)
    End Sub
    Private Sub SubmenuAplicarTrampaOrbitalPoligono08A_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalPoligono08A.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO08H)
    End Sub
    ''' <summary>
    ''' The item number and the enum number match for every polygon from 05 to 12. For example,
    ''' Poligono09A passes POLIGONO09H.
    ''' </summary>
    Private Sub SubmenuAplicarTrampaOrbitalPoligono09_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalPoligono09.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO09)
    End Sub
    Private Sub SubmenuAplicarTrampaOrbitalPoligono09A_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalPoligono09A.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO09H)
    End Sub
    Private Sub SubmenuAplicarTrampaOrbitalPoligono10_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalPoligono10.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO10)
    End Sub
    Private Sub SubmenuAplicarTrampaOrbitalPoligono10A_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalPoligono10A.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO10H)
    End Sub
    Private Sub SubmenuAplicarTrampaOrbitalPoligono11_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalPoligono11.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO11)
    End Sub
    Private Sub SubmenuAplicarTrampaOrbitalPoligono11A_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalPoligono11A.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO11H)
    End Sub
    ''' <summary>
    ''' POLIGONO12 is the highest polygon value passed anywhere in this file.
    ''' </summary>
    Private Sub SubmenuAplicarTrampaOrbitalPoligono12_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalPoligono12.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO12)
    End Sub
    Private Sub SubmenuAplicarTrampaOrbitalPoligono12A_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalPoligono12A.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO12H)
    End Sub
    ''' <summary>
    ''' The plain circle item passes CIRCULO. Its A twin below does not follow the H rule.
    ''' </summary>
    Private Sub SubmenuAplicarTrampaOrbitalCirculo_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalCirculo.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.CIRCULO)
    End Sub
    ''' <summary>
    ''' CirculoA passes TOROIDE, not a CIRCULOH value.
    ''' </summary>
    Private Sub SubmenuAplicarTrampaOrbitalToroide_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalCirculoA.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.TOROIDE)
    End Sub
    ''' <summary>
    ''' The capsule items differ from the rectangles and polygons in layout. All five plain items
    ''' (100, 075, 050, 025, 000) come first, and the five A items follow as a separate block
    ''' instead of each sitting next to its plain item.
    ''' </summary>
    Private Sub SubmenuAplicarTrampaOrbitalCapsula100_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalCapsula100.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA100)
    End Sub
    Private Sub SubmenuAplicarTrampaOrbitalCapsula075_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalCapsula075.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA075)
    End Sub
    Private Sub SubmenuAplicarTrampaOrbitalCapsula050_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalCapsula050.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA050)
    End Sub
    Private Sub SubmenuAplicarTrampaOrbitalCapsula025_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalCapsula025.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA025)
    End Sub
    Private Sub SubmenuAplicarTrampaOrbitalCapsula000_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalCapsula000.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA000)
    End Sub
    ''' <summary>
    ''' This handler starts the A capsule block. Each A item passes the value of its plain
    ''' counterpart with H appended, so Capsula100A passes CAPSULA100H and Capsula000A passes
    ''' CAPSULA000H.
    ''' </summary>
    Private Sub SubmenuAplicarTrampaOrbitalCapsula100A_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalCapsula100A.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA100H)
    End Sub
    Private Sub SubmenuAplicarTrampaOrbitalCapsula075A_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalCapsula075A.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA075H)
    End Sub
    Private Sub SubmenuAplicarTrampaOrbitalCapsula050A_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalCapsula050A.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA050H)
    End Sub
    Private Sub SubmenuAplicarTrampaOrbitalCapsula025A_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalCapsula025A.Click
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA025H)
    End Sub
    Private Sub SubmenuAplicarTrampaOrbitalCapsula000A_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalCapsula000A.Click
        ' CAPSULA000H ends the trap list. The shape list below repeats the rectangle, polygon,
        ' circle and capsule entries with the same values but sends them to the other dispatcher.
        SubmenuAplicarTrampaOrbitalGeometrica_Click(Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA000H)
    End Sub

    ''' <summary>
    ''' Shape items use the same AlgoritmoTrampaOrbital values as the trap items, but they go to
    ''' SubmenuAplicarForma_Click instead. HORIZONTAL through ESTRELLA12H, along with POLIGONO03 and
    ''' POLIGONO03H, appear only in this list, not in the trap list.
    ''' </summary>
    Private Sub SubmenuAplicarFormaHorizontal_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaHorizontal.Click
        ' HORIZONTAL goes to SubmenuAplicarForma_Click rather than the trap dispatcher. Both
        ' dispatchers take the same enum type, so a value sent to the wrong one still compiles and
        ' the mistake shows only at run time.
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.HORIZONTAL)
    End Sub
    Private Sub SubmenuAplicarFormaVertical_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaVertical.Click
        ' HORIZONTAL, VERTICAL, CRUZ, MINICRUZ, DIAGONALA, DIAGONALB, ASPA and MINIASPA have no A
        ' twin in this file. Each of those items is the only entry for its value.
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.VERTICAL)
    End Sub
    Private Sub SubmenuAplicarFormaCruz_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaCruz.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.CRUZ)
    End Sub
    Private Sub SubmenuAplicarFormaMiniCruz_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaMiniCruz.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.MINICRUZ)
    End Sub
    Private Sub SubmenuAplicarFormaDiagonalA_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaDiagonalA.Click
        ' The trailing A in DiagonalA and the B in DiagonalB are part of two separate value names,
        ' not the A-to-H suffix. DiagonalA passes DIAGONALA, and no DIAGONALH value is used here.
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.DIAGONALA)
    End Sub
    Private Sub SubmenuAplicarFormaDiagonalB_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaDiagonalB.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.DIAGONALB)
    End Sub
    Private Sub SubmenuAplicarFormaAspa_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaAspa.Click
        ' ASPA and MINIASPA follow the same single-entry pattern as CRUZ and MINICRUZ.
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.ASPA)
    End Sub
    Private Sub SubmenuAplicarFormaMiniAspa_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaMiniAspa.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.MINIASPA)
    End Sub
    Private Sub SubmenuAplicarFormaCorazon_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaCorazon.Click
        ' CORAZON starts the shape items that do come in plain/A pairs.
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.CORAZON)
    End Sub
    ''' <summary>
    ''' The handler name ends in H while the bound item ends in A; the value follows the A-to-H
    ''' rule.
    ''' </summary>
    Private Sub SubmenuAplicarFormaCorazonH_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaCorazonA.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.CORAZONH)
    End Sub
    Private Sub SubmenuAplicarFormaCardioide_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaCardioide.Click
        ' As with the heart items, the cardioid A item is bound to a handler whose name ends in H
        ' instead of A.
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.CARDIOIDE)
    End Sub
    Private Sub SubmenuAplicarFormaCardioideH_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaCardioideA.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.CARDIOIDEH)
    End Sub
    Private Sub SubmenuAplicarFormaEstrella2_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaEstrella02.Click
        ' The star handler names drop the leading zero (Estrella2), while the item names and
        ' values keep it (Estrella02, ESTRELLA02). To find where an item is handled, search by its
        ' item name or value, not by the handler name.
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA02)
    End Sub
    Private Sub SubmenuAplicarFormaEstrella2H_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaEstrella02A.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA02H)
    End Sub
    Private Sub SubmenuAplicarFormaEstrella3_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaEstrella03.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA03)
    End Sub
    Private Sub SubmenuAplicarFormaEstrella3H_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaEstrella03A.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA03H)
    End Sub
    Private Sub SubmenuAplicarFormaEstrella4_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaEstrella04.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA04)
    End Sub
    Private Sub SubmenuAplicarFormaEstrella4H_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaEstrella04A.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA04H)
    End Sub
    Private Sub SubmenuAplicarFormaEstrella5_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaEstrella05.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05)
    End Sub
    Private Sub SubmenuAplicarFormaEstrella5H_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaEstrella05A.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05H)
    End Sub
    ''' <summary>
    ''' Thick and Slim star variants keep the A-to-H rule, with the extra suffix after it. For
    ''' example, Estrella05AThick passes ESTRELLA05HThick.
    ''' </summary>
    Private Sub SubmenuAplicarFormaEstrella5Thick_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaEstrella05Thick.Click
        ' ESTRELLA05Thick and the Slim values keep mixed case, unlike the all-capital values
        ' elsewhere in this file. The exact spelling must match the enum member for this to
        ' compile.
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05Thick)
    End Sub
    Private Sub SubmenuAplicarFormaEstrella5HThick_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaEstrella05AThick.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05HThick)
    End Sub
    Private Sub SubmenuAplicarFormaEstrella5Slim_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaEstrella05Slim.Click
        ' In this file, only the 05 star has Thick and Slim forms. The other star counts have just
        ' a plain/A pair.
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05Slim)
    End Sub
    Private Sub SubmenuAplicarFormaEstrella5HSlim_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaEstrella05ASlim.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05HSlim)
    End Sub
    Private Sub SubmenuAplicarFormaEstrella6_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaEstrella06.Click
        ' The stars continue from 06 to 12 as plain/A pairs, with no further variants.
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA06)
    End Sub
    Private Sub SubmenuAplicarFormaEstrella6H_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaEstrella06A.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA06H)
    End Sub
    Private Sub SubmenuAplicarFormaEstrella7_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaEstrella07.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA07)
    End Sub
    Private Sub SubmenuAplicarFormaEstrella7H_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaEstrella07A.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA07H)
    End Sub
    Private Sub SubmenuAplicarFormaEstrella8_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaEstrella08.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA08)
    End Sub
    Private Sub SubmenuAplicarFormaEstrella8H_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaEstrella08A.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA08H)
    End Sub
    Private Sub SubmenuAplicarFormaEstrella9_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaEstrella09.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA09)
    End Sub
    Private Sub SubmenuAplicarFormaEstrella9H_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaEstrella09A.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA09H)
    End Sub
    Private Sub SubmenuAplicarFormaEstrella10_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaEstrella10.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA10)
    End Sub
    Private Sub SubmenuAplicarFormaEstrella10H_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaEstrella10A.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA10H)
    End Sub
    Private Sub SubmenuAplicarFormaEstrella11_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaEstrella11.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA11)
    End Sub
    Private Sub SubmenuAplicarFormaEstrella11H_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaEstrella11A.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA11H)
    End Sub
    Private Sub SubmenuAplicarFormaEstrella12_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaEstrella12.Click
        ' ESTRELLA12 and ESTRELLA12H are the last star values. They end the block of values that
        ' appear only in the shape list.
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA12)
    End Sub
    Private Sub SubmenuAplicarFormaEstrella12H_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaEstrella12A.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA12H)
    End Sub
    Private Sub SubmenuAplicarFormaPoligono03_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaPoligono03.Click
        ' Poligono03 and its A twin come before Poligono04 here. The trap list has no 03 entry, so
        ' its polygons start at the CUADRADO item.
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO03)
    End Sub
    Private Sub SubmenuAplicarFormaPoligono03A_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaPoligono03A.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO03H)
    End Sub
    ''' <summary>
    ''' As in the trap list, Poligono04 passes CUADRADO and Poligono04A passes HIPERCUBO.
    ''' </summary>
    Private Sub SubmenuAplicarFormaCuadrado_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaPoligono04.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.CUADRADO)
    End Sub
    Private Sub SubmenuAplicarFormaHipercubo_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaPoligono04A.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.HIPERCUBO)
    End Sub
    Private Sub SubmenuAplicarFormaRectangulo075_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaRectangulo075.Click
        ' From here down to Capsula000A, the shape list mirrors the trap list item for item with
        ' identical values. A change to one list's mapping should be checked against the matching
        ' handler in the other.
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO075)
    End Sub
    Private Sub SubmenuAplicarFormaRectangulo075A_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaRectangulo075A.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO075H)
    End Sub
    Private Sub SubmenuAplicarFormaRectanguloPHI_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaRectanguloPHI.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULOPHI)
    End Sub
    Private Sub SubmenuAplicarFormaRectanguloPHIA_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaRectanguloPHIA.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULOPHIH)
    End Sub
    Private Sub SubmenuAplicarFormaRectangulo050_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaRectangulo050.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO050)
    End Sub
    Private Sub SubmenuAplicarFormaRectangulo050A_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaRectangulo050A.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO050H)
    End Sub
    Private Sub SubmenuAplicarFormaRectangulo025_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaRectangulo025.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO025)
    End Sub
    Private Sub SubmenuAplicarFormaRectangulo025A_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaRectangulo025A.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO025H)
    End Sub
    ''' <summary>
    ''' The polygon pairs 05 to 12 pass the same values here as in the trap list. Only the
    ''' dispatcher differs.
    ''' </summary>
    Private Sub SubmenuAplicarFormaPoligono05_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaPoligono05.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO05)
    End Sub
    Private Sub SubmenuAplicarFormaPoligono05A_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaPoligono05A.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO05H)
    End Sub
    Private Sub SubmenuAplicarFormaPoligono06_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaPoligono06.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO06)
    End Sub
    Private Sub SubmenuAplicarFormaPoligono06A_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaPoligono06A.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO06H)
    End Sub
    Private Sub SubmenuAplicarFormaPoligono07_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaPoligono07.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO07)
    End Sub
    Private Sub SubmenuAplicarFormaPoligono07A_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaPoligono07A.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO07H)
    End Sub
    Private Sub SubmenuAplicarFormaPoligono08_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaPoligono08.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO08)
    End Sub
    Private Sub SubmenuAplicarFormaPoligono08A_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaPoligono08A.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO08H)
    End Sub
    Private Sub SubmenuAplicarFormaPoligono09_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaPoligono09.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO09)
    End Sub
    Private Sub SubmenuAplicarFormaPoligono09A_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaPoligono09A.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO09H)
    End Sub
    Private Sub SubmenuAplicarFormaPoligono10_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaPoligono10.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO10)
    End Sub
    Private Sub SubmenuAplicarFormaPoligono10A_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaPoligono10A.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO10H)
    End Sub
    Private Sub SubmenuAplicarFormaPoligono11_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaPoligono11.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO11)
    End Sub
    Private Sub SubmenuAplicarFormaPoligono11A_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaPoligono11A.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO11H)
    End Sub
    Private Sub SubmenuAplicarFormaPoligono12_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaPoligono12.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO12)
    End Sub
    Private Sub SubmenuAplicarFormaPoligono12A_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaPoligono12A.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO12H)
    End Sub
    Private Sub SubmenuAplicarFormaCirculo_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaCirculo.Click
        ' CIRCULO is passed to the shape dispatcher here, matching the trap list's plain circle
        ' item.
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.CIRCULO)
    End Sub
    ''' <summary>
    ''' CirculoA passes TOROIDE here as well.
    ''' </summary>
    Private Sub SubmenuAplicarFormaToroide_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaCirculoA.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.TOROIDE)
    End Sub
    Private Sub SubmenuAplicarFormaCapsula100_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaCapsula100.Click
        ' The capsule items in this list use the same grouping: five plain items, then the five A
        ' items.
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA100)
    End Sub
    Private Sub SubmenuAplicarFormaCapsula075_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaCapsula075.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA075)
    End Sub
    Private Sub SubmenuAplicarFormaCapsula050_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaCapsula050.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA050)
    End Sub
    Private Sub SubmenuAplicarFormaCapsula025_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaCapsula025.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA025)
    End Sub
    Private Sub SubmenuAplicarFormaCapsula000_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaCapsula000.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA000)
    End Sub
    Private Sub SubmenuAplicarFormaCapsula100A_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaCapsula100A.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA100H)
    End Sub
    Private Sub SubmenuAplicarFormaCapsula075A_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaCapsula075A.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA075H)
    End Sub
    Private Sub SubmenuAplicarFormaCapsula050A_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaCapsula050A.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA050H)
    End Sub
    Private Sub SubmenuAplicarFormaCapsula025A_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaCapsula025A.Click
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA025H)
    End Sub
    Private Sub SubmenuAplicarFormaCapsula000A_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarFormaCapsula000A.Click
        ' This is the last shape entry. CAPSULA000H, like CAPSULA000, reaches both dispatchers
        ' from different items.
        SubmenuAplicarForma_Click(Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA000H)
    End Sub

    ''' <summary>
    ''' Friend rather than Private, and the sender test at the end allows calls with a Nothing
    ''' sender or with the edit form itself as sender. In those two cases the selected tab is left
    ''' alone. Any other sender, such as the menu item, switches to the trap tab.
    ''' </summary>
    Friend Sub SubmenuAplicarTrampaOrbitalPersonalizado_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAplicarTrampaOrbitalPersonalizado.Click
        ' The tab handler is called directly only while the edit form is hidden, with Nothing for
        ' both arguments.
        If Not FRMEdicion.Visible Then FRMEdicion.TCEdicion_SelectedIndexChanged(Nothing, Nothing)
        ' Checked is cleared before the view handler runs, so that handler always starts from the
        ' unchecked state, whatever the panel's current state. The size and renderer items below
        ' use the same pair of steps.
        SubmenuVerEdicion.Checked = False
        ' The view handler gets its own item as sender, the same sender a direct click on that
        ' item would give, but with Nothing as e. Any use of e in that handler would fail on this
        ' path.
        SubmenuVerEdicion_Click(SubmenuVerEdicion, Nothing)
        ' Focus goes to the trap size scroll bar before any tab change.
        FRMEdicion.HSBTamañoTrampa.Focus()
        ' AndAlso short-circuits, so the equality test runs only for a non-null sender. Only a
        ' sender that is the same object as FRMEdicion skips the tab change. Selecting the tab
        ' last means the tab switch follows the focus call.
        If Not IsNothing(sender) AndAlso Not Object.Equals(sender, FRMEdicion) Then _
            FRMEdicion.TCEdicion.SelectedTab = FRMEdicion.TPTrampa
    End Sub
    ''' <summary>
    ''' Same sequence as the custom trap item, except that it focuses the initial-distance scroll
    ''' bar and switches to the colouring tab. Unlike the trap version it is Private.
    ''' </summary>
    Private Sub SubmenuCambiarColoracionPersonalizado_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuCambiarColoracionPersonalizado.Click
        ' The Visible test happens before the view handler runs, so it reads the form's state from
        ' before this click. If the two steps were swapped, the test could give a different
        ' answer.
        If Not FRMEdicion.Visible Then FRMEdicion.TCEdicion_SelectedIndexChanged(Nothing, Nothing)
        SubmenuVerEdicion.Checked = False
        SubmenuVerEdicion_Click(SubmenuVerEdicion, Nothing)
        ' This line and the tab chosen below are the only differences from the custom trap item.
        ' The initial-distance scroll bar takes focus instead of the trap size one.
        FRMEdicion.HSBDistanciaInicial.Focus()
        ' A menu click passes this item as sender, so the colouring tab is selected. A caller
        ' passing Nothing or FRMEdicion keeps the current tab, as in the trap item.
        If Not IsNothing(sender) AndAlso Not Object.Equals(sender, FRMEdicion) Then _
            FRMEdicion.TCEdicion.SelectedTab = FRMEdicion.TPColoracion
    End Sub
    ''' <summary>
    ''' Clears Checked, then runs the size view handler with the item as sender and no event
    ''' arguments.
    ''' </summary>
    Private Sub SubmenuAjustarATamañoPersonalizado_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAjustarATamañoPersonalizado.Click
        ' This item has no edit-form steps and no tab selection. It only resets the size view item
        ' and routes to its handler.
        SubmenuVerTamaño.Checked = False
        ' The size view handler receives Nothing as e, so it must not read its event arguments on
        ' this path.
        SubmenuVerTamaño_Click(SubmenuVerTamaño, Nothing)
    End Sub
    ''' <summary>
    ''' Clears Checked, then runs the renderer view handler with the item as sender and no event
    ''' arguments.
    ''' </summary>
    Private Sub SubmenuAjustarRenderizador_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuAjustarRenderizador.Click
        ' The renderer item follows the size item exactly, using the renderer view item and its
        ' handler instead.
        SubmenuVerRenderizador.Checked = False
        ' As above, e is Nothing here, so SubmenuVerRenderizador_Click must work without event
        ' arguments when called from this item.
        SubmenuVerRenderizador_Click(SubmenuVerRenderizador, Nothing)
    End Sub

    ''' <summary>
    ''' Sets a custom colour for the final iteration through the edit form's palette controls, then
    ''' puts the current-palette check box back as it was. The saved state may be Checked, Unchecked
    ''' or Indeterminate, and that exact state is restored at the end.
    ''' </summary>
    Private Sub SubmenuColorearUltimaIteracionDePersonalizado_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuColorearUltimaIteracionDePersonalizado.Click
        ' previo is read before anything changes, because the Select branch may alter CheckState
        ' and the final line needs the state the user had.
        Dim previo As CheckState = FRMEdicion.CHKVerPaletaActual.CheckState
        ' Both branches end with the check-state handler having run once with the box checked. In
        ' Windows Forms, assigning a CheckState the box already has raises no CheckStateChanged.
        ' So the Checked case calls the handler directly, and the other case changes the state and
        ' lets the event fire.
        Select Case previo
            ' Example: previo = Checked. The handler is called here once, the palette steps run,
            ' and the final assignment of Checked raises nothing, so this method's own steps run
            ' the handler once.
            Case CheckState.Checked
                FRMEdicion.CHKVerPaletaActual_CheckStateChanged(Nothing, Nothing)
            ' Covers Unchecked and Indeterminate alike.
            Case Else
                ' Focus moves to the check box before its state changes, so the CheckStateChanged
                ' handler raised by the next line runs while the box holds focus.
                FRMEdicion.CHKVerPaletaActual.Focus()
                ' Example: previo = Unchecked. This line raises CheckStateChanged going to
                ' Checked, and the restore line raises it again going back to Unchecked, so the
                ' handler runs twice in all. Indeterminate takes the same path.
                FRMEdicion.CHKVerPaletaActual.CheckState = CheckState.Checked
        End Select
        ' The edit form's handlers get Nothing as sender and as arguments here, so they must not
        ' depend on either.
        FRMEdicion.PColorUltimaIteracion_Click(Nothing, Nothing)
        ' The menu item is passed as sender here, not Nothing, so the apply handler sees a
        ' non-null caller on this path.
        FRMEdicion.BTNAplicarPaleta_Click(SubmenuColorearUltimaIteracionDePersonalizado, Nothing)
        ' If the saved state is not Checked, this assignment changes the value again and raises
        ' CheckStateChanged a second time. Restoring Checked raises nothing.
        FRMEdicion.CHKVerPaletaActual.CheckState = previo
    End Sub
    ''' <summary>
    ''' Fixed colours go through SubmenuColorearUltimaIteracion_Click, which takes the calling item
    ''' and a Color. The edit-form palette steps used by the custom item do not appear in this
    ''' handler.
    ''' </summary>
    Private Sub SubmenuColorearUltimaIteracionDeNegro_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuColorearUltimaIteracionDeNegro.Click
        ' Passes this item and a fixed colour to the shared last-iteration helper.
        SubmenuColorearUltimaIteracion_Click(SubmenuColorearUltimaIteracionDeNegro, Color.Black)
    End Sub
    ''' <summary>
    ''' This handler repeats the black item's pattern with its own item and Color.Gray. A new fixed
    ''' colour needs only another item and a handler like this one.
    ''' </summary>
    Private Sub SubmenuColorearUltimaIteracionDeGris_Click(sender As Object, e As System.EventArgs) _
        Handles SubmenuColorearUltimaIteracionDeGris.Click
        ' Color.Gray is RGB (128, 128, 128).
        SubmenuColorearUltimaIteracion_Click(SubmenuColorearUltimaIteracionDeGris, Color.Gray)
    End Sub

End Class
