Partial Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    Friend WithEvents SubmenuLinealesCargarPatronCuadrados05 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuTipoCollatz As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoCollatz As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoCollatzI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuActivarFiltroAntiAlias3x3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuRejilla3X3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuTipoFatou As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoFatou As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoFatouA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoFatouIA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoFatouI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarPaletaIntegrada As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarPaletaExterna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuBorrarPaletaExterna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearLineaDePaletaIntegrada As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearLineaDePaletaExterna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuBorrarPaletaPersonalizada As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarPaletaPersonalizada As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearLineaDePaletaPersonalizada As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuVerEditorPaletasPersonalizadas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator62 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuVerDiseñadorDiagramas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuGuardarImagenYExportar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalLineas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalHorizontal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalVertical As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCruz As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalMiniCruz As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalDiagonalA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalDiagonalB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalAspa As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalMiniAspa As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalPoligonosSolidos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalPoligono04 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalPoligono04A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCirculo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCirculoA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrellasSolidas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCorazon As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCorazonA As System.Windows.Forms.ToolStripMenuItem
End Class
