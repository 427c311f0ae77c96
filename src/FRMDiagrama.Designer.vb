<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMDiagrama
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMDiagrama))
        Me.PBDiagrama = New System.Windows.Forms.PictureBox()
        Me.GBColor = New System.Windows.Forms.GroupBox()
        Me.CBMetodo = New System.Windows.Forms.ComboBox()
        Me.CHKColorMarcas = New System.Windows.Forms.CheckBox()
        Me.PColorMarcas = New System.Windows.Forms.Panel()
        Me.LBLColorMarcas = New System.Windows.Forms.Label()
        Me.PColorLinea = New System.Windows.Forms.Panel()
        Me.LBLLinea = New System.Windows.Forms.Label()
        Me.RBColorPaleta = New System.Windows.Forms.RadioButton()
        Me.RBColorLinea = New System.Windows.Forms.RadioButton()
        Me.CHKColorInterior = New System.Windows.Forms.CheckBox()
        Me.PColorInterior = New System.Windows.Forms.Panel()
        Me.CHKColorExterior = New System.Windows.Forms.CheckBox()
        Me.PColorExterior = New System.Windows.Forms.Panel()
        Me.CBTipoPaleta = New System.Windows.Forms.ComboBox()
        Me.CBPaletas = New System.Windows.Forms.ComboBox()
        Me.LBLColorInterior = New System.Windows.Forms.Label()
        Me.LBLColorExterior = New System.Windows.Forms.Label()
        Me.PLineaPaleta = New System.Windows.Forms.Panel()
        Me.CDColor = New System.Windows.Forms.ColorDialog()
        Me.BTNGuardarImagen = New System.Windows.Forms.Button()
        Me.GBParametros = New System.Windows.Forms.GroupBox()
        Me.HSBOperaciones = New System.Windows.Forms.HScrollBar()
        Me.CHKOperaciones = New System.Windows.Forms.CheckBox()
        Me.BTNAplicarParametros = New System.Windows.Forms.Button()
        Me.HSBMultiplicador = New System.Windows.Forms.HScrollBar()
        Me.TXTOperaciones = New System.Windows.Forms.TextBox()
        Me.TXTMultipicador = New System.Windows.Forms.TextBox()
        Me.LBLMultiplicador = New System.Windows.Forms.Label()
        Me.LBLOperaciones = New System.Windows.Forms.Label()
        Me.CHKMultiplicador = New System.Windows.Forms.CheckBox()
        Me.CHKPrevisualizarDiagrama = New System.Windows.Forms.CheckBox()
        Me.TemporizadorBusqueda = New System.Windows.Forms.Timer(Me.components)
        Me.CBTamaños = New System.Windows.Forms.ComboBox()
        Me.LBLTamaño = New System.Windows.Forms.Label()
        Me.SFDGuardarDiagrama = New System.Windows.Forms.SaveFileDialog()
        Me.BTNResetearValores = New System.Windows.Forms.Button()
        CType(Me.PBDiagrama, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBColor.SuspendLayout()
        Me.GBParametros.SuspendLayout()
        Me.SuspendLayout()
        '
        'PBDiagrama
        '
        resources.ApplyResources(Me.PBDiagrama, "PBDiagrama")
        Me.PBDiagrama.Name = "PBDiagrama"
        Me.PBDiagrama.TabStop = False
        '
        'GBColor
        '
        resources.ApplyResources(Me.GBColor, "GBColor")
        Me.GBColor.Controls.Add(Me.CBMetodo)
        Me.GBColor.Controls.Add(Me.CHKColorMarcas)
        Me.GBColor.Controls.Add(Me.PColorMarcas)
        Me.GBColor.Controls.Add(Me.LBLColorMarcas)
        Me.GBColor.Controls.Add(Me.PColorLinea)
        Me.GBColor.Controls.Add(Me.LBLLinea)
        Me.GBColor.Controls.Add(Me.RBColorPaleta)
        Me.GBColor.Controls.Add(Me.RBColorLinea)
        Me.GBColor.Controls.Add(Me.CHKColorInterior)
        Me.GBColor.Controls.Add(Me.PColorInterior)
        Me.GBColor.Controls.Add(Me.CHKColorExterior)
        Me.GBColor.Controls.Add(Me.PColorExterior)
        Me.GBColor.Controls.Add(Me.CBTipoPaleta)
        Me.GBColor.Controls.Add(Me.CBPaletas)
        Me.GBColor.Controls.Add(Me.LBLColorInterior)
        Me.GBColor.Controls.Add(Me.LBLColorExterior)
        Me.GBColor.Controls.Add(Me.PLineaPaleta)
        Me.GBColor.Name = "GBColor"
        Me.GBColor.TabStop = False
        '
        'CBMetodo
        '
        resources.ApplyResources(Me.CBMetodo, "CBMetodo")
        Me.CBMetodo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBMetodo.FormattingEnabled = True
        Me.CBMetodo.Items.AddRange(New Object() {resources.GetString("CBMetodo.Items"), resources.GetString("CBMetodo.Items1")})
        Me.CBMetodo.Name = "CBMetodo"
        '
        'CHKColorMarcas
        '
        resources.ApplyResources(Me.CHKColorMarcas, "CHKColorMarcas")
        Me.CHKColorMarcas.Checked = True
        Me.CHKColorMarcas.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKColorMarcas.Name = "CHKColorMarcas"
        Me.CHKColorMarcas.UseVisualStyleBackColor = True
        '
        'PColorMarcas
        '
        resources.ApplyResources(Me.PColorMarcas, "PColorMarcas")
        Me.PColorMarcas.BackColor = System.Drawing.Color.Black
        Me.PColorMarcas.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PColorMarcas.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PColorMarcas.Name = "PColorMarcas"
        '
        'LBLColorMarcas
        '
        resources.ApplyResources(Me.LBLColorMarcas, "LBLColorMarcas")
        Me.LBLColorMarcas.Name = "LBLColorMarcas"
        '
        'PColorLinea
        '
        resources.ApplyResources(Me.PColorLinea, "PColorLinea")
        Me.PColorLinea.BackColor = System.Drawing.Color.Black
        Me.PColorLinea.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PColorLinea.Cursor = System.Windows.Forms.Cursors.Default
        Me.PColorLinea.Name = "PColorLinea"
        '
        'LBLLinea
        '
        resources.ApplyResources(Me.LBLLinea, "LBLLinea")
        Me.LBLLinea.Name = "LBLLinea"
        '
        'RBColorPaleta
        '
        resources.ApplyResources(Me.RBColorPaleta, "RBColorPaleta")
        Me.RBColorPaleta.Checked = True
        Me.RBColorPaleta.Name = "RBColorPaleta"
        Me.RBColorPaleta.TabStop = True
        Me.RBColorPaleta.UseVisualStyleBackColor = True
        '
        'RBColorLinea
        '
        resources.ApplyResources(Me.RBColorLinea, "RBColorLinea")
        Me.RBColorLinea.Name = "RBColorLinea"
        Me.RBColorLinea.UseVisualStyleBackColor = True
        '
        'CHKColorInterior
        '
        resources.ApplyResources(Me.CHKColorInterior, "CHKColorInterior")
        Me.CHKColorInterior.Checked = True
        Me.CHKColorInterior.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKColorInterior.Name = "CHKColorInterior"
        Me.CHKColorInterior.UseVisualStyleBackColor = True
        '
        'PColorInterior
        '
        resources.ApplyResources(Me.PColorInterior, "PColorInterior")
        Me.PColorInterior.BackColor = System.Drawing.Color.Black
        Me.PColorInterior.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PColorInterior.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PColorInterior.Name = "PColorInterior"
        '
        'CHKColorExterior
        '
        resources.ApplyResources(Me.CHKColorExterior, "CHKColorExterior")
        Me.CHKColorExterior.Checked = True
        Me.CHKColorExterior.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKColorExterior.Name = "CHKColorExterior"
        Me.CHKColorExterior.UseVisualStyleBackColor = True
        '
        'PColorExterior
        '
        resources.ApplyResources(Me.PColorExterior, "PColorExterior")
        Me.PColorExterior.BackColor = System.Drawing.Color.Black
        Me.PColorExterior.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PColorExterior.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PColorExterior.Name = "PColorExterior"
        '
        'CBTipoPaleta
        '
        resources.ApplyResources(Me.CBTipoPaleta, "CBTipoPaleta")
        Me.CBTipoPaleta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBTipoPaleta.DropDownWidth = 71
        Me.CBTipoPaleta.FormattingEnabled = True
        Me.CBTipoPaleta.Items.AddRange(New Object() {resources.GetString("CBTipoPaleta.Items"), resources.GetString("CBTipoPaleta.Items1"), resources.GetString("CBTipoPaleta.Items2")})
        Me.CBTipoPaleta.Name = "CBTipoPaleta"
        '
        'CBPaletas
        '
        resources.ApplyResources(Me.CBPaletas, "CBPaletas")
        Me.CBPaletas.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CBPaletas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBPaletas.DropDownWidth = 78
        Me.CBPaletas.FormattingEnabled = True
        Me.CBPaletas.Name = "CBPaletas"
        '
        'LBLColorInterior
        '
        resources.ApplyResources(Me.LBLColorInterior, "LBLColorInterior")
        Me.LBLColorInterior.Name = "LBLColorInterior"
        '
        'LBLColorExterior
        '
        resources.ApplyResources(Me.LBLColorExterior, "LBLColorExterior")
        Me.LBLColorExterior.Name = "LBLColorExterior"
        '
        'PLineaPaleta
        '
        resources.ApplyResources(Me.PLineaPaleta, "PLineaPaleta")
        Me.PLineaPaleta.Name = "PLineaPaleta"
        '
        'CDColor
        '
        Me.CDColor.AnyColor = True
        Me.CDColor.Color = System.Drawing.Color.Transparent
        Me.CDColor.FullOpen = True
        Me.CDColor.SolidColorOnly = True
        '
        'BTNGuardarImagen
        '
        resources.ApplyResources(Me.BTNGuardarImagen, "BTNGuardarImagen")
        Me.BTNGuardarImagen.Name = "BTNGuardarImagen"
        Me.BTNGuardarImagen.UseVisualStyleBackColor = True
        '
        'GBParametros
        '
        resources.ApplyResources(Me.GBParametros, "GBParametros")
        Me.GBParametros.Controls.Add(Me.HSBOperaciones)
        Me.GBParametros.Controls.Add(Me.CHKOperaciones)
        Me.GBParametros.Controls.Add(Me.BTNAplicarParametros)
        Me.GBParametros.Controls.Add(Me.HSBMultiplicador)
        Me.GBParametros.Controls.Add(Me.TXTOperaciones)
        Me.GBParametros.Controls.Add(Me.TXTMultipicador)
        Me.GBParametros.Controls.Add(Me.LBLMultiplicador)
        Me.GBParametros.Controls.Add(Me.LBLOperaciones)
        Me.GBParametros.Controls.Add(Me.CHKMultiplicador)
        Me.GBParametros.Name = "GBParametros"
        Me.GBParametros.TabStop = False
        '
        'HSBOperaciones
        '
        resources.ApplyResources(Me.HSBOperaciones, "HSBOperaciones")
        Me.HSBOperaciones.LargeChange = 1
        Me.HSBOperaciones.Maximum = 5
        Me.HSBOperaciones.Minimum = -5
        Me.HSBOperaciones.Name = "HSBOperaciones"
        '
        'CHKOperaciones
        '
        resources.ApplyResources(Me.CHKOperaciones, "CHKOperaciones")
        Me.CHKOperaciones.Name = "CHKOperaciones"
        Me.CHKOperaciones.UseVisualStyleBackColor = True
        '
        'BTNAplicarParametros
        '
        resources.ApplyResources(Me.BTNAplicarParametros, "BTNAplicarParametros")
        Me.BTNAplicarParametros.Name = "BTNAplicarParametros"
        Me.BTNAplicarParametros.UseVisualStyleBackColor = True
        '
        'HSBMultiplicador
        '
        resources.ApplyResources(Me.HSBMultiplicador, "HSBMultiplicador")
        Me.HSBMultiplicador.Maximum = 200
        Me.HSBMultiplicador.Minimum = -200
        Me.HSBMultiplicador.Name = "HSBMultiplicador"
        '
        'TXTOperaciones
        '
        resources.ApplyResources(Me.TXTOperaciones, "TXTOperaciones")
        Me.TXTOperaciones.Name = "TXTOperaciones"
        '
        'TXTMultipicador
        '
        resources.ApplyResources(Me.TXTMultipicador, "TXTMultipicador")
        Me.TXTMultipicador.Name = "TXTMultipicador"
        '
        'LBLMultiplicador
        '
        resources.ApplyResources(Me.LBLMultiplicador, "LBLMultiplicador")
        Me.LBLMultiplicador.Name = "LBLMultiplicador"
        '
        'LBLOperaciones
        '
        resources.ApplyResources(Me.LBLOperaciones, "LBLOperaciones")
        Me.LBLOperaciones.Name = "LBLOperaciones"
        '
        'CHKMultiplicador
        '
        resources.ApplyResources(Me.CHKMultiplicador, "CHKMultiplicador")
        Me.CHKMultiplicador.Name = "CHKMultiplicador"
        Me.CHKMultiplicador.UseVisualStyleBackColor = True
        '
        'CHKPrevisualizarDiagrama
        '
        resources.ApplyResources(Me.CHKPrevisualizarDiagrama, "CHKPrevisualizarDiagrama")
        Me.CHKPrevisualizarDiagrama.Name = "CHKPrevisualizarDiagrama"
        Me.CHKPrevisualizarDiagrama.UseVisualStyleBackColor = True
        '
        'TemporizadorBusqueda
        '
        Me.TemporizadorBusqueda.Interval = 400
        '
        'CBTamaños
        '
        resources.ApplyResources(Me.CBTamaños, "CBTamaños")
        Me.CBTamaños.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBTamaños.FormattingEnabled = True
        Me.CBTamaños.Name = "CBTamaños"
        '
        'LBLTamaño
        '
        resources.ApplyResources(Me.LBLTamaño, "LBLTamaño")
        Me.LBLTamaño.Name = "LBLTamaño"
        '
        'SFDGuardarDiagrama
        '
        resources.ApplyResources(Me.SFDGuardarDiagrama, "SFDGuardarDiagrama")
        '
        'BTNResetearValores
        '
        resources.ApplyResources(Me.BTNResetearValores, "BTNResetearValores")
        Me.BTNResetearValores.Name = "BTNResetearValores"
        Me.BTNResetearValores.UseVisualStyleBackColor = True
        '
        'FRMDiagrama
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.BTNResetearValores)
        Me.Controls.Add(Me.LBLTamaño)
        Me.Controls.Add(Me.CBTamaños)
        Me.Controls.Add(Me.CHKPrevisualizarDiagrama)
        Me.Controls.Add(Me.GBParametros)
        Me.Controls.Add(Me.BTNGuardarImagen)
        Me.Controls.Add(Me.GBColor)
        Me.Controls.Add(Me.PBDiagrama)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "FRMDiagrama"
        Me.ShowInTaskbar = False
        CType(Me.PBDiagrama, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBColor.ResumeLayout(False)
        Me.GBColor.PerformLayout()
        Me.GBParametros.ResumeLayout(False)
        Me.GBParametros.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PBDiagrama As System.Windows.Forms.PictureBox
    Friend WithEvents GBColor As System.Windows.Forms.GroupBox
    Friend WithEvents LBLColorInterior As System.Windows.Forms.Label
    Friend WithEvents LBLColorExterior As System.Windows.Forms.Label
    Friend WithEvents CDColor As System.Windows.Forms.ColorDialog
    Friend WithEvents CBTipoPaleta As System.Windows.Forms.ComboBox
    Friend WithEvents CBPaletas As System.Windows.Forms.ComboBox
    Friend WithEvents CHKColorInterior As System.Windows.Forms.CheckBox
    Friend WithEvents PColorInterior As System.Windows.Forms.Panel
    Friend WithEvents CHKColorExterior As System.Windows.Forms.CheckBox
    Friend WithEvents PColorExterior As System.Windows.Forms.Panel
    Friend WithEvents PLineaPaleta As System.Windows.Forms.Panel
    Friend WithEvents BTNGuardarImagen As System.Windows.Forms.Button
    Friend WithEvents GBParametros As System.Windows.Forms.GroupBox
    Friend WithEvents TXTOperaciones As System.Windows.Forms.TextBox
    Friend WithEvents TXTMultipicador As System.Windows.Forms.TextBox
    Friend WithEvents LBLMultiplicador As System.Windows.Forms.Label
    Friend WithEvents LBLOperaciones As System.Windows.Forms.Label
    Friend WithEvents HSBMultiplicador As System.Windows.Forms.HScrollBar
    Friend WithEvents CHKPrevisualizarDiagrama As System.Windows.Forms.CheckBox
    Friend WithEvents BTNAplicarParametros As System.Windows.Forms.Button
    Friend WithEvents CHKOperaciones As System.Windows.Forms.CheckBox
    Friend WithEvents CHKMultiplicador As System.Windows.Forms.CheckBox
    Friend WithEvents HSBOperaciones As System.Windows.Forms.HScrollBar
    Friend WithEvents RBColorPaleta As System.Windows.Forms.RadioButton
    Friend WithEvents RBColorLinea As System.Windows.Forms.RadioButton
    Friend WithEvents PColorLinea As System.Windows.Forms.Panel
    Friend WithEvents LBLLinea As System.Windows.Forms.Label
    Friend WithEvents TemporizadorBusqueda As System.Windows.Forms.Timer
    Friend WithEvents CBTamaños As System.Windows.Forms.ComboBox
    Friend WithEvents CHKColorMarcas As System.Windows.Forms.CheckBox
    Friend WithEvents PColorMarcas As System.Windows.Forms.Panel
    Friend WithEvents LBLColorMarcas As System.Windows.Forms.Label
    Friend WithEvents LBLTamaño As System.Windows.Forms.Label
    Friend WithEvents SFDGuardarDiagrama As System.Windows.Forms.SaveFileDialog
    Friend WithEvents CBMetodo As System.Windows.Forms.ComboBox
    Friend WithEvents BTNResetearValores As System.Windows.Forms.Button

End Class
