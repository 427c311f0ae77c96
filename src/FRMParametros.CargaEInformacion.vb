' Prepares the parameters form when it loads and opens information dialogs on request. On load it
' sets the restore button's tooltip and, if the main form has formulas, builds a white-to-green
' palette sized to their count. It also adjusts scrollbar ranges and widens the system-function
' dropdown to fit its longest item. Each info panel keeps a single dialog: a new one is created
' only when the current one is not visible, otherwise that one is brought to the front.
Partial Friend Class FRMParametros
    Inherits System.Windows.Forms.Form


    Private Sub FRMParametros_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Tips de los botones
        Dim TTBotones As New ToolTip()

        ' Restaurar
        TTBotones.SetToolTip(BTNRestablecer, Recursos.GetString("General_Restablecer", CIRecursos))

        ' The blend stays unassigned when there are no formulas, so the palette is only built for
        ' one or more formulas.
        Dim PaletaColores As System.Drawing.Drawing2D.ColorBlend

        ' Si el número de fórmulas es mayor que 0
        If MainFormInstance.Formulas.Length > 0 Then
            ' Obtiene el número de fórmulas
            Dim length_formulas As Integer = MainFormInstance.Formulas.Length

            ' Datos de la paleta
            PaletaColores = New System.Drawing.Drawing2D.ColorBlend With {
                .Positions = {0.0F, 1.0F},
                .Colors = {Color.White, Color.Green}
                }

            ' Crea una paleta con estos colores
            PaletaColor.DameColoresPaleta(length_formulas, PaletaColores)
        End If

        Me.Icon = My.Resources.Herramientas

        HSBCapaZMandelbox2D.LargeChange = 10
        ' A WinForms scrollbar's highest reachable Value is Maximum - LargeChange + 1, so adding 9
        ' keeps the old Maximum reachable: 100 becomes 109, and 109 - 10 + 1 = 100.
        HSBCapaZMandelbox2D.Maximum += HSBCapaZMandelbox2D.LargeChange - 1
        HSBCapaZMandelbox2D.SmallChange = 1

        ' Setting every iteration scrollbar's floor to 1 keeps zero from being chosen.
        HSBIteracionJuliterMandelbrot.Minimum = 1
        HSBIteracionJuliterBShip.Minimum = 1
        HSBIteracionJuliterLambda.Minimum = 1
        HSBIteracionJuliterSpider.Minimum = 1
        HSBIteracionJuliterManowar.Minimum = 1
        HSBIteracionJuliterPhoenix.Minimum = 1
        HSBIteracionJuliterMagnet.Minimum = 1
        HSBIteracionJuliterNova.Minimum = 1
        HSBIteracionJuliterFormula.Minimum = 1

        ' Calcula el ancho del desplegable de la función de sistema
        Dim scrollbarWidth As Integer = If(CBSistemaFunciones.Items.Count > CBSistemaFunciones.MaxDropDownItems, SystemInformation.VerticalScrollBarWidth, 0)
        ' Starting from the box width means the dropdown is never narrower than the box. The
        ' scrollbar width is added only when the items outnumber MaxDropDownItems: text of 150 px
        ' plus a 17 px bar gives 167.
        Dim newWidth As Integer = CBSistemaFunciones.Width

        ' Itera entre los elementos que contiene y calcula el ancho
        Using g As Graphics = CBSistemaFunciones.CreateGraphics()
        For Each s As String In CBSistemaFunciones.Items
            newWidth = Math.Max(CInt(g.MeasureString(s, CBSistemaFunciones.Font).Width) + scrollbarWidth, newWidth)
        Next
        End Using

        ' Establece el nuevo ancho
        CBSistemaFunciones.DropDownWidth = newWidth
    End Sub

    Private Sub PInfoIteraciones_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PInfoIteraciones.Click
        ' Muestra un mensaje

        If Not Mensaje01.Visible Then
            Mensaje01 = New DLGInformacionEnlace(Recursos.GetString("FRMParametros_Mensaje01_Titulo", CIRecursos), Recursos.GetString("FRMParametros_Mensaje01_Texto", CIRecursos), Nothing, Nothing, SystemIcons.Information, False)
        Else
            ' An already visible dialog is focused instead of being opened a second time.
            Mensaje01.Activate()
        End If
    End Sub

    Private Sub PInfoMandelbox2D_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PInfoMandelbox2D.Click
        ' Muestra un mensaje

        If Not Mensaje02.Visible Then
            Mensaje02 = New DLGInformacionEnlace(Recursos.GetString("FRMParametros_Mensaje02_Titulo", CIRecursos), Recursos.GetString("FRMParametros_Mensaje02_Texto", CIRecursos), Recursos.GetString("FRMParametros_Mensaje02_TextoEnlace", CIRecursos), Recursos.GetString("FRMParametros_Mensaje02_DatosEnlace", CIRecursos), SystemIcons.Information, True)
        Else
            Mensaje02.Activate()
        End If
    End Sub

End Class
