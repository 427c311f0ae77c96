Partial Module Diccionarios

    ''' <summary>
    ''' Fills ElementosIntegrados so a built-in element name can be turned into its save-culture
    ''' form and back. With UI text U and save text S for one palette, the first block adds U to S,
    ''' and the second block adds S to U when the languages differ. Looking up either name therefore
    ''' gives the other. The language test compares TwoLetterISOLanguageName only, so cultures such
    ''' as es-ES and es-MX count as one language and the reverse block is skipped. Running that
    ''' block with equal names would repeat every key and throw. Add also throws on a second call of
    ''' this method.
    ''' </summary>
    Friend Sub InicializaDiccionarioElementosIntegrados()

        '--- Paletas ---
        'Datos en ambos idiomas (*) para asegurarnos que los Keys sean estables para el fichero de guardado
        ElementosIntegrados.Add(Recursos.GetString("General_PaletaAleatoriaBYN", CIRecursos), Recursos.GetString("General_PaletaAleatoriaBYN", CIGuardar)) '(*)
        ' StringDictionary lowercases its keys, so lookups ignore case and two names that differ
        ' only in case are the same key. Palettes, the default legend and General_Anillos share
        ' this one key space. No two of them may share a name in the UI culture, or Add throws
        ' ArgumentException.
        ElementosIntegrados.Add(Recursos.GetString("General_PaletaAleatoriaRGB", CIRecursos), Recursos.GetString("General_PaletaAleatoriaRGB", CIGuardar)) '(*)
        ' The R, G and B random palettes each get their own pair. Together with RGB, BYN and the
        ' editor palette, they are the names PaletasVolatiles in Consultas reads in the save
        ' culture, which is the value side of these entries.
        ElementosIntegrados.Add(Recursos.GetString("General_PaletaAleatoriaR", CIRecursos), Recursos.GetString("General_PaletaAleatoriaR", CIGuardar)) '(*)
        ' A lookup by the UI text of this palette returns its save-culture name. That is the form
        ' Consultas.EsPaletaVolatil compares against.
        ElementosIntegrados.Add(Recursos.GetString("General_PaletaAleatoriaG", CIRecursos), Recursos.GetString("General_PaletaAleatoriaG", CIGuardar)) '(*)
        ' If both cultures give the same text for this resource, the entry maps the name to
        ' itself, and a lookup returns it unchanged.
        ElementosIntegrados.Add(Recursos.GetString("General_PaletaAleatoriaB", CIRecursos), Recursos.GetString("General_PaletaAleatoriaB", CIGuardar)) '(*)
        ' The Arcoiris palette is translated here but is neither in PaletasVolatiles nor in the
        ' EsPaletaEditable list. Consultas therefore treats it as neither volatile nor editable.
        ElementosIntegrados.Add(Recursos.GetString("General_PaletaArcoiris", CIRecursos), Recursos.GetString("General_PaletaArcoiris", CIGuardar)) '(*)
        ' The V0 banded and continuous palettes have resources of their own, distinct from
        ' General_PaletaBandeada and General_PaletaContinua below. EsPaletaEditable lists only
        ' that later pair, so a V0 name is not treated as editable.
        ElementosIntegrados.Add(Recursos.GetString("General_PaletaBandeadaV0", CIRecursos), Recursos.GetString("General_PaletaBandeadaV0", CIGuardar)) '(*)
        ElementosIntegrados.Add(Recursos.GetString("General_PaletaContinuaV0", CIRecursos), Recursos.GetString("General_PaletaContinuaV0", CIGuardar)) '(*)
        ' General_PaletaEditor is never added to this table, although Consultas matches it beside
        ' Bandeada and Continua. The StringDictionary indexer returns Nothing for the editor
        ' palette's name.
        ElementosIntegrados.Add(Recursos.GetString("General_PaletaBandeada", CIRecursos), Recursos.GetString("General_PaletaBandeada", CIGuardar)) '(*)
        ' Continua is matched by EsPaletaEditable in its save-culture form, which is the value
        ' this entry yields.
        ElementosIntegrados.Add(Recursos.GetString("General_PaletaContinua", CIRecursos), Recursos.GetString("General_PaletaContinua", CIGuardar)) '(*)

        '--- Leyendas ---
        ElementosIntegrados.Add(Recursos.GetString("General_STRPorDefecto", CIRecursos), Recursos.GetString("General_STRPorDefecto", CIGuardar)) '(*)

        '--- Otros ---
        ElementosIntegrados.Add(Recursos.GetString("General_Anillos", CIRecursos), Recursos.GetString("General_Anillos", CIGuardar)) '(*)

        'Completamos los idiomas opuestos (nota: puede haber repeticiones en caso de igualdad de idiomas)
        If CIGuardar.TwoLetterISOLanguageName <> CIRecursos.TwoLetterISOLanguageName Then

            '--- Paletas ---
            ElementosIntegrados.Add(Recursos.GetString("General_PaletaAleatoriaBYN", CIGuardar), Recursos.GetString("General_PaletaAleatoriaBYN", CIRecursos))
            ' Keys in this block are the save-culture names, added to the same dictionary that
            ' already holds the UI-culture keys from above. A name spelled the same in both
            ' languages, ignoring case, is already present, and Add throws ArgumentException.
            ' Every save name must therefore differ from every UI name, not only from its own
            ' counterpart.
            ElementosIntegrados.Add(Recursos.GetString("General_PaletaAleatoriaRGB", CIGuardar), Recursos.GetString("General_PaletaAleatoriaRGB", CIRecursos))
            ' Same resources as above with the cultures swapped. The save text of the R palette
            ' now leads back to its UI text, so a save-culture name, such as one read from a file,
            ' can be shown in the UI language.
            ElementosIntegrados.Add(Recursos.GetString("General_PaletaAleatoriaR", CIGuardar), Recursos.GetString("General_PaletaAleatoriaR", CIRecursos))
            ' Because StringDictionary lowercases keys, a save-culture name read in any case, for
            ' example all capitals, still finds this entry. The value keeps the exact case of the
            ' resource text.
            ElementosIntegrados.Add(Recursos.GetString("General_PaletaAleatoriaG", CIGuardar), Recursos.GetString("General_PaletaAleatoriaG", CIRecursos))
            ' As with every entry in this block, the value is the UI-culture text, read from
            ' CIRecursos.
            ElementosIntegrados.Add(Recursos.GetString("General_PaletaAleatoriaB", CIGuardar), Recursos.GetString("General_PaletaAleatoriaB", CIRecursos))
            ' Arcoiris gets the reverse mapping too, although Consultas neither carries it with
            ' the parameters nor opens it in the editor.
            ElementosIntegrados.Add(Recursos.GetString("General_PaletaArcoiris", CIGuardar), Recursos.GetString("General_PaletaArcoiris", CIRecursos))
            ' Both V0 palettes are reversed, like their non-V0 counterparts, so a saved V0 name
            ' resolves independently of the plain banded name.
            ElementosIntegrados.Add(Recursos.GetString("General_PaletaBandeadaV0", CIGuardar), Recursos.GetString("General_PaletaBandeadaV0", CIRecursos))
            ElementosIntegrados.Add(Recursos.GetString("General_PaletaContinuaV0", CIGuardar), Recursos.GetString("General_PaletaContinuaV0", CIRecursos))
            ' The banded and continuous palettes close the palette block. The legend and Anillos
            ' entries follow, under the same one-key-space rule.
            ElementosIntegrados.Add(Recursos.GetString("General_PaletaBandeada", CIGuardar), Recursos.GetString("General_PaletaBandeada", CIRecursos))
            ElementosIntegrados.Add(Recursos.GetString("General_PaletaContinua", CIGuardar), Recursos.GetString("General_PaletaContinua", CIRecursos))

            '--- Leyendas ---
            ElementosIntegrados.Add(Recursos.GetString("General_STRPorDefecto", CIGuardar), Recursos.GetString("General_STRPorDefecto", CIRecursos))

            '--- Otros ---
            ElementosIntegrados.Add(Recursos.GetString("General_Anillos", CIGuardar), Recursos.GetString("General_Anillos", CIRecursos))

        End If
    End Sub

    ''' <summary>
    ''' Maps a code read from a saved file to its AlgoritmoFractal type. Dictionary(Of String, ...)
    ''' here uses the default ordinal comparer, so codes match exactly and by case: "mandelbrot"
    ''' does not resolve. The hidden variants such as MANDELBROTM, NEWTONM or COLLATZM, and the
    ''' Simone and Lorenz attractors, have no code in this table. Reading them with the indexer
    ''' throws KeyNotFoundException.
    ''' </summary>
    Friend Sub InicializaDiccionarioCodigoAlgoritmoTipo()
        ' These six codes are not enum names and map onto existing types, so one type can be
        ' reached by two codes. "MANDELBROT2" and "MANDELBROT" both give MANDELBROT, and
        ' "MANDELBOX2D" gives MANDELBOX2DROUNDED. ToString on a type returns its enum name, never
        ' one of these six strings.
        CodigoAlgoritmoTipo.Add("MANDELBROT2", AlgoritmoFractal.MANDELBROT)
        ' JULIA2 and JULIA both resolve to JULIA, so after loading, the type does not record which
        ' of the two codes the file used.
        CodigoAlgoritmoTipo.Add("JULIA2", AlgoritmoFractal.JULIA)
        ' A bare MANDELBOX2D, with no shape in the code, resolves to the rounded variant, not to
        ' the original or the squared one.
        CodigoAlgoritmoTipo.Add("MANDELBOX2D", AlgoritmoFractal.MANDELBOX2DROUNDED)
        ' The short code spells the squared variant with SQRT. The enum name MANDELBOX2DSQUARED is
        ' added further down, so both strings reach the same member.
        CodigoAlgoritmoTipo.Add("MANDELBOX2DSQRT", AlgoritmoFractal.MANDELBOX2DSQUARED)
        ' XRAY with no shape follows the same default as MANDELBOX2D and resolves to the rounded
        ' X-ray type.
        CodigoAlgoritmoTipo.Add("MANDELBOX2DXRAY", AlgoritmoFractal.MANDELBOX2DROUNDEDXRAY)
        ' Squared plus X-ray in short form. The enum name MANDELBOX2DSQUAREDXRAY also resolves to
        ' this member further down.
        CodigoAlgoritmoTipo.Add("MANDELBOX2DSQRTXRAY", AlgoritmoFractal.MANDELBOX2DSQUAREDXRAY)
        ' From here on the key is the enum member name itself. Renaming a member changes the code
        ' it accepts, and a code under the old name no longer resolves. A new member must not
        ' spell one of the six codes above, or Add throws ArgumentException.
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.MANDELBROT.ToString, AlgoritmoFractal.MANDELBROT)
        ' ToString returns the member name as spelled in the Enum declaration. Visual Basic
        ' identifiers ignore case, so the spelling on this line does not decide the key; the
        ' declaration does, and the ordinal comparer accepts only that exact spelling.
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.MANDELBROTI.ToString, AlgoritmoFractal.MANDELBROTI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.JULIA.ToString, AlgoritmoFractal.JULIA)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.JULIAI.ToString, AlgoritmoFractal.JULIAI)
        ' Only the four normal and inverse Phoenix types get codes. PHOENIXMM and PHOENIXJM are in
        ' EsFamiliaPhoenix, but a code spelled with either name does not resolve here.
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.PHOENIXM.ToString, AlgoritmoFractal.PHOENIXM)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.PHOENIXMI.ToString, AlgoritmoFractal.PHOENIXMI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.PHOENIXJ.ToString, AlgoritmoFractal.PHOENIXJ)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.PHOENIXJI.ToString, AlgoritmoFractal.PHOENIXJI)
        ' Burning Ship, Spider, Manowar and Lambda follow the Phoenix pattern: four codes each,
        ' and none for the two mirror members.
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.BURNINGSHIPM.ToString, AlgoritmoFractal.BURNINGSHIPM)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.BURNINGSHIPMI.ToString, AlgoritmoFractal.BURNINGSHIPMI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.BURNINGSHIPJ.ToString, AlgoritmoFractal.BURNINGSHIPJ)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.BURNINGSHIPJI.ToString, AlgoritmoFractal.BURNINGSHIPJI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.SPIDERM.ToString, AlgoritmoFractal.SPIDERM)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.SPIDERMI.ToString, AlgoritmoFractal.SPIDERMI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.SPIDERJ.ToString, AlgoritmoFractal.SPIDERJ)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.SPIDERJI.ToString, AlgoritmoFractal.SPIDERJI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.MANOWARM.ToString, AlgoritmoFractal.MANOWARM)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.MANOWARMI.ToString, AlgoritmoFractal.MANOWARMI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.MANOWARJ.ToString, AlgoritmoFractal.MANOWARJ)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.MANOWARJI.ToString, AlgoritmoFractal.MANOWARJI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.LAMBDAM.ToString, AlgoritmoFractal.LAMBDAM)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.LAMBDAMI.ToString, AlgoritmoFractal.LAMBDAMI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.LAMBDAJ.ToString, AlgoritmoFractal.LAMBDAJ)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.LAMBDAJI.ToString, AlgoritmoFractal.LAMBDAJI)
        ' Magnet types 1 and 2 each get four codes. EsFamiliaMagnet covers all eight through
        ' EsMagnetTipo1 and EsMagnetTipo2.
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.MAGNET1M.ToString, AlgoritmoFractal.MAGNET1M)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.MAGNET1MI.ToString, AlgoritmoFractal.MAGNET1MI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.MAGNET1J.ToString, AlgoritmoFractal.MAGNET1J)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.MAGNET1JI.ToString, AlgoritmoFractal.MAGNET1JI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.MAGNET2M.ToString, AlgoritmoFractal.MAGNET2M)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.MAGNET2MI.ToString, AlgoritmoFractal.MAGNET2MI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.MAGNET2J.ToString, AlgoritmoFractal.MAGNET2J)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.MAGNET2JI.ToString, AlgoritmoFractal.MAGNET2JI)
        ' The root-finding methods come as plain and inverse pairs, eleven methods in all. Their
        ' mirror forms have no code.
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.NEWTON.ToString, AlgoritmoFractal.NEWTON)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.NEWTONI.ToString, AlgoritmoFractal.NEWTONI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.HALLEY.ToString, AlgoritmoFractal.HALLEY)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.HALLEYI.ToString, AlgoritmoFractal.HALLEYI)
        ' The key is SECANTE exactly as the enum spells it, so a file must carry the member name,
        ' not a translated or differently cased form.
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.SECANTE.ToString, AlgoritmoFractal.SECANTE)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.SECANTEI.ToString, AlgoritmoFractal.SECANTEI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.HOUSEHOLDER.ToString, AlgoritmoFractal.HOUSEHOLDER)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.HOUSEHOLDERI.ToString, AlgoritmoFractal.HOUSEHOLDERI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.SCHRODER.ToString, AlgoritmoFractal.SCHRODER)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.SCHRODERI.ToString, AlgoritmoFractal.SCHRODERI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.STEFFENSEN.ToString, AlgoritmoFractal.STEFFENSEN)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.STEFFENSENI.ToString, AlgoritmoFractal.STEFFENSENI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.LAGUERRE.ToString, AlgoritmoFractal.LAGUERRE)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.LAGUERREI.ToString, AlgoritmoFractal.LAGUERREI)
        ' MULLER and PARHALLEY are added here between LAGUERRE and WHITTAKER. The order of Add has
        ' no effect on lookups.
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.MULLER.ToString, AlgoritmoFractal.MULLER)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.MULLERI.ToString, AlgoritmoFractal.MULLERI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.PARHALLEY.ToString, AlgoritmoFractal.PARHALLEY)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.PARHALLEYI.ToString, AlgoritmoFractal.PARHALLEYI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.WHITTAKER.ToString, AlgoritmoFractal.WHITTAKER)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.WHITTAKERI.ToString, AlgoritmoFractal.WHITTAKERI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.CHEBYSHEV.ToString, AlgoritmoFractal.CHEBYSHEV)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.CHEBYSHEVI.ToString, AlgoritmoFractal.CHEBYSHEVI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.NOVAMN.ToString, AlgoritmoFractal.NOVAMN)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.NOVAMNI.ToString, AlgoritmoFractal.NOVAMNI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.NOVAJN.ToString, AlgoritmoFractal.NOVAJN)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.NOVAJNI.ToString, AlgoritmoFractal.NOVAJNI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.NOVAMH.ToString, AlgoritmoFractal.NOVAMH)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.NOVAMHI.ToString, AlgoritmoFractal.NOVAMHI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.NOVAJH.ToString, AlgoritmoFractal.NOVAJH)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.NOVAJHI.ToString, AlgoritmoFractal.NOVAJHI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.NOVAMHO.ToString, AlgoritmoFractal.NOVAMHO)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.NOVAMHOI.ToString, AlgoritmoFractal.NOVAMHOI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.NOVAJHO.ToString, AlgoritmoFractal.NOVAJHO)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.NOVAJHOI.ToString, AlgoritmoFractal.NOVAJHOI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.NOVAMSC.ToString, AlgoritmoFractal.NOVAMSC)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.NOVAMSCI.ToString, AlgoritmoFractal.NOVAMSCI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.NOVAJSC.ToString, AlgoritmoFractal.NOVAJSC)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.NOVAJSCI.ToString, AlgoritmoFractal.NOVAJSCI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.NOVAMW.ToString, AlgoritmoFractal.NOVAMW)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.NOVAMWI.ToString, AlgoritmoFractal.NOVAMWI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.NOVAJW.ToString, AlgoritmoFractal.NOVAJW)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.NOVAJWI.ToString, AlgoritmoFractal.NOVAJWI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.NOVAMC.ToString, AlgoritmoFractal.NOVAMC)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.NOVAMCI.ToString, AlgoritmoFractal.NOVAMCI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.NOVAJC.ToString, AlgoritmoFractal.NOVAJC)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.NOVAJCI.ToString, AlgoritmoFractal.NOVAJCI)
        ' FATOU and FATOUI have codes. FATOUM gets a name in TipoAlgoritmoNombre but no code here.
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.FATOU.ToString, AlgoritmoFractal.FATOU)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.FATOUI.ToString, AlgoritmoFractal.FATOUI)
        ' Collatz follows Fatou: plain and inverse codes only.
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.COLLATZ.ToString, AlgoritmoFractal.COLLATZ)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.COLLATZI.ToString, AlgoritmoFractal.COLLATZI)
        ' All four bifurcation types named in this file get codes, the two Lyapunov types first.
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.BIFLYAPUNOVL.ToString, AlgoritmoFractal.BIFLYAPUNOVL)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.BIFLYAPUNOVM.ToString, AlgoritmoFractal.BIFLYAPUNOVM)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.BIFLOGISTICA.ToString, AlgoritmoFractal.BIFLOGISTICA)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.BIFMANDELBROT.ToString, AlgoritmoFractal.BIFMANDELBROT)
        ' All four Buddhabrot variants resolve by enum name. The homogeneous ones are the members
        ' EsAlgoritmoNubeAleatoria leaves out.
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.BUDDHABROT.ToString, AlgoritmoFractal.BUDDHABROT)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.ANTIBUDDHABROT.ToString, AlgoritmoFractal.ANTIBUDDHABROT)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.BUDDHABROT_HOMOGENEO.ToString, AlgoritmoFractal.BUDDHABROT_HOMOGENEO)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.ANTIBUDDHABROT_HOMOGENEO.ToString, AlgoritmoFractal.ANTIBUDDHABROT_HOMOGENEO)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.MANDELBOX2DORIGINAL.ToString, AlgoritmoFractal.MANDELBOX2DORIGINAL)
        ' MANDELBOX2DROUNDED and MANDELBOX2DSQUARED, with their XRAY forms, also answer to the
        ' short codes at the top of this method. MANDELBOX2DORIGINAL and its XRAY form resolve
        ' only by enum name.
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.MANDELBOX2DROUNDED.ToString, AlgoritmoFractal.MANDELBOX2DROUNDED)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.MANDELBOX2DSQUARED.ToString, AlgoritmoFractal.MANDELBOX2DSQUARED)
        ' The three X-ray codes map to the types that TieneColoracionIntegrada reports as
        ' self-coloured.
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.MANDELBOX2DORIGINALXRAY.ToString, AlgoritmoFractal.MANDELBOX2DORIGINALXRAY)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.MANDELBOX2DROUNDEDXRAY.ToString, AlgoritmoFractal.MANDELBOX2DROUNDEDXRAY)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.MANDELBOX2DSQUAREDXRAY.ToString, AlgoritmoFractal.MANDELBOX2DSQUAREDXRAY)
        ' IFS_GENERICO gets a code, but its display name is the fixed text IFS, and it gets no
        ' sample key in InicializaDiccionariosCarga.
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_GENERICO.ToString, AlgoritmoFractal.IFS_GENERICO)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_BARNSLEY_FERN.ToString, AlgoritmoFractal.IFS_BARNSLEY_FERN)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_BARNSLEY_DRAGON.ToString, AlgoritmoFractal.IFS_BARNSLEY_DRAGON)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_HEIGHWAY_DRAGON.ToString, AlgoritmoFractal.IFS_HEIGHWAY_DRAGON)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_GOLDEN_DRAGON.ToString, AlgoritmoFractal.IFS_GOLDEN_DRAGON)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_LEVY_CURVE.ToString, AlgoritmoFractal.IFS_LEVY_CURVE)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_KOCH_CURVE.ToString, AlgoritmoFractal.IFS_KOCH_CURVE)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_KIESSWETTER_CURVE.ToString, AlgoritmoFractal.IFS_KIESSWETTER_CURVE)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_CANTOR_SET.ToString, AlgoritmoFractal.IFS_CANTOR_SET)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_CRABS_PROCESSION.ToString, AlgoritmoFractal.IFS_CRABS_PROCESSION)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_SIERPINSKI_TRIANGLE.ToString, AlgoritmoFractal.IFS_SIERPINSKI_TRIANGLE)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_VEGETAL_TAPESTRY.ToString, AlgoritmoFractal.IFS_VEGETAL_TAPESTRY)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_PENTADENDRITE.ToString, AlgoritmoFractal.IFS_PENTADENDRITE)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_TREE_01.ToString, AlgoritmoFractal.IFS_TREE_01)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_TREE_02.ToString, AlgoritmoFractal.IFS_TREE_02)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_TREE_03.ToString, AlgoritmoFractal.IFS_TREE_03)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_MAPLE_LEAF.ToString, AlgoritmoFractal.IFS_MAPLE_LEAF)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_LEAF.ToString, AlgoritmoFractal.IFS_LEAF)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_TWIG.ToString, AlgoritmoFractal.IFS_TWIG)
        ' Unlike the other families, the formula types have codes for FORMULAMM and FORMULAJM as
        ' well. FORMULAJM is the upper bound of the EsModoMirror range.
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.FORMULAM.ToString, AlgoritmoFractal.FORMULAM)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.FORMULAMI.ToString, AlgoritmoFractal.FORMULAMI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.FORMULAMM.ToString, AlgoritmoFractal.FORMULAMM)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.FORMULAJ.ToString, AlgoritmoFractal.FORMULAJ)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.FORMULAJI.ToString, AlgoritmoFractal.FORMULAJI)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.FORMULAJM.ToString, AlgoritmoFractal.FORMULAJM)
        ' IFS_TREE_04 is the lower bound of the second IFS range in EsFamiliaIFS, which runs to
        ' IFS_DURER_PENTAGONS. These IFS codes come after the formula codes, which changes nothing
        ' for lookups.
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_TREE_04.ToString, AlgoritmoFractal.IFS_TREE_04)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_SIERPINSKI_ITERATIONS.ToString, AlgoritmoFractal.IFS_SIERPINSKI_ITERATIONS)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_SIERPINSKI_CARPET.ToString, AlgoritmoFractal.IFS_SIERPINSKI_CARPET)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_SIERPINSKI_PENTAGON.ToString, AlgoritmoFractal.IFS_SIERPINSKI_PENTAGON)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_KOCH_SNOWFLAKE.ToString, AlgoritmoFractal.IFS_KOCH_SNOWFLAKE)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_KOCH_ANTI_SNOWFLAKE.ToString, AlgoritmoFractal.IFS_KOCH_ANTI_SNOWFLAKE)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_LEVY_DIAMONDS.ToString, AlgoritmoFractal.IFS_LEVY_DIAMONDS)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_Z2_GOLDEN_DRAGON.ToString, AlgoritmoFractal.IFS_Z2_GOLDEN_DRAGON)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_Z2_HEIGHWAY_DRAGON.ToString, AlgoritmoFractal.IFS_Z2_HEIGHWAY_DRAGON)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_TWIN_DRAGON.ToString, AlgoritmoFractal.IFS_TWIN_DRAGON)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_SPACE_FILLING_CURVE.ToString, AlgoritmoFractal.IFS_SPACE_FILLING_CURVE)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_SYMMETRIC_BINARY_TREE.ToString, AlgoritmoFractal.IFS_SYMMETRIC_BINARY_TREE)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_TERDRAGON.ToString, AlgoritmoFractal.IFS_TERDRAGON)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_MC_WORTER_PENTIGREE.ToString, AlgoritmoFractal.IFS_MC_WORTER_PENTIGREE)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_FUDGEFLAKE.ToString, AlgoritmoFractal.IFS_FUDGEFLAKE)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_FLOW_SNAKE.ToString, AlgoritmoFractal.IFS_FLOW_SNAKE)
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_DURER_PENTAGONS.ToString, AlgoritmoFractal.IFS_DURER_PENTAGONS)
        ' EsFamiliaIFS names IFS_LEVY_CURVE_TREE on its own beside its two ranges, so it counts as
        ' IFS whatever its place in the enumeration.
        CodigoAlgoritmoTipo.Add(AlgoritmoFractal.IFS_LEVY_CURVE_TREE.ToString, AlgoritmoFractal.IFS_LEVY_CURVE_TREE)
    End Sub

    ''' <summary>
    ''' Builds each type's display name from the main menu texts, so MainFormInstance must exist
    ''' with its Text already in the active language. The texts are read once, and changing the menu
    ''' language afterwards leaves these names unchanged. A type with no entry here makes the
    ''' indexer throw KeyNotFoundException.
    ''' </summary>
    Friend Sub InicializaDiccionarioTipoAlgoritmoNombre()

        ' Each type must point at its own submenu. Pointing two types at one submenu gives them
        ' the same name and raises no error.
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.MANDELBROT, MainFormInstance.SubmenuNuevoMandelbrot.Text)
        ' Keys are the enum values themselves, so this table has none of the spelling or case
        ' concerns of CodigoAlgoritmoTipo.
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.MANDELBROTI, MainFormInstance.SubmenuNuevoMandelbrotI.Text)
        ' JULIA has two codes in CodigoAlgoritmoTipo but one name here. Reading either code and
        ' then naming the type gives this text.
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.JULIA, MainFormInstance.SubmenuNuevoJulia.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.JULIAI, MainFormInstance.SubmenuNuevoJuliaI.Text)
        ' The Phoenix J types take their names from SubmenuNuevoPhoenixJ and
        ' SubmenuNuevoPhoenixJI. The PhoenixJA and PhoenixJIA submenus feed only the _A sample
        ' keys.
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.PHOENIXM, MainFormInstance.SubmenuNuevoPhoenixM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.PHOENIXMI, MainFormInstance.SubmenuNuevoPhoenixMI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.PHOENIXJ, MainFormInstance.SubmenuNuevoPhoenixJ.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.PHOENIXJI, MainFormInstance.SubmenuNuevoPhoenixJI.Text)
        ' Burning Ship through Magnet 2 are named from their plain, non-A submenus, four types per
        ' family.
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.BURNINGSHIPM, MainFormInstance.SubmenuNuevoBurningShipM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.BURNINGSHIPMI, MainFormInstance.SubmenuNuevoBurningShipMI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.BURNINGSHIPJ, MainFormInstance.SubmenuNuevoBurningShipJ.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.BURNINGSHIPJI, MainFormInstance.SubmenuNuevoBurningShipJI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.SPIDERM, MainFormInstance.SubmenuNuevoSpiderM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.SPIDERMI, MainFormInstance.SubmenuNuevoSpiderMI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.SPIDERJ, MainFormInstance.SubmenuNuevoSpiderJ.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.SPIDERJI, MainFormInstance.SubmenuNuevoSpiderJI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.MANOWARM, MainFormInstance.SubmenuNuevoManowarM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.MANOWARMI, MainFormInstance.SubmenuNuevoManowarMI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.MANOWARJ, MainFormInstance.SubmenuNuevoManowarJ.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.MANOWARJI, MainFormInstance.SubmenuNuevoManowarJI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.LAMBDAM, MainFormInstance.SubmenuNuevoLambdaM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.LAMBDAMI, MainFormInstance.SubmenuNuevoLambdaMI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.LAMBDAJ, MainFormInstance.SubmenuNuevoLambdaJ.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.LAMBDAJI, MainFormInstance.SubmenuNuevoLambdaJI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.MAGNET1M, MainFormInstance.SubmenuNuevoMagnet1M.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.MAGNET1MI, MainFormInstance.SubmenuNuevoMagnet1MI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.MAGNET1J, MainFormInstance.SubmenuNuevoMagnet1J.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.MAGNET1JI, MainFormInstance.SubmenuNuevoMagnet1JI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.MAGNET2M, MainFormInstance.SubmenuNuevoMagnet2M.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.MAGNET2MI, MainFormInstance.SubmenuNuevoMagnet2MI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.MAGNET2J, MainFormInstance.SubmenuNuevoMagnet2J.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.MAGNET2JI, MainFormInstance.SubmenuNuevoMagnet2JI.Text)
        ' The eleven root-finding methods are named in plain and inverse pairs, matching the codes
        ' in CodigoAlgoritmoTipo.
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NEWTON, MainFormInstance.SubmenuNuevoNewton.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NEWTONI, MainFormInstance.SubmenuNuevoNewtonI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.HALLEY, MainFormInstance.SubmenuNuevoHalley.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.HALLEYI, MainFormInstance.SubmenuNuevoHalleyI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.SECANTE, MainFormInstance.SubmenuNuevoSecante.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.SECANTEI, MainFormInstance.SubmenuNuevoSecanteI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.HOUSEHOLDER, MainFormInstance.SubmenuNuevoHouseholder.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.HOUSEHOLDERI, MainFormInstance.SubmenuNuevoHouseholderI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.SCHRODER, MainFormInstance.SubmenuNuevoSchroder.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.SCHRODERI, MainFormInstance.SubmenuNuevoSchroderI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.STEFFENSEN, MainFormInstance.SubmenuNuevoSteffensen.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.STEFFENSENI, MainFormInstance.SubmenuNuevoSteffensenI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.LAGUERRE, MainFormInstance.SubmenuNuevoLaguerre.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.LAGUERREI, MainFormInstance.SubmenuNuevoLaguerreI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.MULLER, MainFormInstance.SubmenuNuevoMuller.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.MULLERI, MainFormInstance.SubmenuNuevoMullerI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.PARHALLEY, MainFormInstance.SubmenuNuevoParhalley.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.PARHALLEYI, MainFormInstance.SubmenuNuevoParhalleyI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.WHITTAKER, MainFormInstance.SubmenuNuevoWhittaker.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.WHITTAKERI, MainFormInstance.SubmenuNuevoWhittakerI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.CHEBYSHEV, MainFormInstance.SubmenuNuevoChebyshev.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.CHEBYSHEVI, MainFormInstance.SubmenuNuevoChebyshevI.Text)
        ' Twenty-four Nova names, one per Nova code. After stripping, two Nova names that differ
        ' only by a tag would become equal.
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAMN, MainFormInstance.SubmenuNuevoNovaMN.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAMNI, MainFormInstance.SubmenuNuevoNovaMNI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAJN, MainFormInstance.SubmenuNuevoNovaJN.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAJNI, MainFormInstance.SubmenuNuevoNovaJNI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAMH, MainFormInstance.SubmenuNuevoNovaMH.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAMHI, MainFormInstance.SubmenuNuevoNovaMHI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAJH, MainFormInstance.SubmenuNuevoNovaJH.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAJHI, MainFormInstance.SubmenuNuevoNovaJHI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAMHO, MainFormInstance.SubmenuNuevoNovaMHO.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAMHOI, MainFormInstance.SubmenuNuevoNovaMHOI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAJHO, MainFormInstance.SubmenuNuevoNovaJHO.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAJHOI, MainFormInstance.SubmenuNuevoNovaJHOI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAMSC, MainFormInstance.SubmenuNuevoNovaMSC.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAMSCI, MainFormInstance.SubmenuNuevoNovaMSCI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAJSC, MainFormInstance.SubmenuNuevoNovaJSC.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAJSCI, MainFormInstance.SubmenuNuevoNovaJSCI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAMW, MainFormInstance.SubmenuNuevoNovaMW.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAMWI, MainFormInstance.SubmenuNuevoNovaMWI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAJW, MainFormInstance.SubmenuNuevoNovaJW.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAJWI, MainFormInstance.SubmenuNuevoNovaJWI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAMC, MainFormInstance.SubmenuNuevoNovaMC.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAMCI, MainFormInstance.SubmenuNuevoNovaMCI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAJC, MainFormInstance.SubmenuNuevoNovaJC.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAJCI, MainFormInstance.SubmenuNuevoNovaJCI.Text)
        ' FATOU is named from SubmenuNuevoFatou, not from the FatouA submenu that gives the
        ' ~FATOU_A sample key.
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.FATOU, MainFormInstance.SubmenuNuevoFatou.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.FATOUI, MainFormInstance.SubmenuNuevoFatouI.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.COLLATZ, MainFormInstance.SubmenuNuevoCollatz.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.COLLATZI, MainFormInstance.SubmenuNuevoCollatzI.Text)
        ' The Lyapunov names come from the plain submenus. The Aleatorio submenus of the same two
        ' types are used only for their _A sample keys.
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.BIFLOGISTICA, MainFormInstance.SubmenuNuevoBifurcacionLogistica.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.BIFMANDELBROT, MainFormInstance.SubmenuNuevoBifurcacionMandelbrot.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.BIFLYAPUNOVL, MainFormInstance.SubmenuNuevoBifurcacionLyapunovLogistica.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.BIFLYAPUNOVM, MainFormInstance.SubmenuNuevoBifurcacionLyapunovMandelbrot.Text)
        ' The four Buddhabrot names, each from its own submenu.
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.BUDDHABROT, MainFormInstance.SubmenuNuevoBuddhabrot.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.ANTIBUDDHABROT, MainFormInstance.SubmenuNuevoAntibuddhabrot.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.BUDDHABROT_HOMOGENEO, MainFormInstance.SubmenuNuevoBuddhabrotHomogeneo.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.ANTIBUDDHABROT_HOMOGENEO, MainFormInstance.SubmenuNuevoAntibuddhabrotHomogeneo.Text)
        ' The two attractors are named here and have sample keys, but they have no entry in
        ' CodigoAlgoritmoTipo.
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.SIMONE_ATTRACTOR, MainFormInstance.SubmenuNuevoAtractorSimone.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.LORENZ_ATTRACTOR, MainFormInstance.SubmenuNuevoAtractorLorenz.Text)
        ' The six Mandelbox types are named from their plain submenus. The submenus with A give
        ' only the _A sample keys.
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.MANDELBOX2DORIGINAL, MainFormInstance.SubmenuNuevoMandelbox2DO.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.MANDELBOX2DROUNDED, MainFormInstance.SubmenuNuevoMandelbox2DR.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.MANDELBOX2DSQUARED, MainFormInstance.SubmenuNuevoMandelbox2DS.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.MANDELBOX2DORIGINALXRAY, MainFormInstance.SubmenuNuevoMandelbox2DOXRay.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.MANDELBOX2DROUNDEDXRAY, MainFormInstance.SubmenuNuevoMandelbox2DRXRay.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.MANDELBOX2DSQUAREDXRAY, MainFormInstance.SubmenuNuevoMandelbox2DSXRay.Text)
        ' IFS_GENERICO takes a fixed text rather than a menu text, so its name is the same in
        ' every UI language.
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_GENERICO, "IFS")
        ' The named IFS types. Their submenu field names mostly follow the enum names up to
        ' IFS_TWIG.
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_BARNSLEY_FERN, MainFormInstance.SubmenuNuevoIFSBarnsleyFern.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_BARNSLEY_DRAGON, MainFormInstance.SubmenuNuevoIFSBarnsleyDragon.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_HEIGHWAY_DRAGON, MainFormInstance.SubmenuNuevoIFSHeighwayDragon.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_GOLDEN_DRAGON, MainFormInstance.SubmenuNuevoIFSGoldenDragon.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_LEVY_CURVE, MainFormInstance.SubmenuNuevoIFSLevyCurve.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_KOCH_CURVE, MainFormInstance.SubmenuNuevoIFSKochCurve.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_KIESSWETTER_CURVE, MainFormInstance.SubmenuNuevoIFSKiesswetterCurve.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_CANTOR_SET, MainFormInstance.SubmenuNuevoIFSCantorSet.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_CRABS_PROCESSION, MainFormInstance.SubmenuNuevoIFSCrabsProcession.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_SIERPINSKI_TRIANGLE, MainFormInstance.SubmenuNuevoIFSSierpinskiTriangle.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_VEGETAL_TAPESTRY, MainFormInstance.SubmenuNuevoIFSVegetalTapestry.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_PENTADENDRITE, MainFormInstance.SubmenuNuevoIFSPentadendrite.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_TREE_01, MainFormInstance.SubmenuNuevoIFSTree01.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_TREE_02, MainFormInstance.SubmenuNuevoIFSTree02.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_TREE_03, MainFormInstance.SubmenuNuevoIFSTree03.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_MAPLE_LEAF, MainFormInstance.SubmenuNuevoIFSMapleLeaf.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_LEAF, MainFormInstance.SubmenuNuevoIFSLeaf.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_TWIG, MainFormInstance.SubmenuNuevoIFSTwig.Text)
        ' From here the submenu field names differ from the enum names, for example
        ' SubmenuNuevoIFSArbolBinarioSimetrico for IFS_SYMMETRIC_BINARY_TREE. Each pairing is
        ' written by hand and must be checked against its own member.
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_SYMMETRIC_BINARY_TREE, MainFormInstance.SubmenuNuevoIFSArbolBinarioSimetrico.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_TREE_04, MainFormInstance.SubmenuNuevoIFSArbol04.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_MC_WORTER_PENTIGREE, MainFormInstance.SubmenuNuevoIFSPentigreeDeMcWorter.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_Z2_HEIGHWAY_DRAGON, MainFormInstance.SubmenuNuevoIFSDragonDeHeighwayZ2.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_Z2_GOLDEN_DRAGON, MainFormInstance.SubmenuNuevoIFSDragonAureoZ2.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_TWIN_DRAGON, MainFormInstance.SubmenuNuevoIFSDragonGemelo.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_TERDRAGON, MainFormInstance.SubmenuNuevoIFSTerdragon.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_FLOW_SNAKE, MainFormInstance.SubmenuNuevoIFSRastroDeSerpiente.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_LEVY_DIAMONDS, MainFormInstance.SubmenuNuevoIFSDiamanteDeLevy.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_KOCH_SNOWFLAKE, MainFormInstance.SubmenuNuevoIFSCopoDeKoch.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_KOCH_ANTI_SNOWFLAKE, MainFormInstance.SubmenuNuevoIFSAnticopoDeKoch.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_FUDGEFLAKE, MainFormInstance.SubmenuNuevoIFSCopoFudge.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_SIERPINSKI_ITERATIONS, MainFormInstance.SubmenuNuevoIFSIteracionesDeSierpinski.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_SIERPINSKI_CARPET, MainFormInstance.SubmenuNuevoIFSAlfombraDeSierpinski.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_SIERPINSKI_PENTAGON, MainFormInstance.SubmenuNuevoIFSPentagonoDeSierpinski.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_DURER_PENTAGONS, MainFormInstance.SubmenuNuevoIFSPentagonosDeDurer.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_LEVY_CURVE_TREE, MainFormInstance.SubmenuNuevoIFSArbolCurvaDeLevy.Text)
        ' The space-filling curve closes the IFS list here and in InicializaDiccionariosCarga,
        ' where the same submenu gives its sample text.
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.IFS_SPACE_FILLING_CURVE, MainFormInstance.SubmenuNuevoIFSCurvaSpaceFilling.Text)
        ' All six formula types receive the same General_Formula text, so the names in this table
        ' are not unique. A name alone cannot tell FORMULAM from FORMULAJ, and any search by name
        ' would find just one of them.
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.FORMULAM, Recursos.GetString("General_Formula", CIRecursos))
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.FORMULAMI, Recursos.GetString("General_Formula", CIRecursos))
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.FORMULAMM, Recursos.GetString("General_Formula", CIRecursos))
        ' Mode and plane cannot be read from a formula type's name. EsModoMandelbrot, EsModoJulia
        ' and EsModoInverso must be asked with the type itself.
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.FORMULAJ, Recursos.GetString("General_Formula", CIRecursos))
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.FORMULAJI, Recursos.GetString("General_Formula", CIRecursos))
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.FORMULAJM, Recursos.GetString("General_Formula", CIRecursos))
        'Ocultos
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.MANDELBROTM, MainFormInstance.SubmenuNuevoMandelbrotM.Text)
        ' The hidden types from MANDELBROTM to COLLATZM get a name here but no code in
        ' CodigoAlgoritmoTipo. They can be named, but they cannot be read back from a code through
        ' that table.
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.JULIAM, MainFormInstance.SubmenuNuevoJuliaM.Text)
        ' Each hidden mirror type is named from its own M-suffixed submenu, in the same pairs as
        ' the visible ones.
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.PHOENIXMM, MainFormInstance.SubmenuNuevoPhoenixMM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.PHOENIXJM, MainFormInstance.SubmenuNuevoPhoenixJM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.BURNINGSHIPMM, MainFormInstance.SubmenuNuevoBurningShipMM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.BURNINGSHIPJM, MainFormInstance.SubmenuNuevoBurningShipJM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.SPIDERMM, MainFormInstance.SubmenuNuevoSpiderMM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.SPIDERJM, MainFormInstance.SubmenuNuevoSpiderJM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.MANOWARMM, MainFormInstance.SubmenuNuevoManowarMM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.MANOWARJM, MainFormInstance.SubmenuNuevoManowarJM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.LAMBDAMM, MainFormInstance.SubmenuNuevoLambdaMM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.LAMBDAJM, MainFormInstance.SubmenuNuevoLambdaJM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.MAGNET1MM, MainFormInstance.SubmenuNuevoMagnet1MM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.MAGNET1JM, MainFormInstance.SubmenuNuevoMagnet1JM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.MAGNET2MM, MainFormInstance.SubmenuNuevoMagnet2MM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.MAGNET2JM, MainFormInstance.SubmenuNuevoMagnet2JM.Text)
        ' All eleven root-finding methods have a mirror name, including SECANTEM, LAGUERREM,
        ' MULLERM, PARHALLEYM and STEFFENSENM.
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NEWTONM, MainFormInstance.SubmenuNuevoNewtonM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.HALLEYM, MainFormInstance.SubmenuNuevoHalleyM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.SECANTEM, MainFormInstance.SubmenuNuevoSecanteM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.HOUSEHOLDERM, MainFormInstance.SubmenuNuevoHouseholderM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.SCHRODERM, MainFormInstance.SubmenuNuevoSchroderM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.STEFFENSENM, MainFormInstance.SubmenuNuevoSteffensenM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.LAGUERREM, MainFormInstance.SubmenuNuevoLaguerreM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.MULLERM, MainFormInstance.SubmenuNuevoMullerM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.PARHALLEYM, MainFormInstance.SubmenuNuevoParhalleyM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.WHITTAKERM, MainFormInstance.SubmenuNuevoWhittakerM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.CHEBYSHEVM, MainFormInstance.SubmenuNuevoChebyshevM.Text)
        ' Mirror Nova names, twelve in all: six methods in both modes.
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAMNM, MainFormInstance.SubmenuNuevoNovaMNM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAJNM, MainFormInstance.SubmenuNuevoNovaJNM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAMHM, MainFormInstance.SubmenuNuevoNovaMHM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAJHM, MainFormInstance.SubmenuNuevoNovaJHM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAMHOM, MainFormInstance.SubmenuNuevoNovaMHOM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAJHOM, MainFormInstance.SubmenuNuevoNovaJHOM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAMSCM, MainFormInstance.SubmenuNuevoNovaMSCM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAJSCM, MainFormInstance.SubmenuNuevoNovaJSCM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAMWM, MainFormInstance.SubmenuNuevoNovaMWM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAJWM, MainFormInstance.SubmenuNuevoNovaJWM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAMCM, MainFormInstance.SubmenuNuevoNovaMCM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.NOVAJCM, MainFormInstance.SubmenuNuevoNovaJCM.Text)
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.FATOUM, MainFormInstance.SubmenuNuevoFatouM.Text)
        ' COLLATZM is the last hidden type named. The stripping loop below then rewrites every
        ' entry, hidden ones included.
        TipoAlgoritmoNombre.Add(AlgoritmoFractal.COLLATZM, MainFormInstance.SubmenuNuevoCollatzM.Text)
        'Quitamos los (aleatorio) o similar, para indizar por Key bien
        'No podemos hacerlo directamente sobre el bucle, por eso utilizamos una copia para iterar
        Dim AlgoritmosFractalClaves(TipoAlgoritmoNombre.Keys.Count - 1) As AlgoritmoFractal
        ' Holds one name at a time while the loop rewrites it. It is not read after the loop.
        Dim Valor As String
        ' CopyTo fills the array from index 0. It throws ArgumentException if the array holds
        ' fewer than Count slots, so the size above must come from the same dictionary.
        TipoAlgoritmoNombre.Keys.CopyTo(AlgoritmosFractalClaves, 0)
        ' The loop walks the snapshot array. Each write below overwrites a value under an existing
        ' key, so the key set stays equal to the snapshot throughout.
        For Each Codigo As AlgoritmoFractal In AlgoritmosFractalClaves
            ' Every Codigo comes from the dictionary's own keys, so this read always finds an
            ' entry.
            Valor = TipoAlgoritmoNombre(Codigo)
            ' CompareMethod.Text makes each match ignore case, so "(Random)" and "(RANDOM)" are
            ' removed too. Count -1 removes every occurrence from position 1 onwards. Example:
            ' "Name (Random)" becomes "Name " and, after Trim, "Name". A tag in the middle leaves
            ' a double space: "A (random) B" becomes "A  B", because Trim only cuts the ends.
            Valor = Replace(Valor, "(aleatorio)", "", 1, -1, CompareMethod.Text)
            ' The English tags are stripped as well as the Spanish ones, so names built under
            ' either UI language lose the same tags. Any other suffix stays in the name.
            Valor = Replace(Valor, "(random)", "", 1, -1, CompareMethod.Text)
            ' Each Replace works on the previous result, so tags combine. "X (random) (classic)"
            ' becomes "X  (classic)", then "X  ", then "X" after Trim.
            Valor = Replace(Valor, "(clásico)", "", 1, -1, CompareMethod.Text)
            ' The English tag, written without the accent that the Spanish tag above carries.
            Valor = Replace(Valor, "(classic)", "", 1, -1, CompareMethod.Text)
            ' The fixed IFS text and the General_Formula texts go through the same stripping as
            ' the menu texts.
            Valor = Trim(Valor)
            ' From here on these names can differ from the raw menu texts kept in
            ' AlgoritmoCargaNombre and NombreAlgoritmoFormulaJSON. A string taken from one table
            ' need not match the same algorithm's string in another.
            TipoAlgoritmoNombre(Codigo) = Valor
        Next

    End Sub

    ''' <summary>
    ''' Names each orbit trap for display. Some names are fixed literals such as "NINGUNA",
    ''' "HORIZONTAL" or "DIAGONAL-A" and stay the same in every UI language, while the rest come
    ''' from CIRecursos. DameClaveTipoTrampaNombre searches these values, so each must be unique,
    ''' and the text searched for must be in the same language.
    ''' </summary>
    Friend Sub InicializaDiccionariosTrampa()
        'Diferencias con MandelVu y otros programas
        '[+] 84 = Mantíz
        '[+] 85 = Abeja
        '[+] 87 = Dardo
        'Implementación propia
        'Solo tienen F() y no CI()
        '[+] 0=N, 1=H, 2=V, 3=+, 4=/, 5=\, 6=X y F(Z.R,Z.I)=300+Z.R*300 ... nota: adaptado la función para no tener que recurrir a la compleja
        ''Con CI()
        '[+10-52] = Estrellas dobles y triples
        '[+86] = '[-] Sin sentido, no pueden haber 2 '1x1
        '[+11-43] = Triples: D, ff, DD, ff o fff (pero solo las que tienen sentido)
        '[+81] = [-] No funcionan
        '[+80]
        'Con dobles recursos 'SJ' y 'SC' en tooltips
        'Con abreviaturas
        'No hay shift
        'Reglas del diccionario
        '[1] No se puede capturar CI(), pues tiene que ser conocido rápido
        '[2] No se puede capturar X y Y, pues no tendría sentido
        '[3] No se puede capturar CI() y F(Z0.R,Z0.I), pues Z0 es diferente de CI() y no tiene sentido
        '[4] No se puede capturar CI() y F(Z.R,Z.I), pues Z varía su valor a lo largo de la indagación y no tiene sentido
        '[5] No se permite que A, N, B siendo A>=0 and b>=0 and N>=0 (son enteros o double estables)
        '[6] No se puede capturar CI() y F(N,A,B) si N>=0 and A>=0 and B>=0 (son enteros o double estables)
        '[7] Solo se almacena el primer indice que calcula cada Tuple(Of AlgoritmoTrampaOrbital, Integer)
        '[8] Si hay proceso previo a captura, entonces primero se guarda el nuevo procesado y después el inicial
        '[9] En el caso de algoritmos de 4-5 dimensiones (tipo NOVA) solo se verifica el plano Z0=0+Ci()

        'Originales de Mandelbrot set Viewer
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.NINGUNA, "NINGUNA")
        ' Literal names are not localized. DameClaveTipoTrampaNombre matches them exactly and by
        ' case, so "horizontal" is not found.
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.HORIZONTAL, "HORIZONTAL") 'G(0;0)
        ' VERTICAL, like HORIZONTAL, is a literal and stays the same in every UI language.
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.VERTICAL, "VERTICAL") 'G(0;0)
        ' CRUZ is localized from Trampa_Cruz in CIRecursos. Its displayed name, and the text
        ' DameClaveTipoTrampaNombre must be given, change with the UI language.
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.CRUZ, Recursos.GetString("Trampa_Cruz", CIRecursos)) 'G(0;0)
        ' The mini variant reuses the base resource with a literal "MINI-" prefix: if Trampa_Cruz
        ' reads X, this name is "MINI-X". The two names stay distinct only while the prefix is
        ' kept.
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.MINICRUZ, "MINI-" + Recursos.GetString("Trampa_Cruz", CIRecursos)) 'G(0;0)
        ' The display name DIAGONAL-A has a hyphen that the member name DIAGONALA lacks, so
        ' ToString on the member does not give the name stored here.
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.DIAGONALA, "DIAGONAL-A") 'G(0;0)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.DIAGONALB, "DIAGONAL-B") 'G(0;0)
        ' ASPA and MINIASPA pair up the same way as CRUZ and MINICRUZ.
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.ASPA, Recursos.GetString("Trampa_Aspa", CIRecursos)) 'G(0;0)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.MINIASPA, "MINI-" + Recursos.GetString("Trampa_Aspa", CIRecursos)) 'G(0;0)
        ' CORAZON and its H form each read their own resource. EsTrampaAnular in Consultas reports
        ' CORAZONH as annular and CORAZON as solid.
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.CORAZON, Recursos.GetString("Trampa_Corazon", CIRecursos)) 'G(0;0)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.CORAZONH, Recursos.GetString("Trampa_CorazonH", CIRecursos)) 'G(0;0)
        ' Same split for the cardioid: only CARDIOIDEH is in the annular list.
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.CARDIOIDE, Recursos.GetString("Trampa_Cardioide", CIRecursos)) 'G(0;0)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.CARDIOIDEH, Recursos.GetString("Trampa_CardioideH", CIRecursos)) 'G(0;0)
        ' Stars come in solid and H pairs from 02 to 12. Every H form, the thick and slim variants
        ' of 05 included, is in the EsTrampaAnular list, and no plain form is.
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.ESTRELLA02, Recursos.GetString("Trampa_Estrella02", CIRecursos)) 'G(2;0) ' + 300
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.ESTRELLA02H, Recursos.GetString("Trampa_Estrella02H", CIRecursos)) 'G(2;0) ' + 300
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.ESTRELLA03, Recursos.GetString("Trampa_Estrella03", CIRecursos)) 'G(3;0)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.ESTRELLA03H, Recursos.GetString("Trampa_Estrella03H", CIRecursos)) 'G(3;0)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.ESTRELLA04, Recursos.GetString("Trampa_Estrella04", CIRecursos)) 'G(4;0)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.ESTRELLA04H, Recursos.GetString("Trampa_Estrella04H", CIRecursos)) 'G(4;0)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.ESTRELLA05, Recursos.GetString("Trampa_Estrella05", CIRecursos)) 'G(5;0)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.ESTRELLA05H, Recursos.GetString("Trampa_Estrella05H", CIRecursos)) 'G(5;0)
        ' The five-pointed star has two extra pairs, Thick and Slim, each with its own resource.
        ' Every other star count has one pair.
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.ESTRELLA05Thick, Recursos.GetString("Trampa_Estrella05Thick", CIRecursos)) 'G(5;0)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.ESTRELLA05HThick, Recursos.GetString("Trampa_Estrella05HThick", CIRecursos)) 'G(5;0)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.ESTRELLA05Slim, Recursos.GetString("Trampa_Estrella05Slim", CIRecursos)) 'G(5;0)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.ESTRELLA05HSlim, Recursos.GetString("Trampa_Estrella05HSlim", CIRecursos)) 'G(5;0)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.ESTRELLA06, Recursos.GetString("Trampa_Estrella06", CIRecursos)) 'G(6;0)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.ESTRELLA06H, Recursos.GetString("Trampa_Estrella06H", CIRecursos)) 'G(6;0)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.ESTRELLA07, Recursos.GetString("Trampa_Estrella07", CIRecursos)) 'G(7;0)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.ESTRELLA07H, Recursos.GetString("Trampa_Estrella07H", CIRecursos)) 'G(7;0)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.ESTRELLA08, Recursos.GetString("Trampa_Estrella08", CIRecursos)) 'G(8;0)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.ESTRELLA08H, Recursos.GetString("Trampa_Estrella08H", CIRecursos)) 'G(8;0)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.ESTRELLA09, Recursos.GetString("Trampa_Estrella09", CIRecursos)) 'G(9;0)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.ESTRELLA09H, Recursos.GetString("Trampa_Estrella09H", CIRecursos)) 'G(9;0)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.ESTRELLA10, Recursos.GetString("Trampa_Estrella10", CIRecursos)) 'G(10;0)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.ESTRELLA10H, Recursos.GetString("Trampa_Estrella10H", CIRecursos)) 'G(10;0)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.ESTRELLA11, Recursos.GetString("Trampa_Estrella11", CIRecursos)) 'G(11;0)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.ESTRELLA11H, Recursos.GetString("Trampa_Estrella11H", CIRecursos)) 'G(11;0)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.ESTRELLA12, Recursos.GetString("Trampa_Estrella12", CIRecursos)) 'G(12;0)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.ESTRELLA12H, Recursos.GetString("Trampa_Estrella12H", CIRecursos)) 'G(12;0)
        ' CUADRADO is solid for EsTrampaAnular, while HIPERCUBO on the next line is annular.
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.CUADRADO, Recursos.GetString("Trampa_Cuadrado", CIRecursos)) 'G(0;1)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.HIPERCUBO, Recursos.GetString("Trampa_Hipercubo", CIRecursos)) 'G(0;5)
        ' CIRCULO is solid and TOROIDE annular in EsTrampaAnular.
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.CIRCULO, Recursos.GetString("Trampa_Circulo", CIRecursos)) 'G(1;0)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.TOROIDE, Recursos.GetString("Trampa_Toroide", CIRecursos)) 'G(1;1)
        ' PATRON gives False in EsTrampaAnular. The SuperFormula entry below is the member
        ' Consultas writes as SUPERFORMULA. Whether it is annular depends on its FormulaSF.Anular,
        ' not on the type.
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.PATRON, Recursos.GetString("Trampa_Patron", CIRecursos)) 'G(9;0)
        'Original (aún con algún posible bug y fórmula poco optimizada, pues CPU * 10)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.SuperFormula, Recursos.GetString("Trampa_SuperFormula", CIRecursos)) 'G(0;0)
        'Diferencias con MandelVu y otros programas
        '[-6-9]='Falta documentación y no funciona bien
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.POLIGONO03, Recursos.GetString("Trampa_Poligono03", CIRecursos)) 'G(3;1) ' + 350
        ' Every polygon H form added here, 03 and 05 to 12, is in the EsTrampaAnular list. The
        ' plain polygons are not.
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.POLIGONO03H, Recursos.GetString("Trampa_Poligono03H", CIRecursos)) 'G(3;1) ' + 350
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.POLIGONO05, Recursos.GetString("Trampa_Poligono05", CIRecursos)) 'G(5;1) ' + 350
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.POLIGONO05H, Recursos.GetString("Trampa_Poligono05H", CIRecursos)) 'G(5;1) ' + 350
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.POLIGONO06, Recursos.GetString("Trampa_Poligono06", CIRecursos)) 'G(6;1) ' + 350
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.POLIGONO06H, Recursos.GetString("Trampa_Poligono06H", CIRecursos)) 'G(6;1) ' + 350
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.POLIGONO07, Recursos.GetString("Trampa_Poligono07", CIRecursos)) 'G(7;1) ' + 350
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.POLIGONO07H, Recursos.GetString("Trampa_Poligono07H", CIRecursos)) 'G(7;1) ' + 350
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.POLIGONO08, Recursos.GetString("Trampa_Poligono08", CIRecursos)) 'G(8;1) ' + 350
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.POLIGONO08H, Recursos.GetString("Trampa_Poligono08H", CIRecursos)) 'G(8;1) ' + 350
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.POLIGONO09, Recursos.GetString("Trampa_Poligono09", CIRecursos)) 'G(9;1) ' + 350
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.POLIGONO09H, Recursos.GetString("Trampa_Poligono09H", CIRecursos)) 'G(9;1) ' + 350
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.POLIGONO10, Recursos.GetString("Trampa_Poligono10", CIRecursos)) 'G(10;1) ' + 350
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.POLIGONO10H, Recursos.GetString("Trampa_Poligono10H", CIRecursos)) 'G(10;1) ' + 350
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.POLIGONO11, Recursos.GetString("Trampa_Poligono11", CIRecursos)) 'G(11;1) ' + 350
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.POLIGONO11H, Recursos.GetString("Trampa_Poligono11H", CIRecursos)) 'G(11;1) ' + 350
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.POLIGONO12, Recursos.GetString("Trampa_Poligono12", CIRecursos)) 'G(12;1) ' + 350
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.POLIGONO12H, Recursos.GetString("Trampa_Poligono12H", CIRecursos)) 'G(12;1) ' + 350
        ' Capsule sizes 100, 075, 050, 025 and 000 come in solid and H pairs. Each H form is
        ' annular in EsTrampaAnular.
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.CAPSULA100, Recursos.GetString("Trampa_Capsula100", CIRecursos)) 'G(2;1)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.CAPSULA100H, Recursos.GetString("Trampa_Capsula100H", CIRecursos)) 'G(2;1)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.CAPSULA075, Recursos.GetString("Trampa_Capsula075", CIRecursos)) 'G(2;1)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.CAPSULA075H, Recursos.GetString("Trampa_Capsula075H", CIRecursos)) 'G(2;1)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.CAPSULA050, Recursos.GetString("Trampa_Capsula050", CIRecursos)) 'G(2;1)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.CAPSULA050H, Recursos.GetString("Trampa_Capsula050H", CIRecursos)) 'G(2;1)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.CAPSULA025, Recursos.GetString("Trampa_Capsula025", CIRecursos)) 'G(2;1)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.CAPSULA025H, Recursos.GetString("Trampa_Capsula025H", CIRecursos)) 'G(2;1)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.CAPSULA000, Recursos.GetString("Trampa_Capsula000", CIRecursos)) 'G(2;1)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.CAPSULA000H, Recursos.GetString("Trampa_Capsula000H", CIRecursos)) 'G(2;1)
        ' Written here in mixed case and in capitals in Consultas. Visual Basic identifiers ignore
        ' case, so both spellings name the same members. Only the four H rectangles are annular.
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.Rectangulo075, Recursos.GetString("Trampa_Rectangulo075", CIRecursos)) 'G(4;1)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.Rectangulo075H, Recursos.GetString("Trampa_Rectangulo075H", CIRecursos)) 'G(4;1)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.RectanguloPHI, Recursos.GetString("Trampa_RectanguloPHI", CIRecursos)) 'G(4;1)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.RectanguloPHIH, Recursos.GetString("Trampa_RectanguloPHIH", CIRecursos)) 'G(4;1)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.Rectangulo050, Recursos.GetString("Trampa_Rectangulo050", CIRecursos)) 'G(4;1)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.Rectangulo050H, Recursos.GetString("Trampa_Rectangulo050H", CIRecursos)) 'G(4;1)
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.Rectangulo025, Recursos.GetString("Trampa_Rectangulo025", CIRecursos)) 'G(4;1)
        ' The last trap added. A new trap type needs an entry here, or it has no display name.
        TipoTrampaNombre.Add(AlgoritmoTrampaOrbital.Rectangulo025H, Recursos.GetString("Trampa_Rectangulo025H", CIRecursos)) 'G(4;1)

    End Sub

    ''' <summary>
    ''' Reverse lookup from a displayed trap name to its enum value. Dictionary enumerates Keys and
    ''' Values in the same order, so the two copied arrays line up by index. Both copies are rebuilt
    ''' on every call, so each lookup costs two copies and a linear scan.
    ''' </summary>
    Friend Function DameClaveTipoTrampaNombre(ByVal Valor As String) As AlgoritmoTrampaOrbital

        ' An upper bound of Count - 1 gives Count slots, exactly what CopyTo needs from index 0.
        ' Keys and values both use the Count of the same dictionary, so the two arrays always
        ' match in length.
        Dim TipoTrampaNombreClaves(TipoTrampaNombre.Count - 1) As AlgoritmoTrampaOrbital
        ' Copies the enum values in the dictionary's enumeration order, starting at slot 0.
        TipoTrampaNombre.Keys.CopyTo(TipoTrampaNombreClaves, 0)
        ' Sized from Count, read a second time. The two sizes match as long as the dictionary is
        ' not changed between the reads.
        Dim TipoTrampaNombreValores(TipoTrampaNombre.Count - 1) As String
        ' Values are copied in the same order. If DIAGONALA sits at index i of the key array,
        ' DIAGONAL-A sits at index i here, so searching for DIAGONAL-A returns DIAGONALA.
        TipoTrampaNombre.Values.CopyTo(TipoTrampaNombreValores, 0)

        ' Array.IndexOf uses ordinary string equality, which is exact and case-sensitive. A name
        ' that is not present gives -1, and indexing with -1 throws IndexOutOfRangeException. If
        ' two traps share a name, the one that comes first in enumeration order is returned.
        Return TipoTrampaNombreClaves(Array.IndexOf(TipoTrampaNombreValores, Valor))

    End Function

    ''' <summary>
    ''' Keys each sample as "~" plus the enum name, with "_A" appended for a second menu item of the
    ''' same type. For example, "~" + PHOENIXJ + "_A" gives "~PHOENIXJ_A". StringDictionary holds it
    ''' as "~phoenixj_a", and lookups ignore case. Values are the raw menu texts, read at call time,
    ''' so MainFormInstance and its submenus must already exist.
    ''' </summary>
    Friend Sub InicializaDiccionariosCarga()

        ' Each key must be new. A repeated key, even in another case, throws ArgumentException,
        ' and so does a second call of this method.
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MANDELBROT.ToString, MainFormInstance.SubmenuNuevoMandelbrot.Text)
        ' Keys are built with ToString, so they follow the declared spelling of each member.
        ' StringDictionary lowercases keys, so that spelling's case does not matter here, unlike
        ' in CodigoAlgoritmoTipo.
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MANDELBROTI.ToString, MainFormInstance.SubmenuNuevoMandelbrotI.Text)
        ' Only the enum-name form is used. The codes MANDELBROT2 and JULIA2 from
        ' CodigoAlgoritmoTipo get no sample key.
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.JULIA.ToString, MainFormInstance.SubmenuNuevoJulia.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.JULIAI.ToString, MainFormInstance.SubmenuNuevoJuliaI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.PHOENIXM.ToString, MainFormInstance.SubmenuNuevoPhoenixM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.PHOENIXMI.ToString, MainFormInstance.SubmenuNuevoPhoenixMI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.PHOENIXJ.ToString, MainFormInstance.SubmenuNuevoPhoenixJ.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.PHOENIXJI.ToString, MainFormInstance.SubmenuNuevoPhoenixJI.Text)
        ' An "_A" key differs from its plain key only by the suffix. The two menus need distinct
        ' texts, or DameClaveAlgoritmoCargaNombre cannot tell which of them was meant.
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.PHOENIXJ.ToString + "_A", MainFormInstance.SubmenuNuevoPhoenixJA.Text)
        ' Among the normal and inverse Phoenix types, only J and JI get an _A key. PHOENIXM and
        ' PHOENIXMI have one key each.
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.PHOENIXJI.ToString + "_A", MainFormInstance.SubmenuNuevoPhoenixJIA.Text)
        ' Burning Ship, Spider, Manowar, Lambda and both Magnets get plain keys only, with no _A
        ' variant.
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.BURNINGSHIPM.ToString, MainFormInstance.SubmenuNuevoBurningShipM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.BURNINGSHIPMI.ToString, MainFormInstance.SubmenuNuevoBurningShipMI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.BURNINGSHIPJ.ToString, MainFormInstance.SubmenuNuevoBurningShipJ.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.BURNINGSHIPJI.ToString, MainFormInstance.SubmenuNuevoBurningShipJI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.SPIDERM.ToString, MainFormInstance.SubmenuNuevoSpiderM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.SPIDERMI.ToString, MainFormInstance.SubmenuNuevoSpiderMI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.SPIDERJ.ToString, MainFormInstance.SubmenuNuevoSpiderJ.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.SPIDERJI.ToString, MainFormInstance.SubmenuNuevoSpiderJI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MANOWARM.ToString, MainFormInstance.SubmenuNuevoManowarM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MANOWARMI.ToString, MainFormInstance.SubmenuNuevoManowarMI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MANOWARJ.ToString, MainFormInstance.SubmenuNuevoManowarJ.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MANOWARJI.ToString, MainFormInstance.SubmenuNuevoManowarJI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.LAMBDAM.ToString, MainFormInstance.SubmenuNuevoLambdaM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.LAMBDAMI.ToString, MainFormInstance.SubmenuNuevoLambdaMI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.LAMBDAJ.ToString, MainFormInstance.SubmenuNuevoLambdaJ.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.LAMBDAJI.ToString, MainFormInstance.SubmenuNuevoLambdaJI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MAGNET1M.ToString, MainFormInstance.SubmenuNuevoMagnet1M.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MAGNET1MI.ToString, MainFormInstance.SubmenuNuevoMagnet1MI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MAGNET1J.ToString, MainFormInstance.SubmenuNuevoMagnet1J.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MAGNET1JI.ToString, MainFormInstance.SubmenuNuevoMagnet1JI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MAGNET2M.ToString, MainFormInstance.SubmenuNuevoMagnet2M.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MAGNET2MI.ToString, MainFormInstance.SubmenuNuevoMagnet2MI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MAGNET2J.ToString, MainFormInstance.SubmenuNuevoMagnet2J.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MAGNET2JI.ToString, MainFormInstance.SubmenuNuevoMagnet2JI.Text)
        ' Every root-finding method gets a plain and an inverse sample key here. Their mirror keys
        ' are added in the hidden block at the end.
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NEWTON.ToString, MainFormInstance.SubmenuNuevoNewton.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NEWTONI.ToString, MainFormInstance.SubmenuNuevoNewtonI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.HALLEY.ToString, MainFormInstance.SubmenuNuevoHalley.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.HALLEYI.ToString, MainFormInstance.SubmenuNuevoHalleyI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.SECANTE.ToString, MainFormInstance.SubmenuNuevoSecante.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.SECANTEI.ToString, MainFormInstance.SubmenuNuevoSecanteI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.HOUSEHOLDER.ToString, MainFormInstance.SubmenuNuevoHouseholder.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.HOUSEHOLDERI.ToString, MainFormInstance.SubmenuNuevoHouseholderI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.SCHRODER.ToString, MainFormInstance.SubmenuNuevoSchroder.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.SCHRODERI.ToString, MainFormInstance.SubmenuNuevoSchroderI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.STEFFENSEN.ToString, MainFormInstance.SubmenuNuevoSteffensen.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.STEFFENSENI.ToString, MainFormInstance.SubmenuNuevoSteffensenI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.LAGUERRE.ToString, MainFormInstance.SubmenuNuevoLaguerre.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.LAGUERREI.ToString, MainFormInstance.SubmenuNuevoLaguerreI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MULLER.ToString, MainFormInstance.SubmenuNuevoMuller.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MULLERI.ToString, MainFormInstance.SubmenuNuevoMullerI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.PARHALLEY.ToString, MainFormInstance.SubmenuNuevoParhalley.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.PARHALLEYI.ToString, MainFormInstance.SubmenuNuevoParhalleyI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.WHITTAKER.ToString, MainFormInstance.SubmenuNuevoWhittaker.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.WHITTAKERI.ToString, MainFormInstance.SubmenuNuevoWhittakerI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.CHEBYSHEV.ToString, MainFormInstance.SubmenuNuevoChebyshev.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.CHEBYSHEVI.ToString, MainFormInstance.SubmenuNuevoChebyshevI.Text)
        ' One sample key per Nova code, with no _A variants.
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAMN.ToString, MainFormInstance.SubmenuNuevoNovaMN.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAMNI.ToString, MainFormInstance.SubmenuNuevoNovaMNI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAJN.ToString, MainFormInstance.SubmenuNuevoNovaJN.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAJNI.ToString, MainFormInstance.SubmenuNuevoNovaJNI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAMH.ToString, MainFormInstance.SubmenuNuevoNovaMH.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAMHI.ToString, MainFormInstance.SubmenuNuevoNovaMHI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAJH.ToString, MainFormInstance.SubmenuNuevoNovaJH.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAJHI.ToString, MainFormInstance.SubmenuNuevoNovaJHI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAMHO.ToString, MainFormInstance.SubmenuNuevoNovaMHO.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAMHOI.ToString, MainFormInstance.SubmenuNuevoNovaMHOI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAJHO.ToString, MainFormInstance.SubmenuNuevoNovaJHO.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAJHOI.ToString, MainFormInstance.SubmenuNuevoNovaJHOI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAMSC.ToString, MainFormInstance.SubmenuNuevoNovaMSC.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAMSCI.ToString, MainFormInstance.SubmenuNuevoNovaMSCI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAJSC.ToString, MainFormInstance.SubmenuNuevoNovaJSC.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAJSCI.ToString, MainFormInstance.SubmenuNuevoNovaJSCI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAMW.ToString, MainFormInstance.SubmenuNuevoNovaMW.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAMWI.ToString, MainFormInstance.SubmenuNuevoNovaMWI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAJW.ToString, MainFormInstance.SubmenuNuevoNovaJW.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAJWI.ToString, MainFormInstance.SubmenuNuevoNovaJWI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAMC.ToString, MainFormInstance.SubmenuNuevoNovaMC.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAMCI.ToString, MainFormInstance.SubmenuNuevoNovaMCI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAJC.ToString, MainFormInstance.SubmenuNuevoNovaJC.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAJCI.ToString, MainFormInstance.SubmenuNuevoNovaJCI.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.FATOU.ToString, MainFormInstance.SubmenuNuevoFatou.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.FATOUI.ToString, MainFormInstance.SubmenuNuevoFatouI.Text)
        ' The _A texts come from SubmenuNuevoFatouA and SubmenuNuevoFatouIA, which appear nowhere
        ' else in this file.
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.FATOU.ToString + "_A", MainFormInstance.SubmenuNuevoFatouA.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.FATOUI.ToString + "_A", MainFormInstance.SubmenuNuevoFatouIA.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.COLLATZ.ToString, MainFormInstance.SubmenuNuevoCollatz.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.COLLATZI.ToString, MainFormInstance.SubmenuNuevoCollatzI.Text)
        ' Plain Lyapunov keys, from the same submenus that name these types in
        ' TipoAlgoritmoNombre.
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.BIFLYAPUNOVL.ToString, MainFormInstance.SubmenuNuevoBifurcacionLyapunovLogistica.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.BIFLYAPUNOVM.ToString, MainFormInstance.SubmenuNuevoBifurcacionLyapunovMandelbrot.Text)
        ' The Aleatorio submenus appear in this file only as the values of these two _A keys.
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.BIFLYAPUNOVL.ToString + "_A", MainFormInstance.SubmenuNuevoBifurcacionLyapunovLogisticaAleatorio.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.BIFLYAPUNOVM.ToString + "_A", MainFormInstance.SubmenuNuevoBifurcacionLyapunovMandelbrotAleatorio.Text)
        ' The logistic and Mandelbrot bifurcations have no _A key.
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.BIFLOGISTICA.ToString, MainFormInstance.SubmenuNuevoBifurcacionLogistica.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.BIFMANDELBROT.ToString, MainFormInstance.SubmenuNuevoBifurcacionMandelbrot.Text)
        ' All four Buddhabrot types get one key each and no _A variant.
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.BUDDHABROT.ToString, MainFormInstance.SubmenuNuevoBuddhabrot.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.ANTIBUDDHABROT.ToString, MainFormInstance.SubmenuNuevoAntibuddhabrot.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.BUDDHABROT_HOMOGENEO.ToString, MainFormInstance.SubmenuNuevoBuddhabrotHomogeneo.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.ANTIBUDDHABROT_HOMOGENEO.ToString, MainFormInstance.SubmenuNuevoAntibuddhabrotHomogeneo.Text)
        ' This key lowercases to ~simone_attractor, and its _A partner to ~simone_attractor_a. The
        ' member name has its own underscore, so splitting at the first underscore does not
        ' isolate the _a suffix.
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.SIMONE_ATTRACTOR.ToString, MainFormInstance.SubmenuNuevoAtractorSimone.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.SIMONE_ATTRACTOR.ToString + "_A", MainFormInstance.SubmenuNuevoAtractorSimoneAleatorio.Text)
        ' Lorenz follows Simone: a plain key and an _A key from the Aleatorio submenu.
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.LORENZ_ATTRACTOR.ToString, MainFormInstance.SubmenuNuevoAtractorLorenz.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.LORENZ_ATTRACTOR.ToString + "_A", MainFormInstance.SubmenuNuevoAtractorLorenzAleatorio.Text)
        ' Every Mandelbox type, X-ray forms included, has a plain key and an _A key. For the X-ray
        ' forms the A sits before the X-ray tag in the submenu name, for example
        ' SubmenuNuevoMandelbox2DOAXRay.
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MANDELBOX2DORIGINAL.ToString, MainFormInstance.SubmenuNuevoMandelbox2DO.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MANDELBOX2DORIGINAL.ToString + "_A", MainFormInstance.SubmenuNuevoMandelbox2DOA.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MANDELBOX2DROUNDED.ToString, MainFormInstance.SubmenuNuevoMandelbox2DR.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MANDELBOX2DROUNDED.ToString + "_A", MainFormInstance.SubmenuNuevoMandelbox2DRA.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MANDELBOX2DSQUARED.ToString, MainFormInstance.SubmenuNuevoMandelbox2DS.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MANDELBOX2DSQUARED.ToString + "_A", MainFormInstance.SubmenuNuevoMandelbox2DSA.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MANDELBOX2DORIGINALXRAY.ToString, MainFormInstance.SubmenuNuevoMandelbox2DOXRay.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MANDELBOX2DORIGINALXRAY.ToString + "_A", MainFormInstance.SubmenuNuevoMandelbox2DOAXRay.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MANDELBOX2DROUNDEDXRAY.ToString, MainFormInstance.SubmenuNuevoMandelbox2DRXRay.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MANDELBOX2DROUNDEDXRAY.ToString + "_A", MainFormInstance.SubmenuNuevoMandelbox2DRAXRay.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MANDELBOX2DSQUAREDXRAY.ToString, MainFormInstance.SubmenuNuevoMandelbox2DSXRay.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MANDELBOX2DSQUAREDXRAY.ToString + "_A", MainFormInstance.SubmenuNuevoMandelbox2DSAXRay.Text)
        ' Only the named IFS types get sample keys. IFS_GENERICO, which has a code and a name
        ' elsewhere in this file, is not added here.
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_BARNSLEY_FERN.ToString, MainFormInstance.SubmenuNuevoIFSBarnsleyFern.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_BARNSLEY_DRAGON.ToString, MainFormInstance.SubmenuNuevoIFSBarnsleyDragon.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_HEIGHWAY_DRAGON.ToString, MainFormInstance.SubmenuNuevoIFSHeighwayDragon.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_GOLDEN_DRAGON.ToString, MainFormInstance.SubmenuNuevoIFSGoldenDragon.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_LEVY_CURVE.ToString, MainFormInstance.SubmenuNuevoIFSLevyCurve.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_KOCH_CURVE.ToString, MainFormInstance.SubmenuNuevoIFSKochCurve.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_KIESSWETTER_CURVE.ToString, MainFormInstance.SubmenuNuevoIFSKiesswetterCurve.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_CANTOR_SET.ToString, MainFormInstance.SubmenuNuevoIFSCantorSet.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_CRABS_PROCESSION.ToString, MainFormInstance.SubmenuNuevoIFSCrabsProcession.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_SIERPINSKI_TRIANGLE.ToString, MainFormInstance.SubmenuNuevoIFSSierpinskiTriangle.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_VEGETAL_TAPESTRY.ToString, MainFormInstance.SubmenuNuevoIFSVegetalTapestry.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_PENTADENDRITE.ToString, MainFormInstance.SubmenuNuevoIFSPentadendrite.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_TREE_01.ToString, MainFormInstance.SubmenuNuevoIFSTree01.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_TREE_02.ToString, MainFormInstance.SubmenuNuevoIFSTree02.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_TREE_03.ToString, MainFormInstance.SubmenuNuevoIFSTree03.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_MAPLE_LEAF.ToString, MainFormInstance.SubmenuNuevoIFSMapleLeaf.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_LEAF.ToString, MainFormInstance.SubmenuNuevoIFSLeaf.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_TWIG.ToString, MainFormInstance.SubmenuNuevoIFSTwig.Text)
        ' The IFS texts here come from the same submenus that name these types in
        ' TipoAlgoritmoNombre, but here they are kept raw.
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_SYMMETRIC_BINARY_TREE.ToString, MainFormInstance.SubmenuNuevoIFSArbolBinarioSimetrico.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_TREE_04.ToString, MainFormInstance.SubmenuNuevoIFSArbol04.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_MC_WORTER_PENTIGREE.ToString, MainFormInstance.SubmenuNuevoIFSPentigreeDeMcWorter.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_Z2_HEIGHWAY_DRAGON.ToString, MainFormInstance.SubmenuNuevoIFSDragonDeHeighwayZ2.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_Z2_GOLDEN_DRAGON.ToString, MainFormInstance.SubmenuNuevoIFSDragonAureoZ2.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_TWIN_DRAGON.ToString, MainFormInstance.SubmenuNuevoIFSDragonGemelo.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_TERDRAGON.ToString, MainFormInstance.SubmenuNuevoIFSTerdragon.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_FLOW_SNAKE.ToString, MainFormInstance.SubmenuNuevoIFSRastroDeSerpiente.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_LEVY_DIAMONDS.ToString, MainFormInstance.SubmenuNuevoIFSDiamanteDeLevy.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_KOCH_SNOWFLAKE.ToString, MainFormInstance.SubmenuNuevoIFSCopoDeKoch.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_KOCH_ANTI_SNOWFLAKE.ToString, MainFormInstance.SubmenuNuevoIFSAnticopoDeKoch.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_FUDGEFLAKE.ToString, MainFormInstance.SubmenuNuevoIFSCopoFudge.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_SIERPINSKI_ITERATIONS.ToString, MainFormInstance.SubmenuNuevoIFSIteracionesDeSierpinski.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_SIERPINSKI_CARPET.ToString, MainFormInstance.SubmenuNuevoIFSAlfombraDeSierpinski.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_SIERPINSKI_PENTAGON.ToString, MainFormInstance.SubmenuNuevoIFSPentagonoDeSierpinski.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_DURER_PENTAGONS.ToString, MainFormInstance.SubmenuNuevoIFSPentagonosDeDurer.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_LEVY_CURVE_TREE.ToString, MainFormInstance.SubmenuNuevoIFSArbolCurvaDeLevy.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.IFS_SPACE_FILLING_CURVE.ToString, MainFormInstance.SubmenuNuevoIFSCurvaSpaceFilling.Text)
        ' The linear patterns have no AlgoritmoFractal member, so their keys are literal strings
        ' after "~". Renaming an enum member does not affect them, and they cannot be built from a
        ' type with ToString.
        AlgoritmoCargaNombre.Add("~LinealCurva00", MainFormInstance.SubmenuLinealesCargarPatronCurvas00.Text)
        ' The two-digit number in each key must match the submenu suffix, because nothing ties
        ' them together except this line. Lowercased, this key is ~linealcurva01.
        AlgoritmoCargaNombre.Add("~LinealCurva01", MainFormInstance.SubmenuLinealesCargarPatronCurvas01.Text)
        AlgoritmoCargaNombre.Add("~LinealCurva02", MainFormInstance.SubmenuLinealesCargarPatronCurvas02.Text)
        AlgoritmoCargaNombre.Add("~LinealCurva03", MainFormInstance.SubmenuLinealesCargarPatronCurvas03.Text)
        AlgoritmoCargaNombre.Add("~LinealCurva04", MainFormInstance.SubmenuLinealesCargarPatronCurvas04.Text)
        AlgoritmoCargaNombre.Add("~LinealCurva05", MainFormInstance.SubmenuLinealesCargarPatronCurvas05.Text)
        ' Two spiral patterns, 00 and 01.
        AlgoritmoCargaNombre.Add("~LinealEspiral00", MainFormInstance.SubmenuLinealesCargarPatronEspirales00.Text)
        AlgoritmoCargaNombre.Add("~LinealEspiral01", MainFormInstance.SubmenuLinealesCargarPatronEspirales01.Text)
        ' Three triangle patterns, 00 to 02.
        AlgoritmoCargaNombre.Add("~LinealTriangulo00", MainFormInstance.SubmenuLinealesCargarPatronTriangulos00.Text)
        AlgoritmoCargaNombre.Add("~LinealTriangulo01", MainFormInstance.SubmenuLinealesCargarPatronTriangulos01.Text)
        AlgoritmoCargaNombre.Add("~LinealTriangulo02", MainFormInstance.SubmenuLinealesCargarPatronTriangulos02.Text)
        ' Eight square patterns, 00 to 07, the largest linear group.
        AlgoritmoCargaNombre.Add("~LinealCuadrado00", MainFormInstance.SubmenuLinealesCargarPatronCuadrados00.Text)
        AlgoritmoCargaNombre.Add("~LinealCuadrado01", MainFormInstance.SubmenuLinealesCargarPatronCuadrados01.Text)
        AlgoritmoCargaNombre.Add("~LinealCuadrado02", MainFormInstance.SubmenuLinealesCargarPatronCuadrados02.Text)
        AlgoritmoCargaNombre.Add("~LinealCuadrado03", MainFormInstance.SubmenuLinealesCargarPatronCuadrados03.Text)
        AlgoritmoCargaNombre.Add("~LinealCuadrado04", MainFormInstance.SubmenuLinealesCargarPatronCuadrados04.Text)
        AlgoritmoCargaNombre.Add("~LinealCuadrado05", MainFormInstance.SubmenuLinealesCargarPatronCuadrados05.Text)
        AlgoritmoCargaNombre.Add("~LinealCuadrado06", MainFormInstance.SubmenuLinealesCargarPatronCuadrados06.Text)
        AlgoritmoCargaNombre.Add("~LinealCuadrado07", MainFormInstance.SubmenuLinealesCargarPatronCuadrados07.Text)
        ' Seven biomorph patterns, 00 to 06.
        AlgoritmoCargaNombre.Add("~LinealBiomorfo00", MainFormInstance.SubmenuLinealesCargarPatronBiomorfos00.Text)
        AlgoritmoCargaNombre.Add("~LinealBiomorfo01", MainFormInstance.SubmenuLinealesCargarPatronBiomorfos01.Text)
        AlgoritmoCargaNombre.Add("~LinealBiomorfo02", MainFormInstance.SubmenuLinealesCargarPatronBiomorfos02.Text)
        AlgoritmoCargaNombre.Add("~LinealBiomorfo03", MainFormInstance.SubmenuLinealesCargarPatronBiomorfos03.Text)
        AlgoritmoCargaNombre.Add("~LinealBiomorfo04", MainFormInstance.SubmenuLinealesCargarPatronBiomorfos04.Text)
        AlgoritmoCargaNombre.Add("~LinealBiomorfo05", MainFormInstance.SubmenuLinealesCargarPatronBiomorfos05.Text)
        AlgoritmoCargaNombre.Add("~LinealBiomorfo06", MainFormInstance.SubmenuLinealesCargarPatronBiomorfos06.Text)
        ' The tapestry group has a single entry, 00.
        AlgoritmoCargaNombre.Add("~LinealTapiz00", MainFormInstance.SubmenuLinealesCargarPatronTapices00.Text)
        ' Six random linear patterns, 00 to 05. Nothing in the key but the name sets them apart
        ' from the others.
        AlgoritmoCargaNombre.Add("~LinealAleatorio00", MainFormInstance.SubmenuLinealesCargarPatronAleatorios00.Text)
        AlgoritmoCargaNombre.Add("~LinealAleatorio01", MainFormInstance.SubmenuLinealesCargarPatronAleatorios01.Text)
        AlgoritmoCargaNombre.Add("~LinealAleatorio02", MainFormInstance.SubmenuLinealesCargarPatronAleatorios02.Text)
        AlgoritmoCargaNombre.Add("~LinealAleatorio03", MainFormInstance.SubmenuLinealesCargarPatronAleatorios03.Text)
        AlgoritmoCargaNombre.Add("~LinealAleatorio04", MainFormInstance.SubmenuLinealesCargarPatronAleatorios04.Text)
        AlgoritmoCargaNombre.Add("~LinealAleatorio05", MainFormInstance.SubmenuLinealesCargarPatronAleatorios05.Text)
        ' A bare "~" is the key for no sample, shown with the General_Ninguno text, so
        ' DameClaveAlgoritmoCargaNombre turns that text into "~". It cannot collide with the other
        ' keys, because each of them has at least one character after the tilde.
        AlgoritmoCargaNombre.Add("~", Recursos.GetString("General_Ninguno", CIRecursos))
        'Ocultos
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MANDELBROTM.ToString, MainFormInstance.SubmenuNuevoMandelbrotM.Text)
        ' Hidden types also get sample keys, and FATOUM and PHOENIXJM each have an "_A" key as
        ' well.
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.JULIAM.ToString, MainFormInstance.SubmenuNuevoJuliaM.Text)
        ' Hidden mirror keys for Phoenix and Burning Ship, built the same way as the visible ones.
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.PHOENIXMM.ToString, MainFormInstance.SubmenuNuevoPhoenixMM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.PHOENIXJM.ToString, MainFormInstance.SubmenuNuevoPhoenixJM.Text)
        ' The mirror Phoenix J type keeps the _A variant its visible J and JI forms have.
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.PHOENIXJM.ToString + "_A", MainFormInstance.SubmenuNuevoPhoenixJMA.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.BURNINGSHIPMM.ToString, MainFormInstance.SubmenuNuevoBurningShipMM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.BURNINGSHIPJM.ToString, MainFormInstance.SubmenuNuevoBurningShipJM.Text)
        ' The hidden block lists Lambda before Magnet, Spider and Manowar. The order of Add
        ' affects only which line throws first on a clash.
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.LAMBDAMM.ToString, MainFormInstance.SubmenuNuevoLambdaMM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.LAMBDAJM.ToString, MainFormInstance.SubmenuNuevoLambdaJM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MAGNET1MM.ToString, MainFormInstance.SubmenuNuevoMagnet1MM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MAGNET1JM.ToString, MainFormInstance.SubmenuNuevoMagnet1JM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MAGNET2MM.ToString, MainFormInstance.SubmenuNuevoMagnet2MM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MAGNET2JM.ToString, MainFormInstance.SubmenuNuevoMagnet2JM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.SPIDERMM.ToString, MainFormInstance.SubmenuNuevoSpiderMM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.SPIDERJM.ToString, MainFormInstance.SubmenuNuevoSpiderJM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MANOWARMM.ToString, MainFormInstance.SubmenuNuevoManowarMM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MANOWARJM.ToString, MainFormInstance.SubmenuNuevoManowarJM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAMNM.ToString, MainFormInstance.SubmenuNuevoNovaMNM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAJNM.ToString, MainFormInstance.SubmenuNuevoNovaJNM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAMHM.ToString, MainFormInstance.SubmenuNuevoNovaMHM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAJHM.ToString, MainFormInstance.SubmenuNuevoNovaJHM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAMHOM.ToString, MainFormInstance.SubmenuNuevoNovaMHOM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAJHOM.ToString, MainFormInstance.SubmenuNuevoNovaJHOM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAMSCM.ToString, MainFormInstance.SubmenuNuevoNovaMSCM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAJSCM.ToString, MainFormInstance.SubmenuNuevoNovaJSCM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAMWM.ToString, MainFormInstance.SubmenuNuevoNovaMWM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAJWM.ToString, MainFormInstance.SubmenuNuevoNovaJWM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAMCM.ToString, MainFormInstance.SubmenuNuevoNovaMCM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NOVAJCM.ToString, MainFormInstance.SubmenuNuevoNovaJCM.Text)
        ' All eleven root-finding methods get a mirror sample key, although none of them has a
        ' code in CodigoAlgoritmoTipo.
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.NEWTONM.ToString, MainFormInstance.SubmenuNuevoNewtonM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.HALLEYM.ToString, MainFormInstance.SubmenuNuevoHalleyM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.HOUSEHOLDERM.ToString, MainFormInstance.SubmenuNuevoHouseholderM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.SCHRODERM.ToString, MainFormInstance.SubmenuNuevoSchroderM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.WHITTAKERM.ToString, MainFormInstance.SubmenuNuevoWhittakerM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.CHEBYSHEVM.ToString, MainFormInstance.SubmenuNuevoChebyshevM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.SECANTEM.ToString, MainFormInstance.SubmenuNuevoSecanteM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.LAGUERREM.ToString, MainFormInstance.SubmenuNuevoLaguerreM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.MULLERM.ToString, MainFormInstance.SubmenuNuevoMullerM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.PARHALLEYM.ToString, MainFormInstance.SubmenuNuevoParhalleyM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.STEFFENSENM.ToString, MainFormInstance.SubmenuNuevoSteffensenM.Text)
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.FATOUM.ToString, MainFormInstance.SubmenuNuevoFatouM.Text)
        ' FATOUM keeps the _A variant of FATOU and FATOUI, from its own MA submenu.
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.FATOUM.ToString + "_A", MainFormInstance.SubmenuNuevoFatouMA.Text)
        ' COLLATZM gets a key but no _A. Collatz has no _A key in any plane.
        AlgoritmoCargaNombre.Add("~" + AlgoritmoFractal.COLLATZM.ToString, MainFormInstance.SubmenuNuevoCollatzM.Text)

    End Sub

    ''' <summary>
    ''' Reverse lookup from a menu text to its sample key. StringDictionary stores keys in
    ''' lowercase, so the result is lowercase: the text of SubmenuNuevoPhoenixJA yields
    ''' "~phoenixj_a", not "~PHOENIXJ_A". A caller comparing the result with "~" plus an enum name
    ''' must ignore case.
    ''' </summary>
    Friend Function DameClaveAlgoritmoCargaNombre(ByVal Valor As String) As String

        ' Same sizing rule as the trap lookup: both arrays get Count slots from the same
        ' dictionary, so they have equal length and CopyTo fits.
        Dim AlgoritmoCargaNombreClaves(AlgoritmoCargaNombre.Count - 1) As String
        ' Copies the lowercase keys in the dictionary's enumeration order, starting at slot 0.
        AlgoritmoCargaNombre.Keys.CopyTo(AlgoritmoCargaNombreClaves, 0)
        ' The value array is sized from a second read of Count, which matches the first while
        ' nothing changes the dictionary in between.
        Dim AlgoritmoCargaNombreValores(AlgoritmoCargaNombre.Count - 1) As String
        ' Copies the menu texts in the key order, so index i here is the text of the key at index
        ' i above.
        AlgoritmoCargaNombre.Values.CopyTo(AlgoritmoCargaNombreValores, 0)

        ' Keys and Values are copied from the same hashtable-backed collection, so index i of one
        ' array pairs with index i of the other. That shared order is not insertion order, so when
        ' two keys carry the same text, which key is returned is not fixed. An unknown text makes
        ' Array.IndexOf return -1, and indexing with -1 throws IndexOutOfRangeException.
        Return AlgoritmoCargaNombreClaves(Array.IndexOf(AlgoritmoCargaNombreValores, Valor))

    End Function

    ''' <summary>
    ''' Maps a menu text to a formula template resource from My.Resources. Keys are the raw menu
    ''' texts in the current UI language, not the stripped names of TipoAlgoritmoNombre, so a lookup
    ''' must use the text exactly as the menu shows it. Only plain Mandelbrot-mode and Julia-mode
    ''' types of the escape-time families, plus the plain root-finding, Nova, Fatou and Collatz
    ''' types, get a template. Inverse and mirror types have no key. MainFormInstance and its
    ''' submenus must exist before this runs.
    ''' </summary>
    Friend Sub InicializaDiccionarioNombreAlgoritmoFormulaJSON()
        'Recordatorio usar aquí los nombres del menú, traducciones!

        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoMandelbrot.Text, My.Resources.JSON_FORMULA_001_MANDELBROT)
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoJulia.Text, My.Resources.JSON_FORMULA_002_JULIA)
        ' Phoenix gets one template per mode. PHOENIXMI, PHOENIXJI and the mirror Phoenix types
        ' share none of these keys.
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoPhoenixM.Text, My.Resources.JSON_FORMULA_006_PHOENIX_M)
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoPhoenixJ.Text, My.Resources.JSON_FORMULA_008_PHOENIX_J)
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoBurningShipM.Text, My.Resources.JSON_FORMULA_010_BURNING_SHIP_M)
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoBurningShipJ.Text, My.Resources.JSON_FORMULA_012_BURNING_SHIP_J)
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoSpiderM.Text, My.Resources.JSON_FORMULA_097_SPIDER_M)
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoSpiderJ.Text, My.Resources.JSON_FORMULA_099_SPIDER_J)
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoManowarM.Text, My.Resources.JSON_FORMULA_101_MANOWAR_M)
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoManowarJ.Text, My.Resources.JSON_FORMULA_103_MANOWAR_J)
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoLambdaM.Text, My.Resources.JSON_FORMULA_105_LAMBDA_M)
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoLambdaJ.Text, My.Resources.JSON_FORMULA_107_LAMBDA_J)
        ' Both Magnet types get separate templates for their M and J modes, four entries in all.
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoMagnet1M.Text, My.Resources.JSON_FORMULA_089_MAGNET_1_M)
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoMagnet1J.Text, My.Resources.JSON_FORMULA_091_MAGNET_1_J)
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoMagnet2M.Text, My.Resources.JSON_FORMULA_093_MAGNET_2_M)
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoMagnet2J.Text, My.Resources.JSON_FORMULA_095_MAGNET_2_J)
        ' One template for each of the eleven root-finding methods, keyed by the plain submenu
        ' only.
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoNewton.Text, My.Resources.JSON_FORMULA_014_IRF_NEWTON)
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoHalley.Text, My.Resources.JSON_FORMULA_016_IRF_HALLEY)
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoSecante.Text, My.Resources.JSON_FORMULA_018_IRF_SECANT)
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoHouseholder.Text, My.Resources.JSON_FORMULA_020_IRF_HOUSEHOLDER)
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoSchroder.Text, My.Resources.JSON_FORMULA_022_IRF_SCHRODER)
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoSteffensen.Text, My.Resources.JSON_FORMULA_024_IRF_STEFFENSEN)
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoLaguerre.Text, My.Resources.JSON_FORMULA_026_IRF_LAGUERRE)
        ' Muller and Parhalley are added between Laguerre and Whittaker. Insertion order does not
        ' matter for the lookup.
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoMuller.Text, My.Resources.JSON_FORMULA_109_IRF_MULLER)
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoParhalley.Text, My.Resources.JSON_FORMULA_111_IRF_PARHALLEY)
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoWhittaker.Text, My.Resources.JSON_FORMULA_028_IRF_WHITTAKER)
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoChebyshev.Text, My.Resources.JSON_FORMULA_030_IRF_CHEBYSHEV)
        ' Twelve Nova templates: six methods, each in Mandelbrot and Julia mode.
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoNovaMN.Text, My.Resources.JSON_FORMULA_032_NOVA_N_M)
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoNovaJN.Text, My.Resources.JSON_FORMULA_034_NOVA_N_J)
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoNovaMH.Text, My.Resources.JSON_FORMULA_036_NOVA_H_M)
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoNovaJH.Text, My.Resources.JSON_FORMULA_038_NOVA_H_J)
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoNovaMHO.Text, My.Resources.JSON_FORMULA_040_NOVA_HO_M)
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoNovaJHO.Text, My.Resources.JSON_FORMULA_042_NOVA_HO_J)
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoNovaMSC.Text, My.Resources.JSON_FORMULA_044_NOVA_SC_M)
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoNovaJSC.Text, My.Resources.JSON_FORMULA_046_NOVA_SC_J)
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoNovaMW.Text, My.Resources.JSON_FORMULA_048_NOVA_W_M)
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoNovaJW.Text, My.Resources.JSON_FORMULA_050_NOVA_W_J)
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoNovaMC.Text, My.Resources.JSON_FORMULA_052_NOVA_C_M)
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoNovaJC.Text, My.Resources.JSON_FORMULA_054_NOVA_C_J)
        ' Fatou is keyed by the plain submenu text, not by the text of SubmenuNuevoFatouA.
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoFatou.Text, My.Resources.JSON_FORMULA_004_FATOU)
        ' The last template. A menu text shared by two of these submenus in the active language
        ' would make them collide as one key.
        NombreAlgoritmoFormulaJSON.Add(MainFormInstance.SubmenuNuevoCollatz.Text, My.Resources.JSON_FORMULA_056_COLLATZ)

    End Sub

End Module
