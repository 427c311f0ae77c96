Partial Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    Friend WithEvents SubmenuAutomatasCambiarModoJuegoVidaNave As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarModoReglaCentro As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarModoReglaAleatorio As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarModoReglaActual As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarModoJuegoReglaVacio As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarModoReglaSierpinski As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator95 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator96 As ToolStripSeparator
    Friend WithEvents SubmenuNuevoMandelbrotM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoJuliaM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoPhoenixMM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoPhoenixJM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoPhoenixJMA As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoBurningShipMM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoBurningShipJM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoLambdaMM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoLambdaJM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMagnet1MM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMagnet1JM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMagnet2MM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMagnet2JM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoSpiderMM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoSpiderJM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoManowarMM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoManowarJM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMNM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJNM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMHM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJHM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMHOM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJHOM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMSCM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJSCM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMWM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJWM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMCM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJCM As ToolStripMenuItem

End Class
