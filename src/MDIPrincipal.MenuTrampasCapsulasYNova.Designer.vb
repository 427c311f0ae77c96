Partial Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    Friend WithEvents SubmenuAplicarTrampaOrbitalPoligono07A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalPoligono08A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalPoligono09A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalPoligono10A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalPoligono12A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalPoligono11A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator71 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuLinealesCargarPatronBiomorfos05 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator72 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuAplicarTrampaOrbitalCapsulasSolidas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCapsulasAnulares As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCapsula000 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCapsula100 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCapsula075 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCapsula050 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCapsula025 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCapsula100A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCapsula075A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCapsula050A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCapsula025A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCapsula000A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuActivarDesplazamientoSinBarrerasPorDefecto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuActivarDesplazamientoSinBarreras As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuMostrarGuias As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuMostrarGuiasPorDefecto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoNovaN As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMN As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMNI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJN As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJNI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoNovaH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMHI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJHI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoNovaHO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMHO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMHOI As System.Windows.Forms.ToolStripMenuItem
End Class
