' Sends every click on the new-entry and pattern submenus to one shared routine,
' SubmenuNuevoAlgoritmo_Click. It also handles the about and startup-settings items, the
' default-coloring items and the two magnet toggles. Each creation handler passes the clicked item
' as sender and the literal False, so the menu item object is the only thing that tells one entry
' from another. The three default-coloring items form an exclusive group, and every change to them
' is stored through DLGConfiguracion.RegistrarParametro under its own key. The two magnet toggles
' are stored the same way, and when one is switched on it calls CompruebaCampoMagnetico with fixed
' arguments.
Imports System.Drawing.Drawing2D

Partial Friend Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The sender is passed on unchanged and the EventArgs is dropped, so
    ''' SubmenuNuevoAlgoritmo_Click gets the clicked menu item and nothing else from here. To add a
    ''' new entry, give it a handler of this same one-line shape; a Handles clause binds a method to
    ''' the item it names, so each new item needs its own method or an added name in an existing
    ''' clause.
    ''' </summary>
    Private Sub SubmenuNuevoIFSPentagonoDeSierpinski_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSPentagonoDeSierpinski.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    ''' <summary>
    ''' The second argument is the literal False in every handler in this file; nothing here ever
    ''' passes True. That argument is therefore fixed for all menu-started calls.
    ''' </summary>
    Private Sub SubmenuNuevoIFSPentagonosDeDurer_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSPentagonosDeDurer.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoIFSCurvaSpaceFilling_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSCurvaSpaceFilling.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    ''' <summary>
    ''' This handler and the three above are the only SubmenuNuevoIFS items wired in this file. Like
    ''' every other entry, they differ only in which item object reaches the shared routine.
    ''' </summary>
    Private Sub SubmenuNuevoIFSArbolCurvaDeLevy_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSArbolCurvaDeLevy.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    ''' <summary>
    ''' The SubmenuLinealesCargarPatron family starts here with six Curvas handlers, 00 to 05. It
    ''' continues with Espirales, Triangulos, Cuadrados, Biomorfos, Tapices and Aleatorios, each
    ''' numbered from 00. These calls match the SubmenuLinealesNuevo handlers further down exactly,
    ''' so any difference between a Cargar entry and its Nuevo twin comes only from how the shared
    ''' routine treats the sender.
    ''' </summary>
    Private Sub SubmenuLinealesCargarPatronCurvas00_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCargarPatronCurvas00.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesCargarPatronCurvas01_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCargarPatronCurvas01.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesCargarPatronCurvas02_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCargarPatronCurvas02.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesCargarPatronCurvas03_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCargarPatronCurvas03.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesCargarPatronCurvas04_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCargarPatronCurvas04.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesCargarPatronCurvas05_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCargarPatronCurvas05.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    ''' <summary>
    ''' Espirales has two entries in each family, 00 and 01.
    ''' </summary>
    Private Sub SubmenuLinealesCargarPatronEspirales00_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCargarPatronEspirales00.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesCargarPatronEspirales01_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCargarPatronEspirales01.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    ''' <summary>
    ''' Triangulos has three handlers, 00 to 02.
    ''' </summary>
    Private Sub SubmenuLinealesCargarPatronTriangulos00_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCargarPatronTriangulos00.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesCargarPatronTriangulos01_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCargarPatronTriangulos01.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesCargarPatronTriangulos02_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCargarPatronTriangulos02.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    ''' <summary>
    ''' Cuadrados is the largest group, with eight handlers numbered 00 through 07 and no gaps. A
    ''' Cuadrados08 item would need its own handler here and a matching one in the Nuevo family, or
    ''' the two families would stop mirroring each other.
    ''' </summary>
    Private Sub SubmenuLinealesCargarPatronCuadrados00_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCargarPatronCuadrados00.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesCargarPatronCuadrados01_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCargarPatronCuadrados01.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesCargarPatronCuadrados02_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCargarPatronCuadrados02.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesCargarPatronCuadrados03_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCargarPatronCuadrados03.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesCargarPatronCuadrados04_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCargarPatronCuadrados04.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesCargarPatronCuadrados05_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCargarPatronCuadrados05.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesCargarPatronCuadrados06_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCargarPatronCuadrados06.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesCargarPatronCuadrados07_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCargarPatronCuadrados07.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    ''' <summary>
    ''' Biomorfos has seven handlers, 00 to 06.
    ''' </summary>
    Private Sub SubmenuLinealesCargarPatronBiomorfos00_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCargarPatronBiomorfos00.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesCargarPatronBiomorfos01_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCargarPatronBiomorfos01.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesCargarPatronBiomorfos02_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCargarPatronBiomorfos02.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesCargarPatronBiomorfos03_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCargarPatronBiomorfos03.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesCargarPatronBiomorfos04_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCargarPatronBiomorfos04.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesCargarPatronBiomorfos05_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCargarPatronBiomorfos05.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesCargarPatronBiomorfos06_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCargarPatronBiomorfos06.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    ''' <summary>
    ''' Tapices has a single entry, 00, in both the Cargar and the Nuevo family.
    ''' </summary>
    Private Sub SubmenuLinealesCargarPatronTapices00_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCargarPatronTapices00.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    ''' <summary>
    ''' Aleatorios has six handlers, 00 to 05, and closes the Cargar family at 33 handlers: 6 + 2 +
    ''' 3 + 8 + 7 + 1 + 6.
    ''' </summary>
    Private Sub SubmenuLinealesCargarPatronAleatorios00_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCargarPatronAleatorios00.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesCargarPatronAleatorios01_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCargarPatronAleatorios01.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesCargarPatronAleatorios02_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCargarPatronAleatorios02.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesCargarPatronAleatorios03_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCargarPatronAleatorios03.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesCargarPatronAleatorios04_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCargarPatronAleatorios04.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesCargarPatronAleatorios05_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCargarPatronAleatorios05.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    ''' <summary>
    ''' The SubmenuLinealesNuevo family repeats the Cargar set item for item, with the same seven
    ''' groups, the same numbering and the same total of 33 handlers. Adding or removing a group on
    ''' one side without the other breaks that one-to-one match.
    ''' </summary>
    Private Sub SubmenuLinealesNuevoCurvas00_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesNuevoCurvas00.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesNuevoCurvas01_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesNuevoCurvas01.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesNuevoCurvas02_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesNuevoCurvas02.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesNuevoCurvas03_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesNuevoCurvas03.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesNuevoCurvas04_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesNuevoCurvas04.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesNuevoCurvas05_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesNuevoCurvas05.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    ''' <summary>
    ''' These are the two Nuevo Espirales entries, matching Cargar Espirales00 and 01.
    ''' </summary>
    Private Sub SubmenuLinealesNuevoEspirales00_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesNuevoEspirales00.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesNuevoEspirales01_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesNuevoEspirales01.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesNuevoTriangulos00_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesNuevoTriangulos00.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesNuevoTriangulos01_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesNuevoTriangulos01.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesNuevoTriangulos02_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesNuevoTriangulos02.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    ''' <summary>
    ''' There are eight Nuevo Cuadrados handlers, 00 to 07, the same count as the Cargar group.
    ''' </summary>
    Private Sub SubmenuLinealesNuevoCuadrados00_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesNuevoCuadrados00.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesNuevoCuadrados01_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesNuevoCuadrados01.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesNuevoCuadrados02_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesNuevoCuadrados02.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesNuevoCuadrados03_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesNuevoCuadrados03.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesNuevoCuadrados04_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesNuevoCuadrados04.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesNuevoCuadrados05_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesNuevoCuadrados05.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesNuevoCuadrados06_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesNuevoCuadrados06.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesNuevoCuadrados07_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesNuevoCuadrados07.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    ''' <summary>
    ''' There are seven Nuevo Biomorfos handlers, 00 to 06.
    ''' </summary>
    Private Sub SubmenuLinealesNuevoBiomorfos00_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesNuevoBiomorfos00.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesNuevoBiomorfos01_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesNuevoBiomorfos01.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesNuevoBiomorfos02_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesNuevoBiomorfos02.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesNuevoBiomorfos03_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesNuevoBiomorfos03.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesNuevoBiomorfos04_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesNuevoBiomorfos04.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesNuevoBiomorfos05_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesNuevoBiomorfos05.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesNuevoBiomorfos06_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesNuevoBiomorfos06.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesNuevoTapices00_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesNuevoTapices00.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    ''' <summary>
    ''' The six Nuevo Aleatorios handlers, 00 to 05, end the SubmenuLineales block.
    ''' </summary>
    Private Sub SubmenuLinealesNuevoAleatorios00_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesNuevoAleatorios00.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesNuevoAleatorios01_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesNuevoAleatorios01.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesNuevoAleatorios02_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesNuevoAleatorios02.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesNuevoAleatorios03_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesNuevoAleatorios03.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesNuevoAleatorios04_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesNuevoAleatorios04.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuLinealesNuevoAleatorios05_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesNuevoAleatorios05.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    ''' <summary>
    ''' From here to SubmenuNuevoCollatzM the items are named under SubmenuNuevo, not
    ''' SubmenuLineales. They still make the same call, so one routine serves every creation entry
    ''' in this file.
    ''' </summary>
    Private Sub SubmenuNuevoMandelbrotM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoMandelbrotM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoJuliaM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoJuliaM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    ''' <summary>
    ''' Several entries come in pairs whose names differ only by an MM or JM suffix: Phoenix,
    ''' BurningShip, Lambda, Magnet1, Magnet2, Spider and Manowar. Both members of a pair are wired
    ''' the same way, so only the sender separates them. Phoenix also has a third entry, JMA.
    ''' </summary>
    Private Sub SubmenuNuevoPhoenixMM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoPhoenixMM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoPhoenixJM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoPhoenixJM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoPhoenixJMA_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoPhoenixJMA.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoBurningShipMM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoBurningShipMM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoBurningShipJM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoBurningShipJM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoLambdaMM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoLambdaMM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoLambdaJM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoLambdaJM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    ''' <summary>
    ''' Magnet1 and Magnet2 are separate items, each with its own MM and JM handlers, which makes
    ''' four methods in all.
    ''' </summary>
    Private Sub SubmenuNuevoMagnet1MM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoMagnet1MM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoMagnet1JM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoMagnet1JM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoMagnet2MM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoMagnet2MM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoMagnet2JM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoMagnet2JM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoSpiderMM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoSpiderMM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoSpiderJM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoSpiderJM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoManowarMM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoManowarMM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoManowarJM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoManowarJM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    ''' <summary>
    ''' The Nova entries come as six M/J pairs with the endings NM, HM, HOM, SCM, WM and CM, twelve
    ''' handlers in total. Each follows the same forwarding pattern.
    ''' </summary>
    Private Sub SubmenuNuevoNovaMNM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaMNM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoNovaJNM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaJNM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoNovaMHM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaMHM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoNovaJHM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaJHM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoNovaMHOM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaMHOM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoNovaJHOM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaJHOM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoNovaMSCM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaMSCM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoNovaJSCM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaJSCM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoNovaMWM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaMWM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoNovaJWM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaJWM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoNovaMCM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaMCM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoNovaJCM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaJCM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    ''' <summary>
    ''' Newton through Steffensen are eleven single entries with no paired counterpart: Newton,
    ''' Halley, Householder, Schroder, Whittaker, Chebyshev, Secante, Laguerre, Muller, Parhalley
    ''' and Steffensen.
    ''' </summary>
    Private Sub SubmenuNuevoNewtonM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNewtonM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoHalleyM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoHalleyM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoHouseholderM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoHouseholderM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoSchroderM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoSchroderM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoWhittakerM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoWhittakerM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoChebyshevM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoChebyshevM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoSecanteM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoSecanteM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoLaguerreM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoLaguerreM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoMullerM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoMullerM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoParhalleyM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoParhalleyM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoSteffensenM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoSteffensenM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    ''' <summary>
    ''' Fatou has a plain entry and an A variant, much as Phoenix has its JMA entry.
    ''' </summary>
    Private Sub SubmenuNuevoFatouM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoFatouM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    Private Sub SubmenuNuevoFatouMA_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoFatouMA.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub
    ''' <summary>
    ''' Collatz is the last creation handler. Everything after this point opens a dialog or changes
    ''' a stored setting instead of calling SubmenuNuevoAlgoritmo_Click.
    ''' </summary>
    Private Sub SubmenuNuevoCollatzM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoCollatzM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    ''' <summary>
    ''' ShowDialog is modal, so this handler does not return until the dialog is closed. Its
    ''' DialogResult is discarded, so every way of closing the dialog has the same effect here.
    ''' </summary>
    Private Sub SubmenuAcercaDe_Click(sender As Object, e As EventArgs) Handles SubmenuAcercaDe.Click
        DLGAcercaDe.ShowDialog()
    End Sub
    ''' <summary>
    ''' This uses the same modal pattern for the startup-settings dialog. The handlers below also
    ''' call RegistrarParametro on DLGConfiguracion, which makes it the common place where these
    ''' menu-driven settings are recorded.
    ''' </summary>
    Private Sub SubmenuAjustesDeInicio_Click(sender As Object, e As EventArgs) Handles SubmenuAjustesDeInicio.Click
        DLGConfiguracion.ShowDialog()
    End Sub

    ''' <summary>
    ''' Keeps the three default-coloring items mutually exclusive under the keys "/CTE", "/CDP" and
    ''' "/CAE". For example, if TiempoDeEscape is checked and DistanciaAUnPunto is clicked, then
    ''' "/CDP" is stored as True and both "/CTE" and "/CAE" are stored as False. After that, only
    ''' DistanciaAUnPunto shows a check.
    ''' </summary>
    Private Sub SubmenuColoracionPorDefectoTiempoDeEscape_Click(sender As Object, e As EventArgs) Handles SubmenuColoracionPorDefectoTiempoDeEscape.Click
        ' The item is toggled first, so the next line stores the new state rather than the old
        ' one.
        SubmenuColoracionPorDefectoTiempoDeEscape.Checked = Not SubmenuColoracionPorDefectoTiempoDeEscape.Checked
        DLGConfiguracion.RegistrarParametro(SubmenuColoracionPorDefectoTiempoDeEscape.Checked, "/CTE")
        ' Clicking the item that was already checked skips this block, which leaves all three
        ' unchecked. The group therefore allows zero selections as well as one.
        If SubmenuColoracionPorDefectoTiempoDeEscape.Checked Then
            ' Setting Checked from code does not raise Click, so the other items' handlers never
            ' run. That is why each cleared item is followed by its own RegistrarParametro(False,
            ' ...) call; without it, the stored value for that key would stay True.
            SubmenuColoracionPorDefectoDistanciaAUnPunto.Checked = False
            DLGConfiguracion.RegistrarParametro(False, "/CDP")
            SubmenuColoracionPorDefectoAnguloDeEscape.Checked = False
            DLGConfiguracion.RegistrarParametro(False, "/CAE")
        End If
    End Sub
    ''' <summary>
    ''' This mirrors the TiempoDeEscape handler with the roles swapped: it stores "/CDP" and, when
    ''' checked, clears "/CTE" and "/CAE". Starting from all three unchecked, one click here leaves
    ''' "/CDP" True and the other two keys False.
    ''' </summary>
    Private Sub SubmenuColoracionPorDefectoDistanciaAUnPunto_Click(sender As Object, e As EventArgs) Handles SubmenuColoracionPorDefectoDistanciaAUnPunto.Click
        SubmenuColoracionPorDefectoDistanciaAUnPunto.Checked = Not SubmenuColoracionPorDefectoDistanciaAUnPunto.Checked
        DLGConfiguracion.RegistrarParametro(SubmenuColoracionPorDefectoDistanciaAUnPunto.Checked, "/CDP")
        If SubmenuColoracionPorDefectoDistanciaAUnPunto.Checked Then
            SubmenuColoracionPorDefectoTiempoDeEscape.Checked = False
            DLGConfiguracion.RegistrarParametro(False, "/CTE")
            SubmenuColoracionPorDefectoAnguloDeEscape.Checked = False
            DLGConfiguracion.RegistrarParametro(False, "/CAE")
        End If
    End Sub
    ''' <summary>
    ''' This is the third member of the group and stores "/CAE". A new coloring mode would need to
    ''' be cleared here and in both handlers above, and its own handler would have to clear all
    ''' existing ones, or two modes could end up stored as True at once.
    ''' </summary>
    Private Sub SubmenuColoracionPorDefectoAnguloDeEscape_Click(sender As Object, e As EventArgs) Handles SubmenuColoracionPorDefectoAnguloDeEscape.Click
        SubmenuColoracionPorDefectoAnguloDeEscape.Checked = Not SubmenuColoracionPorDefectoAnguloDeEscape.Checked
        DLGConfiguracion.RegistrarParametro(SubmenuColoracionPorDefectoAnguloDeEscape.Checked, "/CAE")
        ' As in the other two handlers, the clearing runs only when this item has just been
        ' checked.
        If SubmenuColoracionPorDefectoAnguloDeEscape.Checked Then
            SubmenuColoracionPorDefectoTiempoDeEscape.Checked = False
            DLGConfiguracion.RegistrarParametro(False, "/CTE")
            SubmenuColoracionPorDefectoDistanciaAUnPunto.Checked = False
            DLGConfiguracion.RegistrarParametro(False, "/CDP")
        End If
    End Sub

    ''' <summary>
    ''' The magnet toggle stores its state under "/MF". It follows the same order as the coloring
    ''' items: flip the check, persist it, then act.
    ''' </summary>
    Private Sub SubmenuImantarFormularios_Click(sender As Object, e As EventArgs) Handles SubmenuImantarFormularios.Click
        SubmenuImantarFormularios.Checked = Not SubmenuImantarFormularios.Checked
        DLGConfiguracion.RegistrarParametro(SubmenuImantarFormularios.Checked, "/MF")
        ' Only switching the option on triggers the check. Switching it off just stores False and
        ' calls nothing else.
        If SubmenuImantarFormularios.Checked Then
            ' The first argument is Nothing and the other two are both 35. The perimeter handler
            ' below makes the identical call, so a change to these values should be made in both
            ' places.
            CompruebaCampoMagnetico(Nothing, 35, 35)
        End If
    End Sub
    ''' <summary>
    ''' The perimeter toggle, stored under "/MP", is independent of "/MF". Turning one on does not
    ''' clear the other, unlike the coloring group, so both can be active together.
    ''' </summary>
    Private Sub SubmenuImantarPerimetro_Click(sender As Object, e As EventArgs) Handles SubmenuImantarPerimetro.Click
        SubmenuImantarPerimetro.Checked = Not SubmenuImantarPerimetro.Checked
        DLGConfiguracion.RegistrarParametro(SubmenuImantarPerimetro.Checked, "/MP")
        ' Each magnet handler calls CompruebaCampoMagnetico only when its own option is being
        ' switched on.
        If SubmenuImantarPerimetro.Checked Then
            CompruebaCampoMagnetico(Nothing, 35, 35)
        End If
    End Sub

End Class
