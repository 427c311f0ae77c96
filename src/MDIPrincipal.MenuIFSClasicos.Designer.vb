Partial Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    Friend WithEvents SubmenuAplicarFormaRectangulo025A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator68 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuCambiarColoracionPersonalizado As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuMostrarGuiasMedios As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuMostrarGuiasTercios As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuMostrarGuiasAureasR As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuMostrarGuiasMediosPorDefecto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuMostrarGuiasTerciosPorDefecto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuMostrarGuiasAureasRPorDefecto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronCurvas05 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronBiomorfos06 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesInvertir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator73 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuTipoIFS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoIFSClasicos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSBarnsleyDragon As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSHeighwayDragon As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSGoldenDragon As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSLevyCurve As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSKochCurve As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSKiesswetterCurve As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSCrabsProcession As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSSierpinskiTriangle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSVegetalTapestry As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSCantorSet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoIFSBiomorfos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSBarnsleyFern As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSTwig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSLeaf As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSMapleLeaf As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSTree01 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSTree02 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSTree03 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSPentadendrite As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator74 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuTipoLineal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoCurvas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoCurvas00 As System.Windows.Forms.ToolStripMenuItem
End Class
