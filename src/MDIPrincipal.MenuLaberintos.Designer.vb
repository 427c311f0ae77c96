Partial Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    Friend WithEvents SubmenuMostrarGuiasAureasL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuMostrarGuiasAureasLPorDefecto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuTrazadorOrbitasWeb As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAjustarATamañoRA133V As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator100 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuAjustarATamañoRA150V As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator101 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuAjustarATamañoRA160V As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator102 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuAjustarATamañoRA177V As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator103 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuAjustarATamañoRA239V As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator104 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuTamañoImportacionSVG As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuTamañoImportacionSVG1024 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuTamañoImportacionSVG2048 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuTamañoImportacionSVG4096 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator105 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuVerDiseñadorLaberintos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuDiseñadorLaberintos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator106 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuLaberintosBuscarSalida As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLaberintosMostrarSalida_Directa As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLaberintosMinimizar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLaberintosRestaurar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLaberintosCerrar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLaberintosMostrarSalida_Animacion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator107 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuLaberintosOcultarRutaSalida As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator108 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuLaberintoNuevoTamaño As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLaberintoNuevoAnchuraPasillo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLaberintoCambiarAnchuraPasillo_04 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLaberintoCambiarAnchuraPasillo_08 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLaberintoCambiarAnchuraPasillo_16 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLaberintoCambiarAnchuraPasillo_32 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLaberintosGuardarImagen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator109 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuLaberintoNuevo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLaberintoNuevoBucles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLaberintoNuevoBucles_10 As System.Windows.Forms.ToolStripMenuItem
End Class
