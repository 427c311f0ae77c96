' Declares the main MDI window's controls and the application-wide state that other forms reach
' through Friend fields. The controls are one MenuStrip holding a large tree of WithEvents menu
' items, two timers and two tooltips. The menu items cover creating canvases of many fractal
' families, colouring, shapes, sizes and aspect ratios, saving images, and commands for separate
' designers. The shared state includes the active and auxiliary canvases, the palette, pattern and
' formula registries, hibernation entries, signature keys and an MdiClient reference. Closing the
' class are Win32 message and system-command constants, two fields for caption double-click
' handling, and a FlashWindow import from user32.
Imports FFExplorer
Imports NorriVio.PelvezoPelvezo

Namespace Global.NorriVio
''' <summary>
''' Clase principal con la que cuenta la aplicación que está compuesta de un conjunto de formularios.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every menu field is declared WithEvents, so the compiler turns it into a property whose
    ''' setter unhooks any Handles-bound handlers from the old item and hooks them to the new one;
    ''' assigning Nothing silently detaches them. Declaration order has no effect on where an item
    ''' appears, because a ToolStrip shows items in the order of its Items or DropDownItems
    ''' collection.
    ''' </summary>
    Friend WithEvents MenuVentana As ToolStripMenuItem
    Friend WithEvents SubmenuCascada As ToolStripMenuItem
    Friend WithEvents SubmenuMosaicoHorizontal As ToolStripMenuItem
    ''' <summary>
    ''' SubmenuGuardarCambiosDeImagen has a separate counterpart,
    ''' SubmenuGuardarCambiosDeImagenAutomatas, declared much further down; the two are distinct
    ''' objects, so enabling or checking one never changes the other.
    ''' </summary>
    Friend WithEvents SubmenuGuardarCambiosDeImagen As ToolStripMenuItem
    ''' <summary>
    ''' Separator suffixes do not follow declaration order (4 is declared before 3, and 3 before 1),
    ''' so the number says nothing about a separator's position in any menu.
    ''' </summary>
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents SubmenuSalir As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents SubmenuNuevoTipo As ToolStripMenuItem
    ''' <summary>
    ''' VB identifiers are case-insensitive, so a new field whose name differs from an existing one
    ''' only by letter case, for example menuarchivo, is a duplicate declaration and will not
    ''' compile.
    ''' </summary>
    Friend WithEvents MenuArchivo As ToolStripMenuItem
    Friend WithEvents SubmenuCargarPunto As ToolStripMenuItem
    Friend WithEvents SubmenuRegistrarPunto As ToolStripMenuItem
    ''' <summary>
    ''' A MenuStrip receives the merged menus of MDI child forms only when it is the form's
    ''' MainMenuStrip, because Windows Forms merges child strips into that property's strip. Each
    ''' menu item field belongs to MSPrincipal only once it sits somewhere in the strip's item tree.
    ''' </summary>
    Friend WithEvents MSPrincipal As MenuStrip
    Friend WithEvents MenuEditar As ToolStripMenuItem
    Friend WithEvents MenuVer As ToolStripMenuItem
    Friend WithEvents SubmenuVerOpciones As ToolStripMenuItem
    ''' <summary>
    ''' SubmenuVerTareas and the other SubmenuVer entries are ordinary menu items; setting
    ''' CheckOnClick on a ToolStripMenuItem would make a click flip Checked before Click is raised,
    ''' so a handler reading Checked sees the new state.
    ''' </summary>
    Friend WithEvents SubmenuVerTareas As ToolStripMenuItem
    Friend WithEvents MenuOpciones As ToolStripMenuItem
    Friend WithEvents SubmenuEncajarEnVentana As ToolStripMenuItem
    Friend WithEvents SubmenuAlejar As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarPaleta As ToolStripMenuItem
    ''' <summary>
    ''' SubmenuActivarRefrescoDeImagen and SubmenuActivarRefrescoDeImagenPorDefecto are independent
    ''' objects. A check mark on one does not carry over to the other unless code copies the Checked
    ''' value, and the same holds for every other PorDefecto twin.
    ''' </summary>
    Friend WithEvents SubmenuActivarRefrescoDeImagen As ToolStripMenuItem
    Friend WithEvents SubmenuVerInformacion As ToolStripMenuItem
    Friend WithEvents SubmenuVerArchivo As ToolStripMenuItem
    Friend WithEvents SubmenuBorrarPunto As ToolStripMenuItem
    Friend WithEvents SubmenuVerParametros As ToolStripMenuItem
    Friend WithEvents SubmenuCerrarTodo As ToolStripMenuItem
    Friend WithEvents SubmenuCopiarLienzo As ToolStripMenuItem
    Friend WithEvents SubmenuVerEdicion As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents SubmenuBorrarPaleta As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents SubmenuGuardarImagen As ToolStripMenuItem
    ''' <summary>
    ''' TSSFormulas and TSSEnviar are the only separators with descriptive names; all the others are
    ''' numbered, so these two are the ones a maintainer can identify by name when their Visible
    ''' state must follow neighbouring items.
    ''' </summary>
    Friend WithEvents TSSFormulas As ToolStripSeparator
    ''' <summary>
    ''' When a ToolStripMenuItem's Enabled is False it is drawn greyed and raises no Click, so undo
    ''' and redo entries can be blocked this way while there is nothing to undo or redo.
    ''' </summary>
    Friend WithEvents SubmenuDeshacer As ToolStripMenuItem
    Friend WithEvents SubmenuRehacer As ToolStripMenuItem
    Friend WithEvents SubmenuMinimizarTodo As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As ToolStripSeparator
    Friend WithEvents SubmenuRestaurarTodo As ToolStripMenuItem
    Friend WithEvents SubmenuRecuperarPunto As ToolStripMenuItem
    ''' <summary>
    ''' The SubmenuRejilla entries name grids by side length, and an N by N grid has N squared
    ''' cells: 2X2 gives 4, 3X3 gives 9, 4X4 gives 16 and 8X8 gives 64. SubmenuRejilla3X3 is
    ''' declared far below its siblings, so sorting by field order will not group the grid sizes.
    ''' </summary>
    Friend WithEvents MenuFiltroAntialias As ToolStripMenuItem
    Friend WithEvents SubmenuRejilla2X2 As ToolStripMenuItem
    Friend WithEvents SubmenuRejilla4X4 As ToolStripMenuItem
    Friend WithEvents SubmenuRejilla8X8 As ToolStripMenuItem
    ''' <summary>
    ''' MenuFiltroAntialias and SubmenuVerAntiAlias spell the same word with different capitals;
    ''' because VB ignores case in identifiers, only the full names decide whether two declarations
    ''' clash, and these two differ.
    ''' </summary>
    Friend WithEvents SubmenuVerAntiAlias As ToolStripMenuItem
    Friend WithEvents MenuCalculo As ToolStripMenuItem
    ''' <summary>
    ''' SubmenuActivarFiltroAntiAlias heads entries for 1x1, 2x2, 3x3, 4x4 and 8x8 grids. The cell
    ''' count grows with the square of the side: stepping from 4x4 (16 cells) to 8x8 (64 cells)
    ''' quadruples it, while 1x1 holds a single cell.
    ''' </summary>
    Friend WithEvents SubmenuActivarFiltroAntiAlias As ToolStripMenuItem
    ''' <summary>
    ''' Pause, continue and recalculate are three separate items rather than one toggle, so each
    ''' one's Enabled state can be set on its own.
    ''' </summary>
    Friend WithEvents SubmenuPausarCalculo As ToolStripMenuItem
    Friend WithEvents SubmenuRecalcular As ToolStripMenuItem
    ''' <summary>
    ''' SubmenuAjustarRelacionAspecto is the parent name for the aspect-ratio entries declared
    ''' nearby (Cuadrado, Television, Fotografia, Panoramico, Cine, ProporcionesDePantalla) and for
    ''' SubmenuAjustarRAOrdenador, which is declared much later.
    ''' </summary>
    Friend WithEvents SubmenuAjustarRelacionAspecto As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As ToolStripSeparator
    ''' <summary>
    ''' SubmenuAbrirImagenes and SubmenuAbrirImagenesLienzo are separate fields with separate Click
    ''' events, so a change to one opening path does not reach the other.
    ''' </summary>
    Friend WithEvents SubmenuAbrirImagenes As ToolStripMenuItem
    Friend WithEvents MenuAyuda As ToolStripMenuItem
    Friend WithEvents SubmenuImportarPaletasColor As ToolStripMenuItem
    Friend WithEvents SubmenuAcercaDe As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator11 As ToolStripSeparator
    ''' <summary>
    ''' Export and import of parameters sit beside the class-level RegistroParametros array of
    ''' ParametrosPortables, which is Nothing until assigned; any code taking its Length must test
    ''' for Nothing first or it will throw NullReferenceException.
    ''' </summary>
    Friend WithEvents SubmenuExportarParametros As ToolStripMenuItem
    Friend WithEvents SubmenuImportarParametros As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As ToolStripSeparator
    Friend WithEvents SubmenuTutorialPDF As ToolStripMenuItem
    Friend WithEvents SubmenuNuevo As ToolStripMenuItem
    Friend WithEvents SubmenuContinuarCalculo As ToolStripMenuItem
    ''' <summary>
    ''' Creation entries follow one scheme: a SubmenuTipo item per family, then SubmenuNuevo items
    ''' that share the family name and differ only by trailing letters, as in
    ''' SubmenuNuevoMandelbrot, SubmenuNuevoMandelbrotI and SubmenuNuevoMandelbrotM. A search by
    ''' family prefix finds all variants, including those declared hundreds of lines apart.
    ''' </summary>
    Friend WithEvents SubmenuTipoMandelbrot As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMandelbrot As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMandelbrotI As ToolStripMenuItem
    ''' <summary>
    ''' The Julia entries are declared in three places: SubmenuNuevoJulia here, SubmenuNuevoJuliaI a
    ''' little lower and SubmenuNuevoJuliaM in the block of M-suffixed items near the end.
    ''' </summary>
    Friend WithEvents SubmenuNuevoJulia As ToolStripMenuItem
    ''' <summary>
    ''' The Phoenix family has nine creation entries: M, MI, J and JI, then JA and JIA further down,
    ''' and MM, JM and JMA in the M-suffixed block; the A suffix appears only on the J side.
    ''' </summary>
    Friend WithEvents SubmenuTipoPhoenix As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoPhoenixM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoPhoenixMI As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoPhoenixJ As ToolStripMenuItem
    ''' <summary>
    ''' The BurningShip family has six creation entries: M, MI, J, then JI a few lines lower, and MM
    ''' and JM in the M-suffixed block.
    ''' </summary>
    Friend WithEvents SubmenuTipoBurningShip As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoBurningShipM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoBurningShipMI As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoBurningShipJ As ToolStripMenuItem
    Friend WithEvents SubmenuTipoIRF As ToolStripMenuItem
    ''' <summary>
    ''' SubmenuTipoNova groups six subtypes (N, H, HO, SC, W, C), each with M, MI, J and JI entries,
    ''' giving 24 items, plus twelve more M-suffixed ones declared near the end, for thirty-six Nova
    ''' creation entries in all.
    ''' </summary>
    Friend WithEvents SubmenuTipoNova As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoJuliaI As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoPhoenixJI As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoBurningShipJI As ToolStripMenuItem
    ''' <summary>
    ''' The fixed rotation entries step by 45 degrees from 0 to 315; 7 times 45 is 315, and a full
    ''' 360 turn would equal 0, so eight entries cover every multiple of 45.
    ''' SubmenuRotarPersonalizado stands apart for any other angle.
    ''' </summary>
    Friend WithEvents SubmenuRotar As ToolStripMenuItem
    Friend WithEvents SubmenuRotar000Grados As ToolStripMenuItem
    Friend WithEvents SubmenuRotar045Grados As ToolStripMenuItem
    Friend WithEvents SubmenuRotar090Grados As ToolStripMenuItem
    Friend WithEvents SubmenuRotar135Grados As ToolStripMenuItem
    Friend WithEvents SubmenuRotar180Grados As ToolStripMenuItem
    Friend WithEvents SubmenuRotar225Grados As ToolStripMenuItem
    Friend WithEvents SubmenuRotar270Grados As ToolStripMenuItem
    Friend WithEvents SubmenuRotar315Grados As ToolStripMenuItem
    ''' <summary>
    ''' SubmenuRotarPersonalizado is the only rotation entry without a number in its name, so any
    ''' code that reads an angle from the digit suffix of an item name has no value to read here.
    ''' </summary>
    Friend WithEvents SubmenuRotarPersonalizado As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator23 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator24 As ToolStripSeparator
    ''' <summary>
    ''' The point entries are declared in separate places: Cargar, Registrar, Borrar, Recuperar and
    ''' Renombrar are separate objects, so adding a point-related action means declaring and wiring
    ''' a new field rather than extending an existing one.
    ''' </summary>
    Friend WithEvents SubmenuRenombrarPunto As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator25 As ToolStripSeparator
    Friend WithEvents SubmenuImportarPatrones As ToolStripMenuItem
    ''' <summary>
    ''' Orbit-trap entries share one naming scheme with the AplicarForma entries: the same shape
    ''' names and numeric suffixes, with a trailing A marking the annular version of a shape. The
    ''' trap side also has entries with no Forma twin: Ninguna, Patron, Personalizado and
    ''' SuperForma.
    ''' </summary>
    Friend WithEvents SubmenuAplicarTrampaOrbital As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalNinguna As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalPatron As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator27 As ToolStripSeparator
    Friend WithEvents SubmenuAplicarTrampaOrbitalPersonalizado As ToolStripMenuItem
    ''' <summary>
    ''' SubmenuBorrarPatron sits next to the orbit-trap pattern entry; the class-level Patrones
    ''' array it can relate to is Nothing until assigned, so reading its Length needs a prior
    ''' Nothing check.
    ''' </summary>
    Friend WithEvents SubmenuBorrarPatron As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator30 As ToolStripSeparator
    ''' <summary>
    ''' The 1x1 entry names a grid of a single cell, so it is the smallest setting in the family
    ''' that continues with 2x2, 3x3, 4x4 and 8x8; the 3x3 field is declared much lower down.
    ''' </summary>
    Friend WithEvents SubmenuActivarFiltroAntiAlias1x1 As ToolStripMenuItem
    Friend WithEvents SubmenuActivarFiltroAntiAlias2x2 As ToolStripMenuItem
    Friend WithEvents SubmenuActivarFiltroAntiAlias4x4 As ToolStripMenuItem
    Friend WithEvents SubmenuActivarFiltroAntiAlias8x8 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator31 As ToolStripSeparator
    ''' <summary>
    ''' MenuConfiguracion heads entries whose names end in PorDefecto, kept separate from the
    ''' entries of the same names without that suffix.
    ''' </summary>
    Friend WithEvents MenuConfiguracion As ToolStripMenuItem
    Friend WithEvents SubmenuAjustesDeInicio As ToolStripMenuItem
    ''' <summary>
    ''' Identifiers such as SubmenuAjustarTamaño use ñ, which VB accepts in names; the source must
    ''' stay in an encoding that preserves it, or every reference to these fields breaks.
    ''' </summary>
    Friend WithEvents SubmenuAjustarTamaño As ToolStripMenuItem
    ''' <summary>
    ''' SubmenuVerVisorJulias and SubmenuVerVisorJuliter sit beside the class-level
    ''' FRMLienzoVisorJulias and FRMLienzoVisorJuliter fields, which are Nothing until a form is
    ''' assigned, so any member access on them needs a prior Nothing check.
    ''' </summary>
    Friend WithEvents SubmenuVerVisorJulias As ToolStripMenuItem
    Friend WithEvents SubmenuVerVisorFormulas As ToolStripMenuItem
    ''' <summary>
    ''' Temporizador is declared WithEvents, which compiles only for types that raise events; it
    ''' lets a Handles clause bind the timer's tick event without explicit AddHandler calls.
    ''' </summary>
    Friend WithEvents Temporizador As Timer
    ''' <summary>
    ''' Each of the seven current aspect-ratio entries (ProporcionesDePantalla, Cuadrado,
    ''' Television, Fotografia, Panoramico, Cine and Ordenador) has a PorDefecto twin declared near
    ''' the end; adding a new ratio means adding both fields to keep the two menus symmetrical.
    ''' </summary>
    Friend WithEvents SubmenuAjustarRAProporcionesDePantalla As ToolStripMenuItem
    Friend WithEvents SubmenuAjustarRACuadrado As ToolStripMenuItem
    Friend WithEvents SubmenuAjustarRATelevision As ToolStripMenuItem
    Friend WithEvents SubmenuAjustarRAFotografia As ToolStripMenuItem
    Friend WithEvents SubmenuAjustarRAPanoramico As ToolStripMenuItem
    Friend WithEvents SubmenuAjustarRACine As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator32 As ToolStripSeparator
    ''' <summary>
    ''' SubmenuAjustarAPantallaCompleta is separated from the ratio list and from the fixed-size
    ''' list, so its Enabled and Checked states are independent of both groups.
    ''' </summary>
    Friend WithEvents SubmenuAjustarAPantallaCompleta As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator33 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator34 As ToolStripSeparator
    ''' <summary>
    ''' The ratio-sized entries come in plain and V forms for 133, 150, 160, 177 and 239, declared
    ''' in several places; RA100 has only the plain form, so a V version of it would need a field of
    ''' its own.
    ''' </summary>
    Friend WithEvents SubmenuAjustarATamañoRA133 As ToolStripMenuItem
    Friend WithEvents SubmenuAjustarATamañoRA150 As ToolStripMenuItem
    Friend WithEvents SubmenuAjustarATamañoRA177 As ToolStripMenuItem
    ''' <summary>
    ''' Besides the ratio sizes, the size menu has PorDefecto, Personalizado and Original entries,
    ''' declared at different points, each a separate object with its own events.
    ''' </summary>
    Friend WithEvents SubmenuAjustarATamañoPorDefecto As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoPhoenixJA As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoPhoenixJIA As ToolStripMenuItem
    Friend WithEvents SubmenuAjustarATamañoRA160 As ToolStripMenuItem
    Friend WithEvents SubmenuAjustarATamañoRA100 As ToolStripMenuItem
    ''' <summary>
    ''' The bifurcation family has two creation entries here, Mandelbrot and Logistica, and
    ''' SubmenuTipoLyapunov adds four more built on the same two names, each in a plain and an
    ''' Aleatorio form.
    ''' </summary>
    Friend WithEvents SubmenuTipoBifurcacion As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoBifurcacionMandelbrot As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoBifurcacionLogistica As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator35 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator36 As ToolStripSeparator
    ''' <summary>
    ''' The Buddhabrot family has four creation entries: Buddhabrot and Antibuddhabrot here, and a
    ''' Homogeneo variant of each declared near the end.
    ''' </summary>
    Friend WithEvents SubmenuTipoBuddhabrot As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoBuddhabrot As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoAntibuddhabrot As ToolStripMenuItem
    Friend WithEvents SubmenuAjustarATamañoPersonalizado As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator22 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator37 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator39 As ToolStripSeparator
    ''' <summary>
    ''' SubmenuGuardarImagenSellada heads three sized entries, Grande, Mediano and Pequeño, the last
    ''' again using ñ in its identifier.
    ''' </summary>
    Friend WithEvents SubmenuGuardarImagenSellada As ToolStripMenuItem
    Friend WithEvents SubmenuAnimacionWeb As ToolStripMenuItem
    Friend WithEvents SubmenuGuardarImagenSelloGrande As ToolStripMenuItem
    Friend WithEvents SubmenuGuardarImagenSelloMediano As ToolStripMenuItem
    Friend WithEvents SubmenuGuardarImagenSelloPequeño As ToolStripMenuItem
    Friend WithEvents SubmenuVerTamaño As ToolStripMenuItem
    ''' <summary>
    ''' SubmenuImantarFormularios and SubmenuImantarPerimetro are separate checkable candidates;
    ''' nothing in the declarations ties their Checked states, so keeping them exclusive or
    ''' independent is up to their handlers.
    ''' </summary>
    Friend WithEvents SubmenuImantarFormularios As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator41 As ToolStripSeparator
    ''' <summary>
    ''' SubmenuEnviarAlRegistrar is bracketed by TSSEnviar, one of the two named separators, so both
    ''' can be shown or hidden together when that entry is.
    ''' </summary>
    Friend WithEvents SubmenuEnviarAlRegistrar As ToolStripMenuItem
    Friend WithEvents SubmenuImantarPerimetro As ToolStripMenuItem
    Friend WithEvents TSSEnviar As ToolStripSeparator
    Friend WithEvents SubmenuAbrirImagenesLienzo As ToolStripMenuItem
    ''' <summary>
    ''' Scrolling options come in current and PorDefecto pairs: DesplazamientoRapido here, and
    ''' DesplazamientoSinBarreras further down, each with its own PorDefecto twin.
    ''' </summary>
    Friend WithEvents SubmenuActivarDesplazamientoRapido As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator44 As ToolStripSeparator
    Friend WithEvents SubmenuActivarDesplazamientoRapidoPorDefecto As ToolStripMenuItem
    ''' <summary>
    ''' SubmenuVerDiseñador entries open designers; each is a separate field, and several of these
    ''' designers also have their own top-level menu (Lineales, Automatas, Laberintos) declared
    ''' later.
    ''' </summary>
    Friend WithEvents SubmenuVerDiseñadorMapasJulia As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator45 As ToolStripSeparator
    Friend WithEvents SubmenuVerDiseñadorCaleidoscopios As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator46 As ToolStripSeparator
    ''' <summary>
    ''' The Mandelbox2D family has twelve creation entries: three base letters (O, R, S), each with
    ''' and without A and each with and without XRay, so 3 times 2 times 2 gives twelve, declared in
    ''' three separate clusters.
    ''' </summary>
    Friend WithEvents SubmenuTipoMandelbox2D As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMandelbox2DR As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMandelbox2DS As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator47 As ToolStripSeparator
    Friend WithEvents SubmenuNuevoMandelbox2DRXRay As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMandelbox2DSXRay As ToolStripMenuItem
    ''' <summary>
    ''' SubmenuVerEditorTrampaMultiple is independent of the single-shape orbit-trap entries;
    ''' opening it does not change their Checked states unless code does.
    ''' </summary>
    Friend WithEvents SubmenuVerEditorTrampaMultiple As ToolStripMenuItem
    ''' <summary>
    ''' Default colouring methods (TiempoDeEscape, DistanciaAUnPunto and AnguloDeEscape) mirror the
    ''' current-method entries under SubmenuCambiarMetodoColoracion;
    ''' SubmenuCambiarColoracionPersonalizado has no PorDefecto twin.
    ''' </summary>
    Friend WithEvents SubmenuMetodoColoracionPorDefecto As ToolStripMenuItem
    Friend WithEvents SubmenuColoracionPorDefectoTiempoDeEscape As ToolStripMenuItem
    Friend WithEvents SubmenuColoracionPorDefectoDistanciaAUnPunto As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator49 As ToolStripSeparator
    ''' <summary>
    ''' SubmenuVerDiseñadorAgregados and the other designer entries have no checked state tied to
    ''' their designer window, so a window closed by other means does not clear a mark on these
    ''' items unless code updates it.
    ''' </summary>
    Friend WithEvents SubmenuVerDiseñadorAgregados As ToolStripMenuItem
    ''' <summary>
    ''' TemporizadorResize is a second timer separate from Temporizador, so it can be started,
    ''' stopped or given another interval without affecting the first one's state.
    ''' </summary>
    Friend WithEvents TemporizadorResize As Timer
    Friend WithEvents SubmenuCambiarMetodoColoracion As ToolStripMenuItem
    Friend WithEvents SubmenuColoracionTiempoDeEscape As ToolStripMenuItem
    Friend WithEvents SubmenuColoracionDistanciaAUnPunto As ToolStripMenuItem
    ''' <summary>
    ''' SubmenuActivarRefrescoDeImagenPorDefecto is the default-side twin of
    ''' SubmenuActivarRefrescoDeImagen declared near the top; the two are separate objects with
    ''' separate Checked values.
    ''' </summary>
    Friend WithEvents SubmenuActivarRefrescoDeImagenPorDefecto As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator26 As ToolStripSeparator
    ''' <summary>
    ''' Web entries (animation, video tutorial, tips, guide, orbit tracer) are plain menu items; a
    ''' ToolStripMenuItem shows no link styling, so the only clue they lead outside the application
    ''' is their text.
    ''' </summary>
    Friend WithEvents SubmenuVideoTutorialWeb As ToolStripMenuItem
    Friend WithEvents SubmenuConsejosWeb As ToolStripMenuItem
    Friend WithEvents SubmenuVerDiseñadorEsferasRiemann As ToolStripMenuItem
    ''' <summary>
    ''' The Lyapunov family has four creation entries: Logistica and Mandelbrot, each in a plain and
    ''' an Aleatorio form.
    ''' </summary>
    Friend WithEvents SubmenuTipoLyapunov As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoBifurcacionLyapunovLogistica As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoBifurcacionLyapunovLogisticaAleatorio As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoBifurcacionLyapunovMandelbrot As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoBifurcacionLyapunovMandelbrotAleatorio As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator40 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator50 As ToolStripSeparator
    Friend WithEvents SubmenuVerDiseñadorRuido As ToolStripMenuItem
    ''' <summary>
    ''' SubmenuColoracionPorDefectoAnguloDeEscape was declared after the other two default methods,
    ''' next to its current-method twin SubmenuColoracionAnguloDeEscape, so the three methods are
    ''' not declared side by side.
    ''' </summary>
    Friend WithEvents SubmenuColoracionPorDefectoAnguloDeEscape As ToolStripMenuItem
    Friend WithEvents SubmenuColoracionAnguloDeEscape As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator48 As ToolStripSeparator
    ''' <summary>
    ''' SubmenuAjustarRenderizador and SubmenuVerRenderizador are separate entries, one under
    ''' adjustment and one under view, split by separators.
    ''' </summary>
    Friend WithEvents SubmenuAjustarRenderizador As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator51 As ToolStripSeparator
    Friend WithEvents SubmenuVerRenderizador As ToolStripMenuItem
    Friend WithEvents SubmenuVerDiseñadorSierpinski As ToolStripMenuItem
    Friend WithEvents SubmenuVerDiseñadorPitagoras As ToolStripMenuItem
    Friend WithEvents SubmenuVerDiseñadorFractalesLineales As ToolStripMenuItem
    ''' <summary>
    ''' MenuDiseñadorLineales is a top-level menu of its own, unlike the SubmenuVerDiseñador
    ''' entries; its items control drawing, grid, colours, patterns, saving and the window state of
    ''' the lineal designer.
    ''' </summary>
    Friend WithEvents MenuDiseñadorLineales As ToolStripMenuItem
    ''' <summary>
    ''' Drawing iterations, adjusting the grid, clearing and showing the grid are separate entries;
    ''' ToolStripMenuItem.Checked only shows a mark and does not by itself switch anything on.
    ''' </summary>
    Friend WithEvents SubmenuLinealesDibujarIteraciones As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesAjustarCuadricula As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesLimpiar As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesMostrarCuadricula As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator52 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator53 As ToolStripSeparator
    ''' <summary>
    ''' Line colours follow a fixed list used throughout the colour menus: nine named colours
    ''' (Negro, Gris, Blanco, Rojo, Verde, Azul, Cian, Magenta, Amarillo), a separator, then
    ''' Personalizado, with palette choices kept in their own sub-entry.
    ''' </summary>
    Friend WithEvents SubmenuLinealesColorearLineasDeColor As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearLineaDeNegro As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearLineaDeGris As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearLineaDeBlanco As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearLineaDeRojo As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearLineaDeVerde As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearLineaDeAzul As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearLineaDeCian As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearLineaDeMagenta As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearLineaDeAmarillo As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator55 As ToolStripSeparator
    Friend WithEvents SubmenuLinealesColorearLineaDePersonalizado As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator54 As ToolStripSeparator
    ''' <summary>
    ''' Interrupting and starting the lineal calculation are two separate entries, so both can be
    ''' enabled or disabled independently to reflect whether a calculation is running.
    ''' </summary>
    Friend WithEvents SubmenuLinealesInterrumpirCalculo As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCalcular As ToolStripMenuItem
    ''' <summary>
    ''' SubmenuLinealesColorearLineaDePaleta heads the three palette sources, Integrada, Externa and
    ''' Personalizada, matching the three palette string arrays kept in the class.
    ''' </summary>
    Friend WithEvents SubmenuLinealesColorearLineaDePaleta As ToolStripMenuItem
    ''' <summary>
    ''' The lineal save options are indexed 0 to 6 in their names but declared in the order 0, 1, 2,
    ''' 3, 5, 6, 4, so the digit in the name, not the declaration order, tells the option apart.
    ''' </summary>
    Friend WithEvents SubmenuLinealesGuardarImagen As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesGuardarImagen_0_F As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesGuardarImagen_1_FP As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesGuardarImagen_2_FF As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesGuardarImagen_3_CF As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator57 As ToolStripSeparator
    Friend WithEvents SubmenuLinealesGuardarImagen_5_FFP As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesGuardarImagen_6_CFP As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesGuardarImagen_4_CP As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator56 As ToolStripSeparator
    ''' <summary>
    ''' Background colours repeat the nine named colours and Personalizado and add Transparente. A
    ''' transparent colour has alpha 0, which keeps its meaning only in image formats that store an
    ''' alpha channel, such as PNG, and is lost in JPEG.
    ''' </summary>
    Friend WithEvents SubmenuLinealesColorearFondoDeColor As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearFondoDeNegro As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearFondoDeGris As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearFondoDeBlanco As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearFondoDeRojo As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearFondoDeVerde As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearFondoDeAzul As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearFondoDeCian As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearFondoDeMagenta As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearFondoDeAmarillo As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator58 As ToolStripSeparator
    Friend WithEvents SubmenuLinealesColorearFondoDePersonalizado As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearFondoDeTransparente As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator59 As ToolStripSeparator
    ''' <summary>
    ''' The pattern-loading entries mirror the SubmenuLinealesNuevo creation entries one for one:
    ''' Curvas 6, Espirales 2, Triangulos 3, Cuadrados 8, Biomorfos 7, Tapices 1 and Aleatorios 6,
    ''' thirty-three presets on each side.
    ''' </summary>
    Friend WithEvents SubmenuLinealesCargarPatron As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator60 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator61 As ToolStripSeparator
    ''' <summary>
    ''' SubmenuLinealesEliminarPunto and SubmenuLinealesAñadirPunto are separate entries; the second
    ''' uses ñ in its identifier like the other Tamaño and Añadir names.
    ''' </summary>
    Friend WithEvents SubmenuLinealesEliminarPunto As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesAñadirPunto As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronAleatorios As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronAleatorios00 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronAleatorios01 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronAleatorios02 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronAleatorios03 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronAleatorios04 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronAleatorios05 As ToolStripMenuItem
    ''' <summary>
    ''' Pattern presets are declared out of numeric order: Cuadrados05 appears after 07, Biomorfos04
    ''' after Tapices00, and Curvas05 and Biomorfos06 much lower, so the suffix alone, not the
    ''' position, gives the index.
    ''' </summary>
    Friend WithEvents SubmenuLinealesCargarPatronCuadrados As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronTriangulos As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronCurvas As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronTapices As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronEspirales As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronBiomorfos As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronCurvas00 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronCurvas01 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronCurvas02 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronCurvas03 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronCurvas04 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronEspirales00 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronTriangulos00 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronTriangulos01 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronTriangulos02 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronCuadrados00 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronCuadrados01 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronCuadrados02 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronCuadrados03 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronCuadrados04 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronCuadrados06 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronCuadrados07 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronBiomorfos00 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronBiomorfos01 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronBiomorfos02 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronBiomorfos03 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronTapices00 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronBiomorfos04 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronEspirales01 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronCuadrados05 As ToolStripMenuItem
    ''' <summary>
    ''' The Collatz family has three creation entries: plain, I, and M, the last declared in the
    ''' M-suffixed block.
    ''' </summary>
    Friend WithEvents SubmenuTipoCollatz As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoCollatz As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoCollatzI As ToolStripMenuItem
    ''' <summary>
    ''' The 3x3 antialias filter entry was declared away from the 1x1, 2x2, 4x4 and 8x8 entries,
    ''' together with SubmenuRejilla3X3, so both 3x3 fields sit outside their families' declaration
    ''' blocks.
    ''' </summary>
    Friend WithEvents SubmenuActivarFiltroAntiAlias3x3 As ToolStripMenuItem
    Friend WithEvents SubmenuRejilla3X3 As ToolStripMenuItem
    Friend WithEvents SubmenuTipoFatou As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoFatou As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoFatouA As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoFatouIA As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoFatouI As ToolStripMenuItem
    ''' <summary>
    ''' Palette application comes in three sources, Integrada, Externa and Personalizada, matching
    ''' the PaletasIntegradas, PaletasExternas and PaletasPersonalizadas arrays; the same trio
    ''' appears for lineal line colouring and for automata trail colouring.
    ''' </summary>
    Friend WithEvents SubmenuAplicarPaletaIntegrada As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarPaletaExterna As ToolStripMenuItem
    ''' <summary>
    ''' Delete entries are declared for external and custom palettes, SubmenuBorrarPaletaExterna and
    ''' SubmenuBorrarPaletaPersonalizada, but no delete entry is declared for integrated palettes.
    ''' </summary>
    Friend WithEvents SubmenuBorrarPaletaExterna As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearLineaDePaletaIntegrada As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearLineaDePaletaExterna As ToolStripMenuItem
    Friend WithEvents SubmenuBorrarPaletaPersonalizada As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarPaletaPersonalizada As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearLineaDePaletaPersonalizada As ToolStripMenuItem
    ''' <summary>
    ''' SubmenuVerEditorPaletasPersonalizadas is kept apart from the apply and delete entries by
    ''' separators, so it can stay enabled when there is no custom palette yet to apply or delete.
    ''' </summary>
    Friend WithEvents SubmenuVerEditorPaletasPersonalizadas As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator62 As ToolStripSeparator
    Friend WithEvents SubmenuVerDiseñadorDiagramas As ToolStripMenuItem
    ''' <summary>
    ''' SubmenuGuardarImagenYExportar is a separate entry from SubmenuGuardarImagen and the
    ''' sealed-image entries, so each save path has its own Click event.
    ''' </summary>
    Friend WithEvents SubmenuGuardarImagenYExportar As ToolStripMenuItem
    ''' <summary>
    ''' The line traps are eight entries: Horizontal, Vertical, Cruz, MiniCruz, DiagonalA,
    ''' DiagonalB, Aspa and MiniAspa. In DiagonalA and DiagonalB the A and B tell two diagonals
    ''' apart and are not the annular suffix used by the polygon, star and heart shapes.
    ''' </summary>
    Friend WithEvents SubmenuAplicarTrampaOrbitalLineas As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalHorizontal As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalVertical As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCruz As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalMiniCruz As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalDiagonalA As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalDiagonalB As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalAspa As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalMiniAspa As ToolStripMenuItem
    ''' <summary>
    ''' Solid polygon traps run from 3 to 12 sides, ten entries, with Poligono04 declared apart from
    ''' the 03 and 05 to 12 block; the annular versions carry the same numbers with a trailing A.
    ''' </summary>
    Friend WithEvents SubmenuAplicarTrampaOrbitalPoligonosSolidos As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalPoligono04 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalPoligono04A As ToolStripMenuItem
    ''' <summary>
    ''' SubmenuAplicarTrampaOrbitalCirculo and its annular twin CirculoA sit next to the four-sided
    ''' polygon entries rather than in a separate circle group.
    ''' </summary>
    Friend WithEvents SubmenuAplicarTrampaOrbitalCirculo As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCirculoA As ToolStripMenuItem
    ''' <summary>
    ''' Solid star traps run from 02 to 12, eleven entries, plus Thick and Slim variants of 05,
    ''' thirteen in all; the annular set has the same thirteen, with the A placed before Thick or
    ''' Slim, as in Estrella05AThick.
    ''' </summary>
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrellasSolidas As ToolStripMenuItem
    ''' <summary>
    ''' Heart-shaped traps come as Corazon, CorazonA, Cardioide and CardioideA, declared in two
    ''' places, with the A suffix again marking the annular version.
    ''' </summary>
    Friend WithEvents SubmenuAplicarTrampaOrbitalCorazon As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCorazonA As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella02 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella02A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella03 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella03A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella04 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella04A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella05 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella05A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella05Thick As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella05AThick As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella05Slim As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella05ASlim As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella06 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella06A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella07 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella07A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella08 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator63 As ToolStripSeparator
    Friend WithEvents SubmenuAplicarTrampaOrbitalCardioide As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCardioideA As ToolStripMenuItem
    ''' <summary>
    ''' SubmenuAbrirParametros is a separate entry from SubmenuImportarParametros and
    ''' SubmenuExportarParametros, so opening and importing parameters keep their own Click events.
    ''' </summary>
    Friend WithEvents SubmenuAbrirParametros As ToolStripMenuItem
    ''' <summary>
    ''' SubmenuAjustarRAOrdenador was declared long after the other aspect-ratio entries yet belongs
    ''' to the same set; its PorDefecto twin is SubmenuAjustarRAOrdenadorPorDefecto.
    ''' </summary>
    Friend WithEvents SubmenuAjustarRAOrdenador As ToolStripMenuItem
    Friend WithEvents SubmenuAjustarATamañoRA239 As ToolStripMenuItem
    ''' <summary>
    ''' SubmenuAjustarATamañoOriginal sits next to RA239 and the Mandelbox2DO entries in declaration
    ''' order, so declaration order here does not group related items.
    ''' </summary>
    Friend WithEvents SubmenuAjustarATamañoOriginal As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMandelbox2DO As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMandelbox2DOXRay As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As ToolStripSeparator
    Friend WithEvents SubmenuGuiaWeb As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator66 As ToolStripSeparator
    ''' <summary>
    ''' Last-iteration colouring has twelve choices: Ninguno, the nine named colours, Personalizado
    ''' and, declared much later, Paleta. SubmenuDibujarUltimaIteracionSobreTrampa is a separate
    ''' entry whose Checked state does not depend on the colour choice.
    ''' </summary>
    Friend WithEvents SubmenuColorearUltimaIteracion As ToolStripMenuItem
    Friend WithEvents SubmenuColorearUltimaIteracionDeNinguno As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator28 As ToolStripSeparator
    Friend WithEvents SubmenuColorearUltimaIteracionDeNegro As ToolStripMenuItem
    Friend WithEvents SubmenuColorearUltimaIteracionDeGris As ToolStripMenuItem
    Friend WithEvents SubmenuColorearUltimaIteracionDeBlanco As ToolStripMenuItem
    Friend WithEvents SubmenuColorearUltimaIteracionDeRojo As ToolStripMenuItem
    Friend WithEvents SubmenuColorearUltimaIteracionDeVerde As ToolStripMenuItem
    Friend WithEvents SubmenuColorearUltimaIteracionDeAzul As ToolStripMenuItem
    Friend WithEvents SubmenuColorearUltimaIteracionDeCian As ToolStripMenuItem
    Friend WithEvents SubmenuColorearUltimaIteracionDeMagenta As ToolStripMenuItem
    Friend WithEvents SubmenuColorearUltimaIteracionDeAmarillo As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator29 As ToolStripSeparator
    Friend WithEvents SubmenuColorearUltimaIteracionDePersonalizado As ToolStripMenuItem
    Friend WithEvents SubmenuDibujarUltimaIteracionSobreTrampa As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella08A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella09 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella09A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella10 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella10A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella11 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella11A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella12 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella12A As ToolStripMenuItem
    ''' <summary>
    ''' SubmenuAplicarTrampaOrbitalEstrellasAnulares, CorazonesSolidos and CorazonesAnulares are
    ''' group entries; their annular or solid role is given only by the word Solidos, Solidas or
    ''' Anulares in the name.
    ''' </summary>
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrellasAnulares As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCorazonesSolidos As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCorazonesAnulares As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator65 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator69 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator70 As ToolStripSeparator
    ''' <summary>
    ''' SubmenuAplicarTrampaOrbitalPoligonosAnulares heads the annular polygons 03A to 12A;
    ''' Poligono12A is declared before 11A, so the order breaks at the end of that block.
    ''' </summary>
    Friend WithEvents SubmenuAplicarTrampaOrbitalPoligonosAnulares As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalPoligono03 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalPoligono05 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalPoligono06 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalPoligono07 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalPoligono08 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalPoligono09 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalPoligono10 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalPoligono11 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalPoligono12 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator64 As ToolStripSeparator
    Friend WithEvents SubmenuAplicarTrampaOrbitalPoligono03A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalPoligono05A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalPoligono06A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalPoligono07A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalPoligono08A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalPoligono09A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalPoligono10A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalPoligono12A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalPoligono11A As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator71 As ToolStripSeparator
    Friend WithEvents SubmenuLinealesCargarPatronBiomorfos05 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator72 As ToolStripSeparator
    ''' <summary>
    ''' Capsule traps come in five steps of 25, 000, 025, 050, 075 and 100, each in a solid and an
    ''' annular form with A, ten entries in all, declared out of order within their blocks.
    ''' </summary>
    Friend WithEvents SubmenuAplicarTrampaOrbitalCapsulasSolidas As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCapsulasAnulares As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCapsula000 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCapsula100 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCapsula075 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCapsula050 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCapsula025 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCapsula100A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCapsula075A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCapsula050A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCapsula025A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCapsula000A As ToolStripMenuItem
    ''' <summary>
    ''' SubmenuActivarDesplazamientoSinBarrerasPorDefecto is declared before its current-state twin,
    ''' the reverse of the DesplazamientoRapido pair, so related fields cannot be assumed to follow
    ''' a fixed order.
    ''' </summary>
    Friend WithEvents SubmenuActivarDesplazamientoSinBarrerasPorDefecto As ToolStripMenuItem
    Friend WithEvents SubmenuActivarDesplazamientoSinBarreras As ToolStripMenuItem
    ''' <summary>
    ''' Guide options come in six kinds, Medios, Tercios, AureasR, AureasL, CirculoMaximo and
    ''' CirculoTercio, plus the SubmenuMostrarGuias parent; each kind and the parent also has a
    ''' PorDefecto twin.
    ''' </summary>
    Friend WithEvents SubmenuMostrarGuias As ToolStripMenuItem
    Friend WithEvents SubmenuMostrarGuiasPorDefecto As ToolStripMenuItem
    ''' <summary>
    ''' Each Nova subtype entry heads four creation items named with M, MI, J and JI after the
    ''' subtype code, for example SubmenuNuevoNovaMN, MNI, JN and JNI for subtype N.
    ''' </summary>
    Friend WithEvents SubmenuSubtipoNovaN As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMN As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMNI As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJN As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJNI As ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoNovaH As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMH As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMHI As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJH As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJHI As ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoNovaHO As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMHO As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMHOI As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJHO As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJHOI As ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoNovaSC As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMSC As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMSCI As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJSC As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJSCI As ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoNovaW As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMW As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMWI As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJW As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJWI As ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoNovaC As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMC As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMCI As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJC As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJCI As ToolStripMenuItem
    ''' <summary>
    ''' The IRF subtype codes N, H, HO, SC, W and C reuse the Nova subtype codes, but the IRF
    ''' creation items use family names instead, such as SubmenuNuevoNewton and SubmenuNuevoNewtonI.
    ''' </summary>
    Friend WithEvents SubmenuSubtipoIRFN As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNewton As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNewtonI As ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoIRFH As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoHalley As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoHalleyI As ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoIRFHO As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoHouseholder As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoHouseholderI As ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoIRFSC As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoSchroder As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoSchroderI As ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoIRFW As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoWhittaker As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoWhittakerI As ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoIRFC As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoChebyshev As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoChebyshevI As ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoIRFS As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoSecante As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoSecanteI As ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoIRFL As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoLaguerre As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoLaguerreI As ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoIRFST As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoSteffensen As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoSteffensenI As ToolStripMenuItem
    ''' <summary>
    ''' SubmenuAyudaEficiencia is followed by a separator before the smooth-colouring default, so it
    ''' belongs to a different group from the colouring entries below it.
    ''' </summary>
    Friend WithEvents SubmenuAyudaEficiencia As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As ToolStripSeparator
    ''' <summary>
    ''' Smooth colouring comes as a PorDefecto entry and a current entry, SubmenuSuavizarColoracion;
    ''' illuminated colouring has the same pair a few lines below.
    ''' </summary>
    Friend WithEvents SubmenuActivarColoracionSuavePorDefecto As ToolStripMenuItem
    Friend WithEvents SubmenuSuavizarColoracion As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As ToolStripSeparator
    ''' <summary>
    ''' The class-level Hibernaciones array is Nothing until assigned, so any code that enables
    ''' SubmenuReanudarHibernacion or SubmenuBorrarHibernacion from its Length must test for Nothing
    ''' first.
    ''' </summary>
    Friend WithEvents SubmenuReanudarHibernacion As ToolStripMenuItem
    Friend WithEvents SubmenuBorrarHibernacion As ToolStripMenuItem
    ''' <summary>
    ''' BTNCerrarVistaPrevia carries a button-style prefix but is declared as a ToolStripMenuItem,
    ''' so it exposes the menu item's events and properties, not those of a Button.
    ''' </summary>
    Friend WithEvents BTNCerrarVistaPrevia As ToolStripMenuItem
    Friend WithEvents SubmenuIluminarColoracion As ToolStripMenuItem
    Friend WithEvents SubmenuActivarColoracionIluminadaPorDefecto As ToolStripMenuItem
    ''' <summary>
    ''' SubmenuColorearUltimaIteracionDePaleta completes the last-iteration colour list begun higher
    ''' up, even though it is declared among the shape entries.
    ''' </summary>
    Friend WithEvents SubmenuColorearUltimaIteracionDePaleta As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As ToolStripSeparator
    ''' <summary>
    ''' The AplicarForma entries mirror the orbit-trap shapes with the same names and suffixes:
    ''' eight line shapes, ten solid and ten annular polygons, circle, five capsule steps, hearts
    ''' and cardioids, and thirteen solid and thirteen annular stars.
    ''' </summary>
    Friend WithEvents SubmenuAplicarFormaLineas As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaHorizontal As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaVertical As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCruz As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaMiniCruz As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As ToolStripSeparator
    ''' <summary>
    ''' As on the trap side, DiagonalA and DiagonalB distinguish two diagonals; here the A does not
    ''' mean annular.
    ''' </summary>
    Friend WithEvents SubmenuAplicarFormaDiagonalA As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaDiagonalB As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaAspa As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaMiniAspa As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator18 As ToolStripSeparator
    Friend WithEvents SubmenuAplicarFormaPoligonosSolidos As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono03 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono04 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono05 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono06 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono07 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono08 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono09 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono10 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono11 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono12 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator19 As ToolStripSeparator
    ''' <summary>
    ''' SubmenuAplicarFormaCirculo is declared with the solid polygons and CirculoA with the annular
    ''' ones, so each circle sits in the block of its solid or annular kind.
    ''' </summary>
    Friend WithEvents SubmenuAplicarFormaCirculo As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligonosAnulares As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono03A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono04A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono05A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono06A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono07A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono08A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono09A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono10A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono11A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono12A As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator20 As ToolStripSeparator
    Friend WithEvents SubmenuAplicarFormaCirculoA As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator21 As ToolStripSeparator
    ''' <summary>
    ''' Shape capsules list annular entries first, from 100A down to 000A, and then the solid ones
    ''' from 100 down to 000, the reverse of the trap capsules' ascending order.
    ''' </summary>
    Friend WithEvents SubmenuAplicarFormaCapsulasAnulares As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCapsula100A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCapsula075A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCapsula050A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCapsula025A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCapsula000A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCapsulasSolidas As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCapsula100 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCapsula075 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCapsula050 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCapsula025 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCapsula000 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator67 As ToolStripSeparator
    Friend WithEvents SubmenuAplicarFormaCorazonesAnulares As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCorazonA As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCardioideA As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCorazonesSolidos As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCorazon As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCardioide As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator43 As ToolStripSeparator
    ''' <summary>
    ''' SubmenuAplicarFormaEstrellasAnulares lists thirteen annular stars, 02A to 12A plus 05AThick
    ''' and 05ASlim, before the thirteen solid ones; the trap stars interleave solid and annular
    ''' instead.
    ''' </summary>
    Friend WithEvents SubmenuAplicarFormaEstrellasAnulares As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella02A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella03A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella04A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella05A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella05AThick As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella05ASlim As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella06A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella07A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella08A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella09A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella10A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella11A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella12A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrellasSolidas As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella02 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella03 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella04 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella05 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella05Thick As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella05Slim As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella06 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella07 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella08 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella09 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella10 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella11 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella12 As ToolStripMenuItem
    ''' <summary>
    ''' Rectangle traps and shapes each have four steps, 025, 050, 075 and PHI, each in a solid and
    ''' an A form, sixteen entries over both sides.
    ''' </summary>
    Friend WithEvents SubmenuAplicarTrampaOrbitalRectangulo075 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalRectanguloPHI As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalRectangulo050 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalRectangulo025 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalRectangulo075A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalRectanguloPHIA As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalRectangulo050A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalRectangulo025A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaRectangulo075 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaRectanguloPHI As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaRectangulo050 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaRectangulo025 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaRectangulo075A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaRectanguloPHIA As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaRectangulo050A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaRectangulo025A As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator68 As ToolStripSeparator
    ''' <summary>
    ''' SubmenuCambiarColoracionPersonalizado is the only current-method colouring entry without a
    ''' PorDefecto twin, so a custom method cannot be chosen as the default from these menus.
    ''' </summary>
    Friend WithEvents SubmenuCambiarColoracionPersonalizado As ToolStripMenuItem
    ''' <summary>
    ''' The Medios, Tercios and AureasR guide entries and their PorDefecto twins were declared
    ''' together; the circle guides and AureasL were added in later blocks.
    ''' </summary>
    Friend WithEvents SubmenuMostrarGuiasMedios As ToolStripMenuItem
    Friend WithEvents SubmenuMostrarGuiasTercios As ToolStripMenuItem
    Friend WithEvents SubmenuMostrarGuiasAureasR As ToolStripMenuItem
    Friend WithEvents SubmenuMostrarGuiasMediosPorDefecto As ToolStripMenuItem
    Friend WithEvents SubmenuMostrarGuiasTerciosPorDefecto As ToolStripMenuItem
    Friend WithEvents SubmenuMostrarGuiasAureasRPorDefecto As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronCurvas05 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronBiomorfos06 As ToolStripMenuItem
    ''' <summary>
    ''' SubmenuLinealesInvertir is kept apart from the colour and pattern entries by separators, so
    ''' its state does not interact with theirs.
    ''' </summary>
    Friend WithEvents SubmenuLinealesInvertir As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator73 As ToolStripSeparator
    ''' <summary>
    ''' SubmenuTipoIFS is followed by a Clasicos subtype with ten entries and a Biomorfos subtype
    ''' with eight; more IFS entries, from Arbol04 to CurvaSpaceFilling plus ArbolCurvaDeLevy, are
    ''' declared much later without a subtype word in their names.
    ''' </summary>
    Friend WithEvents SubmenuTipoIFS As ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoIFSClasicos As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSBarnsleyDragon As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSHeighwayDragon As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSGoldenDragon As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSLevyCurve As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSKochCurve As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSKiesswetterCurve As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSCrabsProcession As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSSierpinskiTriangle As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSVegetalTapestry As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSCantorSet As ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoIFSBiomorfos As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSBarnsleyFern As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSTwig As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSLeaf As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSMapleLeaf As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSTree01 As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSTree02 As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSTree03 As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSPentadendrite As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator74 As ToolStripSeparator
    ''' <summary>
    ''' SubmenuTipoLineal heads the thirty-three SubmenuLinealesNuevo presets, which match the
    ''' CargarPatron presets index by index, so a preset added on one side needs its twin on the
    ''' other to stay aligned.
    ''' </summary>
    Friend WithEvents SubmenuTipoLineal As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoCurvas As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoCurvas00 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoCurvas01 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoCurvas02 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoCurvas03 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoCurvas04 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoCurvas05 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoEspirales As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoEspirales00 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoEspirales01 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoTriangulos As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoTriangulos00 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoTriangulos01 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoTriangulos02 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoCuadrados As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoCuadrados00 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoCuadrados01 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoCuadrados02 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoCuadrados03 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoCuadrados04 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoCuadrados05 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoCuadrados06 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoCuadrados07 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoBiomorfos As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoBiomorfos00 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoBiomorfos01 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoBiomorfos02 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoBiomorfos03 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoBiomorfos04 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoBiomorfos05 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoBiomorfos06 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoTapices As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoTapices00 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoAleatorios As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoAleatorios00 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoAleatorios01 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoAleatorios02 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoAleatorios03 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoAleatorios04 As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoAleatorios05 As ToolStripMenuItem
    ''' <summary>
    ''' The Magnet family has two versions, 1 and 2, each with M, MI, J and JI entries and with MM
    ''' and JM in the M-suffixed block, twelve entries in all.
    ''' </summary>
    Friend WithEvents SubmenuTipoMagnet As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMagnet1M As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMagnet1MI As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMagnet1J As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMagnet1JI As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator42 As ToolStripSeparator
    Friend WithEvents SubmenuNuevoMagnet2M As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMagnet2MI As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMagnet2J As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMagnet2JI As ToolStripMenuItem
    ''' <summary>
    ''' SubmenuNuevaRafaga stands alone, with no Tipo parent and no variant suffixes.
    ''' </summary>
    Friend WithEvents SubmenuNuevaRafaga As ToolStripMenuItem
    ''' <summary>
    ''' Window-state triplets (Minimizar, Restaurar, Cerrar) exist for four targets: the canvas
    ''' here, the lineal designer, the automata designer and the labyrinth designer, each a separate
    ''' set of fields.
    ''' </summary>
    Friend WithEvents MenuLienzo As ToolStripMenuItem
    Friend WithEvents SubmenuLienzoMinimizar As ToolStripMenuItem
    Friend WithEvents SubmenuLienzoRestaurar As ToolStripMenuItem
    Friend WithEvents SubmenuLienzoCerrar As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator75 As ToolStripSeparator
    Friend WithEvents SubmenuLinealesMinimizar As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesRestaurar As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCerrar As ToolStripMenuItem
    ''' <summary>
    ''' Spider and Manowar each have six creation entries, M, MI, J and JI here and MM and JM in the
    ''' M-suffixed block, the same set as Lambda.
    ''' </summary>
    Friend WithEvents SubmenuTipoSpider As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoSpiderM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoSpiderMI As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoSpiderJ As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoSpiderJI As ToolStripMenuItem
    Friend WithEvents SubmenuTipoManowar As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoManowarM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoManowarMI As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoManowarJ As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoManowarJI As ToolStripMenuItem
    Friend WithEvents SubmenuMostrarGuiasCirculoMaximo As ToolStripMenuItem
    Friend WithEvents SubmenuMostrarGuiasCirculoTercio As ToolStripMenuItem
    Friend WithEvents SubmenuMostrarGuiasCirculoMaximoPorDefecto As ToolStripMenuItem
    Friend WithEvents SubmenuMostrarGuiasCirculoTercioPorDefecto As ToolStripMenuItem
    ''' <summary>
    ''' Window rotation offers only quarter turns, 90, 180 and 270, since 0 changes nothing; a
    ''' quarter turn swaps width and height, so an 800 by 600 area becomes 600 by 800, while 180
    ''' keeps it at 800 by 600.
    ''' </summary>
    Friend WithEvents SubmenuRotarVentana As ToolStripMenuItem
    Friend WithEvents SubmenuRotarVentana090Grados As ToolStripMenuItem
    Friend WithEvents SubmenuRotarVentana180Grados As ToolStripMenuItem
    Friend WithEvents SubmenuRotarVentana270Grados As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator76 As ToolStripSeparator
    ''' <summary>
    ''' The Lambda family has M, MI, J and JI here and MM and JM in the M-suffixed block, six
    ''' creation entries.
    ''' </summary>
    Friend WithEvents SubmenuTipoLambda As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoLambdaM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoLambdaMI As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoLambdaJ As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoLambdaJI As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMandelbox2DOA As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMandelbox2DOAXRay As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMandelbox2DRA As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMandelbox2DRAXRay As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMandelbox2DSA As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMandelbox2DSAXRay As ToolStripMenuItem
    ''' <summary>
    ''' SubmenuCerrarTodo has three targets: tools, canvases, and canvases other than the active
    ''' one; the last depends on which canvas is active, the same notion held in the FRMActivo
    ''' field.
    ''' </summary>
    Friend WithEvents SubmenuCerrarTodoHerramientas As ToolStripMenuItem
    Friend WithEvents SubmenuCerrarTodoLienzos As ToolStripMenuItem
    Friend WithEvents SubmenuCerrarTodoLienzosNoActivo As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator77 As ToolStripSeparator
    Friend WithEvents SubmenuSubtipoIRFM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMuller As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMullerI As ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoIRFP As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoParhalley As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoParhalleyI As ToolStripMenuItem
    ''' <summary>
    ''' The Juliter entries (viewer, about, colouring) relate to FRMLienzoVisorJuliter, which is
    ''' Nothing until a form is assigned, so any member access on it needs a Nothing check.
    ''' </summary>
    Friend WithEvents SubmenuVerVisorJuliter As ToolStripMenuItem
    Friend WithEvents SubmenuAcercaDeJuliter As ToolStripMenuItem
    ''' <summary>
    ''' Parallel calculation has a current entry and a PorDefecto twin, separate objects whose
    ''' Checked values are independent.
    ''' </summary>
    Friend WithEvents SubmenuActivarCalculoParalelo As ToolStripMenuItem
    Friend WithEvents SubmenuActivarCalculoParaleloPorDefecto As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarColoracionJuliter As ToolStripMenuItem
    ''' <summary>
    ''' The SuperFormula entries (editor, delete, import) sit beside the SuperFormulas array of
    ''' SuperFormulaPortable; that array is Nothing until assigned, so any count shown in these
    ''' entries must handle Nothing.
    ''' </summary>
    Friend WithEvents SubmenuVerEditorSuperFormula As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator78 As ToolStripSeparator
    Friend WithEvents SubmenuBorrarSuperFormula As ToolStripMenuItem
    Friend WithEvents SubmenuImportarSuperFormulas As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator79 As ToolStripSeparator
    ''' <summary>
    ''' The Formula entries (type, import, delete, editor, syntax, examples) sit beside the Formulas
    ''' array of FormulaPortable, which, like other array fields, starts as Nothing rather than as
    ''' an empty array.
    ''' </summary>
    Friend WithEvents SubmenuTipoFormula As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator80 As ToolStripSeparator
    Friend WithEvents SubmenuImportarFormulas As ToolStripMenuItem
    Friend WithEvents SubmenuBorrarFormula As ToolStripMenuItem
    Friend WithEvents SubmenuVerEditorFormula As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator81 As ToolStripSeparator
    Friend WithEvents SubmenuAcercaDeSuperformula As ToolStripMenuItem
    Friend WithEvents SubmenuSintaxisFormulas As ToolStripMenuItem
    Friend WithEvents SubmenuFormulasEjemplo As ToolStripMenuItem
    ''' <summary>
    ''' SubmenuAplicarTrampaOrbitalSuperForma and SubmenuAplicarDistanciaSuperFormas, declared much
    ''' later, are separate entries with no Forma-side counterpart under the AplicarForma names.
    ''' </summary>
    Friend WithEvents SubmenuAplicarTrampaOrbitalSuperForma As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator38 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents SubmenuAcercaDePlanoMirror As ToolStripMenuItem
    ''' <summary>
    ''' These later IFS creation entries have no Clasicos or Biomorfos word in their names, so their
    ''' grouping in the menu is given only by the DropDownItems they are added to.
    ''' </summary>
    Friend WithEvents SubmenuNuevoIFSArbol04 As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSArbolBinarioSimetrico As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSPentigreeDeMcWorter As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSDragonDeHeighwayZ2 As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSDragonAureoZ2 As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSDragonGemelo As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSTerdragon As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSRastroDeSerpiente As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSDiamanteDeLevy As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSCopoDeKoch As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSAnticopoDeKoch As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSCopoFudge As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSIteracionesDeSierpinski As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSAlfombraDeSierpinski As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSPentagonosDeDurer As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSPentagonoDeSierpinski As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSCurvaSpaceFilling As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator82 As ToolStripSeparator
    ''' <summary>
    ''' SubmenuModoNoche is a single entry with no PorDefecto twin, unlike most option entries in
    ''' this class.
    ''' </summary>
    Friend WithEvents SubmenuModoNoche As ToolStripMenuItem
    Friend WithEvents SubmenuPrimerosPasosCompilador As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator83 As ToolStripSeparator
    Friend WithEvents SubmenuVerDiseñadorAutomatasCelulares As ToolStripMenuItem
    ''' <summary>
    ''' MenuDiseñadorAutomatas is a top-level menu for the cellular automata designer, covering its
    ''' window state, run control, saving and colours for trail, background, cells and grid.
    ''' </summary>
    Friend WithEvents MenuDiseñadorAutomatas As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator84 As ToolStripSeparator
    Friend WithEvents SubmenuAutomatasMinimizar As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasRestaurar As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCerrar As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator87 As ToolStripSeparator
    ''' <summary>
    ''' Iniciar and Detener are separate entries rather than one toggle, so each can be enabled on
    ''' its own according to whether the automaton is running.
    ''' </summary>
    Friend WithEvents SubmenuAutomatasIniciar As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasDetener As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasLimpiar As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasGuardarImagen As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator86 As ToolStripSeparator
    ''' <summary>
    ''' Trail colours add Ninguno before the nine named colours and Personalizado, and a Paleta
    ''' entry with the three palette sources, Integrada, Externa and Personalizada.
    ''' </summary>
    Friend WithEvents SubmenuAutomatasColorearEstelaDeColor As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearEstelaDeNinguno As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearEstelaDeNegro As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearEstelaDeGris As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearEstelaDeBlanco As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearEstelaDeRojo As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearEstelaDeVerde As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearEstelaDeAzul As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearEstelaDeCian As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearEstelaDeMagenta As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearEstelaDeAmarillo As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator85 As ToolStripSeparator
    Friend WithEvents SubmenuAutomatasColorearEstelaDePersonalizado As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearEstelaDePaleta As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearEstelaDePaletaIntegrada As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearEstelaDePaletaExterna As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearEstelaDePaletaPersonalizada As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator88 As ToolStripSeparator
    Friend WithEvents SubmenuGuardarCambiosDeImagenAutomatas As ToolStripMenuItem
    ''' <summary>
    ''' Automata background colours offer the nine named colours and Personalizado but no
    ''' Transparente, unlike the lineal background list and the automata grid list.
    ''' </summary>
    Friend WithEvents SubmenuAutomatasColorearFondoDeColor As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearFondoDeNegro As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearFondoDeGris As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearFondoDeBlanco As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearFondoDeRojo As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearFondoDeVerde As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearFondoDeAzul As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearFondoDeCian As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearFondoDeMagenta As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearFondoDeAmarillo As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator90 As ToolStripSeparator
    Friend WithEvents SubmenuAutomatasColorearFondoDePersonalizado As ToolStripMenuItem
    ''' <summary>
    ''' Cell colours offer the nine named colours and Personalizado, with no Ninguno and no palette
    ''' entry.
    ''' </summary>
    Friend WithEvents SubmenuAutomatasColorearCelulaDeColor As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCelulaDeNegro As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCelulaDeGris As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCelulaDeBlanco As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCelulaDeRojo As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCelulaDeVerde As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCelulaDeAzul As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCelulaDeCian As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCelulaDeMagenta As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCelulaDeAmarillo As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator89 As ToolStripSeparator
    Friend WithEvents SubmenuAutomatasColorearCelulaDePersonalizado As ToolStripMenuItem
    ''' <summary>
    ''' Cell sizes double at each step, 04, 08, 16, 32; doubling the side quarters how many cells
    ''' fit in a fixed area, so a 512-pixel row holds 128 cells at 4 and 16 at 32.
    ''' </summary>
    Friend WithEvents SubmenuAutomatasCambiarDimensionesCelula As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarDimensionesCelula_04 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator91 As ToolStripSeparator
    Friend WithEvents SubmenuAutomatasCambiarDimensionesCelula_08 As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarDimensionesCelula_16 As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarDimensionesCelula_32 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator92 As ToolStripSeparator
    ''' <summary>
    ''' Grid colours start with Transparente, then the nine named colours and Personalizado.
    ''' </summary>
    Friend WithEvents SubmenuAutomatasColorearCuadriculaDeColor As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCuadriculaDeTransparente As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCuadriculaDeNegro As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCuadriculaDeGris As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCuadriculaDeBlanco As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCuadriculaDeRojo As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCuadriculaDeVerde As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCuadriculaDeAzul As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCuadriculaDeCian As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCuadriculaDeMagenta As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCuadriculaDeAmarillo As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator93 As ToolStripSeparator
    Friend WithEvents SubmenuAutomatasColorearCuadriculaDePersonalizado As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator94 As ToolStripSeparator
    ''' <summary>
    ''' Cell shape has two choices, Cuadrada and Redonda, in separate entries.
    ''' </summary>
    Friend WithEvents SubmenuAutomatasCambiarFormaCelula As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarFormaCelulaCuadrada As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarFormaCelulaRedonda As ToolStripMenuItem
    ''' <summary>
    ''' Game mode splits into Vida, with presets Actual, Vacio, Aleatorio, Mandelbrot, Planeador,
    ''' Nave and Reaccion, and Regla, with Centro, Aleatorio, Actual, Vacio and Sierpinski, plus
    ''' Multiestado with 1 and 2.
    ''' </summary>
    Friend WithEvents SubmenuAutomatasCambiarModoJuego As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarModoJuegoVida As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarModoJuegoRegla As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarModoJuegoVidaActual As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarModoJuegoVidaVacio As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarModoJuegoVidaAleatorio As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarModoJuegoVidaMandelbrot As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarModoJuegoVidaPlaneador As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarModoJuegoVidaNave As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarModoReglaCentro As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarModoReglaAleatorio As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarModoReglaActual As ToolStripMenuItem
    ''' <summary>
    ''' The empty-rule entry is named SubmenuAutomatasCambiarModoJuegoReglaVacio, while its siblings
    ''' use SubmenuAutomatasCambiarModoRegla, so a search by the ModoRegla prefix misses it.
    ''' </summary>
    Friend WithEvents SubmenuAutomatasCambiarModoJuegoReglaVacio As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarModoReglaSierpinski As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator95 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator96 As ToolStripSeparator
    ''' <summary>
    ''' The block of M-suffixed creation entries covers most families at once, from Mandelbrot to
    ''' Collatz; adding an M variant for a family means a field here besides the family's own block.
    ''' </summary>
    Friend WithEvents SubmenuNuevoMandelbrotM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoJuliaM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoPhoenixMM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoPhoenixJM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoPhoenixJMA As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoBurningShipMM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoBurningShipJM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoLambdaMM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoLambdaJM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMagnet1MM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMagnet1JM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMagnet2MM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMagnet2JM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoSpiderMM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoSpiderJM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoManowarMM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoManowarJM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMNM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJNM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMHM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJHM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMHOM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJHOM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMSCM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJSCM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMWM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJWM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMCM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJCM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNewtonM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoHalleyM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoHouseholderM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoSchroderM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoWhittakerM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoChebyshevM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoSecanteM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoLaguerreM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMullerM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoParhalleyM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoSteffensenM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoFatouM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoFatouMA As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoCollatzM As ToolStripMenuItem
    ''' <summary>
    ''' The Reaccion life preset was declared after the M-suffixed block, away from the other Vida
    ''' presets.
    ''' </summary>
    Friend WithEvents SubmenuAutomatasCambiarModoJuegoVidaReaccion As ToolStripMenuItem
    Friend WithEvents SubmenuVerDiseñadorCopos As ToolStripMenuItem
    ''' <summary>
    ''' Fractal dimension calculation has two entries, plain and _RA, declared with a separator
    ''' between them.
    ''' </summary>
    Friend WithEvents SubmenuLinealesCalcularDimensionFractal As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator97 As ToolStripSeparator
    Friend WithEvents SubmenuLinealesCalcularDimensionFractal_RA As ToolStripMenuItem
    ''' <summary>
    ''' SubmenuAjustarRelacionAspectoPorDefecto heads the seven default-ratio twins that follow, one
    ''' for each current-ratio entry.
    ''' </summary>
    Friend WithEvents SubmenuAjustarRelacionAspectoPorDefecto As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator98 As ToolStripSeparator
    Friend WithEvents SubmenuAjustarRACuadradoPorDefecto As ToolStripMenuItem
    Friend WithEvents SubmenuAjustarRATelevisionPorDefecto As ToolStripMenuItem
    Friend WithEvents SubmenuAjustarRAFotografiaPorDefecto As ToolStripMenuItem
    Friend WithEvents SubmenuAjustarRAOrdenadorPorDefecto As ToolStripMenuItem
    Friend WithEvents SubmenuAjustarRAPanoramicoPorDefecto As ToolStripMenuItem
    Friend WithEvents SubmenuAjustarRACinePorDefecto As ToolStripMenuItem
    Friend WithEvents SubmenuAjustarRAProporcionesDePantallaPorDefecto As ToolStripMenuItem
    Friend WithEvents SubmenuVerDiseñadorRedesBoids As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSArbolCurvaDeLevy As ToolStripMenuItem
    ''' <summary>
    ''' The Homogeneo variants extend the Buddhabrot family to four entries.
    ''' </summary>
    Friend WithEvents SubmenuNuevoBuddhabrotHomogeneo As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoAntibuddhabrotHomogeneo As ToolStripMenuItem
    ''' <summary>
    ''' Multiestado offers two numbered entries, 1 and 2, declared with the other automata game
    ''' modes only by name.
    ''' </summary>
    Friend WithEvents SubmenuAutomatasCambiarModoJuegoMultiestado As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarModoJuegoMultiestado1 As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarModoJuegoMultiestado2 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator99 As ToolStripSeparator
    Friend WithEvents SubmenuAplicarDistanciaSuperFormas As ToolStripMenuItem
    ''' <summary>
    ''' SubmenuMostrarGuiasAureasL and its PorDefecto twin complete the golden guides begun with
    ''' AureasR.
    ''' </summary>
    Friend WithEvents SubmenuMostrarGuiasAureasL As ToolStripMenuItem
    Friend WithEvents SubmenuMostrarGuiasAureasLPorDefecto As ToolStripMenuItem
    Friend WithEvents SubmenuTrazadorOrbitasWeb As ToolStripMenuItem
    ''' <summary>
    ''' The V entries are separated from each other by their own separators, one after each of 133V,
    ''' 150V, 160V, 177V and 239V, so each can be placed in its own group.
    ''' </summary>
    Friend WithEvents SubmenuAjustarATamañoRA133V As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator100 As ToolStripSeparator
    Friend WithEvents SubmenuAjustarATamañoRA150V As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator101 As ToolStripSeparator
    Friend WithEvents SubmenuAjustarATamañoRA160V As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator102 As ToolStripSeparator
    Friend WithEvents SubmenuAjustarATamañoRA177V As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator103 As ToolStripSeparator
    Friend WithEvents SubmenuAjustarATamañoRA239V As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator104 As ToolStripSeparator
    ''' <summary>
    ''' SVG import sizes double at each step: 1024, 2048 and 4096.
    ''' </summary>
    Friend WithEvents SubmenuTamañoImportacionSVG As ToolStripMenuItem
    Friend WithEvents SubmenuTamañoImportacionSVG1024 As ToolStripMenuItem
    Friend WithEvents SubmenuTamañoImportacionSVG2048 As ToolStripMenuItem
    Friend WithEvents SubmenuTamañoImportacionSVG4096 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator105 As ToolStripSeparator
    ''' <summary>
    ''' The labyrinth designer has both a view entry and a top-level MenuDiseñadorLaberintos with
    ''' solving, route display in Directa and Animacion modes, hiding the route, saving and
    ''' window-state items.
    ''' </summary>
    Friend WithEvents SubmenuVerDiseñadorLaberintos As ToolStripMenuItem
    Friend WithEvents MenuDiseñadorLaberintos As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator106 As ToolStripSeparator
    Friend WithEvents SubmenuLaberintosBuscarSalida As ToolStripMenuItem
    Friend WithEvents SubmenuLaberintosMostrarSalida_Directa As ToolStripMenuItem
    Friend WithEvents SubmenuLaberintosMinimizar As ToolStripMenuItem
    Friend WithEvents SubmenuLaberintosRestaurar As ToolStripMenuItem
    Friend WithEvents SubmenuLaberintosCerrar As ToolStripMenuItem
    Friend WithEvents SubmenuLaberintosMostrarSalida_Animacion As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator107 As ToolStripSeparator
    Friend WithEvents SubmenuLaberintosOcultarRutaSalida As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator108 As ToolStripSeparator
    ''' <summary>
    ''' New-labyrinth options: size, corridor width in doubling steps 04, 08, 16, 32, and loops 00,
    ''' 10, 20, 40, the loop entries declared in the order 10, 20, 40, 00.
    ''' </summary>
    Friend WithEvents SubmenuLaberintoNuevoTamaño As ToolStripMenuItem
    Friend WithEvents SubmenuLaberintoNuevoAnchuraPasillo As ToolStripMenuItem
    Friend WithEvents SubmenuLaberintoCambiarAnchuraPasillo_04 As ToolStripMenuItem
    Friend WithEvents SubmenuLaberintoCambiarAnchuraPasillo_08 As ToolStripMenuItem
    Friend WithEvents SubmenuLaberintoCambiarAnchuraPasillo_16 As ToolStripMenuItem
    Friend WithEvents SubmenuLaberintoCambiarAnchuraPasillo_32 As ToolStripMenuItem
    Friend WithEvents SubmenuLaberintosGuardarImagen As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator109 As ToolStripSeparator
    Friend WithEvents SubmenuLaberintoNuevo As ToolStripMenuItem
    Friend WithEvents SubmenuLaberintoNuevoBucles As ToolStripMenuItem
    Friend WithEvents SubmenuLaberintoNuevoBucles_10 As ToolStripMenuItem
    Friend WithEvents SubmenuLaberintoNuevoBucles_20 As ToolStripMenuItem
    Friend WithEvents SubmenuLaberintoNuevoBucles_40 As ToolStripMenuItem
    Friend WithEvents SubmenuLaberintoNuevoBucles_00 As ToolStripMenuItem
    ''' <summary>
    ''' SubmenuVerDiseñadorDLD is one more designer entry, followed by a separator before the
    ''' attractor family.
    ''' </summary>
    Friend WithEvents SubmenuVerDiseñadorDLD As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator110 As ToolStripSeparator
    ''' <summary>
    ''' The attractor family has four creation entries: Simone and Lorenz, each in a plain and an
    ''' Aleatorio form.
    ''' </summary>
    Friend WithEvents SubmenuTipoAtractor As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoAtractorSimone As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoAtractorLorenz As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoAtractorSimoneAleatorio As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoAtractorLorenzAleatorio As ToolStripMenuItem
    ''' <summary>
    ''' ToolStripSeparator111 closes the control declarations; the fields after it hold tooltips and
    ''' shared application state.
    ''' </summary>
    Friend WithEvents ToolStripSeparator111 As ToolStripSeparator

    ''' <summary>
    ''' TTOpciones is Private and not WithEvents, unlike the menu items. ToolStripItem does not
    ''' derive from Control, so ToolTip.SetToolTip cannot target menu items directly; they use their
    ''' own ToolTipText property.
    ''' </summary>
    Private TTOpciones As ToolTip
    ''' <summary>
    ''' TTInfoAlgoritmos is a second ToolTip component, so its delays and text can be set without
    ''' affecting TTOpciones.
    ''' </summary>
    Private TTInfoAlgoritmos As ToolTip

    ''' <summary>
    ''' Control de procesos en implementación de multitarea fundamentada en tareas en segundo plano.
    ''' </summary>
    Friend ProcesosActivos As ControlProcesos

    ''' <summary>
    ''' Indica si la aplicación está iniciandose, lo cual evita ciertas rutinas innecesarias.
    ''' </summary>
    Private Iniciando As Boolean
    ''' <summary>
    ''' Parámetros que se aplican durante el inicio de la aplicación.
    ''' </summary>
    Private ParametrosValidados() As Integer

    ''' <summary>
    ''' Variable interna que detecta el último estado de ventana utilizado por cambio de ventana. Con esto podemos identificar si volvimos a restaurar.
    ''' </summary>
    Private UltimoEstadoVentana As FormWindowState
    ''' <summary>
    ''' Identifica el estado de la ventana anterior para ajustar los controles, nos permite saber si proviene de restaurar o no.
    ''' </summary>
    Friend AnteriorEstadoVentana As FormWindowState
    ''' <summary>
    ''' Formulario con el foco, que podemos modificar mediante el uso de los distintos menús e incluso para lecturas de cambios.
    ''' </summary>
    Friend FRMActivo As FRMLienzo
    ''' <summary>
    ''' Formulario que guarda una copia en un momento dado, para poder pegarla en el resto de Formularios que se vayan activando.
    ''' </summary>
    Friend FRMLienzoTarea As FRMLienzo
    ''' <summary>
    ''' Referencia a un formulario que puede compartirse para visualizar o editar el conjunto de Julias en base a los parámetros definidos del lienzo activo.
    ''' </summary>
    Friend FRMLienzoVisorJulias As FRMLienzo
    ''' <summary>
    ''' Referencia a un formulario que puede compartirse para visualizar o editar el conjunto de Julias en base a los parámetros definidos del lienzo activo.
    ''' </summary>
    Friend FRMLienzoVisorJuliter As FRMLienzo
    ''' <summary>
    ''' Conjunto con todos los parámetros de importación, lo dejamos registrado por compatibilidad.
    ''' De esta forma podemos hacer un seguimiento de los parámetros con los que se debería de importar.
    ''' Mantenerlo static tiene implicaciones en cambio, ya que el usuario puede eliminar parámetros o añadir en el archivo de importación, por eso, mejor cargarlo en cada inicio y no primarlo.
    ''' </summary>
    Friend RegistroParametros() As ParametrosPortables

    ''' <summary>
    ''' Almacena el último historial introducido por la aplicación en el panel de recuperación de las ventanas de un punto guardadas.
    ''' </summary>
    Friend HistorialRecuperar As HistorialCambiosJSON
    ''' <summary>
    ''' Almacena las hibernaciones pendientes de retomar en la aplicación o de eliminar.
    ''' </summary>
    Friend Hibernaciones As String()

    ''' <summary>
    ''' Almacena las formulas alternativas junto a su información asociada.
    ''' </summary>
    Friend Formulas() As FormulaPortable
    ''' <summary>
    ''' Almacena las Superformulas alternativas junto a su información asociada.
    ''' </summary>
    Friend SuperFormulas() As SuperFormulaPortable
    ''' <summary>
    ''' Variable interna que ri realizando operaciones de lectura
    ''' </summary>
    Friend LineaParametrosImportar As String
    ''' <summary>
    ''' Almacena el identificador o nombre de todas las paletas integradas que disponemos para la coloración de imágenes.
    ''' </summary>
    ''' <remarks>Hay que recordar que la aplicación está dirigida hasta cierto punto a investigadores y por tanto, la aplicación Microsoft Access no es la mejor solución para depender totalmente de una base de datos.</remarks>
    Friend PaletasIntegradas() As String
    ''' <summary>
    ''' Almacena el conjunto de las paletas externas que incorpora nuestra aplicación.
    ''' </summary>
    Friend PaletasExternas() As String

    ''' <summary>
    ''' Lista con los nombres de las paletas personalizadas en la aplicación.
    ''' </summary>
    Friend PaletasPersonalizadas() As String
    ''' <summary>
    ''' Lista con los identificadores de los diferentes tipos de patrones disponibles.
    ''' </summary>
    Friend Patrones() As String

    ''' <summary>
    ''' Variable interna que nos permite forzar la ventana normal.
    ''' </summary>
    ''' <remarks>En algunos casos no reacciona correctamente el evento en formularios legacy.</remarks>
    Friend DibujarNormal As Boolean
    ''' <summary>
    ''' Modo Maximizar obliga a la aplicación a asumir el control completo del dibujo
    ''' </summary>
    ''' <remarks>Con esto, prevenimos que el Sistema Operativo se muestre los eventos no esperados de redibujado y esto pueda causar problemas en la calidad expuesta, siendo nulo de esta forma el rendimiento.</remarks>
    Friend DibujarMax As Boolean

    ''' <summary>
    ''' Permite el acceso al desplazamiento en el control MDIClient.
    ''' </summary>
    Friend Espacio As MdiClient
    ''' <summary>
    ''' Dirección del archivo de parámetros, que permite el acceso de esta para su uso.
    ''' </summary>
    Private NombreParametros As String

    ''' <summary>
    ''' Identificador para cada nuevo formulario.
    ''' </summary>
    Private NuevosFormularios As Integer

    ''' <summary>
    ''' Línea de comandos o instrucciones que dan leen cuando se inicia la aplicación.
    ''' </summary>
    ''' <remarks>Se puede crear un acceso directo a la aplicación para pasarle una línea así.</remarks>
    Friend ComandoInicio As String

    ''' <summary>
    ''' Define el algoritmo que se debe usar en el primer lienzo en el momento de su inicio.
    ''' </summary>
    ''' <remarks>Se puede crear un acceso directo a la aplicación para pasarle una línea así.</remarks>
    Friend AlgoritmoLienzoInicial As String

    ''' <summary>
    ''' Variable interna que nos permite identificar si se está ejecutando una importación de patrones que nos permite identificar el momento en el que ha terminado.
    ''' </summary>
    ''' <remarks>Forma parte de la versión 12.1 en adelante.</remarks>
    Friend MensajeImportacionArchivosJ As DLGMensajes

    'Nuevo sistema de firmas para proteger los archivos vectoriales.

    ''' <summary>
    ''' Texto identificativo que se puede añadir a las exportaciones vectoriales. Cada cadena se añade como una nueva línea.
    ''' </summary>
    ''' <remarks>La cadena de texto que vamos a insertar puede ser cualquier variable dentro de nuestro código. La idea es que puedan utilizarse términos como $NombrePunto que utilizando la función paramétrica de inserción de texto permita resituar la firma y obtener detalles del archivo vectorial origen. También puede ser una forma de documentar los parámetros (aunque puede ralentizar la carga y almacenamiento).</remarks>
    Friend Firma() As String

    ''' <summary>
    ''' Lista los diferentes claves para insertar cada uno de los elementos de la <see cref="Firma"/> en un archivo de imagen. Si el texto que vamos a insertar es muy grande, se puede desactivar la opción de protección (guardando la clave en blanco) o si solo tiene que disponer solo de la última rama, podemos resituar en la última posición la variable que nos identifica el último lienzo creado.
    ''' </summary>
    ''' <remarks>Es importante que este arreglo está sincronizado con las firmas definidas (y el software).</remarks>
    Friend ClaveEsteganograficaActual() As String
    ''' <summary>
    ''' Inventario de las distintas claves esteganográficas que llevamos registradas. Se puede ir generando de forma iterativa.
    ''' </summary>
    ''' <remarks>Es importante que este arreglo está sincronizado con las firmas definidas (y el software).</remarks>
    Friend ClavesEsteganograficas As String()()

    ''' <summary>
    ''' Identifica la tecla que se debe pulsar secuencialmente con CNTR y ALT activa junto con el número correspondiente para generar imágenes tipo alta resolución.
    ''' </summary>
    Friend TeclasMetodoAbreviadoGeneradorDeAltaResolucion As Keys

    ''' <summary>
    ''' Contenedor de objetos con las imágenes usadas por la aplicación para la extracción en las interfaces. Debe inicializarse y no siempre es necesario llenarlo.
    ''' </summary>
    Friend Imagenes As GestorImagenes

    ''' <summary>
    ''' An EventHandler field holds one delegate instance, so the same object can be passed to both
    ''' AddHandler and RemoveHandler; with lambdas, each evaluation creates a new delegate that
    ''' RemoveHandler would not match. The field is Nothing until assigned.
    ''' </summary>
    Friend ManejadorEventoToolStripMenuItem_Hover As EventHandler
    ''' <summary>
    ''' The leave handler pairs with the hover handler above; attaching one without the other to the
    ''' same items leaves a state that is set on hover and never undone.
    ''' </summary>
    Friend ManejadorEventoToolStripMenuItem_Leave As EventHandler

    ''' <summary>
    ''' WM_NCLBUTTONDBLCLK (&amp;HA3, 163) is the Win32 message for a left-button double-click
    ''' outside the client area; its WParam carries the hit-test code, so comparing it to HTCAPTION
    ''' isolates double-clicks on the title bar.
    ''' </summary>
    Private Const WM_NCLBUTTONDBLCLK As Integer = &HA3
    ''' <summary>
    ''' WM_SYSCOMMAND (&amp;H112, 274) carries the command in WParam, whose low four bits the system
    ''' uses internally. A caption double-click to maximize can arrive as &amp;HF032, and &amp;HF032
    ''' And &amp;HFFF0 gives &amp;HF030, SC_MAXIMIZE, while an unmasked comparison would fail.
    ''' </summary>
    Private Const WM_SYSCOMMAND As Integer = &H112
    ''' <summary>
    ''' HTCAPTION (2) is the hit-test code of the title bar, as found in the WParam of non-client
    ''' mouse messages.
    ''' </summary>
    Private Const HTCAPTION As Integer = &H2
    ''' <summary>
    ''' SC_MINIMIZE is &amp;HF020, 61472 in decimal; its low four bits are zero, so it matches a
    ''' masked WParam directly.
    ''' </summary>
    Private Const SC_MINIMIZE As Integer = &HF020
    ''' <summary>
    ''' SC_MAXIMIZE is &amp;HF030, 61488; it differs from SC_MINIMIZE in the bits above the low
    ''' four, so masking with &amp;HFFF0 keeps the two distinct.
    ''' </summary>
    Private Const SC_MAXIMIZE As Integer = &HF030
    ''' <summary>
    ''' SC_RESTORE is &amp;HF120, 61728. Message.WParam is an IntPtr; on a 64-bit process ToInt32
    ''' throws OverflowException when the value exceeds Int32, so these constants fit, but any
    ''' conversion should tolerate wider values.
    ''' </summary>
    Private Const SC_RESTORE As Integer = &HF120

    ''' <summary>
    ''' OrigenMaximizar holds a value of Enumeraciones.OrigenAccionVentana; like any enum field, it
    ''' starts at the value 0 until set.
    ''' </summary>
    Private OrigenMaximizar As Enumeraciones.OrigenAccionVentana
    ''' <summary>
    ''' DobleClicDetectado starts False. Window messages for a form arrive on the thread that
    ''' created its handle, so a flag read and written only from its message handling needs no
    ''' locking as long as no other thread touches it.
    ''' </summary>
    Private DobleClicDetectado As Boolean

    ''' <summary>
    ''' FlashWindow is bound to the user32 export of that name, so its body stays empty. With
    ''' bInvert True the window's caption switches between its active and inactive look once per
    ''' call; with False it returns to its original look. The return value reports whether the
    ''' window was active before the call.
    ''' </summary>
    <Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="FlashWindow")>
    Private Shared Function FlashWindow(ByVal hWnd As IntPtr, ByVal bInvert As Boolean) As Boolean
    End Function

End Class
End Namespace
