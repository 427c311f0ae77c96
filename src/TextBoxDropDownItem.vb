Friend Class TextBoxDropDownItem
    Inherits System.Windows.Forms.ToolStripControlHost

    Friend Sub New(ByVal UserControl As UserControlTextBoxDropDownItem)
        MyBase.New(UserControl)
    End Sub

    ' Enter goes on to the box's KeyDown: Mono's drop-down otherwise takes it as a click on this
    ' selected item and closes.
    Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' The constructor only accepts UserControlTextBoxDropDownItem, so this cast always holds.
    ''' </summary>
    Friend Property Valor As String
        Get
            Return DirectCast(Me.Control, UserControlTextBoxDropDownItem).Valor
        End Get
        Set(value As String)
            DirectCast(Me.Control, UserControlTextBoxDropDownItem).Valor = value
        End Set
    End Property

End Class

Friend Class UserControlTextBoxDropDownItem
    Inherits System.Windows.Forms.UserControl

#Region "Declaraciones"

    Private LBLControl As System.Windows.Forms.Label
    Private TXTControl As System.Windows.Forms.TextBox

    Private TextoAyuda As String
    Private TTAyuda As New System.Windows.Forms.ToolTip
    Private ManejadorEventosFocus As New System.EventHandler(AddressOf EjecutaEventoFocus)

#End Region

#Region "Constructor"
    Friend Sub New(ByVal Texto As String,
                   ByVal Valor As String,
                   ByVal TextoAyuda As String,
                   ByVal ManejadorKeyDown_TXT As KeyEventHandler,
                   ByVal ManejadorTextChanged_TXT As EventHandler,
                   ByVal ManejadorKeyPress_TXT As KeyPressEventHandler,
                   ByVal ManejadorClick_ITEM As EventHandler)
        InitializeComponent()
        Me.LBLControl.Text = Texto
        Me.TXTControl.Text = Valor
        ' This must follow setting the label text, because the auto-sized label width fixes where
        ' the box starts. The box sits 16 px right of the label and is centred on it. For example,
        ' top 6 and height 13 give 6 + 6.5 - 10 = 2.5, which CInt rounds to 2.
        Me.TXTControl.Location = New Drawing.Point(Me.LBLControl.Left + Me.LBLControl.Width + 16, CInt(Me.LBLControl.Top + Me.LBLControl.Height / 2 - Me.TXTControl.Height / 2))
        Me.TextoAyuda = TextoAyuda
        AddHandler Me.TXTControl.KeyDown, ManejadorKeyDown_TXT
        AddHandler Me.TXTControl.TextChanged, ManejadorTextChanged_TXT
        AddHandler Me.TXTControl.KeyPress, ManejadorKeyPress_TXT
        ' Clicks on the label or the item's background run the item handler; clicks inside the
        ' text box do not.
        AddHandler Me.LBLControl.Click, ManejadorClick_ITEM
        AddHandler Me.Click, ManejadorClick_ITEM
        AddHandler Me.TXTControl.GotFocus, ManejadorEventosFocus
    End Sub

    Friend Sub EjecutaEventoFocus(ByVal Sender As Object,
                                  ByVal e As EventArgs)
        ' The help text appears on every focus gain, beside the box, for 4000 ms.
        ' Shown on the main window at the same screen point: Mono's ToolTip.Show needs a Form as the top-level control.
        Me.TTAyuda.Show(Me.TextoAyuda, Comun.MainFormInstance, Comun.MainFormInstance.PointToClient(Me.TXTControl.PointToScreen(New Drawing.Point(Me.TXTControl.Width + 16, Me.TXTControl.Top))), 4000)
    End Sub

    ' Keys typed in the box are not offered to the menus as shortcuts: Mono's ToolStripMenuItem.ProcessCmdKey
    ' casts the box's top-level control (the drop-down) to a Form and throws.
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        Return False
    End Function
#End Region

#Region "Inicializar Componentes"
    Friend Sub InitializeComponent()
        Me.Size = New System.Drawing.Size(128, 80)

        Me.LBLControl = New System.Windows.Forms.Label()
        Me.LBLControl.Location = New System.Drawing.Point(Me.ClientRectangle.Left, Me.ClientRectangle.Top + 6)
        Me.LBLControl.AutoSize = True
        Me.LBLControl.Parent = Me

        Me.TXTControl = New System.Windows.Forms.TextBox()
        Me.TXTControl.TextAlign = HorizontalAlignment.Right
        Me.TXTControl.Width = 40
        Me.TXTControl.Height = 20
        Me.TXTControl.Parent = Me
    End Sub
#End Region

#Region "Propiedades Internas"
    Friend Property Valor As String
        Get
            Return Me.TXTControl.Text
        End Get
        Set(value As String)
            Me.TXTControl.Text = value
        End Set
    End Property
#End Region

End Class
