Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Threading.Thread
Imports System.Windows.Forms
Imports System.Numerics
Partial Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each item is declared WithEvents, so any handler that names it in a Handles clause is
    ''' attached through this field. Assigning a different item to the field moves those handlers to
    ''' the new item, and assigning Nothing detaches them. Renaming a field means renaming it in
    ''' every Handles clause that uses it.
    ''' </summary>
    Friend WithEvents SubmenuTipoBifurcacion As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoBifurcacionMandelbrot As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoBifurcacionLogistica As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator35 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator36 As ToolStripSeparator
    Friend WithEvents SubmenuTipoBuddhabrot As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoBuddhabrot As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoAntibuddhabrot As ToolStripMenuItem
    ''' <summary>
    ''' Friend access means any code in the same assembly can reach these items directly, not only
    ''' this form.
    ''' </summary>
    Friend WithEvents SubmenuAjustarATamañoPersonalizado As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator22 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator37 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator39 As ToolStripSeparator
    Friend WithEvents SubmenuGuardarImagenSellada As ToolStripMenuItem
    Friend WithEvents SubmenuAnimacionWeb As ToolStripMenuItem
    Friend WithEvents SubmenuGuardarImagenSelloGrande As ToolStripMenuItem
    Friend WithEvents SubmenuGuardarImagenSelloMediano As ToolStripMenuItem
    Friend WithEvents SubmenuGuardarImagenSelloPequeño As ToolStripMenuItem
    Friend WithEvents SubmenuVerTamaño As ToolStripMenuItem
    Friend WithEvents SubmenuImantarFormularios As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator41 As ToolStripSeparator
    Friend WithEvents SubmenuEnviarAlRegistrar As ToolStripMenuItem
    Friend WithEvents SubmenuImantarPerimetro As ToolStripMenuItem
    Friend WithEvents TSSEnviar As ToolStripSeparator
    Friend WithEvents SubmenuAbrirImagenesLienzo As ToolStripMenuItem
    Friend WithEvents SubmenuActivarDesplazamientoRapido As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator44 As ToolStripSeparator
    Friend WithEvents SubmenuActivarDesplazamientoRapidoPorDefecto As ToolStripMenuItem
    Friend WithEvents SubmenuVerDiseñadorMapasJulia As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator45 As ToolStripSeparator
    Friend WithEvents SubmenuVerDiseñadorCaleidoscopios As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator46 As ToolStripSeparator
    Friend WithEvents SubmenuTipoMandelbox2D As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMandelbox2DR As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMandelbox2DS As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator47 As ToolStripSeparator
    Friend WithEvents SubmenuNuevoMandelbox2DRXRay As ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMandelbox2DSXRay As ToolStripMenuItem
    Friend WithEvents SubmenuVerEditorTrampaMultiple As ToolStripMenuItem
    Friend WithEvents SubmenuMetodoColoracionPorDefecto As ToolStripMenuItem
    Friend WithEvents SubmenuColoracionPorDefectoTiempoDeEscape As ToolStripMenuItem
    Friend WithEvents SubmenuColoracionPorDefectoDistanciaAUnPunto As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator49 As ToolStripSeparator
    Friend WithEvents SubmenuVerDiseñadorAgregados As ToolStripMenuItem
End Class
