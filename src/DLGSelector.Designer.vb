<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DLGSelector
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DLGSelector))
        Me.ILMiniaturasTrampasIntegradas = New System.Windows.Forms.ImageList(components)
        Me.ILMiniaturasPatrones = New System.Windows.Forms.ImageList(components)
        Me.TLPPrincipal = New System.Windows.Forms.TableLayoutPanel()
        Me.LVElementos = New System.Windows.Forms.ListView()
        Me.TLPBuscador = New System.Windows.Forms.TableLayoutPanel()
        Me.TXTFiltro = New System.Windows.Forms.TextBox()
        Me.BTNBorrar = New System.Windows.Forms.Button()
        Me.BTNUsar = New System.Windows.Forms.Button()
        Me.LBLFiltro = New System.Windows.Forms.Label()
        Me.Temporizador = New System.Windows.Forms.Timer(Me.components)
        Me.ILMiniaturasSuperFormulas = New System.Windows.Forms.ImageList(Me.components)
        Me.ILMiniaturasPaletasIntegradas = New System.Windows.Forms.ImageList(Me.components)
        Me.ILMiniaturasPaletasExternas = New System.Windows.Forms.ImageList(Me.components)
        Me.ILMiniaturasPaletasPersonalizadas = New System.Windows.Forms.ImageList(Me.components)
        Me.ILMiniaturasTemas = New System.Windows.Forms.ImageList(Me.components)
        Me.ILMiniaturasFormulas = New System.Windows.Forms.ImageList(Me.components)
        Me.ILMiniaturasSuperFormulasSolidas = New System.Windows.Forms.ImageList(Me.components)
        Me.ILMiniaturasTrampasIntegradasSolidas = New System.Windows.Forms.ImageList(Me.components)
        Me.TLPPrincipal.SuspendLayout()
        Me.TLPBuscador.SuspendLayout()
        Me.SuspendLayout()
        '
        'ILMiniaturasTrampasIntegradas
        '
        Me.ILMiniaturasTrampasIntegradas.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        resources.ApplyResources(Me.ILMiniaturasTrampasIntegradas, "ILMiniaturasTrampasIntegradas")
        Me.ILMiniaturasTrampasIntegradas.TransparentColor = System.Drawing.Color.Transparent
        '
        'ILMiniaturasPatrones
        '
        Me.ILMiniaturasPatrones.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        resources.ApplyResources(Me.ILMiniaturasPatrones, "ILMiniaturasPatrones")
        Me.ILMiniaturasPatrones.TransparentColor = System.Drawing.Color.Transparent
        '
        'TLPPrincipal
        '
        resources.ApplyResources(Me.TLPPrincipal, "TLPPrincipal")
        Me.TLPPrincipal.Controls.Add(Me.LVElementos, 0, 1)
        Me.TLPPrincipal.Controls.Add(Me.TLPBuscador, 0, 0)
        Me.TLPPrincipal.Name = "TLPPrincipal"
        '
        'LVElementos
        '
        resources.ApplyResources(Me.LVElementos, "LVElementos")
        Me.LVElementos.HideSelection = False
        Me.LVElementos.MultiSelect = False
        Me.LVElementos.Name = "LVElementos"
        Me.LVElementos.ShowItemToolTips = True
        Me.LVElementos.SmallImageList = Me.ILMiniaturasTrampasIntegradas
        Me.LVElementos.UseCompatibleStateImageBehavior = False
        '
        'TLPBuscador
        '
        resources.ApplyResources(Me.TLPBuscador, "TLPBuscador")
        Me.TLPBuscador.Controls.Add(Me.TXTFiltro, 1, 0)
        Me.TLPBuscador.Controls.Add(Me.BTNBorrar, 2, 0)
        Me.TLPBuscador.Controls.Add(Me.BTNUsar, 3, 0)
        Me.TLPBuscador.Controls.Add(Me.LBLFiltro, 0, 0)
        Me.TLPBuscador.Name = "TLPBuscador"
        '
        'TXTFiltro
        '
        resources.ApplyResources(Me.TXTFiltro, "TXTFiltro")
        Me.TXTFiltro.Name = "TXTFiltro"
        '
        'BTNBorrar
        '
        resources.ApplyResources(Me.BTNBorrar, "BTNBorrar")
        Me.BTNBorrar.Name = "BTNBorrar"
        Me.BTNBorrar.UseVisualStyleBackColor = True
        '
        'BTNUsar
        '
        resources.ApplyResources(Me.BTNUsar, "BTNUsar")
        Me.BTNUsar.Name = "BTNUsar"
        Me.BTNUsar.UseVisualStyleBackColor = True
        '
        'LBLFiltro
        '
        resources.ApplyResources(Me.LBLFiltro, "LBLFiltro")
        Me.LBLFiltro.Name = "LBLFiltro"
        '
        'Temporizador
        '
        Me.Temporizador.Interval = 800
        '
        'ILMiniaturasSuperFormulas
        '
        Me.ILMiniaturasSuperFormulas.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        resources.ApplyResources(Me.ILMiniaturasSuperFormulas, "ILMiniaturasSuperFormulas")
        Me.ILMiniaturasSuperFormulas.TransparentColor = System.Drawing.Color.Transparent
        '
        'ILMiniaturasPaletasIntegradas
        '
        Me.ILMiniaturasPaletasIntegradas.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        resources.ApplyResources(Me.ILMiniaturasPaletasIntegradas, "ILMiniaturasPaletasIntegradas")
        Me.ILMiniaturasPaletasIntegradas.TransparentColor = System.Drawing.Color.Transparent
        '
        'ILMiniaturasPaletasExternas
        '
        Me.ILMiniaturasPaletasExternas.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        resources.ApplyResources(Me.ILMiniaturasPaletasExternas, "ILMiniaturasPaletasExternas")
        Me.ILMiniaturasPaletasExternas.TransparentColor = System.Drawing.Color.Transparent
        '
        'ILMiniaturasPaletasPersonalizadas
        '
        Me.ILMiniaturasPaletasPersonalizadas.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        resources.ApplyResources(Me.ILMiniaturasPaletasPersonalizadas, "ILMiniaturasPaletasPersonalizadas")
        Me.ILMiniaturasPaletasPersonalizadas.TransparentColor = System.Drawing.Color.Transparent
        '
        'ILMiniaturasTemas
        '
        Me.ILMiniaturasTemas.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        resources.ApplyResources(Me.ILMiniaturasTemas, "ILMiniaturasTemas")
        Me.ILMiniaturasTemas.TransparentColor = System.Drawing.Color.Transparent
        '
        'ILMiniaturasFormulas
        '
        Me.ILMiniaturasFormulas.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        resources.ApplyResources(Me.ILMiniaturasFormulas, "ILMiniaturasFormulas")
        Me.ILMiniaturasFormulas.TransparentColor = System.Drawing.Color.Transparent
        '
        'ILMiniaturasSuperFormulasSolidas
        '
        Me.ILMiniaturasSuperFormulasSolidas.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        resources.ApplyResources(Me.ILMiniaturasSuperFormulasSolidas, "ILMiniaturasSuperFormulasSolidas")
        Me.ILMiniaturasSuperFormulasSolidas.TransparentColor = System.Drawing.Color.Transparent
        '
        'ILMiniaturasTrampasIntegradasSolidas
        '
        Me.ILMiniaturasTrampasIntegradasSolidas.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        resources.ApplyResources(Me.ILMiniaturasTrampasIntegradasSolidas, "ILMiniaturasTrampasIntegradasSolidas")
        Me.ILMiniaturasTrampasIntegradasSolidas.TransparentColor = System.Drawing.Color.Transparent
        '
        'DLGSelector
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.TLPPrincipal)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "DLGSelector"
        Me.TLPPrincipal.ResumeLayout(False)
        Me.TLPBuscador.ResumeLayout(False)
        Me.TLPBuscador.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ILMiniaturasTrampasIntegradas As ImageList
    Friend WithEvents ILMiniaturasPatrones As ImageList
    Friend WithEvents TLPPrincipal As TableLayoutPanel
    Friend WithEvents LVElementos As ListView
    Friend WithEvents Temporizador As Timer
    Friend WithEvents TLPBuscador As TableLayoutPanel
    Friend WithEvents TXTFiltro As TextBox
    Friend WithEvents BTNBorrar As Button
    Friend WithEvents BTNUsar As Button
    Friend WithEvents LBLFiltro As Label
    Friend WithEvents ILMiniaturasSuperFormulas As ImageList
    Friend WithEvents ILMiniaturasPaletasIntegradas As ImageList
    Friend WithEvents ILMiniaturasPaletasExternas As ImageList
    Friend WithEvents ILMiniaturasPaletasPersonalizadas As ImageList
    Friend WithEvents ILMiniaturasTemas As ImageList
    Friend WithEvents ILMiniaturasFormulas As ImageList
    Friend WithEvents ILMiniaturasSuperFormulasSolidas As ImageList
    Friend WithEvents ILMiniaturasTrampasIntegradasSolidas As ImageList
End Class
