Partial Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    Friend WithEvents SubmenuNuevoLambdaMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoLambdaJ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoLambdaJI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMandelbox2DOA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMandelbox2DOAXRay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMandelbox2DRA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMandelbox2DRAXRay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMandelbox2DSA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMandelbox2DSAXRay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuCerrarTodoHerramientas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuCerrarTodoLienzos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuCerrarTodoLienzosNoActivo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator77 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuSubtipoIRFM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMuller As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMullerI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoIRFP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoParhalley As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoParhalleyI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuVerVisorJuliter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAcercaDeJuliter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuActivarCalculoParalelo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuActivarCalculoParaleloPorDefecto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarColoracionJuliter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuVerEditorSuperFormula As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator78 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuBorrarSuperFormula As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuImportarSuperFormulas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator79 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuTipoFormula As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator80 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuImportarFormulas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuBorrarFormula As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuVerEditorFormula As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator81 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuAcercaDeSuperformula As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuSintaxisFormulas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuFormulasEjemplo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalSuperForma As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator38 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuAcercaDePlanoMirror As System.Windows.Forms.ToolStripMenuItem
End Class
