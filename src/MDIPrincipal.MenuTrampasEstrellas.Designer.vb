Partial Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella02 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella02A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella03 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella03A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella04 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella04A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella05 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella05A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella05Thick As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella05AThick As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella05Slim As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella05ASlim As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella06 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella06A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella07 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella07A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalEstrella08 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator63 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuAplicarTrampaOrbitalCardioide As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalCardioideA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAbrirParametros As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAjustarRAOrdenador As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAjustarATamañoRA239 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAjustarATamañoOriginal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMandelbox2DO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMandelbox2DOXRay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuGuiaWeb As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator66 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuColorearUltimaIteracion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuColorearUltimaIteracionDeNinguno As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator28 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuColorearUltimaIteracionDeNegro As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuColorearUltimaIteracionDeGris As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuColorearUltimaIteracionDeBlanco As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuColorearUltimaIteracionDeRojo As System.Windows.Forms.ToolStripMenuItem
End Class
