Partial Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    Friend WithEvents SubmenuLinealesNuevoAleatorios05 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuTipoMagnet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMagnet1M As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMagnet1MI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMagnet1J As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMagnet1JI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator42 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuNuevoMagnet2M As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMagnet2MI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMagnet2J As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMagnet2JI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevaRafaga As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuLienzo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLienzoMinimizar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLienzoRestaurar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLienzoCerrar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator75 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuLinealesMinimizar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesRestaurar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCerrar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuTipoSpider As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoSpiderM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoSpiderMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoSpiderJ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoSpiderJI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuTipoManowar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoManowarM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoManowarMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoManowarJ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoManowarJI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuMostrarGuiasCirculoMaximo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuMostrarGuiasCirculoTercio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuMostrarGuiasCirculoMaximoPorDefecto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuMostrarGuiasCirculoTercioPorDefecto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuRotarVentana As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuRotarVentana090Grados As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuRotarVentana180Grados As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuRotarVentana270Grados As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator76 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuTipoLambda As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoLambdaM As System.Windows.Forms.ToolStripMenuItem
End Class
