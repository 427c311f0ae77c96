Partial Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    Friend WithEvents SubmenuAutomatasColorearEstelaDeBlanco As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearEstelaDeRojo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearEstelaDeVerde As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearEstelaDeAzul As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearEstelaDeCian As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearEstelaDeMagenta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearEstelaDeAmarillo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator85 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuAutomatasColorearEstelaDePersonalizado As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearEstelaDePaleta As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearEstelaDePaletaIntegrada As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearEstelaDePaletaExterna As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearEstelaDePaletaPersonalizada As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator88 As ToolStripSeparator
    Friend WithEvents SubmenuGuardarCambiosDeImagenAutomatas As ToolStripMenuItem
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
    Friend WithEvents SubmenuAutomatasColorearCelulaDeColor As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCelulaDeNegro As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCelulaDeGris As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCelulaDeBlanco As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCelulaDeRojo As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCelulaDeVerde As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCelulaDeAzul As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCelulaDeCian As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCelulaDeMagenta As ToolStripMenuItem
End Class
