Imports System.Xml.Serialization
Imports FFExplorer.Cursor
Imports FFExplorer.ParserPlanosPar

Partial Friend Class FRMParametros
    Inherits Form

    ''' <summary>
    ''' Each branch either returns directly or leaves its Select without returning. The final return
    ''' catches every such unmatched path, so the function always yields a value unless a control
    ''' access throws.
    ''' </summary>
    Friend Function DameTipoAlgoritmoConfigurado() As Enumeraciones.AlgoritmoFractal

        ' Compares the selected page's Name with each tab page's Name in order, and the first
        ' equal name wins. If no listed page matches, control drops to the closing MANDELBROT
        ' return.
        Select Case TCFractales.SelectedTab.Name
            Case TPMandelbrot.Name

                ' The Julia checkbox switches between the JULIA family and the MANDELBROT family.
                ' The plane combo then picks the variant inside the chosen family.
                If CHKJuliaSet.Checked Then
                    Select Case CBPlanoMandelbrot.SelectedIndex
                        Case 1
                            Return Enumeraciones.AlgoritmoFractal.JULIAI
                        Case 2
                            Return Enumeraciones.AlgoritmoFractal.JULIAM
                        Case Else
                            Return Enumeraciones.AlgoritmoFractal.JULIA
                    End Select
                Else
                    ' Uses the same index rule without Julia. Index 2 gives MANDELBROTM, while
                    ' index 0 or no selection gives MANDELBROT.
                    Select Case CBPlanoMandelbrot.SelectedIndex
                        Case 1
                            Return Enumeraciones.AlgoritmoFractal.MANDELBROTI
                        Case 2
                            Return Enumeraciones.AlgoritmoFractal.MANDELBROTM
                        Case Else
                            Return Enumeraciones.AlgoritmoFractal.MANDELBROT
                    End Select
                End If
            ' The Phoenix page follows the same two-step rule. A checked Julia box gives the
            ' PHOENIXJ names and an unchecked one gives PHOENIXM, and the plane index adds the
            ' suffix. For example, unchecked with index 1 gives PHOENIXMI.
            Case TPPhoenix.Name
                If CHKJuliaPhoenix.Checked Then
                    ' The plane index again maps 1 to I, 2 to M, and anything else to no suffix,
                    ' so checked with index 2 gives PHOENIXJM.
                    Select Case CBPlanoPhoenix.SelectedIndex
                        Case 1
                            Return Enumeraciones.AlgoritmoFractal.PHOENIXJI
                        Case 2
                            Return Enumeraciones.AlgoritmoFractal.PHOENIXJM
                        Case Else
                            Return Enumeraciones.AlgoritmoFractal.PHOENIXJ
                    End Select
                Else
                    Select Case CBPlanoPhoenix.SelectedIndex
                        Case 1
                            Return Enumeraciones.AlgoritmoFractal.PHOENIXMI
                        Case 2
                            Return Enumeraciones.AlgoritmoFractal.PHOENIXMM
                        Case Else
                            Return Enumeraciones.AlgoritmoFractal.PHOENIXM
                    End Select
                End If
            Case TPIRF.Name
                ' Forces a selection so that SelectedItem is not Nothing when ToString is called
                ' on the next line. As a side effect, the first item becomes visibly selected. On
                ' an empty list, setting index 0 throws ArgumentOutOfRangeException.
                If LBIRF.SelectedIndex <= -1 Then LBIRF.SelectedIndex = 0

                ' The item's ToString text is what the cases below compare, so renaming a list
                ' entry without renaming its Case breaks the mapping.
                Dim IRFSeleccion As String = LBIRF.SelectedItem.ToString

                Select Case CBPlanoIRF.SelectedIndex
                    Case 1
                        ' Method names are matched as exact literal text, except the secant entry.
                        ' No Case Else exists, so unknown text leaves this Select without a
                        ' return, and the function ends at MANDELBROT.
                        Select Case IRFSeleccion
                            Case "Newton"
                                Return Enumeraciones.AlgoritmoFractal.NEWTONI
                            Case "Halley"
                                Return Enumeraciones.AlgoritmoFractal.HALLEYI
                            ' Select Case evaluates its case expressions in order until one
                            ' matches. This lookup therefore runs only when "Newton" and "Halley"
                            ' did not match, and the case matches only if the item text equals the
                            ' string Recursos.GetString returns for this key and CIRecursos.
                            Case Recursos.GetString("FRMParametros_Secante", CIRecursos)
                                Return Enumeraciones.AlgoritmoFractal.SECANTEI
                            Case "Householder"
                                Return Enumeraciones.AlgoritmoFractal.HOUSEHOLDERI
                            Case "Schröder"
                                Return Enumeraciones.AlgoritmoFractal.SCHRODERI
                            Case "Steffensen"
                                Return Enumeraciones.AlgoritmoFractal.STEFFENSENI
                            Case "Laguerre"
                                Return Enumeraciones.AlgoritmoFractal.LAGUERREI
                            Case "Muller"
                                Return Enumeraciones.AlgoritmoFractal.MULLERI
                            Case "Parhalley"
                                Return Enumeraciones.AlgoritmoFractal.PARHALLEYI
                            Case "Whittaker"
                                Return Enumeraciones.AlgoritmoFractal.WHITTAKERI
                            Case "Chebyshev"
                                Return Enumeraciones.AlgoritmoFractal.CHEBYSHEVI
                        End Select
                    Case 2
                        Select Case IRFSeleccion
                            Case "Newton"
                                Return Enumeraciones.AlgoritmoFractal.NEWTONM
                            Case "Halley"
                                Return Enumeraciones.AlgoritmoFractal.HALLEYM
                            Case Recursos.GetString("FRMParametros_Secante", CIRecursos)
                                Return Enumeraciones.AlgoritmoFractal.SECANTEM
                            Case "Householder"
                                Return Enumeraciones.AlgoritmoFractal.HOUSEHOLDERM
                            Case "Schröder"
                                Return Enumeraciones.AlgoritmoFractal.SCHRODERM
                            Case "Steffensen"
                                Return Enumeraciones.AlgoritmoFractal.STEFFENSENM
                            Case "Laguerre"
                                Return Enumeraciones.AlgoritmoFractal.LAGUERREM
                            Case "Muller"
                                Return Enumeraciones.AlgoritmoFractal.MULLERM
                            Case "Parhalley"
                                Return Enumeraciones.AlgoritmoFractal.PARHALLEYM
                            Case "Whittaker"
                                Return Enumeraciones.AlgoritmoFractal.WHITTAKERM
                            Case "Chebyshev"
                                Return Enumeraciones.AlgoritmoFractal.CHEBYSHEVM
                        End Select
                    ' This default group also covers index 0 and -1, so with no plane chosen,
                    ' "Newton" gives NEWTON.
                    Case Else
                        Select Case IRFSeleccion
                            Case "Newton"
                                Return Enumeraciones.AlgoritmoFractal.NEWTON
                            Case "Halley"
                                Return Enumeraciones.AlgoritmoFractal.HALLEY
                            Case Recursos.GetString("FRMParametros_Secante", CIRecursos)
                                Return Enumeraciones.AlgoritmoFractal.SECANTE
                            Case "Householder"
                                Return Enumeraciones.AlgoritmoFractal.HOUSEHOLDER
                            Case "Schröder"
                                Return Enumeraciones.AlgoritmoFractal.SCHRODER
                            Case "Steffensen"
                                Return Enumeraciones.AlgoritmoFractal.STEFFENSEN
                            Case "Laguerre"
                                Return Enumeraciones.AlgoritmoFractal.LAGUERRE
                            Case "Muller"
                                Return Enumeraciones.AlgoritmoFractal.MULLER
                            Case "Parhalley"
                                Return Enumeraciones.AlgoritmoFractal.PARHALLEY
                            Case "Whittaker"
                                Return Enumeraciones.AlgoritmoFractal.WHITTAKER
                            Case "Chebyshev"
                                Return Enumeraciones.AlgoritmoFractal.CHEBYSHEV
                        End Select
                End Select
            ' Nova uses three levels: the Julia checkbox, then the plane index, then the root
            ' method read from CBMetodoIRF. Only six method names have cases here. Any other text
            ' in that combo, such as "Steffensen", matches nothing in this branch and returns
            ' MANDELBROT at the end.
            Case TPNova.Name
                ' Makes the same forced first-item selection as the IRF list. An empty combo makes
                ' this assignment throw ArgumentOutOfRangeException.
                If CBMetodoIRF.SelectedIndex <= -1 Then CBMetodoIRF.SelectedIndex = 0

                Dim MetodoRaizNovaSeleccion As String = CBMetodoIRF.SelectedItem.ToString

                If CHKJuliaNova.Checked Then
                    ' For example, with Julia checked, plane index 1 and "Householder", the result
                    ' is NOVAJHOI.
                    Select Case CBPlanoNova.SelectedIndex
                        Case 1
                            Select Case MetodoRaizNovaSeleccion
                                Case "Newton"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAJNI
                                Case "Halley"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAJHI
                                Case "Householder"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAJHOI
                                Case "Schröder"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAJSCI
                                Case "Whittaker"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAJWI
                                Case "Chebyshev"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAJCI
                            End Select
                        ' With Julia checked and index 2, "Schröder" gives NOVAJSCM. The literal
                        ' includes the umlaut, so a plain "Schroder" item would not match.
                        Case 2
                            Select Case MetodoRaizNovaSeleccion
                                Case "Newton"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAJNM
                                Case "Halley"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAJHM
                                Case "Householder"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAJHOM
                                Case "Schröder"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAJSCM
                                Case "Whittaker"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAJWM
                                Case "Chebyshev"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAJCM
                            End Select
                        ' With Julia checked and index 0 or no selection, "Whittaker" gives
                        ' NOVAJW.
                        Case Else
                            Select Case MetodoRaizNovaSeleccion
                                Case "Newton"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAJN
                                Case "Halley"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAJH
                                Case "Householder"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAJHO
                                Case "Schröder"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAJSC
                                Case "Whittaker"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAJW
                                Case "Chebyshev"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAJC
                            End Select
                    End Select
                Else
                    ' Without Julia, the same table uses NOVAM names. For example, index 1 with
                    ' "Newton" gives NOVAMNI.
                    Select Case CBPlanoNova.SelectedIndex
                        Case 1
                            Select Case MetodoRaizNovaSeleccion
                                Case "Newton"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAMNI
                                Case "Halley"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAMHI
                                Case "Householder"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAMHOI
                                Case "Schröder"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAMSCI
                                Case "Whittaker"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAMWI
                                Case "Chebyshev"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAMCI
                            End Select
                        ' Without Julia and with index 2, "Halley" gives NOVAMHM.
                        Case 2
                            Select Case MetodoRaizNovaSeleccion
                                Case "Newton"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAMNM
                                Case "Halley"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAMHM
                                Case "Householder"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAMHOM
                                Case "Schröder"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAMSCM
                                Case "Whittaker"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAMWM
                                Case "Chebyshev"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAMCM
                            End Select
                        ' Without Julia and with any other index, "Chebyshev" gives NOVAMC.
                        Case Else
                            Select Case MetodoRaizNovaSeleccion
                                Case "Newton"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAMN
                                Case "Halley"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAMH
                                Case "Householder"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAMHO
                                Case "Schröder"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAMSC
                                Case "Whittaker"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAMW
                                Case "Chebyshev"
                                    Return Enumeraciones.AlgoritmoFractal.NOVAMC
                            End Select
                    End Select
                End If
            ' Fatou has no Julia checkbox, so only the plane index matters. Index 1 gives FATOUI,
            ' index 2 gives FATOUM, and anything else gives FATOU.
            Case TPFatou.Name
                Select Case CBPlanoFatou.SelectedIndex
                    Case 1
                        Return Enumeraciones.AlgoritmoFractal.FATOUI
                    Case 2
                        Return Enumeraciones.AlgoritmoFractal.FATOUM
                    Case Else
                        Return Enumeraciones.AlgoritmoFractal.FATOU
                End Select
            ' Collatz is handled like Fatou, using the plane index alone.
            Case TPCollatz.Name
                Select Case CBPlanoCollatz.SelectedIndex
                    Case 1
                        Return Enumeraciones.AlgoritmoFractal.COLLATZI
                    Case 2
                        Return Enumeraciones.AlgoritmoFractal.COLLATZM
                    Case Else
                        Return Enumeraciones.AlgoritmoFractal.COLLATZ
                End Select
            ' Burning Ship follows the Mandelbrot pattern with J and M family names. For example,
            ' Julia checked with index 2 gives BURNINGSHIPJM, and unchecked with index 0 gives
            ' BURNINGSHIPM.
            Case TPBurningShip.Name
                If CHKJuliaBShip.Checked Then
                    Select Case CBPlanoBShip.SelectedIndex
                        Case 1
                            Return Enumeraciones.AlgoritmoFractal.BURNINGSHIPJI
                        Case 2
                            Return Enumeraciones.AlgoritmoFractal.BURNINGSHIPJM
                        Case Else
                            Return Enumeraciones.AlgoritmoFractal.BURNINGSHIPJ
                    End Select
                Else
                    Select Case CBPlanoBShip.SelectedIndex
                        Case 1
                            Return Enumeraciones.AlgoritmoFractal.BURNINGSHIPMI
                        Case 2
                            Return Enumeraciones.AlgoritmoFractal.BURNINGSHIPMM
                        Case Else
                            Return Enumeraciones.AlgoritmoFractal.BURNINGSHIPM
                    End Select
                End If
            ' Spider uses the same checkbox-then-plane pattern. Unchecked with index 1 gives
            ' SPIDERMI.
            Case TPSpider.Name
                If CHKJuliaSpider.Checked Then
                    Select Case CBPlanoSpider.SelectedIndex
                        Case 1
                            Return Enumeraciones.AlgoritmoFractal.SPIDERJI
                        Case 2
                            Return Enumeraciones.AlgoritmoFractal.SPIDERJM
                        Case Else
                            Return Enumeraciones.AlgoritmoFractal.SPIDERJ
                    End Select
                Else
                    Select Case CBPlanoSpider.SelectedIndex
                        Case 1
                            Return Enumeraciones.AlgoritmoFractal.SPIDERMI
                        Case 2
                            Return Enumeraciones.AlgoritmoFractal.SPIDERMM
                        Case Else
                            Return Enumeraciones.AlgoritmoFractal.SPIDERM
                    End Select
                End If
            ' Manowar uses the same checkbox-then-plane pattern. Checked with no plane selected
            ' gives MANOWARJ.
            Case TPManowar.Name
                If CHKJuliaManowar.Checked Then
                    Select Case CBPlanoManowar.SelectedIndex
                        Case 1
                            Return Enumeraciones.AlgoritmoFractal.MANOWARJI
                        Case 2
                            Return Enumeraciones.AlgoritmoFractal.MANOWARJM
                        Case Else
                            Return Enumeraciones.AlgoritmoFractal.MANOWARJ
                    End Select
                Else
                    Select Case CBPlanoManowar.SelectedIndex
                        Case 1
                            Return Enumeraciones.AlgoritmoFractal.MANOWARMI
                        Case 2
                            Return Enumeraciones.AlgoritmoFractal.MANOWARMM
                        Case Else
                            Return Enumeraciones.AlgoritmoFractal.MANOWARM
                    End Select
                End If
            ' Lambda uses the same checkbox-then-plane pattern. Checked with index 1 gives
            ' LAMBDAJI.
            Case TPLambda.Name
                If CHKJuliaLambda.Checked Then
                    Select Case CBPlanoLambda.SelectedIndex
                        Case 1
                            Return Enumeraciones.AlgoritmoFractal.LAMBDAJI
                        Case 2
                            Return Enumeraciones.AlgoritmoFractal.LAMBDAJM
                        Case Else
                            Return Enumeraciones.AlgoritmoFractal.LAMBDAJ
                    End Select
                Else
                    Select Case CBPlanoLambda.SelectedIndex
                        Case 1
                            Return Enumeraciones.AlgoritmoFractal.LAMBDAMI
                        Case 2
                            Return Enumeraciones.AlgoritmoFractal.LAMBDAMM
                        Case Else
                            Return Enumeraciones.AlgoritmoFractal.LAMBDAM
                    End Select
                End If
            ' Magnet adds a type level ahead of the usual Julia and plane levels. For example,
            ' type "2" with Julia unchecked and plane index 1 gives MAGNET2MI.
            Case TPMagnet.Name
                ' Forces a first-item selection so the type text can be read, with the same
                ' visible side effect and the same empty-list exception as the other lists.
                If CBTipoMagnet.SelectedIndex <= -1 Then CBTipoMagnet.SelectedIndex = 0

                ' Only the item texts "1" and "2" have cases. Any other text leaves this Select
                ' without a return and reaches the closing MANDELBROT.
                Select Case CBTipoMagnet.SelectedItem.ToString
                    Case "1"
                        If CHKJuliaMagnet.Checked Then
                            Select Case CBPlanoMagnet.SelectedIndex
                                Case 1
                                    Return Enumeraciones.AlgoritmoFractal.MAGNET1JI
                                Case 2
                                    Return Enumeraciones.AlgoritmoFractal.MAGNET1JM
                                Case Else
                                    Return Enumeraciones.AlgoritmoFractal.MAGNET1J
                            End Select
                        Else
                            Select Case CBPlanoMagnet.SelectedIndex
                                Case 1
                                    Return Enumeraciones.AlgoritmoFractal.MAGNET1MI
                                Case 2
                                    Return Enumeraciones.AlgoritmoFractal.MAGNET1MM
                                Case Else
                                    Return Enumeraciones.AlgoritmoFractal.MAGNET1M
                            End Select
                        End If
                    ' Type "2" mirrors type "1" with MAGNET2 names. For example, Julia checked
                    ' with index 0 gives MAGNET2J.
                    Case "2"
                        If CHKJuliaMagnet.Checked Then
                            Select Case CBPlanoMagnet.SelectedIndex
                                Case 1
                                    Return Enumeraciones.AlgoritmoFractal.MAGNET2JI
                                Case 2
                                    Return Enumeraciones.AlgoritmoFractal.MAGNET2JM
                                Case Else
                                    Return Enumeraciones.AlgoritmoFractal.MAGNET2J
                            End Select
                        Else
                            Select Case CBPlanoMagnet.SelectedIndex
                                Case 1
                                    Return Enumeraciones.AlgoritmoFractal.MAGNET2MI
                                Case 2
                                    Return Enumeraciones.AlgoritmoFractal.MAGNET2MM
                                Case Else
                                    Return Enumeraciones.AlgoritmoFractal.MAGNET2M
                            End Select
                        End If
                End Select
            ' The bifurcation page picks among four values. Two come from the selected item alone
            ' and two come from that item combined with the Lyapunov checkbox.
            Case TPBifurcacion.Name
                ' Forces a first-item selection before SelectedItem is read, both in the Select
                ' below and again in the If further down.
                If LBBifurcacion.SelectedIndex <= -1 Then LBBifurcacion.SelectedIndex = 0

                ' This Select returns only when Lyapunov is unchecked. When Lyapunov is checked,
                ' both matching cases fall out without returning and control reaches the If below.
                Select Case LBBifurcacion.SelectedItem.ToString
                    Case "Mandelbrot"
                        If CHKLyapunov.Checked = False Then
                            Return Enumeraciones.AlgoritmoFractal.BIFMANDELBROT
                        End If
                    ' Matches only when the item text equals the text Recursos.GetString returns
                    ' for this key.
                    Case Recursos.GetString("FRMParametros_Logistica", CIRecursos)
                        If CHKLyapunov.Checked = False Then
                            Return Enumeraciones.AlgoritmoFractal.BIFLOGISTICA
                        End If
                End Select

                ' Performs the same lookup again here. With Lyapunov checked, the logistic item
                ' gives BIFLYAPUNOVL and "Mandelbrot" gives BIFLYAPUNOVM. An item matching neither
                ' reaches the closing MANDELBROT.
                If CHKLyapunov.Checked AndAlso LBBifurcacion.SelectedItem.ToString = Recursos.GetString("FRMParametros_Logistica", CIRecursos) Then
                    Return Enumeraciones.AlgoritmoFractal.BIFLYAPUNOVL
                ElseIf CHKLyapunov.Checked AndAlso LBBifurcacion.SelectedItem.ToString = "Mandelbrot" Then
                    Return Enumeraciones.AlgoritmoFractal.BIFLYAPUNOVM
                End If

            ' Two checkboxes give four results. For example, inverted and homogeneous gives
            ' ANTIBUDDHABROT_HOMOGENEO, while neither checked gives BUDDHABROT.
            Case TPBuddhabrot.Name
                If CHKInvertirBuddhabrot.Checked Then
                    Return If(CHKHomogeneo.Checked, Enumeraciones.AlgoritmoFractal.ANTIBUDDHABROT_HOMOGENEO, Enumeraciones.AlgoritmoFractal.ANTIBUDDHABROT)
                Else
                    Return If(CHKHomogeneo.Checked, Enumeraciones.AlgoritmoFractal.BUDDHABROT_HOMOGENEO, Enumeraciones.AlgoritmoFractal.BUDDHABROT)
                End If
            ' Only the text "Simone" is told apart. Every other item text, whatever it says,
            ' yields LORENZ_ATTRACTOR.
            Case TPAtractor.Name
                ' Forces a first-item selection so that SelectedItem.ToString has an item to read.
                If CBTipoAtractor.SelectedIndex <= -1 Then CBTipoAtractor.SelectedIndex = 0

                Select Case CBTipoAtractor.SelectedItem.ToString
                    Case "Simone"
                        Return Enumeraciones.AlgoritmoFractal.SIMONE_ATTRACTOR
                    Case Else
                        Return Enumeraciones.AlgoritmoFractal.LORENZ_ATTRACTOR
                End Select
            ' Each IFS case compares the item text with a looked-up string, tried in order until
            ' one is equal. An item near the end of the list can trigger up to 36 GetString calls
            ' before it matches.
            Case TPIFS.Name
                ' Forces a first-item selection before the item text is read, with the same
                ' empty-list exception as above.
                If CBSistemaFunciones.SelectedIndex <= -1 Then CBSistemaFunciones.SelectedIndex = 0

                ' The order of the cases matters only if two keys return the same text, in which
                ' case the earlier case wins.
                Select Case CBSistemaFunciones.SelectedItem.ToString

                    Case Recursos.GetString("FRMParametros_IFS_HelechoBarnsley", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_BARNSLEY_FERN
                    Case Recursos.GetString("FRMParametros_IFS_DragonBarnsley", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_BARNSLEY_DRAGON
                    Case Recursos.GetString("FRMParametros_IFS_DragonHeighway", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_HEIGHWAY_DRAGON
                    Case Recursos.GetString("FRMParametros_IFS_DragonDorado", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_GOLDEN_DRAGON
                    Case Recursos.GetString("FRMParametros_IFS_CurvaLevy", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_LEVY_CURVE
                    Case Recursos.GetString("FRMParametros_IFS_CurvaKoch", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_KOCH_CURVE
                    Case Recursos.GetString("FRMParametros_IFS_CurvaKiesswetter", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_KIESSWETTER_CURVE
                    Case Recursos.GetString("FRMParametros_IFS_ConjuntoCantor", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_CANTOR_SET
                    Case Recursos.GetString("FRMParametros_IFS_ProcesionCangrejos", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_CRABS_PROCESSION
                    Case Recursos.GetString("FRMParametros_IFS_TrianguloSierpinski", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_SIERPINSKI_TRIANGLE
                    Case Recursos.GetString("FRMParametros_IFS_TapizVegetal", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_VEGETAL_TAPESTRY
                    Case Recursos.GetString("FRMParametros_IFS_HojaArce", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_MAPLE_LEAF
                    Case Recursos.GetString("FRMParametros_IFS_Arbol01", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_TREE_01
                    Case Recursos.GetString("FRMParametros_IFS_Arbol02", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_TREE_02
                    Case Recursos.GetString("FRMParametros_IFS_Arbol03", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_TREE_03
                    Case Recursos.GetString("FRMParametros_IFS_Pentadendrita", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_PENTADENDRITE
                    Case Recursos.GetString("FRMParametros_IFS_Hoja", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_LEAF
                    Case Recursos.GetString("FRMParametros_IFS_Rama", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_TWIG
                    Case Recursos.GetString("FRMParametros_IFS_Arbol04", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_TREE_04
                    Case Recursos.GetString("FRMParametros_IFS_IteracionesSierpinski", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_SIERPINSKI_ITERATIONS
                    Case Recursos.GetString("FRMParametros_IFS_AlfombraSierpinski", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_SIERPINSKI_CARPET
                    Case Recursos.GetString("FRMParametros_IFS_PentagonoSierpinski", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_SIERPINSKI_PENTAGON
                    Case Recursos.GetString("FRMParametros_IFS_CopoKoch", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_KOCH_SNOWFLAKE
                    Case Recursos.GetString("FRMParametros_IFS_AntiCopoKoch", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_KOCH_ANTI_SNOWFLAKE
                    Case Recursos.GetString("FRMParametros_IFS_DiamanteLevy", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_LEVY_DIAMONDS
                    Case Recursos.GetString("FRMParametros_IFS_DragonAureoZ2", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_Z2_GOLDEN_DRAGON
                    Case Recursos.GetString("FRMParametros_IFS_DragonHeighwayZ2", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_Z2_HEIGHWAY_DRAGON
                    Case Recursos.GetString("FRMParametros_IFS_DragonGemelo", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_TWIN_DRAGON
                    Case Recursos.GetString("FRMParametros_IFS_CurvaSpaceFilling", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_SPACE_FILLING_CURVE
                    Case Recursos.GetString("FRMParametros_IFS_ArbolBinarioSimetrico", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_SYMMETRIC_BINARY_TREE
                    Case Recursos.GetString("FRMParametros_IFS_Terdragon", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_TERDRAGON
                    Case Recursos.GetString("FRMParametros_IFS_PentigreeMcWorter", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_MC_WORTER_PENTIGREE
                    Case Recursos.GetString("FRMParametros_IFS_CopoFudge", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_FUDGEFLAKE
                    Case Recursos.GetString("FRMParametros_IFS_RastroSerpiente", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_FLOW_SNAKE
                    Case Recursos.GetString("FRMParametros_IFS_PentagonosDurer", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_DURER_PENTAGONS
                    Case Recursos.GetString("FRMParametros_IFS_ArbolCurvaLevy", CIRecursos)
                        Return Enumeraciones.AlgoritmoFractal.IFS_LEVY_CURVE_TREE
                    ' Any text that equals none of the looked-up names gives IFS_GENERICO. This
                    ' page therefore never falls through to the closing MANDELBROT return.
                    Case Else
                        Return Enumeraciones.AlgoritmoFractal.IFS_GENERICO
                End Select

            ' The Mandelbox 2D method text picks the base shape. "Original" is matched literally
            ' and the two mutation entries come from lookups. The X-ray checkbox then picks the
            ' XRAY variant of that shape.
            Case TPMandelbox2D.Name
                ' Forces a first-item selection so that the method text is always available.
                If CBMetodoMB2D.SelectedIndex <= -1 Then CBMetodoMB2D.SelectedIndex = 0

                Select Case CBMetodoMB2D.SelectedItem.ToString

                    Case "Original"
                        ' For example, "Original" with X-ray checked gives
                        ' MANDELBOX2DORIGINALXRAY, and unchecked gives MANDELBOX2DORIGINAL.
                        Return If(CHKXRayMandelbox2D.Checked, Enumeraciones.AlgoritmoFractal.MANDELBOX2DORIGINALXRAY, Enumeraciones.AlgoritmoFractal.MANDELBOX2DORIGINAL)
                    Case Recursos.GetString("FRMParametros_MutacionR", CIRecursos)
                        Return If(CHKXRayMandelbox2D.Checked, Enumeraciones.AlgoritmoFractal.MANDELBOX2DROUNDEDXRAY, Enumeraciones.AlgoritmoFractal.MANDELBOX2DROUNDED)
                    ' No Case Else follows this case, so method text matching none of the three
                    ' cases reaches the closing MANDELBROT.
                    Case Recursos.GetString("FRMParametros_MutacionS", CIRecursos)
                        Return If(CHKXRayMandelbox2D.Checked, Enumeraciones.AlgoritmoFractal.MANDELBOX2DSQUAREDXRAY, Enumeraciones.AlgoritmoFractal.MANDELBOX2DSQUARED)
                End Select

            ' Formula follows the Julia-then-plane pattern. For example, Julia checked with index
            ' 1 gives FORMULAJI, and unchecked with index 2 gives FORMULAMM.
            Case TPFormula.Name
                If CHKJuliaFormula.Checked Then
                    Select Case CBPlanoFormula.SelectedIndex
                        Case 1
                            Return Enumeraciones.AlgoritmoFractal.FORMULAJI
                        Case 2
                            Return Enumeraciones.AlgoritmoFractal.FORMULAJM
                        Case Else
                            Return Enumeraciones.AlgoritmoFractal.FORMULAJ
                    End Select
                Else
                    Select Case CBPlanoFormula.SelectedIndex
                        Case 1
                            Return Enumeraciones.AlgoritmoFractal.FORMULAMI
                        Case 2
                            Return Enumeraciones.AlgoritmoFractal.FORMULAMM
                        Case Else
                            Return Enumeraciones.AlgoritmoFractal.FORMULAM
                    End Select
                End If
        End Select
        ' Reached when no tab page name matched, or when a branch left its Select without
        ' returning. Those branches are an unknown IRF or Nova method, a Magnet type other than
        ' "1" or "2", an unmatched bifurcation item, and an unmatched Mandelbox 2D method.
        Return Enumeraciones.AlgoritmoFractal.MANDELBROT
    End Function

End Class
