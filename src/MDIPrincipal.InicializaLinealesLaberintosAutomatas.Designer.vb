Partial Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart6()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(MDIPrincipal))
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronCurvas00, "SubmenuLinealesCargarPatronCurvas00")
        Me.SubmenuLinealesCargarPatronCurvas00.Name = "SubmenuLinealesCargarPatronCurvas00"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronCurvas01, "SubmenuLinealesCargarPatronCurvas01")
        Me.SubmenuLinealesCargarPatronCurvas01.Name = "SubmenuLinealesCargarPatronCurvas01"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronCurvas02, "SubmenuLinealesCargarPatronCurvas02")
        Me.SubmenuLinealesCargarPatronCurvas02.Name = "SubmenuLinealesCargarPatronCurvas02"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronCurvas03, "SubmenuLinealesCargarPatronCurvas03")
        Me.SubmenuLinealesCargarPatronCurvas03.Name = "SubmenuLinealesCargarPatronCurvas03"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronCurvas04, "SubmenuLinealesCargarPatronCurvas04")
        Me.SubmenuLinealesCargarPatronCurvas04.Name = "SubmenuLinealesCargarPatronCurvas04"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronCurvas05, "SubmenuLinealesCargarPatronCurvas05")
        Me.SubmenuLinealesCargarPatronCurvas05.Name = "SubmenuLinealesCargarPatronCurvas05"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronEspirales, "SubmenuLinealesCargarPatronEspirales")
        Me.SubmenuLinealesCargarPatronEspirales.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuLinealesCargarPatronEspirales00, Me.SubmenuLinealesCargarPatronEspirales01})
        Me.SubmenuLinealesCargarPatronEspirales.Name = "SubmenuLinealesCargarPatronEspirales"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronEspirales00, "SubmenuLinealesCargarPatronEspirales00")
        Me.SubmenuLinealesCargarPatronEspirales00.Name = "SubmenuLinealesCargarPatronEspirales00"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronEspirales01, "SubmenuLinealesCargarPatronEspirales01")
        Me.SubmenuLinealesCargarPatronEspirales01.Name = "SubmenuLinealesCargarPatronEspirales01"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronTriangulos, "SubmenuLinealesCargarPatronTriangulos")
        Me.SubmenuLinealesCargarPatronTriangulos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuLinealesCargarPatronTriangulos00, Me.SubmenuLinealesCargarPatronTriangulos01, Me.SubmenuLinealesCargarPatronTriangulos02})
        Me.SubmenuLinealesCargarPatronTriangulos.Name = "SubmenuLinealesCargarPatronTriangulos"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronTriangulos00, "SubmenuLinealesCargarPatronTriangulos00")
        Me.SubmenuLinealesCargarPatronTriangulos00.Name = "SubmenuLinealesCargarPatronTriangulos00"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronTriangulos01, "SubmenuLinealesCargarPatronTriangulos01")
        Me.SubmenuLinealesCargarPatronTriangulos01.Name = "SubmenuLinealesCargarPatronTriangulos01"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronTriangulos02, "SubmenuLinealesCargarPatronTriangulos02")
        Me.SubmenuLinealesCargarPatronTriangulos02.Name = "SubmenuLinealesCargarPatronTriangulos02"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronCuadrados, "SubmenuLinealesCargarPatronCuadrados")
        Me.SubmenuLinealesCargarPatronCuadrados.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuLinealesCargarPatronCuadrados00, Me.SubmenuLinealesCargarPatronCuadrados01, Me.SubmenuLinealesCargarPatronCuadrados02, Me.SubmenuLinealesCargarPatronCuadrados03, Me.SubmenuLinealesCargarPatronCuadrados04, Me.SubmenuLinealesCargarPatronCuadrados05, Me.SubmenuLinealesCargarPatronCuadrados06, Me.SubmenuLinealesCargarPatronCuadrados07})
        Me.SubmenuLinealesCargarPatronCuadrados.Name = "SubmenuLinealesCargarPatronCuadrados"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronCuadrados00, "SubmenuLinealesCargarPatronCuadrados00")
        Me.SubmenuLinealesCargarPatronCuadrados00.Name = "SubmenuLinealesCargarPatronCuadrados00"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronCuadrados01, "SubmenuLinealesCargarPatronCuadrados01")
        Me.SubmenuLinealesCargarPatronCuadrados01.Name = "SubmenuLinealesCargarPatronCuadrados01"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronCuadrados02, "SubmenuLinealesCargarPatronCuadrados02")
        Me.SubmenuLinealesCargarPatronCuadrados02.Name = "SubmenuLinealesCargarPatronCuadrados02"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronCuadrados03, "SubmenuLinealesCargarPatronCuadrados03")
        Me.SubmenuLinealesCargarPatronCuadrados03.Name = "SubmenuLinealesCargarPatronCuadrados03"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronCuadrados04, "SubmenuLinealesCargarPatronCuadrados04")
        Me.SubmenuLinealesCargarPatronCuadrados04.Name = "SubmenuLinealesCargarPatronCuadrados04"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronCuadrados05, "SubmenuLinealesCargarPatronCuadrados05")
        Me.SubmenuLinealesCargarPatronCuadrados05.Name = "SubmenuLinealesCargarPatronCuadrados05"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronCuadrados06, "SubmenuLinealesCargarPatronCuadrados06")
        Me.SubmenuLinealesCargarPatronCuadrados06.Name = "SubmenuLinealesCargarPatronCuadrados06"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronCuadrados07, "SubmenuLinealesCargarPatronCuadrados07")
        Me.SubmenuLinealesCargarPatronCuadrados07.Name = "SubmenuLinealesCargarPatronCuadrados07"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronBiomorfos, "SubmenuLinealesCargarPatronBiomorfos")
        Me.SubmenuLinealesCargarPatronBiomorfos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuLinealesCargarPatronBiomorfos00, Me.SubmenuLinealesCargarPatronBiomorfos01, Me.SubmenuLinealesCargarPatronBiomorfos02, Me.SubmenuLinealesCargarPatronBiomorfos03, Me.SubmenuLinealesCargarPatronBiomorfos04, Me.SubmenuLinealesCargarPatronBiomorfos05, Me.SubmenuLinealesCargarPatronBiomorfos06})
        Me.SubmenuLinealesCargarPatronBiomorfos.Name = "SubmenuLinealesCargarPatronBiomorfos"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronBiomorfos00, "SubmenuLinealesCargarPatronBiomorfos00")
        Me.SubmenuLinealesCargarPatronBiomorfos00.Name = "SubmenuLinealesCargarPatronBiomorfos00"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronBiomorfos01, "SubmenuLinealesCargarPatronBiomorfos01")
        Me.SubmenuLinealesCargarPatronBiomorfos01.Name = "SubmenuLinealesCargarPatronBiomorfos01"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronBiomorfos02, "SubmenuLinealesCargarPatronBiomorfos02")
        Me.SubmenuLinealesCargarPatronBiomorfos02.Name = "SubmenuLinealesCargarPatronBiomorfos02"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronBiomorfos03, "SubmenuLinealesCargarPatronBiomorfos03")
        Me.SubmenuLinealesCargarPatronBiomorfos03.Name = "SubmenuLinealesCargarPatronBiomorfos03"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronBiomorfos04, "SubmenuLinealesCargarPatronBiomorfos04")
        Me.SubmenuLinealesCargarPatronBiomorfos04.Name = "SubmenuLinealesCargarPatronBiomorfos04"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronBiomorfos05, "SubmenuLinealesCargarPatronBiomorfos05")
        Me.SubmenuLinealesCargarPatronBiomorfos05.Name = "SubmenuLinealesCargarPatronBiomorfos05"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronBiomorfos06, "SubmenuLinealesCargarPatronBiomorfos06")
        Me.SubmenuLinealesCargarPatronBiomorfos06.Name = "SubmenuLinealesCargarPatronBiomorfos06"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronTapices, "SubmenuLinealesCargarPatronTapices")
        Me.SubmenuLinealesCargarPatronTapices.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuLinealesCargarPatronTapices00})
        Me.SubmenuLinealesCargarPatronTapices.Name = "SubmenuLinealesCargarPatronTapices"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronTapices00, "SubmenuLinealesCargarPatronTapices00")
        Me.SubmenuLinealesCargarPatronTapices00.Name = "SubmenuLinealesCargarPatronTapices00"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronAleatorios, "SubmenuLinealesCargarPatronAleatorios")
        Me.SubmenuLinealesCargarPatronAleatorios.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuLinealesCargarPatronAleatorios00, Me.SubmenuLinealesCargarPatronAleatorios01, Me.SubmenuLinealesCargarPatronAleatorios02, Me.SubmenuLinealesCargarPatronAleatorios03, Me.SubmenuLinealesCargarPatronAleatorios04, Me.SubmenuLinealesCargarPatronAleatorios05})
        Me.SubmenuLinealesCargarPatronAleatorios.Name = "SubmenuLinealesCargarPatronAleatorios"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronAleatorios00, "SubmenuLinealesCargarPatronAleatorios00")
        Me.SubmenuLinealesCargarPatronAleatorios00.Name = "SubmenuLinealesCargarPatronAleatorios00"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronAleatorios01, "SubmenuLinealesCargarPatronAleatorios01")
        Me.SubmenuLinealesCargarPatronAleatorios01.Name = "SubmenuLinealesCargarPatronAleatorios01"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronAleatorios02, "SubmenuLinealesCargarPatronAleatorios02")
        Me.SubmenuLinealesCargarPatronAleatorios02.Name = "SubmenuLinealesCargarPatronAleatorios02"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronAleatorios03, "SubmenuLinealesCargarPatronAleatorios03")
        Me.SubmenuLinealesCargarPatronAleatorios03.Name = "SubmenuLinealesCargarPatronAleatorios03"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronAleatorios04, "SubmenuLinealesCargarPatronAleatorios04")
        Me.SubmenuLinealesCargarPatronAleatorios04.Name = "SubmenuLinealesCargarPatronAleatorios04"
        resources.ApplyResources(Me.SubmenuLinealesCargarPatronAleatorios05, "SubmenuLinealesCargarPatronAleatorios05")
        Me.SubmenuLinealesCargarPatronAleatorios05.Name = "SubmenuLinealesCargarPatronAleatorios05"
        resources.ApplyResources(Me.ToolStripSeparator60, "ToolStripSeparator60")
        Me.ToolStripSeparator60.Name = "ToolStripSeparator60"
        resources.ApplyResources(Me.SubmenuLinealesAñadirPunto, "SubmenuLinealesAñadirPunto")
        Me.SubmenuLinealesAñadirPunto.Name = "SubmenuLinealesAñadirPunto"
        resources.ApplyResources(Me.SubmenuLinealesEliminarPunto, "SubmenuLinealesEliminarPunto")
        Me.SubmenuLinealesEliminarPunto.Name = "SubmenuLinealesEliminarPunto"
        resources.ApplyResources(Me.ToolStripSeparator53, "ToolStripSeparator53")
        Me.ToolStripSeparator53.Name = "ToolStripSeparator53"
        resources.ApplyResources(Me.SubmenuLinealesMostrarCuadricula, "SubmenuLinealesMostrarCuadricula")
        Me.SubmenuLinealesMostrarCuadricula.Checked = True
        Me.SubmenuLinealesMostrarCuadricula.CheckOnClick = True
        Me.SubmenuLinealesMostrarCuadricula.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SubmenuLinealesMostrarCuadricula.Name = "SubmenuLinealesMostrarCuadricula"
        resources.ApplyResources(Me.SubmenuLinealesAjustarCuadricula, "SubmenuLinealesAjustarCuadricula")
        Me.SubmenuLinealesAjustarCuadricula.Checked = True
        Me.SubmenuLinealesAjustarCuadricula.CheckOnClick = True
        Me.SubmenuLinealesAjustarCuadricula.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SubmenuLinealesAjustarCuadricula.Name = "SubmenuLinealesAjustarCuadricula"
        resources.ApplyResources(Me.ToolStripSeparator52, "ToolStripSeparator52")
        Me.ToolStripSeparator52.Name = "ToolStripSeparator52"
        resources.ApplyResources(Me.SubmenuLinealesDibujarIteraciones, "SubmenuLinealesDibujarIteraciones")
        Me.SubmenuLinealesDibujarIteraciones.CheckOnClick = True
        Me.SubmenuLinealesDibujarIteraciones.Name = "SubmenuLinealesDibujarIteraciones"
        resources.ApplyResources(Me.SubmenuLinealesInvertir, "SubmenuLinealesInvertir")
        Me.SubmenuLinealesInvertir.CheckOnClick = True
        Me.SubmenuLinealesInvertir.Name = "SubmenuLinealesInvertir"
        resources.ApplyResources(Me.ToolStripSeparator56, "ToolStripSeparator56")
        Me.ToolStripSeparator56.Name = "ToolStripSeparator56"
        resources.ApplyResources(Me.SubmenuLinealesColorearFondoDeColor, "SubmenuLinealesColorearFondoDeColor")
        Me.SubmenuLinealesColorearFondoDeColor.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuLinealesColorearFondoDeTransparente, Me.ToolStripSeparator59, Me.SubmenuLinealesColorearFondoDeNegro, Me.SubmenuLinealesColorearFondoDeGris, Me.SubmenuLinealesColorearFondoDeBlanco, Me.SubmenuLinealesColorearFondoDeRojo, Me.SubmenuLinealesColorearFondoDeVerde, Me.SubmenuLinealesColorearFondoDeAzul, Me.SubmenuLinealesColorearFondoDeCian, Me.SubmenuLinealesColorearFondoDeMagenta, Me.SubmenuLinealesColorearFondoDeAmarillo, Me.ToolStripSeparator58, Me.SubmenuLinealesColorearFondoDePersonalizado})
        Me.SubmenuLinealesColorearFondoDeColor.Name = "SubmenuLinealesColorearFondoDeColor"
        resources.ApplyResources(Me.SubmenuLinealesColorearFondoDeTransparente, "SubmenuLinealesColorearFondoDeTransparente")
        Me.SubmenuLinealesColorearFondoDeTransparente.Name = "SubmenuLinealesColorearFondoDeTransparente"
        resources.ApplyResources(Me.ToolStripSeparator59, "ToolStripSeparator59")
        Me.ToolStripSeparator59.Name = "ToolStripSeparator59"
        resources.ApplyResources(Me.SubmenuLinealesColorearFondoDeNegro, "SubmenuLinealesColorearFondoDeNegro")
        Me.SubmenuLinealesColorearFondoDeNegro.Name = "SubmenuLinealesColorearFondoDeNegro"
        resources.ApplyResources(Me.SubmenuLinealesColorearFondoDeGris, "SubmenuLinealesColorearFondoDeGris")
        Me.SubmenuLinealesColorearFondoDeGris.Name = "SubmenuLinealesColorearFondoDeGris"
        resources.ApplyResources(Me.SubmenuLinealesColorearFondoDeBlanco, "SubmenuLinealesColorearFondoDeBlanco")
        Me.SubmenuLinealesColorearFondoDeBlanco.Name = "SubmenuLinealesColorearFondoDeBlanco"
        resources.ApplyResources(Me.SubmenuLinealesColorearFondoDeRojo, "SubmenuLinealesColorearFondoDeRojo")
        Me.SubmenuLinealesColorearFondoDeRojo.Name = "SubmenuLinealesColorearFondoDeRojo"
        resources.ApplyResources(Me.SubmenuLinealesColorearFondoDeVerde, "SubmenuLinealesColorearFondoDeVerde")
        Me.SubmenuLinealesColorearFondoDeVerde.Name = "SubmenuLinealesColorearFondoDeVerde"
        resources.ApplyResources(Me.SubmenuLinealesColorearFondoDeAzul, "SubmenuLinealesColorearFondoDeAzul")
        Me.SubmenuLinealesColorearFondoDeAzul.Name = "SubmenuLinealesColorearFondoDeAzul"
        resources.ApplyResources(Me.SubmenuLinealesColorearFondoDeCian, "SubmenuLinealesColorearFondoDeCian")
        Me.SubmenuLinealesColorearFondoDeCian.Name = "SubmenuLinealesColorearFondoDeCian"
        resources.ApplyResources(Me.SubmenuLinealesColorearFondoDeMagenta, "SubmenuLinealesColorearFondoDeMagenta")
        Me.SubmenuLinealesColorearFondoDeMagenta.Name = "SubmenuLinealesColorearFondoDeMagenta"
        resources.ApplyResources(Me.SubmenuLinealesColorearFondoDeAmarillo, "SubmenuLinealesColorearFondoDeAmarillo")
        Me.SubmenuLinealesColorearFondoDeAmarillo.Name = "SubmenuLinealesColorearFondoDeAmarillo"
        resources.ApplyResources(Me.ToolStripSeparator58, "ToolStripSeparator58")
        Me.ToolStripSeparator58.Name = "ToolStripSeparator58"
        resources.ApplyResources(Me.SubmenuLinealesColorearFondoDePersonalizado, "SubmenuLinealesColorearFondoDePersonalizado")
        Me.SubmenuLinealesColorearFondoDePersonalizado.Name = "SubmenuLinealesColorearFondoDePersonalizado"
        resources.ApplyResources(Me.SubmenuLinealesColorearLineasDeColor, "SubmenuLinealesColorearLineasDeColor")
        Me.SubmenuLinealesColorearLineasDeColor.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuLinealesColorearLineaDeNegro, Me.SubmenuLinealesColorearLineaDeGris, Me.SubmenuLinealesColorearLineaDeBlanco, Me.SubmenuLinealesColorearLineaDeRojo, Me.SubmenuLinealesColorearLineaDeVerde, Me.SubmenuLinealesColorearLineaDeAzul, Me.SubmenuLinealesColorearLineaDeCian, Me.SubmenuLinealesColorearLineaDeMagenta, Me.SubmenuLinealesColorearLineaDeAmarillo, Me.ToolStripSeparator55, Me.SubmenuLinealesColorearLineaDePersonalizado})
        Me.SubmenuLinealesColorearLineasDeColor.Name = "SubmenuLinealesColorearLineasDeColor"
        resources.ApplyResources(Me.SubmenuLinealesColorearLineaDeNegro, "SubmenuLinealesColorearLineaDeNegro")
        Me.SubmenuLinealesColorearLineaDeNegro.Name = "SubmenuLinealesColorearLineaDeNegro"
        resources.ApplyResources(Me.SubmenuLinealesColorearLineaDeGris, "SubmenuLinealesColorearLineaDeGris")
        Me.SubmenuLinealesColorearLineaDeGris.Name = "SubmenuLinealesColorearLineaDeGris"
        resources.ApplyResources(Me.SubmenuLinealesColorearLineaDeBlanco, "SubmenuLinealesColorearLineaDeBlanco")
        Me.SubmenuLinealesColorearLineaDeBlanco.Name = "SubmenuLinealesColorearLineaDeBlanco"
        resources.ApplyResources(Me.SubmenuLinealesColorearLineaDeRojo, "SubmenuLinealesColorearLineaDeRojo")
        Me.SubmenuLinealesColorearLineaDeRojo.Name = "SubmenuLinealesColorearLineaDeRojo"
        resources.ApplyResources(Me.SubmenuLinealesColorearLineaDeVerde, "SubmenuLinealesColorearLineaDeVerde")
        Me.SubmenuLinealesColorearLineaDeVerde.Name = "SubmenuLinealesColorearLineaDeVerde"
        resources.ApplyResources(Me.SubmenuLinealesColorearLineaDeAzul, "SubmenuLinealesColorearLineaDeAzul")
        Me.SubmenuLinealesColorearLineaDeAzul.Name = "SubmenuLinealesColorearLineaDeAzul"
        resources.ApplyResources(Me.SubmenuLinealesColorearLineaDeCian, "SubmenuLinealesColorearLineaDeCian")
        Me.SubmenuLinealesColorearLineaDeCian.Name = "SubmenuLinealesColorearLineaDeCian"
        resources.ApplyResources(Me.SubmenuLinealesColorearLineaDeMagenta, "SubmenuLinealesColorearLineaDeMagenta")
        Me.SubmenuLinealesColorearLineaDeMagenta.Name = "SubmenuLinealesColorearLineaDeMagenta"
        resources.ApplyResources(Me.SubmenuLinealesColorearLineaDeAmarillo, "SubmenuLinealesColorearLineaDeAmarillo")
        Me.SubmenuLinealesColorearLineaDeAmarillo.Name = "SubmenuLinealesColorearLineaDeAmarillo"
        resources.ApplyResources(Me.ToolStripSeparator55, "ToolStripSeparator55")
        Me.ToolStripSeparator55.Name = "ToolStripSeparator55"
        resources.ApplyResources(Me.SubmenuLinealesColorearLineaDePersonalizado, "SubmenuLinealesColorearLineaDePersonalizado")
        Me.SubmenuLinealesColorearLineaDePersonalizado.Name = "SubmenuLinealesColorearLineaDePersonalizado"
        resources.ApplyResources(Me.SubmenuLinealesColorearLineaDePaleta, "SubmenuLinealesColorearLineaDePaleta")
        Me.SubmenuLinealesColorearLineaDePaleta.Checked = True
        Me.SubmenuLinealesColorearLineaDePaleta.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SubmenuLinealesColorearLineaDePaleta.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuLinealesColorearLineaDePaletaIntegrada, Me.SubmenuLinealesColorearLineaDePaletaExterna, Me.SubmenuLinealesColorearLineaDePaletaPersonalizada})
        Me.SubmenuLinealesColorearLineaDePaleta.Name = "SubmenuLinealesColorearLineaDePaleta"
        resources.ApplyResources(Me.SubmenuLinealesColorearLineaDePaletaIntegrada, "SubmenuLinealesColorearLineaDePaletaIntegrada")
        Me.SubmenuLinealesColorearLineaDePaletaIntegrada.Name = "SubmenuLinealesColorearLineaDePaletaIntegrada"
        resources.ApplyResources(Me.SubmenuLinealesColorearLineaDePaletaExterna, "SubmenuLinealesColorearLineaDePaletaExterna")
        Me.SubmenuLinealesColorearLineaDePaletaExterna.Name = "SubmenuLinealesColorearLineaDePaletaExterna"
        resources.ApplyResources(Me.SubmenuLinealesColorearLineaDePaletaPersonalizada, "SubmenuLinealesColorearLineaDePaletaPersonalizada")
        Me.SubmenuLinealesColorearLineaDePaletaPersonalizada.Name = "SubmenuLinealesColorearLineaDePaletaPersonalizada"
        resources.ApplyResources(Me.ToolStripSeparator54, "ToolStripSeparator54")
        Me.ToolStripSeparator54.Name = "ToolStripSeparator54"
        resources.ApplyResources(Me.SubmenuLinealesCalcular, "SubmenuLinealesCalcular")
        Me.SubmenuLinealesCalcular.Name = "SubmenuLinealesCalcular"
        resources.ApplyResources(Me.SubmenuLinealesInterrumpirCalculo, "SubmenuLinealesInterrumpirCalculo")
        Me.SubmenuLinealesInterrumpirCalculo.Name = "SubmenuLinealesInterrumpirCalculo"
        resources.ApplyResources(Me.SubmenuLinealesLimpiar, "SubmenuLinealesLimpiar")
        Me.SubmenuLinealesLimpiar.Name = "SubmenuLinealesLimpiar"
        resources.ApplyResources(Me.ToolStripSeparator75, "ToolStripSeparator75")
        Me.ToolStripSeparator75.Name = "ToolStripSeparator75"
        resources.ApplyResources(Me.SubmenuLinealesCalcularDimensionFractal, "SubmenuLinealesCalcularDimensionFractal")
        Me.SubmenuLinealesCalcularDimensionFractal.Name = "SubmenuLinealesCalcularDimensionFractal"
        resources.ApplyResources(Me.SubmenuLinealesCalcularDimensionFractal_RA, "SubmenuLinealesCalcularDimensionFractal_RA")
        Me.SubmenuLinealesCalcularDimensionFractal_RA.Name = "SubmenuLinealesCalcularDimensionFractal_RA"
        resources.ApplyResources(Me.ToolStripSeparator61, "ToolStripSeparator61")
        Me.ToolStripSeparator61.Name = "ToolStripSeparator61"
        resources.ApplyResources(Me.SubmenuLinealesGuardarImagen, "SubmenuLinealesGuardarImagen")
        Me.SubmenuLinealesGuardarImagen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuLinealesGuardarImagen_0_F, Me.SubmenuLinealesGuardarImagen_1_FP, Me.SubmenuLinealesGuardarImagen_2_FF, Me.SubmenuLinealesGuardarImagen_3_CF, Me.SubmenuLinealesGuardarImagen_4_CP, Me.ToolStripSeparator57, Me.SubmenuLinealesGuardarImagen_5_FFP, Me.SubmenuLinealesGuardarImagen_6_CFP})
        Me.SubmenuLinealesGuardarImagen.Name = "SubmenuLinealesGuardarImagen"
        resources.ApplyResources(Me.SubmenuLinealesGuardarImagen_0_F, "SubmenuLinealesGuardarImagen_0_F")
        Me.SubmenuLinealesGuardarImagen_0_F.Name = "SubmenuLinealesGuardarImagen_0_F"
        resources.ApplyResources(Me.SubmenuLinealesGuardarImagen_1_FP, "SubmenuLinealesGuardarImagen_1_FP")
        Me.SubmenuLinealesGuardarImagen_1_FP.Name = "SubmenuLinealesGuardarImagen_1_FP"
        resources.ApplyResources(Me.SubmenuLinealesGuardarImagen_2_FF, "SubmenuLinealesGuardarImagen_2_FF")
        Me.SubmenuLinealesGuardarImagen_2_FF.Name = "SubmenuLinealesGuardarImagen_2_FF"
        resources.ApplyResources(Me.SubmenuLinealesGuardarImagen_3_CF, "SubmenuLinealesGuardarImagen_3_CF")
        Me.SubmenuLinealesGuardarImagen_3_CF.Name = "SubmenuLinealesGuardarImagen_3_CF"
        resources.ApplyResources(Me.SubmenuLinealesGuardarImagen_4_CP, "SubmenuLinealesGuardarImagen_4_CP")
        Me.SubmenuLinealesGuardarImagen_4_CP.Name = "SubmenuLinealesGuardarImagen_4_CP"
        resources.ApplyResources(Me.ToolStripSeparator57, "ToolStripSeparator57")
        Me.ToolStripSeparator57.Name = "ToolStripSeparator57"
        resources.ApplyResources(Me.SubmenuLinealesGuardarImagen_5_FFP, "SubmenuLinealesGuardarImagen_5_FFP")
        Me.SubmenuLinealesGuardarImagen_5_FFP.Name = "SubmenuLinealesGuardarImagen_5_FFP"
        resources.ApplyResources(Me.SubmenuLinealesGuardarImagen_6_CFP, "SubmenuLinealesGuardarImagen_6_CFP")
        Me.SubmenuLinealesGuardarImagen_6_CFP.Name = "SubmenuLinealesGuardarImagen_6_CFP"
        resources.ApplyResources(Me.ToolStripSeparator97, "ToolStripSeparator97")
        Me.ToolStripSeparator97.Name = "ToolStripSeparator97"
        resources.ApplyResources(Me.SubmenuLinealesMinimizar, "SubmenuLinealesMinimizar")
        Me.SubmenuLinealesMinimizar.Name = "SubmenuLinealesMinimizar"
        resources.ApplyResources(Me.SubmenuLinealesRestaurar, "SubmenuLinealesRestaurar")
        Me.SubmenuLinealesRestaurar.Name = "SubmenuLinealesRestaurar"
        resources.ApplyResources(Me.SubmenuLinealesCerrar, "SubmenuLinealesCerrar")
        Me.SubmenuLinealesCerrar.Name = "SubmenuLinealesCerrar"
        resources.ApplyResources(Me.BTNCerrarVistaPrevia, "BTNCerrarVistaPrevia")
        Me.BTNCerrarVistaPrevia.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.BTNCerrarVistaPrevia.CheckOnClick = True
        Me.BTNCerrarVistaPrevia.Name = "BTNCerrarVistaPrevia"
        resources.ApplyResources(Me.MenuDiseñadorLaberintos, "MenuDiseñadorLaberintos")
        Me.MenuDiseñadorLaberintos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuLaberintoNuevo, Me.SubmenuLaberintoNuevoBucles, Me.SubmenuLaberintoNuevoTamaño, Me.SubmenuLaberintoNuevoAnchuraPasillo, Me.ToolStripSeparator108, Me.SubmenuLaberintosMostrarSalida_Directa, Me.SubmenuLaberintosOcultarRutaSalida, Me.SubmenuLaberintosMostrarSalida_Animacion, Me.ToolStripSeparator106, Me.SubmenuLaberintosBuscarSalida, Me.ToolStripSeparator107, Me.SubmenuLaberintosGuardarImagen, Me.ToolStripSeparator109, Me.SubmenuLaberintosMinimizar, Me.SubmenuLaberintosRestaurar, Me.SubmenuLaberintosCerrar})
        Me.MenuDiseñadorLaberintos.ForeColor = System.Drawing.Color.Navy
        Me.MenuDiseñadorLaberintos.Name = "MenuDiseñadorLaberintos"
        resources.ApplyResources(Me.SubmenuLaberintoNuevo, "SubmenuLaberintoNuevo")
        Me.SubmenuLaberintoNuevo.Name = "SubmenuLaberintoNuevo"
        resources.ApplyResources(Me.SubmenuLaberintoNuevoBucles, "SubmenuLaberintoNuevoBucles")
        Me.SubmenuLaberintoNuevoBucles.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuLaberintoNuevoBucles_00, Me.SubmenuLaberintoNuevoBucles_10, Me.SubmenuLaberintoNuevoBucles_20, Me.SubmenuLaberintoNuevoBucles_40})
        Me.SubmenuLaberintoNuevoBucles.Name = "SubmenuLaberintoNuevoBucles"
        resources.ApplyResources(Me.SubmenuLaberintoNuevoBucles_00, "SubmenuLaberintoNuevoBucles_00")
        Me.SubmenuLaberintoNuevoBucles_00.Name = "SubmenuLaberintoNuevoBucles_00"
        resources.ApplyResources(Me.SubmenuLaberintoNuevoBucles_10, "SubmenuLaberintoNuevoBucles_10")
        Me.SubmenuLaberintoNuevoBucles_10.Name = "SubmenuLaberintoNuevoBucles_10"
        resources.ApplyResources(Me.SubmenuLaberintoNuevoBucles_20, "SubmenuLaberintoNuevoBucles_20")
        Me.SubmenuLaberintoNuevoBucles_20.Name = "SubmenuLaberintoNuevoBucles_20"
        resources.ApplyResources(Me.SubmenuLaberintoNuevoBucles_40, "SubmenuLaberintoNuevoBucles_40")
        Me.SubmenuLaberintoNuevoBucles_40.Name = "SubmenuLaberintoNuevoBucles_40"
        resources.ApplyResources(Me.SubmenuLaberintoNuevoTamaño, "SubmenuLaberintoNuevoTamaño")
        Me.SubmenuLaberintoNuevoTamaño.Name = "SubmenuLaberintoNuevoTamaño"
        resources.ApplyResources(Me.SubmenuLaberintoNuevoAnchuraPasillo, "SubmenuLaberintoNuevoAnchuraPasillo")
        Me.SubmenuLaberintoNuevoAnchuraPasillo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuLaberintoCambiarAnchuraPasillo_04, Me.SubmenuLaberintoCambiarAnchuraPasillo_08, Me.SubmenuLaberintoCambiarAnchuraPasillo_16, Me.SubmenuLaberintoCambiarAnchuraPasillo_32})
        Me.SubmenuLaberintoNuevoAnchuraPasillo.Name = "SubmenuLaberintoNuevoAnchuraPasillo"
        resources.ApplyResources(Me.SubmenuLaberintoCambiarAnchuraPasillo_04, "SubmenuLaberintoCambiarAnchuraPasillo_04")
        Me.SubmenuLaberintoCambiarAnchuraPasillo_04.Name = "SubmenuLaberintoCambiarAnchuraPasillo_04"
        resources.ApplyResources(Me.SubmenuLaberintoCambiarAnchuraPasillo_08, "SubmenuLaberintoCambiarAnchuraPasillo_08")
        Me.SubmenuLaberintoCambiarAnchuraPasillo_08.Name = "SubmenuLaberintoCambiarAnchuraPasillo_08"
        resources.ApplyResources(Me.SubmenuLaberintoCambiarAnchuraPasillo_16, "SubmenuLaberintoCambiarAnchuraPasillo_16")
        Me.SubmenuLaberintoCambiarAnchuraPasillo_16.Name = "SubmenuLaberintoCambiarAnchuraPasillo_16"
        resources.ApplyResources(Me.SubmenuLaberintoCambiarAnchuraPasillo_32, "SubmenuLaberintoCambiarAnchuraPasillo_32")
        Me.SubmenuLaberintoCambiarAnchuraPasillo_32.Name = "SubmenuLaberintoCambiarAnchuraPasillo_32"
        resources.ApplyResources(Me.ToolStripSeparator108, "ToolStripSeparator108")
        Me.ToolStripSeparator108.Name = "ToolStripSeparator108"
        resources.ApplyResources(Me.SubmenuLaberintosMostrarSalida_Directa, "SubmenuLaberintosMostrarSalida_Directa")
        Me.SubmenuLaberintosMostrarSalida_Directa.Name = "SubmenuLaberintosMostrarSalida_Directa"
        resources.ApplyResources(Me.SubmenuLaberintosOcultarRutaSalida, "SubmenuLaberintosOcultarRutaSalida")
        Me.SubmenuLaberintosOcultarRutaSalida.Name = "SubmenuLaberintosOcultarRutaSalida"
        resources.ApplyResources(Me.SubmenuLaberintosMostrarSalida_Animacion, "SubmenuLaberintosMostrarSalida_Animacion")
        Me.SubmenuLaberintosMostrarSalida_Animacion.Name = "SubmenuLaberintosMostrarSalida_Animacion"
        resources.ApplyResources(Me.ToolStripSeparator106, "ToolStripSeparator106")
        Me.ToolStripSeparator106.Name = "ToolStripSeparator106"
        resources.ApplyResources(Me.SubmenuLaberintosBuscarSalida, "SubmenuLaberintosBuscarSalida")
        Me.SubmenuLaberintosBuscarSalida.Name = "SubmenuLaberintosBuscarSalida"
        resources.ApplyResources(Me.ToolStripSeparator107, "ToolStripSeparator107")
        Me.ToolStripSeparator107.Name = "ToolStripSeparator107"
        resources.ApplyResources(Me.SubmenuLaberintosGuardarImagen, "SubmenuLaberintosGuardarImagen")
        Me.SubmenuLaberintosGuardarImagen.Name = "SubmenuLaberintosGuardarImagen"
        resources.ApplyResources(Me.ToolStripSeparator109, "ToolStripSeparator109")
        Me.ToolStripSeparator109.Name = "ToolStripSeparator109"
        resources.ApplyResources(Me.SubmenuLaberintosMinimizar, "SubmenuLaberintosMinimizar")
        Me.SubmenuLaberintosMinimizar.Name = "SubmenuLaberintosMinimizar"
        resources.ApplyResources(Me.SubmenuLaberintosRestaurar, "SubmenuLaberintosRestaurar")
        Me.SubmenuLaberintosRestaurar.Name = "SubmenuLaberintosRestaurar"
        resources.ApplyResources(Me.SubmenuLaberintosCerrar, "SubmenuLaberintosCerrar")
        Me.SubmenuLaberintosCerrar.Name = "SubmenuLaberintosCerrar"
        resources.ApplyResources(Me.MenuDiseñadorAutomatas, "MenuDiseñadorAutomatas")
        Me.MenuDiseñadorAutomatas.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAutomatasCambiarModoJuego, Me.ToolStripSeparator87, Me.SubmenuAutomatasCambiarDimensionesCelula, Me.SubmenuAutomatasCambiarFormaCelula, Me.ToolStripSeparator91, Me.SubmenuAutomatasColorearCuadriculaDeColor, Me.SubmenuAutomatasColorearFondoDeColor, Me.SubmenuAutomatasColorearCelulaDeColor, Me.ToolStripSeparator92, Me.SubmenuAutomatasColorearEstelaDeColor, Me.SubmenuAutomatasColorearEstelaDePaleta, Me.ToolStripSeparator88, Me.SubmenuAutomatasIniciar, Me.SubmenuAutomatasDetener, Me.SubmenuAutomatasLimpiar, Me.ToolStripSeparator84, Me.SubmenuAutomatasGuardarImagen, Me.SubmenuGuardarCambiosDeImagenAutomatas, Me.ToolStripSeparator86, Me.SubmenuAutomatasMinimizar, Me.SubmenuAutomatasRestaurar, Me.SubmenuAutomatasCerrar})
        Me.MenuDiseñadorAutomatas.ForeColor = System.Drawing.Color.Navy
        Me.MenuDiseñadorAutomatas.Name = "MenuDiseñadorAutomatas"
        resources.ApplyResources(Me.SubmenuAutomatasCambiarModoJuego, "SubmenuAutomatasCambiarModoJuego")
        Me.SubmenuAutomatasCambiarModoJuego.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAutomatasCambiarModoJuegoVida, Me.SubmenuAutomatasCambiarModoJuegoRegla, Me.SubmenuAutomatasCambiarModoJuegoMultiestado})
        Me.SubmenuAutomatasCambiarModoJuego.Name = "SubmenuAutomatasCambiarModoJuego"
        resources.ApplyResources(Me.SubmenuAutomatasCambiarModoJuegoVida, "SubmenuAutomatasCambiarModoJuegoVida")
        Me.SubmenuAutomatasCambiarModoJuegoVida.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAutomatasCambiarModoJuegoVidaActual, Me.SubmenuAutomatasCambiarModoJuegoVidaVacio, Me.SubmenuAutomatasCambiarModoJuegoVidaAleatorio, Me.SubmenuAutomatasCambiarModoJuegoVidaReaccion, Me.ToolStripSeparator95, Me.SubmenuAutomatasCambiarModoJuegoVidaPlaneador, Me.SubmenuAutomatasCambiarModoJuegoVidaNave, Me.SubmenuAutomatasCambiarModoJuegoVidaMandelbrot})
        Me.SubmenuAutomatasCambiarModoJuegoVida.Name = "SubmenuAutomatasCambiarModoJuegoVida"
        resources.ApplyResources(Me.SubmenuAutomatasCambiarModoJuegoVidaActual, "SubmenuAutomatasCambiarModoJuegoVidaActual")
        Me.SubmenuAutomatasCambiarModoJuegoVidaActual.Name = "SubmenuAutomatasCambiarModoJuegoVidaActual"
        resources.ApplyResources(Me.SubmenuAutomatasCambiarModoJuegoVidaVacio, "SubmenuAutomatasCambiarModoJuegoVidaVacio")
        Me.SubmenuAutomatasCambiarModoJuegoVidaVacio.Name = "SubmenuAutomatasCambiarModoJuegoVidaVacio"
        resources.ApplyResources(Me.SubmenuAutomatasCambiarModoJuegoVidaAleatorio, "SubmenuAutomatasCambiarModoJuegoVidaAleatorio")
        Me.SubmenuAutomatasCambiarModoJuegoVidaAleatorio.Name = "SubmenuAutomatasCambiarModoJuegoVidaAleatorio"
        resources.ApplyResources(Me.SubmenuAutomatasCambiarModoJuegoVidaReaccion, "SubmenuAutomatasCambiarModoJuegoVidaReaccion")
        Me.SubmenuAutomatasCambiarModoJuegoVidaReaccion.Name = "SubmenuAutomatasCambiarModoJuegoVidaReaccion"
        resources.ApplyResources(Me.ToolStripSeparator95, "ToolStripSeparator95")
        Me.ToolStripSeparator95.Name = "ToolStripSeparator95"
        resources.ApplyResources(Me.SubmenuAutomatasCambiarModoJuegoVidaPlaneador, "SubmenuAutomatasCambiarModoJuegoVidaPlaneador")
        Me.SubmenuAutomatasCambiarModoJuegoVidaPlaneador.Name = "SubmenuAutomatasCambiarModoJuegoVidaPlaneador"
        resources.ApplyResources(Me.SubmenuAutomatasCambiarModoJuegoVidaNave, "SubmenuAutomatasCambiarModoJuegoVidaNave")
        Me.SubmenuAutomatasCambiarModoJuegoVidaNave.Name = "SubmenuAutomatasCambiarModoJuegoVidaNave"
        resources.ApplyResources(Me.SubmenuAutomatasCambiarModoJuegoVidaMandelbrot, "SubmenuAutomatasCambiarModoJuegoVidaMandelbrot")
        Me.SubmenuAutomatasCambiarModoJuegoVidaMandelbrot.Name = "SubmenuAutomatasCambiarModoJuegoVidaMandelbrot"
        resources.ApplyResources(Me.SubmenuAutomatasCambiarModoJuegoRegla, "SubmenuAutomatasCambiarModoJuegoRegla")
        Me.SubmenuAutomatasCambiarModoJuegoRegla.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAutomatasCambiarModoReglaActual, Me.SubmenuAutomatasCambiarModoJuegoReglaVacio, Me.SubmenuAutomatasCambiarModoReglaAleatorio, Me.SubmenuAutomatasCambiarModoReglaCentro, Me.ToolStripSeparator96, Me.SubmenuAutomatasCambiarModoReglaSierpinski})
        Me.SubmenuAutomatasCambiarModoJuegoRegla.Name = "SubmenuAutomatasCambiarModoJuegoRegla"
        resources.ApplyResources(Me.SubmenuAutomatasCambiarModoReglaActual, "SubmenuAutomatasCambiarModoReglaActual")
        Me.SubmenuAutomatasCambiarModoReglaActual.Name = "SubmenuAutomatasCambiarModoReglaActual"
        resources.ApplyResources(Me.SubmenuAutomatasCambiarModoJuegoReglaVacio, "SubmenuAutomatasCambiarModoJuegoReglaVacio")
        Me.SubmenuAutomatasCambiarModoJuegoReglaVacio.Name = "SubmenuAutomatasCambiarModoJuegoReglaVacio"
        resources.ApplyResources(Me.SubmenuAutomatasCambiarModoReglaAleatorio, "SubmenuAutomatasCambiarModoReglaAleatorio")
        Me.SubmenuAutomatasCambiarModoReglaAleatorio.Name = "SubmenuAutomatasCambiarModoReglaAleatorio"
        resources.ApplyResources(Me.SubmenuAutomatasCambiarModoReglaCentro, "SubmenuAutomatasCambiarModoReglaCentro")
        Me.SubmenuAutomatasCambiarModoReglaCentro.Name = "SubmenuAutomatasCambiarModoReglaCentro"
        resources.ApplyResources(Me.ToolStripSeparator96, "ToolStripSeparator96")
        Me.ToolStripSeparator96.Name = "ToolStripSeparator96"
        resources.ApplyResources(Me.SubmenuAutomatasCambiarModoReglaSierpinski, "SubmenuAutomatasCambiarModoReglaSierpinski")
        Me.SubmenuAutomatasCambiarModoReglaSierpinski.Name = "SubmenuAutomatasCambiarModoReglaSierpinski"
        resources.ApplyResources(Me.SubmenuAutomatasCambiarModoJuegoMultiestado, "SubmenuAutomatasCambiarModoJuegoMultiestado")
        Me.SubmenuAutomatasCambiarModoJuegoMultiestado.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAutomatasCambiarModoJuegoMultiestado1, Me.SubmenuAutomatasCambiarModoJuegoMultiestado2})
        Me.SubmenuAutomatasCambiarModoJuegoMultiestado.Name = "SubmenuAutomatasCambiarModoJuegoMultiestado"
        resources.ApplyResources(Me.SubmenuAutomatasCambiarModoJuegoMultiestado1, "SubmenuAutomatasCambiarModoJuegoMultiestado1")
        Me.SubmenuAutomatasCambiarModoJuegoMultiestado1.Name = "SubmenuAutomatasCambiarModoJuegoMultiestado1"
        resources.ApplyResources(Me.SubmenuAutomatasCambiarModoJuegoMultiestado2, "SubmenuAutomatasCambiarModoJuegoMultiestado2")
        Me.SubmenuAutomatasCambiarModoJuegoMultiestado2.Name = "SubmenuAutomatasCambiarModoJuegoMultiestado2"
        resources.ApplyResources(Me.ToolStripSeparator87, "ToolStripSeparator87")
        Me.ToolStripSeparator87.Name = "ToolStripSeparator87"
        resources.ApplyResources(Me.SubmenuAutomatasCambiarDimensionesCelula, "SubmenuAutomatasCambiarDimensionesCelula")
        Me.SubmenuAutomatasCambiarDimensionesCelula.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAutomatasCambiarDimensionesCelula_04, Me.SubmenuAutomatasCambiarDimensionesCelula_08, Me.SubmenuAutomatasCambiarDimensionesCelula_16, Me.SubmenuAutomatasCambiarDimensionesCelula_32})
        Me.SubmenuAutomatasCambiarDimensionesCelula.Name = "SubmenuAutomatasCambiarDimensionesCelula"
        resources.ApplyResources(Me.SubmenuAutomatasCambiarDimensionesCelula_04, "SubmenuAutomatasCambiarDimensionesCelula_04")
        Me.SubmenuAutomatasCambiarDimensionesCelula_04.Name = "SubmenuAutomatasCambiarDimensionesCelula_04"
        resources.ApplyResources(Me.SubmenuAutomatasCambiarDimensionesCelula_08, "SubmenuAutomatasCambiarDimensionesCelula_08")
        Me.SubmenuAutomatasCambiarDimensionesCelula_08.Name = "SubmenuAutomatasCambiarDimensionesCelula_08"
        resources.ApplyResources(Me.SubmenuAutomatasCambiarDimensionesCelula_16, "SubmenuAutomatasCambiarDimensionesCelula_16")
        Me.SubmenuAutomatasCambiarDimensionesCelula_16.Name = "SubmenuAutomatasCambiarDimensionesCelula_16"
        resources.ApplyResources(Me.SubmenuAutomatasCambiarDimensionesCelula_32, "SubmenuAutomatasCambiarDimensionesCelula_32")
        Me.SubmenuAutomatasCambiarDimensionesCelula_32.Name = "SubmenuAutomatasCambiarDimensionesCelula_32"
        resources.ApplyResources(Me.SubmenuAutomatasCambiarFormaCelula, "SubmenuAutomatasCambiarFormaCelula")
        Me.SubmenuAutomatasCambiarFormaCelula.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAutomatasCambiarFormaCelulaCuadrada, Me.SubmenuAutomatasCambiarFormaCelulaRedonda})
        Me.SubmenuAutomatasCambiarFormaCelula.Name = "SubmenuAutomatasCambiarFormaCelula"
        resources.ApplyResources(Me.SubmenuAutomatasCambiarFormaCelulaCuadrada, "SubmenuAutomatasCambiarFormaCelulaCuadrada")
        Me.SubmenuAutomatasCambiarFormaCelulaCuadrada.Name = "SubmenuAutomatasCambiarFormaCelulaCuadrada"
        resources.ApplyResources(Me.SubmenuAutomatasCambiarFormaCelulaRedonda, "SubmenuAutomatasCambiarFormaCelulaRedonda")
        Me.SubmenuAutomatasCambiarFormaCelulaRedonda.Name = "SubmenuAutomatasCambiarFormaCelulaRedonda"
        resources.ApplyResources(Me.ToolStripSeparator91, "ToolStripSeparator91")
        Me.ToolStripSeparator91.Name = "ToolStripSeparator91"
        resources.ApplyResources(Me.SubmenuAutomatasColorearCuadriculaDeColor, "SubmenuAutomatasColorearCuadriculaDeColor")
        Me.SubmenuAutomatasColorearCuadriculaDeColor.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAutomatasColorearCuadriculaDeTransparente, Me.SubmenuAutomatasColorearCuadriculaDeNegro, Me.SubmenuAutomatasColorearCuadriculaDeGris, Me.SubmenuAutomatasColorearCuadriculaDeBlanco, Me.SubmenuAutomatasColorearCuadriculaDeRojo, Me.SubmenuAutomatasColorearCuadriculaDeVerde, Me.SubmenuAutomatasColorearCuadriculaDeAzul, Me.SubmenuAutomatasColorearCuadriculaDeCian, Me.SubmenuAutomatasColorearCuadriculaDeMagenta, Me.SubmenuAutomatasColorearCuadriculaDeAmarillo, Me.ToolStripSeparator93, Me.SubmenuAutomatasColorearCuadriculaDePersonalizado})
        Me.SubmenuAutomatasColorearCuadriculaDeColor.Name = "SubmenuAutomatasColorearCuadriculaDeColor"
        resources.ApplyResources(Me.SubmenuAutomatasColorearCuadriculaDeTransparente, "SubmenuAutomatasColorearCuadriculaDeTransparente")
        Me.SubmenuAutomatasColorearCuadriculaDeTransparente.Name = "SubmenuAutomatasColorearCuadriculaDeTransparente"
        resources.ApplyResources(Me.SubmenuAutomatasColorearCuadriculaDeNegro, "SubmenuAutomatasColorearCuadriculaDeNegro")
        Me.SubmenuAutomatasColorearCuadriculaDeNegro.Name = "SubmenuAutomatasColorearCuadriculaDeNegro"
        resources.ApplyResources(Me.SubmenuAutomatasColorearCuadriculaDeGris, "SubmenuAutomatasColorearCuadriculaDeGris")
        Me.SubmenuAutomatasColorearCuadriculaDeGris.Name = "SubmenuAutomatasColorearCuadriculaDeGris"
        resources.ApplyResources(Me.SubmenuAutomatasColorearCuadriculaDeBlanco, "SubmenuAutomatasColorearCuadriculaDeBlanco")
        Me.SubmenuAutomatasColorearCuadriculaDeBlanco.Name = "SubmenuAutomatasColorearCuadriculaDeBlanco"
        resources.ApplyResources(Me.SubmenuAutomatasColorearCuadriculaDeRojo, "SubmenuAutomatasColorearCuadriculaDeRojo")
        Me.SubmenuAutomatasColorearCuadriculaDeRojo.Name = "SubmenuAutomatasColorearCuadriculaDeRojo"
        resources.ApplyResources(Me.SubmenuAutomatasColorearCuadriculaDeVerde, "SubmenuAutomatasColorearCuadriculaDeVerde")
        Me.SubmenuAutomatasColorearCuadriculaDeVerde.Name = "SubmenuAutomatasColorearCuadriculaDeVerde"
        resources.ApplyResources(Me.SubmenuAutomatasColorearCuadriculaDeAzul, "SubmenuAutomatasColorearCuadriculaDeAzul")
        Me.SubmenuAutomatasColorearCuadriculaDeAzul.Name = "SubmenuAutomatasColorearCuadriculaDeAzul"
        resources.ApplyResources(Me.SubmenuAutomatasColorearCuadriculaDeCian, "SubmenuAutomatasColorearCuadriculaDeCian")
        Me.SubmenuAutomatasColorearCuadriculaDeCian.Name = "SubmenuAutomatasColorearCuadriculaDeCian"
        resources.ApplyResources(Me.SubmenuAutomatasColorearCuadriculaDeMagenta, "SubmenuAutomatasColorearCuadriculaDeMagenta")
        Me.SubmenuAutomatasColorearCuadriculaDeMagenta.Name = "SubmenuAutomatasColorearCuadriculaDeMagenta"
        resources.ApplyResources(Me.SubmenuAutomatasColorearCuadriculaDeAmarillo, "SubmenuAutomatasColorearCuadriculaDeAmarillo")
        Me.SubmenuAutomatasColorearCuadriculaDeAmarillo.Name = "SubmenuAutomatasColorearCuadriculaDeAmarillo"
        resources.ApplyResources(Me.ToolStripSeparator93, "ToolStripSeparator93")
        Me.ToolStripSeparator93.Name = "ToolStripSeparator93"
        resources.ApplyResources(Me.SubmenuAutomatasColorearCuadriculaDePersonalizado, "SubmenuAutomatasColorearCuadriculaDePersonalizado")
        Me.SubmenuAutomatasColorearCuadriculaDePersonalizado.Name = "SubmenuAutomatasColorearCuadriculaDePersonalizado"
        resources.ApplyResources(Me.SubmenuAutomatasColorearFondoDeColor, "SubmenuAutomatasColorearFondoDeColor")
    End Sub

End Class
