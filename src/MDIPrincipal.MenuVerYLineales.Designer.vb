Partial Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    Friend WithEvents TemporizadorResize As System.Windows.Forms.Timer
    Friend WithEvents SubmenuCambiarMetodoColoracion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuColoracionTiempoDeEscape As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuColoracionDistanciaAUnPunto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuActivarRefrescoDeImagenPorDefecto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator26 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuVideoTutorialWeb As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuConsejosWeb As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuVerDiseñadorEsferasRiemann As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuTipoLyapunov As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoBifurcacionLyapunovLogistica As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoBifurcacionLyapunovLogisticaAleatorio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoBifurcacionLyapunovMandelbrot As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoBifurcacionLyapunovMandelbrotAleatorio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator40 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator50 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuVerDiseñadorRuido As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuColoracionPorDefectoAnguloDeEscape As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuColoracionAnguloDeEscape As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator48 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuAjustarRenderizador As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator51 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuVerRenderizador As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuVerDiseñadorSierpinski As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuVerDiseñadorPitagoras As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuVerDiseñadorFractalesLineales As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuDiseñadorLineales As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesDibujarIteraciones As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesAjustarCuadricula As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesLimpiar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesMostrarCuadricula As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator52 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator53 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuLinealesColorearLineasDeColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearLineaDeNegro As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearLineaDeGris As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearLineaDeBlanco As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearLineaDeRojo As System.Windows.Forms.ToolStripMenuItem
End Class
