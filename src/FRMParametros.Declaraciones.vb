Partial Friend Class FRMParametros
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms

    ''' <summary>
    ''' Starts as an empty array rather than Nothing, so its length reads as zero until the
    ''' checkboxes are assigned.
    ''' </summary>
    Dim SecuenciaLyapunovCHK As System.Windows.Forms.CheckBox() = {}
    ''' <summary>
    ''' These tooltips are created without the components container, so the Dispose override below
    ''' does not release them through it.
    ''' </summary>
    Dim TTProbabilidadesIFS0 As New System.Windows.Forms.ToolTip()
    Dim TTProbabilidadesIFS1 As New System.Windows.Forms.ToolTip()
    Dim TTProbabilidadesIFS2 As New System.Windows.Forms.ToolTip()
    Dim TTProbabilidadesIFS3 As New System.Windows.Forms.ToolTip()
    Dim TTProbabilidadesIFS4 As New System.Windows.Forms.ToolTip()
    Dim TTProbabilidadesIFS5 As New System.Windows.Forms.ToolTip()
    Dim TTProbabilidadesIFS6 As New System.Windows.Forms.ToolTip()
    Dim TTProbabilidadesIFS7 As New System.Windows.Forms.ToolTip()
    Dim TTLBFormulas As New System.Windows.Forms.ToolTip()

#Region "Declaraciones"

    ' Esta variable se utiliza para que al hacer la inicialización del formulario, 
    ' no se capture automaticamente el primer valor de las cajas de texto.
    ' Así conservo tambien el valor por omisión.
    Dim Continuar As Boolean = False

    Dim Mensaje01 As New DLGInformacionEnlace
    Dim AnchoItemsLBFormulas As Int32() = {}
    Dim AlturaOriginalLBFormulas As Int32 = 50

    Dim Mensaje02 As New DLGInformacionEnlace
    Dim CapaMaxima As Double = 0
    Dim CapaMinima As Double = 0
    Dim LimiteZoom As Boolean = False

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components stays Nothing when the designer created nothing needing disposal.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
