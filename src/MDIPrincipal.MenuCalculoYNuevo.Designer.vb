Partial Class MDIPrincipal
    Inherits System.Windows.Forms.Form
#Region "Código generado por el Diseñador de Windows Forms "
    Friend WithEvents SubmenuVerAntiAlias As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuCalculo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuActivarFiltroAntiAlias As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuPausarCalculo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuRecalcular As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAjustarRelacionAspecto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuAbrirImagenes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuAyuda As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuImportarPaletasColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAcercaDe As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuExportarParametros As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuImportarParametros As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubmenuTutorialPDF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuContinuarCalculo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuTipoMandelbrot As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMandelbrot As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoMandelbrotI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoJulia As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuTipoPhoenix As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoPhoenixM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoPhoenixMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoPhoenixJ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuTipoBurningShip As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoBurningShipM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoBurningShipMI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoBurningShipJ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuTipoIRF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuTipoNova As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoJuliaI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoPhoenixJI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoBurningShipJI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuRotar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuRotar000Grados As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuRotar045Grados As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuRotar090Grados As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuRotar135Grados As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuRotar180Grados As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuRotar225Grados As System.Windows.Forms.ToolStripMenuItem
#End Region
End Class
