Partial Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    Friend WithEvents SubmenuAutomatasColorearCelulaDeAmarillo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator89 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuAutomatasColorearCelulaDePersonalizado As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarDimensionesCelula As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarDimensionesCelula_04 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator91 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuAutomatasCambiarDimensionesCelula_08 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarDimensionesCelula_16 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarDimensionesCelula_32 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator92 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuAutomatasColorearCuadriculaDeColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCuadriculaDeTransparente As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCuadriculaDeNegro As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCuadriculaDeGris As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCuadriculaDeBlanco As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCuadriculaDeRojo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCuadriculaDeVerde As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCuadriculaDeAzul As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCuadriculaDeCian As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCuadriculaDeMagenta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasColorearCuadriculaDeAmarillo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator93 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuAutomatasColorearCuadriculaDePersonalizado As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator94 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuAutomatasCambiarFormaCelula As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarFormaCelulaCuadrada As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarFormaCelulaRedonda As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarModoJuego As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarModoJuegoVida As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarModoJuegoRegla As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarModoJuegoVidaActual As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarModoJuegoVidaVacio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarModoJuegoVidaAleatorio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarModoJuegoVidaMandelbrot As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarModoJuegoVidaPlaneador As System.Windows.Forms.ToolStripMenuItem
End Class
