Partial Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    Friend WithEvents SubmenuLinealesColorearLineaDeVerde As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearLineaDeAzul As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearLineaDeCian As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearLineaDeMagenta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearLineaDeAmarillo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator55 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuLinealesColorearLineaDePersonalizado As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator54 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuLinealesInterrumpirCalculo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCalcular As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearLineaDePaleta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesGuardarImagen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesGuardarImagen_0_F As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesGuardarImagen_1_FP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesGuardarImagen_2_FF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesGuardarImagen_3_CF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator57 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuLinealesGuardarImagen_5_FFP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesGuardarImagen_6_CFP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesGuardarImagen_4_CP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator56 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuLinealesColorearFondoDeColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearFondoDeNegro As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearFondoDeGris As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearFondoDeBlanco As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearFondoDeRojo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearFondoDeVerde As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearFondoDeAzul As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearFondoDeCian As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearFondoDeMagenta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearFondoDeAmarillo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator58 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuLinealesColorearFondoDePersonalizado As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuLinealesColorearFondoDeTransparente As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator59 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuLinealesCargarPatron As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator60 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator61 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuLinealesEliminarPunto As System.Windows.Forms.ToolStripMenuItem

End Class
