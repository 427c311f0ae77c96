' Seeds each of the form's seventeen undo histories with one starting parameter set read from JSON
' templates embedded as resources. For each family of algorithms, a Select Case on
' _Parametros.Algoritmo picks the template named after the current algorithm when that algorithm
' belongs to the family, and a fixed family default otherwise. The chosen resource string goes
' through Serializador.DeserializaParametrosPortables, and the resulting object is handed to that
' family's AñadirRegistro. Every Select ends in Case Else, so each history gets exactly one call
' per run whatever the current algorithm is. HistorialDeshacerF gets JSON_FORMULA unconditionally
' at the end. _Parametros.Algoritmo must already hold the startup algorithm, because it is only
' read here, never written.
Imports System.Numerics
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports FFExplorer.HistorialCambiosJSON
Imports FFExplorer.Persistencia

Partial Friend Class FRMLienzo
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs sixteen Select Case blocks one after another, then one unconditional call. Each block
    ''' evaluates _Parametros.Algoritmo again, so the value is tested once per family rather than
    ''' once overall. An algorithm from another family never causes an error; it just falls into
    ''' that family's Case Else. There is no Try block, so if deserializing a resource throws, the
    ''' method stops there and the histories further down receive nothing. Nothing here empties a
    ''' history first, so a second call hands every history one more template.
    ''' </summary>
    Private Sub InicializaHistoriales()


        'Este método inicializa los elementos de historial a la configuración por defecto del algoritmo fractal

        'Los registros de diario se generan a partir de archivos JSON incrustados como recursos, a modo de plantilla

        'Dado que las plantillas se añaden a la pila LIFO una tras otra, siempre en el mismo orden, se convierte en una plantilla invertida.
        'El archivo JSON del algoritmo fractal donde la aplicación arranca es siempre el último que se inserta en la pila

        Select Case _Parametros.Algoritmo
            ' Worked example for the whole method: with Algoritmo = NOVAJWM, this block matches no
            ' label and falls to JSON_MANDELBROT. The PHOENIX, BURNINGSHIP, SPIDER, MANOWAR,
            ' LAMBDA, MAGNET and IRF blocks likewise take their defaults. The NOVA block matches
            ' NOVAJWM and passes JSON_NOVAJWM. Only the block whose labels include the current
            ' algorithm can choose a template other than its default.
            Case Enumeraciones.AlgoritmoFractal.JULIAI
                ' Every case has the same shape: the resource text is deserialized first, and only
                ' the resulting parameter object reaches AñadirRegistro, never the raw JSON
                ' string.
                HistorialDeshacerMJ.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_JULIAI))
            Case Enumeraciones.AlgoritmoFractal.JULIAM
                HistorialDeshacerMJ.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_JULIAM))
            ' JULIA has its own label here, unlike MANDELBROT, so starting on JULIA gives this
            ' history JSON_JULIA instead of the block default.
            Case Enumeraciones.AlgoritmoFractal.JULIA
                HistorialDeshacerMJ.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_JULIA))
            Case Enumeraciones.AlgoritmoFractal.MANDELBROTI
                HistorialDeshacerMJ.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_MANDELBROTI))
            Case Enumeraciones.AlgoritmoFractal.MANDELBROTM
                HistorialDeshacerMJ.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_MANDELBROTM))
            ' JSON_MANDELBROT has no Case label of its own. It is the template for every value not
            ' listed above, which includes all values handled by the later blocks, such as SPIDERJ
            ' or IFS_TWIG.
            Case Else
                HistorialDeshacerMJ.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_MANDELBROT))
        End Select

        ' This history makes its own independent choice. Starting on JULIAM, for example, reaches
        ' Case Else here, so HistorialDeshacerPH receives JSON_PHOENIXJ while the block above
        ' received JSON_JULIAM.
        Select Case _Parametros.Algoritmo
            Case Enumeraciones.AlgoritmoFractal.PHOENIXMI
                HistorialDeshacerPH.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_PHOENIXMI))
            Case Enumeraciones.AlgoritmoFractal.PHOENIXMM
                HistorialDeshacerPH.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_PHOENIXMM))
            ' PHOENIXM is matched explicitly here. Starting on PHOENIXM makes this the only block
            ' that departs from its default.
            Case Enumeraciones.AlgoritmoFractal.PHOENIXM
                HistorialDeshacerPH.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_PHOENIXM))
            Case Enumeraciones.AlgoritmoFractal.PHOENIXJI
                HistorialDeshacerPH.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_PHOENIXJI))
            Case Enumeraciones.AlgoritmoFractal.PHOENIXJM
                HistorialDeshacerPH.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_PHOENIXJM))
            ' The fallback here is the J-named template, whereas the first block's fallback had no
            ' J. The defaults do not follow one naming rule, so check each block's Case Else
            ' before adding a value to it.
            Case Else
                HistorialDeshacerPH.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_PHOENIXJ))
        End Select

        ' Five BURNINGSHIP values are listed, and BURNINGSHIPM has no label. For Algoritmo =
        ' BURNINGSHIPM the listed cases are skipped, and the result is the same as for an
        ' unrelated algorithm.
        Select Case _Parametros.Algoritmo
            Case Enumeraciones.AlgoritmoFractal.BURNINGSHIPJI
                HistorialDeshacerBS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_BURNINGSHIPJI))
            Case Enumeraciones.AlgoritmoFractal.BURNINGSHIPJM
                HistorialDeshacerBS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_BURNINGSHIPJM))
            Case Enumeraciones.AlgoritmoFractal.BURNINGSHIPJ
                HistorialDeshacerBS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_BURNINGSHIPJ))
            Case Enumeraciones.AlgoritmoFractal.BURNINGSHIPMI
                HistorialDeshacerBS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_BURNINGSHIPMI))
            Case Enumeraciones.AlgoritmoFractal.BURNINGSHIPMM
                HistorialDeshacerBS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_BURNINGSHIPMM))
            ' JSON_BURNINGSHIPM also applies when the app starts on a MANDELBROT, NOVA or any
            ' other value not listed in this block.
            Case Else
                HistorialDeshacerBS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_BURNINGSHIPM))
        End Select

        ' Same six-template layout as the BURNINGSHIP block: five listed values plus SPIDERM as
        ' the fallback. A new SPIDER member of the enumeration with no Case here would quietly
        ' give this history JSON_SPIDERM.
        Select Case _Parametros.Algoritmo
            Case Enumeraciones.AlgoritmoFractal.SPIDERJI
                HistorialDeshacerSP.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_SPIDERJI))
            Case Enumeraciones.AlgoritmoFractal.SPIDERJM
                HistorialDeshacerSP.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_SPIDERJM))
            Case Enumeraciones.AlgoritmoFractal.SPIDERJ
                HistorialDeshacerSP.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_SPIDERJ))
            Case Enumeraciones.AlgoritmoFractal.SPIDERMI
                HistorialDeshacerSP.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_SPIDERMI))
            Case Enumeraciones.AlgoritmoFractal.SPIDERMM
                HistorialDeshacerSP.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_SPIDERMM))
            ' SPIDERM is reached here both directly and by every algorithm outside this block.
            Case Else
                HistorialDeshacerSP.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_SPIDERM))
        End Select

        ' VB tests the Case labels from top to bottom and runs only the first match. A value
        ' listed twice would therefore only ever use its first branch, and the later one would
        ' never run.
        Select Case _Parametros.Algoritmo
            Case Enumeraciones.AlgoritmoFractal.MANOWARJI
                HistorialDeshacerMN.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_MANOWARJI))
            Case Enumeraciones.AlgoritmoFractal.MANOWARJM
                HistorialDeshacerMN.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_MANOWARJM))
            Case Enumeraciones.AlgoritmoFractal.MANOWARJ
                HistorialDeshacerMN.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_MANOWARJ))
            Case Enumeraciones.AlgoritmoFractal.MANOWARMI
                HistorialDeshacerMN.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_MANOWARMI))
            Case Enumeraciones.AlgoritmoFractal.MANOWARMM
                HistorialDeshacerMN.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_MANOWARMM))
            ' JSON_MANOWARM closes the six MANOWAR templates. It is what HistorialDeshacerMN
            ' starts from unless the startup algorithm is one of the five listed above.
            Case Else
                HistorialDeshacerMN.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_MANOWARM))
        End Select

        ' Same structure again: LAMBDAJI, LAMBDAJM, LAMBDAJ, LAMBDAMI and LAMBDAMM are listed, and
        ' LAMBDAM comes from Case Else.
        Select Case _Parametros.Algoritmo
            Case Enumeraciones.AlgoritmoFractal.LAMBDAJI
                HistorialDeshacerLM.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_LAMBDAJI))
            Case Enumeraciones.AlgoritmoFractal.LAMBDAJM
                HistorialDeshacerLM.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_LAMBDAJM))
            Case Enumeraciones.AlgoritmoFractal.LAMBDAJ
                HistorialDeshacerLM.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_LAMBDAJ))
            Case Enumeraciones.AlgoritmoFractal.LAMBDAMI
                HistorialDeshacerLM.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_LAMBDAMI))
            Case Enumeraciones.AlgoritmoFractal.LAMBDAMM
                HistorialDeshacerLM.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_LAMBDAMM))
            ' Starting on LAMBDAM and starting on, say, COLLATZ both lead here, so
            ' HistorialDeshacerLM receives JSON_LAMBDAM in both cases.
            Case Else
                HistorialDeshacerLM.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_LAMBDAM))
        End Select

        ' Twelve templates share HistorialDeshacerMG: eleven listed values plus the MAGNET1M
        ' fallback. MAGNET2M has its own label, while MAGNET1M does not.
        Select Case _Parametros.Algoritmo
            ' The labels alternate between MAGNET1 and MAGNET2 for each suffix. This ordering has
            ' no effect on the choice, which depends only on which label equals Algoritmo.
            Case Enumeraciones.AlgoritmoFractal.MAGNET1JI
                HistorialDeshacerMG.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_MAGNET1JI))
            Case Enumeraciones.AlgoritmoFractal.MAGNET2JI
                HistorialDeshacerMG.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_MAGNET2JI))
            Case Enumeraciones.AlgoritmoFractal.MAGNET1JM
                HistorialDeshacerMG.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_MAGNET1JM))
            Case Enumeraciones.AlgoritmoFractal.MAGNET2JM
                HistorialDeshacerMG.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_MAGNET2JM))
            Case Enumeraciones.AlgoritmoFractal.MAGNET1J
                HistorialDeshacerMG.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_MAGNET1J))
            Case Enumeraciones.AlgoritmoFractal.MAGNET2J
                HistorialDeshacerMG.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_MAGNET2J))
            Case Enumeraciones.AlgoritmoFractal.MAGNET1MI
                HistorialDeshacerMG.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_MAGNET1MI))
            Case Enumeraciones.AlgoritmoFractal.MAGNET2MI
                HistorialDeshacerMG.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_MAGNET2MI))
            Case Enumeraciones.AlgoritmoFractal.MAGNET1MM
                HistorialDeshacerMG.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_MAGNET1MM))
            Case Enumeraciones.AlgoritmoFractal.MAGNET2MM
                HistorialDeshacerMG.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_MAGNET2MM))
            ' MAGNET2M must keep its own label. Without it, Algoritmo = MAGNET2M would fall to
            ' Case Else, and this history would start from JSON_MAGNET1M.
            Case Enumeraciones.AlgoritmoFractal.MAGNET2M
                HistorialDeshacerMG.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_MAGNET2M))
            Case Else
                HistorialDeshacerMG.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_MAGNET1M))
        End Select

        ' One history, HistorialDeshacerIRF, covers eleven method names with three templates each.
        ' Thirty-two values are listed and JSON_NEWTON closes the set, so Algoritmo = SECANTEM
        ' gives JSON_SECANTEM, while any value not listed gives JSON_NEWTON.
        Select Case _Parametros.Algoritmo
            Case Enumeraciones.AlgoritmoFractal.CHEBYSHEVI
                HistorialDeshacerIRF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_CHEBYSHEVI))
            Case Enumeraciones.AlgoritmoFractal.CHEBYSHEVM
                HistorialDeshacerIRF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_CHEBYSHEVM))
            Case Enumeraciones.AlgoritmoFractal.CHEBYSHEV
                HistorialDeshacerIRF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_CHEBYSHEV))
            Case Enumeraciones.AlgoritmoFractal.WHITTAKERI
                HistorialDeshacerIRF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_WHITTAKERI))
            Case Enumeraciones.AlgoritmoFractal.WHITTAKERM
                HistorialDeshacerIRF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_WHITTAKERM))
            Case Enumeraciones.AlgoritmoFractal.WHITTAKER
                HistorialDeshacerIRF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_WHITTAKER))
            Case Enumeraciones.AlgoritmoFractal.LAGUERREI
                HistorialDeshacerIRF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_LAGUERREI))
            Case Enumeraciones.AlgoritmoFractal.LAGUERREM
                HistorialDeshacerIRF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_LAGUERREM))
            Case Enumeraciones.AlgoritmoFractal.LAGUERRE
                HistorialDeshacerIRF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_LAGUERRE))
            Case Enumeraciones.AlgoritmoFractal.MULLERI
                HistorialDeshacerIRF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_MULLERI))
            Case Enumeraciones.AlgoritmoFractal.MULLERM
                HistorialDeshacerIRF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_MULLERM))
            Case Enumeraciones.AlgoritmoFractal.MULLER
                HistorialDeshacerIRF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_MULLER))
            Case Enumeraciones.AlgoritmoFractal.PARHALLEYI
                HistorialDeshacerIRF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_PARHALLEYI))
            Case Enumeraciones.AlgoritmoFractal.PARHALLEYM
                HistorialDeshacerIRF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_PARHALLEYM))
            Case Enumeraciones.AlgoritmoFractal.PARHALLEY
                HistorialDeshacerIRF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_PARHALLEY))
            Case Enumeraciones.AlgoritmoFractal.STEFFENSENI
                HistorialDeshacerIRF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_STEFFENSENI))
            Case Enumeraciones.AlgoritmoFractal.STEFFENSENM
                HistorialDeshacerIRF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_STEFFENSENM))
            Case Enumeraciones.AlgoritmoFractal.STEFFENSEN
                HistorialDeshacerIRF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_STEFFENSEN))
            Case Enumeraciones.AlgoritmoFractal.SCHRODERI
                HistorialDeshacerIRF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_SCHRODERI))
            Case Enumeraciones.AlgoritmoFractal.SCHRODERM
                HistorialDeshacerIRF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_SCHRODERM))
            Case Enumeraciones.AlgoritmoFractal.SCHRODER
                HistorialDeshacerIRF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_SCHRODER))
            Case Enumeraciones.AlgoritmoFractal.HOUSEHOLDERI
                HistorialDeshacerIRF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_HOUSEHOLDERI))
            Case Enumeraciones.AlgoritmoFractal.HOUSEHOLDERM
                HistorialDeshacerIRF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_HOUSEHOLDERM))
            Case Enumeraciones.AlgoritmoFractal.HOUSEHOLDER
                HistorialDeshacerIRF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_HOUSEHOLDER))
            Case Enumeraciones.AlgoritmoFractal.SECANTEI
                HistorialDeshacerIRF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_SECANTEI))
            Case Enumeraciones.AlgoritmoFractal.SECANTEM
                HistorialDeshacerIRF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_SECANTEM))
            Case Enumeraciones.AlgoritmoFractal.SECANTE
                HistorialDeshacerIRF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_SECANTE))
            Case Enumeraciones.AlgoritmoFractal.HALLEYI
                HistorialDeshacerIRF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_HALLEYI))
            Case Enumeraciones.AlgoritmoFractal.HALLEYM
                HistorialDeshacerIRF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_HALLEYM))
            Case Enumeraciones.AlgoritmoFractal.HALLEY
                HistorialDeshacerIRF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_HALLEY))
            Case Enumeraciones.AlgoritmoFractal.NEWTONI
                HistorialDeshacerIRF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NEWTONI))
            Case Enumeraciones.AlgoritmoFractal.NEWTONM
                HistorialDeshacerIRF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NEWTONM))
            ' NEWTON itself has no label above, so it shares this branch with every algorithm from
            ' the other families. JSON_NEWTON is therefore also the starting state whenever the
            ' app starts outside this group.
            Case Else
                HistorialDeshacerIRF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NEWTON)) 'Plantilla newton por defecto
        End Select

        ' This is the largest block: thirty-five listed values and JSON_NOVAMN as the fallback.
        ' That makes thirty-six templates in twelve groups, each group having a plain, an
        ' I-suffixed and an M-suffixed name.
        Select Case _Parametros.Algoritmo
            Case Enumeraciones.AlgoritmoFractal.NOVAJCI
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAJCI))
            Case Enumeraciones.AlgoritmoFractal.NOVAJCM
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAJCM))
            Case Enumeraciones.AlgoritmoFractal.NOVAJC
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAJC))
            Case Enumeraciones.AlgoritmoFractal.NOVAMCI
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAMCI))
            Case Enumeraciones.AlgoritmoFractal.NOVAMCM
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAMCM))
            Case Enumeraciones.AlgoritmoFractal.NOVAMC
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAMC))
            Case Enumeraciones.AlgoritmoFractal.NOVAJWI
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAJWI))
            Case Enumeraciones.AlgoritmoFractal.NOVAJWM
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAJWM))
            Case Enumeraciones.AlgoritmoFractal.NOVAJW
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAJW))
            Case Enumeraciones.AlgoritmoFractal.NOVAMWI
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAMWI))
            Case Enumeraciones.AlgoritmoFractal.NOVAMWM
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAMWM))
            Case Enumeraciones.AlgoritmoFractal.NOVAMW
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAMW))
            Case Enumeraciones.AlgoritmoFractal.NOVAJSCI
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAJSCI))
            Case Enumeraciones.AlgoritmoFractal.NOVAJSCM
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAJSCM))
            Case Enumeraciones.AlgoritmoFractal.NOVAJSC
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAJSC))
            Case Enumeraciones.AlgoritmoFractal.NOVAMSCI
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAMSCI))
            Case Enumeraciones.AlgoritmoFractal.NOVAMSCM
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAMSCM))
            Case Enumeraciones.AlgoritmoFractal.NOVAMSC
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAMSC))
            Case Enumeraciones.AlgoritmoFractal.NOVAJHOI
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAJHOI))
            Case Enumeraciones.AlgoritmoFractal.NOVAJHOM
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAJHOM))
            Case Enumeraciones.AlgoritmoFractal.NOVAJHO
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAJHO))
            Case Enumeraciones.AlgoritmoFractal.NOVAMHOI
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAMHOI))
            Case Enumeraciones.AlgoritmoFractal.NOVAMHOM
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAMHOM))
            Case Enumeraciones.AlgoritmoFractal.NOVAMHO
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAMHO))
            Case Enumeraciones.AlgoritmoFractal.NOVAJHI
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAJHI))
            Case Enumeraciones.AlgoritmoFractal.NOVAJHM
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAJHM))
            Case Enumeraciones.AlgoritmoFractal.NOVAJH
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAJH))
            Case Enumeraciones.AlgoritmoFractal.NOVAMHI
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAMHI))
            Case Enumeraciones.AlgoritmoFractal.NOVAMHM
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAMHM))
            Case Enumeraciones.AlgoritmoFractal.NOVAMH
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAMH))
            Case Enumeraciones.AlgoritmoFractal.NOVAJNI
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAJNI))
            Case Enumeraciones.AlgoritmoFractal.NOVAJNM
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAJNM))
            Case Enumeraciones.AlgoritmoFractal.NOVAJN
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAJN))
            Case Enumeraciones.AlgoritmoFractal.NOVAMNI
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAMNI))
            Case Enumeraciones.AlgoritmoFractal.NOVAMNM
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAMNM))
            ' NOVAMN is the only member of its group of three without a label. If NOVAMNI or
            ' NOVAMNM lost their labels, they would also land here and get JSON_NOVAMN.
            Case Else
                HistorialDeshacerNV.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_NOVAMN))
        End Select

        ' Even a three-template block needs Case Else. It makes sure AñadirRegistro is called on
        ' HistorialDeshacerFA whatever the startup algorithm, for example MANDELBROTI.
        Select Case _Parametros.Algoritmo
            Case Enumeraciones.AlgoritmoFractal.FATOUI
                HistorialDeshacerFA.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_FATOUI))
            Case Enumeraciones.AlgoritmoFractal.FATOUM
                HistorialDeshacerFA.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_FATOUM))
            ' The plain FATOU value and every algorithm from other families both give JSON_FATOU.
            Case Else
                HistorialDeshacerFA.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_FATOU))
        End Select

        ' Same three-way split as FATOU: COLLATZI and COLLATZM are listed, and JSON_COLLATZ covers
        ' everything else, including the plain COLLATZ value.
        Select Case _Parametros.Algoritmo
            Case Enumeraciones.AlgoritmoFractal.COLLATZI
                HistorialDeshacerCO.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_COLLATZI))
            Case Enumeraciones.AlgoritmoFractal.COLLATZM
                HistorialDeshacerCO.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_COLLATZM))
            Case Else
                HistorialDeshacerCO.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_COLLATZ))
        End Select

        ' Three values map one-to-one onto resources with the same suffix, so Algoritmo =
        ' BIFLOGISTICA gives JSON_BIFLOGISTICA. Every other value starts HistorialDeshacerBIF from
        ' JSON_BIFMANDELBROT.
        Select Case _Parametros.Algoritmo
            Case Enumeraciones.AlgoritmoFractal.BIFLYAPUNOVL
                HistorialDeshacerBIF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_BIFLYAPUNOVL))
            Case Enumeraciones.AlgoritmoFractal.BIFLYAPUNOVM
                HistorialDeshacerBIF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_BIFLYAPUNOVM))
            Case Enumeraciones.AlgoritmoFractal.BIFLOGISTICA
                HistorialDeshacerBIF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_BIFLOGISTICA))
            Case Else
                HistorialDeshacerBIF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_BIFMANDELBROT))
        End Select

        ' Four templates: ANTIBUDDHABROT, ANTIBUDDHABROT_HOMOGENEO and BUDDHABROT_HOMOGENEO are
        ' listed, and BUDDHABROT is reached through Case Else. BUDDHABROT and any unrelated
        ' algorithm therefore both give JSON_BUDDHABROT.
        Select Case _Parametros.Algoritmo
            Case Enumeraciones.AlgoritmoFractal.ANTIBUDDHABROT
                HistorialDeshacerBUD.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_ANTIBUDDHABROT))
            Case Enumeraciones.AlgoritmoFractal.ANTIBUDDHABROT_HOMOGENEO
                HistorialDeshacerBUD.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_ANTIBUDDHABROT_HOMOGENEO))
            Case Enumeraciones.AlgoritmoFractal.BUDDHABROT_HOMOGENEO
                HistorialDeshacerBUD.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_BUDDHABROT_HOMOGENEO))
            Case Else
                HistorialDeshacerBUD.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_BUDDHABROT))
        End Select

        ' Only two templates. SIMONE_ATTRACTOR is tested explicitly, and every other value,
        ' LORENZ_ATTRACTOR included, starts HistorialDeshacerATR from JSON_LORENZ_ATTRACTOR.
        Select Case _Parametros.Algoritmo
            Case Enumeraciones.AlgoritmoFractal.SIMONE_ATTRACTOR
                HistorialDeshacerATR.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_SIMONE_ATTRACTOR))
            Case Else
                HistorialDeshacerATR.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_LORENZ_ATTRACTOR))
        End Select

        ' Thirty-five IFS values are listed, with JSON_IFS_BARNSLEY_FERN as the fallback. Each
        ' label maps to the resource of the same name with the JSON_ prefix, so a new IFS value
        ' needs both an enumeration member and a matching resource before a Case can be added
        ' here.
        Select Case _Parametros.Algoritmo
            Case Enumeraciones.AlgoritmoFractal.IFS_BARNSLEY_DRAGON
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_BARNSLEY_DRAGON))
            Case Enumeraciones.AlgoritmoFractal.IFS_HEIGHWAY_DRAGON
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_HEIGHWAY_DRAGON))
            Case Enumeraciones.AlgoritmoFractal.IFS_GOLDEN_DRAGON
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_GOLDEN_DRAGON))
            Case Enumeraciones.AlgoritmoFractal.IFS_LEVY_CURVE
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_LEVY_CURVE))
            Case Enumeraciones.AlgoritmoFractal.IFS_KOCH_CURVE
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_KOCH_CURVE))
            Case Enumeraciones.AlgoritmoFractal.IFS_KIESSWETTER_CURVE
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_KIESSWETTER_CURVE))
            Case Enumeraciones.AlgoritmoFractal.IFS_CANTOR_SET
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_CANTOR_SET))
            Case Enumeraciones.AlgoritmoFractal.IFS_CRABS_PROCESSION
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_CRABS_PROCESSION))
            Case Enumeraciones.AlgoritmoFractal.IFS_SIERPINSKI_TRIANGLE
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_SIERPINSKI_TRIANGLE))
            Case Enumeraciones.AlgoritmoFractal.IFS_VEGETAL_TAPESTRY
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_VEGETAL_TAPESTRY))
            Case Enumeraciones.AlgoritmoFractal.IFS_PENTADENDRITE
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_PENTADENDRITE))
            Case Enumeraciones.AlgoritmoFractal.IFS_TREE_01
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_TREE_01))
            Case Enumeraciones.AlgoritmoFractal.IFS_TREE_02
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_TREE_02))
            Case Enumeraciones.AlgoritmoFractal.IFS_TREE_03
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_TREE_03))
            Case Enumeraciones.AlgoritmoFractal.IFS_MAPLE_LEAF
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_MAPLE_LEAF))
            Case Enumeraciones.AlgoritmoFractal.IFS_LEAF
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_LEAF))
            Case Enumeraciones.AlgoritmoFractal.IFS_TWIG
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_TWIG))
            Case Enumeraciones.AlgoritmoFractal.IFS_TREE_04
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_TREE_04))
            Case Enumeraciones.AlgoritmoFractal.IFS_SIERPINSKI_ITERATIONS
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_SIERPINSKI_ITERATIONS))
            Case Enumeraciones.AlgoritmoFractal.IFS_SIERPINSKI_CARPET
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_SIERPINSKI_CARPET))
            Case Enumeraciones.AlgoritmoFractal.IFS_SIERPINSKI_PENTAGON
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_SIERPINSKI_PENTAGON))
            Case Enumeraciones.AlgoritmoFractal.IFS_KOCH_SNOWFLAKE
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_KOCH_SNOWFLAKE))
            Case Enumeraciones.AlgoritmoFractal.IFS_KOCH_ANTI_SNOWFLAKE
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_KOCH_ANTI_SNOWFLAKE))
            Case Enumeraciones.AlgoritmoFractal.IFS_LEVY_DIAMONDS
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_LEVY_DIAMONDS))
            Case Enumeraciones.AlgoritmoFractal.IFS_Z2_GOLDEN_DRAGON
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_Z2_GOLDEN_DRAGON))
            Case Enumeraciones.AlgoritmoFractal.IFS_Z2_HEIGHWAY_DRAGON
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_Z2_HEIGHWAY_DRAGON))
            Case Enumeraciones.AlgoritmoFractal.IFS_TWIN_DRAGON
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_TWIN_DRAGON))
            Case Enumeraciones.AlgoritmoFractal.IFS_SPACE_FILLING_CURVE
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_SPACE_FILLING_CURVE))
            Case Enumeraciones.AlgoritmoFractal.IFS_SYMMETRIC_BINARY_TREE
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_SYMMETRIC_BINARY_TREE))
            Case Enumeraciones.AlgoritmoFractal.IFS_TERDRAGON
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_TERDRAGON))
            Case Enumeraciones.AlgoritmoFractal.IFS_MC_WORTER_PENTIGREE
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_MC_WORTER_PENTIGREE))
            Case Enumeraciones.AlgoritmoFractal.IFS_FUDGEFLAKE
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_FUDGEFLAKE))
            Case Enumeraciones.AlgoritmoFractal.IFS_FLOW_SNAKE
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_FLOW_SNAKE))
            Case Enumeraciones.AlgoritmoFractal.IFS_DURER_PENTAGONS
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_DURER_PENTAGONS))
            Case Enumeraciones.AlgoritmoFractal.IFS_LEVY_CURVE_TREE
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_LEVY_CURVE_TREE))

            ' This Case Else still belongs to the IFS Select despite the blank line above. It
            ' catches IFS_BARNSLEY_FERN as well as every algorithm outside the IFS family.
            Case Else
                HistorialDeshacerIFS.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_IFS_BARNSLEY_FERN))
        End Select

        ' Six templates, three XRAY-named and three not. Algoritmo = MANDELBOX2DORIGINALXRAY
        ' matches its own label and gets JSON_MANDELBOX2DORIGINALXRAY, while MANDELBOX2DORIGINAL
        ' has no label and is served by Case Else.
        Select Case _Parametros.Algoritmo
            Case Enumeraciones.AlgoritmoFractal.MANDELBOX2DSQUAREDXRAY
                HistorialDeshacerBOX.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_MANDELBOX2DSQUAREDXRAY))
            Case Enumeraciones.AlgoritmoFractal.MANDELBOX2DROUNDEDXRAY
                HistorialDeshacerBOX.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_MANDELBOX2DROUNDEDXRAY))
            Case Enumeraciones.AlgoritmoFractal.MANDELBOX2DORIGINALXRAY
                HistorialDeshacerBOX.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_MANDELBOX2DORIGINALXRAY))
            Case Enumeraciones.AlgoritmoFractal.MANDELBOX2DSQUARED
                HistorialDeshacerBOX.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_MANDELBOX2DSQUARED))
            Case Enumeraciones.AlgoritmoFractal.MANDELBOX2DROUNDED
                HistorialDeshacerBOX.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_MANDELBOX2DROUNDED))
            ' JSON_MANDELBOX2DORIGINAL is the starting template for HistorialDeshacerBOX unless
            ' the startup algorithm is one of the five MANDELBOX2D values listed above.
            Case Else
                HistorialDeshacerBOX.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_MANDELBOX2DORIGINAL))
        End Select

        ' HistorialDeshacerF has a single template, so no Select is needed, and JSON_FORMULA is
        ' passed regardless of _Parametros.Algoritmo. As the last call, it runs only if every
        ' earlier deserialization completed without throwing.
        HistorialDeshacerF.AñadirRegistro(Serializador.DeserializaParametrosPortables(My.Resources.JSON_FORMULA))

    End Sub

End Class
