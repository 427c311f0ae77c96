Partial Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    Friend WithEvents SubmenuNuevoIFSArbol04 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSArbolBinarioSimetrico As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSPentigreeDeMcWorter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSDragonDeHeighwayZ2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSDragonAureoZ2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSDragonGemelo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSTerdragon As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSRastroDeSerpiente As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSDiamanteDeLevy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSCopoDeKoch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSAnticopoDeKoch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSCopoFudge As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSIteracionesDeSierpinski As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSAlfombraDeSierpinski As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSPentagonosDeDurer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSPentagonoDeSierpinski As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSCurvaSpaceFilling As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator82 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuModoNoche As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuPrimerosPasosCompilador As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator83 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuVerDiseñadorAutomatasCelulares As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuDiseñadorAutomatas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator84 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuAutomatasMinimizar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasRestaurar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCerrar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator87 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuAutomatasIniciar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasDetener As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasLimpiar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasGuardarImagen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator86 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuAutomatasColorearEstelaDeColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearEstelaDeNinguno As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearEstelaDeNegro As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearEstelaDeGris As System.Windows.Forms.ToolStripMenuItem
End Class
