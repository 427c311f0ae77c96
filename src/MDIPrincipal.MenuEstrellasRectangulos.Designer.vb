Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports System.Runtime.InteropServices.WindowsRuntime
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Xml.Serialization
Imports FastColoredTextBoxNS
Imports Microsoft.VisualBasic.CompilerServices
Imports System.Web.HttpUtility
Imports System.Numerics
Imports FFExplorer.Langs
Imports System.Web

Partial Friend Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These six A items carry the hollow stars of 7 to 12 points through the H_Click handlers
    ''' below. Those handlers name them in Handles clauses, so the fields must stay WithEvents, and
    ''' dropping WithEvents or renaming a field stops the code from compiling.
    ''' </summary>
    Friend WithEvents SubmenuAplicarFormaEstrella07A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella08A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella09A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella10A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella11A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella12A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrellasSolidas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella02 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella03 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella04 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella05 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella05Thick As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella05Slim As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella06 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella07 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella08 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella09 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaEstrella12 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Field names write the proportion as digits without a separator, so the item for the key
    ''' Rectangulo_0_75 is named Rectangulo075. The Handles clauses below refer to these exact
    ''' names.
    ''' </summary>
    Friend WithEvents SubmenuAplicarTrampaOrbitalRectangulo075 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalRectanguloPHI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalRectangulo050 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalRectangulo025 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalRectangulo075A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalRectanguloPHIA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalRectangulo050A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarTrampaOrbitalRectangulo025A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaRectangulo075 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaRectanguloPHI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaRectangulo050 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaRectangulo025 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaRectangulo075A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaRectanguloPHIA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubmenuAplicarFormaRectangulo050A As System.Windows.Forms.ToolStripMenuItem


End Class
