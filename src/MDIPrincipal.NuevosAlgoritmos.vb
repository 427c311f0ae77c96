Imports System.Drawing.Imaging
Imports sysIo = System.IO
Imports Svg
Imports System.Numerics
Imports System.Security.Cryptography
Imports Ionic.Zip


Partial Friend Class MDIPrincipal
    Inherits Form

    ''' <summary>
    ''' Every handler in this file has the same shape: it forwards the click to
    ''' SubmenuNuevoAlgoritmo_Click, passing the clicked menu item as sender and the constant False.
    ''' The second argument is the same in every call, so the sender is the only per-entry
    ''' information the shared routine receives. It alone has to decide which fractal document is
    ''' opened.
    ''' </summary>
    Private Sub SubmenuNuevoBifurcacionLyapunovMandelbrotAleatorio_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoBifurcacionLyapunovMandelbrotAleatorio.Click
        ' The event's own EventArgs is dropped here and False takes its place. Nothing the click
        ' event carries beyond the sender reaches the shared routine.
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    ''' <summary>
    ''' Each handler is bound to exactly one menu item through its Handles clause, which needs a
    ''' WithEvents field of that exact name. If the item is renamed in the designer and the clause
    ''' is not updated, compilation breaks. If the clause is deleted, the entry silently does
    ''' nothing when clicked.
    ''' </summary>
    Private Sub SubmenuNuevoBuddhabrot_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoBuddhabrot.Click
        ' Only the Handles clause ties this code to its menu item; the method name plays no part
        ' in the wiring. Renaming the method leaves clicks working, but a method with neither a
        ' Handles clause nor an AddHandler call is never reached by a click.
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    ''' <summary>
    ''' Handles wiring lives in the WithEvents field's setter. When the field is assigned an item,
    ''' this handler is attached to it. If the field is later set to another item, the handler moves
    ''' to the new one and stops firing for the old one.
    ''' </summary>
    Private Sub SubmenuNuevoAntibuddhabrot_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoAntibuddhabrot.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    ''' <summary>
    ''' No Try block surrounds the call. An exception thrown inside the shared routine therefore
    ''' leaves this handler unhandled and travels up into the WinForms event dispatch, where the
    ''' application's exception handling decides what happens next.
    ''' </summary>
    Private Sub SubmenuNuevoBuddhabrotHomogeneo_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoBuddhabrotHomogeneo.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    ''' <summary>
    ''' The call runs synchronously inside the click event, so the handler returns only after the
    ''' shared routine does. Any lengthy work done there holds the UI thread, and the form stops
    ''' repainting until it finishes.
    ''' </summary>
    Private Sub SubmenuNuevoAntibuddhabrotHomogeneo_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoAntibuddhabrotHomogeneo.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    ''' <summary>
    ''' The Aleatorio entries reach the shared routine exactly as their plain counterparts do.
    ''' Whatever sets them apart has to come from which item is the sender.
    ''' </summary>
    Private Sub SubmenuNuevoAtractorSimone_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoAtractorSimone.Click
        ' Clicks are dispatched one at a time on the UI thread. Two of these handlers therefore
        ' never run at the same moment, unless the shared routine itself processes pending window
        ' messages while it works.
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoAtractorSimoneAleatorio_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoAtractorSimoneAleatorio.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    ''' <summary>
    ''' These handlers are Private, so they can be reached from inside MDIPrincipal and through its
    ''' event wiring, but not from other classes. Deleting or renaming one affects no caller outside
    ''' the class.
    ''' </summary>
    Private Sub SubmenuNuevoAtractorLorenz_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoAtractorLorenz.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoAtractorLorenzAleatorio_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoAtractorLorenzAleatorio.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    ''' <summary>
    ''' The Mandelbox entries form a grid of three letters, O, R and S, each combined with four
    ''' endings: plain, A, XRay and AXRay. That gives 3 × 4 = 12 handlers, and adding a fifth ending
    ''' would take three new ones, one per letter.
    ''' </summary>
    Private Sub SubmenuNuevoMandelbox2DO_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoMandelbox2DO.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoMandelbox2DOA_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoMandelbox2DOA.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoMandelbox2DOXRay_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoMandelbox2DOXRay.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    ''' <summary>
    ''' AXRay is a single field name of its own. A click on it runs this one handler once; it does
    ''' not run the A and XRay handlers together.
    ''' </summary>
    Private Sub SubmenuNuevoMandelbox2DOAXRay_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoMandelbox2DOAXRay.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoMandelbox2DR_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoMandelbox2DR.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoMandelbox2DRA_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoMandelbox2DRA.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoMandelbox2DRXRay_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoMandelbox2DRXRay.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoMandelbox2DRAXRay_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoMandelbox2DRAXRay.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoMandelbox2DS_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoMandelbox2DS.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoMandelbox2DSA_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoMandelbox2DSA.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    ''' <summary>
    ''' SAXRay comes before SXRay here, the reverse of the O and R groups. Method order in the file
    ''' has no effect on behaviour, because each binding comes from its Handles clause and not from
    ''' its position.
    ''' </summary>
    Private Sub SubmenuNuevoMandelbox2DSAXRay_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoMandelbox2DSAXRay.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoMandelbox2DSXRay_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoMandelbox2DSXRay.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    ''' <summary>
    ''' From here, six families (BurningShip, Spider, Manowar, Lambda, Magnet1 and Magnet2) each use
    ''' the same four endings, J, JI, M and MI. That makes 6 × 4 = 24 handlers, in the same order
    ''' within every family.
    ''' </summary>
    Private Sub SubmenuNuevoBurningShipJ_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoBurningShipJ.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoBurningShipJI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoBurningShipJI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoBurningShipM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoBurningShipM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoBurningShipMI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoBurningShipMI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    ''' <summary>
    ''' A Handles clause names the whole field, so SubmenuNuevoSpiderJ and SubmenuNuevoSpiderJI are
    ''' unrelated as far as binding goes. The shared prefix gives neither handler any link to the
    ''' other's item.
    ''' </summary>
    Private Sub SubmenuNuevoSpiderJ_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoSpiderJ.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoSpiderJI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoSpiderJI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoSpiderM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoSpiderM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoSpiderMI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoSpiderMI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    ''' <summary>
    ''' By the usual WinForms convention, the object raising Click passes itself as sender. That is
    ''' what lets the shared routine tell SubmenuNuevoManowarJ apart from the other three Manowar
    ''' entries, even though all four calls look identical.
    ''' </summary>
    Private Sub SubmenuNuevoManowarJ_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoManowarJ.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoManowarJI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoManowarJI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoManowarM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoManowarM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoManowarMI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoManowarMI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoLambdaJ_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoLambdaJ.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoLambdaJI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoLambdaJI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoLambdaM_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoLambdaM.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoLambdaMI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoLambdaMI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    ''' <summary>
    ''' The digit in Magnet1 and Magnet2 is part of the field name. A Handles clause written with
    ''' the wrong digit still compiles, because the other field exists, but it binds this handler to
    ''' the other family's item. That item would then reach the shared routine twice, while the
    ''' intended entry did nothing.
    ''' </summary>
    Private Sub SubmenuNuevoMagnet1J_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoMagnet1J.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoMagnet1JI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoMagnet1JI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoMagnet1M_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoMagnet1M.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoMagnet1MI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoMagnet1MI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    ''' <summary>
    ''' Magnet2's four handlers mirror Magnet1's line for line. The digit in the method name and in
    ''' the Handles clause is the only place the two families differ in this code.
    ''' </summary>
    Private Sub SubmenuNuevoMagnet2J_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoMagnet2J.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoMagnet2JI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoMagnet2JI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoMagnet2M_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoMagnet2M.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoMagnet2MI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoMagnet2MI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    ''' <summary>
    ''' The sender must be passed on unchanged. If a handler passed Me or a different item instead,
    ''' the shared routine would see the wrong entry, and two menu entries would end up opening the
    ''' same kind of document.
    ''' </summary>
    Private Sub SubmenuNuevoNewton_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNewton.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoHalley_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoHalley.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoSecante_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoSecante.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoHouseholder_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoHouseholder.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoSchroder_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoSchroder.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoSteffensen_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoSteffensen.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoLaguerre_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoLaguerre.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoMuller_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoMuller.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    ''' <summary>
    ''' Parhalley contains Halley's letters but binds to its own field. Because matching is by exact
    ''' name, each of the two handlers answers only the item its own clause names.
    ''' </summary>
    Private Sub SubmenuNuevoParhalley_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoParhalley.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoWhittaker_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoWhittaker.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoChebyshev_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoChebyshev.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    ''' <summary>
    ''' A new menu entry takes two matching steps: a handler of this same form for the new item, and
    ''' handling of that item inside SubmenuNuevoAlgoritmo_Click. Nothing in this file checks which
    ''' items the shared routine recognises, so a handler added on its own still compiles.
    ''' </summary>
    Private Sub SubmenuNuevoNovaMN_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaMN.Click
        ' The Nova entries follow a pattern of six codes (N, H, HO, SC, W and C). Each code has an
        ' M form and a J form, and each of those appears with and without a trailing I, giving 6 ×
        ' 2 × 2 = 24 handlers.
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoNovaMNI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaMNI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoNovaJN_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaJN.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoNovaJNI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaJNI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoNovaMH_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaMH.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoNovaMHI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaMHI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoNovaJH_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaJH.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoNovaJHI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaJHI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    ''' <summary>
    ''' HO is a separate code, not H with something added. SubmenuNuevoNovaMHO and
    ''' SubmenuNuevoNovaMH are different fields, and a Handles clause matches only the exact name.
    ''' </summary>
    Private Sub SubmenuNuevoNovaMHO_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaMHO.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoNovaMHOI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaMHOI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoNovaJHO_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaJHO.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoNovaJHOI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaJHOI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoNovaMSC_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaMSC.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoNovaMSCI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaMSCI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoNovaJSC_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaJSC.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoNovaJSCI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaJSCI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    ''' <summary>
    ''' In the W and C groups the J forms come before the M forms, the reverse of the earlier Nova
    ''' groups. As with the Mandelbox entries, this ordering changes nothing at run time.
    ''' </summary>
    Private Sub SubmenuNuevoNovaJW_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaJW.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoNovaJWI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaJWI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoNovaMW_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaMW.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoNovaMWI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaMWI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoNovaJC_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaJC.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoNovaJCI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaJCI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoNovaMC_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaMC.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoNovaMCI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNovaMCI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    ''' <summary>
    ''' These six entries, JuliaI, FatouI, FatouIA, PhoenixJI, PhoenixJA and PhoenixJIA, follow none
    ''' of the four-ending patterns above. Each is still one item bound to one handler, and nothing
    ''' in this code groups them together.
    ''' </summary>
    Private Sub SubmenuNuevoJuliaI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoJuliaI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoFatouI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoFatouI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoFatouIA_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoFatouIA.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    ''' <summary>
    ''' PhoenixJI, PhoenixJA and PhoenixJIA are three separate fields. JIA does not mean the JI and
    ''' JA handlers together: a click on it runs only its own handler, once.
    ''' </summary>
    Private Sub SubmenuNuevoPhoenixJI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoPhoenixJI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoPhoenixJA_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoPhoenixJA.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoPhoenixJIA_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoPhoenixJIA.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoNewtonI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoNewtonI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoHalleyI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoHalleyI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoSecanteI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoSecanteI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoHouseholderI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoHouseholderI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoSchroderI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoSchroderI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoSteffensenI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoSteffensenI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoLaguerreI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoLaguerreI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoMullerI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoMullerI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoParhalleyI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoParhalleyI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoWhittakerI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoWhittakerI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoChebyshevI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoChebyshevI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    ''' <summary>
    ''' Collatz and CollatzI form a plain-and-I pair. Like every other pair in this code, the two
    ''' handlers share a body and differ only in which item their Handles clause names.
    ''' </summary>
    Private Sub SubmenuNuevoCollatz_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoCollatz.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoCollatzI_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoCollatzI.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    ''' <summary>
    ''' If one item were hooked to the shared routine twice, for example by a second Handles clause
    ''' or an AddHandler call, a single click would call the routine twice.
    ''' </summary>
    Private Sub SubmenuNuevoIFSBarnsleyFern_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSBarnsleyFern.Click
        ' The IFS entries that follow are 32 single items with no ending pattern. Each handler can
        ' only be checked by name against its own field.
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoIFSBarnsleyDragon_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSBarnsleyDragon.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoIFSHeighwayDragon_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSHeighwayDragon.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoIFSGoldenDragon_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSGoldenDragon.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoIFSLevyCurve_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSLevyCurve.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoIFSPentadendrite_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSPentadendrite.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoIFSKochCurve_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSKochCurve.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoIFSKiesswetterCurve_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSKiesswetterCurve.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoIFSCantorSet_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSCantorSet.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoIFSCrabsProcession_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSCrabsProcession.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoIFSTree01_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSTree01.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoIFSTree02_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSTree02.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    ''' <summary>
    ''' Tree01, Tree02 and Tree03 differ only by their number. If a handler's method is renamed but
    ''' its Handles clause keeps an old number, two handlers end up bound to one item, and the
    ''' intended item gets no handler at all.
    ''' </summary>
    Private Sub SubmenuNuevoIFSTree03_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSTree03.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoIFSSierpinskiTriangle_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSSierpinskiTriangle.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoIFSVegetalTapestry_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSVegetalTapestry.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoIFSMapleLeaf_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSMapleLeaf.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    ''' <summary>
    ''' IFSLeaf and IFSMapleLeaf share an ending, but binding is by exact field name. A click on one
    ''' never reaches the other's handler.
    ''' </summary>
    Private Sub SubmenuNuevoIFSLeaf_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSLeaf.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoIFSTwig_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSTwig.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoIFSArbolBinarioSimetrico_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSArbolBinarioSimetrico.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoIFSArbol04_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSArbol04.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoIFSPentigreeDeMcWorter_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSPentigreeDeMcWorter.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    ''' <summary>
    ''' HeighwayDragon and DragonDeHeighwayZ2 are distinct fields with distinct handlers, and so are
    ''' GoldenDragon and DragonAureoZ2. Their similar names create no link between them in this
    ''' code.
    ''' </summary>
    Private Sub SubmenuNuevoIFSDragonDeHeighwayZ2_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSDragonDeHeighwayZ2.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoIFSDragonAureoZ2_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSDragonAureoZ2.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoIFSDragonGemelo_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSDragonGemelo.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoIFSTerdragon_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSTerdragon.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoIFSRastroDeSerpiente_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSRastroDeSerpiente.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoIFSDiamanteDeLevy_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSDiamanteDeLevy.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    ''' <summary>
    ''' CopoDeKoch and AnticopoDeKoch are separate items. The Anti prefix is part of the field name;
    ''' the handler neither adds it nor checks for it.
    ''' </summary>
    Private Sub SubmenuNuevoIFSCopoDeKoch_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSCopoDeKoch.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoIFSAnticopoDeKoch_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSAnticopoDeKoch.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoIFSCopoFudge_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSCopoFudge.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    Private Sub SubmenuNuevoIFSIteracionesDeSierpinski_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSIteracionesDeSierpinski.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

    ''' <summary>
    ''' Each handler does nothing after the call and keeps no state of its own. Whatever opens after
    ''' a click therefore comes entirely from SubmenuNuevoAlgoritmo_Click.
    ''' </summary>
    Private Sub SubmenuNuevoIFSAlfombraDeSierpinski_Click(sender As Object, e As EventArgs) Handles SubmenuNuevoIFSAlfombraDeSierpinski.Click
        SubmenuNuevoAlgoritmo_Click(sender, False)
    End Sub

End Class
