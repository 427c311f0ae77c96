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

#Region "Manejadores de eventos Menu Formas"

    ''' <summary>
    ''' Each handler only forwards a fixed key to AplicarForma. Sender and e are not read, so the
    ''' result is the same however the Click event is raised, for example through PerformClick.
    ''' </summary>
    Private Sub SubmenuAplicarFormaEstrella2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarFormaEstrella02.Click
        AplicarForma("Estrella_2")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarFormaEstrella03.Click
        AplicarForma("Estrella_3")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarFormaEstrella04.Click
        AplicarForma("Estrella_4")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarFormaEstrella05.Click
        AplicarForma("Estrella_5")
    End Sub

    ''' <summary>
    ''' Thick and Slim variants exist only for the five-point star, in every star family here. Their
    ''' keys append _Thick or _Slim after the count.
    ''' </summary>
    Private Sub SubmenuAplicarFormaEstrella5Thick_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarFormaEstrella05Thick.Click
        AplicarForma("Estrella_5_Thick")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella5Slim_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarFormaEstrella05Slim.Click
        AplicarForma("Estrella_5_Slim")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella6_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarFormaEstrella06.Click
        AplicarForma("Estrella_6")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella7_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarFormaEstrella07.Click
        AplicarForma("Estrella_7")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella8_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarFormaEstrella08.Click
        AplicarForma("Estrella_8")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella9_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarFormaEstrella09.Click
        AplicarForma("Estrella_9")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella10_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarFormaEstrella10.Click
        AplicarForma("Estrella_10")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella11_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarFormaEstrella11.Click
        AplicarForma("Estrella_11")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella12_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarFormaEstrella12.Click
        AplicarForma("Estrella_12")
    End Sub

    ''' <summary>
    ''' The solid-star handlers, from here through the EstrellaSolidaH group, have no Handles
    ''' clause. A click reaches them only if they are attached with AddHandler, and declaring them
    ''' alone links them to no menu item.
    ''' </summary>
    Private Sub SubmenuAplicarFormaEstrella2S_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Solid-star keys pad the point count to two digits (S02, S05_Thick), whereas plain-star
        ' keys do not (Estrella_2, Estrella_5_Thick). The key is passed to AplicarForma unchanged,
        ' so a new entry must copy the spelling, underscores and padding of its own family.
        AplicarForma("EstrellaSolidaS02")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella3S_Click(ByVal sender As Object, ByVal e As EventArgs)
        AplicarForma("EstrellaSolidaS03")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella4S_Click(ByVal sender As Object, ByVal e As EventArgs)
        AplicarForma("EstrellaSolidaS04")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella5S_Click(ByVal sender As Object, ByVal e As EventArgs)
        AplicarForma("EstrellaSolidaS05")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella5ThickS_Click(ByVal sender As Object, ByVal e As EventArgs)
        AplicarForma("EstrellaSolidaS05_Thick")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella5SlimS_Click(ByVal sender As Object, ByVal e As EventArgs)
        AplicarForma("EstrellaSolidaS05_Slim")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella6S_Click(ByVal sender As Object, ByVal e As EventArgs)
        AplicarForma("EstrellaSolidaS06")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella7S_Click(ByVal sender As Object, ByVal e As EventArgs)
        AplicarForma("EstrellaSolidaS07")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella8S_Click(ByVal sender As Object, ByVal e As EventArgs)
        AplicarForma("EstrellaSolidaS08")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella9S_Click(ByVal sender As Object, ByVal e As EventArgs)
        AplicarForma("EstrellaSolidaS09")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella10S_Click(ByVal sender As Object, ByVal e As EventArgs)
        AplicarForma("EstrellaSolidaS10")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella11S_Click(ByVal sender As Object, ByVal e As EventArgs)
        AplicarForma("EstrellaSolidaS11")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella12S_Click(ByVal sender As Object, ByVal e As EventArgs)
        AplicarForma("EstrellaSolidaS12")
    End Sub

    ''' <summary>
    ''' Hollow-star keys put H before a two-digit count, as in Estrella_H02. The Thick and Slim
    ''' variants add their suffix after the count, as in Estrella_H05_Thick.
    ''' </summary>
    Private Sub SubmenuAplicarFormaEstrella2H_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarFormaEstrella02H.Click
        AplicarForma("Estrella_H02")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella3H_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarFormaEstrella03H.Click
        AplicarForma("Estrella_H03")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella4H_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarFormaEstrella04H.Click
        AplicarForma("Estrella_H04")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella5H_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarFormaEstrella05H.Click
        AplicarForma("Estrella_H05")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella5ThickH_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarFormaEstrella05ThickH.Click
        AplicarForma("Estrella_H05_Thick")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella5SlimH_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarFormaEstrella05SlimH.Click
        AplicarForma("Estrella_H05_Slim")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella6H_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarFormaEstrella06H.Click
        AplicarForma("Estrella_H06")
    End Sub

    ''' <summary>
    ''' From 7 points up, the hollow-star handlers are bound to the items whose names end in A, not
    ''' H. Only the Handles clause sets the binding and the method name plays no part, so renaming
    ''' or replacing one of those A items detaches its hollow star.
    ''' </summary>
    Private Sub SubmenuAplicarFormaEstrella7H_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarFormaEstrella07A.Click
        AplicarForma("Estrella_H07")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella8H_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarFormaEstrella08A.Click
        AplicarForma("Estrella_H08")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella9H_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarFormaEstrella09A.Click
        AplicarForma("Estrella_H09")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella10H_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarFormaEstrella10A.Click
        AplicarForma("Estrella_H10")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella11H_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarFormaEstrella11A.Click
        AplicarForma("Estrella_H11")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella12H_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarFormaEstrella12A.Click
        AplicarForma("Estrella_H12")
    End Sub

    ''' <summary>
    ''' These keys combine the solid and hollow patterns: EstrellaSolidaH followed by the two-digit
    ''' count, for example EstrellaSolidaH05_Slim.
    ''' </summary>
    Private Sub SubmenuAplicarFormaEstrella2HS_Click(ByVal sender As Object, ByVal e As EventArgs)
        AplicarForma("EstrellaSolidaH02")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella3HS_Click(ByVal sender As Object, ByVal e As EventArgs)
        AplicarForma("EstrellaSolidaH03")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella4HS_Click(ByVal sender As Object, ByVal e As EventArgs)
        AplicarForma("EstrellaSolidaH04")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella5HS_Click(ByVal sender As Object, ByVal e As EventArgs)
        AplicarForma("EstrellaSolidaH05")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella5ThickHS_Click(ByVal sender As Object, ByVal e As EventArgs)
        AplicarForma("EstrellaSolidaH05_Thick")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella5SlimHS_Click(ByVal sender As Object, ByVal e As EventArgs)
        AplicarForma("EstrellaSolidaH05_Slim")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella6HS_Click(ByVal sender As Object, ByVal e As EventArgs)
        AplicarForma("EstrellaSolidaH06")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella7HS_Click(ByVal sender As Object, ByVal e As EventArgs)
        AplicarForma("EstrellaSolidaH07")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella8HS_Click(ByVal sender As Object, ByVal e As EventArgs)
        AplicarForma("EstrellaSolidaH08")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella9HS_Click(ByVal sender As Object, ByVal e As EventArgs)
        AplicarForma("EstrellaSolidaH09")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella10HS_Click(ByVal sender As Object, ByVal e As EventArgs)
        AplicarForma("EstrellaSolidaH10")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella11HS_Click(ByVal sender As Object, ByVal e As EventArgs)
        AplicarForma("EstrellaSolidaH11")
    End Sub

    Private Sub SubmenuAplicarFormaEstrella12HS_Click(ByVal sender As Object, ByVal e As EventArgs)
        AplicarForma("EstrellaSolidaH12")
    End Sub

    ''' <summary>
    ''' Trampa Orbital
    ''' </summary>
    Private Sub SubmenuAplicarTrampaOrbitalRectangulo075_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalRectangulo075.Click
        ' The orbit-trap and plain-rectangle menus use the same key strings, and which of the two
        ' applies a key depends only on the method it is passed to: AplicarFormaTO here or
        ' AplicarFormaR below. Editing a key in one group leaves the other group as it was.
        AplicarFormaTO("Rectangulo_0_75")
    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalRectanguloPHI_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalRectanguloPHI.Click
        AplicarFormaTO("Rectangulo_PHI")
    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalRectangulo050_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalRectangulo050.Click
        AplicarFormaTO("Rectangulo_0_50")
    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalRectangulo025_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalRectangulo025.Click
        AplicarFormaTO("Rectangulo_0_25")
    End Sub

    ''' <summary>
    ''' Each A variant takes the key of the matching plain entry with _A appended, for example
    ''' Rectangulo_0_75 and Rectangulo_0_75_A.
    ''' </summary>
    Private Sub SubmenuAplicarTrampaOrbitalRectangulo075A_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalRectangulo075A.Click
        AplicarFormaTO("Rectangulo_0_75_A")
    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalRectanguloPHIA_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalRectanguloPHIA.Click
        AplicarFormaTO("Rectangulo_PHI_A")
    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalRectangulo050A_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalRectangulo050A.Click
        AplicarFormaTO("Rectangulo_0_50_A")
    End Sub

    Private Sub SubmenuAplicarTrampaOrbitalRectangulo025A_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarTrampaOrbitalRectangulo025A.Click
        AplicarFormaTO("Rectangulo_0_25_A")
    End Sub

    ''' <summary>
    ''' Forma Rectangulo
    ''' </summary>
    Private Sub SubmenuAplicarFormaRectangulo075_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarFormaRectangulo075.Click
        ' These are the same keys as in the orbit-trap group above, but they are sent to
        ' AplicarFormaR, so the rectangle is applied as a shape rather than as an orbit trap.
        AplicarFormaR("Rectangulo_0_75")
    End Sub

    Private Sub SubmenuAplicarFormaRectanguloPHI_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarFormaRectanguloPHI.Click
        AplicarFormaR("Rectangulo_PHI")
    End Sub

    Private Sub SubmenuAplicarFormaRectangulo050_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarFormaRectangulo050.Click
        AplicarFormaR("Rectangulo_0_50")
    End Sub

    Private Sub SubmenuAplicarFormaRectangulo025_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarFormaRectangulo025.Click
        AplicarFormaR("Rectangulo_0_25")
    End Sub

    Private Sub SubmenuAplicarFormaRectangulo075A_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarFormaRectangulo075A.Click
        AplicarFormaR("Rectangulo_0_75_A")
    End Sub

    Private Sub SubmenuAplicarFormaRectanguloPHIA_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarFormaRectanguloPHIA.Click
        AplicarFormaR("Rectangulo_PHI_A")
    End Sub

    Private Sub SubmenuAplicarFormaRectangulo050A_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SubmenuAplicarFormaRectangulo050A.Click
        AplicarFormaR("Rectangulo_0_50_A")
    End Sub

#End Region

End Class
