Partial Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MDIPrincipal))
        Me.SubmenuLinealesNuevoAleatorios05.Tag = "NINGUNO = -1"
        resources.ApplyResources(Me.ToolStripSeparator79, "ToolStripSeparator79")
        Me.ToolStripSeparator79.Name = "ToolStripSeparator79"
        resources.ApplyResources(Me.SubmenuTipoFormula, "SubmenuTipoFormula")
        Me.SubmenuTipoFormula.Name = "SubmenuTipoFormula"
        resources.ApplyResources(Me.SubmenuNuevaRafaga, "SubmenuNuevaRafaga")
        Me.SubmenuNuevaRafaga.Name = "SubmenuNuevaRafaga"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.SubmenuGuardarImagen, "SubmenuGuardarImagen")
        Me.SubmenuGuardarImagen.Name = "SubmenuGuardarImagen"
        resources.ApplyResources(Me.SubmenuGuardarImagenYExportar, "SubmenuGuardarImagenYExportar")
        Me.SubmenuGuardarImagenYExportar.Name = "SubmenuGuardarImagenYExportar"
        resources.ApplyResources(Me.SubmenuGuardarImagenSellada, "SubmenuGuardarImagenSellada")
        Me.SubmenuGuardarImagenSellada.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuGuardarImagenSelloGrande, Me.SubmenuGuardarImagenSelloMediano, Me.SubmenuGuardarImagenSelloPequeño})
        Me.SubmenuGuardarImagenSellada.Name = "SubmenuGuardarImagenSellada"
        resources.ApplyResources(Me.SubmenuGuardarImagenSelloGrande, "SubmenuGuardarImagenSelloGrande")
        Me.SubmenuGuardarImagenSelloGrande.Name = "SubmenuGuardarImagenSelloGrande"
        resources.ApplyResources(Me.SubmenuGuardarImagenSelloMediano, "SubmenuGuardarImagenSelloMediano")
        Me.SubmenuGuardarImagenSelloMediano.Name = "SubmenuGuardarImagenSelloMediano"
        resources.ApplyResources(Me.SubmenuGuardarImagenSelloPequeño, "SubmenuGuardarImagenSelloPequeño")
        Me.SubmenuGuardarImagenSelloPequeño.Name = "SubmenuGuardarImagenSelloPequeño"
        resources.ApplyResources(Me.SubmenuAbrirImagenes, "SubmenuAbrirImagenes")
        Me.SubmenuAbrirImagenes.Name = "SubmenuAbrirImagenes"
        resources.ApplyResources(Me.SubmenuAbrirImagenesLienzo, "SubmenuAbrirImagenesLienzo")
        Me.SubmenuAbrirImagenesLienzo.Name = "SubmenuAbrirImagenesLienzo"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.SubmenuRegistrarPunto, "SubmenuRegistrarPunto")
        Me.SubmenuRegistrarPunto.Name = "SubmenuRegistrarPunto"
        resources.ApplyResources(Me.SubmenuRenombrarPunto, "SubmenuRenombrarPunto")
        Me.SubmenuRenombrarPunto.Name = "SubmenuRenombrarPunto"
        resources.ApplyResources(Me.SubmenuCargarPunto, "SubmenuCargarPunto")
        Me.SubmenuCargarPunto.Name = "SubmenuCargarPunto"
        resources.ApplyResources(Me.SubmenuBorrarPunto, "SubmenuBorrarPunto")
        Me.SubmenuBorrarPunto.Name = "SubmenuBorrarPunto"
        resources.ApplyResources(Me.SubmenuRecuperarPunto, "SubmenuRecuperarPunto")
        Me.SubmenuRecuperarPunto.Name = "SubmenuRecuperarPunto"
        resources.ApplyResources(Me.ToolStripSeparator15, "ToolStripSeparator15")
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        resources.ApplyResources(Me.SubmenuReanudarHibernacion, "SubmenuReanudarHibernacion")
        Me.SubmenuReanudarHibernacion.Name = "SubmenuReanudarHibernacion"
        resources.ApplyResources(Me.SubmenuBorrarHibernacion, "SubmenuBorrarHibernacion")
        Me.SubmenuBorrarHibernacion.Name = "SubmenuBorrarHibernacion"
        resources.ApplyResources(Me.ToolStripSeparator12, "ToolStripSeparator12")
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        resources.ApplyResources(Me.SubmenuExportarParametros, "SubmenuExportarParametros")
        Me.SubmenuExportarParametros.Name = "SubmenuExportarParametros"
        resources.ApplyResources(Me.SubmenuImportarParametros, "SubmenuImportarParametros")
        Me.SubmenuImportarParametros.Name = "SubmenuImportarParametros"
        resources.ApplyResources(Me.SubmenuAbrirParametros, "SubmenuAbrirParametros")
        Me.SubmenuAbrirParametros.Name = "SubmenuAbrirParametros"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.SubmenuImportarPaletasColor, "SubmenuImportarPaletasColor")
        Me.SubmenuImportarPaletasColor.Name = "SubmenuImportarPaletasColor"
        resources.ApplyResources(Me.SubmenuBorrarPaleta, "SubmenuBorrarPaleta")
        Me.SubmenuBorrarPaleta.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuBorrarPaletaExterna, Me.SubmenuBorrarPaletaPersonalizada})
        Me.SubmenuBorrarPaleta.Name = "SubmenuBorrarPaleta"
        resources.ApplyResources(Me.SubmenuBorrarPaletaExterna, "SubmenuBorrarPaletaExterna")
        Me.SubmenuBorrarPaletaExterna.Name = "SubmenuBorrarPaletaExterna"
        resources.ApplyResources(Me.SubmenuBorrarPaletaPersonalizada, "SubmenuBorrarPaletaPersonalizada")
        Me.SubmenuBorrarPaletaPersonalizada.Name = "SubmenuBorrarPaletaPersonalizada"
        resources.ApplyResources(Me.ToolStripSeparator25, "ToolStripSeparator25")
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        resources.ApplyResources(Me.SubmenuImportarPatrones, "SubmenuImportarPatrones")
        Me.SubmenuImportarPatrones.Name = "SubmenuImportarPatrones"
        resources.ApplyResources(Me.SubmenuBorrarPatron, "SubmenuBorrarPatron")
        Me.SubmenuBorrarPatron.Name = "SubmenuBorrarPatron"
        resources.ApplyResources(Me.ToolStripSeparator78, "ToolStripSeparator78")
        Me.ToolStripSeparator78.Name = "ToolStripSeparator78"
        resources.ApplyResources(Me.SubmenuImportarSuperFormulas, "SubmenuImportarSuperFormulas")
        Me.SubmenuImportarSuperFormulas.Name = "SubmenuImportarSuperFormulas"
        resources.ApplyResources(Me.SubmenuBorrarSuperFormula, "SubmenuBorrarSuperFormula")
        Me.SubmenuBorrarSuperFormula.Name = "SubmenuBorrarSuperFormula"
        resources.ApplyResources(Me.ToolStripSeparator80, "ToolStripSeparator80")
        Me.ToolStripSeparator80.Name = "ToolStripSeparator80"
        resources.ApplyResources(Me.SubmenuImportarFormulas, "SubmenuImportarFormulas")
        Me.SubmenuImportarFormulas.Name = "SubmenuImportarFormulas"
        resources.ApplyResources(Me.SubmenuBorrarFormula, "SubmenuBorrarFormula")
        Me.SubmenuBorrarFormula.Name = "SubmenuBorrarFormula"
        resources.ApplyResources(Me.SubmenuFormulasEjemplo, "SubmenuFormulasEjemplo")
        Me.SubmenuFormulasEjemplo.Name = "SubmenuFormulasEjemplo"
        resources.ApplyResources(Me.TSSFormulas, "TSSFormulas")
        Me.TSSFormulas.Name = "TSSFormulas"
        resources.ApplyResources(Me.SubmenuSalir, "SubmenuSalir")
        Me.SubmenuSalir.Name = "SubmenuSalir"
        resources.ApplyResources(Me.MenuEditar, "MenuEditar")
        Me.MenuEditar.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuDeshacer, Me.SubmenuRehacer, Me.SubmenuCopiarLienzo, Me.ToolStripSeparator7, Me.SubmenuAlejar, Me.SubmenuEncajarEnVentana, Me.ToolStripSeparator2, Me.SubmenuAplicarPaleta, Me.SubmenuCambiarMetodoColoracion, Me.SubmenuIluminarColoracion, Me.SubmenuSuavizarColoracion, Me.SubmenuAplicarColoracionJuliter, Me.SubmenuAplicarTrampaOrbital, Me.ToolStripSeparator66, Me.SubmenuColorearUltimaIteracion, Me.SubmenuDibujarUltimaIteracionSobreTrampa, Me.ToolStripSeparator26, Me.SubmenuRotar})
        Me.MenuEditar.Name = "MenuEditar"
        resources.ApplyResources(Me.SubmenuDeshacer, "SubmenuDeshacer")
        Me.SubmenuDeshacer.Name = "SubmenuDeshacer"
        resources.ApplyResources(Me.SubmenuRehacer, "SubmenuRehacer")
        Me.SubmenuRehacer.Name = "SubmenuRehacer"
        resources.ApplyResources(Me.SubmenuCopiarLienzo, "SubmenuCopiarLienzo")
        Me.SubmenuCopiarLienzo.Name = "SubmenuCopiarLienzo"
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(Me.SubmenuAlejar, "SubmenuAlejar")
        Me.SubmenuAlejar.Name = "SubmenuAlejar"
        resources.ApplyResources(Me.SubmenuEncajarEnVentana, "SubmenuEncajarEnVentana")
        Me.SubmenuEncajarEnVentana.Name = "SubmenuEncajarEnVentana"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.SubmenuAplicarPaleta, "SubmenuAplicarPaleta")
        Me.SubmenuAplicarPaleta.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAplicarPaletaIntegrada, Me.SubmenuAplicarPaletaExterna, Me.SubmenuAplicarPaletaPersonalizada})
        Me.SubmenuAplicarPaleta.Name = "SubmenuAplicarPaleta"
        resources.ApplyResources(Me.SubmenuAplicarPaletaIntegrada, "SubmenuAplicarPaletaIntegrada")
        Me.SubmenuAplicarPaletaIntegrada.Name = "SubmenuAplicarPaletaIntegrada"
        resources.ApplyResources(Me.SubmenuAplicarPaletaExterna, "SubmenuAplicarPaletaExterna")
        Me.SubmenuAplicarPaletaExterna.Name = "SubmenuAplicarPaletaExterna"
        resources.ApplyResources(Me.SubmenuAplicarPaletaPersonalizada, "SubmenuAplicarPaletaPersonalizada")
        Me.SubmenuAplicarPaletaPersonalizada.Name = "SubmenuAplicarPaletaPersonalizada"
        resources.ApplyResources(Me.SubmenuCambiarMetodoColoracion, "SubmenuCambiarMetodoColoracion")
        Me.SubmenuCambiarMetodoColoracion.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuColoracionTiempoDeEscape, Me.SubmenuColoracionAnguloDeEscape, Me.SubmenuColoracionDistanciaAUnPunto, Me.ToolStripSeparator68, Me.SubmenuCambiarColoracionPersonalizado})
        Me.SubmenuCambiarMetodoColoracion.Name = "SubmenuCambiarMetodoColoracion"
        resources.ApplyResources(Me.SubmenuColoracionTiempoDeEscape, "SubmenuColoracionTiempoDeEscape")
        Me.SubmenuColoracionTiempoDeEscape.Name = "SubmenuColoracionTiempoDeEscape"
        resources.ApplyResources(Me.SubmenuColoracionAnguloDeEscape, "SubmenuColoracionAnguloDeEscape")
        Me.SubmenuColoracionAnguloDeEscape.Name = "SubmenuColoracionAnguloDeEscape"
        resources.ApplyResources(Me.SubmenuColoracionDistanciaAUnPunto, "SubmenuColoracionDistanciaAUnPunto")
        Me.SubmenuColoracionDistanciaAUnPunto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAplicarFormaLineas, Me.ToolStripSeparator18, Me.SubmenuAplicarFormaPoligonosSolidos, Me.SubmenuAplicarFormaPoligonosAnulares, Me.ToolStripSeparator43, Me.SubmenuAplicarFormaEstrellasSolidas, Me.SubmenuAplicarFormaEstrellasAnulares, Me.ToolStripSeparator21, Me.SubmenuAplicarFormaCorazonesSolidos, Me.SubmenuAplicarFormaCorazonesAnulares, Me.ToolStripSeparator67, Me.SubmenuAplicarFormaCapsulasSolidas, Me.SubmenuAplicarFormaCapsulasAnulares, Me.ToolStripSeparator99, Me.SubmenuAplicarDistanciaSuperFormas})
        Me.SubmenuColoracionDistanciaAUnPunto.Name = "SubmenuColoracionDistanciaAUnPunto"
        resources.ApplyResources(Me.SubmenuAplicarFormaLineas, "SubmenuAplicarFormaLineas")
        Me.SubmenuAplicarFormaLineas.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAplicarFormaHorizontal, Me.SubmenuAplicarFormaVertical, Me.SubmenuAplicarFormaCruz, Me.SubmenuAplicarFormaMiniCruz, Me.ToolStripSeparator17, Me.SubmenuAplicarFormaDiagonalA, Me.SubmenuAplicarFormaDiagonalB, Me.SubmenuAplicarFormaAspa, Me.SubmenuAplicarFormaMiniAspa})
        Me.SubmenuAplicarFormaLineas.Name = "SubmenuAplicarFormaLineas"
        resources.ApplyResources(Me.SubmenuAplicarFormaHorizontal, "SubmenuAplicarFormaHorizontal")
        Me.SubmenuAplicarFormaHorizontal.Name = "SubmenuAplicarFormaHorizontal"
        resources.ApplyResources(Me.SubmenuAplicarFormaVertical, "SubmenuAplicarFormaVertical")
        Me.SubmenuAplicarFormaVertical.Name = "SubmenuAplicarFormaVertical"
        resources.ApplyResources(Me.SubmenuAplicarFormaCruz, "SubmenuAplicarFormaCruz")
        Me.SubmenuAplicarFormaCruz.Name = "SubmenuAplicarFormaCruz"
        resources.ApplyResources(Me.SubmenuAplicarFormaMiniCruz, "SubmenuAplicarFormaMiniCruz")
        Me.SubmenuAplicarFormaMiniCruz.Name = "SubmenuAplicarFormaMiniCruz"
        resources.ApplyResources(Me.ToolStripSeparator17, "ToolStripSeparator17")
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        resources.ApplyResources(Me.SubmenuAplicarFormaDiagonalA, "SubmenuAplicarFormaDiagonalA")
        Me.SubmenuAplicarFormaDiagonalA.Name = "SubmenuAplicarFormaDiagonalA"
        resources.ApplyResources(Me.SubmenuAplicarFormaDiagonalB, "SubmenuAplicarFormaDiagonalB")
        Me.SubmenuAplicarFormaDiagonalB.Name = "SubmenuAplicarFormaDiagonalB"
        resources.ApplyResources(Me.SubmenuAplicarFormaAspa, "SubmenuAplicarFormaAspa")
        Me.SubmenuAplicarFormaAspa.Name = "SubmenuAplicarFormaAspa"
        resources.ApplyResources(Me.SubmenuAplicarFormaMiniAspa, "SubmenuAplicarFormaMiniAspa")
        Me.SubmenuAplicarFormaMiniAspa.Name = "SubmenuAplicarFormaMiniAspa"
        resources.ApplyResources(Me.ToolStripSeparator18, "ToolStripSeparator18")
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        resources.ApplyResources(Me.SubmenuAplicarFormaPoligonosSolidos, "SubmenuAplicarFormaPoligonosSolidos")
        Me.SubmenuAplicarFormaPoligonosSolidos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAplicarFormaPoligono03, Me.SubmenuAplicarFormaPoligono04, Me.SubmenuAplicarFormaRectangulo075, Me.SubmenuAplicarFormaRectanguloPHI, Me.SubmenuAplicarFormaRectangulo050, Me.SubmenuAplicarFormaRectangulo025, Me.SubmenuAplicarFormaPoligono05, Me.SubmenuAplicarFormaPoligono06, Me.SubmenuAplicarFormaPoligono07, Me.SubmenuAplicarFormaPoligono08, Me.SubmenuAplicarFormaPoligono09, Me.SubmenuAplicarFormaPoligono10, Me.SubmenuAplicarFormaPoligono11, Me.SubmenuAplicarFormaPoligono12, Me.ToolStripSeparator19, Me.SubmenuAplicarFormaCirculo})
        Me.SubmenuAplicarFormaPoligonosSolidos.Name = "SubmenuAplicarFormaPoligonosSolidos"
        resources.ApplyResources(Me.SubmenuAplicarFormaPoligono03, "SubmenuAplicarFormaPoligono03")
        Me.SubmenuAplicarFormaPoligono03.Name = "SubmenuAplicarFormaPoligono03"
        resources.ApplyResources(Me.SubmenuAplicarFormaPoligono04, "SubmenuAplicarFormaPoligono04")
        Me.SubmenuAplicarFormaPoligono04.Name = "SubmenuAplicarFormaPoligono04"
        resources.ApplyResources(Me.SubmenuAplicarFormaRectangulo075, "SubmenuAplicarFormaRectangulo075")
        Me.SubmenuAplicarFormaRectangulo075.Name = "SubmenuAplicarFormaRectangulo075"
        resources.ApplyResources(Me.SubmenuAplicarFormaRectanguloPHI, "SubmenuAplicarFormaRectanguloPHI")
        Me.SubmenuAplicarFormaRectanguloPHI.Name = "SubmenuAplicarFormaRectanguloPHI"
        resources.ApplyResources(Me.SubmenuAplicarFormaRectangulo050, "SubmenuAplicarFormaRectangulo050")
        Me.SubmenuAplicarFormaRectangulo050.Name = "SubmenuAplicarFormaRectangulo050"
        resources.ApplyResources(Me.SubmenuAplicarFormaRectangulo025, "SubmenuAplicarFormaRectangulo025")
        Me.SubmenuAplicarFormaRectangulo025.Name = "SubmenuAplicarFormaRectangulo025"
        resources.ApplyResources(Me.SubmenuAplicarFormaPoligono05, "SubmenuAplicarFormaPoligono05")
        Me.SubmenuAplicarFormaPoligono05.Name = "SubmenuAplicarFormaPoligono05"
        resources.ApplyResources(Me.SubmenuAplicarFormaPoligono06, "SubmenuAplicarFormaPoligono06")
        Me.SubmenuAplicarFormaPoligono06.Name = "SubmenuAplicarFormaPoligono06"
        resources.ApplyResources(Me.SubmenuAplicarFormaPoligono07, "SubmenuAplicarFormaPoligono07")
        Me.SubmenuAplicarFormaPoligono07.Name = "SubmenuAplicarFormaPoligono07"
        resources.ApplyResources(Me.SubmenuAplicarFormaPoligono08, "SubmenuAplicarFormaPoligono08")
        Me.SubmenuAplicarFormaPoligono08.Name = "SubmenuAplicarFormaPoligono08"
        resources.ApplyResources(Me.SubmenuAplicarFormaPoligono09, "SubmenuAplicarFormaPoligono09")
        Me.SubmenuAplicarFormaPoligono09.Name = "SubmenuAplicarFormaPoligono09"
        resources.ApplyResources(Me.SubmenuAplicarFormaPoligono10, "SubmenuAplicarFormaPoligono10")
        Me.SubmenuAplicarFormaPoligono10.Name = "SubmenuAplicarFormaPoligono10"
        resources.ApplyResources(Me.SubmenuAplicarFormaPoligono11, "SubmenuAplicarFormaPoligono11")
        Me.SubmenuAplicarFormaPoligono11.Name = "SubmenuAplicarFormaPoligono11"
        resources.ApplyResources(Me.SubmenuAplicarFormaPoligono12, "SubmenuAplicarFormaPoligono12")
        Me.SubmenuAplicarFormaPoligono12.Name = "SubmenuAplicarFormaPoligono12"
        resources.ApplyResources(Me.ToolStripSeparator19, "ToolStripSeparator19")
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        resources.ApplyResources(Me.SubmenuAplicarFormaCirculo, "SubmenuAplicarFormaCirculo")
        Me.SubmenuAplicarFormaCirculo.Name = "SubmenuAplicarFormaCirculo"
        resources.ApplyResources(Me.SubmenuAplicarFormaPoligonosAnulares, "SubmenuAplicarFormaPoligonosAnulares")
        Me.SubmenuAplicarFormaPoligonosAnulares.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAplicarFormaPoligono03A, Me.SubmenuAplicarFormaPoligono04A, Me.SubmenuAplicarFormaRectangulo075A, Me.SubmenuAplicarFormaRectanguloPHIA, Me.SubmenuAplicarFormaRectangulo050A, Me.SubmenuAplicarFormaRectangulo025A, Me.SubmenuAplicarFormaPoligono05A, Me.SubmenuAplicarFormaPoligono06A, Me.SubmenuAplicarFormaPoligono07A, Me.SubmenuAplicarFormaPoligono08A, Me.SubmenuAplicarFormaPoligono09A, Me.SubmenuAplicarFormaPoligono10A, Me.SubmenuAplicarFormaPoligono11A, Me.SubmenuAplicarFormaPoligono12A, Me.ToolStripSeparator20, Me.SubmenuAplicarFormaCirculoA})
        Me.SubmenuAplicarFormaPoligonosAnulares.Name = "SubmenuAplicarFormaPoligonosAnulares"
        resources.ApplyResources(Me.SubmenuAplicarFormaPoligono03A, "SubmenuAplicarFormaPoligono03A")
        Me.SubmenuAplicarFormaPoligono03A.Name = "SubmenuAplicarFormaPoligono03A"
        resources.ApplyResources(Me.SubmenuAplicarFormaPoligono04A, "SubmenuAplicarFormaPoligono04A")
        Me.SubmenuAplicarFormaPoligono04A.Name = "SubmenuAplicarFormaPoligono04A"
        resources.ApplyResources(Me.SubmenuAplicarFormaRectangulo075A, "SubmenuAplicarFormaRectangulo075A")
        Me.SubmenuAplicarFormaRectangulo075A.Name = "SubmenuAplicarFormaRectangulo075A"
        resources.ApplyResources(Me.SubmenuAplicarFormaRectanguloPHIA, "SubmenuAplicarFormaRectanguloPHIA")
        Me.SubmenuAplicarFormaRectanguloPHIA.Name = "SubmenuAplicarFormaRectanguloPHIA"
        resources.ApplyResources(Me.SubmenuAplicarFormaRectangulo050A, "SubmenuAplicarFormaRectangulo050A")
        Me.SubmenuAplicarFormaRectangulo050A.Name = "SubmenuAplicarFormaRectangulo050A"
        resources.ApplyResources(Me.SubmenuAplicarFormaRectangulo025A, "SubmenuAplicarFormaRectangulo025A")
        Me.SubmenuAplicarFormaRectangulo025A.Name = "SubmenuAplicarFormaRectangulo025A"
        resources.ApplyResources(Me.SubmenuAplicarFormaPoligono05A, "SubmenuAplicarFormaPoligono05A")
        Me.SubmenuAplicarFormaPoligono05A.Name = "SubmenuAplicarFormaPoligono05A"
        resources.ApplyResources(Me.SubmenuAplicarFormaPoligono06A, "SubmenuAplicarFormaPoligono06A")
        Me.SubmenuAplicarFormaPoligono06A.Name = "SubmenuAplicarFormaPoligono06A"
        resources.ApplyResources(Me.SubmenuAplicarFormaPoligono07A, "SubmenuAplicarFormaPoligono07A")
        Me.SubmenuAplicarFormaPoligono07A.Name = "SubmenuAplicarFormaPoligono07A"
        resources.ApplyResources(Me.SubmenuAplicarFormaPoligono08A, "SubmenuAplicarFormaPoligono08A")
        Me.SubmenuAplicarFormaPoligono08A.Name = "SubmenuAplicarFormaPoligono08A"
        resources.ApplyResources(Me.SubmenuAplicarFormaPoligono09A, "SubmenuAplicarFormaPoligono09A")
        Me.SubmenuAplicarFormaPoligono09A.Name = "SubmenuAplicarFormaPoligono09A"
        resources.ApplyResources(Me.SubmenuAplicarFormaPoligono10A, "SubmenuAplicarFormaPoligono10A")
        Me.SubmenuAplicarFormaPoligono10A.Name = "SubmenuAplicarFormaPoligono10A"
        resources.ApplyResources(Me.SubmenuAplicarFormaPoligono11A, "SubmenuAplicarFormaPoligono11A")
        Me.SubmenuAplicarFormaPoligono11A.Name = "SubmenuAplicarFormaPoligono11A"
        resources.ApplyResources(Me.SubmenuAplicarFormaPoligono12A, "SubmenuAplicarFormaPoligono12A")
        Me.SubmenuAplicarFormaPoligono12A.Name = "SubmenuAplicarFormaPoligono12A"
        resources.ApplyResources(Me.ToolStripSeparator20, "ToolStripSeparator20")
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        resources.ApplyResources(Me.SubmenuAplicarFormaCirculoA, "SubmenuAplicarFormaCirculoA")
        Me.SubmenuAplicarFormaCirculoA.Name = "SubmenuAplicarFormaCirculoA"
        resources.ApplyResources(Me.ToolStripSeparator43, "ToolStripSeparator43")
        Me.ToolStripSeparator43.Name = "ToolStripSeparator43"
        resources.ApplyResources(Me.SubmenuAplicarFormaEstrellasSolidas, "SubmenuAplicarFormaEstrellasSolidas")
        Me.SubmenuAplicarFormaEstrellasSolidas.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAplicarFormaEstrella02, Me.SubmenuAplicarFormaEstrella03, Me.SubmenuAplicarFormaEstrella04, Me.SubmenuAplicarFormaEstrella05, Me.SubmenuAplicarFormaEstrella05Thick, Me.SubmenuAplicarFormaEstrella05Slim, Me.SubmenuAplicarFormaEstrella06, Me.SubmenuAplicarFormaEstrella07, Me.SubmenuAplicarFormaEstrella08, Me.SubmenuAplicarFormaEstrella09, Me.SubmenuAplicarFormaEstrella10, Me.SubmenuAplicarFormaEstrella11, Me.SubmenuAplicarFormaEstrella12})
        Me.SubmenuAplicarFormaEstrellasSolidas.Name = "SubmenuAplicarFormaEstrellasSolidas"
        resources.ApplyResources(Me.SubmenuAplicarFormaEstrella02, "SubmenuAplicarFormaEstrella02")
        Me.SubmenuAplicarFormaEstrella02.Name = "SubmenuAplicarFormaEstrella02"
        resources.ApplyResources(Me.SubmenuAplicarFormaEstrella03, "SubmenuAplicarFormaEstrella03")
        Me.SubmenuAplicarFormaEstrella03.Name = "SubmenuAplicarFormaEstrella03"
        resources.ApplyResources(Me.SubmenuAplicarFormaEstrella04, "SubmenuAplicarFormaEstrella04")
        Me.SubmenuAplicarFormaEstrella04.Name = "SubmenuAplicarFormaEstrella04"
        resources.ApplyResources(Me.SubmenuAplicarFormaEstrella05, "SubmenuAplicarFormaEstrella05")
        Me.SubmenuAplicarFormaEstrella05.Name = "SubmenuAplicarFormaEstrella05"
        resources.ApplyResources(Me.SubmenuAplicarFormaEstrella05Thick, "SubmenuAplicarFormaEstrella05Thick")
        Me.SubmenuAplicarFormaEstrella05Thick.Name = "SubmenuAplicarFormaEstrella05Thick"
        resources.ApplyResources(Me.SubmenuAplicarFormaEstrella05Slim, "SubmenuAplicarFormaEstrella05Slim")
        Me.SubmenuAplicarFormaEstrella05Slim.Name = "SubmenuAplicarFormaEstrella05Slim"
        resources.ApplyResources(Me.SubmenuAplicarFormaEstrella06, "SubmenuAplicarFormaEstrella06")
        Me.SubmenuAplicarFormaEstrella06.Name = "SubmenuAplicarFormaEstrella06"
        resources.ApplyResources(Me.SubmenuAplicarFormaEstrella07, "SubmenuAplicarFormaEstrella07")
        Me.SubmenuAplicarFormaEstrella07.Name = "SubmenuAplicarFormaEstrella07"
        resources.ApplyResources(Me.SubmenuAplicarFormaEstrella08, "SubmenuAplicarFormaEstrella08")
        Me.SubmenuAplicarFormaEstrella08.Name = "SubmenuAplicarFormaEstrella08"
        resources.ApplyResources(Me.SubmenuAplicarFormaEstrella09, "SubmenuAplicarFormaEstrella09")
        Me.SubmenuAplicarFormaEstrella09.Name = "SubmenuAplicarFormaEstrella09"
        resources.ApplyResources(Me.SubmenuAplicarFormaEstrella10, "SubmenuAplicarFormaEstrella10")
        Me.SubmenuAplicarFormaEstrella10.Name = "SubmenuAplicarFormaEstrella10"
        resources.ApplyResources(Me.SubmenuAplicarFormaEstrella11, "SubmenuAplicarFormaEstrella11")
        Me.SubmenuAplicarFormaEstrella11.Name = "SubmenuAplicarFormaEstrella11"
        resources.ApplyResources(Me.SubmenuAplicarFormaEstrella12, "SubmenuAplicarFormaEstrella12")
        Me.SubmenuAplicarFormaEstrella12.Name = "SubmenuAplicarFormaEstrella12"
        resources.ApplyResources(Me.SubmenuAplicarFormaEstrellasAnulares, "SubmenuAplicarFormaEstrellasAnulares")
        Me.SubmenuAplicarFormaEstrellasAnulares.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAplicarFormaEstrella02A, Me.SubmenuAplicarFormaEstrella03A, Me.SubmenuAplicarFormaEstrella04A, Me.SubmenuAplicarFormaEstrella05A, Me.SubmenuAplicarFormaEstrella05AThick, Me.SubmenuAplicarFormaEstrella05ASlim, Me.SubmenuAplicarFormaEstrella06A, Me.SubmenuAplicarFormaEstrella07A, Me.SubmenuAplicarFormaEstrella08A, Me.SubmenuAplicarFormaEstrella09A, Me.SubmenuAplicarFormaEstrella10A, Me.SubmenuAplicarFormaEstrella11A, Me.SubmenuAplicarFormaEstrella12A})
        Me.SubmenuAplicarFormaEstrellasAnulares.Name = "SubmenuAplicarFormaEstrellasAnulares"
        resources.ApplyResources(Me.SubmenuAplicarFormaEstrella02A, "SubmenuAplicarFormaEstrella02A")
        Me.SubmenuAplicarFormaEstrella02A.Name = "SubmenuAplicarFormaEstrella02A"
        resources.ApplyResources(Me.SubmenuAplicarFormaEstrella03A, "SubmenuAplicarFormaEstrella03A")
        Me.SubmenuAplicarFormaEstrella03A.Name = "SubmenuAplicarFormaEstrella03A"
        resources.ApplyResources(Me.SubmenuAplicarFormaEstrella04A, "SubmenuAplicarFormaEstrella04A")
        Me.SubmenuAplicarFormaEstrella04A.Name = "SubmenuAplicarFormaEstrella04A"
        resources.ApplyResources(Me.SubmenuAplicarFormaEstrella05A, "SubmenuAplicarFormaEstrella05A")
        Me.SubmenuAplicarFormaEstrella05A.Name = "SubmenuAplicarFormaEstrella05A"
        resources.ApplyResources(Me.SubmenuAplicarFormaEstrella05AThick, "SubmenuAplicarFormaEstrella05AThick")
        Me.SubmenuAplicarFormaEstrella05AThick.Name = "SubmenuAplicarFormaEstrella05AThick"
        resources.ApplyResources(Me.SubmenuAplicarFormaEstrella05ASlim, "SubmenuAplicarFormaEstrella05ASlim")
        Me.SubmenuAplicarFormaEstrella05ASlim.Name = "SubmenuAplicarFormaEstrella05ASlim"
        resources.ApplyResources(Me.SubmenuAplicarFormaEstrella06A, "SubmenuAplicarFormaEstrella06A")
        Me.SubmenuAplicarFormaEstrella06A.Name = "SubmenuAplicarFormaEstrella06A"
        resources.ApplyResources(Me.SubmenuAplicarFormaEstrella07A, "SubmenuAplicarFormaEstrella07A")
        Me.SubmenuAplicarFormaEstrella07A.Name = "SubmenuAplicarFormaEstrella07A"
        resources.ApplyResources(Me.SubmenuAplicarFormaEstrella08A, "SubmenuAplicarFormaEstrella08A")
        Me.SubmenuAplicarFormaEstrella08A.Name = "SubmenuAplicarFormaEstrella08A"
        resources.ApplyResources(Me.SubmenuAplicarFormaEstrella09A, "SubmenuAplicarFormaEstrella09A")
        Me.SubmenuAplicarFormaEstrella09A.Name = "SubmenuAplicarFormaEstrella09A"
        resources.ApplyResources(Me.SubmenuAplicarFormaEstrella10A, "SubmenuAplicarFormaEstrella10A")
        Me.SubmenuAplicarFormaEstrella10A.Name = "SubmenuAplicarFormaEstrella10A"
        resources.ApplyResources(Me.SubmenuAplicarFormaEstrella11A, "SubmenuAplicarFormaEstrella11A")
        Me.SubmenuAplicarFormaEstrella11A.Name = "SubmenuAplicarFormaEstrella11A"
        resources.ApplyResources(Me.SubmenuAplicarFormaEstrella12A, "SubmenuAplicarFormaEstrella12A")
        Me.SubmenuAplicarFormaEstrella12A.Name = "SubmenuAplicarFormaEstrella12A"
        resources.ApplyResources(Me.ToolStripSeparator21, "ToolStripSeparator21")
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        resources.ApplyResources(Me.SubmenuAplicarFormaCorazonesSolidos, "SubmenuAplicarFormaCorazonesSolidos")
        Me.SubmenuAplicarFormaCorazonesSolidos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAplicarFormaCorazon, Me.SubmenuAplicarFormaCardioide})
        Me.SubmenuAplicarFormaCorazonesSolidos.Name = "SubmenuAplicarFormaCorazonesSolidos"
        resources.ApplyResources(Me.SubmenuAplicarFormaCorazon, "SubmenuAplicarFormaCorazon")
        Me.SubmenuAplicarFormaCorazon.Name = "SubmenuAplicarFormaCorazon"
        resources.ApplyResources(Me.SubmenuAplicarFormaCardioide, "SubmenuAplicarFormaCardioide")
        Me.SubmenuAplicarFormaCardioide.Name = "SubmenuAplicarFormaCardioide"
        resources.ApplyResources(Me.SubmenuAplicarFormaCorazonesAnulares, "SubmenuAplicarFormaCorazonesAnulares")
        Me.SubmenuAplicarFormaCorazonesAnulares.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAplicarFormaCorazonA, Me.SubmenuAplicarFormaCardioideA})
        Me.SubmenuAplicarFormaCorazonesAnulares.Name = "SubmenuAplicarFormaCorazonesAnulares"
        resources.ApplyResources(Me.SubmenuAplicarFormaCorazonA, "SubmenuAplicarFormaCorazonA")
        Me.SubmenuAplicarFormaCorazonA.Name = "SubmenuAplicarFormaCorazonA"
        resources.ApplyResources(Me.SubmenuAplicarFormaCardioideA, "SubmenuAplicarFormaCardioideA")
        Me.SubmenuAplicarFormaCardioideA.Name = "SubmenuAplicarFormaCardioideA"
        resources.ApplyResources(Me.ToolStripSeparator67, "ToolStripSeparator67")
        Me.ToolStripSeparator67.Name = "ToolStripSeparator67"
        resources.ApplyResources(Me.SubmenuAplicarFormaCapsulasSolidas, "SubmenuAplicarFormaCapsulasSolidas")
        Me.SubmenuAplicarFormaCapsulasSolidas.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAplicarFormaCapsula100, Me.SubmenuAplicarFormaCapsula075, Me.SubmenuAplicarFormaCapsula050, Me.SubmenuAplicarFormaCapsula025, Me.SubmenuAplicarFormaCapsula000})
        Me.SubmenuAplicarFormaCapsulasSolidas.Name = "SubmenuAplicarFormaCapsulasSolidas"
        resources.ApplyResources(Me.SubmenuAplicarFormaCapsula100, "SubmenuAplicarFormaCapsula100")
        Me.SubmenuAplicarFormaCapsula100.Name = "SubmenuAplicarFormaCapsula100"
        resources.ApplyResources(Me.SubmenuAplicarFormaCapsula075, "SubmenuAplicarFormaCapsula075")
        Me.SubmenuAplicarFormaCapsula075.Name = "SubmenuAplicarFormaCapsula075"
        resources.ApplyResources(Me.SubmenuAplicarFormaCapsula050, "SubmenuAplicarFormaCapsula050")
        Me.SubmenuAplicarFormaCapsula050.Name = "SubmenuAplicarFormaCapsula050"
        resources.ApplyResources(Me.SubmenuAplicarFormaCapsula025, "SubmenuAplicarFormaCapsula025")
        Me.SubmenuAplicarFormaCapsula025.Name = "SubmenuAplicarFormaCapsula025"
        resources.ApplyResources(Me.SubmenuAplicarFormaCapsula000, "SubmenuAplicarFormaCapsula000")
        Me.SubmenuAplicarFormaCapsula000.Name = "SubmenuAplicarFormaCapsula000"
        resources.ApplyResources(Me.SubmenuAplicarFormaCapsulasAnulares, "SubmenuAplicarFormaCapsulasAnulares")
        Me.SubmenuAplicarFormaCapsulasAnulares.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAplicarFormaCapsula100A, Me.SubmenuAplicarFormaCapsula075A, Me.SubmenuAplicarFormaCapsula050A, Me.SubmenuAplicarFormaCapsula025A, Me.SubmenuAplicarFormaCapsula000A})
        Me.SubmenuAplicarFormaCapsulasAnulares.Name = "SubmenuAplicarFormaCapsulasAnulares"
        resources.ApplyResources(Me.SubmenuAplicarFormaCapsula100A, "SubmenuAplicarFormaCapsula100A")
        Me.SubmenuAplicarFormaCapsula100A.Name = "SubmenuAplicarFormaCapsula100A"
        resources.ApplyResources(Me.SubmenuAplicarFormaCapsula075A, "SubmenuAplicarFormaCapsula075A")
        Me.SubmenuAplicarFormaCapsula075A.Name = "SubmenuAplicarFormaCapsula075A"
        resources.ApplyResources(Me.SubmenuAplicarFormaCapsula050A, "SubmenuAplicarFormaCapsula050A")
        Me.SubmenuAplicarFormaCapsula050A.Name = "SubmenuAplicarFormaCapsula050A"
        resources.ApplyResources(Me.SubmenuAplicarFormaCapsula025A, "SubmenuAplicarFormaCapsula025A")
        Me.SubmenuAplicarFormaCapsula025A.Name = "SubmenuAplicarFormaCapsula025A"
        resources.ApplyResources(Me.SubmenuAplicarFormaCapsula000A, "SubmenuAplicarFormaCapsula000A")
        Me.SubmenuAplicarFormaCapsula000A.Name = "SubmenuAplicarFormaCapsula000A"
        resources.ApplyResources(Me.ToolStripSeparator99, "ToolStripSeparator99")
        Me.ToolStripSeparator99.Name = "ToolStripSeparator99"
        resources.ApplyResources(Me.SubmenuAplicarDistanciaSuperFormas, "SubmenuAplicarDistanciaSuperFormas")
        Me.SubmenuAplicarDistanciaSuperFormas.Name = "SubmenuAplicarDistanciaSuperFormas"
        resources.ApplyResources(Me.ToolStripSeparator68, "ToolStripSeparator68")
        Me.ToolStripSeparator68.Name = "ToolStripSeparator68"
        resources.ApplyResources(Me.SubmenuCambiarColoracionPersonalizado, "SubmenuCambiarColoracionPersonalizado")
        Me.SubmenuCambiarColoracionPersonalizado.Name = "SubmenuCambiarColoracionPersonalizado"
        resources.ApplyResources(Me.SubmenuIluminarColoracion, "SubmenuIluminarColoracion")
        Me.SubmenuIluminarColoracion.Name = "SubmenuIluminarColoracion"
        resources.ApplyResources(Me.SubmenuSuavizarColoracion, "SubmenuSuavizarColoracion")
        Me.SubmenuSuavizarColoracion.Name = "SubmenuSuavizarColoracion"
        resources.ApplyResources(Me.SubmenuAplicarColoracionJuliter, "SubmenuAplicarColoracionJuliter")
        Me.SubmenuAplicarColoracionJuliter.Name = "SubmenuAplicarColoracionJuliter"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbital, "SubmenuAplicarTrampaOrbital")
        Me.SubmenuAplicarTrampaOrbital.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAplicarTrampaOrbitalNinguna, Me.ToolStripSeparator65, Me.SubmenuAplicarTrampaOrbitalLineas, Me.ToolStripSeparator69, Me.SubmenuAplicarTrampaOrbitalPoligonosSolidos, Me.SubmenuAplicarTrampaOrbitalPoligonosAnulares, Me.ToolStripSeparator70, Me.SubmenuAplicarTrampaOrbitalEstrellasSolidas, Me.SubmenuAplicarTrampaOrbitalEstrellasAnulares, Me.ToolStripSeparator30, Me.SubmenuAplicarTrampaOrbitalCorazonesSolidos, Me.SubmenuAplicarTrampaOrbitalCorazonesAnulares, Me.ToolStripSeparator72, Me.SubmenuAplicarTrampaOrbitalCapsulasSolidas, Me.SubmenuAplicarTrampaOrbitalCapsulasAnulares, Me.ToolStripSeparator39, Me.SubmenuAplicarTrampaOrbitalSuperForma, Me.ToolStripSeparator38, Me.SubmenuAplicarTrampaOrbitalPatron, Me.ToolStripSeparator27, Me.SubmenuAplicarTrampaOrbitalPersonalizado})
        Me.SubmenuAplicarTrampaOrbital.Name = "SubmenuAplicarTrampaOrbital"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalNinguna, "SubmenuAplicarTrampaOrbitalNinguna")
        Me.SubmenuAplicarTrampaOrbitalNinguna.Name = "SubmenuAplicarTrampaOrbitalNinguna"
        resources.ApplyResources(Me.ToolStripSeparator65, "ToolStripSeparator65")
        Me.ToolStripSeparator65.Name = "ToolStripSeparator65"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalLineas, "SubmenuAplicarTrampaOrbitalLineas")
        Me.SubmenuAplicarTrampaOrbitalLineas.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAplicarTrampaOrbitalHorizontal, Me.SubmenuAplicarTrampaOrbitalVertical, Me.SubmenuAplicarTrampaOrbitalCruz, Me.SubmenuAplicarTrampaOrbitalMiniCruz, Me.ToolStripSeparator63, Me.SubmenuAplicarTrampaOrbitalDiagonalA, Me.SubmenuAplicarTrampaOrbitalDiagonalB, Me.SubmenuAplicarTrampaOrbitalAspa, Me.SubmenuAplicarTrampaOrbitalMiniAspa})
        Me.SubmenuAplicarTrampaOrbitalLineas.Name = "SubmenuAplicarTrampaOrbitalLineas"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalHorizontal, "SubmenuAplicarTrampaOrbitalHorizontal")
        Me.SubmenuAplicarTrampaOrbitalHorizontal.Name = "SubmenuAplicarTrampaOrbitalHorizontal"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalVertical, "SubmenuAplicarTrampaOrbitalVertical")
        Me.SubmenuAplicarTrampaOrbitalVertical.Name = "SubmenuAplicarTrampaOrbitalVertical"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalCruz, "SubmenuAplicarTrampaOrbitalCruz")
        Me.SubmenuAplicarTrampaOrbitalCruz.Name = "SubmenuAplicarTrampaOrbitalCruz"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalMiniCruz, "SubmenuAplicarTrampaOrbitalMiniCruz")
        Me.SubmenuAplicarTrampaOrbitalMiniCruz.Name = "SubmenuAplicarTrampaOrbitalMiniCruz"
        resources.ApplyResources(Me.ToolStripSeparator63, "ToolStripSeparator63")
        Me.ToolStripSeparator63.Name = "ToolStripSeparator63"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalDiagonalA, "SubmenuAplicarTrampaOrbitalDiagonalA")
        Me.SubmenuAplicarTrampaOrbitalDiagonalA.Name = "SubmenuAplicarTrampaOrbitalDiagonalA"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalDiagonalB, "SubmenuAplicarTrampaOrbitalDiagonalB")
        Me.SubmenuAplicarTrampaOrbitalDiagonalB.Name = "SubmenuAplicarTrampaOrbitalDiagonalB"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalAspa, "SubmenuAplicarTrampaOrbitalAspa")
        Me.SubmenuAplicarTrampaOrbitalAspa.Name = "SubmenuAplicarTrampaOrbitalAspa"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalMiniAspa, "SubmenuAplicarTrampaOrbitalMiniAspa")
        Me.SubmenuAplicarTrampaOrbitalMiniAspa.Name = "SubmenuAplicarTrampaOrbitalMiniAspa"
        resources.ApplyResources(Me.ToolStripSeparator69, "ToolStripSeparator69")
        Me.ToolStripSeparator69.Name = "ToolStripSeparator69"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalPoligonosSolidos, "SubmenuAplicarTrampaOrbitalPoligonosSolidos")
        Me.SubmenuAplicarTrampaOrbitalPoligonosSolidos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAplicarTrampaOrbitalPoligono03, Me.SubmenuAplicarTrampaOrbitalPoligono04, Me.SubmenuAplicarTrampaOrbitalRectangulo075, Me.SubmenuAplicarTrampaOrbitalRectanguloPHI, Me.SubmenuAplicarTrampaOrbitalRectangulo050, Me.SubmenuAplicarTrampaOrbitalRectangulo025, Me.SubmenuAplicarTrampaOrbitalPoligono05, Me.SubmenuAplicarTrampaOrbitalPoligono06, Me.SubmenuAplicarTrampaOrbitalPoligono07, Me.SubmenuAplicarTrampaOrbitalPoligono08, Me.SubmenuAplicarTrampaOrbitalPoligono09, Me.SubmenuAplicarTrampaOrbitalPoligono10, Me.SubmenuAplicarTrampaOrbitalPoligono11, Me.SubmenuAplicarTrampaOrbitalPoligono12, Me.ToolStripSeparator64, Me.SubmenuAplicarTrampaOrbitalCirculo})
        Me.SubmenuAplicarTrampaOrbitalPoligonosSolidos.Name = "SubmenuAplicarTrampaOrbitalPoligonosSolidos"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalPoligono03, "SubmenuAplicarTrampaOrbitalPoligono03")
        Me.SubmenuAplicarTrampaOrbitalPoligono03.Name = "SubmenuAplicarTrampaOrbitalPoligono03"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalPoligono04, "SubmenuAplicarTrampaOrbitalPoligono04")
        Me.SubmenuAplicarTrampaOrbitalPoligono04.Name = "SubmenuAplicarTrampaOrbitalPoligono04"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalRectangulo075, "SubmenuAplicarTrampaOrbitalRectangulo075")
        Me.SubmenuAplicarTrampaOrbitalRectangulo075.Name = "SubmenuAplicarTrampaOrbitalRectangulo075"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalRectanguloPHI, "SubmenuAplicarTrampaOrbitalRectanguloPHI")
        Me.SubmenuAplicarTrampaOrbitalRectanguloPHI.Name = "SubmenuAplicarTrampaOrbitalRectanguloPHI"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalRectangulo050, "SubmenuAplicarTrampaOrbitalRectangulo050")
        Me.SubmenuAplicarTrampaOrbitalRectangulo050.Name = "SubmenuAplicarTrampaOrbitalRectangulo050"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalRectangulo025, "SubmenuAplicarTrampaOrbitalRectangulo025")
        Me.SubmenuAplicarTrampaOrbitalRectangulo025.Name = "SubmenuAplicarTrampaOrbitalRectangulo025"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalPoligono05, "SubmenuAplicarTrampaOrbitalPoligono05")
        Me.SubmenuAplicarTrampaOrbitalPoligono05.Name = "SubmenuAplicarTrampaOrbitalPoligono05"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalPoligono06, "SubmenuAplicarTrampaOrbitalPoligono06")
        Me.SubmenuAplicarTrampaOrbitalPoligono06.Name = "SubmenuAplicarTrampaOrbitalPoligono06"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalPoligono07, "SubmenuAplicarTrampaOrbitalPoligono07")
        Me.SubmenuAplicarTrampaOrbitalPoligono07.Name = "SubmenuAplicarTrampaOrbitalPoligono07"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalPoligono08, "SubmenuAplicarTrampaOrbitalPoligono08")
        Me.SubmenuAplicarTrampaOrbitalPoligono08.Name = "SubmenuAplicarTrampaOrbitalPoligono08"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalPoligono09, "SubmenuAplicarTrampaOrbitalPoligono09")
        Me.SubmenuAplicarTrampaOrbitalPoligono09.Name = "SubmenuAplicarTrampaOrbitalPoligono09"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalPoligono10, "SubmenuAplicarTrampaOrbitalPoligono10")
        Me.SubmenuAplicarTrampaOrbitalPoligono10.Name = "SubmenuAplicarTrampaOrbitalPoligono10"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalPoligono11, "SubmenuAplicarTrampaOrbitalPoligono11")
        Me.SubmenuAplicarTrampaOrbitalPoligono11.Name = "SubmenuAplicarTrampaOrbitalPoligono11"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalPoligono12, "SubmenuAplicarTrampaOrbitalPoligono12")
        Me.SubmenuAplicarTrampaOrbitalPoligono12.Name = "SubmenuAplicarTrampaOrbitalPoligono12"
        resources.ApplyResources(Me.ToolStripSeparator64, "ToolStripSeparator64")
        Me.ToolStripSeparator64.Name = "ToolStripSeparator64"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalCirculo, "SubmenuAplicarTrampaOrbitalCirculo")
        Me.SubmenuAplicarTrampaOrbitalCirculo.Name = "SubmenuAplicarTrampaOrbitalCirculo"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalPoligonosAnulares, "SubmenuAplicarTrampaOrbitalPoligonosAnulares")
        Me.SubmenuAplicarTrampaOrbitalPoligonosAnulares.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAplicarTrampaOrbitalPoligono03A, Me.SubmenuAplicarTrampaOrbitalPoligono04A, Me.SubmenuAplicarTrampaOrbitalRectangulo075A, Me.SubmenuAplicarTrampaOrbitalRectanguloPHIA, Me.SubmenuAplicarTrampaOrbitalRectangulo050A, Me.SubmenuAplicarTrampaOrbitalRectangulo025A, Me.SubmenuAplicarTrampaOrbitalPoligono05A, Me.SubmenuAplicarTrampaOrbitalPoligono06A, Me.SubmenuAplicarTrampaOrbitalPoligono07A, Me.SubmenuAplicarTrampaOrbitalPoligono08A, Me.SubmenuAplicarTrampaOrbitalPoligono09A, Me.SubmenuAplicarTrampaOrbitalPoligono10A, Me.SubmenuAplicarTrampaOrbitalPoligono11A, Me.SubmenuAplicarTrampaOrbitalPoligono12A, Me.ToolStripSeparator71, Me.SubmenuAplicarTrampaOrbitalCirculoA})
        Me.SubmenuAplicarTrampaOrbitalPoligonosAnulares.Name = "SubmenuAplicarTrampaOrbitalPoligonosAnulares"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalPoligono03A, "SubmenuAplicarTrampaOrbitalPoligono03A")
        Me.SubmenuAplicarTrampaOrbitalPoligono03A.Name = "SubmenuAplicarTrampaOrbitalPoligono03A"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalPoligono04A, "SubmenuAplicarTrampaOrbitalPoligono04A")
        Me.SubmenuAplicarTrampaOrbitalPoligono04A.Name = "SubmenuAplicarTrampaOrbitalPoligono04A"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalRectangulo075A, "SubmenuAplicarTrampaOrbitalRectangulo075A")
        Me.SubmenuAplicarTrampaOrbitalRectangulo075A.Name = "SubmenuAplicarTrampaOrbitalRectangulo075A"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalRectanguloPHIA, "SubmenuAplicarTrampaOrbitalRectanguloPHIA")
        Me.SubmenuAplicarTrampaOrbitalRectanguloPHIA.Name = "SubmenuAplicarTrampaOrbitalRectanguloPHIA"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalRectangulo050A, "SubmenuAplicarTrampaOrbitalRectangulo050A")
        Me.SubmenuAplicarTrampaOrbitalRectangulo050A.Name = "SubmenuAplicarTrampaOrbitalRectangulo050A"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalRectangulo025A, "SubmenuAplicarTrampaOrbitalRectangulo025A")
        Me.SubmenuAplicarTrampaOrbitalRectangulo025A.Name = "SubmenuAplicarTrampaOrbitalRectangulo025A"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalPoligono05A, "SubmenuAplicarTrampaOrbitalPoligono05A")
        Me.SubmenuAplicarTrampaOrbitalPoligono05A.Name = "SubmenuAplicarTrampaOrbitalPoligono05A"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalPoligono06A, "SubmenuAplicarTrampaOrbitalPoligono06A")
        Me.SubmenuAplicarTrampaOrbitalPoligono06A.Name = "SubmenuAplicarTrampaOrbitalPoligono06A"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalPoligono07A, "SubmenuAplicarTrampaOrbitalPoligono07A")
        Me.SubmenuAplicarTrampaOrbitalPoligono07A.Name = "SubmenuAplicarTrampaOrbitalPoligono07A"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalPoligono08A, "SubmenuAplicarTrampaOrbitalPoligono08A")
        Me.SubmenuAplicarTrampaOrbitalPoligono08A.Name = "SubmenuAplicarTrampaOrbitalPoligono08A"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalPoligono09A, "SubmenuAplicarTrampaOrbitalPoligono09A")
        Me.SubmenuAplicarTrampaOrbitalPoligono09A.Name = "SubmenuAplicarTrampaOrbitalPoligono09A"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalPoligono10A, "SubmenuAplicarTrampaOrbitalPoligono10A")
        Me.SubmenuAplicarTrampaOrbitalPoligono10A.Name = "SubmenuAplicarTrampaOrbitalPoligono10A"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalPoligono11A, "SubmenuAplicarTrampaOrbitalPoligono11A")
        Me.SubmenuAplicarTrampaOrbitalPoligono11A.Name = "SubmenuAplicarTrampaOrbitalPoligono11A"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalPoligono12A, "SubmenuAplicarTrampaOrbitalPoligono12A")
        Me.SubmenuAplicarTrampaOrbitalPoligono12A.Name = "SubmenuAplicarTrampaOrbitalPoligono12A"
        resources.ApplyResources(Me.ToolStripSeparator71, "ToolStripSeparator71")
        Me.ToolStripSeparator71.Name = "ToolStripSeparator71"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalCirculoA, "SubmenuAplicarTrampaOrbitalCirculoA")
        Me.SubmenuAplicarTrampaOrbitalCirculoA.Name = "SubmenuAplicarTrampaOrbitalCirculoA"
        resources.ApplyResources(Me.ToolStripSeparator70, "ToolStripSeparator70")
        Me.ToolStripSeparator70.Name = "ToolStripSeparator70"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalEstrellasSolidas, "SubmenuAplicarTrampaOrbitalEstrellasSolidas")
        Me.SubmenuAplicarTrampaOrbitalEstrellasSolidas.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAplicarTrampaOrbitalEstrella02, Me.SubmenuAplicarTrampaOrbitalEstrella03, Me.SubmenuAplicarTrampaOrbitalEstrella04, Me.SubmenuAplicarTrampaOrbitalEstrella05, Me.SubmenuAplicarTrampaOrbitalEstrella05Thick, Me.SubmenuAplicarTrampaOrbitalEstrella05Slim, Me.SubmenuAplicarTrampaOrbitalEstrella06, Me.SubmenuAplicarTrampaOrbitalEstrella07, Me.SubmenuAplicarTrampaOrbitalEstrella08, Me.SubmenuAplicarTrampaOrbitalEstrella09, Me.SubmenuAplicarTrampaOrbitalEstrella10, Me.SubmenuAplicarTrampaOrbitalEstrella11, Me.SubmenuAplicarTrampaOrbitalEstrella12})
        Me.SubmenuAplicarTrampaOrbitalEstrellasSolidas.Name = "SubmenuAplicarTrampaOrbitalEstrellasSolidas"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalEstrella02, "SubmenuAplicarTrampaOrbitalEstrella02")
        Me.SubmenuAplicarTrampaOrbitalEstrella02.Name = "SubmenuAplicarTrampaOrbitalEstrella02"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalEstrella03, "SubmenuAplicarTrampaOrbitalEstrella03")
        Me.SubmenuAplicarTrampaOrbitalEstrella03.Name = "SubmenuAplicarTrampaOrbitalEstrella03"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalEstrella04, "SubmenuAplicarTrampaOrbitalEstrella04")
        Me.SubmenuAplicarTrampaOrbitalEstrella04.Name = "SubmenuAplicarTrampaOrbitalEstrella04"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalEstrella05, "SubmenuAplicarTrampaOrbitalEstrella05")
        Me.SubmenuAplicarTrampaOrbitalEstrella05.Name = "SubmenuAplicarTrampaOrbitalEstrella05"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalEstrella05Thick, "SubmenuAplicarTrampaOrbitalEstrella05Thick")
        Me.SubmenuAplicarTrampaOrbitalEstrella05Thick.Name = "SubmenuAplicarTrampaOrbitalEstrella05Thick"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalEstrella05Slim, "SubmenuAplicarTrampaOrbitalEstrella05Slim")
        Me.SubmenuAplicarTrampaOrbitalEstrella05Slim.Name = "SubmenuAplicarTrampaOrbitalEstrella05Slim"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalEstrella06, "SubmenuAplicarTrampaOrbitalEstrella06")
        Me.SubmenuAplicarTrampaOrbitalEstrella06.Name = "SubmenuAplicarTrampaOrbitalEstrella06"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalEstrella07, "SubmenuAplicarTrampaOrbitalEstrella07")
        Me.SubmenuAplicarTrampaOrbitalEstrella07.Name = "SubmenuAplicarTrampaOrbitalEstrella07"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalEstrella08, "SubmenuAplicarTrampaOrbitalEstrella08")
        Me.SubmenuAplicarTrampaOrbitalEstrella08.Name = "SubmenuAplicarTrampaOrbitalEstrella08"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalEstrella09, "SubmenuAplicarTrampaOrbitalEstrella09")
        Me.SubmenuAplicarTrampaOrbitalEstrella09.Name = "SubmenuAplicarTrampaOrbitalEstrella09"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalEstrella10, "SubmenuAplicarTrampaOrbitalEstrella10")
        Me.SubmenuAplicarTrampaOrbitalEstrella10.Name = "SubmenuAplicarTrampaOrbitalEstrella10"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalEstrella11, "SubmenuAplicarTrampaOrbitalEstrella11")
        Me.SubmenuAplicarTrampaOrbitalEstrella11.Name = "SubmenuAplicarTrampaOrbitalEstrella11"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalEstrella12, "SubmenuAplicarTrampaOrbitalEstrella12")
        Me.SubmenuAplicarTrampaOrbitalEstrella12.Name = "SubmenuAplicarTrampaOrbitalEstrella12"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalEstrellasAnulares, "SubmenuAplicarTrampaOrbitalEstrellasAnulares")
        Me.SubmenuAplicarTrampaOrbitalEstrellasAnulares.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAplicarTrampaOrbitalEstrella02A, Me.SubmenuAplicarTrampaOrbitalEstrella03A, Me.SubmenuAplicarTrampaOrbitalEstrella04A, Me.SubmenuAplicarTrampaOrbitalEstrella05A, Me.SubmenuAplicarTrampaOrbitalEstrella05AThick, Me.SubmenuAplicarTrampaOrbitalEstrella05ASlim, Me.SubmenuAplicarTrampaOrbitalEstrella06A, Me.SubmenuAplicarTrampaOrbitalEstrella07A, Me.SubmenuAplicarTrampaOrbitalEstrella08A, Me.SubmenuAplicarTrampaOrbitalEstrella09A, Me.SubmenuAplicarTrampaOrbitalEstrella10A, Me.SubmenuAplicarTrampaOrbitalEstrella11A, Me.SubmenuAplicarTrampaOrbitalEstrella12A})
        Me.SubmenuAplicarTrampaOrbitalEstrellasAnulares.Name = "SubmenuAplicarTrampaOrbitalEstrellasAnulares"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalEstrella02A, "SubmenuAplicarTrampaOrbitalEstrella02A")
        Me.SubmenuAplicarTrampaOrbitalEstrella02A.Name = "SubmenuAplicarTrampaOrbitalEstrella02A"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalEstrella03A, "SubmenuAplicarTrampaOrbitalEstrella03A")
        Me.SubmenuAplicarTrampaOrbitalEstrella03A.Name = "SubmenuAplicarTrampaOrbitalEstrella03A"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalEstrella04A, "SubmenuAplicarTrampaOrbitalEstrella04A")
        Me.SubmenuAplicarTrampaOrbitalEstrella04A.Name = "SubmenuAplicarTrampaOrbitalEstrella04A"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalEstrella05A, "SubmenuAplicarTrampaOrbitalEstrella05A")
        Me.SubmenuAplicarTrampaOrbitalEstrella05A.Name = "SubmenuAplicarTrampaOrbitalEstrella05A"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalEstrella05AThick, "SubmenuAplicarTrampaOrbitalEstrella05AThick")
        Me.SubmenuAplicarTrampaOrbitalEstrella05AThick.Name = "SubmenuAplicarTrampaOrbitalEstrella05AThick"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalEstrella05ASlim, "SubmenuAplicarTrampaOrbitalEstrella05ASlim")
        Me.SubmenuAplicarTrampaOrbitalEstrella05ASlim.Name = "SubmenuAplicarTrampaOrbitalEstrella05ASlim"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalEstrella06A, "SubmenuAplicarTrampaOrbitalEstrella06A")
        Me.SubmenuAplicarTrampaOrbitalEstrella06A.Name = "SubmenuAplicarTrampaOrbitalEstrella06A"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalEstrella07A, "SubmenuAplicarTrampaOrbitalEstrella07A")
        Me.SubmenuAplicarTrampaOrbitalEstrella07A.Name = "SubmenuAplicarTrampaOrbitalEstrella07A"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalEstrella08A, "SubmenuAplicarTrampaOrbitalEstrella08A")
        Me.SubmenuAplicarTrampaOrbitalEstrella08A.Name = "SubmenuAplicarTrampaOrbitalEstrella08A"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalEstrella09A, "SubmenuAplicarTrampaOrbitalEstrella09A")
        Me.SubmenuAplicarTrampaOrbitalEstrella09A.Name = "SubmenuAplicarTrampaOrbitalEstrella09A"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalEstrella10A, "SubmenuAplicarTrampaOrbitalEstrella10A")
        Me.SubmenuAplicarTrampaOrbitalEstrella10A.Name = "SubmenuAplicarTrampaOrbitalEstrella10A"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalEstrella11A, "SubmenuAplicarTrampaOrbitalEstrella11A")
        Me.SubmenuAplicarTrampaOrbitalEstrella11A.Name = "SubmenuAplicarTrampaOrbitalEstrella11A"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalEstrella12A, "SubmenuAplicarTrampaOrbitalEstrella12A")
        Me.SubmenuAplicarTrampaOrbitalEstrella12A.Name = "SubmenuAplicarTrampaOrbitalEstrella12A"
        resources.ApplyResources(Me.ToolStripSeparator30, "ToolStripSeparator30")
        Me.ToolStripSeparator30.Name = "ToolStripSeparator30"
        resources.ApplyResources(Me.SubmenuAplicarTrampaOrbitalCorazonesSolidos, "SubmenuAplicarTrampaOrbitalCorazonesSolidos")
        Me.SubmenuAplicarTrampaOrbitalCorazonesSolidos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAplicarTrampaOrbitalCorazon, Me.SubmenuAplicarTrampaOrbitalCardioide})
        Me.SubmenuAplicarTrampaOrbitalCorazonesSolidos.Name = "SubmenuAplicarTrampaOrbitalCorazonesSolidos"

    End Sub

End Class
