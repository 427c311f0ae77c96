Partial Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MDIPrincipal))
        Me.SubmenuActivarFiltroAntiAlias8x8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuActivarDesplazamientoRapido = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuActivarDesplazamientoSinBarreras = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuMostrarGuias = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuMostrarGuiasMedios = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuMostrarGuiasTercios = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuMostrarGuiasAureasL = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuMostrarGuiasAureasR = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuMostrarGuiasCirculoMaximo = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuMostrarGuiasCirculoTercio = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuGuardarCambiosDeImagen = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuActivarCalculoParalelo = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuActivarRefrescoDeImagen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuLienzo = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLienzoMinimizar = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLienzoRestaurar = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLienzoCerrar = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuFiltroAntialias = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuRejilla2X2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuRejilla3X3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuRejilla4X4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuRejilla8X8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuVentana = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAjustarTamaño = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAjustarAPantallaCompleta = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator34 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuAjustarATamañoRA100 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAjustarATamañoRA133 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAjustarATamañoRA133V = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator100 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuAjustarATamañoRA150 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAjustarATamañoRA150V = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator101 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuAjustarATamañoRA160 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAjustarATamañoRA160V = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator102 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuAjustarATamañoRA177 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAjustarATamañoRA177V = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator103 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuAjustarATamañoRA239 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAjustarATamañoRA239V = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator104 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator33 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuAjustarATamañoOriginal = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAjustarATamañoPorDefecto = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuAjustarATamañoPersonalizado = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator48 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuAjustarRenderizador = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAjustarRelacionAspecto = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAjustarRAProporcionesDePantalla = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator32 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuAjustarRACuadrado = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAjustarRATelevision = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAjustarRAFotografia = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAjustarRAOrdenador = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAjustarRAPanoramico = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAjustarRACine = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator76 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuRotarVentana = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuRotarVentana090Grados = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuRotarVentana180Grados = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuRotarVentana270Grados = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuCascada = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuMosaicoHorizontal = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuMinimizarTodo = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuRestaurarTodo = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuCerrarTodo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator77 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuCerrarTodoHerramientas = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuCerrarTodoLienzosNoActivo = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuCerrarTodoLienzos = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuCalculo = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuRecalcular = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuPausarCalculo = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuContinuarCalculo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuAyuda = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuTutorialPDF = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator37 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuConsejosWeb = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuGuiaWeb = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAnimacionWeb = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuPrimerosPasosCompilador = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator83 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuSintaxisFormulas = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuVideoTutorialWeb = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuTrazadorOrbitasWeb = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuAcercaDeJuliter = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAcercaDeSuperformula = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAcercaDePlanoMirror = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuAyudaEficiencia = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator81 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuAcercaDe = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuConfiguracion = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAjustesDeInicio = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator41 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuMetodoColoracionPorDefecto = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuColoracionPorDefectoTiempoDeEscape = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuColoracionPorDefectoAnguloDeEscape = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuColoracionPorDefectoDistanciaAUnPunto = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuActivarColoracionSuavePorDefecto = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuActivarColoracionIluminadaPorDefecto = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator49 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuAjustarRelacionAspectoPorDefecto = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAjustarRAProporcionesDePantallaPorDefecto = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator98 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuAjustarRACuadradoPorDefecto = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAjustarRATelevisionPorDefecto = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAjustarRAFotografiaPorDefecto = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAjustarRAOrdenadorPorDefecto = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAjustarRAPanoramicoPorDefecto = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAjustarRACinePorDefecto = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuActivarDesplazamientoRapidoPorDefecto = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuActivarDesplazamientoSinBarrerasPorDefecto = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuMostrarGuiasPorDefecto = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuMostrarGuiasMediosPorDefecto = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuMostrarGuiasTerciosPorDefecto = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuMostrarGuiasAureasLPorDefecto = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuMostrarGuiasAureasRPorDefecto = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuMostrarGuiasCirculoMaximoPorDefecto = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuMostrarGuiasCirculoTercioPorDefecto = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuActivarCalculoParaleloPorDefecto = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuActivarRefrescoDeImagenPorDefecto = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator44 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuTamañoImportacionSVG = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuTamañoImportacionSVG1024 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuTamañoImportacionSVG2048 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuTamañoImportacionSVG4096 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator105 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuImantarFormularios = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuImantarPerimetro = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator82 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuModoNoche = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSSEnviar = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuEnviarAlRegistrar = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuDiseñadorLineales = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatron = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronCurvas = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronCurvas00 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronCurvas01 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronCurvas02 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronCurvas03 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronCurvas04 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronCurvas05 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronEspirales = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronEspirales00 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronEspirales01 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronTriangulos = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronTriangulos00 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronTriangulos01 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronTriangulos02 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronCuadrados = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronCuadrados00 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronCuadrados01 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronCuadrados02 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronCuadrados03 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronCuadrados04 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronCuadrados05 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronCuadrados06 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronCuadrados07 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronBiomorfos = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronBiomorfos00 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronBiomorfos01 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronBiomorfos02 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronBiomorfos03 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronBiomorfos04 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronBiomorfos05 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronBiomorfos06 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronTapices = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronTapices00 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronAleatorios = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronAleatorios00 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronAleatorios01 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronAleatorios02 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronAleatorios03 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronAleatorios04 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCargarPatronAleatorios05 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator60 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuLinealesAñadirPunto = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesEliminarPunto = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator53 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuLinealesMostrarCuadricula = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesAjustarCuadricula = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator52 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuLinealesDibujarIteraciones = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesInvertir = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator56 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuLinealesColorearFondoDeColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesColorearFondoDeTransparente = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator59 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuLinealesColorearFondoDeNegro = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesColorearFondoDeGris = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesColorearFondoDeBlanco = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesColorearFondoDeRojo = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesColorearFondoDeVerde = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesColorearFondoDeAzul = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesColorearFondoDeCian = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesColorearFondoDeMagenta = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesColorearFondoDeAmarillo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator58 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuLinealesColorearFondoDePersonalizado = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesColorearLineasDeColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesColorearLineaDeNegro = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesColorearLineaDeGris = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesColorearLineaDeBlanco = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesColorearLineaDeRojo = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesColorearLineaDeVerde = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesColorearLineaDeAzul = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesColorearLineaDeCian = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesColorearLineaDeMagenta = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesColorearLineaDeAmarillo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator55 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuLinealesColorearLineaDePersonalizado = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesColorearLineaDePaleta = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesColorearLineaDePaletaIntegrada = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesColorearLineaDePaletaExterna = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesColorearLineaDePaletaPersonalizada = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator54 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuLinealesCalcular = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesInterrumpirCalculo = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesLimpiar = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator75 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuLinealesCalcularDimensionFractal = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCalcularDimensionFractal_RA = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator61 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuLinealesGuardarImagen = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesGuardarImagen_0_F = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesGuardarImagen_1_FP = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesGuardarImagen_2_FF = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesGuardarImagen_3_CF = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesGuardarImagen_4_CP = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator57 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuLinealesGuardarImagen_5_FFP = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesGuardarImagen_6_CFP = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator97 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuLinealesMinimizar = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesRestaurar = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLinealesCerrar = New System.Windows.Forms.ToolStripMenuItem()
        Me.BTNCerrarVistaPrevia = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuDiseñadorLaberintos = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLaberintoNuevo = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLaberintoNuevoBucles = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLaberintoNuevoBucles_00 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLaberintoNuevoBucles_10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLaberintoNuevoBucles_20 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLaberintoNuevoBucles_40 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLaberintoNuevoTamaño = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLaberintoNuevoAnchuraPasillo = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLaberintoCambiarAnchuraPasillo_04 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLaberintoCambiarAnchuraPasillo_08 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLaberintoCambiarAnchuraPasillo_16 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLaberintoCambiarAnchuraPasillo_32 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator108 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuLaberintosMostrarSalida_Directa = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLaberintosOcultarRutaSalida = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLaberintosMostrarSalida_Animacion = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator106 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuLaberintosBuscarSalida = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator107 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuLaberintosGuardarImagen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator109 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuLaberintosMinimizar = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLaberintosRestaurar = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuLaberintosCerrar = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuDiseñadorAutomatas = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasCambiarModoJuego = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasCambiarModoJuegoVida = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasCambiarModoJuegoVidaActual = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasCambiarModoJuegoVidaVacio = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasCambiarModoJuegoVidaAleatorio = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasCambiarModoJuegoVidaReaccion = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator95 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuAutomatasCambiarModoJuegoVidaPlaneador = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasCambiarModoJuegoVidaNave = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasCambiarModoJuegoVidaMandelbrot = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasCambiarModoJuegoRegla = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasCambiarModoReglaActual = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasCambiarModoJuegoReglaVacio = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasCambiarModoReglaAleatorio = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasCambiarModoReglaCentro = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator96 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuAutomatasCambiarModoReglaSierpinski = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasCambiarModoJuegoMultiestado = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasCambiarModoJuegoMultiestado1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasCambiarModoJuegoMultiestado2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator87 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuAutomatasCambiarDimensionesCelula = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasCambiarDimensionesCelula_04 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasCambiarDimensionesCelula_08 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasCambiarDimensionesCelula_16 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasCambiarDimensionesCelula_32 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasCambiarFormaCelula = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasCambiarFormaCelulaCuadrada = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasCambiarFormaCelulaRedonda = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator91 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuAutomatasColorearCuadriculaDeColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearCuadriculaDeTransparente = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearCuadriculaDeNegro = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearCuadriculaDeGris = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearCuadriculaDeBlanco = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearCuadriculaDeRojo = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearCuadriculaDeVerde = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearCuadriculaDeAzul = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearCuadriculaDeCian = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearCuadriculaDeMagenta = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearCuadriculaDeAmarillo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator93 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuAutomatasColorearCuadriculaDePersonalizado = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearFondoDeColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearFondoDeNegro = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearFondoDeGris = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearFondoDeBlanco = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearFondoDeRojo = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearFondoDeVerde = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearFondoDeAzul = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearFondoDeCian = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearFondoDeMagenta = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearFondoDeAmarillo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator90 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuAutomatasColorearFondoDePersonalizado = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearCelulaDeColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearCelulaDeNegro = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearCelulaDeGris = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearCelulaDeBlanco = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearCelulaDeRojo = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearCelulaDeVerde = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearCelulaDeAzul = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearCelulaDeCian = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearCelulaDeMagenta = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearCelulaDeAmarillo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator89 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuAutomatasColorearCelulaDePersonalizado = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator92 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuAutomatasColorearEstelaDeColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearEstelaDeNinguno = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator94 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuAutomatasColorearEstelaDeNegro = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearEstelaDeGris = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearEstelaDeBlanco = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearEstelaDeRojo = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearEstelaDeVerde = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearEstelaDeAzul = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearEstelaDeCian = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearEstelaDeMagenta = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearEstelaDeAmarillo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator85 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuAutomatasColorearEstelaDePersonalizado = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearEstelaDePaleta = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearEstelaDePaletaIntegrada = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearEstelaDePaletaExterna = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasColorearEstelaDePaletaPersonalizada = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator88 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuAutomatasIniciar = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasDetener = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasLimpiar = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator84 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuAutomatasGuardarImagen = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuGuardarCambiosDeImagenAutomatas = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator86 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubmenuAutomatasMinimizar = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasRestaurar = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmenuAutomatasCerrar = New System.Windows.Forms.ToolStripMenuItem()
        Me.Temporizador = New System.Windows.Forms.Timer(Me.components)
        Me.TemporizadorResize = New System.Windows.Forms.Timer(Me.components)
        Me.MSPrincipal.SuspendLayout()
        Me.SuspendLayout()
        '
        'MSPrincipal
        '
        resources.ApplyResources(Me.MSPrincipal, "MSPrincipal")
        Me.MSPrincipal.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuArchivo, Me.MenuEditar, Me.MenuVer, Me.MenuOpciones, Me.MenuLienzo, Me.MenuFiltroAntialias, Me.MenuVentana, Me.MenuCalculo, Me.MenuAyuda, Me.MenuConfiguracion, Me.MenuDiseñadorLineales, Me.BTNCerrarVistaPrevia, Me.MenuDiseñadorLaberintos, Me.MenuDiseñadorAutomatas})
        Me.MSPrincipal.MdiWindowListItem = Me.MenuVentana
        Me.MSPrincipal.Name = "MSPrincipal"
        Me.MSPrincipal.ShowItemToolTips = True
        '
        'MenuArchivo
        '
        resources.ApplyResources(Me.MenuArchivo, "MenuArchivo")
        Me.MenuArchivo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevo, Me.SubmenuNuevoTipo, Me.SubmenuNuevaRafaga, Me.ToolStripSeparator5, Me.SubmenuGuardarImagen, Me.SubmenuGuardarImagenYExportar, Me.SubmenuGuardarImagenSellada, Me.SubmenuAbrirImagenes, Me.SubmenuAbrirImagenesLienzo, Me.ToolStripSeparator4, Me.SubmenuRegistrarPunto, Me.SubmenuRenombrarPunto, Me.SubmenuCargarPunto, Me.SubmenuBorrarPunto, Me.SubmenuRecuperarPunto, Me.ToolStripSeparator15, Me.SubmenuReanudarHibernacion, Me.SubmenuBorrarHibernacion, Me.ToolStripSeparator12, Me.SubmenuExportarParametros, Me.SubmenuImportarParametros, Me.SubmenuAbrirParametros, Me.ToolStripSeparator1, Me.SubmenuImportarPaletasColor, Me.SubmenuBorrarPaleta, Me.ToolStripSeparator25, Me.SubmenuImportarPatrones, Me.SubmenuBorrarPatron, Me.ToolStripSeparator78, Me.SubmenuImportarSuperFormulas, Me.SubmenuBorrarSuperFormula, Me.ToolStripSeparator80, Me.SubmenuImportarFormulas, Me.SubmenuBorrarFormula, Me.SubmenuFormulasEjemplo, Me.TSSFormulas, Me.SubmenuSalir})
        Me.MenuArchivo.Name = "MenuArchivo"
        '
        'SubmenuNuevo
        '
        resources.ApplyResources(Me.SubmenuNuevo, "SubmenuNuevo")
        Me.SubmenuNuevo.Name = "SubmenuNuevo"
        '
        'SubmenuNuevoTipo
        '
        resources.ApplyResources(Me.SubmenuNuevoTipo, "SubmenuNuevoTipo")
        Me.SubmenuNuevoTipo.DoubleClickEnabled = True
        Me.SubmenuNuevoTipo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuTipoMandelbrot, Me.SubmenuTipoPhoenix, Me.SubmenuTipoBurningShip, Me.SubmenuTipoLambda, Me.SubmenuTipoMagnet, Me.SubmenuTipoSpider, Me.SubmenuTipoManowar, Me.SubmenuTipoCollatz, Me.SubmenuTipoFatou, Me.SubmenuTipoNova, Me.SubmenuTipoIRF, Me.ToolStripSeparator35, Me.SubmenuTipoMandelbox2D, Me.ToolStripSeparator46, Me.SubmenuTipoLyapunov, Me.ToolStripSeparator73, Me.SubmenuTipoBifurcacion, Me.ToolStripSeparator50, Me.SubmenuTipoIFS, Me.ToolStripSeparator36, Me.SubmenuTipoBuddhabrot, Me.ToolStripSeparator110, Me.SubmenuTipoAtractor, Me.ToolStripSeparator74, Me.SubmenuTipoLineal, Me.ToolStripSeparator79, Me.SubmenuTipoFormula})
        Me.SubmenuNuevoTipo.Name = "SubmenuNuevoTipo"
        '
        'SubmenuTipoMandelbrot
        '
        resources.ApplyResources(Me.SubmenuTipoMandelbrot, "SubmenuTipoMandelbrot")
        Me.SubmenuTipoMandelbrot.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevoMandelbrot, Me.SubmenuNuevoMandelbrotI, Me.SubmenuNuevoMandelbrotM, Me.SubmenuNuevoJulia, Me.SubmenuNuevoJuliaI, Me.SubmenuNuevoJuliaM})
        Me.SubmenuTipoMandelbrot.Name = "SubmenuTipoMandelbrot"
        '
        'SubmenuNuevoMandelbrot
        '
        resources.ApplyResources(Me.SubmenuNuevoMandelbrot, "SubmenuNuevoMandelbrot")
        Me.SubmenuNuevoMandelbrot.Name = "SubmenuNuevoMandelbrot"
        Me.SubmenuNuevoMandelbrot.Tag = "MANDELBROT = 0"
        '
        'SubmenuNuevoMandelbrotI
        '
        resources.ApplyResources(Me.SubmenuNuevoMandelbrotI, "SubmenuNuevoMandelbrotI")
        Me.SubmenuNuevoMandelbrotI.Name = "SubmenuNuevoMandelbrotI"
        Me.SubmenuNuevoMandelbrotI.Tag = "MANDELBROTI = 1"
        '
        'SubmenuNuevoMandelbrotM
        '
        resources.ApplyResources(Me.SubmenuNuevoMandelbrotM, "SubmenuNuevoMandelbrotM")
        Me.SubmenuNuevoMandelbrotM.Name = "SubmenuNuevoMandelbrotM"
        Me.SubmenuNuevoMandelbrotM.Tag = "MANDELBROTM = 134"
        '
        'SubmenuNuevoJulia
        '
        resources.ApplyResources(Me.SubmenuNuevoJulia, "SubmenuNuevoJulia")
        Me.SubmenuNuevoJulia.Name = "SubmenuNuevoJulia"
        Me.SubmenuNuevoJulia.Tag = "JULIA = 2"
        '
        'SubmenuNuevoJuliaI
        '
        resources.ApplyResources(Me.SubmenuNuevoJuliaI, "SubmenuNuevoJuliaI")
        Me.SubmenuNuevoJuliaI.Name = "SubmenuNuevoJuliaI"
        Me.SubmenuNuevoJuliaI.Tag = "JULIAI = 3"
        '
        'SubmenuNuevoJuliaM
        '
        resources.ApplyResources(Me.SubmenuNuevoJuliaM, "SubmenuNuevoJuliaM")
        Me.SubmenuNuevoJuliaM.Name = "SubmenuNuevoJuliaM"
        Me.SubmenuNuevoJuliaM.Tag = "JULIAM = 135"
        '
        'SubmenuTipoPhoenix
        '
        resources.ApplyResources(Me.SubmenuTipoPhoenix, "SubmenuTipoPhoenix")
        Me.SubmenuTipoPhoenix.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevoPhoenixM, Me.SubmenuNuevoPhoenixMI, Me.SubmenuNuevoPhoenixMM, Me.SubmenuNuevoPhoenixJ, Me.SubmenuNuevoPhoenixJI, Me.SubmenuNuevoPhoenixJM, Me.SubmenuNuevoPhoenixJA, Me.SubmenuNuevoPhoenixJIA, Me.SubmenuNuevoPhoenixJMA})
        Me.SubmenuTipoPhoenix.Name = "SubmenuTipoPhoenix"
        '
        'SubmenuNuevoPhoenixM
        '
        resources.ApplyResources(Me.SubmenuNuevoPhoenixM, "SubmenuNuevoPhoenixM")
        Me.SubmenuNuevoPhoenixM.Name = "SubmenuNuevoPhoenixM"
        Me.SubmenuNuevoPhoenixM.Tag = "PHOENIXM = 6"
        '
        'SubmenuNuevoPhoenixMI
        '
        resources.ApplyResources(Me.SubmenuNuevoPhoenixMI, "SubmenuNuevoPhoenixMI")
        Me.SubmenuNuevoPhoenixMI.Name = "SubmenuNuevoPhoenixMI"
        Me.SubmenuNuevoPhoenixMI.Tag = "PHOENIXMI = 7"
        '
        'SubmenuNuevoPhoenixMM
        '
        resources.ApplyResources(Me.SubmenuNuevoPhoenixMM, "SubmenuNuevoPhoenixMM")
        Me.SubmenuNuevoPhoenixMM.Name = "SubmenuNuevoPhoenixMM"
        Me.SubmenuNuevoPhoenixMM.Tag = "PHOENIXMM = 137"
        '
        'SubmenuNuevoPhoenixJ
        '
        resources.ApplyResources(Me.SubmenuNuevoPhoenixJ, "SubmenuNuevoPhoenixJ")
        Me.SubmenuNuevoPhoenixJ.Name = "SubmenuNuevoPhoenixJ"
        Me.SubmenuNuevoPhoenixJ.Tag = "PHOENIXJ = 8"
        '
        'SubmenuNuevoPhoenixJI
        '
        resources.ApplyResources(Me.SubmenuNuevoPhoenixJI, "SubmenuNuevoPhoenixJI")
        Me.SubmenuNuevoPhoenixJI.Name = "SubmenuNuevoPhoenixJI"
        Me.SubmenuNuevoPhoenixJI.Tag = "PHOENIXJI = 9"
        '
        'SubmenuNuevoPhoenixJM
        '
        resources.ApplyResources(Me.SubmenuNuevoPhoenixJM, "SubmenuNuevoPhoenixJM")
        Me.SubmenuNuevoPhoenixJM.Name = "SubmenuNuevoPhoenixJM"
        Me.SubmenuNuevoPhoenixJM.Tag = "PHOENIXJM = 138"
        '
        'SubmenuNuevoPhoenixJA
        '
        resources.ApplyResources(Me.SubmenuNuevoPhoenixJA, "SubmenuNuevoPhoenixJA")
        Me.SubmenuNuevoPhoenixJA.Name = "SubmenuNuevoPhoenixJA"
        Me.SubmenuNuevoPhoenixJA.Tag = "PHOENIXJ = 8"
        '
        'SubmenuNuevoPhoenixJIA
        '
        resources.ApplyResources(Me.SubmenuNuevoPhoenixJIA, "SubmenuNuevoPhoenixJIA")
        Me.SubmenuNuevoPhoenixJIA.Name = "SubmenuNuevoPhoenixJIA"
        Me.SubmenuNuevoPhoenixJIA.Tag = "PHOENIXJI = 9"
        '
        'SubmenuNuevoPhoenixJMA
        '
        resources.ApplyResources(Me.SubmenuNuevoPhoenixJMA, "SubmenuNuevoPhoenixJMA")
        Me.SubmenuNuevoPhoenixJMA.Name = "SubmenuNuevoPhoenixJMA"
        Me.SubmenuNuevoPhoenixJMA.Tag = "PHOENIXJM = 138"
        '
        'SubmenuTipoBurningShip
        '
        resources.ApplyResources(Me.SubmenuTipoBurningShip, "SubmenuTipoBurningShip")
        Me.SubmenuTipoBurningShip.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevoBurningShipM, Me.SubmenuNuevoBurningShipMI, Me.SubmenuNuevoBurningShipMM, Me.SubmenuNuevoBurningShipJ, Me.SubmenuNuevoBurningShipJI, Me.SubmenuNuevoBurningShipJM})
        Me.SubmenuTipoBurningShip.Name = "SubmenuTipoBurningShip"
        '
        'SubmenuNuevoBurningShipM
        '
        resources.ApplyResources(Me.SubmenuNuevoBurningShipM, "SubmenuNuevoBurningShipM")
        Me.SubmenuNuevoBurningShipM.Name = "SubmenuNuevoBurningShipM"
        Me.SubmenuNuevoBurningShipM.Tag = "BURNINGSHIPM = 10"
        '
        'SubmenuNuevoBurningShipMI
        '
        resources.ApplyResources(Me.SubmenuNuevoBurningShipMI, "SubmenuNuevoBurningShipMI")
        Me.SubmenuNuevoBurningShipMI.Name = "SubmenuNuevoBurningShipMI"
        Me.SubmenuNuevoBurningShipMI.Tag = "BURNINGSHIPMI = 11"
        '
        'SubmenuNuevoBurningShipMM
        '
        resources.ApplyResources(Me.SubmenuNuevoBurningShipMM, "SubmenuNuevoBurningShipMM")
        Me.SubmenuNuevoBurningShipMM.Name = "SubmenuNuevoBurningShipMM"
        Me.SubmenuNuevoBurningShipMM.Tag = "BURNINGSHIPMM = 139"
        '
        'SubmenuNuevoBurningShipJ
        '
        resources.ApplyResources(Me.SubmenuNuevoBurningShipJ, "SubmenuNuevoBurningShipJ")
        Me.SubmenuNuevoBurningShipJ.Name = "SubmenuNuevoBurningShipJ"
        Me.SubmenuNuevoBurningShipJ.Tag = "BURNINGSHIPJ = 12"
        '
        'SubmenuNuevoBurningShipJI
        '
        resources.ApplyResources(Me.SubmenuNuevoBurningShipJI, "SubmenuNuevoBurningShipJI")
        Me.SubmenuNuevoBurningShipJI.Name = "SubmenuNuevoBurningShipJI"
        Me.SubmenuNuevoBurningShipJI.Tag = "BURNINGSHIPJI = 13"
        '
        'SubmenuNuevoBurningShipJM
        '
        resources.ApplyResources(Me.SubmenuNuevoBurningShipJM, "SubmenuNuevoBurningShipJM")
        Me.SubmenuNuevoBurningShipJM.Name = "SubmenuNuevoBurningShipJM"
        Me.SubmenuNuevoBurningShipJM.Tag = "BURNINGSHIPJM = 140"
        '
        'SubmenuTipoLambda
        '
        resources.ApplyResources(Me.SubmenuTipoLambda, "SubmenuTipoLambda")
        Me.SubmenuTipoLambda.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevoLambdaM, Me.SubmenuNuevoLambdaMI, Me.SubmenuNuevoLambdaMM, Me.SubmenuNuevoLambdaJ, Me.SubmenuNuevoLambdaJI, Me.SubmenuNuevoLambdaJM})
        Me.SubmenuTipoLambda.Name = "SubmenuTipoLambda"
        '
        'SubmenuNuevoLambdaM
        '
        resources.ApplyResources(Me.SubmenuNuevoLambdaM, "SubmenuNuevoLambdaM")
        Me.SubmenuNuevoLambdaM.Name = "SubmenuNuevoLambdaM"
        Me.SubmenuNuevoLambdaM.Tag = "LAMBDAM = 105"
        '
        'SubmenuNuevoLambdaMI
        '
        resources.ApplyResources(Me.SubmenuNuevoLambdaMI, "SubmenuNuevoLambdaMI")
        Me.SubmenuNuevoLambdaMI.Name = "SubmenuNuevoLambdaMI"
        Me.SubmenuNuevoLambdaMI.Tag = "LAMBDAMI = 106"
        '
        'SubmenuNuevoLambdaMM
        '
        resources.ApplyResources(Me.SubmenuNuevoLambdaMM, "SubmenuNuevoLambdaMM")
        Me.SubmenuNuevoLambdaMM.Name = "SubmenuNuevoLambdaMM"
        Me.SubmenuNuevoLambdaMM.Tag = "LAMBDAMM = 171"
        '
        'SubmenuNuevoLambdaJ
        '
        resources.ApplyResources(Me.SubmenuNuevoLambdaJ, "SubmenuNuevoLambdaJ")
        Me.SubmenuNuevoLambdaJ.Name = "SubmenuNuevoLambdaJ"
        Me.SubmenuNuevoLambdaJ.Tag = "LAMBDAJ = 107"
        '
        'SubmenuNuevoLambdaJI
        '
        resources.ApplyResources(Me.SubmenuNuevoLambdaJI, "SubmenuNuevoLambdaJI")
        Me.SubmenuNuevoLambdaJI.Name = "SubmenuNuevoLambdaJI"
        Me.SubmenuNuevoLambdaJI.Tag = "LAMBDAJI = 108"
        '
        'SubmenuNuevoLambdaJM
        '
        resources.ApplyResources(Me.SubmenuNuevoLambdaJM, "SubmenuNuevoLambdaJM")
        Me.SubmenuNuevoLambdaJM.Name = "SubmenuNuevoLambdaJM"
        Me.SubmenuNuevoLambdaJM.Tag = "LAMBDAJM = 172"
        '
        'SubmenuTipoMagnet
        '
        resources.ApplyResources(Me.SubmenuTipoMagnet, "SubmenuTipoMagnet")
        Me.SubmenuTipoMagnet.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevoMagnet1M, Me.SubmenuNuevoMagnet1MI, Me.SubmenuNuevoMagnet1MM, Me.SubmenuNuevoMagnet1J, Me.SubmenuNuevoMagnet1JI, Me.SubmenuNuevoMagnet1JM, Me.ToolStripSeparator42, Me.SubmenuNuevoMagnet2M, Me.SubmenuNuevoMagnet2MI, Me.SubmenuNuevoMagnet2MM, Me.SubmenuNuevoMagnet2J, Me.SubmenuNuevoMagnet2JI, Me.SubmenuNuevoMagnet2JM})
        Me.SubmenuTipoMagnet.Name = "SubmenuTipoMagnet"
        '
        'SubmenuNuevoMagnet1M
        '
        resources.ApplyResources(Me.SubmenuNuevoMagnet1M, "SubmenuNuevoMagnet1M")
        Me.SubmenuNuevoMagnet1M.Name = "SubmenuNuevoMagnet1M"
        Me.SubmenuNuevoMagnet1M.Tag = "MAGNET1M = 89"
        '
        'SubmenuNuevoMagnet1MI
        '
        resources.ApplyResources(Me.SubmenuNuevoMagnet1MI, "SubmenuNuevoMagnet1MI")
        Me.SubmenuNuevoMagnet1MI.Name = "SubmenuNuevoMagnet1MI"
        Me.SubmenuNuevoMagnet1MI.Tag = "MAGNET1MI = 90"
        '
        'SubmenuNuevoMagnet1MM
        '
        resources.ApplyResources(Me.SubmenuNuevoMagnet1MM, "SubmenuNuevoMagnet1MM")
        Me.SubmenuNuevoMagnet1MM.Name = "SubmenuNuevoMagnet1MM"
        Me.SubmenuNuevoMagnet1MM.Tag = "MAGNET1MM = 163"
        '
        'SubmenuNuevoMagnet1J
        '
        resources.ApplyResources(Me.SubmenuNuevoMagnet1J, "SubmenuNuevoMagnet1J")
        Me.SubmenuNuevoMagnet1J.Name = "SubmenuNuevoMagnet1J"
        Me.SubmenuNuevoMagnet1J.Tag = "MAGNET1J = 91"
        '
        'SubmenuNuevoMagnet1JI
        '
        resources.ApplyResources(Me.SubmenuNuevoMagnet1JI, "SubmenuNuevoMagnet1JI")
        Me.SubmenuNuevoMagnet1JI.Name = "SubmenuNuevoMagnet1JI"
        Me.SubmenuNuevoMagnet1JI.Tag = "MAGNET1JI = 92"
        '
        'SubmenuNuevoMagnet1JM
        '
        resources.ApplyResources(Me.SubmenuNuevoMagnet1JM, "SubmenuNuevoMagnet1JM")
        Me.SubmenuNuevoMagnet1JM.Name = "SubmenuNuevoMagnet1JM"
        Me.SubmenuNuevoMagnet1JM.Tag = "MAGNET1JM = 164"
        '
        'ToolStripSeparator42
        '
        resources.ApplyResources(Me.ToolStripSeparator42, "ToolStripSeparator42")
        Me.ToolStripSeparator42.Name = "ToolStripSeparator42"
        '
        'SubmenuNuevoMagnet2M
        '
        resources.ApplyResources(Me.SubmenuNuevoMagnet2M, "SubmenuNuevoMagnet2M")
        Me.SubmenuNuevoMagnet2M.Name = "SubmenuNuevoMagnet2M"
        Me.SubmenuNuevoMagnet2M.Tag = "MAGNET2M = 93"
        '
        'SubmenuNuevoMagnet2MI
        '
        resources.ApplyResources(Me.SubmenuNuevoMagnet2MI, "SubmenuNuevoMagnet2MI")
        Me.SubmenuNuevoMagnet2MI.Name = "SubmenuNuevoMagnet2MI"
        Me.SubmenuNuevoMagnet2MI.Tag = "MAGNET2MI = 94"
        '
        'SubmenuNuevoMagnet2MM
        '
        resources.ApplyResources(Me.SubmenuNuevoMagnet2MM, "SubmenuNuevoMagnet2MM")
        Me.SubmenuNuevoMagnet2MM.Name = "SubmenuNuevoMagnet2MM"
        Me.SubmenuNuevoMagnet2MM.Tag = "MAGNET2MM = 165"
        '
        'SubmenuNuevoMagnet2J
        '
        resources.ApplyResources(Me.SubmenuNuevoMagnet2J, "SubmenuNuevoMagnet2J")
        Me.SubmenuNuevoMagnet2J.Name = "SubmenuNuevoMagnet2J"
        Me.SubmenuNuevoMagnet2J.Tag = "MAGNET2J = 95"
        '
        'SubmenuNuevoMagnet2JI
        '
        resources.ApplyResources(Me.SubmenuNuevoMagnet2JI, "SubmenuNuevoMagnet2JI")
        Me.SubmenuNuevoMagnet2JI.Name = "SubmenuNuevoMagnet2JI"
        Me.SubmenuNuevoMagnet2JI.Tag = "MAGNET2JI = 96"
        '
        'SubmenuNuevoMagnet2JM
        '
        resources.ApplyResources(Me.SubmenuNuevoMagnet2JM, "SubmenuNuevoMagnet2JM")
        Me.SubmenuNuevoMagnet2JM.Name = "SubmenuNuevoMagnet2JM"
        Me.SubmenuNuevoMagnet2JM.Tag = "MAGNET2JM = 166"
        '
        'SubmenuTipoSpider
        '
        resources.ApplyResources(Me.SubmenuTipoSpider, "SubmenuTipoSpider")
        Me.SubmenuTipoSpider.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevoSpiderM, Me.SubmenuNuevoSpiderMI, Me.SubmenuNuevoSpiderMM, Me.SubmenuNuevoSpiderJ, Me.SubmenuNuevoSpiderJI, Me.SubmenuNuevoSpiderJM})
        Me.SubmenuTipoSpider.Name = "SubmenuTipoSpider"
        '
        'SubmenuNuevoSpiderM
        '
        resources.ApplyResources(Me.SubmenuNuevoSpiderM, "SubmenuNuevoSpiderM")
        Me.SubmenuNuevoSpiderM.Name = "SubmenuNuevoSpiderM"
        Me.SubmenuNuevoSpiderM.Tag = "SPIDERM = 97"
        '
        'SubmenuNuevoSpiderMI
        '
        resources.ApplyResources(Me.SubmenuNuevoSpiderMI, "SubmenuNuevoSpiderMI")
        Me.SubmenuNuevoSpiderMI.Name = "SubmenuNuevoSpiderMI"
        Me.SubmenuNuevoSpiderMI.Tag = "SPIDERMI = 98"
        '
        'SubmenuNuevoSpiderMM
        '
        resources.ApplyResources(Me.SubmenuNuevoSpiderMM, "SubmenuNuevoSpiderMM")
        Me.SubmenuNuevoSpiderMM.Name = "SubmenuNuevoSpiderMM"
        Me.SubmenuNuevoSpiderMM.Tag = "SPIDERMM = 167"
        '
        'SubmenuNuevoSpiderJ
        '
        resources.ApplyResources(Me.SubmenuNuevoSpiderJ, "SubmenuNuevoSpiderJ")
        Me.SubmenuNuevoSpiderJ.Name = "SubmenuNuevoSpiderJ"
        Me.SubmenuNuevoSpiderJ.Tag = "SPIDERJ = 99"
        '
        'SubmenuNuevoSpiderJI
        '
        resources.ApplyResources(Me.SubmenuNuevoSpiderJI, "SubmenuNuevoSpiderJI")
        Me.SubmenuNuevoSpiderJI.Name = "SubmenuNuevoSpiderJI"
        Me.SubmenuNuevoSpiderJI.Tag = "SPIDERJI = 100"
        '
        'SubmenuNuevoSpiderJM
        '
        resources.ApplyResources(Me.SubmenuNuevoSpiderJM, "SubmenuNuevoSpiderJM")
        Me.SubmenuNuevoSpiderJM.Name = "SubmenuNuevoSpiderJM"
        Me.SubmenuNuevoSpiderJM.Tag = "SPIDERJM = 168"
        '
        'SubmenuTipoManowar
        '
        resources.ApplyResources(Me.SubmenuTipoManowar, "SubmenuTipoManowar")
        Me.SubmenuTipoManowar.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevoManowarM, Me.SubmenuNuevoManowarMI, Me.SubmenuNuevoManowarMM, Me.SubmenuNuevoManowarJ, Me.SubmenuNuevoManowarJI, Me.SubmenuNuevoManowarJM})
        Me.SubmenuTipoManowar.Name = "SubmenuTipoManowar"
        '
        'SubmenuNuevoManowarM
        '
        resources.ApplyResources(Me.SubmenuNuevoManowarM, "SubmenuNuevoManowarM")
        Me.SubmenuNuevoManowarM.Name = "SubmenuNuevoManowarM"
        Me.SubmenuNuevoManowarM.Tag = "MANOWARM = 101"
        '
        'SubmenuNuevoManowarMI
        '
        resources.ApplyResources(Me.SubmenuNuevoManowarMI, "SubmenuNuevoManowarMI")
        Me.SubmenuNuevoManowarMI.Name = "SubmenuNuevoManowarMI"
        Me.SubmenuNuevoManowarMI.Tag = "MANOWARMI = 102"
        '
        'SubmenuNuevoManowarMM
        '
        resources.ApplyResources(Me.SubmenuNuevoManowarMM, "SubmenuNuevoManowarMM")
        Me.SubmenuNuevoManowarMM.Name = "SubmenuNuevoManowarMM"
        Me.SubmenuNuevoManowarMM.Tag = "MANOWARMM = 169"
        '
        'SubmenuNuevoManowarJ
        '
        resources.ApplyResources(Me.SubmenuNuevoManowarJ, "SubmenuNuevoManowarJ")
        Me.SubmenuNuevoManowarJ.Name = "SubmenuNuevoManowarJ"
        Me.SubmenuNuevoManowarJ.Tag = "MANOWARJ = 103"
        '
        'SubmenuNuevoManowarJI
        '
        resources.ApplyResources(Me.SubmenuNuevoManowarJI, "SubmenuNuevoManowarJI")
        Me.SubmenuNuevoManowarJI.Name = "SubmenuNuevoManowarJI"
        Me.SubmenuNuevoManowarJI.Tag = "MANOWARJI = 104"
        '
        'SubmenuNuevoManowarJM
        '
        resources.ApplyResources(Me.SubmenuNuevoManowarJM, "SubmenuNuevoManowarJM")
        Me.SubmenuNuevoManowarJM.Name = "SubmenuNuevoManowarJM"
        Me.SubmenuNuevoManowarJM.Tag = "MANOWARJM = 170"
        '
        'SubmenuTipoCollatz
        '
        resources.ApplyResources(Me.SubmenuTipoCollatz, "SubmenuTipoCollatz")
        Me.SubmenuTipoCollatz.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevoCollatz, Me.SubmenuNuevoCollatzI, Me.SubmenuNuevoCollatzM})
        Me.SubmenuTipoCollatz.Name = "SubmenuTipoCollatz"
        '
        'SubmenuNuevoCollatz
        '
        resources.ApplyResources(Me.SubmenuNuevoCollatz, "SubmenuNuevoCollatz")
        Me.SubmenuNuevoCollatz.Name = "SubmenuNuevoCollatz"
        Me.SubmenuNuevoCollatz.Tag = "COLLATZ = 56"
        '
        'SubmenuNuevoCollatzI
        '
        resources.ApplyResources(Me.SubmenuNuevoCollatzI, "SubmenuNuevoCollatzI")
        Me.SubmenuNuevoCollatzI.Name = "SubmenuNuevoCollatzI"
        Me.SubmenuNuevoCollatzI.Tag = "COLLATZI = 57"
        '
        'SubmenuNuevoCollatzM
        '
        resources.ApplyResources(Me.SubmenuNuevoCollatzM, "SubmenuNuevoCollatzM")
        Me.SubmenuNuevoCollatzM.Name = "SubmenuNuevoCollatzM"
        Me.SubmenuNuevoCollatzM.Tag = "COLLATZM = 162"
        '
        'SubmenuTipoFatou
        '
        resources.ApplyResources(Me.SubmenuTipoFatou, "SubmenuTipoFatou")
        Me.SubmenuTipoFatou.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevoFatou, Me.SubmenuNuevoFatouA, Me.SubmenuNuevoFatouI, Me.SubmenuNuevoFatouIA, Me.SubmenuNuevoFatouM, Me.SubmenuNuevoFatouMA})
        Me.SubmenuTipoFatou.Name = "SubmenuTipoFatou"
        '
        'SubmenuNuevoFatou
        '
        resources.ApplyResources(Me.SubmenuNuevoFatou, "SubmenuNuevoFatou")
        Me.SubmenuNuevoFatou.Name = "SubmenuNuevoFatou"
        Me.SubmenuNuevoFatou.Tag = "FATOU = 4"
        '
        'SubmenuNuevoFatouA
        '
        resources.ApplyResources(Me.SubmenuNuevoFatouA, "SubmenuNuevoFatouA")
        Me.SubmenuNuevoFatouA.Name = "SubmenuNuevoFatouA"
        Me.SubmenuNuevoFatouA.Tag = "FATOU = 4"
        '
        'SubmenuNuevoFatouI
        '
        resources.ApplyResources(Me.SubmenuNuevoFatouI, "SubmenuNuevoFatouI")
        Me.SubmenuNuevoFatouI.Name = "SubmenuNuevoFatouI"
        Me.SubmenuNuevoFatouI.Tag = "FATOUI = 5"
        '
        'SubmenuNuevoFatouIA
        '
        resources.ApplyResources(Me.SubmenuNuevoFatouIA, "SubmenuNuevoFatouIA")
        Me.SubmenuNuevoFatouIA.Name = "SubmenuNuevoFatouIA"
        Me.SubmenuNuevoFatouIA.Tag = "FATOUI = 5"
        '
        'SubmenuNuevoFatouM
        '
        resources.ApplyResources(Me.SubmenuNuevoFatouM, "SubmenuNuevoFatouM")
        Me.SubmenuNuevoFatouM.Name = "SubmenuNuevoFatouM"
        Me.SubmenuNuevoFatouM.Tag = "FATOUM = 136"
        '
        'SubmenuNuevoFatouMA
        '
        resources.ApplyResources(Me.SubmenuNuevoFatouMA, "SubmenuNuevoFatouMA")
        Me.SubmenuNuevoFatouMA.Name = "SubmenuNuevoFatouMA"
        Me.SubmenuNuevoFatouMA.Tag = "FATOUM = 136"
        '
        'SubmenuTipoNova
        '
        resources.ApplyResources(Me.SubmenuTipoNova, "SubmenuTipoNova")
        Me.SubmenuTipoNova.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuSubtipoNovaN, Me.SubmenuSubtipoNovaH, Me.SubmenuSubtipoNovaHO, Me.SubmenuSubtipoNovaSC, Me.SubmenuSubtipoNovaW, Me.SubmenuSubtipoNovaC})
        Me.SubmenuTipoNova.Name = "SubmenuTipoNova"
        '
        'SubmenuSubtipoNovaN
        '
        resources.ApplyResources(Me.SubmenuSubtipoNovaN, "SubmenuSubtipoNovaN")
        Me.SubmenuSubtipoNovaN.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuNuevoNovaMN, Me.SubmenuNuevoNovaMNI, Me.SubmenuNuevoNovaMNM, Me.SubmenuNuevoNovaJN, Me.SubmenuNuevoNovaJNI, Me.SubmenuNuevoNovaJNM})
        Me.SubmenuSubtipoNovaN.Name = "SubmenuSubtipoNovaN"
        '
        'SubmenuNuevoNovaMN
        '
        resources.ApplyResources(Me.SubmenuNuevoNovaMN, "SubmenuNuevoNovaMN")
        Me.SubmenuNuevoNovaMN.Name = "SubmenuNuevoNovaMN"
        Me.SubmenuNuevoNovaMN.Tag = "NOVAMN = 32"
        '
        'SubmenuNuevoNovaMNI
        '
        resources.ApplyResources(Me.SubmenuNuevoNovaMNI, "SubmenuNuevoNovaMNI")
        Me.SubmenuNuevoNovaMNI.Name = "SubmenuNuevoNovaMNI"
        Me.SubmenuNuevoNovaMNI.Tag = "NOVAMNI = 33"
    End Sub

End Class
