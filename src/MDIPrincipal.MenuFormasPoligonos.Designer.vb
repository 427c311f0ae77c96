Partial Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    Friend WithEvents SubmenuNuevoSteffensen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoSteffensenI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAyudaEficiencia As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuActivarColoracionSuavePorDefecto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuSuavizarColoracion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuReanudarHibernacion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuBorrarHibernacion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BTNCerrarVistaPrevia As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuIluminarColoracion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuActivarColoracionIluminadaPorDefecto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuColorearUltimaIteracionDePaleta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuAplicarFormaLineas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaHorizontal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaVertical As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCruz As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaMiniCruz As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuAplicarFormaDiagonalA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaDiagonalB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaAspa As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaMiniAspa As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuAplicarFormaPoligonosSolidos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono03 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono04 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono05 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono06 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono07 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono08 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono09 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuAplicarFormaCirculo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligonosAnulares As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono03A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono04A As System.Windows.Forms.ToolStripMenuItem
End Class
