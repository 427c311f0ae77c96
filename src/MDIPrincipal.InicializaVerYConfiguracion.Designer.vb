Partial Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MDIPrincipal))
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalCorazon, "SubmenuAplicarTrampaOrbitalCorazon")
        Me.SubmenuAplicarTrampaOrbitalCorazon.Name = "SubmenuAplicarTrampaOrbitalCorazon"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalCardioide, "SubmenuAplicarTrampaOrbitalCardioide")
        Me.SubmenuAplicarTrampaOrbitalCardioide.Name = "SubmenuAplicarTrampaOrbitalCardioide"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalCorazonesAnulares, "SubmenuAplicarTrampaOrbitalCorazonesAnulares")
        Me.SubmenuAplicarTrampaOrbitalCorazonesAnulares.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAplicarTrampaOrbitalCorazonA, Me.SubmenuAplicarTrampaOrbitalCardioideA})
        Me.SubmenuAplicarTrampaOrbitalCorazonesAnulares.Name = "SubmenuAplicarTrampaOrbitalCorazonesAnulares"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalCorazonA, "SubmenuAplicarTrampaOrbitalCorazonA")
        Me.SubmenuAplicarTrampaOrbitalCorazonA.Name = "SubmenuAplicarTrampaOrbitalCorazonA"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalCardioideA, "SubmenuAplicarTrampaOrbitalCardioideA")
        Me.SubmenuAplicarTrampaOrbitalCardioideA.Name = "SubmenuAplicarTrampaOrbitalCardioideA"
        resources.ApplyResources(Me.ToolStripSeparator72, "ToolStripSeparator72")
        Me.ToolStripSeparator72.Name = "ToolStripSeparator72"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalCapsulasSolidas, "SubmenuAplicarTrampaOrbitalCapsulasSolidas")
        Me.SubmenuAplicarTrampaOrbitalCapsulasSolidas.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAplicarTrampaOrbitalCapsula100, Me.SubmenuAplicarTrampaOrbitalCapsula075, Me.SubmenuAplicarTrampaOrbitalCapsula050, Me.SubmenuAplicarTrampaOrbitalCapsula025, Me.SubmenuAplicarTrampaOrbitalCapsula000})
        Me.SubmenuAplicarTrampaOrbitalCapsulasSolidas.Name = "SubmenuAplicarTrampaOrbitalCapsulasSolidas"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalCapsula100, "SubmenuAplicarTrampaOrbitalCapsula100")
        Me.SubmenuAplicarTrampaOrbitalCapsula100.Name = "SubmenuAplicarTrampaOrbitalCapsula100"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalCapsula075, "SubmenuAplicarTrampaOrbitalCapsula075")
        Me.SubmenuAplicarTrampaOrbitalCapsula075.Name = "SubmenuAplicarTrampaOrbitalCapsula075"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalCapsula050, "SubmenuAplicarTrampaOrbitalCapsula050")
        Me.SubmenuAplicarTrampaOrbitalCapsula050.Name = "SubmenuAplicarTrampaOrbitalCapsula050"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalCapsula025, "SubmenuAplicarTrampaOrbitalCapsula025")
        Me.SubmenuAplicarTrampaOrbitalCapsula025.Name = "SubmenuAplicarTrampaOrbitalCapsula025"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalCapsula000, "SubmenuAplicarTrampaOrbitalCapsula000")
        Me.SubmenuAplicarTrampaOrbitalCapsula000.Name = "SubmenuAplicarTrampaOrbitalCapsula000"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalCapsulasAnulares, "SubmenuAplicarTrampaOrbitalCapsulasAnulares")
        Me.SubmenuAplicarTrampaOrbitalCapsulasAnulares.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAplicarTrampaOrbitalCapsula100A, Me.SubmenuAplicarTrampaOrbitalCapsula075A, Me.SubmenuAplicarTrampaOrbitalCapsula050A, Me.SubmenuAplicarTrampaOrbitalCapsula025A, Me.SubmenuAplicarTrampaOrbitalCapsula000A})
        Me.SubmenuAplicarTrampaOrbitalCapsulasAnulares.Name = "SubmenuAplicarTrampaOrbitalCapsulasAnulares"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalCapsula100A, "SubmenuAplicarTrampaOrbitalCapsula100A")
        Me.SubmenuAplicarTrampaOrbitalCapsula100A.Name = "SubmenuAplicarTrampaOrbitalCapsula100A"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalCapsula075A, "SubmenuAplicarTrampaOrbitalCapsula075A")
        Me.SubmenuAplicarTrampaOrbitalCapsula075A.Name = "SubmenuAplicarTrampaOrbitalCapsula075A"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalCapsula050A, "SubmenuAplicarTrampaOrbitalCapsula050A")
        Me.SubmenuAplicarTrampaOrbitalCapsula050A.Name = "SubmenuAplicarTrampaOrbitalCapsula050A"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalCapsula025A, "SubmenuAplicarTrampaOrbitalCapsula025A")
        Me.SubmenuAplicarTrampaOrbitalCapsula025A.Name = "SubmenuAplicarTrampaOrbitalCapsula025A"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalCapsula000A, "SubmenuAplicarTrampaOrbitalCapsula000A")
        Me.SubmenuAplicarTrampaOrbitalCapsula000A.Name = "SubmenuAplicarTrampaOrbitalCapsula000A"
        resources.ApplyResources(Me.ToolStripSeparator39, "ToolStripSeparator39")
        Me.ToolStripSeparator39.Name = "ToolStripSeparator39"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalSuperForma, "SubmenuAplicarTrampaOrbitalSuperForma")
        Me.SubmenuAplicarTrampaOrbitalSuperForma.Name = "SubmenuAplicarTrampaOrbitalSuperForma"
        resources.ApplyResources(Me.ToolStripSeparator38, "ToolStripSeparator38")
        Me.ToolStripSeparator38.Name = "ToolStripSeparator38"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalPatron, "SubmenuAplicarTrampaOrbitalPatron")
        Me.SubmenuAplicarTrampaOrbitalPatron.Name = "SubmenuAplicarTrampaOrbitalPatron"
        resources.ApplyResources(Me.ToolStripSeparator27, "ToolStripSeparator27")
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalPersonalizado, "SubmenuAplicarTrampaOrbitalPersonalizado")
        Me.SubmenuAplicarTrampaOrbitalPersonalizado.Name = "SubmenuAplicarTrampaOrbitalPersonalizado"
        resources.ApplyResources(Me.ToolStripSeparator66, "ToolStripSeparator66")
        Me.ToolStripSeparator66.Name = "ToolStripSeparator66"
        resources.ApplyResources(Me.SubmenuColorearUltimaIteracion, "SubmenuColorearUltimaIteracion")
        Me.SubmenuColorearUltimaIteracion.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuColorearUltimaIteracionDeNinguno, Me.ToolStripSeparator28, Me.SubmenuColorearUltimaIteracionDePaleta, Me.ToolStripSeparator16, Me.SubmenuColorearUltimaIteracionDeNegro, Me.SubmenuColorearUltimaIteracionDeGris, Me.SubmenuColorearUltimaIteracionDeBlanco, Me.SubmenuColorearUltimaIteracionDeRojo, Me.SubmenuColorearUltimaIteracionDeVerde, Me.SubmenuColorearUltimaIteracionDeAzul, Me.SubmenuColorearUltimaIteracionDeCian, Me.SubmenuColorearUltimaIteracionDeMagenta, Me.SubmenuColorearUltimaIteracionDeAmarillo, Me.ToolStripSeparator29, Me.SubmenuColorearUltimaIteracionDePersonalizado})
        Me.SubmenuColorearUltimaIteracion.Name = "SubmenuColorearUltimaIteracion"
        resources.ApplyResources(Me.SubmenuColorearUltimaIteracionDeNinguno, "SubmenuColorearUltimaIteracionDeNinguno")
        Me.SubmenuColorearUltimaIteracionDeNinguno.Name = "SubmenuColorearUltimaIteracionDeNinguno"
        resources.ApplyResources(Me.ToolStripSeparator28, "ToolStripSeparator28")
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        resources.ApplyResources(Me.SubmenuColorearUltimaIteracionDePaleta, "SubmenuColorearUltimaIteracionDePaleta")
        Me.SubmenuColorearUltimaIteracionDePaleta.Name = "SubmenuColorearUltimaIteracionDePaleta"
        resources.ApplyResources(Me.ToolStripSeparator16, "ToolStripSeparator16")
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        resources.ApplyResources(Me.SubmenuColorearUltimaIteracionDeNegro, "SubmenuColorearUltimaIteracionDeNegro")
        Me.SubmenuColorearUltimaIteracionDeNegro.Name = "SubmenuColorearUltimaIteracionDeNegro"
        resources.ApplyResources(Me.SubmenuColorearUltimaIteracionDeGris, "SubmenuColorearUltimaIteracionDeGris")
        Me.SubmenuColorearUltimaIteracionDeGris.Name = "SubmenuColorearUltimaIteracionDeGris"
        resources.ApplyResources(Me.SubmenuColorearUltimaIteracionDeBlanco, "SubmenuColorearUltimaIteracionDeBlanco")
        Me.SubmenuColorearUltimaIteracionDeBlanco.Name = "SubmenuColorearUltimaIteracionDeBlanco"
        resources.ApplyResources(Me.SubmenuColorearUltimaIteracionDeRojo, "SubmenuColorearUltimaIteracionDeRojo")
        Me.SubmenuColorearUltimaIteracionDeRojo.Name = "SubmenuColorearUltimaIteracionDeRojo"
        resources.ApplyResources(Me.SubmenuColorearUltimaIteracionDeVerde, "SubmenuColorearUltimaIteracionDeVerde")
        Me.SubmenuColorearUltimaIteracionDeVerde.Name = "SubmenuColorearUltimaIteracionDeVerde"
        resources.ApplyResources(Me.SubmenuColorearUltimaIteracionDeAzul, "SubmenuColorearUltimaIteracionDeAzul")
        Me.SubmenuColorearUltimaIteracionDeAzul.Name = "SubmenuColorearUltimaIteracionDeAzul"
        resources.ApplyResources(Me.SubmenuColorearUltimaIteracionDeCian, "SubmenuColorearUltimaIteracionDeCian")
        Me.SubmenuColorearUltimaIteracionDeCian.Name = "SubmenuColorearUltimaIteracionDeCian"
        resources.ApplyResources(Me.SubmenuColorearUltimaIteracionDeMagenta, "SubmenuColorearUltimaIteracionDeMagenta")
        Me.SubmenuColorearUltimaIteracionDeMagenta.Name = "SubmenuColorearUltimaIteracionDeMagenta"
        resources.ApplyResources(Me.SubmenuColorearUltimaIteracionDeAmarillo, "SubmenuColorearUltimaIteracionDeAmarillo")
        Me.SubmenuColorearUltimaIteracionDeAmarillo.Name = "SubmenuColorearUltimaIteracionDeAmarillo"
        resources.ApplyResources(Me.ToolStripSeparator29, "ToolStripSeparator29")
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        resources.ApplyResources(Me.SubmenuColorearUltimaIteracionDePersonalizado, "SubmenuColorearUltimaIteracionDePersonalizado")
        Me.SubmenuColorearUltimaIteracionDePersonalizado.Name = "SubmenuColorearUltimaIteracionDePersonalizado"
        resources.ApplyResources(Me.SubmenuDibujarUltimaIteracionSobreTrampa, "SubmenuDibujarUltimaIteracionSobreTrampa")
        Me.SubmenuDibujarUltimaIteracionSobreTrampa.CheckOnClick = True
        Me.SubmenuDibujarUltimaIteracionSobreTrampa.Name = "SubmenuDibujarUltimaIteracionSobreTrampa"
        resources.ApplyResources(Me.ToolStripSeparator26, "ToolStripSeparator26")
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        resources.ApplyResources(Me.SubmenuRotar, "SubmenuRotar")
        Me.SubmenuRotar.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuRotar000Grados, Me.ToolStripSeparator24, Me.SubmenuRotar045Grados, Me.SubmenuRotar090Grados, Me.SubmenuRotar135Grados, Me.SubmenuRotar180Grados, Me.SubmenuRotar225Grados, Me.SubmenuRotar270Grados, Me.SubmenuRotar315Grados, Me.ToolStripSeparator23, Me.SubmenuRotarPersonalizado})
        Me.SubmenuRotar.Name = "SubmenuRotar"
        resources.ApplyResources(Me.SubmenuRotar000Grados, "SubmenuRotar000Grados")
        Me.SubmenuRotar000Grados.Name = "SubmenuRotar000Grados"
        resources.ApplyResources(Me.ToolStripSeparator24, "ToolStripSeparator24")
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        resources.ApplyResources(Me.SubmenuRotar045Grados, "SubmenuRotar045Grados")
        Me.SubmenuRotar045Grados.Name = "SubmenuRotar045Grados"
        resources.ApplyResources(Me.SubmenuRotar090Grados, "SubmenuRotar090Grados")
        Me.SubmenuRotar090Grados.Name = "SubmenuRotar090Grados"
        resources.ApplyResources(Me.SubmenuRotar135Grados, "SubmenuRotar135Grados")
        Me.SubmenuRotar135Grados.Name = "SubmenuRotar135Grados"
        resources.ApplyResources(Me.SubmenuRotar180Grados, "SubmenuRotar180Grados")
        Me.SubmenuRotar180Grados.Name = "SubmenuRotar180Grados"
        resources.ApplyResources(Me.SubmenuRotar225Grados, "SubmenuRotar225Grados")
        Me.SubmenuRotar225Grados.Name = "SubmenuRotar225Grados"
        resources.ApplyResources(Me.SubmenuRotar270Grados, "SubmenuRotar270Grados")
        Me.SubmenuRotar270Grados.Name = "SubmenuRotar270Grados"
        resources.ApplyResources(Me.SubmenuRotar315Grados, "SubmenuRotar315Grados")
        Me.SubmenuRotar315Grados.Name = "SubmenuRotar315Grados"
        resources.ApplyResources(Me.ToolStripSeparator23, "ToolStripSeparator23")
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        resources.ApplyResources(Me.SubmenuRotarPersonalizado, "SubmenuRotarPersonalizado")
        Me.SubmenuRotarPersonalizado.Name = "SubmenuRotarPersonalizado"
        resources.ApplyResources(Me.MenuVer, "MenuVer")
        Me.MenuVer.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuVerDiseñadorDLD, Me.SubmenuVerDiseñadorEsferasRiemann, Me.SubmenuVerDiseñadorMapasJulia, Me.SubmenuVerDiseñadorCaleidoscopios, Me.SubmenuVerDiseñadorPitagoras, Me.SubmenuVerDiseñadorSierpinski, Me.SubmenuVerDiseñadorAgregados, Me.SubmenuVerDiseñadorCopos, Me.SubmenuVerDiseñadorRuido, Me.SubmenuVerDiseñadorDiagramas, Me.SubmenuVerDiseñadorRedesBoids, Me.SubmenuVerDiseñadorFractalesLineales, Me.SubmenuVerDiseñadorAutomatasCelulares, Me.SubmenuVerDiseñadorLaberintos, Me.ToolStripSeparator62, Me.SubmenuVerEditorPaletasPersonalizadas, Me.SubmenuVerEditorTrampaMultiple, Me.SubmenuVerEditorSuperFormula, Me.SubmenuVerEditorFormula, Me.ToolStripSeparator11, Me.SubmenuVerArchivo, Me.SubmenuVerEdicion, Me.SubmenuVerOpciones, Me.SubmenuVerAntiAlias, Me.ToolStripSeparator3, Me.SubmenuVerParametros, Me.SubmenuVerInformacion, Me.SubmenuVerTareas, Me.SubmenuVerTamaño, Me.ToolStripSeparator45, Me.SubmenuVerVisorJulias, Me.SubmenuVerVisorJuliter, Me.SubmenuVerVisorFormulas, Me.ToolStripSeparator51, Me.SubmenuVerRenderizador})
        Me.MenuVer.Name = "MenuVer"
        resources.ApplyResources(Me.SubmenuVerDiseñadorDLD, "SubmenuVerDiseñadorDLD")
        Me.SubmenuVerDiseñadorDLD.Name = "SubmenuVerDiseñadorDLD"
        resources.ApplyResources(Me.SubmenuVerDiseñadorEsferasRiemann, "SubmenuVerDiseñadorEsferasRiemann")
        Me.SubmenuVerDiseñadorEsferasRiemann.Name = "SubmenuVerDiseñadorEsferasRiemann"
        resources.ApplyResources(Me.SubmenuVerDiseñadorMapasJulia, "SubmenuVerDiseñadorMapasJulia")
        Me.SubmenuVerDiseñadorMapasJulia.Name = "SubmenuVerDiseñadorMapasJulia"
        resources.ApplyResources(Me.SubmenuVerDiseñadorCaleidoscopios, "SubmenuVerDiseñadorCaleidoscopios")
        Me.SubmenuVerDiseñadorCaleidoscopios.Name = "SubmenuVerDiseñadorCaleidoscopios"
        resources.ApplyResources(Me.SubmenuVerDiseñadorPitagoras, "SubmenuVerDiseñadorPitagoras")
        Me.SubmenuVerDiseñadorPitagoras.Name = "SubmenuVerDiseñadorPitagoras"
        resources.ApplyResources(Me.SubmenuVerDiseñadorSierpinski, "SubmenuVerDiseñadorSierpinski")
        Me.SubmenuVerDiseñadorSierpinski.Name = "SubmenuVerDiseñadorSierpinski"
        resources.ApplyResources(Me.SubmenuVerDiseñadorAgregados, "SubmenuVerDiseñadorAgregados")
        Me.SubmenuVerDiseñadorAgregados.Name = "SubmenuVerDiseñadorAgregados"
        resources.ApplyResources(Me.SubmenuVerDiseñadorCopos, "SubmenuVerDiseñadorCopos")
        Me.SubmenuVerDiseñadorCopos.Name = "SubmenuVerDiseñadorCopos"
        resources.ApplyResources(Me.SubmenuVerDiseñadorRuido, "SubmenuVerDiseñadorRuido")
        Me.SubmenuVerDiseñadorRuido.Name = "SubmenuVerDiseñadorRuido"
        resources.ApplyResources(Me.SubmenuVerDiseñadorDiagramas, "SubmenuVerDiseñadorDiagramas")
        Me.SubmenuVerDiseñadorDiagramas.Name = "SubmenuVerDiseñadorDiagramas"
        resources.ApplyResources(Me.SubmenuVerDiseñadorRedesBoids, "SubmenuVerDiseñadorRedesBoids")
        Me.SubmenuVerDiseñadorRedesBoids.Name = "SubmenuVerDiseñadorRedesBoids"
        resources.ApplyResources(Me.SubmenuVerDiseñadorFractalesLineales, "SubmenuVerDiseñadorFractalesLineales")
        Me.SubmenuVerDiseñadorFractalesLineales.Name = "SubmenuVerDiseñadorFractalesLineales"
        resources.ApplyResources(Me.SubmenuVerDiseñadorAutomatasCelulares, "SubmenuVerDiseñadorAutomatasCelulares")
        Me.SubmenuVerDiseñadorAutomatasCelulares.Name = "SubmenuVerDiseñadorAutomatasCelulares"
        resources.ApplyResources(Me.SubmenuVerDiseñadorLaberintos, "SubmenuVerDiseñadorLaberintos")
        Me.SubmenuVerDiseñadorLaberintos.Name = "SubmenuVerDiseñadorLaberintos"
        resources.ApplyResources(Me.ToolStripSeparator62, "ToolStripSeparator62")
        Me.ToolStripSeparator62.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ToolStripSeparator62.Name = "ToolStripSeparator62"
        resources.ApplyResources(Me.SubmenuVerEditorPaletasPersonalizadas, "SubmenuVerEditorPaletasPersonalizadas")
        Me.SubmenuVerEditorPaletasPersonalizadas.Name = "SubmenuVerEditorPaletasPersonalizadas"
        resources.ApplyResources(Me.SubmenuVerEditorTrampaMultiple, "SubmenuVerEditorTrampaMultiple")
        Me.SubmenuVerEditorTrampaMultiple.Name = "SubmenuVerEditorTrampaMultiple"
        resources.ApplyResources(Me.SubmenuVerEditorSuperFormula, "SubmenuVerEditorSuperFormula")
        Me.SubmenuVerEditorSuperFormula.Name = "SubmenuVerEditorSuperFormula"
        resources.ApplyResources(Me.SubmenuVerEditorFormula, "SubmenuVerEditorFormula")
        Me.SubmenuVerEditorFormula.Name = "SubmenuVerEditorFormula"
        resources.ApplyResources(Me.ToolStripSeparator11, "ToolStripSeparator11")
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        resources.ApplyResources(Me.SubmenuVerArchivo, "SubmenuVerArchivo")
        Me.SubmenuVerArchivo.Name = "SubmenuVerArchivo"
        resources.ApplyResources(Me.SubmenuVerEdicion, "SubmenuVerEdicion")
        Me.SubmenuVerEdicion.Name = "SubmenuVerEdicion"
        resources.ApplyResources(Me.SubmenuVerOpciones, "SubmenuVerOpciones")
        Me.SubmenuVerOpciones.Name = "SubmenuVerOpciones"
        resources.ApplyResources(Me.SubmenuVerAntiAlias, "SubmenuVerAntiAlias")
        Me.SubmenuVerAntiAlias.Name = "SubmenuVerAntiAlias"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.SubmenuVerParametros, "SubmenuVerParametros")
        Me.SubmenuVerParametros.Name = "SubmenuVerParametros"
        resources.ApplyResources(Me.SubmenuVerInformacion, "SubmenuVerInformacion")
        Me.SubmenuVerInformacion.Name = "SubmenuVerInformacion"
        resources.ApplyResources(Me.SubmenuVerTareas, "SubmenuVerTareas")
        Me.SubmenuVerTareas.Name = "SubmenuVerTareas"
        resources.ApplyResources(Me.SubmenuVerTamaño, "SubmenuVerTamaño")
        Me.SubmenuVerTamaño.Name = "SubmenuVerTamaño"
        resources.ApplyResources(Me.ToolStripSeparator45, "ToolStripSeparator45")
        Me.ToolStripSeparator45.Name = "ToolStripSeparator45"
        resources.ApplyResources(Me.SubmenuVerVisorJulias, "SubmenuVerVisorJulias")
        Me.SubmenuVerVisorJulias.Name = "SubmenuVerVisorJulias"
        resources.ApplyResources(Me.SubmenuVerVisorJuliter, "SubmenuVerVisorJuliter")
        Me.SubmenuVerVisorJuliter.Name = "SubmenuVerVisorJuliter"
        resources.ApplyResources(Me.SubmenuVerVisorFormulas, "SubmenuVerVisorFormulas")
        Me.SubmenuVerVisorFormulas.Name = "SubmenuVerVisorFormulas"
        resources.ApplyResources(Me.ToolStripSeparator51, "ToolStripSeparator51")
        Me.ToolStripSeparator51.Name = "ToolStripSeparator51"
        resources.ApplyResources(Me.SubmenuVerRenderizador, "SubmenuVerRenderizador")
        Me.SubmenuVerRenderizador.Name = "SubmenuVerRenderizador"
        resources.ApplyResources(Me.MenuOpciones, "MenuOpciones")
        Me.MenuOpciones.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuActivarFiltroAntiAlias, Me.ToolStripSeparator10, Me.SubmenuActivarDesplazamientoRapido, Me.SubmenuActivarDesplazamientoSinBarreras, Me.SubmenuMostrarGuias, Me.SubmenuGuardarCambiosDeImagen, Me.SubmenuActivarCalculoParalelo, Me.SubmenuActivarRefrescoDeImagen})
        Me.MenuOpciones.Name = "MenuOpciones"
        resources.ApplyResources(Me.SubmenuActivarFiltroAntiAlias, "SubmenuActivarFiltroAntiAlias")
        Me.SubmenuActivarFiltroAntiAlias.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuActivarFiltroAntiAlias1x1, Me.ToolStripSeparator31, Me.SubmenuActivarFiltroAntiAlias2x2, Me.SubmenuActivarFiltroAntiAlias3x3, Me.SubmenuActivarFiltroAntiAlias4x4, Me.SubmenuActivarFiltroAntiAlias8x8})
        Me.SubmenuActivarFiltroAntiAlias.Name = "SubmenuActivarFiltroAntiAlias"
        resources.ApplyResources(Me.SubmenuActivarFiltroAntiAlias1x1, "SubmenuActivarFiltroAntiAlias1x1")
        Me.SubmenuActivarFiltroAntiAlias1x1.Name = "SubmenuActivarFiltroAntiAlias1x1"
        resources.ApplyResources(Me.ToolStripSeparator31, "ToolStripSeparator31")
        Me.ToolStripSeparator31.Name = "ToolStripSeparator31"
        resources.ApplyResources(Me.SubmenuActivarFiltroAntiAlias2x2, "SubmenuActivarFiltroAntiAlias2x2")
        Me.SubmenuActivarFiltroAntiAlias2x2.Name = "SubmenuActivarFiltroAntiAlias2x2"
        resources.ApplyResources(Me.SubmenuActivarFiltroAntiAlias3x3, "SubmenuActivarFiltroAntiAlias3x3")
        Me.SubmenuActivarFiltroAntiAlias3x3.Name = "SubmenuActivarFiltroAntiAlias3x3"
        resources.ApplyResources(Me.SubmenuActivarFiltroAntiAlias4x4, "SubmenuActivarFiltroAntiAlias4x4")
        Me.SubmenuActivarFiltroAntiAlias4x4.Name = "SubmenuActivarFiltroAntiAlias4x4"
        resources.ApplyResources(Me.SubmenuActivarFiltroAntiAlias8x8, "SubmenuActivarFiltroAntiAlias8x8")
        Me.SubmenuActivarFiltroAntiAlias8x8.Name = "SubmenuActivarFiltroAntiAlias8x8"
        resources.ApplyResources(Me.ToolStripSeparator10, "ToolStripSeparator10")
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        resources.ApplyResources(Me.SubmenuActivarDesplazamientoRapido, "SubmenuActivarDesplazamientoRapido")
        Me.SubmenuActivarDesplazamientoRapido.CheckOnClick = True
        Me.SubmenuActivarDesplazamientoRapido.Name = "SubmenuActivarDesplazamientoRapido"
        resources.ApplyResources(Me.SubmenuActivarDesplazamientoSinBarreras, "SubmenuActivarDesplazamientoSinBarreras")
        Me.SubmenuActivarDesplazamientoSinBarreras.CheckOnClick = True
        Me.SubmenuActivarDesplazamientoSinBarreras.Name = "SubmenuActivarDesplazamientoSinBarreras"
        resources.ApplyResources(Me.SubmenuMostrarGuias, "SubmenuMostrarGuias")
        Me.SubmenuMostrarGuias.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuMostrarGuiasMedios, Me.SubmenuMostrarGuiasTercios, Me.SubmenuMostrarGuiasAureasL, Me.SubmenuMostrarGuiasAureasR, Me.SubmenuMostrarGuiasCirculoMaximo, Me.SubmenuMostrarGuiasCirculoTercio})
        Me.SubmenuMostrarGuias.Name = "SubmenuMostrarGuias"
        resources.ApplyResources(Me.SubmenuMostrarGuiasMedios, "SubmenuMostrarGuiasMedios")
        Me.SubmenuMostrarGuiasMedios.CheckOnClick = True
        Me.SubmenuMostrarGuiasMedios.Name = "SubmenuMostrarGuiasMedios"
        resources.ApplyResources(Me.SubmenuMostrarGuiasTercios, "SubmenuMostrarGuiasTercios")
        Me.SubmenuMostrarGuiasTercios.CheckOnClick = True
        Me.SubmenuMostrarGuiasTercios.Name = "SubmenuMostrarGuiasTercios"
        resources.ApplyResources(Me.SubmenuMostrarGuiasAureasL, "SubmenuMostrarGuiasAureasL")
        Me.SubmenuMostrarGuiasAureasL.CheckOnClick = True
        Me.SubmenuMostrarGuiasAureasL.Name = "SubmenuMostrarGuiasAureasL"
        resources.ApplyResources(Me.SubmenuMostrarGuiasAureasR, "SubmenuMostrarGuiasAureasR")
        Me.SubmenuMostrarGuiasAureasR.CheckOnClick = True
        Me.SubmenuMostrarGuiasAureasR.Name = "SubmenuMostrarGuiasAureasR"
        resources.ApplyResources(Me.SubmenuMostrarGuiasCirculoMaximo, "SubmenuMostrarGuiasCirculoMaximo")
        Me.SubmenuMostrarGuiasCirculoMaximo.CheckOnClick = True
        Me.SubmenuMostrarGuiasCirculoMaximo.Name = "SubmenuMostrarGuiasCirculoMaximo"
        resources.ApplyResources(Me.SubmenuMostrarGuiasCirculoTercio, "SubmenuMostrarGuiasCirculoTercio")
        Me.SubmenuMostrarGuiasCirculoTercio.CheckOnClick = True
        Me.SubmenuMostrarGuiasCirculoTercio.Name = "SubmenuMostrarGuiasCirculoTercio"
        resources.ApplyResources(Me.SubmenuGuardarCambiosDeImagen, "SubmenuGuardarCambiosDeImagen")
        Me.SubmenuGuardarCambiosDeImagen.CheckOnClick = True
        Me.SubmenuGuardarCambiosDeImagen.Name = "SubmenuGuardarCambiosDeImagen"
        resources.ApplyResources(Me.SubmenuActivarCalculoParalelo, "SubmenuActivarCalculoParalelo")
        Me.SubmenuActivarCalculoParalelo.CheckOnClick = True
        Me.SubmenuActivarCalculoParalelo.Name = "SubmenuActivarCalculoParalelo"
        resources.ApplyResources(Me.SubmenuActivarRefrescoDeImagen, "SubmenuActivarRefrescoDeImagen")
        Me.SubmenuActivarRefrescoDeImagen.CheckOnClick = True
        Me.SubmenuActivarRefrescoDeImagen.Name = "SubmenuActivarRefrescoDeImagen"
        resources.ApplyResources(Me.MenuLienzo, "MenuLienzo")
        Me.MenuLienzo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuLienzoMinimizar, Me.SubmenuLienzoRestaurar, Me.SubmenuLienzoCerrar})
        Me.MenuLienzo.ForeColor = System.Drawing.Color.Navy
        Me.MenuLienzo.Name = "MenuLienzo"
        resources.ApplyResources(Me.SubmenuLienzoMinimizar, "SubmenuLienzoMinimizar")
        Me.SubmenuLienzoMinimizar.Name = "SubmenuLienzoMinimizar"
        resources.ApplyResources(Me.SubmenuLienzoRestaurar, "SubmenuLienzoRestaurar")
        Me.SubmenuLienzoRestaurar.Name = "SubmenuLienzoRestaurar"
        resources.ApplyResources(Me.SubmenuLienzoCerrar, "SubmenuLienzoCerrar")
        Me.SubmenuLienzoCerrar.Name = "SubmenuLienzoCerrar"
        resources.ApplyResources(Me.MenuFiltroAntialias, "MenuFiltroAntialias")
        Me.MenuFiltroAntialias.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuRejilla2X2, Me.SubmenuRejilla3X3, Me.SubmenuRejilla4X4, Me.SubmenuRejilla8X8})
        Me.MenuFiltroAntialias.Name = "MenuFiltroAntialias"
        resources.ApplyResources(Me.SubmenuRejilla2X2, "SubmenuRejilla2X2")
        Me.SubmenuRejilla2X2.Name = "SubmenuRejilla2X2"
        resources.ApplyResources(Me.SubmenuRejilla3X3, "SubmenuRejilla3X3")
        Me.SubmenuRejilla3X3.Name = "SubmenuRejilla3X3"
        resources.ApplyResources(Me.SubmenuRejilla4X4, "SubmenuRejilla4X4")
        Me.SubmenuRejilla4X4.Name = "SubmenuRejilla4X4"
        resources.ApplyResources(Me.SubmenuRejilla8X8, "SubmenuRejilla8X8")
        Me.SubmenuRejilla8X8.Name = "SubmenuRejilla8X8"
        resources.ApplyResources(Me.MenuVentana, "MenuVentana")
        Me.MenuVentana.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAjustarTamaño, Me.SubmenuAjustarRelacionAspecto, Me.ToolStripSeparator76, Me.SubmenuRotarVentana, Me.ToolStripSeparator8, Me.SubmenuCascada, Me.SubmenuMosaicoHorizontal, Me.ToolStripSeparator9, Me.SubmenuMinimizarTodo, Me.SubmenuRestaurarTodo, Me.SubmenuCerrarTodo, Me.ToolStripSeparator77, Me.SubmenuCerrarTodoHerramientas, Me.SubmenuCerrarTodoLienzosNoActivo, Me.SubmenuCerrarTodoLienzos})
        Me.MenuVentana.Name = "MenuVentana"
        resources.ApplyResources(Me.SubmenuAjustarTamaño, "SubmenuAjustarTamaño")
        Me.SubmenuAjustarTamaño.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAjustarAPantallaCompleta, Me.ToolStripSeparator34, Me.SubmenuAjustarATamañoRA100, Me.SubmenuAjustarATamañoRA133, Me.SubmenuAjustarATamañoRA150, Me.SubmenuAjustarATamañoRA160, Me.SubmenuAjustarATamañoRA177, Me.SubmenuAjustarATamañoRA239, Me.ToolStripSeparator33, Me.SubmenuAjustarATamañoOriginal, Me.SubmenuAjustarATamañoPorDefecto, Me.ToolStripSeparator22, Me.SubmenuAjustarATamañoPersonalizado, Me.ToolStripSeparator48, Me.SubmenuAjustarRenderizador})
        Me.SubmenuAjustarTamaño.Name = "SubmenuAjustarTamaño"
        resources.ApplyResources(Me.SubmenuAjustarAPantallaCompleta, "SubmenuAjustarAPantallaCompleta")
        Me.SubmenuAjustarAPantallaCompleta.Name = "SubmenuAjustarAPantallaCompleta"
        resources.ApplyResources(Me.ToolStripSeparator34, "ToolStripSeparator34")
        Me.ToolStripSeparator34.Name = "ToolStripSeparator34"
        resources.ApplyResources(Me.SubmenuAjustarATamañoRA100, "SubmenuAjustarATamañoRA100")
        Me.SubmenuAjustarATamañoRA100.Name = "SubmenuAjustarATamañoRA100"
        resources.ApplyResources(Me.SubmenuAjustarATamañoRA133, "SubmenuAjustarATamañoRA133")
        Me.SubmenuAjustarATamañoRA133.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAjustarATamañoRA133V, Me.ToolStripSeparator100})
        Me.SubmenuAjustarATamañoRA133.Name = "SubmenuAjustarATamañoRA133"
        resources.ApplyResources(Me.SubmenuAjustarATamañoRA133V, "SubmenuAjustarATamañoRA133V")
        Me.SubmenuAjustarATamañoRA133V.Name = "SubmenuAjustarATamañoRA133V"
        resources.ApplyResources(Me.ToolStripSeparator100, "ToolStripSeparator100")
        Me.ToolStripSeparator100.Name = "ToolStripSeparator100"
        resources.ApplyResources(Me.SubmenuAjustarATamañoRA150, "SubmenuAjustarATamañoRA150")
        Me.SubmenuAjustarATamañoRA150.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAjustarATamañoRA150V, Me.ToolStripSeparator101})
        Me.SubmenuAjustarATamañoRA150.Name = "SubmenuAjustarATamañoRA150"
        resources.ApplyResources(Me.SubmenuAjustarATamañoRA150V, "SubmenuAjustarATamañoRA150V")
        Me.SubmenuAjustarATamañoRA150V.Name = "SubmenuAjustarATamañoRA150V"
        resources.ApplyResources(Me.ToolStripSeparator101, "ToolStripSeparator101")
        Me.ToolStripSeparator101.Name = "ToolStripSeparator101"
        resources.ApplyResources(Me.SubmenuAjustarATamañoRA160, "SubmenuAjustarATamañoRA160")
        Me.SubmenuAjustarATamañoRA160.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAjustarATamañoRA160V, Me.ToolStripSeparator102})
        Me.SubmenuAjustarATamañoRA160.Name = "SubmenuAjustarATamañoRA160"
        resources.ApplyResources(Me.SubmenuAjustarATamañoRA160V, "SubmenuAjustarATamañoRA160V")
        Me.SubmenuAjustarATamañoRA160V.Name = "SubmenuAjustarATamañoRA160V"
        resources.ApplyResources(Me.ToolStripSeparator102, "ToolStripSeparator102")
        Me.ToolStripSeparator102.Name = "ToolStripSeparator102"
        resources.ApplyResources(Me.SubmenuAjustarATamañoRA177, "SubmenuAjustarATamañoRA177")
        Me.SubmenuAjustarATamañoRA177.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAjustarATamañoRA177V, Me.ToolStripSeparator103})
        Me.SubmenuAjustarATamañoRA177.Name = "SubmenuAjustarATamañoRA177"
        resources.ApplyResources(Me.SubmenuAjustarATamañoRA177V, "SubmenuAjustarATamañoRA177V")
        Me.SubmenuAjustarATamañoRA177V.Name = "SubmenuAjustarATamañoRA177V"
        resources.ApplyResources(Me.ToolStripSeparator103, "ToolStripSeparator103")
        Me.ToolStripSeparator103.Name = "ToolStripSeparator103"
        resources.ApplyResources(Me.SubmenuAjustarATamañoRA239, "SubmenuAjustarATamañoRA239")
        Me.SubmenuAjustarATamañoRA239.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAjustarATamañoRA239V, Me.ToolStripSeparator104})
        Me.SubmenuAjustarATamañoRA239.Name = "SubmenuAjustarATamañoRA239"
        resources.ApplyResources(Me.SubmenuAjustarATamañoRA239V, "SubmenuAjustarATamañoRA239V")
        Me.SubmenuAjustarATamañoRA239V.Name = "SubmenuAjustarATamañoRA239V"
        resources.ApplyResources(Me.ToolStripSeparator104, "ToolStripSeparator104")
        Me.ToolStripSeparator104.Name = "ToolStripSeparator104"
        resources.ApplyResources(Me.ToolStripSeparator33, "ToolStripSeparator33")
        Me.ToolStripSeparator33.Name = "ToolStripSeparator33"
        resources.ApplyResources(Me.SubmenuAjustarATamañoOriginal, "SubmenuAjustarATamañoOriginal")
        Me.SubmenuAjustarATamañoOriginal.Name = "SubmenuAjustarATamañoOriginal"
        resources.ApplyResources(Me.SubmenuAjustarATamañoPorDefecto, "SubmenuAjustarATamañoPorDefecto")
        Me.SubmenuAjustarATamañoPorDefecto.Name = "SubmenuAjustarATamañoPorDefecto"
        resources.ApplyResources(Me.ToolStripSeparator22, "ToolStripSeparator22")
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        resources.ApplyResources(Me.SubmenuAjustarATamañoPersonalizado, "SubmenuAjustarATamañoPersonalizado")
        Me.SubmenuAjustarATamañoPersonalizado.Name = "SubmenuAjustarATamañoPersonalizado"
        resources.ApplyResources(Me.ToolStripSeparator48, "ToolStripSeparator48")
        Me.ToolStripSeparator48.Name = "ToolStripSeparator48"
        resources.ApplyResources(Me.SubmenuAjustarRenderizador, "SubmenuAjustarRenderizador")
        Me.SubmenuAjustarRenderizador.Name = "SubmenuAjustarRenderizador"
        resources.ApplyResources(Me.SubmenuAjustarRelacionAspecto, "SubmenuAjustarRelacionAspecto")
        Me.SubmenuAjustarRelacionAspecto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAjustarRAProporcionesDePantalla, Me.ToolStripSeparator32, Me.SubmenuAjustarRACuadrado, Me.SubmenuAjustarRATelevision, Me.SubmenuAjustarRAFotografia, Me.SubmenuAjustarRAOrdenador, Me.SubmenuAjustarRAPanoramico, Me.SubmenuAjustarRACine})
        Me.SubmenuAjustarRelacionAspecto.Name = "SubmenuAjustarRelacionAspecto"
        resources.ApplyResources(Me.SubmenuAjustarRAProporcionesDePantalla, "SubmenuAjustarRAProporcionesDePantalla")
        Me.SubmenuAjustarRAProporcionesDePantalla.Name = "SubmenuAjustarRAProporcionesDePantalla"
        resources.ApplyResources(Me.ToolStripSeparator32, "ToolStripSeparator32")
        Me.ToolStripSeparator32.Name = "ToolStripSeparator32"
        resources.ApplyResources(Me.SubmenuAjustarRACuadrado, "SubmenuAjustarRACuadrado")
        Me.SubmenuAjustarRACuadrado.Name = "SubmenuAjustarRACuadrado"
        resources.ApplyResources(Me.SubmenuAjustarRATelevision, "SubmenuAjustarRATelevision")
        Me.SubmenuAjustarRATelevision.Name = "SubmenuAjustarRATelevision"
        resources.ApplyResources(Me.SubmenuAjustarRAFotografia, "SubmenuAjustarRAFotografia")
        Me.SubmenuAjustarRAFotografia.Name = "SubmenuAjustarRAFotografia"
        resources.ApplyResources(Me.SubmenuAjustarRAOrdenador, "SubmenuAjustarRAOrdenador")
        Me.SubmenuAjustarRAOrdenador.Name = "SubmenuAjustarRAOrdenador"
        resources.ApplyResources(Me.SubmenuAjustarRAPanoramico, "SubmenuAjustarRAPanoramico")
        Me.SubmenuAjustarRAPanoramico.Name = "SubmenuAjustarRAPanoramico"
        resources.ApplyResources(Me.SubmenuAjustarRACine, "SubmenuAjustarRACine")
        Me.SubmenuAjustarRACine.Name = "SubmenuAjustarRACine"
        resources.ApplyResources(Me.ToolStripSeparator76, "ToolStripSeparator76")
        Me.ToolStripSeparator76.Name = "ToolStripSeparator76"
        resources.ApplyResources(Me.SubmenuRotarVentana, "SubmenuRotarVentana")
        Me.SubmenuRotarVentana.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuRotarVentana090Grados, Me.SubmenuRotarVentana180Grados, Me.SubmenuRotarVentana270Grados})
        Me.SubmenuRotarVentana.Name = "SubmenuRotarVentana"
        resources.ApplyResources(Me.SubmenuRotarVentana090Grados, "SubmenuRotarVentana090Grados")
        Me.SubmenuRotarVentana090Grados.Name = "SubmenuRotarVentana090Grados"
        resources.ApplyResources(Me.SubmenuRotarVentana180Grados, "SubmenuRotarVentana180Grados")
        Me.SubmenuRotarVentana180Grados.Name = "SubmenuRotarVentana180Grados"
        resources.ApplyResources(Me.SubmenuRotarVentana270Grados, "SubmenuRotarVentana270Grados")
        Me.SubmenuRotarVentana270Grados.Name = "SubmenuRotarVentana270Grados"
        resources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        resources.ApplyResources(Me.SubmenuCascada, "SubmenuCascada")
        Me.SubmenuCascada.Name = "SubmenuCascada"
        resources.ApplyResources(Me.SubmenuMosaicoHorizontal, "SubmenuMosaicoHorizontal")
        Me.SubmenuMosaicoHorizontal.Name = "SubmenuMosaicoHorizontal"
        resources.ApplyResources(Me.ToolStripSeparator9, "ToolStripSeparator9")
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        resources.ApplyResources(Me.SubmenuMinimizarTodo, "SubmenuMinimizarTodo")
        Me.SubmenuMinimizarTodo.Name = "SubmenuMinimizarTodo"
        resources.ApplyResources(Me.SubmenuRestaurarTodo, "SubmenuRestaurarTodo")
        Me.SubmenuRestaurarTodo.Name = "SubmenuRestaurarTodo"
        resources.ApplyResources(Me.SubmenuCerrarTodo, "SubmenuCerrarTodo")
        Me.SubmenuCerrarTodo.Name = "SubmenuCerrarTodo"
        resources.ApplyResources(Me.ToolStripSeparator77, "ToolStripSeparator77")
        Me.ToolStripSeparator77.Name = "ToolStripSeparator77"
        resources.ApplyResources(Me.SubmenuCerrarTodoHerramientas, "SubmenuCerrarTodoHerramientas")
        Me.SubmenuCerrarTodoHerramientas.Name = "SubmenuCerrarTodoHerramientas"
        resources.ApplyResources(Me.SubmenuCerrarTodoLienzosNoActivo, "SubmenuCerrarTodoLienzosNoActivo")
        Me.SubmenuCerrarTodoLienzosNoActivo.Name = "SubmenuCerrarTodoLienzosNoActivo"
        resources.ApplyResources(Me.SubmenuCerrarTodoLienzos, "SubmenuCerrarTodoLienzos")
        Me.SubmenuCerrarTodoLienzos.Name = "SubmenuCerrarTodoLienzos"
        resources.ApplyResources(Me.MenuCalculo, "MenuCalculo")
        Me.MenuCalculo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuRecalcular, Me.SubmenuPausarCalculo, Me.SubmenuContinuarCalculo})
        Me.MenuCalculo.Name = "MenuCalculo"
        resources.ApplyResources(Me.SubmenuRecalcular, "SubmenuRecalcular")
        Me.SubmenuRecalcular.Name = "SubmenuRecalcular"
        resources.ApplyResources(Me.SubmenuPausarCalculo, "SubmenuPausarCalculo")
        Me.SubmenuPausarCalculo.Name = "SubmenuPausarCalculo"
        resources.ApplyResources(Me.SubmenuContinuarCalculo, "SubmenuContinuarCalculo")
        Me.SubmenuContinuarCalculo.Name = "SubmenuContinuarCalculo"
        resources.ApplyResources(Me.MenuAyuda, "MenuAyuda")
        Me.MenuAyuda.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuTutorialPDF, Me.ToolStripSeparator37, Me.SubmenuConsejosWeb, Me.SubmenuGuiaWeb, Me.SubmenuAnimacionWeb, Me.SubmenuPrimerosPasosCompilador, Me.ToolStripSeparator83, Me.SubmenuSintaxisFormulas, Me.SubmenuVideoTutorialWeb, Me.SubmenuTrazadorOrbitasWeb, Me.ToolStripSeparator6, Me.SubmenuAcercaDeJuliter, Me.SubmenuAcercaDeSuperformula, Me.SubmenuAcercaDePlanoMirror, Me.ToolStripSeparator14, Me.SubmenuAyudaEficiencia, Me.ToolStripSeparator81, Me.SubmenuAcercaDe})
        Me.MenuAyuda.Name = "MenuAyuda"
        resources.ApplyResources(Me.SubmenuTutorialPDF, "SubmenuTutorialPDF")
        Me.SubmenuTutorialPDF.Name = "SubmenuTutorialPDF"
        resources.ApplyResources(Me.ToolStripSeparator37, "ToolStripSeparator37")
        Me.ToolStripSeparator37.Name = "ToolStripSeparator37"
        resources.ApplyResources(Me.SubmenuConsejosWeb, "SubmenuConsejosWeb")
        Me.SubmenuConsejosWeb.Name = "SubmenuConsejosWeb"
        resources.ApplyResources(Me.SubmenuGuiaWeb, "SubmenuGuiaWeb")
        Me.SubmenuGuiaWeb.Name = "SubmenuGuiaWeb"
        resources.ApplyResources(Me.SubmenuAnimacionWeb, "SubmenuAnimacionWeb")
        Me.SubmenuAnimacionWeb.Name = "SubmenuAnimacionWeb"
        resources.ApplyResources(Me.SubmenuPrimerosPasosCompilador, "SubmenuPrimerosPasosCompilador")
        Me.SubmenuPrimerosPasosCompilador.Name = "SubmenuPrimerosPasosCompilador"
        resources.ApplyResources(Me.ToolStripSeparator83, "ToolStripSeparator83")
        Me.ToolStripSeparator83.Name = "ToolStripSeparator83"
        resources.ApplyResources(Me.SubmenuSintaxisFormulas, "SubmenuSintaxisFormulas")
        Me.SubmenuSintaxisFormulas.Name = "SubmenuSintaxisFormulas"
        resources.ApplyResources(Me.SubmenuVideoTutorialWeb, "SubmenuVideoTutorialWeb")
        Me.SubmenuVideoTutorialWeb.Name = "SubmenuVideoTutorialWeb"
        resources.ApplyResources(Me.SubmenuTrazadorOrbitasWeb, "SubmenuTrazadorOrbitasWeb")
        Me.SubmenuTrazadorOrbitasWeb.Name = "SubmenuTrazadorOrbitasWeb"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.SubmenuAcercaDeJuliter, "SubmenuAcercaDeJuliter")
        Me.SubmenuAcercaDeJuliter.Name = "SubmenuAcercaDeJuliter"
        resources.ApplyResources(Me.SubmenuAcercaDeSuperformula, "SubmenuAcercaDeSuperformula")
        Me.SubmenuAcercaDeSuperformula.Name = "SubmenuAcercaDeSuperformula"
        resources.ApplyResources(Me.SubmenuAcercaDePlanoMirror, "SubmenuAcercaDePlanoMirror")
        Me.SubmenuAcercaDePlanoMirror.Name = "SubmenuAcercaDePlanoMirror"
        resources.ApplyResources(Me.ToolStripSeparator14, "ToolStripSeparator14")
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        resources.ApplyResources(Me.SubmenuAyudaEficiencia, "SubmenuAyudaEficiencia")
        Me.SubmenuAyudaEficiencia.Name = "SubmenuAyudaEficiencia"
        resources.ApplyResources(Me.ToolStripSeparator81, "ToolStripSeparator81")
        Me.ToolStripSeparator81.Name = "ToolStripSeparator81"
        resources.ApplyResources(Me.SubmenuAcercaDe, "SubmenuAcercaDe")
        Me.SubmenuAcercaDe.Name = "SubmenuAcercaDe"
        resources.ApplyResources(Me.MenuConfiguracion, "MenuConfiguracion")
        Me.MenuConfiguracion.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAjustesDeInicio, Me.ToolStripSeparator41, Me.SubmenuMetodoColoracionPorDefecto, Me.SubmenuActivarColoracionSuavePorDefecto, Me.SubmenuActivarColoracionIluminadaPorDefecto, Me.ToolStripSeparator49, Me.SubmenuAjustarRelacionAspectoPorDefecto, Me.SubmenuActivarDesplazamientoRapidoPorDefecto, Me.SubmenuActivarDesplazamientoSinBarrerasPorDefecto, Me.SubmenuMostrarGuiasPorDefecto, Me.SubmenuActivarCalculoParaleloPorDefecto, Me.SubmenuActivarRefrescoDeImagenPorDefecto, Me.ToolStripSeparator44, Me.SubmenuTamañoImportacionSVG, Me.ToolStripSeparator105, Me.SubmenuImantarFormularios, Me.SubmenuImantarPerimetro, Me.ToolStripSeparator82, Me.SubmenuModoNoche, Me.TSSEnviar, Me.SubmenuEnviarAlRegistrar})
        Me.MenuConfiguracion.Name = "MenuConfiguracion"
        resources.ApplyResources(Me.SubmenuAjustesDeInicio, "SubmenuAjustesDeInicio")
        Me.SubmenuAjustesDeInicio.Name = "SubmenuAjustesDeInicio"
        resources.ApplyResources(Me.ToolStripSeparator41, "ToolStripSeparator41")
        Me.ToolStripSeparator41.Name = "ToolStripSeparator41"
        resources.ApplyResources(Me.SubmenuMetodoColoracionPorDefecto, "SubmenuMetodoColoracionPorDefecto")
        Me.SubmenuMetodoColoracionPorDefecto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuColoracionPorDefectoTiempoDeEscape, Me.SubmenuColoracionPorDefectoAnguloDeEscape, Me.SubmenuColoracionPorDefectoDistanciaAUnPunto})
        Me.SubmenuMetodoColoracionPorDefecto.Name = "SubmenuMetodoColoracionPorDefecto"
        resources.ApplyResources(Me.SubmenuColoracionPorDefectoTiempoDeEscape, "SubmenuColoracionPorDefectoTiempoDeEscape")
        Me.SubmenuColoracionPorDefectoTiempoDeEscape.Name = "SubmenuColoracionPorDefectoTiempoDeEscape"
        resources.ApplyResources(Me.SubmenuColoracionPorDefectoAnguloDeEscape, "SubmenuColoracionPorDefectoAnguloDeEscape")
        Me.SubmenuColoracionPorDefectoAnguloDeEscape.Name = "SubmenuColoracionPorDefectoAnguloDeEscape"
        resources.ApplyResources(Me.SubmenuColoracionPorDefectoDistanciaAUnPunto, "SubmenuColoracionPorDefectoDistanciaAUnPunto")
        Me.SubmenuColoracionPorDefectoDistanciaAUnPunto.Name = "SubmenuColoracionPorDefectoDistanciaAUnPunto"
        resources.ApplyResources(Me.SubmenuActivarColoracionSuavePorDefecto, "SubmenuActivarColoracionSuavePorDefecto")
        Me.SubmenuActivarColoracionSuavePorDefecto.Name = "SubmenuActivarColoracionSuavePorDefecto"
        resources.ApplyResources(Me.SubmenuActivarColoracionIluminadaPorDefecto, "SubmenuActivarColoracionIluminadaPorDefecto")
        Me.SubmenuActivarColoracionIluminadaPorDefecto.Name = "SubmenuActivarColoracionIluminadaPorDefecto"
        resources.ApplyResources(Me.ToolStripSeparator49, "ToolStripSeparator49")
        Me.ToolStripSeparator49.Name = "ToolStripSeparator49"
        resources.ApplyResources(Me.SubmenuAjustarRelacionAspectoPorDefecto, "SubmenuAjustarRelacionAspectoPorDefecto")
        Me.SubmenuAjustarRelacionAspectoPorDefecto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAjustarRAProporcionesDePantallaPorDefecto, Me.ToolStripSeparator98, Me.SubmenuAjustarRACuadradoPorDefecto, Me.SubmenuAjustarRATelevisionPorDefecto, Me.SubmenuAjustarRAFotografiaPorDefecto, Me.SubmenuAjustarRAOrdenadorPorDefecto, Me.SubmenuAjustarRAPanoramicoPorDefecto, Me.SubmenuAjustarRACinePorDefecto})
        Me.SubmenuAjustarRelacionAspectoPorDefecto.Name = "SubmenuAjustarRelacionAspectoPorDefecto"
        resources.ApplyResources(Me.SubmenuAjustarRAProporcionesDePantallaPorDefecto, "SubmenuAjustarRAProporcionesDePantallaPorDefecto")
        Me.SubmenuAjustarRAProporcionesDePantallaPorDefecto.Name = "SubmenuAjustarRAProporcionesDePantallaPorDefecto"
        Me.SubmenuAjustarRAProporcionesDePantallaPorDefecto.Tag = "/RAP"
        resources.ApplyResources(Me.ToolStripSeparator98, "ToolStripSeparator98")
        Me.ToolStripSeparator98.Name = "ToolStripSeparator98"
        resources.ApplyResources(Me.SubmenuAjustarRACuadradoPorDefecto, "SubmenuAjustarRACuadradoPorDefecto")
        Me.SubmenuAjustarRACuadradoPorDefecto.Name = "SubmenuAjustarRACuadradoPorDefecto"
        Me.SubmenuAjustarRACuadradoPorDefecto.Tag = "/RA100"
        resources.ApplyResources(Me.SubmenuAjustarRATelevisionPorDefecto, "SubmenuAjustarRATelevisionPorDefecto")
        Me.SubmenuAjustarRATelevisionPorDefecto.Name = "SubmenuAjustarRATelevisionPorDefecto"
        Me.SubmenuAjustarRATelevisionPorDefecto.Tag = "/RA133"
        resources.ApplyResources(Me.SubmenuAjustarRAFotografiaPorDefecto, "SubmenuAjustarRAFotografiaPorDefecto")
        Me.SubmenuAjustarRAFotografiaPorDefecto.Name = "SubmenuAjustarRAFotografiaPorDefecto"
        Me.SubmenuAjustarRAFotografiaPorDefecto.Tag = "/RA150"
        resources.ApplyResources(Me.SubmenuAjustarRAOrdenadorPorDefecto, "SubmenuAjustarRAOrdenadorPorDefecto")
        Me.SubmenuAjustarRAOrdenadorPorDefecto.Name = "SubmenuAjustarRAOrdenadorPorDefecto"
        Me.SubmenuAjustarRAOrdenadorPorDefecto.Tag = "/RA160"
        resources.ApplyResources(Me.SubmenuAjustarRAPanoramicoPorDefecto, "SubmenuAjustarRAPanoramicoPorDefecto")
        Me.SubmenuAjustarRAPanoramicoPorDefecto.Name = "SubmenuAjustarRAPanoramicoPorDefecto"
        Me.SubmenuAjustarRAPanoramicoPorDefecto.Tag = "/RA177"
        resources.ApplyResources(Me.SubmenuAjustarRACinePorDefecto, "SubmenuAjustarRACinePorDefecto")
        Me.SubmenuAjustarRACinePorDefecto.Name = "SubmenuAjustarRACinePorDefecto"
        Me.SubmenuAjustarRACinePorDefecto.Tag = "/RA239"
        resources.ApplyResources(Me.SubmenuActivarDesplazamientoRapidoPorDefecto, "SubmenuActivarDesplazamientoRapidoPorDefecto")
        Me.SubmenuActivarDesplazamientoRapidoPorDefecto.Name = "SubmenuActivarDesplazamientoRapidoPorDefecto"
        resources.ApplyResources(Me.SubmenuActivarDesplazamientoSinBarrerasPorDefecto, "SubmenuActivarDesplazamientoSinBarrerasPorDefecto")
        Me.SubmenuActivarDesplazamientoSinBarrerasPorDefecto.Name = "SubmenuActivarDesplazamientoSinBarrerasPorDefecto"
        resources.ApplyResources(Me.SubmenuMostrarGuiasPorDefecto, "SubmenuMostrarGuiasPorDefecto")
        Me.SubmenuMostrarGuiasPorDefecto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuMostrarGuiasMediosPorDefecto, Me.SubmenuMostrarGuiasTerciosPorDefecto, Me.SubmenuMostrarGuiasAureasLPorDefecto, Me.SubmenuMostrarGuiasAureasRPorDefecto, Me.SubmenuMostrarGuiasCirculoMaximoPorDefecto, Me.SubmenuMostrarGuiasCirculoTercioPorDefecto})
        Me.SubmenuMostrarGuiasPorDefecto.Name = "SubmenuMostrarGuiasPorDefecto"
        resources.ApplyResources(Me.SubmenuMostrarGuiasMediosPorDefecto, "SubmenuMostrarGuiasMediosPorDefecto")
        Me.SubmenuMostrarGuiasMediosPorDefecto.Name = "SubmenuMostrarGuiasMediosPorDefecto"
        resources.ApplyResources(Me.SubmenuMostrarGuiasTerciosPorDefecto, "SubmenuMostrarGuiasTerciosPorDefecto")
        Me.SubmenuMostrarGuiasTerciosPorDefecto.Name = "SubmenuMostrarGuiasTerciosPorDefecto"
        resources.ApplyResources(Me.SubmenuMostrarGuiasAureasLPorDefecto, "SubmenuMostrarGuiasAureasLPorDefecto")
        Me.SubmenuMostrarGuiasAureasLPorDefecto.Name = "SubmenuMostrarGuiasAureasLPorDefecto"
        resources.ApplyResources(Me.SubmenuMostrarGuiasAureasRPorDefecto, "SubmenuMostrarGuiasAureasRPorDefecto")
        Me.SubmenuMostrarGuiasAureasRPorDefecto.Name = "SubmenuMostrarGuiasAureasRPorDefecto"
        resources.ApplyResources(Me.SubmenuMostrarGuiasCirculoMaximoPorDefecto, "SubmenuMostrarGuiasCirculoMaximoPorDefecto")
        Me.SubmenuMostrarGuiasCirculoMaximoPorDefecto.Name = "SubmenuMostrarGuiasCirculoMaximoPorDefecto"
        resources.ApplyResources(Me.SubmenuMostrarGuiasCirculoTercioPorDefecto, "SubmenuMostrarGuiasCirculoTercioPorDefecto")
        Me.SubmenuMostrarGuiasCirculoTercioPorDefecto.Name = "SubmenuMostrarGuiasCirculoTercioPorDefecto"
        resources.ApplyResources(Me.SubmenuActivarCalculoParaleloPorDefecto, "SubmenuActivarCalculoParaleloPorDefecto")
        Me.SubmenuActivarCalculoParaleloPorDefecto.Name = "SubmenuActivarCalculoParaleloPorDefecto"
        resources.ApplyResources(Me.SubmenuActivarRefrescoDeImagenPorDefecto, "SubmenuActivarRefrescoDeImagenPorDefecto")
        Me.SubmenuActivarRefrescoDeImagenPorDefecto.Name = "SubmenuActivarRefrescoDeImagenPorDefecto"
        resources.ApplyResources(Me.ToolStripSeparator44, "ToolStripSeparator44")
        Me.ToolStripSeparator44.Name = "ToolStripSeparator44"
        resources.ApplyResources(Me.SubmenuTamañoImportacionSVG, "SubmenuTamañoImportacionSVG")
        Me.SubmenuTamañoImportacionSVG.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuTamañoImportacionSVG1024, Me.SubmenuTamañoImportacionSVG2048, Me.SubmenuTamañoImportacionSVG4096})
        Me.SubmenuTamañoImportacionSVG.Name = "SubmenuTamañoImportacionSVG"
        resources.ApplyResources(Me.SubmenuTamañoImportacionSVG1024, "SubmenuTamañoImportacionSVG1024")
        Me.SubmenuTamañoImportacionSVG1024.Name = "SubmenuTamañoImportacionSVG1024"
        Me.SubmenuTamañoImportacionSVG1024.Tag = "/SVG1024"
        resources.ApplyResources(Me.SubmenuTamañoImportacionSVG2048, "SubmenuTamañoImportacionSVG2048")
        Me.SubmenuTamañoImportacionSVG2048.Name = "SubmenuTamañoImportacionSVG2048"
        Me.SubmenuTamañoImportacionSVG2048.Tag = "/SVG2048"
        resources.ApplyResources(Me.SubmenuTamañoImportacionSVG4096, "SubmenuTamañoImportacionSVG4096")
        Me.SubmenuTamañoImportacionSVG4096.Name = "SubmenuTamañoImportacionSVG4096"
        Me.SubmenuTamañoImportacionSVG4096.Tag = "/SVG4096"
        resources.ApplyResources(Me.ToolStripSeparator105, "ToolStripSeparator105")
        Me.ToolStripSeparator105.Name = "ToolStripSeparator105"
        resources.ApplyResources(Me.SubmenuImantarFormularios, "SubmenuImantarFormularios")
        Me.SubmenuImantarFormularios.Name = "SubmenuImantarFormularios"
        resources.ApplyResources(Me.SubmenuImantarPerimetro, "SubmenuImantarPerimetro")
        Me.SubmenuImantarPerimetro.Name = "SubmenuImantarPerimetro"
        resources.ApplyResources(Me.ToolStripSeparator82, "ToolStripSeparator82")
        Me.ToolStripSeparator82.Name = "ToolStripSeparator82"
        resources.ApplyResources(Me.SubmenuModoNoche, "SubmenuModoNoche")
        Me.SubmenuModoNoche.Name = "SubmenuModoNoche"
        resources.ApplyResources(Me.TSSEnviar, "TSSEnviar")
        Me.TSSEnviar.Name = "TSSEnviar"
        resources.ApplyResources(Me.SubmenuEnviarAlRegistrar, "SubmenuEnviarAlRegistrar")
        Me.SubmenuEnviarAlRegistrar.Name = "SubmenuEnviarAlRegistrar"
        resources.ApplyResources(Me.MenuDiseñadorLineales, "MenuDiseñadorLineales")
        Me.MenuDiseñadorLineales.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuLinealesCargarPatron, Me.ToolStripSeparator60, Me.SubmenuLinealesAñadirPunto, Me.SubmenuLinealesEliminarPunto, Me.ToolStripSeparator53, Me.SubmenuLinealesMostrarCuadricula, Me.SubmenuLinealesAjustarCuadricula, Me.ToolStripSeparator52, Me.SubmenuLinealesDibujarIteraciones, Me.SubmenuLinealesInvertir, Me.ToolStripSeparator56, Me.SubmenuLinealesColorearFondoDeColor, Me.SubmenuLinealesColorearLineasDeColor, Me.SubmenuLinealesColorearLineaDePaleta, Me.ToolStripSeparator54, Me.SubmenuLinealesCalcular, Me.SubmenuLinealesInterrumpirCalculo, Me.SubmenuLinealesLimpiar, Me.ToolStripSeparator75, Me.SubmenuLinealesCalcularDimensionFractal, Me.SubmenuLinealesCalcularDimensionFractal_RA, Me.ToolStripSeparator61, Me.SubmenuLinealesGuardarImagen, Me.ToolStripSeparator97, Me.SubmenuLinealesMinimizar, Me.SubmenuLinealesRestaurar, Me.SubmenuLinealesCerrar})
        Me.MenuDiseñadorLineales.ForeColor = System.Drawing.Color.Navy
        Me.MenuDiseñadorLineales.Name = "MenuDiseñadorLineales"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatron, "SubmenuLinealesCargarPatron")
        Me.SubmenuLinealesCargarPatron.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuLinealesCargarPatronCurvas, Me.SubmenuLinealesCargarPatronEspirales, Me.SubmenuLinealesCargarPatronTriangulos, Me.SubmenuLinealesCargarPatronCuadrados, Me.SubmenuLinealesCargarPatronBiomorfos, Me.SubmenuLinealesCargarPatronTapices, Me.SubmenuLinealesCargarPatronAleatorios})
        Me.SubmenuLinealesCargarPatron.Name = "SubmenuLinealesCargarPatron"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronCurvas, "SubmenuLinealesCargarPatronCurvas")
        Me.SubmenuLinealesCargarPatronCurvas.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuLinealesCargarPatronCurvas00, Me.SubmenuLinealesCargarPatronCurvas01, Me.SubmenuLinealesCargarPatronCurvas02, Me.SubmenuLinealesCargarPatronCurvas03, Me.SubmenuLinealesCargarPatronCurvas04, Me.SubmenuLinealesCargarPatronCurvas05})
        Me.SubmenuLinealesCargarPatronCurvas.Name = "SubmenuLinealesCargarPatronCurvas"
    End Sub

End Class
