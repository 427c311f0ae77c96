Partial Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    Friend WithEvents MenuVentana As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuCascada As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuMosaicoHorizontal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuGuardarCambiosDeImagen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuSalir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuNuevoTipo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuArchivo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuCargarPunto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuRegistrarPunto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MSPrincipal As System.Windows.Forms.MenuStrip
    Friend WithEvents MenuEditar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuVer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuVerOpciones As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuVerTareas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuOpciones As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuEncajarEnVentana As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAlejar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarPaleta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuActivarRefrescoDeImagen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuVerInformacion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuVerArchivo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuBorrarPunto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuVerParametros As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuCerrarTodo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuCopiarLienzo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuVerEdicion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuBorrarPaleta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuGuardarImagen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSSFormulas As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuDeshacer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuRehacer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuMinimizarTodo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuRestaurarTodo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuRecuperarPunto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuFiltroAntialias As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuRejilla2X2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuRejilla4X4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuRejilla8X8 As System.Windows.Forms.ToolStripMenuItem
End Class
