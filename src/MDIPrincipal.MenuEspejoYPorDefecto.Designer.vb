Partial Friend Class MDIPrincipal
    Inherits Form

    ''' <summary>
    ''' Every field here is Friend, so any code in the same assembly can read or replace it. Each is
    ''' also WithEvents: a Handles clause naming a field stays bound to whatever item the field
    ''' holds, so assigning a new item moves the handler to it and assigning Nothing detaches it.
    ''' Renaming a field means renaming it in each Handles clause that uses it too, or the build
    ''' fails.
    ''' </summary>
    Friend WithEvents SubmenuNuevoNewtonM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoHalleyM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoHouseholderM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoSchroderM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoWhittakerM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoChebyshevM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoSecanteM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoLaguerreM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMullerM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoParhalleyM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoSteffensenM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoFatouM As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoFatouMA As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoCollatzM As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarModoJuegoVidaReaccion As ToolStripMenuItem
    Friend WithEvents SubmenuVerDiseñadorCopos As ToolStripMenuItem
    Friend WithEvents SubmenuLinealesCalcularDimensionFractal As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator97 As ToolStripSeparator
    Friend WithEvents SubmenuLinealesCalcularDimensionFractal_RA As ToolStripMenuItem
    Friend WithEvents SubmenuAjustarRelacionAspectoPorDefecto As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator98 As ToolStripSeparator
    Friend WithEvents SubmenuAjustarRACuadradoPorDefecto As ToolStripMenuItem
    Friend WithEvents SubmenuAjustarRATelevisionPorDefecto As ToolStripMenuItem
    Friend WithEvents SubmenuAjustarRAFotografiaPorDefecto As ToolStripMenuItem
    Friend WithEvents SubmenuAjustarRAOrdenadorPorDefecto As ToolStripMenuItem
    Friend WithEvents SubmenuAjustarRAPanoramicoPorDefecto As ToolStripMenuItem
    Friend WithEvents SubmenuAjustarRACinePorDefecto As ToolStripMenuItem
    Friend WithEvents SubmenuAjustarRAProporcionesDePantallaPorDefecto As ToolStripMenuItem
    Friend WithEvents SubmenuVerDiseñadorRedesBoids As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoIFSArbolCurvaDeLevy As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoBuddhabrotHomogeneo As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoAntibuddhabrotHomogeneo As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarModoJuegoMultiestado As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarModoJuegoMultiestado1 As ToolStripMenuItem
    Friend WithEvents SubmenuAutomatasCambiarModoJuegoMultiestado2 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator99 As ToolStripSeparator
    Friend WithEvents SubmenuAplicarDistanciaSuperFormas As ToolStripMenuItem
End Class
