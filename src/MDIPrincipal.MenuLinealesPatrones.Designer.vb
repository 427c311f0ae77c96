Partial Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    Friend WithEvents SubmenuLinealesAñadirPunto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronAleatorios As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronAleatorios00 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronAleatorios01 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronAleatorios02 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronAleatorios03 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronAleatorios04 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronAleatorios05 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronCuadrados As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronTriangulos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronCurvas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronTapices As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronEspirales As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronBiomorfos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronCurvas00 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronCurvas01 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronCurvas02 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronCurvas03 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronCurvas04 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronEspirales00 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronTriangulos00 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronTriangulos01 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronTriangulos02 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronCuadrados00 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronCuadrados01 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronCuadrados02 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronCuadrados03 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronCuadrados04 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronCuadrados06 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronCuadrados07 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronBiomorfos00 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronBiomorfos01 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronBiomorfos02 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronBiomorfos03 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronTapices00 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronBiomorfos04 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCargarPatronEspirales01 As System.Windows.Forms.ToolStripMenuItem
End Class
