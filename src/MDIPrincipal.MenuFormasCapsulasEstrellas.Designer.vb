Partial Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    Friend WithEvents SubmenuAplicarFormaPoligono05A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono06A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono07A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono08A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono09A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono10A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono11A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaPoligono12A As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator20 As ToolStripSeparator
    Friend WithEvents SubmenuAplicarFormaCirculoA As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator21 As ToolStripSeparator
    Friend WithEvents SubmenuAplicarFormaCapsulasAnulares As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCapsula100A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCapsula075A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCapsula050A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCapsula025A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCapsula000A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCapsulasSolidas As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCapsula100 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCapsula075 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCapsula050 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCapsula025 As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCapsula000 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator67 As ToolStripSeparator
    Friend WithEvents SubmenuAplicarFormaCorazonesAnulares As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCorazonA As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCardioideA As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCorazonesSolidos As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCorazon As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaCardioide As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator43 As ToolStripSeparator
    Friend WithEvents SubmenuAplicarFormaEstrellasAnulares As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella02A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella03A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella04A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella05A As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella05AThick As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella05ASlim As ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella06A As ToolStripMenuItem
End Class
