Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Numerics
Imports System.Runtime.InteropServices
Imports System.Text
Imports FFExplorer.Enumeraciones
Imports FFExplorer.Serializador
Partial Friend Class FRMArchivo
    Inherits Form
#Region "Métodos"
    ''' <summary>
    ''' Fills FRM._Parametros, and for some entries the window's anti-alias grid, from
    ''' NombreAlgoritmo. A name with the formula prefix keeps the current parameters and switches
    ''' the formula. Any other name loads a stored preset chosen by menu text, enum name or the
    ''' literal IFS. Entries that draw with Rnd can give different results for the same name.
    ''' </summary>
    Friend Sub AplicarAlgoritmo(ByVal FRM As FRMLienzo, ByVal NombreAlgoritmo As String)
        ' Formula entries are recognised by prefix, with both sides lowered, so letter case does
        ' not matter for them. NombreAlgoritmo must not be Nothing, because ToLower is called on
        ' it.
        If NombreAlgoritmo.ToLower.StartsWith(Recursos.GetString("General_Formula", CIRecursos).ToLower) Then
            ' Mid counts from 1, so starting at the prefix length plus one takes everything after
            ' the prefix, and Trim drops the separating spaces. With a 7-character prefix, Mid
            ' starts at character 8.
            Dim NombreFormula As String = Trim(Mid(NombreAlgoritmo, Recursos.GetString("General_Formula", CIRecursos).Length + 1))

            ' The default formula's name under CIMostrar may differ from its name under CIGuardar.
            ' The CIMostrar text is swapped for the CIGuardar one so that DameFormulaPorNombre
            ' receives the stored name.
            If NombreFormula = Recursos.GetString("General_STRPorDefecto", CIMostrar) Then NombreFormula = Recursos.GetString("General_STRPorDefecto", CIGuardar)

            ' The inverse tests must come before the plain ones. An algorithm for which
            ' EsModoInverso and EsModoMandelbrot (or EsModoJulia) both hold would otherwise fall
            ' into the plain branch and lose its inverse form. When none of the four tests holds,
            ' Algoritmo keeps its current value while the formula below is still replaced.
            If EsModoInverso(FRM._Parametros.Algoritmo) AndAlso EsModoMandelbrot(FRM._Parametros.Algoritmo) Then
                ' Every test in this chain reads Algoritmo as it was on entry, because only one
                ' branch runs and the assignment happens inside it. An algorithm that is both
                ' inverse and Mandelbrot-style therefore ends here and is never seen by the later
                ' tests, so moving this assignment out of the chain would change which branch the
                ' other tests pick.
                FRM._Parametros.Algoritmo = AlgoritmoFractal.FORMULAMI
            ElseIf EsModoInverso(FRM._Parametros.Algoritmo) AndAlso EsModoJulia(FRM._Parametros.Algoritmo) Then
                ' Reaching this branch means EsModoInverso holds and EsModoMandelbrot does not, so
                ' an inverse algorithm for which EsModoJulia holds keeps its inverse trait in the
                ' formula form instead of dropping to the plain FORMULAJ branch below.
                FRM._Parametros.Algoritmo = AlgoritmoFractal.FORMULAJI
            ElseIf EsModoMandelbrot(FRM._Parametros.Algoritmo) Then
                ' Any algorithm that gets here with EsModoMandelbrot true has EsModoInverso false,
                ' because the inverse and Mandelbrot pair was already caught by the first test.
                ' This branch is also taken when both the Mandelbrot and the Julia tests hold
                ' without the inverse one, since it comes before the Julia branch.
                FRM._Parametros.Algoritmo = AlgoritmoFractal.FORMULAM
            ElseIf EsModoJulia(FRM._Parametros.Algoritmo) Then
                ' This is reached only when EsModoMandelbrot is false, EsModoJulia is true and
                ' EsModoInverso is false. An algorithm satisfying the Mandelbrot and Julia tests
                ' together never gets here, because the Mandelbrot branch above comes first.
                FRM._Parametros.Algoritmo = AlgoritmoFractal.FORMULAJ
            End If
            ' Unlike the preset branch, this one keeps the rest of FRM._Parametros and swaps only
            ' the formula and what is derived from it below. The formula must not be Nothing,
            ' because both loops read its members.
            FRM._Parametros.Formula = DameFormulaPorNombre(NombreFormula)

            ' Only the first variable marked ITERACION sets ZInicial and later ones are ignored. With
            ' none, ZInicial keeps its previous value.
            For Each Variable As FormulaVariable In FRM._Parametros.Formula.Variables
                ' Only Uso is inspected. Variables put to any other use pass through this loop
                ' without changing anything in FRM._Parametros.
                If Variable.Uso = UsoVariable.ITERACION Then
                    ' The value is written as the formula stores it, with no conversion or range
                    ' check here, so even a value equal to zero replaces the previous starting
                    ' point instead of being treated as absent.
                    FRM._Parametros.ZInicial = Variable.Valor
                    ' Exit For leaves only this variable loop. The condition loop below still runs
                    ' over the same formula.
                    Exit For
                End If
            Next

            ' Every RADIO and TOLERANCIA condition is applied in list order, so when a type
            ' repeats, the last value stays in force. Other condition types are skipped here. A
            ' formula with no such condition keeps the previous radius and tolerance.
            For Each Condicion As FormulaCondicion In FRM._Parametros.Formula.Condiciones
                ' Each condition is read through Tipo and Valor only. The same Valor field feeds
                ' either the radius or the tolerance, depending on Tipo.
                Select Case Condicion.Tipo
                    Case TipoCondicion.RADIO
                        ' With two RADIO conditions of 2 and 3, the first pass stores 2 and 4 and
                        ' the second stores 3 and 9. When auxUsarFormaEscape is set,
                        ' InicializaFormaEscape runs once per pass, each time after both fields
                        ' hold that pass's pair, so it runs twice in this example.
                        FRM._Parametros.RadioEscape = Condicion.Valor
                        ' The squared radius is cached next to the radius and must always change
                        ' with it: a radius of 2 stores 4.
                        FRM._Parametros.auxRadioEscape2 = Math.Pow(Condicion.Valor, 2)

                        ' This runs only when auxUsarFormaEscape is set, and only after both
                        ' radius fields hold the new value.
                        If FRM._Parametros.auxUsarFormaEscape Then FRM._Parametros.InicializaFormaEscape()
                    ' TOLERANCIA writes a single field, with no derived cache and no follow-up
                    ' call, so unlike RADIO it has no ordering rule with other fields in this
                    ' loop.
                    Case TipoCondicion.TOLERANCIA
                        FRM._Parametros.Tolerancia = Condicion.Valor
                End Select
            Next
        Else
            ' These start at zero on each call. Each branch that reads them fills them through
            ' InicializaCoordenadasEncaje first, and every case shares them.
            Dim cR1 As Double, cR2 As Double, cI1 As Double, cI2 As Double

            ' Each Case reads the menu item's Text at call time, so the names that match follow
            ' the interface language. The [Enum].GetName alternatives let a bare algorithm name
            ' such as JULIA select the same branch, and every case that accepts one also
            ' randomises a value after loading. The first matching Case wins, and a name matching
            ' none leaves the parameters and grid settings as they were.
            Select Case NombreAlgoritmo
                ' Matching here is a plain string comparison with no ToLower, unlike the formula
                ' prefix test above. How letter case is treated therefore follows the project's
                ' Option Compare setting and is not simply ignored.
                Case MainFormInstance.SubmenuNuevoMandelbrot.Text
                    ' Assigning the result replaces the whole object held in FRM._Parametros, so
                    ' anything set on the previous one no longer applies. For that reason every
                    ' per-entry adjustment below comes after its load, never before.
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MANDELBROT), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoMandelbrotI.Text
                    ' Every preset load follows one path. DeserializaParametrosPortables reads the
                    ' resource text, and DameParametros turns its result into the parameter object
                    ' stored on the window, always with Nothing, OrigenCargaParametros.HISTORIAL
                    ' and False as the remaining arguments.
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MANDELBROTI), Nothing, OrigenCargaParametros.HISTORIAL, False)
                ' The three Mandelbrot cases list only menu text, so they can be reached by that
                ' text alone and never by an enum name.
                Case MainFormInstance.SubmenuNuevoMandelbrotM.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MANDELBROTM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                ' The enum name JULIA selects this branch too, so a bare algorithm name always
                ' gets a random constant.
                Case MainFormInstance.SubmenuNuevoJulia.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.JULIA)
                    ' cR1 to cI2 are still zero when this load runs. They get values only from the
                    ' InicializaCoordenadasEncaje call that follows, which must stay ahead of the
                    ' draw, or the constant would come out as 0 + 0i.
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_JULIA), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' The preset's own constant is overwritten by the draw below, from the JULIA
                    ' ranges.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.JULIA, cR1, cR2, cI1, cI2)
                    ' Rnd() returns values in [0, 1). When cR1 is negative and cR2 positive, the
                    ' real part lies between them, and as the sum of two uniform draws it is not
                    ' uniform: values near the ends are rarer. With cR1 = -1.5 and cR2 = 0.5 the
                    ' real part falls in (-1.5, 0.5). The imaginary part works the same way with
                    ' cI1 and cI2. Rnd gives the same sequence on every program start unless
                    ' Randomize has been called.
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoJuliaM.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.JULIAM)
                    ' Visual Basic evaluates these operands left to right. Of the four Rnd values
                    ' drawn for each constant, the first two therefore go to the real part and the
                    ' last two to the imaginary part.
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_JULIAM), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' The M variant passes JULIA, not JULIAM, so its constant is drawn from the
                    ' same ranges as the plain Julia entry, while the view and every other setting
                    ' come from the JULIAM preset.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.JULIA, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoJuliaI.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.JULIAI)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_JULIAI), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.JULIAI, cR1, cR2, cI1, cI2)
                    ' If the JULIAI ranges came out as cR1 = -1 and cR2 = 1, draws of 0.25 and 0.5
                    ' would give a real part of -0.25 + 0.5 = 0.25.
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                ' The three Phoenix M-style entries load their resources with no follow-up, as in
                ' the Mandelbrot group, and are reached only by menu text.
                Case MainFormInstance.SubmenuNuevoPhoenixM.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_PHOENIXM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoPhoenixMI.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_PHOENIXMI), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoPhoenixMM.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_PHOENIXMM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                ' The plain PhoenixJ, PhoenixJI and PhoenixJM menu entries keep the stored
                ' constant and palettes. Randomising them is left to the A entries further down,
                ' which also carry the matching enum names.
                Case MainFormInstance.SubmenuNuevoPhoenixJ.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_PHOENIXJ), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoPhoenixJI.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_PHOENIXJI), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoPhoenixJM.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_PHOENIXJM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                ' The enum name PHOENIXJ lands here, in the randomised entry with banded palettes,
                ' and not in the plain PhoenixJ entry above, even though both load the same
                ' preset.
                Case MainFormInstance.SubmenuNuevoPhoenixJA.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.PHOENIXJ)
                    ' This is the same resource as the plain PhoenixJ entry, so everything that
                    ' makes the A entry different comes after this line.
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_PHOENIXJ), Nothing, OrigenCargaParametros.HISTORIAL, False)
                    ' The main palette and the first orbit trap's palette are both replaced with
                    ' the banded palette named under CIGuardar. The loaded preset must hold at
                    ' least one trap, or Trampas(0) is out of range.
                    FRM._Parametros.PaletaPrincipal = PaletaColor.DamePaleta(Recursos.GetString("General_PaletaBandeada", CIGuardar), AlgoritmoFractal.MANDELBROT, True, -1, Nothing)
                    ' Both palette calls pass the same name, MANDELBROT and True, and differ only
                    ' in the fourth argument: -1 for the main palette and 0 for the trap palette.
                    ' MANDELBROT is passed here even though the entry loads a Phoenix preset.
                    FRM._Parametros.TrampaOrbital.Trampas(0).Paleta = PaletaColor.DamePaleta(Recursos.GetString("General_PaletaBandeada", CIGuardar), AlgoritmoFractal.MANDELBROT, True, 0, Nothing)

                    ' The ranges come from the PHOENIXJ value passed here, not from the palettes
                    ' just set.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.PHOENIXJ, cR1, cR2, cI1, cI2)
                    ' If the ranges gave cR1 = -2 and cR2 = 1, draws of 0.5 and 0.5 would give a
                    ' real part of -1 + 0.5 = -0.5.
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoPhoenixJIA.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.PHOENIXJI)
                    ' The JIA entry loads the JI resource and then applies the same two banded
                    ' palettes as the JA entry. The trap list in that resource must also hold a
                    ' first trap, or the next-but-one line is out of range.
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_PHOENIXJI), Nothing, OrigenCargaParametros.HISTORIAL, False)
                    FRM._Parametros.PaletaPrincipal = PaletaColor.DamePaleta(Recursos.GetString("General_PaletaBandeada", CIGuardar), AlgoritmoFractal.MANDELBROT, True, -1, Nothing)
                    FRM._Parametros.TrampaOrbital.Trampas(0).Paleta = PaletaColor.DamePaleta(Recursos.GetString("General_PaletaBandeada", CIGuardar), AlgoritmoFractal.MANDELBROT, True, 0, Nothing)

                    ' Unlike the JMA entry, the inverse A entry asks for its own PHOENIXJI ranges.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.PHOENIXJI, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoPhoenixJMA.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.PHOENIXJM)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_PHOENIXJM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                    ' As in the JA entry, the main palette and the first trap palette are replaced
                    ' after loading, so the palettes stored in the JM resource are lost for this
                    ' entry.
                    FRM._Parametros.PaletaPrincipal = PaletaColor.DamePaleta(Recursos.GetString("General_PaletaBandeada", CIGuardar), AlgoritmoFractal.MANDELBROT, True, -1, Nothing)
                    FRM._Parametros.TrampaOrbital.Trampas(0).Paleta = PaletaColor.DamePaleta(Recursos.GetString("General_PaletaBandeada", CIGuardar), AlgoritmoFractal.MANDELBROT, True, 0, Nothing)

                    ' The JM variant takes its constant from the PHOENIXJ ranges.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.PHOENIXJ, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                ' The BurningShip M-style entries, like the Mandelbrot and Phoenix ones, are
                ' matched by menu text only and load their preset unchanged.
                Case MainFormInstance.SubmenuNuevoBurningShipM.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_BURNINGSHIPM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoBurningShipMI.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_BURNINGSHIPMI), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoBurningShipMM.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_BURNINGSHIPMM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                ' If both ranges were positive, every constant would sit on one side. With cR1 =
                ' 0.5 and cR2 = 0.5, the real part would run from 0 up to, but not including, 1.
                Case MainFormInstance.SubmenuNuevoBurningShipJ.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.BURNINGSHIPJ)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_BURNINGSHIPJ), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.BURNINGSHIPJ, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoBurningShipJI.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.BURNINGSHIPJI)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_BURNINGSHIPJI), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' BURNINGSHIPJI gives the inverse entry its own ranges, separate from those of
                    ' the J and JM entries.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.BURNINGSHIPJI, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoBurningShipJM.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.BURNINGSHIPJM)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_BURNINGSHIPJM), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' The JM entry draws from the BURNINGSHIPJ ranges, so its constant is spread
                    ' like the plain J entry's even though its preset differs. A change to those
                    ' ranges affects both entries.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.BURNINGSHIPJ, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                ' A bare enum name reaches none of these three Lambda M-style cases, because they
                ' list menu text only.
                Case MainFormInstance.SubmenuNuevoLambdaM.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_LAMBDAM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoLambdaMI.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_LAMBDAMI), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoLambdaMM.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_LAMBDAMM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoLambdaJ.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.LAMBDAJ)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_LAMBDAJ), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' The constant is the only value this entry changes after loading. The ranges
                    ' go to the four locals and not to XMin and the other bounds, so the view
                    ' stays as the LAMBDAJ resource stores it.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.LAMBDAJ, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoLambdaJI.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.LAMBDAJI)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_LAMBDAJI), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' The inverse Lambda entry also sends its ranges to the locals, so its stored
                    ' view is kept as well.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.LAMBDAJI, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoLambdaJM.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.LAMBDAJM)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_LAMBDAJM), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' LAMBDAJ is used again for the JM entry. This method never asks for ranges
                    ' under a LAMBDAJM value.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.LAMBDAJ, cR1, cR2, cI1, cI2)
                    ' Each Rnd averages one half, so the imaginary part averages (cI1 + cI2) / 2.
                    ' If cI1 = -1.5 and cI2 = 1.5 that average is 0, and draws of 0.4 and 0.4
                    ' cancel to exactly 0.
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoMagnet1M.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MAGNET1M), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoMagnet1MI.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MAGNET1MI), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoMagnet1MM.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MAGNET1MM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoMagnet1J.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.MAGNET1J)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MAGNET1J), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' The real part averages (cR1 + cR2) / 2. With cR1 = -1 and cR2 = 3 that is 1,
                    ' and draws of 0.5 and 0.5 give exactly that value.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.MAGNET1J, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoMagnet1JI.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.MAGNET1JI)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MAGNET1JI), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' MAGNET1JI supplies the inverse entry's ranges. The view comes unchanged from
                    ' the MAGNET1JI resource.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.MAGNET1JI, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoMagnet1JM.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.MAGNET1JM)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MAGNET1JM), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' MAGNET1J serves both the J and the JM entries, so editing what
                    ' InicializaCoordenadasEncaje returns for it changes two entries here.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.MAGNET1J, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoMagnet2M.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MAGNET2M), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoMagnet2MI.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MAGNET2MI), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoMagnet2MM.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MAGNET2MM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoMagnet2J.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.MAGNET2J)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MAGNET2J), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' Each family asks for ranges under its own enum value. Magnet1 and Magnet2
                    ' are drawn through MAGNET1J and MAGNET2J respectively, even though the
                    ' expressions are identical.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.MAGNET2J, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoMagnet2JI.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.MAGNET2JI)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MAGNET2JI), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' The inverse Magnet2 entry passes MAGNET2JI, so it follows the same own-value
                    ' rule as the other inverse entries.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.MAGNET2JI, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoMagnet2JM.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.MAGNET2JM)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MAGNET2JM), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' The Magnet2 JM entry reuses MAGNET2J, matching its J entry.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.MAGNET2J, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoSpiderM.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_SPIDERM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoSpiderMI.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_SPIDERMI), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoSpiderMM.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_SPIDERMM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoSpiderJ.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.SPIDERJ)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_SPIDERJ), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' If SPIDERJ gave cR1 = -1 and cR2 = 0.5, the real part would lie between -1
                    ' and 0.5 and average -0.25.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.SPIDERJ, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoSpiderJI.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.SPIDERJI)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_SPIDERJI), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' The inverse Spider entry asks for SPIDERJI ranges. A change to how those are
                    ' computed affects only this entry among the Spider ones in this method.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.SPIDERJI, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoSpiderJM.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.SPIDERJM)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_SPIDERJM), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' SPIDERJ is used again for the JM entry, so editing the SPIDERJ ranges
                    ' changes two entries here, the J and the JM.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.SPIDERJ, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoManowarM.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MANOWARM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoManowarMI.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MANOWARMI), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoManowarMM.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MANOWARMM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoManowarJ.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.MANOWARJ)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MANOWARJ), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' Four fresh Rnd values are used on each call, so two successive calls with
                    ' the same name generally give different constants.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.MANOWARJ, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoManowarJI.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.MANOWARJI)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MANOWARJI), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' MANOWARJI supplies the inverse entry's ranges, and its view comes from the
                    ' MANOWARJI resource unchanged.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.MANOWARJI, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoManowarJM.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.MANOWARJM)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MANOWARJM), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' MANOWARJ ranges serve both the J and the JM entries, so a change there
                    ' affects both.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.MANOWARJ, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                ' The Nova cases form six groups of six entries. Each group has three M-style
                ' loads, followed by J, JI and JM entries that draw a random constant.
                Case MainFormInstance.SubmenuNuevoNovaMN.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAMN), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoNovaMNI.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAMNI), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoNovaMNM.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAMNM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoNovaJN.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.NOVAJN)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAJN), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' NOVAJN ranges feed the J entry of the first group, while the view remains
                    ' the preset's.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.NOVAJN, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoNovaJNI.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.NOVAJNI)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAJNI), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' Each inverse Nova entry asks for its own inverse value, here NOVAJNI.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.NOVAJNI, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoNovaJNM.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.NOVAJNM)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAJNM), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' The JM entry of each Nova group reuses its group's J value, here NOVAJN.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.NOVAJN, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoNovaMH.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAMH), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoNovaMHI.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAMHI), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoNovaMHM.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAMHM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoNovaJH.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.NOVAJH)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAJH), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' If NOVAJH gave cR1 = -0.5 and cR2 = 0.5, draws of 0.2 and 0.6 would give
                    ' -0.1 + 0.3 = 0.2 for the real part.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.NOVAJH, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoNovaJHI.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.NOVAJHI)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAJHI), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.NOVAJHI, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoNovaJHM.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.NOVAJHM)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAJHM), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' NOVAJH serves the H group's JM entry, matching the J entry above it.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.NOVAJH, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoNovaMHO.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAMHO), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoNovaMHOI.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAMHOI), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoNovaMHOM.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAMHOM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoNovaJHO.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.NOVAJHO)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAJHO), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' The HO group follows the same layout: NOVAJHO here, NOVAJHOI for the inverse
                    ' entry, and NOVAJHO again for JM.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.NOVAJHO, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoNovaJHOI.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.NOVAJHOI)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAJHOI), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.NOVAJHOI, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoNovaJHOM.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.NOVAJHOM)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAJHOM), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' The HO JM entry draws from NOVAJHO, so it shares its ranges with the HO J
                    ' entry.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.NOVAJHO, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoNovaMSC.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAMSC), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoNovaMSCI.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAMSCI), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoNovaMSCM.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAMSCM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoNovaJSC.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.NOVAJSC)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAJSC), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' In the SC group the J ranges come from NOVAJSC, and as everywhere the real
                    ' part takes the first two Rnd values.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.NOVAJSC, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoNovaJSCI.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.NOVAJSCI)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAJSCI), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.NOVAJSCI, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoNovaJSCM.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.NOVAJSCM)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAJSCM), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' NOVAJSC is shared by the J and JM entries of the SC group.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.NOVAJSC, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoNovaMW.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAMW), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoNovaMWI.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAMWI), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoNovaMWM.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAMWM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoNovaJW.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.NOVAJW)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAJW), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' The W group's J entry passes NOVAJW. Its inverse entry below passes NOVAJWI,
                    ' and its JM entry passes NOVAJW again.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.NOVAJW, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoNovaJWI.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.NOVAJWI)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAJWI), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.NOVAJWI, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoNovaJWM.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.NOVAJWM)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAJWM), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' The W JM entry draws from NOVAJW, the same ranges as the W J entry.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.NOVAJW, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoNovaMC.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAMC), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoNovaMCI.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAMCI), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoNovaMCM.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAMCM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoNovaJC.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.NOVAJC)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAJC), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' The C group's J entry passes NOVAJC, and the constant replaces whatever the
                    ' NOVAJC resource stored.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.NOVAJC, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoNovaJCI.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.NOVAJCI)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAJCI), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.NOVAJCI, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoNovaJCM.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.NOVAJCM)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NOVAJCM), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' The last Nova JM entry again reuses its J value, NOVAJC. After this point
                    ' only the Fatou A entries pass the four locals to
                    ' InicializaCoordenadasEncaje.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.NOVAJC, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())

                ' These entries, like Buddhabrot and BifurcacionMandelbrot further down, keep the
                ' view bounds stored in the preset, since no InicializaCoordenadasEncaje call
                ' follows.
                Case MainFormInstance.SubmenuNuevoNewton.Text
                    ' From here through the Chebyshev group, all 33 entries are single loads, with
                    ' no ranges, no random constant and no change to the window's grid.
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NEWTON), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoNewtonI.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NEWTONI), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoNewtonM.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_NEWTONM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoHalley.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_HALLEY), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoHalleyI.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_HALLEYI), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoHalleyM.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_HALLEYM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoSecante.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_SECANTE), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoSecanteI.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_SECANTEI), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoSecanteM.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_SECANTEM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoHouseholder.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_HOUSEHOLDER), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoHouseholderI.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_HOUSEHOLDERI), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoHouseholderM.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_HOUSEHOLDERM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoSchroder.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_SCHRODER), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoSchroderI.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_SCHRODERI), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoSchroderM.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_SCHRODERM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoSteffensen.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_STEFFENSEN), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoSteffensenI.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_STEFFENSENI), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoSteffensenM.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_STEFFENSENM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoLaguerre.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_LAGUERRE), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoLaguerreI.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_LAGUERREI), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoLaguerreM.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_LAGUERREM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoMuller.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MULLER), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoMullerI.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MULLERI), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoMullerM.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MULLERM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoParhalley.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_PARHALLEY), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoParhalleyI.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_PARHALLEYI), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoParhalleyM.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_PARHALLEYM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoWhittaker.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_WHITTAKER), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoWhittakerI.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_WHITTAKERI), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoWhittakerM.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_WHITTAKERM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoChebyshev.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_CHEBYSHEV), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoChebyshevI.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_CHEBYSHEVI), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoChebyshevM.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_CHEBYSHEVM), Nothing, OrigenCargaParametros.HISTORIAL, False)

                Case MainFormInstance.SubmenuNuevoFatou.Text
                    ' The plain Fatou entry replaces only the view and keeps the constant stored
                    ' in its preset.
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_FATOU), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' Here InicializaCoordenadasEncaje writes the view bounds themselves,
                    ' replacing those read from the preset. The FatouM entry below takes the FATOU
                    ' bounds.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.FATOU, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoFatouI.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_FATOUI), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' FATOUI supplies the bounds for the inverse entry, so its view can differ
                    ' from the plain Fatou view.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.FATOUI, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoFatouM.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_FATOUM), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.FATOU, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                ' The enum name FATOU selects this randomised entry, not the plain Fatou entry
                ' above, though both load the same preset.
                Case MainFormInstance.SubmenuNuevoFatouA.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.FATOU)
                    ' This is the same resource as the plain Fatou entry. The A entry adds the
                    ' constant draw after the view is set.
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_FATOU), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.FATOU, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                    ' Both calls use the same algorithm. The first sets the view and the second
                    ' fills cR1 to cI2 for the random constant.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.FATOU, cR1, cR2, cI1, cI2)
                    ' If the FATOU ranges were -2 and 2 on the real axis, draws of 0.1 and 0.9
                    ' would give -0.2 + 1.8 = 1.6 for the real part.
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoFatouIA.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.FATOUI)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_FATOUI), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.FATOUI, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                    ' The inverse A entry asks FATOUI for both the view and the constant ranges,
                    ' and the view call comes first.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.FATOUI, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())
                Case MainFormInstance.SubmenuNuevoFatouMA.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.FATOUM)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_FATOUM), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' FatouMA, like FatouM, asks FATOU for the view and the ranges. Only its
                    ' resource is the M one.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.FATOU, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                    InicializaCoordenadasEncaje(AlgoritmoFractal.FATOU, cR1, cR2, cI1, cI2)
                    FRM._Parametros.ConstanteC = New Complex(cR1 * Rnd() + cR2 * Rnd(), cI1 * Rnd() + cI2 * Rnd())

                ' The three Collatz entries load their presets with no further change and are
                ' matched by menu text only.
                Case MainFormInstance.SubmenuNuevoCollatz.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_COLLATZ), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoCollatzI.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_COLLATZI), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoCollatzM.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_COLLATZM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoBifurcacionLyapunovLogistica.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_BIFLYAPUNOVL), Nothing, OrigenCargaParametros.HISTORIAL, False)
                    ' Rejilla and UtilizarRejilla are set on the window, not in the parameter set.
                    ' No case here sets them back, so once an entry has chosen the doubled
                    ' anti-alias grid, later entries applied to the same window keep it.
                    FRM.Rejilla = TamañoRejillaAntiAlias.x2
                    ' Every entry in this method that touches the grid writes this pair together,
                    ' x2 with SIEMPRE. None of them sets one without the other.
                    FRM.UtilizarRejilla = TipoEjecucion.SIEMPRE

                    ' The Lyapunov view is recomputed from BIFLYAPUNOVL after the grid is set. The
                    ' two steps touch different objects, the window and its parameters.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.BIFLYAPUNOVL, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoBifurcacionLyapunovMandelbrot.Text
                    ' The Mandelbrot-based Lyapunov entry mirrors the logistic one and uses
                    ' BIFLYAPUNOVM for the view.
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_BIFLYAPUNOVM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                    FRM.Rejilla = TamañoRejillaAntiAlias.x2
                    FRM.UtilizarRejilla = TipoEjecucion.SIEMPRE

                    InicializaCoordenadasEncaje(AlgoritmoFractal.BIFLYAPUNOVM, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoBifurcacionLyapunovLogisticaAleatorio.Text
                    ' This random entry loads the same resource as the plain logistic entry above.
                    ' It differs only in the redrawn sequence.
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_BIFLYAPUNOVL), Nothing, OrigenCargaParametros.HISTORIAL, False)
                    FRM.Rejilla = TamañoRejillaAntiAlias.x2
                    FRM.UtilizarRejilla = TipoEjecucion.SIEMPRE

                    ' ReDim sets the upper bound, not the length, and discards the preset's
                    ' sequence. 1 + 14 * Rnd() lies in [1, 15), and CInt rounds to the nearest
                    ' integer with ties going to even, so the bound is 1 to 15 and the sequence
                    ' has 2 to 16 entries. Rnd() = 0.03 gives 1.42, so the bound is 1 and there
                    ' are two entries. Rnd() = 0.97 gives 14.58, so the bound is 15 and there are
                    ' sixteen entries. Bounds 1 and 15 each cover only half a unit of the range,
                    ' so they come up about half as often as the others. The lowest bound must
                    ' stay at least 1: with a single entry the inner For would never run, repite
                    ' would stay True and the Do loop would never end.
                    ReDim FRM._Parametros.SecuenciaLyapunov(CInt(1 + 14 * Rnd()))
                    ' repite is declared without a value. The Do body always assigns it before
                    ' Loop While reads it, because the test sits at the bottom.
                    Dim repite As Boolean
                    ' Each pass through the Do overwrites every entry, starting at index 0, so
                    ' nothing from a rejected draw survives into the next one.
                    Do
                        ' The first = assigns and the second compares. CInt rounds Rnd() in [0, 1)
                        ' to 0 or 1, with exactly 0.5 going to 0 under ties to even, so an entry
                        ' is True only for Rnd() above 0.5, close to even odds.
                        FRM._Parametros.SecuenciaLyapunov(0) = CInt(Rnd()) = 1
                        ' repite starts True and stays True only while every entry equals the one
                        ' before it. The Do loop therefore redraws the whole sequence exactly when
                        ' all entries came out the same, all True or all False, and an accepted
                        ' sequence always holds both values. The share of draws rejected is 2 /
                        ' 2^n for n entries: one in two for 2 entries, one in eight for 4.
                        repite = True

                        ' dx is a Byte. The highest index reached here is 15, well inside its
                        ' range.
                        For dx As Byte = 1 To FRM._Parametros.SecuenciaLyapunov.Length - 1
                            FRM._Parametros.SecuenciaLyapunov(dx) = CInt(Rnd()) = 1

                            ' Once an entry differs from its neighbour, repite turns False and the
                            ' rest are filled without comparing. Comparing on every step could set
                            ' repite back to True at a later equal pair and reject a sequence that
                            ' already changes earlier.
                            If repite Then
                                ' With three entries drawn as True, True, False, dx = 1 finds a
                                ' match and keeps repite True, then dx = 2 finds a change and sets
                                ' it False, and the sequence is accepted. With False, False,
                                ' False, repite stays True and the whole sequence is drawn again.
                                repite = FRM._Parametros.SecuenciaLyapunov(dx) = FRM._Parametros.SecuenciaLyapunov(dx - 1)
                            End If
                        Next
                    Loop While repite

                    ' The view bounds are set after the sequence is drawn, and neither depends on
                    ' the other.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.BIFLYAPUNOVL, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoBifurcacionLyapunovMandelbrotAleatorio.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_BIFLYAPUNOVM), Nothing, OrigenCargaParametros.HISTORIAL, False)
                    FRM.Rejilla = TamañoRejillaAntiAlias.x2
                    FRM.UtilizarRejilla = TipoEjecucion.SIEMPRE

                    ' This uses the same length range and the same rejection of constant sequences
                    ' as the logistic entry above.
                    ReDim FRM._Parametros.SecuenciaLyapunov(CInt(1 + 14 * Rnd()))
                    ' Each Case is its own block, so this repite is a separate variable from the
                    ' one in the logistic entry above.
                    Dim repite As Boolean
                    Do
                        ' Index 0 is drawn outside the For loop because it has no earlier entry to
                        ' compare with.
                        FRM._Parametros.SecuenciaLyapunov(0) = CInt(Rnd()) = 1
                        repite = True

                        ' Length - 1 equals the bound given to ReDim, so the loop covers every
                        ' entry after the first.
                        For dx As Byte = 1 To FRM._Parametros.SecuenciaLyapunov.Length - 1
                            FRM._Parametros.SecuenciaLyapunov(dx) = CInt(Rnd()) = 1

                            If repite Then
                                repite = FRM._Parametros.SecuenciaLyapunov(dx) = FRM._Parametros.SecuenciaLyapunov(dx - 1)
                            End If
                        Next
                    Loop While repite

                    ' The view for the Mandelbrot-based random entry comes from BIFLYAPUNOVM, as
                    ' in its plain entry.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.BIFLYAPUNOVM, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoBifurcacionLogistica.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_BIFLOGISTICA), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' The logistic bifurcation entry replaces the view from BIFLOGISTICA but
                    ' leaves the window's grid settings untouched.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.BIFLOGISTICA, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoBifurcacionMandelbrot.Text
                    ' BifurcacionMandelbrot is a single load with no view recomputation and no
                    ' grid change.
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_BIFMANDELBROT), Nothing, OrigenCargaParametros.HISTORIAL, False)
                ' The four Buddhabrot-style entries are also single loads, so view, settings and
                ' everything else come from their resources, and the grid stays as the window had
                ' it.
                Case MainFormInstance.SubmenuNuevoBuddhabrot.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_BUDDHABROT), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoAntibuddhabrot.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_ANTIBUDDHABROT), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoBuddhabrotHomogeneo.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_BUDDHABROT_HOMOGENEO), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoAntibuddhabrotHomogeneo.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_ANTIBUDDHABROT_HOMOGENEO), Nothing, OrigenCargaParametros.HISTORIAL, False)
                Case MainFormInstance.SubmenuNuevoAtractorLorenz.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_LORENZ_ATTRACTOR), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' The plain Lorenz entry recomputes the view and keeps the stored constant.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.LORENZ_ATTRACTOR, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoAtractorLorenzAleatorio.Text
                    ' The random Lorenz entry loads the same resource as the plain one. If the
                    ' recomputed bounds were XMin = -3, XMax = 3 and YMax = 2, draws of 0.5 each
                    ' would give a real part of -1.5 + 1.5 = 0 and an imaginary part of 1.
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_LORENZ_ATTRACTOR), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.LORENZ_ATTRACTOR, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                    ' The constant is drawn from the bounds computed on the line above, so that
                    ' call must stay first. The real part spans XMin to XMax when XMin is negative
                    ' and XMax positive. The imaginary part uses only YMax, so for a positive YMax
                    ' it lies between 0 and YMax.
                    FRM._Parametros.ConstanteC = New Complex(FRM._Parametros.XMin * Rnd() + FRM._Parametros.XMax * Rnd(), FRM._Parametros.YMax * Rnd())
                Case MainFormInstance.SubmenuNuevoAtractorSimone.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_SIMONE_ATTRACTOR), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' The plain Simone entry recomputes the view and keeps the preset's constant.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.SIMONE_ATTRACTOR, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                ' The enum name SIMONE_ATTRACTOR selects the random entry, not the plain one
                ' above.
                Case MainFormInstance.SubmenuNuevoAtractorSimoneAleatorio.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.SIMONE_ATTRACTOR)
                    ' This is the same resource as the plain Simone entry. The view call and the
                    ' scaled draw below are what set it apart.
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_SIMONE_ATTRACTOR), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.SIMONE_ATTRACTOR, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                    ' Each bound is scaled by 10 before drawing. With XMin = -2 and XMax = 2 the
                    ' real part falls in (-20, 20). This depends on the bounds set on the line
                    ' above.
                    FRM._Parametros.ConstanteC = New Complex(FRM._Parametros.XMin * 10 * Rnd() + FRM._Parametros.XMax * 10 * Rnd(), FRM._Parametros.YMin * 10 * Rnd() + FRM._Parametros.YMax * 10 * Rnd())
                Case MainFormInstance.SubmenuNuevoIFSBarnsleyFern.Text
                    ' Every IFS preset entry from here on repeats this pair: load, then recompute
                    ' the four view bounds from the matching enum value, overwriting what the
                    ' resource stored.
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_BARNSLEY_FERN), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' The bounds are written straight into FRM._Parametros, so they must follow
                    ' the load, which replaces the whole object.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_BARNSLEY_FERN, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSBarnsleyDragon.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_BARNSLEY_DRAGON), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_BARNSLEY_DRAGON, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSHeighwayDragon.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_HEIGHWAY_DRAGON), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_HEIGHWAY_DRAGON, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSGoldenDragon.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_GOLDEN_DRAGON), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_GOLDEN_DRAGON, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSLevyCurve.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_LEVY_CURVE), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_LEVY_CURVE, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSKochCurve.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_KOCH_CURVE), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_KOCH_CURVE, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSKiesswetterCurve.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_KIESSWETTER_CURVE), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_KIESSWETTER_CURVE, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSCantorSet.Text
                    ' The Cantor set entry, like the other IFS presets, changes neither the
                    ' constant nor the grid.
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_CANTOR_SET), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_CANTOR_SET, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSCrabsProcession.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_CRABS_PROCESSION), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_CRABS_PROCESSION, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSSierpinskiTriangle.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_SIERPINSKI_TRIANGLE), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_SIERPINSKI_TRIANGLE, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSVegetalTapestry.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_VEGETAL_TAPESTRY), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_VEGETAL_TAPESTRY, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSPentadendrite.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_PENTADENDRITE), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_PENTADENDRITE, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSTree01.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_TREE_01), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_TREE_01, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSTree02.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_TREE_02), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_TREE_02, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSTree03.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_TREE_03), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_TREE_03, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSMapleLeaf.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_MAPLE_LEAF), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_MAPLE_LEAF, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSLeaf.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_LEAF), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_LEAF, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSTwig.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_TWIG), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_TWIG, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSArbolBinarioSimetrico.Text
                    ' The menu item, the resource and the enum value carry different names here.
                    ' This Case is the only thing that ties them together.
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_SYMMETRIC_BINARY_TREE), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_SYMMETRIC_BINARY_TREE, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSArbol04.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_TREE_04), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_TREE_04, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSPentigreeDeMcWorter.Text
                    ' The resource and the enum value match by name, IFS_MC_WORTER_PENTIGREE,
                    ' while the menu item is named differently.
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_MC_WORTER_PENTIGREE), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_MC_WORTER_PENTIGREE, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSDragonDeHeighwayZ2.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_Z2_HEIGHWAY_DRAGON), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_Z2_HEIGHWAY_DRAGON, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSDragonAureoZ2.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_Z2_GOLDEN_DRAGON), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_Z2_GOLDEN_DRAGON, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSDragonGemelo.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_TWIN_DRAGON), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_TWIN_DRAGON, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSTerdragon.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_TERDRAGON), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_TERDRAGON, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSRastroDeSerpiente.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_FLOW_SNAKE), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_FLOW_SNAKE, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSDiamanteDeLevy.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_LEVY_DIAMONDS), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_LEVY_DIAMONDS, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSCopoDeKoch.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_KOCH_SNOWFLAKE), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_KOCH_SNOWFLAKE, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSAnticopoDeKoch.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_KOCH_ANTI_SNOWFLAKE), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_KOCH_ANTI_SNOWFLAKE, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSCopoFudge.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_FUDGEFLAKE), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_FUDGEFLAKE, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSIteracionesDeSierpinski.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_SIERPINSKI_ITERATIONS), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_SIERPINSKI_ITERATIONS, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSAlfombraDeSierpinski.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_SIERPINSKI_CARPET), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_SIERPINSKI_CARPET, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSPentagonoDeSierpinski.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_SIERPINSKI_PENTAGON), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_SIERPINSKI_PENTAGON, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSPentagonosDeDurer.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_DURER_PENTAGONS), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_DURER_PENTAGONS, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSArbolCurvaDeLevy.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_LEVY_CURVE_TREE), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_LEVY_CURVE_TREE, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                Case MainFormInstance.SubmenuNuevoIFSCurvaSpaceFilling.Text
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_IFS_SPACE_FILLING_CURVE), Nothing, OrigenCargaParametros.HISTORIAL, False)

                    ' This is the last preset IFS entry. The generic IFS entry below builds its
                    ' parameters without any resource.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_SPACE_FILLING_CURVE, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)
                ' This entry loads no preset and changes the current FRM._Parametros in place, so
                ' every field not set here keeps the window's present value. It is matched on the
                ' literal name only, with no menu text.
                Case "IFS"
                    ' This entry needs FRM._Parametros to exist already, because it is the only
                    ' one that writes fields without first assigning a new object.
                    FRM._Parametros.Algoritmo = AlgoritmoFractal.IFS_GENERICO
                    ' The new array replaces any transformations the window held before. All four
                    ' are built with the same arguments.
                    FRM._Parametros.Transformaciones = {New SistemaFuncionesIteradas.Transformacion(0, 0, 0, 0, 0, 0, 25),
                                                        New SistemaFuncionesIteradas.Transformacion(0, 0, 0, 0, 0, 0, 25),
                                                        New SistemaFuncionesIteradas.Transformacion(0, 0, 0, 0, 0, 0, 25),
                                                        New SistemaFuncionesIteradas.Transformacion(0, 0, 0, 0, 0, 0, 25)}

                    ' IFS_GENERICO supplies the view for the new transformations. The window's
                    ' previous view is replaced even though nothing else about it is reset.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.IFS_GENERICO, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)

                    ' The F bounds copy the view just computed, so they must follow that call. No
                    ' other case sets them.
                    FRM._Parametros.FXmin = FRM._Parametros.XMin
                    ' With XMin = -2 and XMax = 2 from the call above, FXmin and FXmax also become
                    ' -2 and 2. The F bounds start out equal to the view.
                    FRM._Parametros.FXmax = FRM._Parametros.XMax
                    FRM._Parametros.FYmin = FRM._Parametros.YMin
                    FRM._Parametros.FYmax = FRM._Parametros.YMax
                ' The plain text, the A text and the enum name all load the same preset and the
                ' same grid. Only the check below tells them apart.
                Case MainFormInstance.SubmenuNuevoMandelbox2DO.Text, MainFormInstance.SubmenuNuevoMandelbox2DOA.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.MANDELBOX2DORIGINAL)
                    ' The three accepted names share one branch. NombreAlgoritmo still holds the
                    ' name that matched, and the test below reads it again.
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MANDELBOX2DORIGINAL), Nothing, OrigenCargaParametros.HISTORIAL, False)
                    ' The doubled grid is forced for the plain entry too, not only for the A
                    ' entry.
                    FRM.Rejilla = TamañoRejillaAntiAlias.x2
                    FRM.UtilizarRejilla = TipoEjecucion.SIEMPRE

                    ' The view is computed from the same enum value whose name the Case accepts,
                    ' so all three names share one view.
                    InicializaCoordenadasEncaje(AlgoritmoFractal.MANDELBOX2DORIGINAL, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)

                    ' Only the A menu text or the enum name randomises ZInicial. The plain menu
                    ' text keeps the preset's starting value.
                    If NombreAlgoritmo = MainFormInstance.SubmenuNuevoMandelbox2DOA.Text OrElse NombreAlgoritmo = [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.MANDELBOX2DORIGINAL) Then
                        ' -6 * Rnd() + 6 * Rnd() is the difference of two uniform draws. It lies
                        ' in (-6, 6), is most likely near 0 and least likely near the ends, and is
                        ' rounded to two decimals with ties to even. Draws of 0.25 and 0.75 give
                        ' -1.5 + 4.5 = 3. The imaginary part is always 0.
                        FRM._Parametros.ZInicial = New Complex(Math.Round(-6 * Rnd() + 6 * Rnd(), 2), 0)
                    End If
                ' The XRay case mirrors the one above, with its own resource, enum value and A
                ' menu text.
                Case MainFormInstance.SubmenuNuevoMandelbox2DOXRay.Text, MainFormInstance.SubmenuNuevoMandelbox2DOAXRay.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.MANDELBOX2DORIGINALXRAY)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MANDELBOX2DORIGINALXRAY), Nothing, OrigenCargaParametros.HISTORIAL, False)
                    FRM.Rejilla = TamañoRejillaAntiAlias.x2
                    FRM.UtilizarRejilla = TipoEjecucion.SIEMPRE

                    InicializaCoordenadasEncaje(AlgoritmoFractal.MANDELBOX2DORIGINALXRAY, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)

                    ' Only the AXRay text and the XRAY enum name are tested. Any name matching the
                    ' earlier Case never reaches this one, so its names need no test here.
                    If NombreAlgoritmo = MainFormInstance.SubmenuNuevoMandelbox2DOAXRay.Text OrElse NombreAlgoritmo = [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.MANDELBOX2DORIGINALXRAY) Then
                        ' Draws of 0.5 and 0.5 cancel to 0, so ZInicial becomes 0 + 0i. Draws of 0
                        ' and 0.999 give 5.994, which is rounded to 5.99.
                        FRM._Parametros.ZInicial = New Complex(Math.Round(-6 * Rnd() + 6 * Rnd(), 2), 0)
                    End If
                ' The rounded variant follows the same layout, with a narrower range for its
                ' random starting value.
                Case MainFormInstance.SubmenuNuevoMandelbox2DR.Text, MainFormInstance.SubmenuNuevoMandelbox2DRA.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.MANDELBOX2DROUNDED)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MANDELBOX2DROUNDED), Nothing, OrigenCargaParametros.HISTORIAL, False)
                    FRM.Rejilla = TamañoRejillaAntiAlias.x2
                    FRM.UtilizarRejilla = TipoEjecucion.SIEMPRE

                    InicializaCoordenadasEncaje(AlgoritmoFractal.MANDELBOX2DROUNDED, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)

                    If NombreAlgoritmo = MainFormInstance.SubmenuNuevoMandelbox2DRA.Text OrElse NombreAlgoritmo = [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.MANDELBOX2DROUNDED) Then
                        ' This is the same draw on (-5.9, 5.9) for the rounded variant: 0.25 and
                        ' 0.75 give 2.95.
                        FRM._Parametros.ZInicial = New Complex(Math.Round(-5.9 * Rnd() + 5.9 * Rnd(), 2), 0)
                    End If
                Case MainFormInstance.SubmenuNuevoMandelbox2DRXRay.Text, MainFormInstance.SubmenuNuevoMandelbox2DRAXRay.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.MANDELBOX2DROUNDEDXRAY)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MANDELBOX2DROUNDEDXRAY), Nothing, OrigenCargaParametros.HISTORIAL, False)
                    FRM.Rejilla = TamañoRejillaAntiAlias.x2
                    FRM.UtilizarRejilla = TipoEjecucion.SIEMPRE

                    InicializaCoordenadasEncaje(AlgoritmoFractal.MANDELBOX2DROUNDEDXRAY, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)

                    If NombreAlgoritmo = MainFormInstance.SubmenuNuevoMandelbox2DRAXRay.Text OrElse NombreAlgoritmo = [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.MANDELBOX2DROUNDEDXRAY) Then
                        ' The rounded XRay entry uses the same draw on (-5.9, 5.9). Draws of 0.1
                        ' and 0.3 give -0.59 + 1.77 = 1.18.
                        FRM._Parametros.ZInicial = New Complex(Math.Round(-5.9 * Rnd() + 5.9 * Rnd(), 2), 0)
                    End If
                ' The squared variant returns to the range of 6 used by the original variant.
                Case MainFormInstance.SubmenuNuevoMandelbox2DS.Text, MainFormInstance.SubmenuNuevoMandelbox2DSA.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.MANDELBOX2DSQUARED)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MANDELBOX2DSQUARED), Nothing, OrigenCargaParametros.HISTORIAL, False)
                    FRM.Rejilla = TamañoRejillaAntiAlias.x2
                    FRM.UtilizarRejilla = TipoEjecucion.SIEMPRE

                    InicializaCoordenadasEncaje(AlgoritmoFractal.MANDELBOX2DSQUARED, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)

                    If NombreAlgoritmo = MainFormInstance.SubmenuNuevoMandelbox2DSA.Text OrElse NombreAlgoritmo = [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.MANDELBOX2DSQUARED) Then
                        ' Draws of 0.1 and 0.4 give -0.6 + 2.4 = 1.8, which rounding to two
                        ' decimals leaves unchanged.
                        FRM._Parametros.ZInicial = New Complex(Math.Round(-6 * Rnd() + 6 * Rnd(), 2), 0)
                    End If
                Case MainFormInstance.SubmenuNuevoMandelbox2DSXRay.Text, MainFormInstance.SubmenuNuevoMandelbox2DSAXRay.Text, [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.MANDELBOX2DSQUAREDXRAY)
                    FRM._Parametros = DameParametros(DeserializaParametrosPortables(My.Resources.JSON_MANDELBOX2DSQUAREDXRAY), Nothing, OrigenCargaParametros.HISTORIAL, False)
                    FRM.Rejilla = TamañoRejillaAntiAlias.x2
                    FRM.UtilizarRejilla = TipoEjecucion.SIEMPRE

                    InicializaCoordenadasEncaje(AlgoritmoFractal.MANDELBOX2DSQUAREDXRAY, FRM._Parametros.XMin, FRM._Parametros.XMax, FRM._Parametros.YMin, FRM._Parametros.YMax)

                    If NombreAlgoritmo = MainFormInstance.SubmenuNuevoMandelbox2DSAXRay.Text OrElse NombreAlgoritmo = [Enum].GetName(GetType(AlgoritmoFractal), AlgoritmoFractal.MANDELBOX2DSQUAREDXRAY) Then
                        ' Draws of 0.9 and 0.2 give -5.4 + 1.2 = -4.2. The imaginary part stays 0,
                        ' as in every Mandelbox entry.
                        FRM._Parametros.ZInicial = New Complex(Math.Round(-6 * Rnd() + 6 * Rnd(), 2), 0)
                    End If
            End Select
        End If
    End Sub
#End Region
End Class
