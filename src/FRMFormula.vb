Imports System.CodeDom.Compiler
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Numerics

Friend Class FRMFormula

    '######################################################################################################################################################################
    '### CONSTANTES #######################################################################################################################################################
    '######################################################################################################################################################################

    Friend Const ParametroTolerancia As String = "Tol"
    Friend Const ParametroEscape As String = "Esc"

    '######################################################################################################################################################################
    '### VARIABLES: DECLARACIONES LOCALES ################################################################################################################################
    '######################################################################################################################################################################

    ' Información general
    Friend Habilitado As Boolean = True                                         ' Indica si el control del editor está habilitado
    Friend InfoCompilacion As String                                            ' Información relativa al último proceso de compilación de las formulas contenidas en el archivos
    Friend Mensaje05 As DLGMensajes                                             ' Mensaje informativo tras el guardado de la formula
    Private Mensaje01 As New DLGInformacionEnlace                               ' Mensaje informativo asociado a la definición de fórmulas fractales con enlace a Internet
    ' Controles del formulario
    Private TTSelectorFormula As New ToolTip                                    ' Texto de ayuda ante el posicionamiento del ratón sobre la imagen miniatura de la formula
    ' Variables para la gestión de disposición del formulario
    Private Abecedario As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"                 ' Caracteres asumibles en la definición del nombre de una variable
    Private Numeros As String = "0123456789"
    Private SeparadoresDecimal As String = ",."                                 ' Separadores decimales en los valores numéricos reales de los parámetros de los fractales
    Private SimbolosNumero As String = "-"                                      ' Símbolos tolerables en los valores numéricos de las variables que definen las formulas fractales MI y JI
    Private SeparadoresTexto As String = "_"                                    ' Caracteres separadores
    Private LineaParametros As String = Nothing                                 ' Parámetros incluidos para asociar como ejemplo a la formula 
    Private ImagenMiniatura As Bitmap = Nothing                                 ' Imagen miniatura asociada a la formula
    Private ElementoExpandido As Control                                        ' Elementos que requieren expansión del área de visualización
    Private LimitesTXTOperacionesPrevias As New Rectangle(New Point(390, 46), New Size(10, 223))    ' Área original de TXTOperacionesPrevias
    Private LimitesTXTOperacionesBucle As New Rectangle(New Point(390, 46), New Size(10, 429))      ' Área original de TXTOperacionesBucle
    Private LimitesTXTOperacionesPosteriores As New Rectangle(New Point(390, 46), New Size(10, 500))    ' Área original de TXTOperacionesPosteriores
    Private LimitesTXTObservaciones As New Rectangle(New Point(246, 53), New Size(10, 571))             ' Área original de TXTObservaciones
    Private PosicionLBLObservaciones As New Point(10, 552)                                              ' Posición original de LBLObservaciones
    ' Plantilla sobre la que se generan las fórmulas
    Private Const PlantillaDLL As String = "Imports Math = System.Math
Imports System.Numerics
Imports System.Numerics.Complex
Imports System.Collections.Generic
Public Class Algoritmos
   Public Sub Calcular_PREV(Id As String, ByRef Parametros As Dictionary(Of String, Object))
      Select Case Id
###PREV###
      End Select
   End Sub
   Public Function Calcular_ESCAPE(Id As String, ByRef Parametros As Dictionary(Of String, Object)) as Boolean
      Select Case Id
###ESCAPE###
         Case Else
            Return True
      End Select
   End Function
   Public Function Calcular_ITER(Id As String, ByRef Parametros As Dictionary(Of String, Object)) As Complex
      Select Case Id
###ITER###
         Case Else
            Return New Complex
      End Select
   End Function
   Public Sub Calcular_POST(Id As String, ByRef Parametros As Dictionary(Of String, Object))
      Select Case Id
###POST###
      End Select
   End Sub
###FUNC###
   Private Function Norm(Complejo As Complex) As Double
      Return Complejo.Real * Complejo.Real + Complejo.Imaginary * Complejo.Imaginary
   End Function
End Class"


    '######################################################################################################################################################################
    '### VARIABLES: DECLARACIONES LOCALES ################################################################################################################################
    '######################################################################################################################################################################


    Private ProcesandoClic As Boolean = False                                   ' Indica si el control de la imagen miniatura está procesando el evento clic para evitar un doble disparo accidental

    '######################################################################################################################################################################
    '### CONTROLES DEL FORMULARIO ########################################################################################################################################
    '######################################################################################################################################################################

    Private Sub FRMFormula_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Icon = My.Resources.CuadradoSi

        ' Configuramos los tiempos permitidos en la gestión de eventos de clic sobre la imagen miniatura asociada a la formula
        TemporizadorClic.Interval = SystemInformation.DoubleClickTime + 50

        ' La casilla de ver la fórmula cambia en su clic (CHKVerFormula_Click): el de Mono marcaría la casilla indeterminada
        CHKVerFormula.AutoCheck = False

        ' Configuración básica de los tooltips
        TTSelectorFormula.ShowAlways = False
        TTSelectorFormula.UseFading = True
        TTSelectorFormula.InitialDelay = 1500                                        ' Tiempo (ms) antes de que aparezca el tooltip
        TTSelectorFormula.AutoPopDelay = 3000                                        ' Tiempo (ms) que el tooltip está visible

        ' Configuración avanzada de los tooltips 
        TTSelectorFormula.SetToolTip(PBImagen, Comun.Recursos.GetString("FRMFormula_ToolTipTexto", Comun.CIRecursos) & "." & vbNewLine & Comun.Recursos.GetString("FRMFormula_AbrirEjemplo", Comun.CIRecursos) & ".")
    End Sub

    Private Sub FRMFormula_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        Comun.MainFormInstance.SubmenuVerEditorFormula.CheckState = CheckState.Checked
    End Sub

    Private Sub FRMFormula_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        If Comun.MainFormInstance.SubmenuVerEditorFormula.Checked Then Comun.MainFormInstance.SubmenuVerEditorFormula.CheckState = CheckState.Indeterminate
    End Sub

    Private Sub FRMFormula_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Filtramos por si el motivo del cierre del formulario es por cierre de la aplicación o por cierre del usuario
        If e.CloseReason = CloseReason.UserClosing Then
            Comun.MainFormInstance.SubmenuVerEditorFormula.Checked = False
            Hide()
            e.Cancel = True
        End If
    End Sub

    Private Sub FRMFormula_ResizeEnd(sender As Object, e As EventArgs) Handles MyBase.ResizeEnd
        ' Activa el campo magnético
        Comun.MainFormInstance.CompruebaCampoMagnetico({Me}, 35, 35)
    End Sub

    Private Sub CBTipoVariable_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBTipoVariable.SelectedIndexChanged
        TXTValorI.Visible = If(CBTipoVariable.SelectedIndex = 0, True, False)
        If TXTValorI.Visible = False Then
            TXTValorI.Text = Nothing
        End If
        LBLI.Visible = TXTValorI.Visible
    End Sub

    Private Sub CBUso_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBUso.SelectedIndexChanged
        ' Gestionamos los controles en función de si la variable es un pixel o no
        If CBUso.SelectedIndex = 0 Then
            CBTipoVariable.Enabled = False

            ' Sólo permitimos que haya una variable con índice PIXEL dentro de los parámetros de la formula
            CBTipoVariable.SelectedIndex = 0
            CBTipoVariable.Visible = True

            ' Gestionamos el texto del botón que alterna entre la inclusión y actualización de los elementos disponibles
            If DameIndiceLVVariablesLetra(TXTNombreVariable.Text) > -1 OrElse DameIndiceLVVariablesUso(CBUso.SelectedItem.ToString) > -1 Then
                BTNAñadirVariable.Text = Comun.Recursos.GetString("FRMFormula_Sustituir", Comun.CIRecursos)
            Else
                BTNAñadirVariable.Text = Comun.Recursos.GetString("FRMFormula_Añadir", Comun.CIRecursos)
            End If
        ElseIf CBUso.SelectedIndex = 1 Then
            CBTipoVariable.Visible = False

            ' Sólo permitimos que haya una variable con índice PARTICION dentro de los parámetros de la formula
            CBTipoVariable.SelectedIndex = 0
            CBTipoVariable.Enabled = False

            ' Gestionamos el texto del botón que alterna entre la inclusión y actualización de los elementos disponibles
            If DameIndiceLVVariablesLetra(TXTNombreVariable.Text) > -1 OrElse DameIndiceLVVariablesUso(CBUso.SelectedItem.ToString) > -1 Then
                BTNAñadirVariable.Text = Comun.Recursos.GetString("FRMFormula_Sustituir", Comun.CIRecursos)
            Else
                BTNAñadirVariable.Text = Comun.Recursos.GetString("FRMFormula_Añadir", Comun.CIRecursos)
            End If
        Else
            CBTipoVariable.Visible = True
            CBTipoVariable.Enabled = True

            ' Gestionamos el texto del botón que alterna entre la inclusión y actualización de los elementos disponibles
            If DameIndiceLVVariablesLetra(TXTNombreVariable.Text) > -1 Then
                BTNAñadirVariable.Text = Comun.Recursos.GetString("FRMFormula_Sustituir", Comun.CIRecursos)
            Else
                BTNAñadirVariable.Text = Comun.Recursos.GetString("FRMFormula_Añadir", Comun.CIRecursos)
            End If
        End If

        ' Ajuste de formulario de los elementos asociados de forma depentiente al valor de la selección actual
        TXTValorR.Visible = CBTipoVariable.Visible
        TXTValorI.Visible = CBTipoVariable.Visible
        LBLI.Visible = CBTipoVariable.Visible

        If CBTipoVariable.Visible = False Then
            ' Reseteamos la cajas de texto ya que no genera confusión el que lo estén aunque no sean operativas
            TXTValorR.Text = Nothing
            TXTValorI.Text = Nothing
        End If


        ' Resolvemos aquellas incongruencias que el anterior bloque no haya atendido
        If CBTipoVariable.Visible = True Then
            CBTipoVariable_SelectedIndexChanged(Nothing, Nothing)
        End If
    End Sub

    ' Gestión del nombre de la formula
    Private Sub TXTNombreFormula_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTNombreFormula.KeyPress
        ' Impedimos que se de entrada a más caracteres, si se ha llegado al máximo
        If e.KeyChar <> vbBack Then
            If TXTNombreFormula.Text.Length = 32 AndAlso TXTNombreFormula.SelectedText.Length = 0 Then
                e.Handled = True
                Exit Sub
            End If
        End If

        ' Establece si la formula es válida, en caso de modificar la caja de nombre de la formula
        If e.KeyChar <> vbCr Then
            If e.KeyChar <> vbBack OrElse Not DirectCast(sender, TextBox).SelectionStart = 0 Then
                ' Desmarca la visualización de formulas por tipo en la ventana del archivo
                CHKVerFormula.CheckState = CheckState.Indeterminate
            End If
        End If
    End Sub

    Private Sub TXTNombreFormula_KeyDown(sender As Object, e As KeyEventArgs) Handles TXTNombreFormula.KeyDown
        Dim CajaTexto As TextBox = Nothing
        If Not IsNothing(sender) Then CajaTexto = DirectCast(sender, TextBox)

        ' Establece si la formula es válida, en caso de modificar la caja de nombre de la formula
        If e.KeyCode = Keys.Delete And CajaTexto.SelectionStart < CajaTexto.Text.Length Then
            ' Desmarca la visualización de formulas por tipo en la ventana del archivo
            CHKVerFormula.CheckState = CheckState.Indeterminate
        End If
    End Sub

    Private Sub TXTNombreFormula_LostFocus(sender As Object, e As EventArgs) Handles TXTNombreFormula.LostFocus
        ' Formatea la cadena introducida
        TXTNombreFormula.Text = Strings.Left(Trim(TXTNombreFormula.Text), 32)
    End Sub

    ' Gestión del nombre de la clasificación de la formula
    Private Sub TXTClasificacionFormula_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTClasificacionFormula.KeyPress
        ' Impedimos que se de entrada a más caracteres, si se ha llegado al máximo
        If e.KeyChar <> vbBack Then
            If TXTClasificacionFormula.Text.Length = 32 AndAlso TXTClasificacionFormula.SelectedText.Length = 0 Then
                e.Handled = True
                Exit Sub
            End If
        End If

        ' Establece si la formula es válida, en caso de modificar la caja de nombre de la formula
        If e.KeyChar <> vbCr Then
            If e.KeyChar <> vbBack OrElse Not DirectCast(sender, TextBox).SelectionStart = 0 Then
                ' Desmarca la visualización de formulas por tipo en la ventana del archivo
                CHKVerFormula.CheckState = CheckState.Indeterminate
            End If
        End If
    End Sub

    Private Sub TXTClasificacionFormula_KeyDown(sender As Object, e As KeyEventArgs) Handles TXTClasificacionFormula.KeyDown
        Dim CajaTexto As TextBox = Nothing
        If Not IsNothing(sender) Then CajaTexto = DirectCast(sender, TextBox)

        ' Establece si la formula es válida, en caso de modificar la caja de nombre de la formula
        If e.KeyCode = Keys.Delete And CajaTexto.SelectionStart < CajaTexto.Text.Length Then
            ' Desmarca la visualización de formulas por tipo en la ventana del archivo
            CHKVerFormula.CheckState = CheckState.Indeterminate
        End If
    End Sub

    Private Sub TXTClasificacionFormula_LostFocus(sender As Object, e As EventArgs) Handles TXTClasificacionFormula.LostFocus
        ' Formatea la cadena introducida
        TXTClasificacionFormula.Text = Strings.Left(Trim(TXTClasificacionFormula.Text), 32)
    End Sub

    ' Gestión de Observaciones
    Private Sub TXTObservaciones_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTObservaciones.KeyPress
        ' Impedimos que se de entrada a más caracteres, si se ha llegado al máximo
        If e.KeyChar <> vbBack Then
            If TXTObservaciones.Text.Length = 2048 AndAlso TXTObservaciones.SelectedText.Length = 0 Then
                e.Handled = True
                Exit Sub
            End If
        End If

        ' Establece si la formula es válida, en caso de modificar la caja de nombre de la formula
        If e.KeyChar <> vbBack OrElse Not DirectCast(sender, TextBox).SelectionStart = 0 Then
            ' Desmarca la visualización de formulas por tipo en la ventana del archivo
            CHKVerFormula.CheckState = CheckState.Indeterminate
        End If
    End Sub

    Private Sub TXTObservaciones_KeyDown(sender As Object, e As KeyEventArgs) Handles TXTObservaciones.KeyDown
        Dim CajaTexto As TextBox = Nothing
        If Not IsNothing(sender) Then CajaTexto = DirectCast(sender, TextBox)

        ' Establece si la formula es válida, en caso de modificar la caja de nombre de la formula
        If e.KeyCode = Keys.Delete And CajaTexto.SelectionStart < CajaTexto.Text.Length Then
            ' Desmarca la visualización de formulas por tipo en la ventana del archivo
            CHKVerFormula.CheckState = CheckState.Indeterminate
        End If
    End Sub

    Private Sub TXTObservaciones_LostFocus(sender As Object, e As EventArgs) Handles TXTObservaciones.LostFocus
        ' Formatea la cadena introducida
        TXTObservaciones.Text = Strings.Left(Trim(TXTObservaciones.Text), 2048)
    End Sub

    Private Sub FRMFormula_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Recogemos los limites del área de edición original de las cajas de texto en las que se definen las operaciones asociadas a la formula
        LimitesTXTOperacionesPrevias = TXTOperacionesPrevias.Bounds
        LimitesTXTOperacionesBucle = TXTOperacionesBucle.Bounds
        LimitesTXTOperacionesPosteriores = TXTOperacionesPosteriores.Bounds
        LimitesTXTObservaciones = TXTObservaciones.Bounds
    End Sub

    ' Proceso que gestiona la apertura de cuadros de edición en las cajas de texto en la definición de las operaciones de las formulas
    Private Sub TXTOperacionesPrevias_MouseHover(sender As Object, e As EventArgs) Handles TXTOperacionesPrevias.MouseHover
        ElementoExpandido = TXTOperacionesPrevias

        ' Arrancamos el temporizador que gestiona la expansión del control
        TemporizadorExpansion.Stop()
        TemporizadorExpansion.Start()
    End Sub

    Private Sub TXTOperacionesPrevias_MouseLeave(sender As Object, e As EventArgs) Handles TXTOperacionesPrevias.MouseLeave
        ' Comprobamos si la salida del control provenía de un desplazamiento sobre el desplegable visible, ó sobre este último.
        Dim Limites As Rectangle
        Limites = New Rectangle
        Limites.Location = TXTOperacionesPrevias.ClientRectangle.Location
        Limites.Width = TXTOperacionesPrevias.Bounds.Width
        Limites.Height = TXTOperacionesPrevias.ClientRectangle.Size.Height
        If Not Limites.Contains(TXTOperacionesPrevias.PointToClient(Windows.Forms.Cursor.Position)) Then
            RestauraAlturaTXTOperacionesPrevias()
        End If
    End Sub

    Private Sub RestauraAlturaTXTOperacionesPrevias()
        TXTOperacionesPrevias.SendToBack()
        TXTOperacionesPrevias.Bounds = LimitesTXTOperacionesPrevias
    End Sub

    Private Sub TXTOperacionesBucle_MouseHover(sender As Object, e As EventArgs) Handles TXTOperacionesBucle.MouseHover
        ElementoExpandido = TXTOperacionesBucle

        ' Arrancamos el temporizador que gestiona la expansión del control
        TemporizadorExpansion.Stop()
        TemporizadorExpansion.Start()
    End Sub

    Private Sub TXTOperacionesBucle_MouseLeave(sender As Object, e As EventArgs) Handles TXTOperacionesBucle.MouseLeave
        ' Comprobamos si la salida del control provenía de un desplazamiento sobre el desplegable visible, ó sobre este último.
        Dim Limites As Rectangle
        Limites = New Rectangle
        Limites.Location = TXTOperacionesBucle.ClientRectangle.Location
        Limites.Width = TXTOperacionesBucle.Bounds.Width
        Limites.Height = TXTOperacionesBucle.ClientRectangle.Size.Height
        If Not Limites.Contains(TXTOperacionesBucle.PointToClient(Windows.Forms.Cursor.Position)) Then
            RestauraAlturaTXTOperacionesBucle()
        End If
    End Sub

    Private Sub RestauraAlturaTXTOperacionesBucle()
        TXTOperacionesBucle.SendToBack()
        TXTOperacionesBucle.Bounds = LimitesTXTOperacionesBucle
    End Sub

    Private Sub TXTOperacionesPosteriores_MouseHover(sender As Object, e As EventArgs) Handles TXTOperacionesPosteriores.MouseHover
        ElementoExpandido = TXTOperacionesPosteriores

        ' Arrancamos el temporizador que gestiona la expansión del control
        TemporizadorExpansion.Stop()
        TemporizadorExpansion.Start()
    End Sub

    Private Sub TXTOperacionesPosteriores_MouseLeave(sender As Object, e As EventArgs) Handles TXTOperacionesPosteriores.MouseLeave
        ' Comprobamos si la salida del control provenía de un desplazamiento sobre el desplegable visible, ó sobre este último.
        Dim Limites As Rectangle
        Limites = New Rectangle
        Limites.Location = TXTOperacionesPosteriores.ClientRectangle.Location
        Limites.Width = TXTOperacionesPosteriores.Bounds.Width
        Limites.Height = TXTOperacionesPosteriores.ClientRectangle.Size.Height
        If Not Limites.Contains(TXTOperacionesPosteriores.PointToClient(Windows.Forms.Cursor.Position)) Then
            RestauraAlturaTXTOperacionesPosteriores()
        End If
    End Sub

    Private Sub RestauraAlturaTXTOperacionesPosteriores()
        TXTOperacionesPosteriores.SendToBack()
        TXTOperacionesPosteriores.Bounds = LimitesTXTOperacionesPosteriores
    End Sub

    Private Sub TXTObservaciones_MouseHover(sender As Object, e As EventArgs) Handles TXTObservaciones.MouseHover
        ElementoExpandido = TXTObservaciones

        ' Arrancamos el temporizador que gestiona la expansión del control
        TemporizadorExpansion.Stop()
        TemporizadorExpansion.Start()
    End Sub

    Private Sub TXTObservaciones_MouseLeave(sender As Object, e As EventArgs) Handles TXTObservaciones.MouseLeave
        ' Comprobamos si la salida del control provenía de un desplazamiento sobre el desplegable visible, ó sobre este último.
        Dim Limites As Rectangle
        Limites = New Rectangle
        Limites.Location = TXTObservaciones.ClientRectangle.Location
        Limites.Width = TXTObservaciones.Bounds.Width
        Limites.Height = TXTObservaciones.ClientRectangle.Size.Height
        If Not Limites.Contains(TXTObservaciones.PointToClient(Windows.Forms.Cursor.Position)) Then
            RestauraAlturaTXTObservaciones()
        End If
    End Sub

    Private Sub TemporizadorExpansion_Tick(sender As Object, e As EventArgs) Handles TemporizadorExpansion.Tick
        If Not IsNothing(ElementoExpandido) Then
            Select Case ElementoExpandido.Name
                Case TXTOperacionesPrevias.Name
                    ' Ponemos el cuadro de nombre al frente de todos los controles
                    TXTOperacionesPrevias.BringToFront()

                    ' Configuramos las nuevas dimensiones 
                    TXTOperacionesPrevias.Left = LimitesTXTOperacionesPrevias.Left
                    TXTOperacionesPrevias.Top = LimitesTXTOperacionesPrevias.Top
                    TXTOperacionesPrevias.Width = LimitesTXTOperacionesPrevias.Size.Width
                    TXTOperacionesPrevias.Height = CBVariable.Top + CBVariable.Height - TXTOperacionesPrevias.Top
                Case TXTOperacionesBucle.Name
                    ' Ponemos el cuadro de nombre al frente de todos los controles
                    TXTOperacionesBucle.BringToFront()

                    ' Configuramos las nuevas dimensiones 
                    TXTOperacionesBucle.Left = LimitesTXTOperacionesBucle.Left
                    TXTOperacionesBucle.Top = LimitesTXTOperacionesBucle.Top
                    TXTOperacionesBucle.Width = LimitesTXTOperacionesBucle.Size.Width
                    TXTOperacionesBucle.Height = TXTOperacionesPosteriores.Top + TXTOperacionesPosteriores.Height - TXTOperacionesBucle.Top
                Case TXTOperacionesPosteriores.Name
                    ' Ponemos el cuadro de nombre al frente de todos los controles
                    TXTOperacionesPosteriores.BringToFront()

                    ' Configuramos las nuevas dimensiones 
                    TXTOperacionesPosteriores.Left = LimitesTXTOperacionesPosteriores.Left
                    TXTOperacionesPosteriores.Top = LimitesTXTOperacionesPosteriores.Top
                    TXTOperacionesPosteriores.Width = LimitesTXTOperacionesPosteriores.Size.Width
                    TXTOperacionesPosteriores.Height = TXTObservaciones.Top + TXTObservaciones.Height - TXTOperacionesPosteriores.Top
                Case TXTObservaciones.Name
                    ' Ocultamos momentaneamente la etiqueta de información y el control de texto con las operaciones post a ejecutar
                    LBLOperacionesPosteriores.Visible = False
                    TXTOperacionesPosteriores.Visible = False

                    ' Ponemos el cuadro de nombre al frente de todos los controles
                    LBLObservaciones.BringToFront()
                    LBLObservaciones.Top = LBLOperacionesPosteriores.Top
                    TXTObservaciones.BringToFront()

                    ' Configuramos las nuevas dimensiones de una vez: subir solo el borde superior deja el puntero fuera de la caja y la restauraría
                    TXTObservaciones.Bounds = New Rectangle(LimitesTXTObservaciones.Left, TXTOperacionesPosteriores.Top, LimitesTXTOperacionesPosteriores.Size.Width, LimitesTXTObservaciones.Bottom - TXTOperacionesPosteriores.Top)
            End Select
        End If
    End Sub

    Private Sub RestauraAlturaTXTObservaciones()
        TemporizadorExpansion.Stop()
        ElementoExpandido = Nothing

        ' Reubicamos el control en su lugar original
        LBLObservaciones.SendToBack()
        LBLObservaciones.Top = PosicionLBLObservaciones.Y

        LBLOperacionesPosteriores.Visible = True
        TXTOperacionesPosteriores.Visible = True

        TXTObservaciones.SendToBack()
        TXTObservaciones.Bounds = LimitesTXTObservaciones
    End Sub

    Private Sub FRMFormula_MouseMove(sender As Object, e As MouseEventArgs) Handles MyBase.MouseMove
        RestauraAlturaTXTOperacionesPrevias()
        RestauraAlturaTXTOperacionesBucle()
        RestauraAlturaTXTOperacionesPosteriores()
        RestauraAlturaTXTObservaciones()
    End Sub

    '*********************************************************************************
    ' Gestión de las cajas de texto en las que se definen las operaciones previas a
    ' ejecutar al inicio del procesamiento del fractal
    '*********************************************************************************

    Private Sub TXTOperacionesPrevias_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTOperacionesPrevias.KeyPress
        ' Impedimos que se de entrada a más caracteres, si se ha llegado al máximo
        If e.KeyChar <> vbBack Then
            If TXTOperacionesPrevias.Text.Length = 1024 AndAlso TXTOperacionesPrevias.SelectedText.Length = 0 Then
                e.Handled = True
                Exit Sub
            End If
        End If

        ' Establece si la formula es válida, en caso de modificar la caja de nombre de la formula
        If e.KeyChar <> vbBack OrElse Not DirectCast(sender, TextBox).SelectionStart = 0 Then
            ' Desmarca la visualización de formulas por tipo en la ventana del archivo
            CHKVerFormula.CheckState = CheckState.Indeterminate
        End If
    End Sub

    Private Sub TXTOperacionesPrevias_KeyDown(sender As Object, e As KeyEventArgs) Handles TXTOperacionesPrevias.KeyDown
        Dim CajaTexto As TextBox = Nothing
        If Not IsNothing(sender) Then CajaTexto = DirectCast(sender, TextBox)

        ' Establece si la formula es válida, en caso de modificar la caja de nombre de la formula
        If e.KeyCode = Keys.Delete And CajaTexto.SelectionStart < CajaTexto.Text.Length Then
            ' Desmarca la visualización de formulas por tipo en la ventana del archivo
            CHKVerFormula.CheckState = CheckState.Indeterminate
        End If
    End Sub

    Private Sub TXTOperacionesPrevias_LostFocus(sender As Object, e As EventArgs) Handles TXTOperacionesPrevias.LostFocus
        ' Formatea la cadena introducida
        TXTOperacionesPrevias.Text = Strings.Left(Trim(TXTOperacionesPrevias.Text), 1024)
    End Sub

    '*********************************************************************************
    ' Gestión de las cajas de texto en las que se definen las operaciones posteriores a
    ' ejecutar al concluir del procesamiento del fractal
    '*********************************************************************************

    Private Sub TXTOperacionesPosteriores_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTOperacionesPosteriores.KeyPress
        ' Impedimos que se de entrada a más caracteres, si se ha llegado al máximo
        If e.KeyChar <> vbBack Then
            If TXTOperacionesPosteriores.Text.Length = 1024 AndAlso TXTOperacionesPosteriores.SelectedText.Length = 0 Then
                e.Handled = True
                Exit Sub
            End If
        End If

        ' Establece si la formula es válida, en caso de modificar la caja de nombre de la formula
        If e.KeyChar <> vbBack OrElse Not DirectCast(sender, TextBox).SelectionStart = 0 Then
            ' Desmarca la visualización de formulas por tipo en la ventana del archivo
            CHKVerFormula.CheckState = CheckState.Indeterminate
        End If
    End Sub

    Private Sub TXTOperacionesPosteriores_KeyDown(sender As Object, e As KeyEventArgs) Handles TXTOperacionesPosteriores.KeyDown
        Dim CajaTexto As TextBox = Nothing
        If Not IsNothing(sender) Then CajaTexto = DirectCast(sender, TextBox)

        ' Establece si la formula es válida, en caso de modificar la caja de nombre de la formula
        If e.KeyCode = Keys.Delete And CajaTexto.SelectionStart < CajaTexto.Text.Length Then
            ' Desmarca la visualización de formulas por tipo en la ventana del archivo
            CHKVerFormula.CheckState = CheckState.Indeterminate
        End If
    End Sub

    Private Sub TXTOperacionesPosteriores_LostFocus(sender As Object, e As EventArgs) Handles TXTOperacionesPosteriores.LostFocus
        ' Formatea la cadena introducida
        TXTOperacionesPosteriores.Text = Strings.Left(Trim(TXTOperacionesPosteriores.Text), 1024)
    End Sub

    '*********************************************************************************
    ' Gestión de las cajas de texto en las que se definen las operaciones de bucle
    ' ejecutar al concluir del procesamiento del fractal
    '*********************************************************************************

    Private Sub TXTOperacionesBucle_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTOperacionesBucle.KeyPress
        ' Impedimos que se de entrada a más caracteres, si se ha llegado al máximo
        If e.KeyChar <> vbBack Then
            If TXTOperacionesBucle.Text.Length = 2048 AndAlso TXTOperacionesBucle.SelectedText.Length = 0 Then
                e.Handled = True
                Exit Sub
            End If
        End If

        ' Establece si la formula es válida, en caso de modificar la caja de nombre de la formula
        If e.KeyChar <> vbBack OrElse Not DirectCast(sender, TextBox).SelectionStart = 0 Then
            ' Desmarca la visualización de formulas por tipo en la ventana del archivo
            CHKVerFormula.CheckState = CheckState.Indeterminate
        End If
    End Sub

    Private Sub TXTOperacionesBucle_KeyDown(sender As Object, e As KeyEventArgs) Handles TXTOperacionesBucle.KeyDown
        Dim CajaTexto As TextBox = Nothing
        If Not IsNothing(sender) Then CajaTexto = DirectCast(sender, TextBox)

        ' Establece si la formula es válida, en caso de modificar la caja de nombre de la formula
        If e.KeyCode = Keys.Delete And CajaTexto.SelectionStart < CajaTexto.Text.Length Then
            ' Desmarca la visualización de formulas por tipo en la ventana del archivo
            CHKVerFormula.CheckState = CheckState.Indeterminate
        End If
    End Sub

    Private Sub TXTOperacionesBucle_LostFocus(sender As Object, e As EventArgs) Handles TXTOperacionesBucle.LostFocus
        ' Formatea la cadena introducida
        TXTOperacionesBucle.Text = Strings.Left(Trim(TXTOperacionesBucle.Text), 2048)
    End Sub

    '*********************************************************************************
    ' Gestión de la caja de texto que recoge el nombre de la variable
    '*********************************************************************************

    Private Sub TXTNombreVariable_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTNombreVariable.KeyPress
        ' Impedimos que se de entrada a más caracteres, si se ha llegado al máximo
        ' exceptuando opciones de de control (borrar, ...)
        ' Si se establece la letra del abecedario en minuscula, se pasa a mayuscula
        If e.KeyChar <> vbBack AndAlso Not My.Computer.Keyboard.CtrlKeyDown AndAlso (Not Abecedario.Contains(e.KeyChar.ToString.ToUpper) AndAlso Not Numeros.Contains(e.KeyChar) OrElse TXTNombreVariable.Text.Length = 4 AndAlso TXTNombreVariable.SelectedText.Length = 0) OrElse TXTNombreVariable.SelectionStart = 0 AndAlso IsNumeric(e.KeyChar) Then
            e.Handled = True
        Else
            e.KeyChar = e.KeyChar.ToString.ToUpper()(0)
        End If
    End Sub

    Private Sub TXTNombreVariable_LostFocus(sender As Object, e As EventArgs) Handles TXTNombreVariable.LostFocus

        ' Al perder el foco sobre el control de edición del nombre de las variables, verificamos si el nombre empieza por un carácter numérico
        ' y en ese caso, le anteponemos un carácter de separación como prefijo.

        ' Ajuste en Longitud
        If TXTNombreVariable.Text.Length > 4 Then TXTNombreVariable.Text = Strings.Left(TXTNombreVariable.Text, 4)

        ' Ajuste por mayuscula
        TXTNombreVariable.Text = TXTNombreVariable.Text.ToUpper()

        ' Ajuste por prefijo
        If Not String.IsNullOrEmpty(TXTNombreVariable.Text) AndAlso IsNumeric(TXTNombreVariable.Text(0)) Then
            If TXTNombreVariable.Text.Length = 4 Then
                TXTNombreVariable.Text = SeparadoresTexto & Strings.Left(TXTNombreVariable.Text, TXTNombreVariable.Text.Length - 1)
            Else
                TXTNombreVariable.Text = SeparadoresTexto & TXTNombreVariable.Text
            End If
        End If

    End Sub

    '*********************************************************************************
    ' Gestión de las cajas de texto en las que se escribe el valor de la parte real
    ' de una variable equivalente a un número complejo
    '*********************************************************************************

    Private Sub TXTValorR_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTValorR.KeyPress

        ' Recogemos el valor independientemente de que los separadores de los decimales introducidos sean el punto (.)
        ' ó la coma (,) (entendemos, que en ambos casos se referiere al separador decimal)

        If e.KeyChar = "," OrElse e.KeyChar = "." Then
            e.KeyChar = Comun.SeparadorDecimal
        End If

        ' Impedimos que se de entrada a más caracteres, si se ha llegado al máximo
        ' exceptuando opciones de de control (borrar, ...)
        ' !!! Descartamos, por ahora, las letras del abecedario dado que no prevemos un sistema numérico distinto al decimal
        If e.KeyChar <> vbBack AndAlso Not My.Computer.Keyboard.CtrlKeyDown AndAlso
            (Not Numeros.Contains(e.KeyChar) AndAlso
             Not SeparadoresDecimal.Contains(e.KeyChar) AndAlso
             Not SimbolosNumero.Contains(e.KeyChar) OrElse
             SeparadoresDecimal.Contains(e.KeyChar) AndAlso TXTValorR.Text.Contains(e.KeyChar) OrElse
             SimbolosNumero.Contains(e.KeyChar) AndAlso TXTValorR.Text.Contains(e.KeyChar) OrElse
             TXTValorR.Text.Length = 16 AndAlso TXTValorR.SelectedText.Length = 0) OrElse
         e.KeyChar = "-" AndAlso TXTValorR.SelectionStart <> 0 Then
            e.Handled = True
        Else
            e.KeyChar = e.KeyChar
        End If
    End Sub

    Private Sub TXTValorR_LostFocus(sender As Object, e As EventArgs) Handles TXTValorR.LostFocus

        If Not String.IsNullOrEmpty(TXTValorR.Text) Then
            ' Strings heredados de la compatibilidad con GMP toman como referencia el formato "Coer", cuyo separador decimal es el "punto (.)".
            ' El separador de miles será también el punto.
            TXTValorR.Text = Replace(TXTValorR.Text, ",", Comun.SeparadorDecimal)
            TXTValorR.Text = Replace(TXTValorR.Text, ".", Comun.SeparadorDecimal)

            ' Ajustes en caso de longitud exacta a cero
            If TXTValorR.Text.StartsWith(Comun.SeparadorDecimal) Then
                TXTValorR.Text = "0" & TXTValorR.Text
            End If
            If TXTValorR.Text.StartsWith("-" & Comun.SeparadorDecimal) Then
                TXTValorR.Text = Replace(TXTValorR.Text, "-" & Comun.SeparadorDecimal, "-0" & Comun.SeparadorDecimal)
            End If

            If TXTValorR.Text.EndsWith(Comun.SeparadorDecimal) Then
                TXTValorR.Text = Replace(TXTValorR.Text, Comun.SeparadorDecimal, Nothing)
            End If

            ' Impedimos que el texto introducido cuando se retorne al control no sea convertible en numérico ó que
            '  que el número en formato mpf no venga convertido desde el formato "Coer"
            If Not Comun.ConvertibleADouble(TXTValorR.Text, Comun.CIMostrar) OrElse (Comun.StringToDouble(TXTValorR.Text, Comun.CIMostrar) = 0D AndAlso TXTValorR.Text <> "0") Then
                TXTValorR.Text = "0"
            Else
                TXTValorR.Text = Comun.FormateaNumero(Comun.StringToDouble(TXTValorR.Text, Comun.CIMostrar), 17, True)
            End If
        End If
    End Sub

    '*********************************************************************************
    ' Gestión de las cajas de texto en las que se escribe el valor de la parte imaginaria
    ' de una variable equivalente a un número complejo
    '*********************************************************************************

    Private Sub TXTValorI_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTValorI.KeyPress
        ' Recogemos el valor independientemente de que los separadores de los decimales introducidos sean el punto (.)
        ' ó la coma (,) (entendemos, que en ambos casos se referiere al separador decimal)

        If e.KeyChar = "," OrElse e.KeyChar = "." Then
            e.KeyChar = Comun.SeparadorDecimal
        End If

        ' Impedimos que se de entrada a más caracteres, si se ha llegado al máximo
        ' exceptuando opciones de de control (borrar, ...)
        ' !!! Descartamos, por ahora, las letras del abecedario dado que no prevemos un sistema numérico distinto al decimal
        If e.KeyChar <> vbBack AndAlso Not My.Computer.Keyboard.CtrlKeyDown AndAlso
            (Not Numeros.Contains(e.KeyChar) AndAlso
             Not SeparadoresDecimal.Contains(e.KeyChar) AndAlso
             Not SimbolosNumero.Contains(e.KeyChar) OrElse
             SeparadoresDecimal.Contains(e.KeyChar) AndAlso TXTValorI.Text.Contains(e.KeyChar) OrElse
             SimbolosNumero.Contains(e.KeyChar) AndAlso TXTValorI.Text.Contains(e.KeyChar) OrElse
             TXTValorI.Text.Length = 16 AndAlso TXTValorI.SelectedText.Length = 0) OrElse
         e.KeyChar = "-" AndAlso TXTValorI.SelectionStart <> 0 Then
            e.Handled = True
        Else
            e.KeyChar = e.KeyChar
        End If
    End Sub

    Private Sub TXTValorI_LostFocus(sender As Object, e As EventArgs) Handles TXTValorI.LostFocus

        If Not String.IsNullOrEmpty(TXTValorI.Text) Then
            ' Strings heredados de la compatibilidad con GMP toman como referencia el formato "Coer", cuyo separador decimal es el "punto (.)".
            ' El separador de miles será también el punto.
            TXTValorI.Text = Replace(TXTValorI.Text, ",", Comun.SeparadorDecimal)
            TXTValorI.Text = Replace(TXTValorI.Text, ".", Comun.SeparadorDecimal)

            ' Ajustes en caso de longitud exacta a cero
            If TXTValorI.Text.StartsWith(Comun.SeparadorDecimal) Then
                TXTValorI.Text = "0" & TXTValorI.Text
            End If
            If TXTValorI.Text.StartsWith("-" & SeparadoresDecimal) Then
                TXTValorI.Text = Replace(TXTValorI.Text, "-" & SeparadoresDecimal, "-0" & SeparadoresDecimal)
            End If

            If TXTValorI.Text.EndsWith(Comun.SeparadorDecimal) Then
                TXTValorI.Text = Replace(TXTValorI.Text, Comun.SeparadorDecimal, Nothing)
            End If

            ' Impedimos que el texto introducido cuando se retorne al control no sea convertible en numérico ó que
            '  que el número en formato mpf no venga convertido desde el formato "Coer"
            If Not Comun.ConvertibleADouble(TXTValorI.Text, Comun.CIMostrar) OrElse (Comun.StringToDouble(TXTValorI.Text, Comun.CIMostrar) = 0D AndAlso TXTValorI.Text <> "0") Then
                TXTValorI.Text = "0"
            Else
                TXTValorI.Text = Comun.FormateaNumero(Comun.StringToDouble(TXTValorI.Text, Comun.CIMostrar), 17, True)
            End If
        End If
    End Sub

    '*********************************************************************************
    ' Proceso de validación de las cajas de texto en las que se escribe el valor de una
    ' condición de las fórmulas el cual determina si la iteración en curso ha alcanzado
    ' el radio de escape
    '*********************************************************************************

    Private Sub TXTValorEscape_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTValorEscape.KeyPress
        ' Recogemos el valor independientemente de que los separadores de los decimales introducidos sean el punto (.)
        ' ó la coma (,) (entendemos, que en ambos casos se referiere al separador decimal)

        If e.KeyChar = "," OrElse e.KeyChar = "." Then
            e.KeyChar = Comun.SeparadorDecimal
        End If

        ' Impedimos que se de entrada a más caracteres, si se ha llegado al máximo
        ' exceptuando opciones de de control (borrar, ...)
        ' !!! Descartamos, por ahora, las letras del abecedario dado que no prevemos un sistema numérico distinto al decimal
        If e.KeyChar <> vbBack AndAlso Not My.Computer.Keyboard.CtrlKeyDown Then
            If Not Numeros.Contains(e.KeyChar) AndAlso
             Not SeparadoresDecimal.Contains(e.KeyChar) OrElse
             (SeparadoresDecimal.Contains(e.KeyChar) AndAlso TXTValorEscape.Text.Contains(e.KeyChar) OrElse
               TXTValorEscape.Text.Length = 16 AndAlso TXTValorEscape.SelectedText.Length = 0) Then
                e.Handled = True
            End If
        Else
            e.KeyChar = e.KeyChar
        End If
    End Sub

    Private Sub TXTValorEscape_LostFocus(sender As Object, e As EventArgs) Handles TXTValorEscape.LostFocus

        If Not String.IsNullOrEmpty(TXTValorEscape.Text) Then
            ' Strings heredados de la compatibilidad con GMP toman como referencia el formato "Coer", cuyo separador decimal es el "punto (.)".
            ' El separador de miles será también el punto.
            TXTValorEscape.Text = Replace(TXTValorEscape.Text, ",", Comun.SeparadorDecimal)
            TXTValorEscape.Text = Replace(TXTValorEscape.Text, ".", Comun.SeparadorDecimal)

            ' Ajustes en caso de longitud exacta a cero
            If TXTValorEscape.Text.StartsWith(Comun.SeparadorDecimal) Then
                TXTValorEscape.Text = "0" & TXTValorEscape.Text
            End If

            If TXTValorEscape.Text.EndsWith(Comun.SeparadorDecimal) Then
                TXTValorEscape.Text = Replace(TXTValorEscape.Text, Comun.SeparadorDecimal, Nothing)
            End If

            ' Impedimos que el texto introducido cuando se retorne al control no sea convertible en numérico ó que
            '  que el número en formato mpf no venga convertido desde el formato "Coer"
            If Not Comun.ConvertibleADouble(TXTValorEscape.Text, Comun.CIMostrar) Then
                ' Establecemos un prefijado adecuado para el tipo de condición de escape definido
                Select Case CBTipoCondicion.SelectedIndex
                    Case Enumeraciones.TipoCondicion.RADIO
                        TXTValorEscape.Text = "2"
                    Case Enumeraciones.TipoCondicion.TOLERANCIA
                        TXTValorEscape.Text = "0" & Comun.SeparadorDecimal & "0000001"
                    Case Else
                        TXTValorEscape.Text = Nothing
                End Select
            Else
                TXTValorEscape.Text = Comun.FormateaNumero(Comun.StringToDouble(TXTValorEscape.Text, Comun.CIMostrar), 17, True)
            End If
        End If
    End Sub

    '*********************************************************************************
    ' Verifica si la formula activa contiene una letra de una variable como la proporcionada
    '*********************************************************************************

    Private Function DameIndiceLVVariablesLetra(Letra As String) As Integer
        For Each Item As ListViewItem In LVVariables.Items
            If Item.SubItems.Item(0).Text = Letra Then Return Item.Index
        Next
        Return -1
    End Function

    '*********************************************************************************
    ' Verifica si la formula activa contiene un uso de variable como la proporcionada
    '*********************************************************************************

    Private Function DameIndiceLVVariablesUso(Uso As String) As Integer
        For Each Item As ListViewItem In LVVariables.Items
            If Item.SubItems.Item(1).Text = Uso Then Return Item.Index
        Next
        Return -1
    End Function

    Private Sub BTNAñadirVariable_Click(sender As Object, e As EventArgs) Handles BTNAñadirVariable.Click
        Dim Procesar, CondicionLetra, CondicionUso As Boolean
        Dim IdLetra, IdUso As Integer
        Dim DuplicadoBorrado, DuplicadoSustituido As String
        Procesar = If(String.IsNullOrEmpty(TXTNombreVariable.Text), False, True)
        DuplicadoBorrado = Nothing
        DuplicadoSustituido = Nothing

        'Introducimos valores por defecto en el caso de no haber sido establecido el valor de una variable
        If String.IsNullOrEmpty(TXTValorR.Text) Then
            TXTValorR.Text = "0"
        End If
        'Introducimos valores por defecto en el caso de no haber sido establecido el valor de una variable
        If String.IsNullOrEmpty(TXTValorI.Text) Then
            TXTValorI.Text = "0"
        End If

        ' Impedimos que se recojan datos si ni nombre ni tipo, tampoco
        If Procesar Then Procesar = CBUso.SelectedIndex > -1

        If Procesar Then

            ' Verificamos las distintas aparticiones de la variable, si la hubiera
            IdLetra = DameIndiceLVVariablesLetra(TXTNombreVariable.Text)
            IdUso = If(Not CBUso.SelectedIndex = -1 AndAlso Not CBUso.SelectedIndex = 2, DameIndiceLVVariablesUso(CBUso.SelectedItem.ToString), -1)

            ' Verificamos las diferentes condiciones previas a la inclusión del elemento en la lista
            Dim Incluir As Boolean = False
            CondicionLetra = IdLetra = -1 AndAlso IdUso = -1
            CondicionUso = IdUso = -1 OrElse IdLetra = IdUso
            If CondicionLetra Then

                ' La Letra no está en la lista ni y tampoco el uso 
                CHKVerFormula.CheckState = CheckState.Indeterminate
                Incluir = True

            ElseIf CondicionUso AndAlso IdLetra > -1 Then

                ' La letra está en la lista y el uso no está en la lista ó está en la entrada asociada a la letra
                CHKVerFormula.CheckState = CheckState.Indeterminate

                If CBUso.SelectedIndex > -1 AndAlso CBTipoVariable.SelectedIndex > -1 Then
                    ' Sustituimos los valores asociados a la entrada existente 
                    For Each VariableExistente As ListViewItem In LVVariables.Items
                        If VariableExistente.SubItems.Item(0).Text = TXTNombreVariable.Text Then
                            DuplicadoSustituido = LVVariables.Items(VariableExistente.Index).SubItems.Item(1).Text
                            VariableExistente.SubItems(1).Text = CBUso.SelectedItem.ToString
                            VariableExistente.SubItems(2).Text = CBTipoVariable.SelectedItem.ToString
                            If CBUso.SelectedIndex = 1 Then
                                VariableExistente.SubItems(3).Text = Nothing
                            Else
                                If CBTipoVariable.SelectedIndex = 0 Then
                                    VariableExistente.SubItems(3).Text = "(" & TXTValorR.Text & ", " & TXTValorI.Text & ")"
                                ElseIf CBTipoVariable.SelectedIndex = 1 Then
                                    VariableExistente.SubItems(3).Text = TXTValorR.Text
                                End If
                            End If
                            Exit For
                        End If
                    Next
                End If

                ' Forzamos el foco al control
                LVVariables.Focus()

                ' Deseleccionamos el contenido asociado 
                RestaurarControles()

            ElseIf IdLetra = -1 AndAlso IdUso > -1 Then

                ' La letra no está en la lista y el uso, está en la lista asociado a una entrada cuya letra no es la definida
                CHKVerFormula.CheckState = CheckState.Indeterminate

                If CBUso.SelectedIndex > -1 AndAlso CBTipoVariable.SelectedIndex > -1 Then
                    ' Sustituimos los valores asociados a la entrada existente 
                    For Each VariableExistente As ListViewItem In LVVariables.Items
                        If VariableExistente.SubItems.Item(1).Text = CBUso.SelectedItem.ToString Then
                            DuplicadoBorrado = LVVariables.Items(VariableExistente.Index).SubItems.Item(0).Text
                            VariableExistente.Name = TXTNombreVariable.Text
                            VariableExistente.ImageKey = TXTNombreVariable.Text
                            VariableExistente.SubItems.Item(0).Text = TXTNombreVariable.Text
                            VariableExistente.SubItems(2).Text = CBTipoVariable.SelectedItem.ToString
                            If CBUso.SelectedIndex = 1 Then
                                VariableExistente.SubItems(3).Text = Nothing
                            Else
                                If CBTipoVariable.SelectedIndex = 0 Then
                                    VariableExistente.SubItems(3).Text = "(" & TXTValorR.Text & ", " & TXTValorI.Text & ")"
                                ElseIf CBTipoVariable.SelectedIndex = 1 Then
                                    VariableExistente.SubItems(3).Text = TXTValorR.Text
                                End If
                            End If
                            Exit For
                        End If
                    Next
                End If

                ' Forzamos el foco al control
                LVVariables.Focus()

                ' Deseleccionamos el contenido asociado 
                RestaurarControles()
            Else
                ' El uso está en la entrada asociada a la letra
                MsgBox(Comun.Recursos.GetString("FRMFormula_Error02", Comun.CIRecursos), vbExclamation, Comun.Recursos.GetString("General_Atencion", Comun.CIRecursos))
            End If

            If Incluir Then
                ' Reordenamos los elementos según la configuración
                Select Case CBUso.SelectedIndex
                    Case 0
                        ' No se admiten nuevos registros en el caso de proceder a la actualización de un elemento existente 
                        If CBUso.SelectedIndex > -1 AndAlso CBTipoVariable.SelectedIndex = 0 AndAlso Not String.IsNullOrEmpty(TXTValorR.Text) AndAlso Not String.IsNullOrEmpty(TXTValorI.Text) Then
                            LVVariables.Items.Add(TXTNombreVariable.Text, TXTNombreVariable.Text, TXTNombreVariable.Text)
                            LVVariables.Items(TXTNombreVariable.Text).SubItems.Add(CBUso.SelectedItem.ToString)
                            LVVariables.Items(TXTNombreVariable.Text).SubItems.Add(CBTipoVariable.SelectedItem.ToString)
                            LVVariables.Items(TXTNombreVariable.Text).SubItems.Add(If(CBTipoVariable.SelectedIndex = 0, "(", Nothing) & TXTValorR.Text & If(CBTipoVariable.SelectedIndex = 0, ", " & TXTValorI.Text & ")", Nothing))
                        End If
                    Case 1
                        ' No se admiten nuevos registros en el caso de proceder a la actualización de un elemento existente 
                        If CBUso.SelectedIndex > -1 AndAlso CBTipoVariable.SelectedIndex = 0 Then
                            LVVariables.Items.Add(TXTNombreVariable.Text, TXTNombreVariable.Text, TXTNombreVariable.Text)
                            LVVariables.Items(TXTNombreVariable.Text).SubItems.Add(CBUso.SelectedItem.ToString)
                            LVVariables.Items(TXTNombreVariable.Text).SubItems.Add(CBTipoVariable.Items(0).ToString)
                            ' Los valores X e Y de las particiones no se tendrán en cuenta aquí
                            LVVariables.Items(TXTNombreVariable.Text).SubItems.Add("-")
                        End If
                    Case 2
                        ' No se admiten nuevos registros en el caso de proceder a la actualización de un elemento existente 
                        If (CBUso.SelectedIndex > -1 AndAlso CBTipoVariable.SelectedIndex = 0 AndAlso Not String.IsNullOrEmpty(TXTValorR.Text) AndAlso Not String.IsNullOrEmpty(TXTValorI.Text)) OrElse
                           (CBUso.SelectedIndex > -1 AndAlso CBTipoVariable.SelectedIndex = 1 AndAlso Not String.IsNullOrEmpty(TXTValorR.Text)) Then
                            LVVariables.Items.Add(TXTNombreVariable.Text, TXTNombreVariable.Text, TXTNombreVariable.Text)
                            LVVariables.Items(TXTNombreVariable.Text).SubItems.Add(CBUso.SelectedItem.ToString)
                            LVVariables.Items(TXTNombreVariable.Text).SubItems.Add(CBTipoVariable.SelectedItem.ToString)
                            LVVariables.Items(TXTNombreVariable.Text).SubItems.Add(If(CBTipoVariable.SelectedIndex = 0, "(", Nothing) & TXTValorR.Text & If(CBTipoVariable.SelectedIndex = 0, ", " & TXTValorI.Text & ")", Nothing))
                        End If
                End Select

                ' Deseleccionamos el contenido asociado 
                RestaurarControles()
            End If

            If Not String.IsNullOrEmpty(DuplicadoBorrado) Then
                ' Gestionamos los nombres de las variables en la condiciones y en las cajas de texto con las operaciones que las contienen
                Dim Iterador As Integer
                Iterador = CBVariable.Items.IndexOf(DuplicadoBorrado)
                If Iterador >= 0 Then
                    CBVariable.Items.Item(Iterador) = TXTNombreVariable.Text
                End If

                For Each CondicionExistente As ListViewItem In LVCondiciones.Items
                    If CondicionExistente.Text = DuplicadoBorrado Then
                        CondicionExistente.Text = TXTNombreVariable.Text
                        CondicionExistente.SubItems(2).Text = Replace(CondicionExistente.SubItems(2).Text, DuplicadoBorrado, TXTNombreVariable.Text, 1, 1)

                        ' Sustituimos el texto en la descripción en función del tipo de condición
                        Select Case CondicionExistente.SubItems(1).Text
                            Case CBTipoCondicion.Items(0).ToString
                                CondicionExistente.SubItems(3).Text = "|" & TXTNombreVariable.Text & "| > " & Comun.Recursos.GetString("General_Texto_RadioEscape", Comun.CIRecursos)
                            Case CBTipoCondicion.Items(1).ToString
                                CondicionExistente.SubItems(3).Text = "|" & TXTNombreVariable.Text & "| <= " & Comun.Recursos.GetString("General_Texto_Tolerancia", Comun.CIRecursos)
                            Case Else
                                CondicionExistente.SubItems(3).Text = Nothing
                        End Select
                    End If
                Next
            Else
                ' Gestionamos la supresión de una condición tipo Variable asociada a una particion
                If Not String.IsNullOrEmpty(DuplicadoSustituido) AndAlso CBUso.SelectedIndex > -1 AndAlso Not DuplicadoSustituido = CBUso.SelectedItem.ToString Then
                    Dim Vlista(CBVariable.Items.Count - 1), VElemento As Object
                    CBVariable.Items.CopyTo(Vlista, 0)
                    CBVariable.Items.Clear()

                    ' Copia del contenido de la lista en curso en un vector auxiliar y liberación de memoria
                    For Each VElemento In Vlista
                        If Not VElemento.ToString = TXTNombreVariable.Text Then
                            CBVariable.Items.Add(VElemento)
                        End If
                    Next
                    'Generamos un evento similar a la selección de una variable, para liberar los valores numéricos de la condición
                    CBVariable_SelectedIndexChanged(Nothing, Nothing)

                    Dim Clista(LVCondiciones.Items.Count - 1)
                    LVCondiciones.Items.CopyTo(Clista, 0)
                    LVCondiciones.Items.Clear()

                    ' Copia del contenido de la lista en curso en un vector auxiliar y liberación de memoria
                    For Each CElemento As ListViewItem In Clista
                        If Not CElemento.Text = TXTNombreVariable.Text Then
                            LVCondiciones.Items.Add(CElemento)
                        End If
                    Next
                Else
                    ' Gestionamos la inclusión de elementos no duplicadas
                    For Each Variable As ListViewItem In LVVariables.Items
                        ' Lo primero que hacemos es mirar si ya existe, ó no, antes de incluirlo 
                        Dim Duplicado As String = Variable.SubItems(0).Text

                        ' Incluimos los elementos que pueden seleccionarse como variables dentro de la condición 
                        If Not Variable.SubItems(1).Text = CBUso.Items(1).ToString AndAlso Not CBVariable.Items.Contains(Duplicado) Then
                            CBVariable.Items.Add(Duplicado)
                        End If
                    Next
                End If
            End If

        Else
            ' Instrucción de validación y llamada a los procesos de actualización de la(s) ventana(s) que contiene(n) el archivo
            MsgBox(Comun.Recursos.GetString("FRMFormula_Error03", Comun.CIRecursos), vbExclamation, Comun.Recursos.GetString("General_Atencion", Comun.CIRecursos))
        End If
    End Sub

    Private Sub CBTipoCondicion_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBTipoCondicion.SelectedIndexChanged
        ActualizarDescripcion()
        ' Establecemos un prefijado adecuado para el tipo de condición de escape definido
        Select Case CBTipoCondicion.SelectedIndex
            Case Enumeraciones.TipoCondicion.RADIO
                TXTValorEscape.Text = "2"
            Case Enumeraciones.TipoCondicion.TOLERANCIA
                TXTValorEscape.Text = "0" & Comun.SeparadorDecimal & "0000001"
            Case Else
                TXTValorEscape.Text = Nothing
        End Select
    End Sub

    Private Sub CBVariable_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBVariable.SelectedIndexChanged
        ActualizarDescripcion()
    End Sub

    Private Sub ActualizarDescripcion()
        ' Establecemos la descripción de la condición 
        Select Case CBTipoCondicion.SelectedIndex
            Case Enumeraciones.TipoCondicion.RADIO
                TXTDescripcion.Text = "|" & If(Not CBVariable.SelectedIndex = -1, CBVariable.SelectedItem.ToString, "") & "| > " & Comun.Recursos.GetString("General_Texto_RadioEscape", Comun.CIRecursos)
            Case Enumeraciones.TipoCondicion.TOLERANCIA
                TXTDescripcion.Text = "|" & If(Not CBVariable.SelectedIndex = -1, CBVariable.SelectedItem.ToString, "") & "| <= " & Comun.Recursos.GetString("General_Texto_Tolerancia", Comun.CIRecursos)
            Case Else
                TXTDescripcion.Text = Nothing
        End Select
    End Sub

    Private Sub BTNGuardar_Click(sender As Object, e As EventArgs) Handles BTNGuardar.Click
        ' Bloqueamos los controles que podrían alterar la información en curso
        BTNGuardar.Enabled = False
        BTNLimpiar.Enabled = False
        BTNAñadirVariable.Enabled = False
        BTNEditarVariable.Enabled = False
        BTNEliminarVariable.Enabled = False
        BTNAñadirCondicion.Enabled = False
        BTNEliminarCondicion.Enabled = False
        Cursor = Cursors.WaitCursor

        ' Recogemos los valores de las cajas de texto 
        TXTNombreFormula.Text = Trim(TXTNombreFormula.Text)
        TXTClasificacionFormula.Text = Trim(TXTClasificacionFormula.Text)
        TXTObservaciones.Text = Trim(TXTObservaciones.Text)
        TXTOperacionesPrevias.Text = Trim(TXTOperacionesPrevias.Text)
        TXTOperacionesBucle.Text = Trim(TXTOperacionesBucle.Text)
        TXTOperacionesPosteriores.Text = Trim(TXTOperacionesPosteriores.Text)

        'Validamos el valor mínimo de elementos a recoger
        If Not String.IsNullOrEmpty(Trim(TXTNombreFormula.Text)) AndAlso LVVariables.Items.Count <> 0 AndAlso LVCondiciones.Items.Count <> 0 AndAlso Not String.IsNullOrEmpty(TXTOperacionesBucle.Text) Then
            Dim variables(-1) As FormulaVariable
            For Each elemento As ListViewItem In LVVariables.Items
                Dim valor As String = elemento.SubItems(3).Text
                Dim Complejo As Numerics.Complex = Numerics.Complex.Zero
                If valor.Contains("(") Then
                    valor = Replace(valor, "(", Nothing)
                    valor = Replace(valor, ")", Nothing)
                    valor = Replace(valor, ", ", "#")
                    Dim parametros() As String = valor.Split("#"c)
                    Complejo = New Numerics.Complex(Comun.StringToDouble(parametros(0), Comun.CIMostrar), Comun.StringToDouble(parametros(1), Comun.CIMostrar))
                ElseIf Comun.ConvertibleADouble(valor, Comun.CIMostrar) Then
                    Complejo = New Numerics.Complex(Comun.StringToDouble(valor, Comun.CIMostrar), 0D)
                End If
                ReDim Preserve variables(variables.Length)
                variables(variables.Length - 1) = New FormulaVariable() With {.Letra = elemento.SubItems(0).Text, .Uso = CType(CBUso.Items.IndexOf(elemento.SubItems(1).Text), Enumeraciones.UsoVariable), .Tipo = CType(CBTipoVariable.Items.IndexOf(elemento.SubItems(2).Text), Enumeraciones.TipoVariable), .Valor = Complejo}
            Next

            Dim condiciones(-1) As FormulaCondicion
            For Each elemento As ListViewItem In LVCondiciones.Items
                ReDim Preserve condiciones(condiciones.Length)
                condiciones(condiciones.Length - 1) = New FormulaCondicion() With {.Variable = elemento.SubItems(0).Text, .Tipo = CType(CBTipoCondicion.Items.IndexOf(elemento.SubItems(1).Text), Enumeraciones.TipoCondicion), .Valor = Comun.StringToDouble(elemento.SubItems(2).Text, Comun.CIMostrar)}
            Next

            Dim IdFormula As String = Replace(Guid.NewGuid.ToString, "-", "").ToUpper
            ' Si existe una cadena con ejemplo reemplazamos el valor del Nombre con el que se ha asignado a la formula
            If Not String.IsNullOrEmpty(LineaParametros) AndAlso Criptografia.ValidaHashCadena(LineaParametros) Then
                Dim ParametrosDesencriptado As String = Criptografia.Cifrado(False, Criptografia.CambiaTerminacionB64(Strings.Left(LineaParametros, LineaParametros.Length - 28), False), Nothing, Nothing, Criptografia.Codificacion.B64)
                ' Verificamos que hay integridad del archivo de parámetros
                If ParametrosDesencriptado <> "error" Then
                    Dim PParametrosPortables As ParametrosPortables = Serializador.DeserializaParametrosPortables(Comun.SanearParametros(ParametrosDesencriptado))

                    ' Ajustamos el parámetro que contiene la información del tipo del fractal 
                    If Consultas.EsModoInverso(PParametrosPortables.Fractal.Algoritmo) AndAlso Consultas.EsModoMandelBrot(PParametrosPortables.Fractal.Algoritmo) Then
                        PParametrosPortables.Fractal.Algoritmo = Enumeraciones.AlgoritmoFractal.FORMULAMI
                    ElseIf Consultas.EsModoInverso(PParametrosPortables.Fractal.Algoritmo) AndAlso Consultas.EsModoJulia(PParametrosPortables.Fractal.Algoritmo) Then
                        PParametrosPortables.Fractal.Algoritmo = Enumeraciones.AlgoritmoFractal.FORMULAJI
                    ElseIf Consultas.EsModoMandelBrot(PParametrosPortables.Fractal.Algoritmo) Then
                        PParametrosPortables.Fractal.Algoritmo = Enumeraciones.AlgoritmoFractal.FORMULAM
                    ElseIf Consultas.EsModoJulia(PParametrosPortables.Fractal.Algoritmo) Then
                        PParametrosPortables.Fractal.Algoritmo = Enumeraciones.AlgoritmoFractal.FORMULAJ
                    End If

                    ' Ajustamos el parámetro que contiene la información del nombre de la fórmula
                    PParametrosPortables.Fractal.ParametrosFormula.Nombre = TXTNombreFormula.Text

                    ' Recodifica los parámetros con la fórmula incluida
                    LineaParametros = Serializador.SerializaParametrosPortables(PParametrosPortables)

                    ' Componemos la cadena con los parámetros asociados al ejemplo
                    Dim TXTEjemplo As String = Criptografia.Cifrado(True, LineaParametros, Nothing, Nothing, Criptografia.Codificacion.B64)
                    TXTEjemplo = Criptografia.CambiaTerminacionB64(TXTEjemplo, True)
                    TXTEjemplo &= Criptografia.ObtieneHashDeCadena(TXTEjemplo, Criptografia.Codificacion.B64)

                    ' Incluimos la cadena con los parámetros asociados al ejemplo 
                    LineaParametros = TXTEjemplo
                End If
            End If

            'Creamos una formula portable 
            Dim FormulaNueva As New FormulaPortable() With {.Ejemplo = LineaParametros, .Id = IdFormula, .Nombre = TXTNombreFormula.Text, .Clasificacion = TXTClasificacionFormula.Text, .Observaciones = TXTObservaciones.Text, .Variables = variables, .Condiciones = condiciones, .OperacionesPrev = TXTOperacionesPrevias.Text, .OperacionesIter = TXTOperacionesBucle.Text, .OperacionesPost = TXTOperacionesPosteriores.Text}
            Dim Actualizar As Boolean = False
            Dim Cancelado As Boolean = False

            While (True)
                ' Serializamos la formula
                Dim FormulaJson As String = Serializador.SerializaFormulaDLL(FormulaNueva)

                ' Ajustes finales 
                Dim TXTFormula As String = Criptografia.Cifrado(True, FormulaJson, Nothing, Nothing, Criptografia.Codificacion.B64)
                If TXTFormula = "error" Then Exit While

                ' Configuramos el identificador 
                TXTFormula = Criptografia.CambiaTerminacionB64(TXTFormula, True)
                TXTFormula &= Criptografia.ObtieneHashDeCadena(TXTFormula, Criptografia.Codificacion.B64)

                ' Creamos el directorio asociado a las fórmulas de FORMULAS
                Dim FolderParametros As New IO.DirectoryInfo(Rutas.CarpetaFormulasFF)
                If Not FolderParametros.Exists Then FolderParametros.Create()

                ' Creamos el directorio asociado a las fórmulas temporales de FORMULAS
                Dim FolderF2FTemp As New IO.DirectoryInfo(Rutas.CarpetaTemporalFormulasFF)
                If Not FolderF2FTemp.Exists Then FolderF2FTemp.Create()

                ' Creamos un archivo de formulas de edición F2F
                Dim NombreArchivo As String = DameNombreArchivoFormula(FormulaNueva, True)
                Dim ArchivoF2F As New IO.FileInfo(Rutas.CarpetaTemporalFormulasFF & "\" & NombreArchivo & ".F2F")
                If ArchivoF2F.Exists Then ArchivoF2F.Delete()
                Using sw As New IO.StreamWriter(ArchivoF2F.FullName)
                    sw.WriteLine(TXTFormula)
                    sw.Flush()
                    sw.Close()
                End Using
                CompilarFormulas({ArchivoF2F})

                ' Verificación de integridad 
                If InfoCompilacion <> "OK" Then
                    ArchivoF2F.Delete()
                    MsgBox(Comun.Recursos.GetString("FRMFormula_Mensaje03", Comun.CIRecursos) & vbNewLine & vbNewLine & InfoCompilacion, vbExclamation, Comun.Recursos.GetString("General_Atencion", Comun.CIRecursos))
                    Exit While
                Else
                    Dim ArchivoF2FEjemplo As New IO.FileInfo(Rutas.CarpetaFormulasFF & "\" & NombreArchivo & ".F2F")
                    ' Creamos un acceso a la formula asociada en el editor de fórmulas 
                    Dim FormulaActual As FormulaPortable = FRMArchivo.DameFormulaPorNombre(FormulaNueva.Nombre)
                    If Actualizar OrElse IsNothing(FormulaActual) Then
                        If ArchivoF2FEjemplo.Exists Then ArchivoF2FEjemplo.Delete()
                        ArchivoF2F.CopyTo(ArchivoF2FEjemplo.FullName)
                        ArchivoF2F.Delete()

                        Dim PruebaEjemplo As New IO.FileInfo(Rutas.ArchivoTestDllFormulas)
                        If PruebaEjemplo.Exists Then PruebaEjemplo.Delete()

                        FRMArchivo.BuscarArchivosFormula()
                        If InfoCompilacion <> "OK" Then
                            ArchivoF2F.Delete()
                            FRMArchivo.BuscarArchivosFormula()
                            Exit While
                        Else
                            If Actualizar Then
                                ' Actualizamos la sincronización del array de formulas de las ventanas abiertas, por resultar estos datos caducos
                                For Each Ventana As Form In Comun.MainFormInstance.MdiChildren
                                    If Comun.MainFormInstance.FRMEsLienzo(Ventana) OrElse Comun.MainFormInstance.FRMEsLienzoVisor(Ventana) Then
                                        Dim FRMCambio As FRMLienzo = DirectCast(Ventana, FRMLienzo)
                                        If Consultas.EsFamiliaFormula(FRMCambio._Parametros.Algoritmo) AndAlso FRMCambio._Parametros.Formula.Nombre = FormulaNueva.Nombre Then
                                            FRMCambio._Parametros.Formula = FormulaNueva
                                        End If
                                    End If
                                Next
                            End If
                            If Equals(sender, BTNGuardar) Then
                                Mensaje05 = New DLGMensajes(Enumeraciones.TipoDialogo.INFORMACION, Replace(Comun.Recursos.GetString("FRMFormula_Mensaje02", Comun.CIRecursos), "###", FormulaNueva.Nombre), SystemIcons.Information.ToBitmap, Comun.Recursos.GetString("General_Atencion", Comun.CIRecursos), 3, False)
                            End If
                            Exit While
                        End If

                    ElseIf FormulaNueva.Equals(FormulaActual) Then
                        Exit While
                    Else
                        ' Imagen miniatura de la formula existente ...
                        Dim MbMiniatura As Bitmap = DirectCast(FRMArchivo.ILMiniaturasFormulas.Images.Item(TXTNombreFormula.Text), Bitmap)

                        ' ... si la hubiera adjunta un ejemplo, cambiamos la imagen miniatura 
                        If Not String.IsNullOrEmpty(LineaParametros) AndAlso Criptografia.ValidaHashCadena(LineaParametros) Then
                            Dim ParametrosDesencriptado As String = Criptografia.Cifrado(False, Criptografia.CambiaTerminacionB64(Strings.Left(LineaParametros, LineaParametros.Length - 28), False), Nothing, Nothing, Criptografia.Codificacion.B64)
                            If ParametrosDesencriptado <> "error" Then
                                Dim PParametrosPortables As ParametrosPortables = Serializador.DeserializaParametrosPortables(Comun.SanearParametros(ParametrosDesencriptado))
                                If Not String.IsNullOrEmpty(PParametrosPortables.Informacion.MiniaturaFractalB64) Then MbMiniatura = DirectCast(Imagenes.DameImagenB64(PParametrosPortables.Informacion.MiniaturaFractalB64), Bitmap)
                            End If
                        End If

                        ' Creamos un Bitmap de fondo blanco en el que incluimos los dos iconos 
                        Dim imagen As New Bitmap(54, 54)
                        Dim g As Graphics = Graphics.FromImage(imagen)

                        ' Configuramos los rectangulos en los que se cuadran las imágenes 
                        Dim miniatura_dst1 As Rectangle = New Rectangle(New Point(CInt(imagen.Width / 2 - 22), CInt(imagen.Height / 2 - 22)), New Size(24, 24))
                        Dim miniatura_dst2 As Rectangle = New Rectangle(New Point(CInt(imagen.Width / 2 - 6), CInt(imagen.Height / 2 - 6)), New Size(32, 32))

                        ' Pintamos el fondo blanco 
                        g.InterpolationMode = InterpolationMode.HighQualityBicubic
                        g.FillRectangle(Brushes.White, miniatura_dst1)
                        g.DrawImage(FRMArchivo.ILMiniaturasFormulas.Images.Item(TXTNombreFormula.Text), miniatura_dst1)
                        g.DrawRectangle(Pens.Red, miniatura_dst1)
                        g.FillRectangle(Brushes.White, miniatura_dst2)
                        g.DrawImage(New Bitmap(MbMiniatura, New Size(32, 32)), miniatura_dst2)
                        g.DrawRectangle(Pens.LimeGreen, miniatura_dst2)

                        ' Pedimos confirmación de la operación 
                        Dim Actualizar02 As DialogResult = New DLGMensajes(Enumeraciones.TipoDialogo.SI_NO, Replace(Comun.Recursos.GetString("FRMFormula_Mensaje01", Comun.CIRecursos), "###", UCase(FormulaNueva.Nombre)), imagen, "", 0, False).DialogResult
                        If Actualizar02 = DialogResult.Yes Then
                            FormulaNueva.Id = FormulaActual.Id
                            Dim ArchivoF2FActual As New IO.FileInfo(Rutas.CarpetaFormulasFF & "\" & DameNombreArchivoFormula(FormulaActual, True) & ".F2F")
                            If Not ArchivoF2FActual.Exists Then ArchivoF2FActual = New IO.FileInfo(Rutas.CarpetaFormulasFF & "\" & DameNombreArchivoFormula(FormulaActual, False) & ".F2F")
                            ArchivoF2FActual.Delete()
                            Actualizar = True
                        ElseIf Actualizar02 = DialogResult.No OrElse Actualizar02 = DialogResult.Cancel Then
                            Cancelado = True
                            Exit While
                        Else
                            Exit While
                        End If
                    End If
                End If
            End While
            If Cancelado Then InfoCompilacion = "CANCEL"
        Else
            ' Instrucción de validación y llamada a los procesos de actualización de la(s) ventana(s) que contiene(n) el archivo
            MsgBox(Comun.Recursos.GetString("FRMFormula_Error04", Comun.CIRecursos), vbExclamation, Comun.Recursos.GetString("General_Atencion", Comun.CIRecursos))
            InfoCompilacion = "KO"
        End If

        ' Mostramos el cursor por defecto
        Cursor = Cursors.Default
        BTNGuardar.Enabled = True
        BTNLimpiar.Enabled = True
        BTNAñadirVariable.Enabled = True
        BTNEditarVariable.Enabled = True
        BTNEliminarVariable.Enabled = True
        BTNAñadirCondicion.Enabled = True
        BTNEliminarCondicion.Enabled = True
    End Sub

    Friend Function DameNombreArchivoFormula(Formula As FormulaPortable, Optional IncluirClase As Boolean = True) As String
        Dim NombreArchivo As String = Replace(Formula.Nombre, " ", "")
        If IncluirClase Then
            NombreArchivo = Replace(Formula.Clasificacion, " ", "") & "_" & NombreArchivo
        End If
        Return Comun.SustituyeCaracteresNoValidosRuta(NombreArchivo, Abecedario & Numeros & SeparadoresTexto, SeparadoresTexto(0))
    End Function

    ' Proceso de compilación de las formulas en la DLL de fórmulas
    Friend Function CompilarFormulas(Optional FormulasTest As IO.FileInfo() = Nothing) As Boolean
        ' Formulas y archivos recopilados
        Dim FormulasPrev(-1) As FormulaPortable, ArchivosPrev() As String, ArchivosErrores() As String

        ' Vaciamos el array de formulas antes de proceder a la carga de las nuevas
        ReDim ArchivosPrev(-1), ArchivosErrores(-1)

        ' Gestionamos el procesamiento de una formula de test independiente 
        If Not IsNothing(FormulasTest) Then

            ' Leemos y resetamos el contenido del directorio de Usuario
            For Each Archivo As IO.FileInfo In FormulasTest
                ' Recopilación de formulas 
                Dim Ejemplo As FormulaPortable = FRMArchivo.ObtenerFormula(Archivo.FullName)
                If Not IsNothing(Ejemplo) Then
                    ReDim Preserve FormulasPrev(FormulasPrev.Length)
                    FormulasPrev(FormulasPrev.Length - 1) = Ejemplo
                End If
            Next

        Else

            ' Añadimos la información de la formula por defecto
            FormulasPrev = {Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_000_POR_DEFECTO)}
            ArchivosPrev = {"JSON_FORMULA_000_POR_DEFECTO"}

            ' Recopilación de formulas 
            Dim DFParametros As New IO.DirectoryInfo(Rutas.CarpetaFormulasFF)

            ' Creamos la carpeta de parámetro de FRACTAL en el caso de que no exista
            If Not DFParametros.Exists Then DFParametros.Create()

            ' Realizamos la recopilación de información de los archivos incluido en la carpeta asociada a los parámetros de fractal
            Dim Archivos As String() = Directory.GetFiles(Rutas.CarpetaFormulasFF, "*.F2F")

            ' Ordenamos alfabeticamente el contenido para la inclusión en lista
            Array.Sort(Archivos)

            ' Verificamos que no estén duplicadas 
            For Each Archivo As String In Archivos
                Dim Ejemplo As FormulaPortable = FRMArchivo.ObtenerFormula(Archivo)

                If Not IsNothing(Ejemplo) Then
                    ' Incluimos las formulas asociadas dentro las admitidas por el sistema
                    ReDim Preserve FormulasPrev(FormulasPrev.Length)
                    FormulasPrev(FormulasPrev.Length - 1) = Ejemplo
                    ReDim Preserve ArchivosPrev(ArchivosPrev.Length)
                    ArchivosPrev(ArchivosPrev.Length - 1) = Archivo

                    ' Obtenemos el nombre de archivo asociado a la formula 
                    Dim NombreArchivo As String = DameNombreArchivoFormula(Ejemplo, True)

                    ' Verificamos que el nombre del archivo esté alienado con el ID de la formula asociada en el encabezado
                    ' y renombramos los que no superen la validacionn, con el nombre en su propio caso, como lo
                    ' guardan el editor y la importación y lo buscan al borrarla o sustituirla; si ese nombre ya
                    ' existe no se pisa: uno de los dos pasa luego a Duplicate y el otro queda en la carpeta
                    If System.IO.Path.GetFileNameWithoutExtension(Archivo) <> NombreArchivo Then
                        Dim ArchivoantiguoF2F As New IO.FileInfo(Archivo)
                        Dim NombreNuevoF2F As New IO.FileInfo(ArchivoantiguoF2F.DirectoryName & "\" & NombreArchivo & ".F2F")
                        If Not NombreNuevoF2F.Exists Then ArchivoantiguoF2F.MoveTo(NombreNuevoF2F.FullName)
                    End If
                Else
                    ' Incluimos los archivos erroneos para la posterior limpieza
                    ReDim Preserve ArchivosErrores(ArchivosErrores.Length)
                    ArchivosErrores(ArchivosErrores.Length - 1) = Archivo

                End If
            Next

            ' Vaciamos los archivos que no pasan la superación de integridad
            For Each ArchivoError As String In ArchivosErrores
                ' Creamos la carpeta de parámetro de FRACTAL en el caso de que no exista
                Dim DFParametrosErrores As New IO.DirectoryInfo(Rutas.CarpetaFormulasErroresFF)
                If Not DFParametrosErrores.Exists Then DFParametrosErrores.Create()

                ' Trasladamos el archivo 
                Dim ArchivoantiguoF2F As New IO.FileInfo(ArchivoError)
                Dim NombreNuevoantiguoF2F As String = DFParametrosErrores.FullName & "\" & System.IO.Path.GetFileName(ArchivoError)
                Dim ArchivonuevoF2F As New IO.FileInfo(NombreNuevoantiguoF2F)

                ' Verificamos si el archivo de destino del movimiento existiera ya, por haber incluido un fichero con el mismo nombre
                If ArchivonuevoF2F.Exists Then
                    ArchivonuevoF2F.MoveTo(DFParametrosErrores.FullName & "\" & System.IO.Path.GetFileNameWithoutExtension(ArchivonuevoF2F.FullName) & "_" & Date.Now.Ticks & ".F2F")
                    ArchivonuevoF2F = New IO.FileInfo(NombreNuevoantiguoF2F)
                End If

                ' Gestionamos el traslado 
                ArchivoantiguoF2F.MoveTo(ArchivonuevoF2F.FullName)
            Next
        End If

        Dim CodigoPrev As String = Nothing
        Dim CodigoEscape As String = Nothing
        Dim CodigoIter As String = Nothing
        Dim CodigoPost As String = Nothing
        Dim CodigoFunciones As String = Nothing
        Dim vs(-1) As String, vsFormulas(-1) As FormulaPortable, vsArchivosErrores(-1) As String

        For Indice As Integer = 0 To FormulasPrev.Length - 1

            ' Ofrece procesamiento a otras tareas 
            Application.DoEvents()

            Dim Formula As FormulaPortable = FormulasPrev(Indice)
            If Not IsNothing(Formula) Then

                ' Gestionamos la inclusión de elementos duplicados
                If IsNothing(vs) OrElse Array.IndexOf(vs, Formula.Nombre) = -1 Then

                    ' Componemos una lista con los archivos no duplicados de fórmulas
                    ReDim Preserve vs(vs.Length)
                    vs(vs.Length - 1) = Formula.Nombre
                    ReDim Preserve vsFormulas(vsFormulas.Length)
                    vsFormulas(vsFormulas.Length - 1) = Formula

                    ' Generamos las estructuras condicionales asociadas a la formula
                    ' Nos aprovechamos del bloque de código para componer el bloque de compilación para el escape
                    Dim Esc As String = ""
                    Dim Var As String = ""

                    ' Capturamos las variables que forman parte de la condición
                    For Each Condicion As FormulaCondicion In Formula.Condiciones
                        ' Recogemos las variables que componen las condiciones asociadas al escape
                        If Not Esc.Contains("Parametros(""" & Condicion.Variable & """)") Then
                            Esc &= "Parametros(""" & Condicion.Variable & """), "
                        End If

                        ' Asociamos el tipo de variable a la condición
                        Dim TipoDeVariable As Enumeraciones.TipoVariable
                        For Each Variable As FormulaVariable In Formula.Variables
                            If Variable.Letra = Condicion.Variable Then
                                TipoDeVariable = Variable.Tipo
                                Exit For
                            End If
                        Next

                        ' Recogemos las variables y el tipo asociado a la condición
                        If Not Var.Contains(Condicion.Variable & " As ") Then
                            Select Case TipoDeVariable
                                Case Enumeraciones.TipoVariable.COMPLEJO
                                    Var &= Condicion.Variable & " As " & (GetType(Complex).ToString) & ", "
                                Case Enumeraciones.TipoVariable.REAL
                                    Var &= Condicion.Variable & " As " & (GetType(Double).ToString) & ", "
                            End Select
                        End If
                    Next

                    ' Trimeamos la cadena de entrada a la función
                    If Not String.IsNullOrEmpty(Esc) Then Esc = Strings.Left(Esc, Esc.Length - ", ".Length)
                    If Not String.IsNullOrEmpty(Var) Then Var = Strings.Left(Var, Var.Length - ", ".Length)

                    ' Capturamos las variables que forman parte de la iteración 
                    Dim VarPrev As String = Nothing
                    Dim VarIter As String = Nothing
                    Dim VarPost As String = Nothing
                    For Each Variable As FormulaVariable In Formula.Variables
                        VarIter &= "Parametros(""" & Variable.Letra & """), "

                        ' Recogemos las variables y el tipo asociado a la condición
                        Select Case Variable.Tipo
                            Case Enumeraciones.TipoVariable.COMPLEJO
                                VarPost &= "ByRef " & Variable.Letra & " As " & (GetType(Complex).ToString) & ", "
                            Case Enumeraciones.TipoVariable.REAL
                                VarPost &= "ByRef " & Variable.Letra & " As " & (GetType(Double).ToString) & ", "
                        End Select

                        ' Recogemos la variable que indica el valor actual de la iteración
                        If Variable.Uso = Enumeraciones.UsoVariable.ITERACION Then
                            VarPrev = Variable.Letra
                        End If
                    Next

                    ' Trimeamos la cadena de entrada a la función
                    If Not String.IsNullOrEmpty(VarIter) Then VarIter = Strings.Left(VarIter, VarIter.Length - ", ".Length)
                    If Not String.IsNullOrEmpty(VarPost) Then VarPost = Strings.Left(VarPost, VarPost.Length - ", ".Length)

                    ' Componemos los bloques de código asociados a la formula
                    If Not String.IsNullOrEmpty(Formula.OperacionesPrev) Then
                        ' Bloque asociado a CalcularPrev
                        CodigoPrev &= "         Case """ & Formula.Id & """ : F_" & Formula.Id & "_PREV(" & VarIter & ") '" & Formula.Nombre & vbNewLine
                        CodigoFunciones &= "   Private Sub F_" & Formula.Id & "_PREV(" & VarPost & ")" & vbNewLine
                        CodigoFunciones &= "      " & Formula.OperacionesPrev & vbNewLine
                        CodigoFunciones &= "   End Sub" & vbNewLine
                    End If

                    If Formula.Condiciones.Length > 0 Then
                        ' Bloque asociado a CalcularEscape
                        Dim Comparador As String = Nothing
                        Dim Escape As Boolean = False
                        Dim Tolerancia As Boolean = False
                        For Each Condicion As FormulaCondicion In Formula.Condiciones
                            For Each Variable As FormulaVariable In Formula.Variables
                                If Condicion.Variable = Variable.Letra Then
                                    ' Definimos la condición asociada al escape en el módulo de generación de bloques de condiciones
                                    Select Case Condicion.Tipo
                                        Case Enumeraciones.TipoCondicion.RADIO
                                            Comparador &= "Norm(" & Condicion.Variable & ") <= Esc AndAlso "
                                            Escape = True
                                        Case Enumeraciones.TipoCondicion.TOLERANCIA
                                            Comparador &= "Norm(" & Condicion.Variable & ") >= Tol AndAlso "
                                            Tolerancia = True
                                    End Select

                                    Exit For
                                End If
                            Next
                        Next

                        If Not String.IsNullOrEmpty(Comparador) Then Comparador = Strings.Left(Comparador, Comparador.Length - " AndAlso ".Length)
                        CodigoEscape &= "         Case """ & Formula.Id & """ : Return F_" & Formula.Id & "_ESCAPE(" & If(Escape, "Parametros(""" & ParametroEscape & """), ", Nothing) & If(Tolerancia, "Parametros(""" & ParametroTolerancia & """), ", Nothing) & Esc & ") '" & Formula.Nombre & vbNewLine
                        CodigoFunciones &= "   Private Function F_" & Formula.Id & "_ESCAPE(" & If(Escape, "Esc as Double, ", Nothing) & If(Tolerancia, "Tol as Double, ", Nothing) & Var & ") As Boolean" & vbNewLine
                        CodigoFunciones &= "      Return " & Comparador & vbNewLine
                        CodigoFunciones &= "   End Function" & vbNewLine
                    End If

                    ' Bloque asociado a CalcularIter
                    CodigoIter &= "         Case """ & Formula.Id & """ : Parametros(""" & VarPrev & """) = F_" & Formula.Id & "_ITER(" & VarIter & ") : return Parametros(""" & VarPrev & """)'" & Formula.Nombre & vbNewLine
                    CodigoFunciones &= "   Private Function F_" & Formula.Id & "_ITER(" & VarPost & ") as System.Numerics.Complex" & vbNewLine
                    CodigoFunciones &= "      " & Formula.OperacionesIter & vbNewLine
                    CodigoFunciones &= "      Return " & VarPrev & vbNewLine
                    CodigoFunciones &= "   End Function" & vbNewLine

                    If Not String.IsNullOrEmpty(Formula.OperacionesPost) Then
                        ' Bloque asociado a CalcularPost
                        CodigoPost &= "         Case """ & Formula.Id & """ : F_" & Formula.Id & "_POST(" & VarIter & ")'" & Formula.Nombre & vbNewLine
                        CodigoFunciones &= "   Private Sub F_" & Formula.Id & "_POST(" & VarPost & ")" & vbNewLine
                        CodigoFunciones &= "      " & Formula.OperacionesPost & vbNewLine
                        CodigoFunciones &= "   End Sub" & vbNewLine
                    End If

                Else
                    ' Incluimos los archivos que han sido verificados y están duplicados
                    ReDim Preserve vsArchivosErrores(vsArchivosErrores.Length)
                    vsArchivosErrores(vsArchivosErrores.Length - 1) = ArchivosPrev(Indice)

                End If
            End If
        Next

        ' Depuramos los ficheros duplicados 
        For Each ArchivoDuplicado As String In vsArchivosErrores
            ' Creamos la carpeta de parámetro de FRACTAL en el caso de que no exista
            Dim DFParametrosErrores As New IO.DirectoryInfo(Rutas.CarpetaFormulasDuplicadasFF)
            If Not DFParametrosErrores.Exists Then DFParametrosErrores.Create()

            ' Trasladamos el archivo 
            Dim ArchivoantiguoF2F As New IO.FileInfo(ArchivoDuplicado)
            Dim NombreNuevoantiguoF2F As String = DFParametrosErrores.FullName & "\" & System.IO.Path.GetFileName(ArchivoDuplicado)
            Dim ArchivonuevoF2F As New IO.FileInfo(NombreNuevoantiguoF2F)

            ' Verificamos si el archivo de destino del movimiento existiera ya, por haber incluido un fichero con el mismo nombre
            If ArchivonuevoF2F.Exists Then
                ArchivonuevoF2F.MoveTo(DFParametrosErrores.FullName & "\" & System.IO.Path.GetFileNameWithoutExtension(ArchivonuevoF2F.FullName) & "_" & Date.Now.Ticks & ".F2F")
                ArchivonuevoF2F = New IO.FileInfo(NombreNuevoantiguoF2F)
            End If

            ' Gestionamos el traslado 
            ArchivoantiguoF2F.MoveTo(ArchivonuevoF2F.FullName)
        Next

        ' Procesamos el contenido de las funciones, siempre que existan
        If Not String.IsNullOrEmpty(CodigoFunciones) Then
            CodigoFunciones = Strings.Left(CodigoFunciones, CodigoFunciones.Length - 1)
            If Not String.IsNullOrEmpty(CodigoPrev) Then CodigoPrev = Strings.Left(CodigoPrev, CodigoPrev.Length - 2)
            If Not String.IsNullOrEmpty(CodigoEscape) Then CodigoEscape = Strings.Left(CodigoEscape, CodigoEscape.Length - 2)
            If Not String.IsNullOrEmpty(CodigoIter) Then CodigoIter = Strings.Left(CodigoIter, CodigoIter.Length - 2)
            If Not String.IsNullOrEmpty(CodigoPost) Then CodigoPost = Strings.Left(CodigoPost, CodigoPost.Length - 2)

            ' Componemos el código fuente de la DLL a partir de la plantilla
            Dim CodigoFF2KDLLcode As String = PlantillaDLL
            CodigoFF2KDLLcode = Replace(CodigoFF2KDLLcode, "###PREV###", CodigoPrev)
            CodigoFF2KDLLcode = Replace(CodigoFF2KDLLcode, "###ESCAPE###", CodigoEscape)
            CodigoFF2KDLLcode = Replace(CodigoFF2KDLLcode, "###ITER###", CodigoIter)
            CodigoFF2KDLLcode = Replace(CodigoFF2KDLLcode, "###POST###", CodigoPost)
            CodigoFF2KDLLcode = Replace(CodigoFF2KDLLcode, "###FUNC###", CodigoFunciones)

            Using Proveedor As CodeDomProvider = Compatibilidad.Compilador.DameCompilador()
                Dim pa As CompilerParameters = Compatibilidad.Compilador.DameParametros()

                ' Gestionamos la compilación de la salida 
                If IsNothing(FormulasTest) Then
                    pa.OutputAssembly = Rutas.ArchivoDllFormulas
                Else
                    pa.OutputAssembly = Rutas.ArchivoTestDllFormulas
                End If
                Dim cr As CompilerResults = Proveedor.CompileAssemblyFromSource(pa, CodigoFF2KDLLcode)

                If Not cr.Errors.HasErrors() Then
                    Comun.cargarDLLFormulas()
                    InfoCompilacion = "OK"

                    ' Actualizamos el array de formulas existentes en la ventana principal, si se tratara la creacion de la DLL de generación original 
                    If IsNothing(FormulasTest) Then
                        Comun.MainFormInstance.Formulas = vsFormulas
                    End If

                    ' Devolvemos el parametro que indica el éxito obtenido en la gestión 
                    Return True
                Else
                    ' Carga la información de los errores detectados
                    InfoCompilacion = Nothing
                    For Each CompErr As CompilerError In cr.Errors
                        InfoCompilacion &= CompErr.ErrorNumber & ": " & CompErr.ErrorText & vbNewLine & vbNewLine
                    Next

                    ' Devolvemos el parametro que indica el éxito obtenido en la gestión 
                    Return False
                End If
            End Using
        Else
            InfoCompilacion = Comun.Recursos.GetString("FRMFormula_Error01", Comun.CIRecursos)
            Return False
        End If

    End Function

    Private Sub CHKVerFormula_Click(sender As Object, e As EventArgs) Handles CHKVerFormula.Click
        ' Como en Windows, un clic desmarca la casilla indeterminada tras una edición, que así se conserva
        CHKVerFormula.CheckState = If(CHKVerFormula.Checked, CheckState.Unchecked, CheckState.Checked)
    End Sub

    Private Sub CHKVerFormula_CheckedChanged(sender As Object, e As EventArgs) Handles CHKVerFormula.CheckedChanged
        ' Como en Windows, desmarcar la casilla con Checked = False lanza CheckStateChanged, que Mono no lanza
        If Not CHKVerFormula.Checked Then CHKVerFormula_CheckStateChanged(sender, e)
    End Sub

    Friend Sub CHKVerFormula_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKVerFormula.CheckStateChanged
        If CHKVerFormula.CheckState = CheckState.Checked Then

            RestaurarControles()
            BTNLimpiar_Click(Nothing, Nothing)

            ' Verificamos que hay un lienzo de edición activo
            If Comun.MainFormInstance.FRMLienzoDisponible(Comun.MainFormInstance.FRMActivo) Then
                If Consultas.EsFamiliaFormula(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo) Then
                    ' Mostramos el catálogo si la formula es de un algoritmo tipo FORMULA
                    MostrarFormula(Comun.MainFormInstance.FRMActivo._Parametros.Formula)
                Else
                    ' Mostramos la formula del algoritmo nativo equivalente
                    Dim Formula As FormulaPortable = Nothing
                    ' Dependiendo de la Familia mostramos unos datos del algoritmo correctos
                    Select Case True
                        Case Consultas.EsFamiliaMandelbrot(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo)
                            Formula = If(Consultas.EsModoMandelbrot(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo), Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_001_MANDELBROT), Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_002_JULIA))

                        Case Consultas.EsFamiliaBurningShip(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo)
                            Formula = If(Consultas.EsModoMandelbrot(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo), Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_010_BURNING_SHIP_M), Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_012_BURNING_SHIP_J))

                        Case Consultas.EsFamiliaPhoenix(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo)
                            Formula = If(Consultas.EsModoMandelbrot(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo), Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_006_PHOENIX_M), Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_008_PHOENIX_J))

                        Case Consultas.EsFamiliaLambda(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo)
                            Formula = If(Consultas.EsModoMandelbrot(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo), Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_105_LAMBDA_M), Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_107_LAMBDA_J))

                        Case Consultas.EsFamiliaMagnet(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo) AndAlso Consultas.EsMagnetTipo1(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo)
                            Formula = If(Consultas.EsModoMandelbrot(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo), Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_089_MAGNET_1_M), Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_091_MAGNET_1_J))

                        Case Consultas.EsFamiliaMagnet(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo) AndAlso Consultas.EsMagnetTipo2(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo)
                            Formula = If(Consultas.EsModoMandelbrot(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo), Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_093_MAGNET_2_M), Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_095_MAGNET_2_J))

                        Case Consultas.EsFamiliaSpider(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo)
                            Formula = If(Consultas.EsModoMandelbrot(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo), Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_097_SPIDER_M), Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_099_SPIDER_J))

                        Case Consultas.EsFamiliaManowar(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo)
                            Formula = If(Consultas.EsModoMandelbrot(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo), Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_101_MANOWAR_M), Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_103_MANOWAR_J))

                        Case Consultas.EsFamiliaNova(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo) AndAlso Consultas.EsComponenteNewton(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo)
                            Formula = If(Consultas.EsModoMandelbrot(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo), Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_032_NOVA_N_M), Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_034_NOVA_N_J))

                        Case Consultas.EsFamiliaNova(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo) AndAlso Consultas.EsComponenteChebyshev(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo)
                            Formula = If(Consultas.EsModoMandelbrot(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo), Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_052_NOVA_C_M), Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_054_NOVA_C_J))

                        Case Consultas.EsFamiliaNova(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo) AndAlso Consultas.EsComponenteHalley(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo)
                            Formula = If(Consultas.EsModoMandelbrot(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo), Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_036_NOVA_H_M), Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_038_NOVA_H_J))

                        Case Consultas.EsFamiliaNova(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo) AndAlso Consultas.EsComponenteHouseholder(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo)
                            Formula = If(Consultas.EsModoMandelbrot(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo), Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_040_NOVA_HO_M), Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_042_NOVA_HO_J))

                        Case Consultas.EsFamiliaNova(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo) AndAlso Consultas.EsComponenteSchroder(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo)
                            Formula = If(Consultas.EsModoMandelbrot(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo), Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_044_NOVA_SC_M), Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_046_NOVA_SC_J))

                        Case Consultas.EsFamiliaNova(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo) AndAlso Consultas.EsComponenteWhittaker(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo)
                            Formula = If(Consultas.EsModoMandelbrot(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo), Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_048_NOVA_W_M), Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_050_NOVA_W_J))

                        Case Consultas.EsFamiliaIRF(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo) AndAlso Consultas.EsComponenteNewton(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo)
                            Formula = Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_014_IRF_NEWTON)

                        Case Consultas.EsFamiliaIRF(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo) AndAlso Consultas.EsComponenteChebyshev(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo)
                            Formula = Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_030_IRF_CHEBYSHEV)

                        Case Consultas.EsFamiliaIRF(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo) AndAlso Consultas.EsComponenteHalley(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo)
                            Formula = Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_016_IRF_HALLEY)

                        Case Consultas.EsFamiliaIRF(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo) AndAlso Consultas.EsComponenteHouseholder(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo)
                            Formula = Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_020_IRF_HOUSEHOLDER)

                        Case Consultas.EsFamiliaIRF(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo) AndAlso Consultas.EsComponenteLaguerre(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo)
                            Formula = Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_026_IRF_LAGUERRE)

                        Case Consultas.EsFamiliaIRF(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo) AndAlso Consultas.EsComponenteMuller(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo)
                            Formula = Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_109_IRF_MULLER)

                        Case Consultas.EsFamiliaIRF(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo) AndAlso Consultas.EsComponenteParhalley(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo)
                            Formula = Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_111_IRF_PARHALLEY)

                        Case Consultas.EsFamiliaIRF(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo) AndAlso Consultas.EsComponenteSchroder(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo)
                            Formula = Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_022_IRF_SCHRODER)

                        Case Consultas.EsFamiliaIRF(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo) AndAlso Consultas.EsComponenteSecante(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo)
                            Formula = Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_018_IRF_SECANT)

                        Case Consultas.EsFamiliaIRF(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo) AndAlso Consultas.EsComponenteSteffensen(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo)
                            Formula = Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_024_IRF_STEFFENSEN)

                        Case Consultas.EsFamiliaIRF(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo) AndAlso Consultas.EsComponenteWhittaker(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo)
                            Formula = Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_028_IRF_WHITTAKER)

                        Case Consultas.EsFamiliaFatou(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo)
                            Formula = Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_004_FATOU)

                        Case Consultas.EsFamiliaCollatz(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo)
                            Formula = Serializador.DeserializaFormulaDLL(My.Resources.JSON_FORMULA_056_COLLATZ)
                    End Select

                    ' Mostramos la información de la formula asociada a la herencia, si ésta hubiera sido reconocida correctamente
                    If Not IsNothing(Formula) Then
                        MostrarFormula(Formula)
                    End If
                End If
            End If

            ' Cambiamos el texto del botón de acuerdo a la selección 
            BTNIncluirEjemplo.Text = Comun.Recursos.GetString(If(IsNothing(PBImagen.Image), "FRMFormula_IncluirEjemplo", "FRMFormula_ActualizarEjemplo"), Comun.CIRecursos)

            ' Activamos el botón de inclusión de formula de ejemplo
            BTNIncluirEjemplo.Enabled = True
        Else
            'Desactivamos el botón de inclusión de formula de ejemplo
            BTNIncluirEjemplo.Enabled = False
        End If
    End Sub

    Friend Sub MostrarFormula(Formula As FormulaPortable)
        RestaurarControles()

        Dim NombreFormula As String = Formula.Nombre
        Dim NombreClasificacion As String = Formula.Clasificacion


        ' Cargamos la imagen miniatura asociada a la formula
        If Not String.IsNullOrEmpty(Formula.Ejemplo) Then
            LineaParametros = Formula.Ejemplo
            If Criptografia.ValidaHashCadena(LineaParametros) Then
                Dim ParametrosDesencriptado As String = Criptografia.Cifrado(False, Criptografia.CambiaTerminacionB64(Strings.Left(LineaParametros, LineaParametros.Length - 28), False), Nothing, Nothing, Criptografia.Codificacion.B64)
                If ParametrosDesencriptado <> "error" Then
                    Dim PParametrosPortables As ParametrosPortables = Serializador.DeserializaParametrosPortables(Comun.SanearParametros(ParametrosDesencriptado))
                    ImagenMiniatura = DirectCast(Imagenes.DameImagenB64(PParametrosPortables.Informacion.MiniaturaFractalB64), Bitmap)
                    PBImagen.BackColor = Color.Black
                    PBImagen.Image = ImagenMiniatura
                    PBImagen.Cursor = Cursors.Hand
                End If
            End If
        Else
            ' Eliminamos el rastro de un ejemplo anterior 
            PBImagen.BackColor = SystemColors.Control
            PBImagen.Image = Nothing
            PBImagen.Cursor = Cursors.Default
            LineaParametros = Nothing
            ImagenMiniatura = Nothing
        End If

        'Reseteamos valores en caso de ser la formula por defecto
        If NombreFormula = Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIGuardar) Then
            NombreFormula = Nothing
            NombreClasificacion = Nothing
        End If

        ' Cargamos el nombre de la formula en la caja de texto correspondiente
        TXTNombreFormula.Text = NombreFormula

        ' Cargamos el nombre de la clasificación de la formula en la caja de texto correspondiente
        TXTClasificacionFormula.Text = NombreClasificacion

        ' Cargamos las observaciones adicionales a la documentación de la formula
        TXTObservaciones.Text = Formula.Observaciones

        ' Rellenamos el array de variables
        For Each Variable As FormulaVariable In Formula.Variables
            CBVariable.Items.Add(Variable.Letra)
            LVVariables.Items.Add(Variable.Letra, Variable.Letra, Variable.Letra)
            LVVariables.Items(Variable.Letra).SubItems.Add(CBUso.Items(CInt(Variable.Uso)).ToString)
            LVVariables.Items(Variable.Letra).SubItems.Add(CBTipoVariable.Items(CInt(Variable.Tipo)).ToString)
            LVVariables.Items(Variable.Letra).SubItems.Add(If(Variable.Uso <> Enumeraciones.UsoVariable.PIXEL, If(Variable.Tipo = Enumeraciones.TipoVariable.COMPLEJO, "(", Nothing) & Comun.FormateaNumero(Variable.Valor.Real, 17, True) & If(Variable.Tipo = Enumeraciones.TipoVariable.COMPLEJO, ", " & Comun.FormateaNumero(Variable.Valor.Imaginary, 17, True) & ")", Nothing), Nothing))
        Next

        ' Rellenamos el array de condiciones
        For Each Condicion As FormulaCondicion In Formula.Condiciones
            Dim Indice As String = LVCondiciones.Items.Count.ToString
            LVCondiciones.Items.Add(Indice, Condicion.Variable, Indice)
            LVCondiciones.Items(Indice).SubItems.Add(CBTipoCondicion.Items(CInt(Condicion.Tipo)).ToString)
            LVCondiciones.Items(Indice).SubItems.Add(Comun.FormateaNumero(Condicion.Valor, 17, True))

            ' Establecemos la descripción de la condición 
            Select Case Condicion.Tipo
                Case Enumeraciones.TipoCondicion.RADIO
                    LVCondiciones.Items(Indice).SubItems.Add("|" & Condicion.Variable & "| > " & Comun.Recursos.GetString("General_Texto_RadioEscape", Comun.CIRecursos))
                Case Enumeraciones.TipoCondicion.TOLERANCIA
                    LVCondiciones.Items(Indice).SubItems.Add("|" & Condicion.Variable & "| <= " & Comun.Recursos.GetString("General_Texto_Tolerancia", Comun.CIRecursos))
                Case Else
                    LVCondiciones.Items(Indice).SubItems.Add("")
            End Select

        Next

        'Inicialización de las operaciones de la Formula
        TXTOperacionesPrevias.Text = Formula.OperacionesPrev
        TXTOperacionesBucle.Text = Formula.OperacionesIter
        TXTOperacionesPosteriores.Text = Formula.OperacionesPost

    End Sub

    Friend Sub BTNLimpiar_Click(sender As Object, e As EventArgs) Handles BTNLimpiar.Click
        'Desmarcamos el bloqueo de edición en caso de haberlo
        If Not IsNothing(sender) Then CHKVerFormula.Checked = False

        'Borramos el nombre de la Formula
        TXTNombreFormula.Clear()

        'Borramos el nombre de la clasificación
        TXTClasificacionFormula.Clear()

        'Limpiamos el apartado de variables
        TXTNombreVariable.Clear()
        CBUso.SelectedIndex = -1
        CBTipoVariable.SelectedIndex = -1
        TXTValorR.Clear()
        TXTValorI.Clear()
        LVVariables.Items.Clear()

        'Limpiamos el apartado de observaciones
        TXTObservaciones.Clear()

        'Limpiamos el apartado de condiciones
        CBVariable.SelectedIndex = -1
        CBVariable.Items.Clear()
        CBTipoCondicion.SelectedIndex = -1
        TXTDescripcion.Clear()
        LVCondiciones.Items.Clear()

        'Limpiamos el apartado de operaciones
        TXTOperacionesPrevias.Clear()
        TXTOperacionesBucle.Clear()
        TXTOperacionesPosteriores.Clear()

        ' Eliminamos el rastro de un ejemplo anterior 
        PBImagen.BackColor = SystemColors.Control
        PBImagen.Image = Nothing
        ImagenMiniatura = Nothing
        LineaParametros = Nothing
    End Sub

    Friend Sub ConfiguraFormulario()
        ' Conseguimos el doble estado buscado resetando el elemento
        If CHKVerFormula.CheckState = CheckState.Indeterminate Then CHKVerFormula.CheckState = CheckState.Checked

        ' Verificamos que hay un lienzo de edición activo
        If Not Comun.MainFormInstance.FRMLienzoDisponible(Comun.MainFormInstance.FRMActivo) Then
            CHKVerFormula.Checked = False
            CHKVerFormula.Enabled = False
            BTNGuardarAplicar.Enabled = False
            BTNIncluirEjemplo.Enabled = False
        Else
            ' Verificamos los datos que presentamos de la fórmula asociada al fractal y actualizamos el estado del botón de commutación 
            CHKVerFormula_CheckStateChanged(Nothing, Nothing)

            BTNGuardarAplicar.Enabled = Not (Comun.MainFormInstance.FRMActivo.CalculandoFractal OrElse Comun.MainFormInstance.FRMLienzoProcesandose())

            CHKVerFormula.Enabled = True

            ' Actualizamos el estado del Botón de inclusión de ejemplo en función de la selección del modo de visualización
            BTNIncluirEjemplo.Enabled = CHKVerFormula.Checked AndAlso Consultas.EsFamiliaFormula(Comun.MainFormInstance.FRMActivo._Parametros.Algoritmo)
        End If
    End Sub

    Private Sub BTNEditarVariable_Click(sender As Object, e As EventArgs) Handles BTNEditarVariable.Click
        If LVVariables.SelectedIndices.Count > 0 Then
            ' Recoge los datos seleccionados en la lista y carga las fuentes en negrita para marcar la selección de la variable a editar
            TXTNombreVariable.Text = LVVariables.SelectedItems(0).Text
            TXTNombreVariable.BackColor = Comun.ColorAzulOscuro
            TXTValorR.BackColor = Comun.ColorAzulOscuro
            TXTValorI.BackColor = Comun.ColorAzulOscuro

            Dim NuevoEstilo As New Font(CBUso.Font.FontFamily, CBUso.Font.Size, FontStyle.Bold)
            CBUso.Font = NuevoEstilo
            CBTipoVariable.Font = NuevoEstilo
            TXTNombreVariable.Font = NuevoEstilo
            TXTValorR.Font = NuevoEstilo
            TXTValorI.Font = NuevoEstilo

            ' Cargamos los valores de la selección 
            CBUso.SelectedIndex = CBUso.Items.IndexOf(LVVariables.SelectedItems(0).SubItems(1).Text)
            CBTipoVariable.SelectedIndex = CBTipoVariable.Items.IndexOf(LVVariables.SelectedItems(0).SubItems(2).Text)
            Dim TraducirValor As String = LVVariables.SelectedItems(0).SubItems(3).Text
            If TraducirValor.StartsWith("(") Then
                TraducirValor = Replace(TraducirValor, "(", Nothing)
                TraducirValor = Replace(TraducirValor, ")", Nothing)
                TraducirValor = Replace(TraducirValor, ", ", "#")
                Dim ValorComplejo() As String = TraducirValor.Split("#"c)
                TXTValorR.Text = ValorComplejo(0)
                TXTValorI.Text = ValorComplejo(1)
            Else
                TXTValorR.Text = If(Not String.IsNullOrEmpty(TraducirValor) AndAlso Comun.ConvertibleADouble(TraducirValor, Comun.CIMostrar), TraducirValor, Nothing)
            End If
        End If
    End Sub

    Private Sub BTNEliminarVariable_Click(sender As Object, e As EventArgs) Handles BTNEliminarVariable.Click
        If LVVariables.SelectedIndices.Count > 0 Then
            ' Desmarca la visualización de formulas por tipo en la ventana del archivo
            CHKVerFormula.CheckState = CheckState.Indeterminate

            ' Bloque de retirada de variables
            Dim itemselec As ListViewItem = LVVariables.Items.Item(LVVariables.SelectedIndices(0))

            ' Nos preocupamos de actualizar la lista de variables permitidas para las condiciones simpre y cuando se de la instrucción de borrado
            If CBVariable.Items.IndexOf(itemselec.Text) > -1 Then CBVariable.Items.Remove(itemselec.Text)

            ' Buscamos la explicación de la condición asociada al elemento que se quiere borrar.
            For Each ItemCondicion As ListViewItem In LVCondiciones.Items
                If ItemCondicion.Text = itemselec.Text Then ItemCondicion.Remove()
            Next

            ' Borramos el elementos de interes en la lista
            LVVariables.Items.Remove(itemselec)

            ' Comprobamos si la letra de la variable está en uso para sustituir el texto del botón que alterna entre incluir y renombrar 
            TXTNombreVariable_TextChanged(Nothing, Nothing)
        End If
    End Sub

    Private Sub BTNAñadirCondicion_Click(sender As Object, e As EventArgs) Handles BTNAñadirCondicion.Click
        If CBVariable.SelectedIndex > -1 AndAlso CBTipoCondicion.SelectedIndex > -1 Then
            ' Configuramos los niveles de condición en el caso de estar vacío el cuadro de texto con los valores de condicion
            If String.IsNullOrEmpty(TXTValorEscape.Text) Then
                'Introducimos valores por defecto en el caso de no haber sido establecido el valor
                Select Case CBTipoCondicion.SelectedIndex

                    Case Enumeraciones.TipoCondicion.RADIO
                        'Introducimos valores por defecto en el caso de no haber sido establecido el valor
                        TXTValorEscape.Text = "2"
                    Case Enumeraciones.TipoCondicion.TOLERANCIA
                        'Introducimos valores por defecto en el caso de no haber sido establecido el valor
                        TXTValorEscape.Text = "0" & Comun.SeparadorDecimal & "0000001"
                    Case Else
                        'Introducimos valores por defecto en el caso de no haber sido establecido el valor
                        TXTValorEscape.Text = "0"
                End Select
            End If

            ' Comprobamos que el elemento no ha sido duplicado
            Dim PuntInd As Integer = -1
            For Each Punt As ListViewItem In LVCondiciones.Items
                Dim Variable As String = Punt.SubItems(0).Text
                Dim Tipo As String = Punt.SubItems(1).Text
                If Variable = CBVariable.Text AndAlso Tipo = CBTipoCondicion.Text Then
                    PuntInd = Punt.Index
                    Exit For
                End If
            Next

            If PuntInd = -1 Then
                ' Componemos el mensaje a incluir en el listview
                Dim Indice As String = LVCondiciones.Items.Count.ToString
                'Introducimos la Formula en el listview
                LVCondiciones.Items.Add(Indice, CBVariable.Text, Indice)
                LVCondiciones.Items(Indice).SubItems.Add(CBTipoCondicion.Text)
                LVCondiciones.Items(Indice).SubItems.Add(TXTValorEscape.Text)
                LVCondiciones.Items(Indice).SubItems.Add(TXTDescripcion.Text)
            Else
                LVCondiciones.Items(PuntInd).SubItems(2).Text = TXTValorEscape.Text
            End If

            ' Desmarca la visualización de formulas por tipo en la ventana del archivo
            CHKVerFormula.CheckState = CheckState.Indeterminate
        Else
            'Notificamos sobre la no inclusión de una formula incompleta ó de una formula duplicada
            MsgBox(Comun.Recursos.GetString("FRMFormula_Error05", Comun.CIRecursos), vbExclamation, Comun.Recursos.GetString("General_Atencion", Comun.CIRecursos))
        End If

    End Sub

    Private Sub BTNEliminarCondicion_Click(sender As Object, e As EventArgs) Handles BTNEliminarCondicion.Click
        If LVCondiciones.SelectedIndices.Count > 0 Then
            ' Desmarca la visualización de formulas por tipo en la ventana del archivo
            CHKVerFormula.CheckState = CheckState.Indeterminate

            ' Bloque de retirada de variables
            Dim itemselec As ListViewItem = LVCondiciones.Items.Item(LVCondiciones.SelectedIndices(0))
            LVCondiciones.Items.Remove(itemselec)
        End If
    End Sub

    Private Sub BTNEditarCondicion_Click(sender As Object, e As EventArgs) Handles BTNEditarCondicion.Click
        If LVCondiciones.SelectedIndices.Count > 0 Then
            ' Desmarca la visualización de formulas por tipo en la ventana del archivo
            CHKVerFormula.CheckState = CheckState.Indeterminate

            ' Cargamos los valores de la selección 
            CBVariable.SelectedIndex = CBVariable.Items.IndexOf(LVCondiciones.SelectedItems(0).Text)
            CBTipoCondicion.SelectedIndex = CBTipoCondicion.Items.IndexOf(LVCondiciones.SelectedItems(0).SubItems(1).Text)
            TXTValorEscape.Text = LVCondiciones.SelectedItems(0).SubItems(2).Text
            TXTDescripcion.Text = LVCondiciones.SelectedItems(0).SubItems(3).Text
        End If
    End Sub

    Private Sub LVVariables_DoubleClick(sender As Object, e As EventArgs) Handles LVVariables.DoubleClick
        BTNEditarVariable_Click(Nothing, Nothing)
    End Sub

    Private Sub LVCondiciones_DoubleClick(sender As Object, e As EventArgs) Handles LVCondiciones.DoubleClick
        BTNEditarCondicion_Click(Nothing, Nothing)
    End Sub

    Private Sub PInfoSintaxis_Click(sender As Object, e As EventArgs) Handles PInfoSintaxis.Click
        ' Asignamos la instancia del mensaje según qué tipo de parámetros de los existentes para procesar queremos tratar 
        If Not Mensaje01.Visible Then
            Mensaje01 = New DLGInformacionEnlace(Comun.Recursos.GetString("FRMFormula_Mensaje01_Titulo", Comun.CIRecursos), Comun.Recursos.GetString("FRMFormula_Mensaje01_Texto", Comun.CIRecursos), Comun.Recursos.GetString("FRMFormula_Mensaje01_TextoEnlace", Comun.CIRecursos), Enumeraciones.DocumentoWeb.SINTAXIS, SystemIcons.Information, True)
        Else
            Mensaje01.Activate()
        End If
    End Sub

    Private Sub TXTNombreVariable_TextChanged(sender As Object, e As EventArgs) Handles TXTNombreVariable.TextChanged
        ' Gestionamos el texto del botón que alterna entre la inclusión y actualización de los elementos disponibles
        If CBUso.SelectedIndex = 0 Then
            If DameIndiceLVVariablesLetra(TXTNombreVariable.Text) > -1 OrElse DameIndiceLVVariablesUso(CBUso.SelectedItem.ToString) > -1 Then
                BTNAñadirVariable.Text = Comun.Recursos.GetString("FRMFormula_Sustituir", Comun.CIRecursos)
            Else
                BTNAñadirVariable.Text = Comun.Recursos.GetString("FRMFormula_Añadir", Comun.CIRecursos)
            End If
        ElseIf CBUso.SelectedIndex = 1 Then
            If DameIndiceLVVariablesLetra(TXTNombreVariable.Text) > -1 OrElse DameIndiceLVVariablesUso(CBUso.SelectedItem.ToString) > -1 Then
                BTNAñadirVariable.Text = Comun.Recursos.GetString("FRMFormula_Sustituir", Comun.CIRecursos)
            Else
                BTNAñadirVariable.Text = Comun.Recursos.GetString("FRMFormula_Añadir", Comun.CIRecursos)
            End If
        Else
            If DameIndiceLVVariablesLetra(TXTNombreVariable.Text) > -1 Then
                BTNAñadirVariable.Text = Comun.Recursos.GetString("FRMFormula_Sustituir", Comun.CIRecursos)
            Else
                BTNAñadirVariable.Text = Comun.Recursos.GetString("FRMFormula_Añadir", Comun.CIRecursos)
            End If
        End If
    End Sub

    Private Sub BTNGuardarAplicar_Click(sender As Object, e As EventArgs) Handles BTNGuardarAplicar.Click
        ' Lanzamos el proceso de guardado y verificamos si se han galvanizado todos los procesos
        BTNGuardar_Click(sender, e)

        ' Si la ejecución es correcta generamos una nueva familia 
        If InfoCompilacion = "OK" AndAlso Comun.MainFormInstance.FRMLienzoDisponible(Comun.MainFormInstance.FRMActivo) Then
            FRMArchivo.AplicarAlgoritmo(Comun.MainFormInstance.FRMActivo, Comun.Recursos.GetString("General_Formula", Comun.CIRecursos) & " " & TXTNombreFormula.Text)
            FRMEdicion.BTNEncajarFractal_Click(sender, e)
        End If
    End Sub

    Private Sub BTNGuardarAbrir_Click(sender As Object, e As EventArgs) Handles BTNGuardarAbrir.Click
        ' Lanzamos el proceso de guardado y verificamos si se han galvanizado todos los procesos
        BTNGuardar_Click(sender, e)

        ' Si la ejecución es correcta generamos una nueva familia 
        If InfoCompilacion = "OK" Then
            Dim MedidasLienzo As Size = Comun.MainFormInstance.DameTamañoPorDefecto()
            'Creamos una nueva venta en la que recogemos el Bitmap1
            Dim FRMLienzos As New FRMLienzo() With {.MdiParent = Comun.MainFormInstance, .WindowState = FormWindowState.Normal, .Ancho = MedidasLienzo.Width, .Alto = MedidasLienzo.Height}
            FRMArchivo.CargaInicial(FRMLienzos, Comun.Recursos.GetString("General_Formula", Comun.CIRecursos) & " " & TXTNombreFormula.Text)

            ' Visualizamos el nuevo lienzo 
            Comun.MainFormInstance.FRMActivo = FRMLienzos ' Mono activa el lienzo cuando Load, con su primer cálculo, ha vuelto
            FRMLienzos.Show()
        End If
    End Sub

    Private Sub BTNIncluirEjemplo_Click(sender As Object, e As EventArgs) Handles BTNIncluirEjemplo.Click
        Dim RelacionAspecto As Double = Comun.MainFormInstance.FRMActivo.MBLienzo.Width / Comun.MainFormInstance.FRMActivo.MBLienzo.Height
        Dim Medidas As Size
        If RelacionAspecto >= 1 Then
            Medidas = New Size(64, CInt(64 / RelacionAspecto))
        Else
            Medidas = New Size(CInt(64 * RelacionAspecto), 64)
        End If
        ImagenMiniatura = New Bitmap(Comun.MainFormInstance.FRMActivo.MBLienzo, Medidas)
        PBImagen.BackColor = Color.Black
        PBImagen.Image = ImagenMiniatura
        PBImagen.Cursor = Cursors.Hand

        ' Validamos el parámetro B18 tras el reemplazo de la marca para los Saltos de Linea y el de TAB
        Dim Miniatura As String = Imagenes.DameB64Imagen(ImagenMiniatura, False, Enumeraciones.TamañosDeMiniatura.x24)
        LineaParametros = FRMExportarParametros.DameParametrosJSON(Enumeraciones.TipoParametros.AUTOMATICO, Comun.MainFormInstance.FRMActivo, True, Nothing, Nothing, Miniatura)
    End Sub

    Private Sub PBImagen_Click(sender As Object, e As EventArgs) Handles PBImagen.Click
        ' Quedamos a la espera de que el usuario confirme el disparo de al menos dos eventos click
        TemporizadorClic.Start()
    End Sub

    Private Sub PBImagen_DoubleClick(sender As Object, e As EventArgs) Handles PBImagen.DoubleClick
        If Not ProcesandoClic Then
            'Deshabilita el proceso del temporizador de eventos
            TemporizadorClic.Stop()

            'Llamamos a la ventana de selección con la parametrización para el caso de las fórmulas
            DLGSelector.TipoElemento = Enumeraciones.TipoElementosSelector.FORMULA
            Cursor = Cursors.WaitCursor
            DLGSelector.ShowDialog()
            Cursor = Cursors.Default
        End If
    End Sub

    Private Sub TemporizadorClic_Tick(sender As Object, e As EventArgs) Handles TemporizadorClic.Tick
        'Deshabilita el proceso del temporizador de eventos
        TemporizadorClic.Stop()

        ProcesandoClic = True
        If Not IsNothing(PBImagen.Image) AndAlso Not String.IsNullOrEmpty(LineaParametros) Then

            'Introducimos los datos en la lista de resultados
            FRMImportarParametros.TXTDatos.Text = LineaParametros

            'Llamamos al procesador de la pestaña
            FRMImportarParametros.BTNImportar_Click(sender, Nothing)

        End If
        ProcesandoClic = False
    End Sub

    Private Sub LVVariables_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LVVariables.SelectedIndexChanged
        ' Restauramos los controles a su configuración original 
        If LVVariables.SelectedIndices.Count = 0 Then RestaurarControles()
    End Sub

    Private Sub RestaurarControles()
        ' Restauramos la selección 
        TXTNombreVariable.BackColor = SystemColors.Window
        TXTValorR.BackColor = SystemColors.Window
        TXTValorI.BackColor = SystemColors.Window

        Dim NuevoEstilo As New Font(CBUso.Font.FontFamily, CBUso.Font.Size, FontStyle.Regular)
        CBUso.Font = NuevoEstilo
        CBTipoVariable.Font = NuevoEstilo
        TXTNombreVariable.Font = NuevoEstilo
        TXTValorR.Font = NuevoEstilo
        TXTValorI.Font = NuevoEstilo

    End Sub

End Class
