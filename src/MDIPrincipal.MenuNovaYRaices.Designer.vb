Partial Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    Friend WithEvents SubmenuNuevoNovaJHO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJHOI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoNovaSC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMSC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMSCI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJSC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJSCI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoNovaW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMWI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJWI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoNovaC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaMCI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNovaJCI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoIRFN As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNewton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoNewtonI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoIRFH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoHalley As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoHalleyI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoIRFHO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoHouseholder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoHouseholderI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoIRFSC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoSchroder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoSchroderI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoIRFW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoWhittaker As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoWhittakerI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoIRFC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoChebyshev As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoChebyshevI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoIRFS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoSecante As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoSecanteI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoIRFL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoLaguerre As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuNuevoLaguerreI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuSubtipoIRFST As System.Windows.Forms.ToolStripMenuItem
End Class
