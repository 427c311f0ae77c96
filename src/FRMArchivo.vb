' Designer-generated half of a Windows Forms dialog that holds references to its list views, tab
' pages, image lists, buttons and file dialogs, plus working state that other forms read and
' write. The controls are declared WithEvents so that Handles clauses can attach event handlers
' when the fields are assigned. Field initializers run first, then the constructor calls
' InitializeComponent, which builds the controls. Dispose releases the designer's component
' container before handing cleanup to the base Form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class FRMArchivo
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend access lets any code in the same assembly reach these controls directly, not only
    ''' this form.
    ''' </summary>
    Friend WithEvents LVPatrones As System.Windows.Forms.ListView
    Friend WithEvents CHNombrePatron As System.Windows.Forms.ColumnHeader
    Friend WithEvents CHTamañoPatron As System.Windows.Forms.ColumnHeader
    Friend WithEvents ILMiniaturasPatrones As System.Windows.Forms.ImageList
    Friend WithEvents LNKPublicar As System.Windows.Forms.LinkLabel
    Friend WithEvents CHKPublicar As System.Windows.Forms.CheckBox
    Friend WithEvents PInfo As System.Windows.Forms.Panel
    Friend WithEvents CBTipoPaleta As System.Windows.Forms.ComboBox
    Friend WithEvents ILMiniaturasPaletasExternas As System.Windows.Forms.ImageList
    Friend WithEvents ILMiniaturasPaletasPersonalizadas As System.Windows.Forms.ImageList
    Friend WithEvents PEficiencia As System.Windows.Forms.Panel
    Friend WithEvents BTNTestEficiencia As System.Windows.Forms.Button
    Friend WithEvents TPHibernaciones As System.Windows.Forms.TabPage
    Friend WithEvents LVHibernaciones As System.Windows.Forms.ListView
    Friend WithEvents CHIdentificador As System.Windows.Forms.ColumnHeader
    Friend WithEvents CHPorcentaje As System.Windows.Forms.ColumnHeader
    Friend WithEvents CHTipo As System.Windows.Forms.ColumnHeader
    Friend WithEvents CHTamaño As System.Windows.Forms.ColumnHeader
    Friend WithEvents CHKSeleccionarTodosLosCalculos As System.Windows.Forms.CheckBox
    Friend WithEvents BTNDescartarHibernaciones As System.Windows.Forms.Button
    Friend WithEvents BTNContinuarHibernaciones As System.Windows.Forms.Button
    Friend WithEvents ILMiniaturasHibernaciones As System.Windows.Forms.ImageList
    Friend WithEvents CHEvento As System.Windows.Forms.ColumnHeader
    Friend WithEvents TPSuperFormulas As System.Windows.Forms.TabPage
    Friend WithEvents BTNImportarSuperFormulas As System.Windows.Forms.Button
    Friend WithEvents BTNBorrarSuperFormulas As System.Windows.Forms.Button
    Friend WithEvents CHKSeleccionarTodasLasSuperFormulas As System.Windows.Forms.CheckBox
    Friend WithEvents LVSuperFormulas As System.Windows.Forms.ListView
    Friend WithEvents CHNombreSuperFormula As System.Windows.Forms.ColumnHeader
    Friend WithEvents CH_M1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CH_N1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CH_N2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CH_N3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CHEscala As System.Windows.Forms.ColumnHeader
    Friend WithEvents ILMiniaturasSuperFormulas As System.Windows.Forms.ImageList
    Friend WithEvents OFDImportarSuperFormulas As System.Windows.Forms.OpenFileDialog
    Friend WithEvents CHAnular As System.Windows.Forms.ColumnHeader
    Friend WithEvents CH_M2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TPFormulas As System.Windows.Forms.TabPage
    Friend WithEvents BTNImportarFormulas As System.Windows.Forms.Button
    Friend WithEvents BTNBorrarFormulas As System.Windows.Forms.Button
    Friend WithEvents CHKSeleccionarTodasLasFormulas As System.Windows.Forms.CheckBox
    Friend WithEvents LVFormulas As System.Windows.Forms.ListView
    Friend WithEvents CHNombreFormula As System.Windows.Forms.ColumnHeader
    Friend WithEvents ILMiniaturasFormulas As System.Windows.Forms.ImageList
    Friend WithEvents OFDImportarFormulas As System.Windows.Forms.OpenFileDialog
    Friend WithEvents CHFormula As System.Windows.Forms.ColumnHeader
    Friend WithEvents CHClasificacion As System.Windows.Forms.ColumnHeader


    ''' <summary>
    ''' Starts as an empty array rather than Nothing, so reading Length gives 0 and a For Each over
    ''' it runs zero times without a null check.
    ''' </summary>
    Friend ParametrosARenombrar() As String = {}

    ''' <summary>
    ''' Starts at -1 instead of the Integer default of 0.
    ''' </summary>
    Friend ResultadoBusquedaRegistrar As Integer = -1

    Friend TamañoSello As Enumeraciones.TamañosDeSello = Enumeraciones.TamañosDeSello.CERO '< Se usa para almacenar valores temporales del sello en la ventana previa de tamaño


    '=========================================================================================================
    '= El resto de variables deben ser públicas porque se usan con varios formularios
    '=========================================================================================================

    Friend NombresAlgoritmos() As String = {}


    ''' <summary>
    ''' In VB an upper bound of -1 declares an array with zero elements, so this is as empty as the
    ''' {} initializers around it and has Length 0.
    ''' </summary>
    Friend IconosAlgoritmos(-1) As Bitmap

    ''' <summary>
    ''' Both flags start False for every new instance of the form.
    ''' </summary>
    Friend auxActualizarHibernaciones As Boolean = False
    Friend auxCargandoHibernaciones As Boolean = False

    ''' <summary>
    ''' Empty, not Nothing, so code that reads these arrays gets a Length of 0.
    ''' </summary>
    Friend PaletasVolatilesColoracion() As PaletaColor.Paleta = {} '< Para el traslado de puntos
    Friend PaletasVolatilesTrampa() As PaletaColor.Paleta = {} '< Para el traslado de puntos

    ''' <summary>
    ''' No initializer, so it takes the Boolean default of False.
    ''' </summary>
    Private SeleccionandoTodo As Boolean

    ''' <summary>
    ''' Created with the form instance by its field initializer, which runs before
    ''' InitializeComponent in the constructor.
    ''' </summary>
    Private Mensaje15 As New DLGInformacionEnlace

    ''' <summary>
    ''' Created without a container, so it is not one of the components released in Dispose below.
    ''' </summary>
    Private TTSeleccionaTodo As New ToolTip 'avisar cuando se marca todos los parámetros

    Private CopiaParametros As ParametrosPortables

    Private TTImgAlertaTiempoCarga As New ToolTip

    ''' <summary>
    ''' All six start as Nothing, so Is Nothing tells apart a value that has never been assigned
    ''' from one that has.
    ''' </summary>
    Private SeleccionFRMEdicionLB As String = Nothing
    Private SeleccionFRMEdicionCB As String = Nothing
    Private SeleccionFRMAgregado As String = Nothing
    Private SeleccionFRMRuido As String = Nothing
    Private SeleccionFRMDiagrama As String = Nothing
    Private SeleccionFRMPaletas As String = Nothing

    ''' <summary>
    ''' Controls exist only after InitializeComponent returns, so no control field can be used
    ''' before this point.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit Dispose call (disposing True), and only if
        ' components was actually created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs in both cases, so the base Form always performs its own cleanup.
        MyBase.Dispose(disposing)
    End Sub

End Class
