<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMSierpinski
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If MBSierpinski IsNot Nothing Then MBSierpinski.Dispose()
                If components IsNot Nothing Then components.Dispose()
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMSierpinski))
        Me.SFDGuardarSierpinski = New System.Windows.Forms.SaveFileDialog()
        Me.GBConfiguracion = New System.Windows.Forms.GroupBox()
        Me.LBLValorIteraciones = New System.Windows.Forms.Label()
        Me.RBAlfombra = New System.Windows.Forms.RadioButton()
        Me.RBTriangulo = New System.Windows.Forms.RadioButton()
        Me.HSBIteraciones = New System.Windows.Forms.HScrollBar()
        Me.LBLIteraciones = New System.Windows.Forms.Label()
        Me.PBVistaPrevia = New System.Windows.Forms.PictureBox()
        Me.TemporizadorSierpinski = New System.Windows.Forms.Timer(Me.components)
        Me.BTNGuardarImagen = New System.Windows.Forms.Button()
        Me.CDColor = New System.Windows.Forms.ColorDialog()
        Me.GBPersonalizacion = New System.Windows.Forms.GroupBox()
        Me.CBTamaños = New System.Windows.Forms.ComboBox()
        Me.LBLTamañoImagen = New System.Windows.Forms.Label()
        Me.CHKColorExterior = New System.Windows.Forms.CheckBox()
        Me.LBLColorInterior = New System.Windows.Forms.Label()
        Me.PColorInterior = New System.Windows.Forms.Panel()
        Me.LBLColorExterior = New System.Windows.Forms.Label()
        Me.PColorExterior = New System.Windows.Forms.Panel()
        Me.CHKPrevisualizarSierpinski = New System.Windows.Forms.CheckBox()
        Me.GBConfiguracion.SuspendLayout()
        CType(Me.PBVistaPrevia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBPersonalizacion.SuspendLayout()
        Me.SuspendLayout()
        '
        'SFDGuardarSierpinski
        '
        resources.ApplyResources(Me.SFDGuardarSierpinski, "SFDGuardarSierpinski")
        '
        'GBConfiguracion
        '
        resources.ApplyResources(Me.GBConfiguracion, "GBConfiguracion")
        Me.GBConfiguracion.Controls.Add(Me.LBLValorIteraciones)
        Me.GBConfiguracion.Controls.Add(Me.RBAlfombra)
        Me.GBConfiguracion.Controls.Add(Me.RBTriangulo)
        Me.GBConfiguracion.Controls.Add(Me.HSBIteraciones)
        Me.GBConfiguracion.Controls.Add(Me.LBLIteraciones)
        Me.GBConfiguracion.Controls.Add(Me.PBVistaPrevia)
        Me.GBConfiguracion.Name = "GBConfiguracion"
        Me.GBConfiguracion.TabStop = False
        '
        'LBLValorIteraciones
        '
        resources.ApplyResources(Me.LBLValorIteraciones, "LBLValorIteraciones")
        Me.LBLValorIteraciones.Name = "LBLValorIteraciones"
        '
        'RBAlfombra
        '
        resources.ApplyResources(Me.RBAlfombra, "RBAlfombra")
        Me.RBAlfombra.Name = "RBAlfombra"
        Me.RBAlfombra.TabStop = True
        Me.RBAlfombra.UseVisualStyleBackColor = True
        '
        'RBTriangulo
        '
        resources.ApplyResources(Me.RBTriangulo, "RBTriangulo")
        Me.RBTriangulo.Name = "RBTriangulo"
        Me.RBTriangulo.TabStop = True
        Me.RBTriangulo.UseVisualStyleBackColor = True
        '
        'HSBIteraciones
        '
        resources.ApplyResources(Me.HSBIteraciones, "HSBIteraciones")
        Me.HSBIteraciones.LargeChange = 1
        Me.HSBIteraciones.Maximum = 12
        Me.HSBIteraciones.Name = "HSBIteraciones"
        Me.HSBIteraciones.Value = 5
        '
        'LBLIteraciones
        '
        resources.ApplyResources(Me.LBLIteraciones, "LBLIteraciones")
        Me.LBLIteraciones.Name = "LBLIteraciones"
        '
        'PBVistaPrevia
        '
        resources.ApplyResources(Me.PBVistaPrevia, "PBVistaPrevia")
        Me.PBVistaPrevia.BackColor = System.Drawing.Color.Transparent
        Me.PBVistaPrevia.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PBVistaPrevia.Name = "PBVistaPrevia"
        Me.PBVistaPrevia.TabStop = False
        '
        'TemporizadorSierpinski
        '
        Me.TemporizadorSierpinski.Interval = 200
        '
        'BTNGuardarImagen
        '
        resources.ApplyResources(Me.BTNGuardarImagen, "BTNGuardarImagen")
        Me.BTNGuardarImagen.Name = "BTNGuardarImagen"
        Me.BTNGuardarImagen.UseVisualStyleBackColor = True
        '
        'CDColor
        '
        Me.CDColor.AnyColor = True
        Me.CDColor.Color = System.Drawing.Color.Transparent
        Me.CDColor.FullOpen = True
        Me.CDColor.SolidColorOnly = True
        '
        'GBPersonalizacion
        '
        resources.ApplyResources(Me.GBPersonalizacion, "GBPersonalizacion")
        Me.GBPersonalizacion.Controls.Add(Me.CBTamaños)
        Me.GBPersonalizacion.Controls.Add(Me.LBLTamañoImagen)
        Me.GBPersonalizacion.Controls.Add(Me.CHKColorExterior)
        Me.GBPersonalizacion.Controls.Add(Me.LBLColorInterior)
        Me.GBPersonalizacion.Controls.Add(Me.PColorInterior)
        Me.GBPersonalizacion.Controls.Add(Me.LBLColorExterior)
        Me.GBPersonalizacion.Controls.Add(Me.PColorExterior)
        Me.GBPersonalizacion.Name = "GBPersonalizacion"
        Me.GBPersonalizacion.TabStop = False
        '
        'CBTamaños
        '
        resources.ApplyResources(Me.CBTamaños, "CBTamaños")
        Me.CBTamaños.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBTamaños.FormattingEnabled = True
        Me.CBTamaños.Name = "CBTamaños"
        '
        'LBLTamañoImagen
        '
        resources.ApplyResources(Me.LBLTamañoImagen, "LBLTamañoImagen")
        Me.LBLTamañoImagen.Name = "LBLTamañoImagen"
        '
        'CHKColorExterior
        '
        resources.ApplyResources(Me.CHKColorExterior, "CHKColorExterior")
        Me.CHKColorExterior.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKColorExterior.Name = "CHKColorExterior"
        Me.CHKColorExterior.UseVisualStyleBackColor = True
        '
        'LBLColorInterior
        '
        resources.ApplyResources(Me.LBLColorInterior, "LBLColorInterior")
        Me.LBLColorInterior.Name = "LBLColorInterior"
        '
        'PColorInterior
        '
        resources.ApplyResources(Me.PColorInterior, "PColorInterior")
        Me.PColorInterior.BackColor = System.Drawing.Color.Black
        Me.PColorInterior.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PColorInterior.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PColorInterior.Name = "PColorInterior"
        '
        'LBLColorExterior
        '
        resources.ApplyResources(Me.LBLColorExterior, "LBLColorExterior")
        Me.LBLColorExterior.Name = "LBLColorExterior"
        '
        'PColorExterior
        '
        resources.ApplyResources(Me.PColorExterior, "PColorExterior")
        Me.PColorExterior.BackColor = System.Drawing.Color.Black
        Me.PColorExterior.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PColorExterior.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PColorExterior.Name = "PColorExterior"
        '
        'CHKPrevisualizarSierpinski
        '
        resources.ApplyResources(Me.CHKPrevisualizarSierpinski, "CHKPrevisualizarSierpinski")
        Me.CHKPrevisualizarSierpinski.Name = "CHKPrevisualizarSierpinski"
        Me.CHKPrevisualizarSierpinski.UseVisualStyleBackColor = True
        '
        'FRMSierpinski
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.CHKPrevisualizarSierpinski)
        Me.Controls.Add(Me.BTNGuardarImagen)
        Me.Controls.Add(Me.GBConfiguracion)
        Me.Controls.Add(Me.GBPersonalizacion)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FRMSierpinski"
        Me.GBConfiguracion.ResumeLayout(False)
        Me.GBConfiguracion.PerformLayout()
        CType(Me.PBVistaPrevia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBPersonalizacion.ResumeLayout(False)
        Me.GBPersonalizacion.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents SFDGuardarSierpinski As System.Windows.Forms.SaveFileDialog
    Friend WithEvents GBConfiguracion As System.Windows.Forms.GroupBox
    Friend WithEvents PBVistaPrevia As System.Windows.Forms.PictureBox
    Friend WithEvents TemporizadorSierpinski As System.Windows.Forms.Timer
    Friend WithEvents BTNGuardarImagen As System.Windows.Forms.Button
    Friend WithEvents HSBIteraciones As System.Windows.Forms.HScrollBar
    Friend WithEvents LBLIteraciones As System.Windows.Forms.Label
    Friend WithEvents CDColor As System.Windows.Forms.ColorDialog
    Friend WithEvents GBPersonalizacion As System.Windows.Forms.GroupBox
    Friend WithEvents PColorInterior As System.Windows.Forms.Panel
    Friend WithEvents LBLColorExterior As System.Windows.Forms.Label
    Friend WithEvents PColorExterior As System.Windows.Forms.Panel
    Friend WithEvents RBAlfombra As System.Windows.Forms.RadioButton
    Friend WithEvents RBTriangulo As System.Windows.Forms.RadioButton
    Friend WithEvents LBLColorInterior As System.Windows.Forms.Label
    Friend WithEvents CHKColorExterior As System.Windows.Forms.CheckBox
    Friend WithEvents LBLTamañoImagen As System.Windows.Forms.Label
    Friend WithEvents LBLValorIteraciones As System.Windows.Forms.Label
    Friend WithEvents CBTamaños As System.Windows.Forms.ComboBox
    Friend WithEvents CHKPrevisualizarSierpinski As System.Windows.Forms.CheckBox
End Class
