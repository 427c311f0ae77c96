Partial Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    Friend WithEvents SubmenuLinealesNuevoCurvas01 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoCurvas02 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoCurvas03 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoCurvas04 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoCurvas05 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoEspirales As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoEspirales00 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoEspirales01 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoTriangulos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoTriangulos00 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoTriangulos01 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoTriangulos02 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoCuadrados As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoCuadrados00 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoCuadrados01 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoCuadrados02 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoCuadrados03 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoCuadrados04 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoCuadrados05 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoCuadrados06 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoCuadrados07 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoBiomorfos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoBiomorfos00 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoBiomorfos01 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoBiomorfos02 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoBiomorfos03 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoBiomorfos04 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoBiomorfos05 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoBiomorfos06 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoTapices As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoTapices00 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoAleatorios As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoAleatorios00 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoAleatorios01 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoAleatorios02 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoAleatorios03 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesNuevoAleatorios04 As System.Windows.Forms.ToolStripMenuItem
End Class
