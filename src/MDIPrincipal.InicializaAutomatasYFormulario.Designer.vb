Partial Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart7()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MDIPrincipal))
        Me.SubmenuAutomatasColorearFondoDeColor.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAutomatasColorearFondoDeNegro, Me.SubmenuAutomatasColorearFondoDeGris, Me.SubmenuAutomatasColorearFondoDeBlanco, Me.SubmenuAutomatasColorearFondoDeRojo, Me.SubmenuAutomatasColorearFondoDeVerde, Me.SubmenuAutomatasColorearFondoDeAzul, Me.SubmenuAutomatasColorearFondoDeCian, Me.SubmenuAutomatasColorearFondoDeMagenta, Me.SubmenuAutomatasColorearFondoDeAmarillo, Me.ToolStripSeparator90, Me.SubmenuAutomatasColorearFondoDePersonalizado})
        Me.SubmenuAutomatasColorearFondoDeColor.Name = "SubmenuAutomatasColorearFondoDeColor"
        resources.ApplyResources(Me.SubmenuAutomatasColorearFondoDeNegro, "SubmenuAutomatasColorearFondoDeNegro")
        Me.SubmenuAutomatasColorearFondoDeNegro.Name = "SubmenuAutomatasColorearFondoDeNegro"
        resources.ApplyResources(Me.SubmenuAutomatasColorearFondoDeGris, "SubmenuAutomatasColorearFondoDeGris")
        Me.SubmenuAutomatasColorearFondoDeGris.Name = "SubmenuAutomatasColorearFondoDeGris"
        resources.ApplyResources(Me.SubmenuAutomatasColorearFondoDeBlanco, "SubmenuAutomatasColorearFondoDeBlanco")
        Me.SubmenuAutomatasColorearFondoDeBlanco.Name = "SubmenuAutomatasColorearFondoDeBlanco"
        resources.ApplyResources(Me.SubmenuAutomatasColorearFondoDeRojo, "SubmenuAutomatasColorearFondoDeRojo")
        Me.SubmenuAutomatasColorearFondoDeRojo.Name = "SubmenuAutomatasColorearFondoDeRojo"
        resources.ApplyResources(Me.SubmenuAutomatasColorearFondoDeVerde, "SubmenuAutomatasColorearFondoDeVerde")
        Me.SubmenuAutomatasColorearFondoDeVerde.Name = "SubmenuAutomatasColorearFondoDeVerde"
        resources.ApplyResources(Me.SubmenuAutomatasColorearFondoDeAzul, "SubmenuAutomatasColorearFondoDeAzul")
        Me.SubmenuAutomatasColorearFondoDeAzul.Name = "SubmenuAutomatasColorearFondoDeAzul"
        resources.ApplyResources(Me.SubmenuAutomatasColorearFondoDeCian, "SubmenuAutomatasColorearFondoDeCian")
        Me.SubmenuAutomatasColorearFondoDeCian.Name = "SubmenuAutomatasColorearFondoDeCian"
        resources.ApplyResources(Me.SubmenuAutomatasColorearFondoDeMagenta, "SubmenuAutomatasColorearFondoDeMagenta")
        Me.SubmenuAutomatasColorearFondoDeMagenta.Name = "SubmenuAutomatasColorearFondoDeMagenta"
        resources.ApplyResources(Me.SubmenuAutomatasColorearFondoDeAmarillo, "SubmenuAutomatasColorearFondoDeAmarillo")
        Me.SubmenuAutomatasColorearFondoDeAmarillo.Name = "SubmenuAutomatasColorearFondoDeAmarillo"
        resources.ApplyResources(Me.ToolStripSeparator90, "ToolStripSeparator90")
        Me.ToolStripSeparator90.Name = "ToolStripSeparator90"
        resources.ApplyResources(Me.SubmenuAutomatasColorearFondoDePersonalizado, "SubmenuAutomatasColorearFondoDePersonalizado")
        Me.SubmenuAutomatasColorearFondoDePersonalizado.Name = "SubmenuAutomatasColorearFondoDePersonalizado"
        resources.ApplyResources(Me.SubmenuAutomatasColorearCelulaDeColor, "SubmenuAutomatasColorearCelulaDeColor")
        Me.SubmenuAutomatasColorearCelulaDeColor.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAutomatasColorearCelulaDeNegro, Me.SubmenuAutomatasColorearCelulaDeGris, Me.SubmenuAutomatasColorearCelulaDeBlanco, Me.SubmenuAutomatasColorearCelulaDeRojo, Me.SubmenuAutomatasColorearCelulaDeVerde, Me.SubmenuAutomatasColorearCelulaDeAzul, Me.SubmenuAutomatasColorearCelulaDeCian, Me.SubmenuAutomatasColorearCelulaDeMagenta, Me.SubmenuAutomatasColorearCelulaDeAmarillo, Me.ToolStripSeparator89, Me.SubmenuAutomatasColorearCelulaDePersonalizado})
        Me.SubmenuAutomatasColorearCelulaDeColor.Name = "SubmenuAutomatasColorearCelulaDeColor"
        resources.ApplyResources(Me.SubmenuAutomatasColorearCelulaDeNegro, "SubmenuAutomatasColorearCelulaDeNegro")
        Me.SubmenuAutomatasColorearCelulaDeNegro.Name = "SubmenuAutomatasColorearCelulaDeNegro"
        resources.ApplyResources(Me.SubmenuAutomatasColorearCelulaDeGris, "SubmenuAutomatasColorearCelulaDeGris")
        Me.SubmenuAutomatasColorearCelulaDeGris.Name = "SubmenuAutomatasColorearCelulaDeGris"
        resources.ApplyResources(Me.SubmenuAutomatasColorearCelulaDeBlanco, "SubmenuAutomatasColorearCelulaDeBlanco")
        Me.SubmenuAutomatasColorearCelulaDeBlanco.Name = "SubmenuAutomatasColorearCelulaDeBlanco"
        resources.ApplyResources(Me.SubmenuAutomatasColorearCelulaDeRojo, "SubmenuAutomatasColorearCelulaDeRojo")
        Me.SubmenuAutomatasColorearCelulaDeRojo.Name = "SubmenuAutomatasColorearCelulaDeRojo"
        resources.ApplyResources(Me.SubmenuAutomatasColorearCelulaDeVerde, "SubmenuAutomatasColorearCelulaDeVerde")
        Me.SubmenuAutomatasColorearCelulaDeVerde.Name = "SubmenuAutomatasColorearCelulaDeVerde"
        resources.ApplyResources(Me.SubmenuAutomatasColorearCelulaDeAzul, "SubmenuAutomatasColorearCelulaDeAzul")
        Me.SubmenuAutomatasColorearCelulaDeAzul.Name = "SubmenuAutomatasColorearCelulaDeAzul"
        resources.ApplyResources(Me.SubmenuAutomatasColorearCelulaDeCian, "SubmenuAutomatasColorearCelulaDeCian")
        Me.SubmenuAutomatasColorearCelulaDeCian.Name = "SubmenuAutomatasColorearCelulaDeCian"
        resources.ApplyResources(Me.SubmenuAutomatasColorearCelulaDeMagenta, "SubmenuAutomatasColorearCelulaDeMagenta")
        Me.SubmenuAutomatasColorearCelulaDeMagenta.Name = "SubmenuAutomatasColorearCelulaDeMagenta"
        resources.ApplyResources(Me.SubmenuAutomatasColorearCelulaDeAmarillo, "SubmenuAutomatasColorearCelulaDeAmarillo")
        Me.SubmenuAutomatasColorearCelulaDeAmarillo.Name = "SubmenuAutomatasColorearCelulaDeAmarillo"
        resources.ApplyResources(Me.ToolStripSeparator89, "ToolStripSeparator89")
        Me.ToolStripSeparator89.Name = "ToolStripSeparator89"
        resources.ApplyResources(Me.SubmenuAutomatasColorearCelulaDePersonalizado, "SubmenuAutomatasColorearCelulaDePersonalizado")
        Me.SubmenuAutomatasColorearCelulaDePersonalizado.Name = "SubmenuAutomatasColorearCelulaDePersonalizado"
        resources.ApplyResources(Me.ToolStripSeparator92, "ToolStripSeparator92")
        Me.ToolStripSeparator92.Name = "ToolStripSeparator92"
        resources.ApplyResources(Me.SubmenuAutomatasColorearEstelaDeColor, "SubmenuAutomatasColorearEstelaDeColor")
        Me.SubmenuAutomatasColorearEstelaDeColor.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAutomatasColorearEstelaDeNinguno, Me.ToolStripSeparator94, Me.SubmenuAutomatasColorearEstelaDeNegro, Me.SubmenuAutomatasColorearEstelaDeGris, Me.SubmenuAutomatasColorearEstelaDeBlanco, Me.SubmenuAutomatasColorearEstelaDeRojo, Me.SubmenuAutomatasColorearEstelaDeVerde, Me.SubmenuAutomatasColorearEstelaDeAzul, Me.SubmenuAutomatasColorearEstelaDeCian, Me.SubmenuAutomatasColorearEstelaDeMagenta, Me.SubmenuAutomatasColorearEstelaDeAmarillo, Me.ToolStripSeparator85, Me.SubmenuAutomatasColorearEstelaDePersonalizado})
        Me.SubmenuAutomatasColorearEstelaDeColor.Name = "SubmenuAutomatasColorearEstelaDeColor"
        resources.ApplyResources(Me.SubmenuAutomatasColorearEstelaDeNinguno, "SubmenuAutomatasColorearEstelaDeNinguno")
        Me.SubmenuAutomatasColorearEstelaDeNinguno.Name = "SubmenuAutomatasColorearEstelaDeNinguno"
        resources.ApplyResources(Me.ToolStripSeparator94, "ToolStripSeparator94")
        Me.ToolStripSeparator94.Name = "ToolStripSeparator94"
        resources.ApplyResources(Me.SubmenuAutomatasColorearEstelaDeNegro, "SubmenuAutomatasColorearEstelaDeNegro")
        Me.SubmenuAutomatasColorearEstelaDeNegro.Name = "SubmenuAutomatasColorearEstelaDeNegro"
        resources.ApplyResources(Me.SubmenuAutomatasColorearEstelaDeGris, "SubmenuAutomatasColorearEstelaDeGris")
        Me.SubmenuAutomatasColorearEstelaDeGris.Name = "SubmenuAutomatasColorearEstelaDeGris"
        resources.ApplyResources(Me.SubmenuAutomatasColorearEstelaDeBlanco, "SubmenuAutomatasColorearEstelaDeBlanco")
        Me.SubmenuAutomatasColorearEstelaDeBlanco.Name = "SubmenuAutomatasColorearEstelaDeBlanco"
        resources.ApplyResources(Me.SubmenuAutomatasColorearEstelaDeRojo, "SubmenuAutomatasColorearEstelaDeRojo")
        Me.SubmenuAutomatasColorearEstelaDeRojo.Name = "SubmenuAutomatasColorearEstelaDeRojo"
        resources.ApplyResources(Me.SubmenuAutomatasColorearEstelaDeVerde, "SubmenuAutomatasColorearEstelaDeVerde")
        Me.SubmenuAutomatasColorearEstelaDeVerde.Name = "SubmenuAutomatasColorearEstelaDeVerde"
        resources.ApplyResources(Me.SubmenuAutomatasColorearEstelaDeAzul, "SubmenuAutomatasColorearEstelaDeAzul")
        Me.SubmenuAutomatasColorearEstelaDeAzul.Name = "SubmenuAutomatasColorearEstelaDeAzul"
        resources.ApplyResources(Me.SubmenuAutomatasColorearEstelaDeCian, "SubmenuAutomatasColorearEstelaDeCian")
        Me.SubmenuAutomatasColorearEstelaDeCian.Name = "SubmenuAutomatasColorearEstelaDeCian"
        resources.ApplyResources(Me.SubmenuAutomatasColorearEstelaDeMagenta, "SubmenuAutomatasColorearEstelaDeMagenta")
        Me.SubmenuAutomatasColorearEstelaDeMagenta.Name = "SubmenuAutomatasColorearEstelaDeMagenta"
        resources.ApplyResources(Me.SubmenuAutomatasColorearEstelaDeAmarillo, "SubmenuAutomatasColorearEstelaDeAmarillo")
        Me.SubmenuAutomatasColorearEstelaDeAmarillo.Name = "SubmenuAutomatasColorearEstelaDeAmarillo"
        resources.ApplyResources(Me.ToolStripSeparator85, "ToolStripSeparator85")
        Me.ToolStripSeparator85.Name = "ToolStripSeparator85"
        resources.ApplyResources(Me.SubmenuAutomatasColorearEstelaDePersonalizado, "SubmenuAutomatasColorearEstelaDePersonalizado")
        Me.SubmenuAutomatasColorearEstelaDePersonalizado.Name = "SubmenuAutomatasColorearEstelaDePersonalizado"
        resources.ApplyResources(Me.SubmenuAutomatasColorearEstelaDePaleta, "SubmenuAutomatasColorearEstelaDePaleta")
        Me.SubmenuAutomatasColorearEstelaDePaleta.Checked = True
        Me.SubmenuAutomatasColorearEstelaDePaleta.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SubmenuAutomatasColorearEstelaDePaleta.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubmenuAutomatasColorearEstelaDePaletaIntegrada, Me.SubmenuAutomatasColorearEstelaDePaletaExterna, Me.SubmenuAutomatasColorearEstelaDePaletaPersonalizada})
        Me.SubmenuAutomatasColorearEstelaDePaleta.Name = "SubmenuAutomatasColorearEstelaDePaleta"
        resources.ApplyResources(Me.SubmenuAutomatasColorearEstelaDePaletaIntegrada, "SubmenuAutomatasColorearEstelaDePaletaIntegrada")
        Me.SubmenuAutomatasColorearEstelaDePaletaIntegrada.Name = "SubmenuAutomatasColorearEstelaDePaletaIntegrada"
        resources.ApplyResources(Me.SubmenuAutomatasColorearEstelaDePaletaExterna, "SubmenuAutomatasColorearEstelaDePaletaExterna")
        Me.SubmenuAutomatasColorearEstelaDePaletaExterna.Name = "SubmenuAutomatasColorearEstelaDePaletaExterna"
        resources.ApplyResources(Me.SubmenuAutomatasColorearEstelaDePaletaPersonalizada, "SubmenuAutomatasColorearEstelaDePaletaPersonalizada")
        Me.SubmenuAutomatasColorearEstelaDePaletaPersonalizada.Name = "SubmenuAutomatasColorearEstelaDePaletaPersonalizada"
        resources.ApplyResources(Me.ToolStripSeparator88, "ToolStripSeparator88")
        Me.ToolStripSeparator88.Name = "ToolStripSeparator88"
        resources.ApplyResources(Me.SubmenuAutomatasIniciar, "SubmenuAutomatasIniciar")
        Me.SubmenuAutomatasIniciar.Name = "SubmenuAutomatasIniciar"
        resources.ApplyResources(Me.SubmenuAutomatasDetener, "SubmenuAutomatasDetener")
        Me.SubmenuAutomatasDetener.Name = "SubmenuAutomatasDetener"
        resources.ApplyResources(Me.SubmenuAutomatasLimpiar, "SubmenuAutomatasLimpiar")
        Me.SubmenuAutomatasLimpiar.Name = "SubmenuAutomatasLimpiar"
        resources.ApplyResources(Me.ToolStripSeparator84, "ToolStripSeparator84")
        Me.ToolStripSeparator84.Name = "ToolStripSeparator84"
        resources.ApplyResources(Me.SubmenuAutomatasGuardarImagen, "SubmenuAutomatasGuardarImagen")
        Me.SubmenuAutomatasGuardarImagen.Name = "SubmenuAutomatasGuardarImagen"
        resources.ApplyResources(Me.SubmenuGuardarCambiosDeImagenAutomatas, "SubmenuGuardarCambiosDeImagenAutomatas")
        Me.SubmenuGuardarCambiosDeImagenAutomatas.CheckOnClick = True
        Me.SubmenuGuardarCambiosDeImagenAutomatas.Name = "SubmenuGuardarCambiosDeImagenAutomatas"
        resources.ApplyResources(Me.ToolStripSeparator86, "ToolStripSeparator86")
        Me.ToolStripSeparator86.Name = "ToolStripSeparator86"
        resources.ApplyResources(Me.SubmenuAutomatasMinimizar, "SubmenuAutomatasMinimizar")
        Me.SubmenuAutomatasMinimizar.Name = "SubmenuAutomatasMinimizar"
        resources.ApplyResources(Me.SubmenuAutomatasRestaurar, "SubmenuAutomatasRestaurar")
        Me.SubmenuAutomatasRestaurar.Name = "SubmenuAutomatasRestaurar"
        resources.ApplyResources(Me.SubmenuAutomatasCerrar, "SubmenuAutomatasCerrar")
        Me.SubmenuAutomatasCerrar.Name = "SubmenuAutomatasCerrar"
        '
        'TemporizadorResize
        '
        Me.TemporizadorResize.Interval = 400
        '
        'MDIPrincipal
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.MSPrincipal)
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MSPrincipal
        Me.Name = "MDIPrincipal"
        Me.TransparencyKey = System.Drawing.Color.White
        Me.MSPrincipal.ResumeLayout(False)
        Me.MSPrincipal.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
