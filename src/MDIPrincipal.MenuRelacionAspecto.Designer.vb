Partial Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    Friend WithEvents SubmenuRotar270Grados As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuRotar315Grados As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuRotarPersonalizado As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator24 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuRenombrarPunto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator25 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuImportarPatrones As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbital As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalNinguna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalPatron As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator27 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuAplicarTrampaOrbitalPersonalizado As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuBorrarPatron As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator30 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuActivarFiltroAntiAlias1x1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuActivarFiltroAntiAlias2x2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuActivarFiltroAntiAlias4x4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuActivarFiltroAntiAlias8x8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator31 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuConfiguracion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAjustesDeInicio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAjustarTamaño As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuVerVisorJulias As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuVerVisorFormulas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Temporizador As System.Windows.Forms.Timer
    Friend WithEvents SubmenuAjustarRAProporcionesDePantalla As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAjustarRACuadrado As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAjustarRATelevision As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAjustarRAFotografia As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAjustarRAPanoramico As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAjustarRACine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator32 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuAjustarAPantallaCompleta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator33 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator34 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuAjustarATamañoRA133 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAjustarATamañoRA150 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAjustarATamañoRA177 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAjustarATamañoPorDefecto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoPhoenixJA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoPhoenixJIA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAjustarATamañoRA160 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAjustarATamañoRA100 As System.Windows.Forms.ToolStripMenuItem
End Class
